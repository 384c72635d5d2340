<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ParameterForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ParameterForm))
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.LabelGroup = New System.Windows.Forms.Label
        Me.ButtonP = New System.Windows.Forms.Button
        Me.ButtonK = New System.Windows.Forms.Button
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_FileWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_PartsWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_ModuleWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_RegisterWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Sp1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuBAR_View_ToolBar = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_StatusBar = New System.Windows.Forms.ToolStripMenuItem
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ConMenuUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ConMenuCut = New System.Windows.Forms.ToolStripMenuItem
        Me.ConMenuCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ConMenuPaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ConMenuDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButtonDelete = New System.Windows.Forms.ToolStripButton
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        resources.ApplyResources(Me.TreeView1, "TreeView1")
        Me.TreeView1.Name = "TreeView1"
        '
        'DataGridView1
        '
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.StandardTab = True
        '
        'LabelGroup
        '
        resources.ApplyResources(Me.LabelGroup, "LabelGroup")
        Me.LabelGroup.Name = "LabelGroup"
        '
        'ButtonP
        '
        resources.ApplyResources(Me.ButtonP, "ButtonP")
        Me.ButtonP.Name = "ButtonP"
        Me.ButtonP.UseVisualStyleBackColor = True
        '
        'ButtonK
        '
        resources.ApplyResources(Me.ButtonK, "ButtonK")
        Me.ButtonK.Name = "ButtonK"
        Me.ButtonK.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenu, Me.MenuBAR_View})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuCut, Me.MenuCopy, Me.MenuPaste, Me.MenuDelete})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditMenu.MergeIndex = 10
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'MenuCut
        '
        resources.ApplyResources(Me.MenuCut, "MenuCut")
        Me.MenuCut.Name = "MenuCut"
        '
        'MenuCopy
        '
        resources.ApplyResources(Me.MenuCopy, "MenuCopy")
        Me.MenuCopy.Name = "MenuCopy"
        '
        'MenuPaste
        '
        resources.ApplyResources(Me.MenuPaste, "MenuPaste")
        Me.MenuPaste.Name = "MenuPaste"
        '
        'MenuDelete
        '
        resources.ApplyResources(Me.MenuDelete, "MenuDelete")
        Me.MenuDelete.Name = "MenuDelete"
        '
        'MenuBAR_View
        '
        Me.MenuBAR_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_View_FileWindow, Me.MenuBAR_View_PartsWindow, Me.MenuBAR_View_ModuleWindow, Me.MenuBAR_View_RegisterWindow, Me.MenuBAR_View_Sp1, Me.MenuBAR_View_ToolBar, Me.MenuBAR_View_StatusBar})
        Me.MenuBAR_View.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_View.MergeIndex = 20
        Me.MenuBAR_View.Name = "MenuBAR_View"
        resources.ApplyResources(Me.MenuBAR_View, "MenuBAR_View")
        '
        'MenuBAR_View_FileWindow
        '
        Me.MenuBAR_View_FileWindow.CheckOnClick = True
        Me.MenuBAR_View_FileWindow.Name = "MenuBAR_View_FileWindow"
        resources.ApplyResources(Me.MenuBAR_View_FileWindow, "MenuBAR_View_FileWindow")
        '
        'MenuBAR_View_PartsWindow
        '
        Me.MenuBAR_View_PartsWindow.CheckOnClick = True
        Me.MenuBAR_View_PartsWindow.Name = "MenuBAR_View_PartsWindow"
        resources.ApplyResources(Me.MenuBAR_View_PartsWindow, "MenuBAR_View_PartsWindow")
        '
        'MenuBAR_View_ModuleWindow
        '
        Me.MenuBAR_View_ModuleWindow.CheckOnClick = True
        Me.MenuBAR_View_ModuleWindow.Name = "MenuBAR_View_ModuleWindow"
        resources.ApplyResources(Me.MenuBAR_View_ModuleWindow, "MenuBAR_View_ModuleWindow")
        '
        'MenuBAR_View_RegisterWindow
        '
        Me.MenuBAR_View_RegisterWindow.CheckOnClick = True
        Me.MenuBAR_View_RegisterWindow.Name = "MenuBAR_View_RegisterWindow"
        resources.ApplyResources(Me.MenuBAR_View_RegisterWindow, "MenuBAR_View_RegisterWindow")
        '
        'MenuBAR_View_Sp1
        '
        Me.MenuBAR_View_Sp1.Name = "MenuBAR_View_Sp1"
        resources.ApplyResources(Me.MenuBAR_View_Sp1, "MenuBAR_View_Sp1")
        '
        'MenuBAR_View_ToolBar
        '
        Me.MenuBAR_View_ToolBar.Checked = True
        Me.MenuBAR_View_ToolBar.CheckOnClick = True
        Me.MenuBAR_View_ToolBar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuBAR_View_ToolBar.Name = "MenuBAR_View_ToolBar"
        resources.ApplyResources(Me.MenuBAR_View_ToolBar, "MenuBAR_View_ToolBar")
        '
        'MenuBAR_View_StatusBar
        '
        Me.MenuBAR_View_StatusBar.Checked = True
        Me.MenuBAR_View_StatusBar.CheckOnClick = True
        Me.MenuBAR_View_StatusBar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuBAR_View_StatusBar.Name = "MenuBAR_View_StatusBar"
        resources.ApplyResources(Me.MenuBAR_View_StatusBar, "MenuBAR_View_StatusBar")
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConMenuUndo, Me.ToolStripSeparator1, Me.ConMenuCut, Me.ConMenuCopy, Me.ConMenuPaste, Me.ConMenuDelete})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'ConMenuUndo
        '
        resources.ApplyResources(Me.ConMenuUndo, "ConMenuUndo")
        Me.ConMenuUndo.Name = "ConMenuUndo"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ConMenuCut
        '
        resources.ApplyResources(Me.ConMenuCut, "ConMenuCut")
        Me.ConMenuCut.Name = "ConMenuCut"
        '
        'ConMenuCopy
        '
        resources.ApplyResources(Me.ConMenuCopy, "ConMenuCopy")
        Me.ConMenuCopy.Name = "ConMenuCopy"
        '
        'ConMenuPaste
        '
        resources.ApplyResources(Me.ConMenuPaste, "ConMenuPaste")
        Me.ConMenuPaste.Name = "ConMenuPaste"
        '
        'ConMenuDelete
        '
        resources.ApplyResources(Me.ConMenuDelete, "ConMenuDelete")
        Me.ConMenuDelete.Name = "ConMenuDelete"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonDelete})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'ToolStripButtonDelete
        '
        Me.ToolStripButtonDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonDelete, "ToolStripButtonDelete")
        Me.ToolStripButtonDelete.Name = "ToolStripButtonDelete"
        '
        'Timer1
        '
        Me.Timer1.Interval = 2
        '
        'ParameterForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ButtonK)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ButtonP)
        Me.Controls.Add(Me.LabelGroup)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.TreeView1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "ParameterForm"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents LabelGroup As System.Windows.Forms.Label
    Friend WithEvents ButtonP As System.Windows.Forms.Button
    Friend WithEvents ButtonK As System.Windows.Forms.Button
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuBAR_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_FileWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_PartsWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_ModuleWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_RegisterWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Sp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_View_ToolBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_StatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ConMenuUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ConMenuCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMenuCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMenuPaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConMenuDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
End Class
