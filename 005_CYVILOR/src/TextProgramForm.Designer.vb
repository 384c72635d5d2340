<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextProgramForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TextProgramForm))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.NumLockToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.CapsLockToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.InsertToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CutToolStripCMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripCMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripCMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearToolStripCMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator
        Me.NewPageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator
        Me.SelectAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator
        Me.FindToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.FindListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExchangeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.JumpJToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.NewPageNToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProgramCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator
        Me.ControlFuncToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ControlBlockWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DebugDToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveCommandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ZoomToolStripComboBox = New System.Windows.Forms.ToolStripComboBox
        Me.ToolStripButtonCTLBlock = New System.Windows.Forms.ToolStripButton
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripProgressBar1, Me.NumLockToolStripStatusLabel, Me.CapsLockToolStripStatusLabel, Me.InsertToolStripStatusLabel})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'NumLockToolStripStatusLabel
        '
        Me.NumLockToolStripStatusLabel.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.NumLockToolStripStatusLabel.Name = "NumLockToolStripStatusLabel"
        resources.ApplyResources(Me.NumLockToolStripStatusLabel, "NumLockToolStripStatusLabel")
        '
        'CapsLockToolStripStatusLabel
        '
        Me.CapsLockToolStripStatusLabel.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.CapsLockToolStripStatusLabel.Name = "CapsLockToolStripStatusLabel"
        resources.ApplyResources(Me.CapsLockToolStripStatusLabel, "CapsLockToolStripStatusLabel")
        '
        'InsertToolStripStatusLabel
        '
        Me.InsertToolStripStatusLabel.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.InsertToolStripStatusLabel.Name = "InsertToolStripStatusLabel"
        resources.ApplyResources(Me.InsertToolStripStatusLabel, "InsertToolStripStatusLabel")
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AllowDrop = True
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Panel3
        '
        Me.Panel3.AllowDrop = True
        Me.Panel3.Controls.Add(Me.RichTextBox2)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'RichTextBox2
        '
        Me.RichTextBox2.AcceptsTab = True
        Me.RichTextBox2.AutoWordSelection = True
        Me.RichTextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox2.ContextMenuStrip = Me.ContextMenuStrip1
        resources.ApplyResources(Me.RichTextBox2, "RichTextBox2")
        Me.RichTextBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.RichTextBox2.HideSelection = False
        Me.RichTextBox2.Name = "RichTextBox2"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CutToolStripCMenuItem, Me.CopyToolStripCMenuItem, Me.PasteToolStripCMenuItem, Me.ClearToolStripCMenuItem, Me.ToolStripSeparator2, Me.NewPageToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'CutToolStripCMenuItem
        '
        resources.ApplyResources(Me.CutToolStripCMenuItem, "CutToolStripCMenuItem")
        Me.CutToolStripCMenuItem.Name = "CutToolStripCMenuItem"
        '
        'CopyToolStripCMenuItem
        '
        resources.ApplyResources(Me.CopyToolStripCMenuItem, "CopyToolStripCMenuItem")
        Me.CopyToolStripCMenuItem.Name = "CopyToolStripCMenuItem"
        '
        'PasteToolStripCMenuItem
        '
        resources.ApplyResources(Me.PasteToolStripCMenuItem, "PasteToolStripCMenuItem")
        Me.PasteToolStripCMenuItem.Name = "PasteToolStripCMenuItem"
        '
        'ClearToolStripCMenuItem
        '
        resources.ApplyResources(Me.ClearToolStripCMenuItem, "ClearToolStripCMenuItem")
        Me.ClearToolStripCMenuItem.Name = "ClearToolStripCMenuItem"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'NewPageToolStripMenuItem
        '
        Me.NewPageToolStripMenuItem.Name = "NewPageToolStripMenuItem"
        resources.ApplyResources(Me.NewPageToolStripMenuItem, "NewPageToolStripMenuItem")
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.RichTextBox1)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'RichTextBox1
        '
        Me.RichTextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.ReadOnly = True
        Me.RichTextBox1.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenu, Me.ToolTToolStripMenuItem, Me.ViewMenu, Me.DebugDToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripSeparator6, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.ClearToolStripMenuItem, Me.ToolStripSeparator7, Me.SelectAllToolStripMenuItem, Me.ToolStripSeparator9, Me.FindToolStripMenuItem, Me.FindListToolStripMenuItem, Me.ExchangeToolStripMenuItem, Me.JumpJToolStripMenuItem, Me.NewPageNToolStripMenuItem})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditMenu.MergeIndex = 10
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'UndoToolStripMenuItem
        '
        resources.ApplyResources(Me.UndoToolStripMenuItem, "UndoToolStripMenuItem")
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        '
        'RedoToolStripMenuItem
        '
        resources.ApplyResources(Me.RedoToolStripMenuItem, "RedoToolStripMenuItem")
        Me.RedoToolStripMenuItem.Name = "RedoToolStripMenuItem"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        resources.ApplyResources(Me.ToolStripSeparator6, "ToolStripSeparator6")
        '
        'CutToolStripMenuItem
        '
        resources.ApplyResources(Me.CutToolStripMenuItem, "CutToolStripMenuItem")
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        '
        'CopyToolStripMenuItem
        '
        resources.ApplyResources(Me.CopyToolStripMenuItem, "CopyToolStripMenuItem")
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        '
        'PasteToolStripMenuItem
        '
        resources.ApplyResources(Me.PasteToolStripMenuItem, "PasteToolStripMenuItem")
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        '
        'ClearToolStripMenuItem
        '
        resources.ApplyResources(Me.ClearToolStripMenuItem, "ClearToolStripMenuItem")
        Me.ClearToolStripMenuItem.Name = "ClearToolStripMenuItem"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'SelectAllToolStripMenuItem
        '
        Me.SelectAllToolStripMenuItem.Name = "SelectAllToolStripMenuItem"
        resources.ApplyResources(Me.SelectAllToolStripMenuItem, "SelectAllToolStripMenuItem")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'FindToolStripMenuItem
        '
        resources.ApplyResources(Me.FindToolStripMenuItem, "FindToolStripMenuItem")
        Me.FindToolStripMenuItem.Name = "FindToolStripMenuItem"
        '
        'FindListToolStripMenuItem
        '
        resources.ApplyResources(Me.FindListToolStripMenuItem, "FindListToolStripMenuItem")
        Me.FindListToolStripMenuItem.Name = "FindListToolStripMenuItem"
        '
        'ExchangeToolStripMenuItem
        '
        Me.ExchangeToolStripMenuItem.Name = "ExchangeToolStripMenuItem"
        resources.ApplyResources(Me.ExchangeToolStripMenuItem, "ExchangeToolStripMenuItem")
        '
        'JumpJToolStripMenuItem
        '
        Me.JumpJToolStripMenuItem.Name = "JumpJToolStripMenuItem"
        resources.ApplyResources(Me.JumpJToolStripMenuItem, "JumpJToolStripMenuItem")
        '
        'NewPageNToolStripMenuItem
        '
        Me.NewPageNToolStripMenuItem.Name = "NewPageNToolStripMenuItem"
        resources.ApplyResources(Me.NewPageNToolStripMenuItem, "NewPageNToolStripMenuItem")
        '
        'ToolTToolStripMenuItem
        '
        Me.ToolTToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgramCheckToolStripMenuItem})
        Me.ToolTToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ToolTToolStripMenuItem.Name = "ToolTToolStripMenuItem"
        resources.ApplyResources(Me.ToolTToolStripMenuItem, "ToolTToolStripMenuItem")
        '
        'ProgramCheckToolStripMenuItem
        '
        Me.ProgramCheckToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ProgramCheckToolStripMenuItem.MergeIndex = 10
        Me.ProgramCheckToolStripMenuItem.Name = "ProgramCheckToolStripMenuItem"
        resources.ApplyResources(Me.ProgramCheckToolStripMenuItem, "ProgramCheckToolStripMenuItem")
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator13, Me.ControlFuncToolStripMenuItem, Me.ControlBlockWindowToolStripMenuItem})
        Me.ViewMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripSeparator13.MergeIndex = 5
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'ControlFuncToolStripMenuItem
        '
        Me.ControlFuncToolStripMenuItem.CheckOnClick = True
        Me.ControlFuncToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ControlFuncToolStripMenuItem.MergeIndex = 6
        Me.ControlFuncToolStripMenuItem.Name = "ControlFuncToolStripMenuItem"
        resources.ApplyResources(Me.ControlFuncToolStripMenuItem, "ControlFuncToolStripMenuItem")
        '
        'ControlBlockWindowToolStripMenuItem
        '
        Me.ControlBlockWindowToolStripMenuItem.CheckOnClick = True
        resources.ApplyResources(Me.ControlBlockWindowToolStripMenuItem, "ControlBlockWindowToolStripMenuItem")
        Me.ControlBlockWindowToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ControlBlockWindowToolStripMenuItem.MergeIndex = 8
        Me.ControlBlockWindowToolStripMenuItem.Name = "ControlBlockWindowToolStripMenuItem"
        '
        'DebugDToolStripMenuItem
        '
        Me.DebugDToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveCommandToolStripMenuItem})
        Me.DebugDToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.DebugDToolStripMenuItem.Name = "DebugDToolStripMenuItem"
        resources.ApplyResources(Me.DebugDToolStripMenuItem, "DebugDToolStripMenuItem")
        '
        'SaveCommandToolStripMenuItem
        '
        Me.SaveCommandToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.SaveCommandToolStripMenuItem.MergeIndex = 10
        Me.SaveCommandToolStripMenuItem.Name = "SaveCommandToolStripMenuItem"
        resources.ApplyResources(Me.SaveCommandToolStripMenuItem, "SaveCommandToolStripMenuItem")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ZoomToolStripComboBox, Me.ToolStripButtonCTLBlock})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ZoomToolStripComboBox
        '
        Me.ZoomToolStripComboBox.Items.AddRange(New Object() {resources.GetString("ZoomToolStripComboBox.Items"), resources.GetString("ZoomToolStripComboBox.Items1"), resources.GetString("ZoomToolStripComboBox.Items2"), resources.GetString("ZoomToolStripComboBox.Items3"), resources.GetString("ZoomToolStripComboBox.Items4"), resources.GetString("ZoomToolStripComboBox.Items5"), resources.GetString("ZoomToolStripComboBox.Items6"), resources.GetString("ZoomToolStripComboBox.Items7")})
        Me.ZoomToolStripComboBox.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ZoomToolStripComboBox.MergeIndex = 10
        Me.ZoomToolStripComboBox.Name = "ZoomToolStripComboBox"
        resources.ApplyResources(Me.ZoomToolStripComboBox, "ZoomToolStripComboBox")
        '
        'ToolStripButtonCTLBlock
        '
        Me.ToolStripButtonCTLBlock.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonCTLBlock, "ToolStripButtonCTLBlock")
        Me.ToolStripButtonCTLBlock.Name = "ToolStripButtonCTLBlock"
        '
        'TextProgramForm
        '
        Me.AllowDrop = True
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ContextMenuStrip = Me.ContextMenuStrip1
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "TextProgramForm"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutToolStripCMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripCMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripCMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearToolStripCMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewPageToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SelectAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents FindToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExchangeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents JumpJToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewPageNToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FindListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlFuncToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlBlockWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ZoomToolStripComboBox As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents DebugDToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveCommandToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripButtonCTLBlock As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumLockToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CapsLockToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents InsertToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel

End Class
