' Shows a parts file name in the caption and its comment in TextBox1. Both properties must be set
' before the form loads, as Load reads them only once.
Imports System.Windows.Forms

Public Class PartsCommentCheck
    Private _partsfilename As String

    Private _partscomment As String

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Public Property SetPartsFileName As String
        Get
            Return _partsfilename
        End Get
        Set(ByVal value As String)
            _partsfilename = value
        End Set
    End Property

    Public Property SetPartsComment As String
        Get
            Return _partscomment
        End Get
        Set(ByVal value As String)
            _partscomment = value
        End Set
    End Property

    Private Sub PartsCommentCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The caption becomes the designer title followed by " : " and the file name.
        Me.Text = Me.Text & " : " & Me.SetPartsFileName
        TextBox1.Text = Me.SetPartsComment
    End Sub
End Class
