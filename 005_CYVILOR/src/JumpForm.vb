''' <summary>
''' Moves the owner editor to a line number the user types. The value shown to the user is one-based
''' and converted to zero-based before TextProgramForm.JumpRowNumber is called. Closing the form
''' clears the owner's reference to it.
''' </summary>
Public Class JumpForm

    Private Structure FindLine
        Dim nPage As Integer
        Dim nLine As Integer
        Sub setFindLine(ByVal page As Integer, ByVal line As Integer)
            nPage = page
            nLine = line
        End Sub
    End Structure

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub JumpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles JumpButton.Click

        Dim theForm As TextProgramForm = Me.Owner
        Dim x As Integer
        Dim intVal As Integer = 0
        ' Text that is not an integer shows an error and leaves the editor where it is.
        If Integer.TryParse(TextBox1.Text, intVal) Then
            x = Integer.Parse(TextBox1.Text) - 1
        Else
            MsgBox(My.Resources.JUMP_ERR, MsgBoxStyle.Critical, My.Resources.TITLEMSG)
            Exit Sub
        End If

        theForm.JumpRowNumber(x)
        ' The number is selected again so the next one typed replaces it.
        TextBox1.SelectAll()

    End Sub

    Private Sub JumpForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim theForm As TextProgramForm = Me.Owner
        theForm._jumpForm = Nothing
    End Sub

    Private Sub TextBox1_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.GotFocus
        TextBox1.SelectAll()
    End Sub

End Class
