<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlBlockForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlBlockForm))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelPos = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TreeViewLD = New System.Windows.Forms.TreeView()
        Me.TreeViewST = New System.Windows.Forms.TreeView()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuBAR = New System.Windows.Forms.MenuStrip()
        Me.MenuBAR_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts_AllProgram = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts_Sheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts_Page = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_FileWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_PartsWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_ModuleWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_RegisterWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Sp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_View_ToolBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_StatusBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Sp2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_View_ControlFunc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_ControlBlockWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_SelectSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_SelectSSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom100ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom90ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom80ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom70ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom60ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom50ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Communication = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Communication_Modulemonitor = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuBAR.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelPos, Me.ToolStripStatusLabel1})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabelPos
        '
        Me.ToolStripStatusLabelPos.Name = "ToolStripStatusLabelPos"
        resources.ApplyResources(Me.ToolStripStatusLabelPos, "ToolStripStatusLabelPos")
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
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
        Me.TabPage1.BackColor = System.Drawing.Color.Transparent
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.TreeViewLD, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TreeViewST, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.CheckBox1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'TreeViewLD
        '
        resources.ApplyResources(Me.TreeViewLD, "TreeViewLD")
        Me.TreeViewLD.Name = "TreeViewLD"
        '
        'TreeViewST
        '
        resources.ApplyResources(Me.TreeViewST, "TreeViewST")
        Me.TreeViewST.Name = "TreeViewST"
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Name = "Panel1"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'MenuBAR
        '
        Me.MenuBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_File, Me.MenuBAR_View, Me.MenuBAR_Communication})
        resources.ApplyResources(Me.MenuBAR, "MenuBAR")
        Me.MenuBAR.Name = "MenuBAR"
        '
        'MenuBAR_File
        '
        Me.MenuBAR_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProgramToolStripMenuItem, Me.MenuBAR_File_SaveParts})
        resources.ApplyResources(Me.MenuBAR_File, "MenuBAR_File")
        Me.MenuBAR_File.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.MenuBAR_File.Name = "MenuBAR_File"
        '
        'NewProgramToolStripMenuItem
        '
        Me.NewProgramToolStripMenuItem.Name = "NewProgramToolStripMenuItem"
        resources.ApplyResources(Me.NewProgramToolStripMenuItem, "NewProgramToolStripMenuItem")
        '
        'MenuBAR_File_SaveParts
        '
        Me.MenuBAR_File_SaveParts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_File_SaveParts_AllProgram, Me.MenuBAR_File_SaveParts_Sheet, Me.MenuBAR_File_SaveParts_Page})
        resources.ApplyResources(Me.MenuBAR_File_SaveParts, "MenuBAR_File_SaveParts")
        Me.MenuBAR_File_SaveParts.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MenuBAR_File_SaveParts.MergeIndex = 7
        Me.MenuBAR_File_SaveParts.Name = "MenuBAR_File_SaveParts"
        '
        'MenuBAR_File_SaveParts_AllProgram
        '
        Me.MenuBAR_File_SaveParts_AllProgram.Name = "MenuBAR_File_SaveParts_AllProgram"
        resources.ApplyResources(Me.MenuBAR_File_SaveParts_AllProgram, "MenuBAR_File_SaveParts_AllProgram")
        '
        'MenuBAR_File_SaveParts_Sheet
        '
        Me.MenuBAR_File_SaveParts_Sheet.Name = "MenuBAR_File_SaveParts_Sheet"
        resources.ApplyResources(Me.MenuBAR_File_SaveParts_Sheet, "MenuBAR_File_SaveParts_Sheet")
        '
        'MenuBAR_File_SaveParts_Page
        '
        Me.MenuBAR_File_SaveParts_Page.Name = "MenuBAR_File_SaveParts_Page"
        resources.ApplyResources(Me.MenuBAR_File_SaveParts_Page, "MenuBAR_File_SaveParts_Page")
        '
        'MenuBAR_View
        '
        Me.MenuBAR_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_View_FileWindow, Me.MenuBAR_View_PartsWindow, Me.MenuBAR_View_ModuleWindow, Me.MenuBAR_View_RegisterWindow, Me.MenuBAR_View_Sp1, Me.MenuBAR_View_ToolBar, Me.MenuBAR_View_StatusBar, Me.MenuBAR_View_Sp2, Me.MenuBAR_View_ControlFunc, Me.MenuBAR_View_ControlBlockWindow, Me.MenuBAR_View_SelectSub, Me.MenuBAR_View_SelectSSub, Me.ZoomToolStripMenuItem})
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
        'MenuBAR_View_Sp2
        '
        Me.MenuBAR_View_Sp2.Name = "MenuBAR_View_Sp2"
        resources.ApplyResources(Me.MenuBAR_View_Sp2, "MenuBAR_View_Sp2")
        '
        'MenuBAR_View_ControlFunc
        '
        Me.MenuBAR_View_ControlFunc.CheckOnClick = True
        Me.MenuBAR_View_ControlFunc.Name = "MenuBAR_View_ControlFunc"
        resources.ApplyResources(Me.MenuBAR_View_ControlFunc, "MenuBAR_View_ControlFunc")
        '
        'MenuBAR_View_ControlBlockWindow
        '
        Me.MenuBAR_View_ControlBlockWindow.Checked = True
        Me.MenuBAR_View_ControlBlockWindow.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.MenuBAR_View_ControlBlockWindow, "MenuBAR_View_ControlBlockWindow")
        Me.MenuBAR_View_ControlBlockWindow.Name = "MenuBAR_View_ControlBlockWindow"
        '
        'MenuBAR_View_SelectSub
        '
        resources.ApplyResources(Me.MenuBAR_View_SelectSub, "MenuBAR_View_SelectSub")
        Me.MenuBAR_View_SelectSub.Name = "MenuBAR_View_SelectSub"
        '
        'MenuBAR_View_SelectSSub
        '
        resources.ApplyResources(Me.MenuBAR_View_SelectSSub, "MenuBAR_View_SelectSSub")
        Me.MenuBAR_View_SelectSSub.Name = "MenuBAR_View_SelectSSub"
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Zoom100ToolStripMenuItem2, Me.Zoom90ToolStripMenuItem3, Me.Zoom80ToolStripMenuItem4, Me.Zoom70ToolStripMenuItem5, Me.Zoom60ToolStripMenuItem6, Me.Zoom50ToolStripMenuItem7})
        resources.ApplyResources(Me.ZoomToolStripMenuItem, "ZoomToolStripMenuItem")
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        '
        'Zoom100ToolStripMenuItem2
        '
        Me.Zoom100ToolStripMenuItem2.Name = "Zoom100ToolStripMenuItem2"
        resources.ApplyResources(Me.Zoom100ToolStripMenuItem2, "Zoom100ToolStripMenuItem2")
        '
        'Zoom90ToolStripMenuItem3
        '
        Me.Zoom90ToolStripMenuItem3.Name = "Zoom90ToolStripMenuItem3"
        resources.ApplyResources(Me.Zoom90ToolStripMenuItem3, "Zoom90ToolStripMenuItem3")
        '
        'Zoom80ToolStripMenuItem4
        '
        Me.Zoom80ToolStripMenuItem4.Name = "Zoom80ToolStripMenuItem4"
        resources.ApplyResources(Me.Zoom80ToolStripMenuItem4, "Zoom80ToolStripMenuItem4")
        '
        'Zoom70ToolStripMenuItem5
        '
        Me.Zoom70ToolStripMenuItem5.Name = "Zoom70ToolStripMenuItem5"
        resources.ApplyResources(Me.Zoom70ToolStripMenuItem5, "Zoom70ToolStripMenuItem5")
        '
        'Zoom60ToolStripMenuItem6
        '
        Me.Zoom60ToolStripMenuItem6.Name = "Zoom60ToolStripMenuItem6"
        resources.ApplyResources(Me.Zoom60ToolStripMenuItem6, "Zoom60ToolStripMenuItem6")
        '
        'Zoom50ToolStripMenuItem7
        '
        Me.Zoom50ToolStripMenuItem7.Name = "Zoom50ToolStripMenuItem7"
        resources.ApplyResources(Me.Zoom50ToolStripMenuItem7, "Zoom50ToolStripMenuItem7")
        '
        'MenuBAR_Communication
        '
        Me.MenuBAR_Communication.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_Communication_Modulemonitor})
        Me.MenuBAR_Communication.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.MenuBAR_Communication.Name = "MenuBAR_Communication"
        resources.ApplyResources(Me.MenuBAR_Communication, "MenuBAR_Communication")
        '
        'MenuBAR_Communication_Modulemonitor
        '
        Me.MenuBAR_Communication_Modulemonitor.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MenuBAR_Communication_Modulemonitor.MergeIndex = 5
        Me.MenuBAR_Communication_Modulemonitor.Name = "MenuBAR_Communication_Modulemonitor"
        resources.ApplyResources(Me.MenuBAR_Communication_Modulemonitor, "MenuBAR_Communication_Modulemonitor")
        '
        'ControlBlockForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MenuBAR)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Name = "ControlBlockForm"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuBAR.ResumeLayout(False)
        Me.MenuBAR.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelPos As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TreeViewST As System.Windows.Forms.TreeView
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TreeViewLD As System.Windows.Forms.TreeView
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents MenuBAR As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuBAR_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewProgramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts_AllProgram As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts_Sheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts_Page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_FileWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_PartsWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_ModuleWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_RegisterWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Sp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_View_ToolBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_StatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Sp2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_View_ControlFunc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_ControlBlockWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_SelectSub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_SelectSSub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom100ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom90ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom80ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom70ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom60ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom50ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Communication As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Communication_Modulemonitor As System.Windows.Forms.ToolStripMenuItem
End Class
