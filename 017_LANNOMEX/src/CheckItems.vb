''' <summary>
''' Holds one check item's settings as public fields and fills each of its six button-function slots
''' with a new GuideButtonFunc when constructed.
''' </summary>
Public Class CheckItems

    Public Sub InitializeItems()
    End Sub

    Public GroupID As String
    Public CheckID As String
    ''' <summary>
    ''' The bound 5 is inclusive in Visual Basic, giving six flags, indices 0 to 5.
    ''' </summary>
    Public TypeEnabled(5) As Boolean
    Public Proc_RES_ID As String
    Public Check_RES_ID As String
    Public CheckGroup As Integer
    Public ButtonFuntions(5) As GuideButtonFunc
    Public CheckID_Guide As String
    Public VisibleItem As Boolean
    Public CheckNo As Integer
    Public HelpPage As Integer

    Public Sub New()
        Dim i As Integer

        ' The loop runs 0 to 5 to cover every slot of ButtonFuntions.
        For i = 0 To 5
            ButtonFuntions(i) = New GuideButtonFunc
        Next
    End Sub

    Public Function GetNextCheckNo(ByVal CheckNo As Integer) As Integer

    End Function
    Public Function GetBackCheckNo(ByVal CheckNo As Integer) As Integer

    End Function

    Public Sub JumpCheck(ByVal CheckNo As Integer)


    End Sub

End Class
