''' <summary>
''' Lets the user edit a parts comment in a text box and hands the result back to whoever opened the
''' form. On load, the byte limit is read from the first PartsMaxComment element of the settings XML
''' beside the executable, and OK checks the text against that limit before delivering it. If
''' SetComment was never set, the text goes into the owning ModuleProgram form; otherwise CommentSet
''' is raised. FormCloseFlg records whether OK (True) or Cancel (False) closed the form. A context
''' menu offers undo, cut, copy, paste, delete and select-all on the text box.
''' </summary>
Public Class PartsCommentForm
    '==================================================
    ' 定数
    '==================================================
    ''' <summary>設定を記載したXMLファイルのファイル名</summary>
    Private XMLFileName As String = "YSSSetting.xml"
    ''' <summary>最大コメント文字数のノード名</summary>
    Private XMLNode As String = "PartsMaxComment"

    '==================================================
    ' 変数
    '==================================================
    ' フォーム閉じるフラグ
    Private _FormCloseFlg As Boolean = False
    ''' <summary>
    ''' Byte limit for the comment, filled in by the Load handler; if the settings file has no
    ''' matching element it stays 0, so OK then accepts only an empty comment.
    ''' </summary>
    Private MaxCommentByte As Integer
    Private sFindNodes() As String
    Private _text As String = Nothing

    ''' <summary>
    ''' Setting this, even to an empty string, makes OK raise CommentSet instead of writing into the
    ''' owner form; it also preloads the text box.
    ''' </summary>
    Public WriteOnly Property SetComment() As String
        Set(ByVal value As String)
            _text = value
            Me.TextBox1.Text = _text
        End Set
    End Property

    ''' <summary>
    ''' フォーム終了ステータス用プロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns>フォームを閉じる場合はTrue,閉じない場合はFalse</returns>
    ''' <remarks></remarks>
    Public Property FormCloseFlg() As Boolean
        Get
            Return _FormCloseFlg
        End Get
        Set(ByVal Value As Boolean)
            _FormCloseFlg = Value
        End Set
    End Property

#Region " フォームが閉じた際に発生するイベント "

    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        Dim sComment As String = String.Copy(Me.TextBox1.Text)

        ' Length is counted in bytes of the system default ANSI encoding, not in characters, so in
        ' a double-byte code page a wide character may count as two; e.g. with a limit of 10, a
        ' 12-byte comment shows the warning and the form stays open with the text intact.
        If MaxCommentByte < System.Text.Encoding.Default.GetByteCount(sComment) Then
            Dim sMsg As String = My.Resources.Msg_Parts_Comment_Over
            MsgBox(sMsg, MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        If IsNothing(_text) Then
            ' With no SetComment value, the owner must be a ModuleProgram: DirectCast throws for
            ' any other owner type, and with no owner f is Nothing.
            Dim f As ModuleProgram = DirectCast(Me.Owner, ModuleProgram)
            f.SetCommentText = Me.TextBox1.Text
        Else
            RaiseEvent CommentSet(Me.TextBox1.Text)
        End If
        ' FormCloseFlg is what separates OK from Cancel, because both buttons set DialogResult to
        ' OK.
        Me.FormCloseFlg = True
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.FormCloseFlg = False
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub


    Private Sub PartsCommentForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.Dispose()
    End Sub

    Private Sub PartsComment_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub


    Private Sub PartsCommentForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim XMLSetFileName As String = My.Application.Info.DirectoryPath & System.IO.Path.DirectorySeparatorChar & Me.XMLFileName
        Dim xDoc As New Xml.XmlDocument
        ' With no resolver, external DTDs or entities referenced by the settings file are not
        ' fetched while loading.
        xDoc.XmlResolver = Nothing
        xDoc.Load(XMLSetFileName)

        'ドキュメントの最上位エレメントであるROOTタグ要素の取得
        Dim xRoot As Xml.XmlElement = xDoc.DocumentElement

        Dim SetNodes As Xml.XmlNodeList

        'ROOTの下の指定されたノードをすべて取得
        SetNodes = xRoot.GetElementsByTagName(XMLNode)

        ' Only the first matching element anywhere under the root is used; Integer.Parse throws if
        ' its text is not a whole number, and a missing file makes Load throw first.
        If SetNodes.Count > 0 Then
            '最大コメントバイト数を取得する。
            MaxCommentByte = Integer.Parse(SetNodes.Item(0).InnerText)
        End If
    End Sub
#End Region

#Region "フォームをマウスでクリックした場合の処理"


    Private Sub PartsComment_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        TextBox1.Focus()
    End Sub

    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        With Me.TextBox1
            Me.UndoToolStripMenuItem.Enabled = .CanUndo
            ' Cut, copy and delete need a selection, so they are disabled when nothing is
            ' selected.
            If .SelectionLength = 0 Then
                Me.CutToolStripMenuItem.Enabled = False
                Me.CopyToolStripMenuItem.Enabled = False
                Me.DeleteToolStripMenuItem.Enabled = False
            Else
                Me.CutToolStripMenuItem.Enabled = True
                Me.CopyToolStripMenuItem.Enabled = True
                Me.DeleteToolStripMenuItem.Enabled = True
            End If
            ' Paste is enabled only when the clipboard holds text, checked again each time the
            ' menu opens.
            Me.PasteToolStripMenuItem.Enabled = Clipboard.GetDataObject().GetDataPresent(DataFormats.Text)
        End With

    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        If Me.TextBox1.SelectionLength > 0 Then
            Me.TextBox1.Copy()
        End If
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
            Me.TextBox1.Paste()
        End If
    End Sub

    Private Sub AllSelectToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllSelectToolStripMenuItem.Click
        Me.TextBox1.SelectAll()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click
        If Me.TextBox1.SelectionLength > 0 Then
            Me.TextBox1.SelectedText = ""
        End If
    End Sub

    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        If Me.TextBox1.SelectionLength > 0 Then
            Me.TextBox1.Cut()
        End If
    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        Me.TextBox1.Undo()
        ' Clears any selection left after Undo so the caret stands without highlighted text.
        Me.TextBox1.SelectionLength = 0
    End Sub

    '=========================================================
    ' コメント設定のイベント
    '=========================================================
    Public Event CommentSet(ByVal Comment As String)
#End Region

End Class
