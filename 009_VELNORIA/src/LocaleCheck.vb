' Maps the installed UI culture to the add-in's Language by primary language, and exposes the full
' LCID and the system's double-byte setting.
Imports System.Windows.Forms
Imports YSSAddin

Public Class LocaleCheck
    Const LCID_ja As Integer = &H11
    Const LCID_zhCHS As Integer = &H4
    Const LCID_en As Integer = &H9

    Public Sub New()

    End Sub

    Public Function GetLCIDToLanguage() As Language
        Dim Lang = My.Computer.Info.InstalledUICulture
        ' Masking with 0xFF keeps the primary language ID; for example, 0x0411 And 0xFF = 0x11
        ' selects Japanese. Other languages map to -1, which is not a named Language value.
        Select Case Lang.LCID And &HFF
            Case LCID_ja
                Return Language.Japanese
            Case LCID_en
                Return Language.English
            Case LCID_zhCHS
                Return Language.Chinese
            Case Else
                Return CType(-1, Language)
        End Select

    End Function

    Public ReadOnly Property InstalledUICultureLCID() As Integer

        Get
            Return My.Computer.Info.InstalledUICulture.LCID
        End Get
    End Property


    Public ReadOnly Property DbcsEnabled() As Boolean

        Get
            Return System.Windows.Forms.SystemInformation.DbcsEnabled
        End Get
    End Property
End Class
