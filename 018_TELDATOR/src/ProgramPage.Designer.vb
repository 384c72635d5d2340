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

End Class
