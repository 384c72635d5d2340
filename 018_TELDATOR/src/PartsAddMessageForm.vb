' Shows the lines of AddMessage in TextBox1, one line each, and closes when Button1 is clicked.
' AddMessage must be assigned before the form loads, since Load reads its Length.
Imports System.Windows.Forms
Imports YSSAddin

Public Class PartsAddMessageForm
    Private _AddMessage As String()

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Property AddMessage() As String()
        Get
            Return _AddMessage
        End Get
        Set(ByVal value As String())
            _AddMessage = value
        End Set
    End Property

    Private Sub PartsAddMessageForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = ""
        For i As Integer = 0 To _AddMessage.Length - 1
            TextBox1.Text = TextBox1.Text & _AddMessage(i) & vbCrLf
        Next
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Close()
    End Sub

    Private Sub PartsAddMessageForm_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        ' Clears any text selection and puts focus on the close button, so the message is not
        ' highlighted when the form appears.
        TextBox1.SelectionLength = 0
        Button1.Focus()
    End Sub
End Class
