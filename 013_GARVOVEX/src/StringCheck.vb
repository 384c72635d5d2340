''' <summary>
''' Classifies a string as full-width or half-width by comparing its Shift_JIS byte count with its
''' character count: two bytes per character means full-width, and one byte means half-width. A
''' mixed string passes neither check, and an empty string passes both.
''' </summary>
Public Class StringCheck

    Private sjisEnc As System.Text.Encoding

    Public Sub New()
        sjisEnc = System.Text.Encoding.GetEncoding("Shift_JIS")
    End Sub

    Public Function IsZenkaku(ByVal CheckString As String) As Boolean
        Dim len As Integer = sjisEnc.GetByteCount(CheckString)

        Return len = CheckString.Length * 2
    End Function

    Public Function IsHankaku(ByVal CheckString As String) As Boolean
        Dim len As Integer = sjisEnc.GetByteCount(CheckString)

        Return len = CheckString.Length
    End Function

End Class
