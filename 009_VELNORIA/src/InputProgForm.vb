' Asks the user for a user-program string of at most 8 characters. The caller sets `Host` and may
' preset `PNO_PROG`. After the dialog closes with OK, `PNO_PROG` holds the text the host accepted.
Imports VELNORIA.MDIParent
Partial Public Class InputProgForm
    Private _mdi As MDIParent
    Private _prog As String
    Public Sub New()
        MyBase.new()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
    End Sub

    Public Property Host() As MDIParent
        Get
            Return _mdi
        End Get
        Set(ByVal value As MDIParent)
            _mdi = value
        End Set
    End Property

    Public Property PNO_PROG() As String
        Get
            Return _prog
        End Get
        Set(ByVal value As String)
            _prog = value
        End Set
    End Property

    ''' <summary>
    ''' The host validates the text; on failure, a message appears and the text is selected for
    ''' retyping, and the dialog stays open.
    ''' </summary>
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        If _mdi.CheckUserProgramData(TextBox1.Text) = False Then
            MsgBox(My.Resources.MSG_ERR_USERPROGRAM, MsgBoxStyle.Exclamation, Me.Text)
            TextBox1.SelectAll()
            TextBox1.Focus()
            Exit Sub
        End If
        Me.PNO_PROG = TextBox1.Text
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub InputProgForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Closing without setting `DialogResult` leaves the caller's `PNO_PROG` unchanged.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub InputProgForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = PNO_PROG
        ' OK is enabled only while the box has text, here and on every text change.
        OK_Button.Enabled = Not String.IsNullOrEmpty(TextBox1.Text)
        TextBox1.ImeMode = Windows.Forms.ImeMode.Close
        TextBox1.MaxLength = 8

    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged
        OK_Button.Enabled = Not String.IsNullOrEmpty(TextBox1.Text)
    End Sub

End Class
