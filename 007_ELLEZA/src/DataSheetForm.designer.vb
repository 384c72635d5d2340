<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataSheetForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataSheetForm))
        Me.TabDataSheet = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonDelete = New System.Windows.Forms.ToolStripButton()
        Me.txtRow4_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow5 = New System.Windows.Forms.TextBox()
        Me.txtRow6 = New System.Windows.Forms.TextBox()
        Me.txtRow15_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow3_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow2_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow14_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow0 = New System.Windows.Forms.TextBox()
        Me.txtRow13_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow15_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow12_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow11_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow10_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow14_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow9_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow2_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow8_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow3_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow7_col1 = New System.Windows.Forms.TextBox()
        Me.txtRow13_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow4_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow7_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow12_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow8_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow9_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow11_col0 = New System.Windows.Forms.TextBox()
        Me.txtRow10_col0 = New System.Windows.Forms.TextBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.GrdIO = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.GrdPPara = New System.Windows.Forms.DataGridView()
        Me.Col2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.GrdKPara = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_FileWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_PartsWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_ModuleWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_RegisterWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Sp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_View_ToolBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_StatusBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PastToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabDataSheet.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.GrdIO, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.GrdPPara, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.GrdKPara, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabDataSheet
        '
        resources.ApplyResources(Me.TabDataSheet, "TabDataSheet")
        Me.TabDataSheet.Controls.Add(Me.TabPage1)
        Me.TabDataSheet.Controls.Add(Me.TabPage2)
        Me.TabDataSheet.Controls.Add(Me.TabPage3)
        Me.TabDataSheet.Controls.Add(Me.TabPage4)
        Me.TabDataSheet.Name = "TabDataSheet"
        Me.TabDataSheet.SelectedIndex = 0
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
        Me.Panel1.Controls.Add(Me.ToolStrip1)
        Me.Panel1.Controls.Add(Me.txtRow4_col1)
        Me.Panel1.Controls.Add(Me.txtRow5)
        Me.Panel1.Controls.Add(Me.txtRow6)
        Me.Panel1.Controls.Add(Me.txtRow15_col1)
        Me.Panel1.Controls.Add(Me.txtRow3_col1)
        Me.Panel1.Controls.Add(Me.txtRow2_col1)
        Me.Panel1.Controls.Add(Me.txtRow14_col1)
        Me.Panel1.Controls.Add(Me.txtRow0)
        Me.Panel1.Controls.Add(Me.txtRow13_col1)
        Me.Panel1.Controls.Add(Me.txtRow15_col0)
        Me.Panel1.Controls.Add(Me.txtRow12_col1)
        Me.Panel1.Controls.Add(Me.txtRow11_col1)
        Me.Panel1.Controls.Add(Me.txtRow10_col1)
        Me.Panel1.Controls.Add(Me.txtRow14_col0)
        Me.Panel1.Controls.Add(Me.txtRow9_col1)
        Me.Panel1.Controls.Add(Me.txtRow2_col0)
        Me.Panel1.Controls.Add(Me.txtRow8_col1)
        Me.Panel1.Controls.Add(Me.txtRow3_col0)
        Me.Panel1.Controls.Add(Me.txtRow7_col1)
        Me.Panel1.Controls.Add(Me.txtRow13_col0)
        Me.Panel1.Controls.Add(Me.txtRow4_col0)
        Me.Panel1.Controls.Add(Me.txtRow7_col0)
        Me.Panel1.Controls.Add(Me.txtRow12_col0)
        Me.Panel1.Controls.Add(Me.txtRow8_col0)
        Me.Panel1.Controls.Add(Me.txtRow9_col0)
        Me.Panel1.Controls.Add(Me.txtRow11_col0)
        Me.Panel1.Controls.Add(Me.txtRow10_col0)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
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
        'txtRow4_col1
        '
        resources.ApplyResources(Me.txtRow4_col1, "txtRow4_col1")
        Me.txtRow4_col1.Name = "txtRow4_col1"
        '
        'txtRow5
        '
        resources.ApplyResources(Me.txtRow5, "txtRow5")
        Me.txtRow5.Name = "txtRow5"
        '
        'txtRow6
        '
        Me.txtRow6.AcceptsReturn = True
        resources.ApplyResources(Me.txtRow6, "txtRow6")
        Me.txtRow6.MinimumSize = New System.Drawing.Size(546, 136)
        Me.txtRow6.Name = "txtRow6"
        '
        'txtRow15_col1
        '
        resources.ApplyResources(Me.txtRow15_col1, "txtRow15_col1")
        Me.txtRow15_col1.Name = "txtRow15_col1"
        '
        'txtRow3_col1
        '
        resources.ApplyResources(Me.txtRow3_col1, "txtRow3_col1")
        Me.txtRow3_col1.Name = "txtRow3_col1"
        '
        'txtRow2_col1
        '
        resources.ApplyResources(Me.txtRow2_col1, "txtRow2_col1")
        Me.txtRow2_col1.Name = "txtRow2_col1"
        '
        'txtRow14_col1
        '
        resources.ApplyResources(Me.txtRow14_col1, "txtRow14_col1")
        Me.txtRow14_col1.Name = "txtRow14_col1"
        '
        'txtRow0
        '
        resources.ApplyResources(Me.txtRow0, "txtRow0")
        Me.txtRow0.Name = "txtRow0"
        '
        'txtRow13_col1
        '
        resources.ApplyResources(Me.txtRow13_col1, "txtRow13_col1")
        Me.txtRow13_col1.Name = "txtRow13_col1"
        '
        'txtRow15_col0
        '
        resources.ApplyResources(Me.txtRow15_col0, "txtRow15_col0")
        Me.txtRow15_col0.Name = "txtRow15_col0"
        '
        'txtRow12_col1
        '
        resources.ApplyResources(Me.txtRow12_col1, "txtRow12_col1")
        Me.txtRow12_col1.Name = "txtRow12_col1"
        '
        'txtRow11_col1
        '
        resources.ApplyResources(Me.txtRow11_col1, "txtRow11_col1")
        Me.txtRow11_col1.Name = "txtRow11_col1"
        '
        'txtRow10_col1
        '
        resources.ApplyResources(Me.txtRow10_col1, "txtRow10_col1")
        Me.txtRow10_col1.Name = "txtRow10_col1"
        '
        'txtRow14_col0
        '
        resources.ApplyResources(Me.txtRow14_col0, "txtRow14_col0")
        Me.txtRow14_col0.Name = "txtRow14_col0"
        '
        'txtRow9_col1
        '
        resources.ApplyResources(Me.txtRow9_col1, "txtRow9_col1")
        Me.txtRow9_col1.Name = "txtRow9_col1"
        '
        'txtRow2_col0
        '
        resources.ApplyResources(Me.txtRow2_col0, "txtRow2_col0")
        Me.txtRow2_col0.Name = "txtRow2_col0"
        '
        'txtRow8_col1
        '
        resources.ApplyResources(Me.txtRow8_col1, "txtRow8_col1")
        Me.txtRow8_col1.Name = "txtRow8_col1"
        '
        'txtRow3_col0
        '
        resources.ApplyResources(Me.txtRow3_col0, "txtRow3_col0")
        Me.txtRow3_col0.Name = "txtRow3_col0"
        '
        'txtRow7_col1
        '
        resources.ApplyResources(Me.txtRow7_col1, "txtRow7_col1")
        Me.txtRow7_col1.Name = "txtRow7_col1"
        '
        'txtRow13_col0
        '
        resources.ApplyResources(Me.txtRow13_col0, "txtRow13_col0")
        Me.txtRow13_col0.Name = "txtRow13_col0"
        '
        'txtRow4_col0
        '
        resources.ApplyResources(Me.txtRow4_col0, "txtRow4_col0")
        Me.txtRow4_col0.Name = "txtRow4_col0"
        '
        'txtRow7_col0
        '
        resources.ApplyResources(Me.txtRow7_col0, "txtRow7_col0")
        Me.txtRow7_col0.Name = "txtRow7_col0"
        '
        'txtRow12_col0
        '
        resources.ApplyResources(Me.txtRow12_col0, "txtRow12_col0")
        Me.txtRow12_col0.Name = "txtRow12_col0"
        '
        'txtRow8_col0
        '
        resources.ApplyResources(Me.txtRow8_col0, "txtRow8_col0")
        Me.txtRow8_col0.Name = "txtRow8_col0"
        '
        'txtRow9_col0
        '
        resources.ApplyResources(Me.txtRow9_col0, "txtRow9_col0")
        Me.txtRow9_col0.Name = "txtRow9_col0"
        '
        'txtRow11_col0
        '
        resources.ApplyResources(Me.txtRow11_col0, "txtRow11_col0")
        Me.txtRow11_col0.Name = "txtRow11_col0"
        '
        'txtRow10_col0
        '
        resources.ApplyResources(Me.txtRow10_col0, "txtRow10_col0")
        Me.txtRow10_col0.Name = "txtRow10_col0"
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.GrdIO)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'GrdIO
        '
        Me.GrdIO.AllowUserToAddRows = False
        Me.GrdIO.AllowUserToDeleteRows = False
        Me.GrdIO.AllowUserToResizeColumns = False
        Me.GrdIO.AllowUserToResizeRows = False
        resources.ApplyResources(Me.GrdIO, "GrdIO")
        Me.GrdIO.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdIO.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn1, Me.DataGridViewTextBoxColumn2})
        Me.GrdIO.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.GrdIO.MultiSelect = False
        Me.GrdIO.Name = "GrdIO"
        Me.GrdIO.RowHeadersVisible = False
        Me.GrdIO.RowTemplate.Height = 21
        '
        'DataGridViewTextBoxColumn1
        '
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.GrdPPara)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'GrdPPara
        '
        Me.GrdPPara.AllowUserToAddRows = False
        Me.GrdPPara.AllowUserToDeleteRows = False
        Me.GrdPPara.AllowUserToResizeColumns = False
        Me.GrdPPara.AllowUserToResizeRows = False
        resources.ApplyResources(Me.GrdPPara, "GrdPPara")
        Me.GrdPPara.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdPPara.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col2})
        Me.GrdPPara.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.GrdPPara.MultiSelect = False
        Me.GrdPPara.Name = "GrdPPara"
        Me.GrdPPara.RowTemplate.Height = 21
        '
        'Col2
        '
        Me.Col2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Col2, "Col2")
        Me.Col2.Name = "Col2"
        Me.Col2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.GrdKPara)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'GrdKPara
        '
        Me.GrdKPara.AllowUserToAddRows = False
        Me.GrdKPara.AllowUserToDeleteRows = False
        Me.GrdKPara.AllowUserToResizeColumns = False
        Me.GrdKPara.AllowUserToResizeRows = False
        resources.ApplyResources(Me.GrdKPara, "GrdKPara")
        Me.GrdKPara.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.GrdKPara.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn4})
        Me.GrdKPara.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.GrdKPara.MultiSelect = False
        Me.GrdKPara.Name = "GrdKPara"
        Me.GrdKPara.RowTemplate.Height = 21
        '
        'DataGridViewTextBoxColumn4
        '
        Me.DataGridViewTextBoxColumn4.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.DataGridViewTextBoxColumn4, "DataGridViewTextBoxColumn4")
        Me.DataGridViewTextBoxColumn4.Name = "DataGridViewTextBoxColumn4"
        Me.DataGridViewTextBoxColumn4.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EditMenu, Me.MenuBAR_View})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem1})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditMenu.MergeIndex = 10
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'ToolStripMenuItem1
        '
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'ToolStripMenuItem2
        '
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'PasteToolStripMenuItem
        '
        resources.ApplyResources(Me.PasteToolStripMenuItem, "PasteToolStripMenuItem")
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        '
        'DeleteToolStripMenuItem1
        '
        resources.ApplyResources(Me.DeleteToolStripMenuItem1, "DeleteToolStripMenuItem1")
        Me.DeleteToolStripMenuItem1.Name = "DeleteToolStripMenuItem1"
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
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.ToolStripSeparator2, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PastToolStripMenuItem, Me.DeleteToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'UndoToolStripMenuItem
        '
        resources.ApplyResources(Me.UndoToolStripMenuItem, "UndoToolStripMenuItem")
        Me.UndoToolStripMenuItem.Name = "UndoToolStripMenuItem"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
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
        'PastToolStripMenuItem
        '
        resources.ApplyResources(Me.PastToolStripMenuItem, "PastToolStripMenuItem")
        Me.PastToolStripMenuItem.Name = "PastToolStripMenuItem"
        '
        'DeleteToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        '
        'DataSheetForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TabDataSheet)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "DataSheetForm"
        Me.TabDataSheet.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        CType(Me.GrdIO, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.GrdPPara, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.GrdKPara, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabDataSheet As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GrdIO As System.Windows.Forms.DataGridView
    Friend WithEvents GrdKPara As System.Windows.Forms.DataGridView
    Friend WithEvents GrdPPara As System.Windows.Forms.DataGridView
    Friend WithEvents txtRow2_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow2_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow6 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow15_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow15_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow14_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow14_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow13_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow13_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow12_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow12_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow11_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow11_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow10_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow10_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow9_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow9_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow8_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow8_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow7_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow7_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow4_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow4_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow3_col1 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow3_col0 As System.Windows.Forms.TextBox
    Friend WithEvents txtRow5 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuBAR_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_FileWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_PartsWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_ModuleWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_RegisterWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Sp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_View_ToolBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_StatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PastToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn4 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonDelete As System.Windows.Forms.ToolStripButton
End Class
