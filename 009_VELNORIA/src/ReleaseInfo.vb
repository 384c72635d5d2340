''' <summary>
''' Shows release text in a form: the caller sets the ReleaseInfo property before the form loads,
''' the Load handler copies it into the text box, and pressing Escape while the text box has focus
''' closes the form.
''' </summary>
Public Class ReleaseInfo

    Private _releaseinfo As String

    Public Property ReleaseInfo() As String
        Get
            Return _releaseinfo
        End Get
        Set(ByVal value As String)
            _releaseinfo = value
        End Set
    End Property

    Private Sub ReleaseInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        TextBoxReleaseInfo.Text = ReleaseInfo

    End Sub

    Private Sub TextBoxReleaseInfo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBoxReleaseInfo.KeyDown

        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If

    End Sub
End Class
