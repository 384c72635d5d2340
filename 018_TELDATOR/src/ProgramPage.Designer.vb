Partial Class ProgramPage
    Inherits System.Windows.Forms.SplitContainer

    Friend WithEvents Page_Panel1 As ProgramPanel
    Friend WithEvents Page_Panel2 As ProgramPanel

    '右クリックメニュー
    Friend WithEvents ShortCutMenu_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Delete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_ConnectorDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_AddComment As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Bring As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_BringOff As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Color As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_ChangeENRegister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_ChangeRegister As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_ChangeNumber As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu As System.Windows.Forms.ContextMenuStrip

    '右クリックメニュー2 -Textbox用-
    Friend WithEvents ShortCutMenu_TextUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents shortCutMenu_TextSP As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShortCutMenu_TextCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TextCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TextPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TextDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Text As System.Windows.Forms.ContextMenuStrip

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The two panels sit in the split container's halves (scrollable), share the parts context
    ''' menu, and accept drops. The text menu is handed to comment boxes.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Page_Panel1 = New ProgramPanel()
        Me.Page_Panel2 = New ProgramPanel()
        Me.ShortCutMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShortCutMenu_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_Delete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_ConnectorDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_AddComment = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_Bring = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_BringOff = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_Color = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_ChangeENRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_ChangeRegister = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_ChangeNumber = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_Text = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShortCutMenu_TextUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.shortCutMenu_TextSP = New System.Windows.Forms.ToolStripSeparator()
        Me.ShortCutMenu_TextCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_TextCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_TextPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_TextDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ShortCutMenu
        '
        Me.ShortCutMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShortCutMenu_Cut, Me.ShortCutMenu_Copy, Me.ShortCutMenu_Paste, Me.ShortCutMenu_Delete, Me.ShortCutMenu_ConnectorDelete, Me.ShortCutMenu_AddComment, Me.ShortCutMenu_Bring, Me.ShortCutMenu_BringOff, Me.ShortCutMenu_Color, Me.ShortCutMenu_ChangeENRegister, Me.ShortCutMenu_ChangeRegister, Me.ShortCutMenu_ChangeNumber})
        Me.ShortCutMenu.Name = "ShortCutMenu"
        Me.ShortCutMenu_Cut.Name = "ShortCutMenu_Cut"
        Me.ShortCutMenu_Cut.Text = My.Resources.ShortCutMenu_Cut
        Me.ShortCutMenu_Cut.Image = My.Resources.ICON_CutHS
        Me.ShortCutMenu_Copy.Name = "ShortCutMenu_Copy"
        Me.ShortCutMenu_Copy.Text = My.Resources.ShortCutMenu_Copy
        Me.ShortCutMenu_Copy.Image = My.Resources.ICON_CopyHS
        Me.ShortCutMenu_Paste.Name = "ShortCutMenu_Paste"
        Me.ShortCutMenu_Paste.Text = My.Resources.ShortCutMenu_Paste
        Me.ShortCutMenu_Paste.Image = My.Resources.ICON_PasteHS
        Me.ShortCutMenu_Delete.Name = "ShortCutMenu_Delete"
        Me.ShortCutMenu_Delete.Text = My.Resources.ShortCutMenu_Delete
        Me.ShortCutMenu_Delete.Image = My.Resources.ICON_DeleteHS
        Me.ShortCutMenu_ConnectorDelete.Name = "ShortCutMenu_ConnectorDelete"
        Me.ShortCutMenu_ConnectorDelete.Text = My.Resources.ShortCutMenu_ConnectorDelete
        Me.ShortCutMenu_AddComment.Name = "ShortCutMenu_AddComment"
        Me.ShortCutMenu_AddComment.Text = My.Resources.ShortCutMenu_AddComment
        Me.ShortCutMenu_AddComment.Image = My.Resources.ICON_CommentHS
        Me.ShortCutMenu_Bring.Name = "ShortCutMenu_Bring"
        Me.ShortCutMenu_Bring.Text = My.Resources.ShortCutMenu_Bring
        Me.ShortCutMenu_Bring.Image = My.Resources.ICON_RelationshipsHS
        Me.ShortCutMenu_BringOff.Name = "ShortCutMenu_BringOff"
        Me.ShortCutMenu_BringOff.Text = My.Resources.ShortCutMenu_BringOff
        Me.ShortCutMenu_Color.Name = "ShortCutMenu_Color"
        Me.ShortCutMenu_Color.Text = My.Resources.ShortCutMenu_Color
        Me.ShortCutMenu_Color.Image = My.Resources.ICON_RecolorPictureHS
        Me.ShortCutMenu_ChangeENRegister.Name = "ShortCutMenu_ChangeENRegister"
        Me.ShortCutMenu_ChangeENRegister.Text = My.Resources.ShortCutMenu_ChangeENRegister
        Me.ShortCutMenu_ChangeRegister.Name = "ShortCutMenu_ChangeRegister"
        Me.ShortCutMenu_ChangeRegister.Text = My.Resources.ShortCutMenu_ChangeRegister
        Me.ShortCutMenu_ChangeNumber.Name = "ShortCutMenu_ChangeNumber"
        Me.ShortCutMenu_ChangeNumber.Text = My.Resources.ShortCutMenu_ChangeNumber
        '
        'ShortCutMenu_Text
        '
        Me.ShortCutMenu_Text.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShortCutMenu_TextUndo, Me.shortCutMenu_TextSP, Me.ShortCutMenu_TextCut, Me.ShortCutMenu_TextCopy, Me.ShortCutMenu_TextPaste, Me.ShortCutMenu_TextDelete})
        Me.ShortCutMenu_Text.Name = "ShortCutMenu_Text"
        Me.ShortCutMenu_TextUndo.Name = "ShortCutMenu_TextUndo"
        Me.ShortCutMenu_TextUndo.Text = My.Resources.ShortCutMenu_Undo
        Me.ShortCutMenu_TextUndo.Image = My.Resources.ICON_UndoHS
        Me.ShortCutMenu_TextCut.Name = "ShortCutMenu_TextCut"
        Me.ShortCutMenu_TextCut.Text = My.Resources.ShortCutMenu_Cut
        Me.ShortCutMenu_TextCut.Image = My.Resources.ICON_CutHS
        Me.ShortCutMenu_TextCopy.Name = "ShortCutMenu_TextCopy"
        Me.ShortCutMenu_TextCopy.Text = My.Resources.ShortCutMenu_Copy
        Me.ShortCutMenu_TextCopy.Image = My.Resources.ICON_CopyHS
        Me.ShortCutMenu_TextPaste.Name = "ShortCutMenu_TextPaste"
        Me.ShortCutMenu_TextPaste.Text = My.Resources.ShortCutMenu_Paste
        Me.ShortCutMenu_TextPaste.Image = My.Resources.ICON_PasteHS
        Me.ShortCutMenu_TextDelete.Name = "ShortCutMenu_TextDelete"
        Me.ShortCutMenu_TextDelete.Text = My.Resources.ShortCutMenu_Delete
        Me.ShortCutMenu_TextDelete.Image = My.Resources.ICON_DeleteHS
        '
        'Page_Panel1, Page_Panel2
        '
        Me.Page_Panel1.Name = "Page_Panel1"
        Me.Page_Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Page_Panel1.AllowDrop = True
        Me.Page_Panel1.ContextMenuStrip = Me.ShortCutMenu
        Me.Page_Panel2.Name = "Page_Panel2"
        Me.Page_Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Page_Panel2.AllowDrop = True
        Me.Page_Panel2.ContextMenuStrip = Me.ShortCutMenu
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.Page_Panel1)
        Me.Panel2.AutoScroll = True
        Me.Panel2.Controls.Add(Me.Page_Panel2)
        '
        'ProgramPage
        '
        Me.Name = "ProgramPage"
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

End Class
