<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModuleProgramCheck
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModuleProgramCheck))
        Me.MenuBAR_View_Zoom_100 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Zoom_90 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Zoom_80 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_ControlFunc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_ControlBlockWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Zoom = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Zoom_70 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Zoom_60 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Zoom_50 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Windows = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Windows_SplitNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Windows_SplitHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Windows_SplitVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExclusionWarningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_FileWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_PartsWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_ModuleWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_RegisterWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Sp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_View_ToolBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_StatusBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Sp2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ProgramCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.MenuBAR_Edit_SSUB_ModSheetNO = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_TitlePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_TitleDelete = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts_AllProgram = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts_Sheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts_Page = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_TitleSP = New System.Windows.Forms.ToolStripSeparator()
        Me.ShortCutMenu_TitleCut = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_TitleCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Undo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Redo = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Sp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_Edit_Cut = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Paste = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Del = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Sp2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_Edit_SelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Sp3 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_Edit_OrderChange = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_OrderCheck = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Find = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_AddSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_AddSheet_Sub = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_AddSheet_SSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_AddSheet_CSCPR = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_AddSheet_SIMPR = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_DeleteSheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_AddPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_InsPage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_DeletePage = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_Sp4 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_Edit_SUB_SetSubName = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_SUB_ModSheetNO = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit_SSUB_SetSubName = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShortCutMenu_TitleUndo = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBAR_CommentLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ViewArea = New System.Windows.Forms.Panel()
        Me.StatusBAR = New System.Windows.Forms.StatusStrip()
        Me.StatusBAR_ModuleLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.StatusBAR_ProgressBarPerformance = New System.Windows.Forms.ToolStripProgressBar()
        Me.MsgToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusCommentOpenLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TitleBAR = New System.Windows.Forms.TextBox()
        Me.ShortCutMenu_Title = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuBAR = New System.Windows.Forms.MenuStrip()
        Me.CommuniCationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InitializeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBAR.SuspendLayout()
        Me.ShortCutMenu_Title.SuspendLayout()
        Me.MenuBAR.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuBAR_View_Zoom_100
        '
        Me.MenuBAR_View_Zoom_100.Checked = True
        Me.MenuBAR_View_Zoom_100.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuBAR_View_Zoom_100.Name = "MenuBAR_View_Zoom_100"
        resources.ApplyResources(Me.MenuBAR_View_Zoom_100, "MenuBAR_View_Zoom_100")
        '
        'MenuBAR_View_Zoom_90
        '
        Me.MenuBAR_View_Zoom_90.Name = "MenuBAR_View_Zoom_90"
        resources.ApplyResources(Me.MenuBAR_View_Zoom_90, "MenuBAR_View_Zoom_90")
        '
        'MenuBAR_View_Zoom_80
        '
        Me.MenuBAR_View_Zoom_80.Name = "MenuBAR_View_Zoom_80"
        resources.ApplyResources(Me.MenuBAR_View_Zoom_80, "MenuBAR_View_Zoom_80")
        '
        'MenuBAR_View_ControlFunc
        '
        Me.MenuBAR_View_ControlFunc.CheckOnClick = True
        Me.MenuBAR_View_ControlFunc.Name = "MenuBAR_View_ControlFunc"
        resources.ApplyResources(Me.MenuBAR_View_ControlFunc, "MenuBAR_View_ControlFunc")
        '
        'MenuBAR_View_ControlBlockWindow
        '
        Me.MenuBAR_View_ControlBlockWindow.CheckOnClick = True
        resources.ApplyResources(Me.MenuBAR_View_ControlBlockWindow, "MenuBAR_View_ControlBlockWindow")
        Me.MenuBAR_View_ControlBlockWindow.Name = "MenuBAR_View_ControlBlockWindow"
        '
        'MenuBAR_View_Zoom
        '
        Me.MenuBAR_View_Zoom.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_View_Zoom_100, Me.MenuBAR_View_Zoom_90, Me.MenuBAR_View_Zoom_80, Me.MenuBAR_View_Zoom_70, Me.MenuBAR_View_Zoom_60, Me.MenuBAR_View_Zoom_50})
        Me.MenuBAR_View_Zoom.Name = "MenuBAR_View_Zoom"
        resources.ApplyResources(Me.MenuBAR_View_Zoom, "MenuBAR_View_Zoom")
        '
        'MenuBAR_View_Zoom_70
        '
        Me.MenuBAR_View_Zoom_70.Name = "MenuBAR_View_Zoom_70"
        resources.ApplyResources(Me.MenuBAR_View_Zoom_70, "MenuBAR_View_Zoom_70")
        '
        'MenuBAR_View_Zoom_60
        '
        Me.MenuBAR_View_Zoom_60.Name = "MenuBAR_View_Zoom_60"
        resources.ApplyResources(Me.MenuBAR_View_Zoom_60, "MenuBAR_View_Zoom_60")
        '
        'MenuBAR_View_Zoom_50
        '
        Me.MenuBAR_View_Zoom_50.Name = "MenuBAR_View_Zoom_50"
        resources.ApplyResources(Me.MenuBAR_View_Zoom_50, "MenuBAR_View_Zoom_50")
        '
        'MenuBAR_Windows
        '
        Me.MenuBAR_Windows.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_Windows_SplitNone, Me.MenuBAR_Windows_SplitHorizontal, Me.MenuBAR_Windows_SplitVertical, Me.ToolStripSeparator1})
        resources.ApplyResources(Me.MenuBAR_Windows, "MenuBAR_Windows")
        Me.MenuBAR_Windows.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_Windows.Name = "MenuBAR_Windows"
        '
        'MenuBAR_Windows_SplitNone
        '
        Me.MenuBAR_Windows_SplitNone.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MenuBAR_Windows_SplitNone.MergeIndex = 5
        Me.MenuBAR_Windows_SplitNone.Name = "MenuBAR_Windows_SplitNone"
        resources.ApplyResources(Me.MenuBAR_Windows_SplitNone, "MenuBAR_Windows_SplitNone")
        '
        'MenuBAR_Windows_SplitHorizontal
        '
        Me.MenuBAR_Windows_SplitHorizontal.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MenuBAR_Windows_SplitHorizontal.MergeIndex = 6
        Me.MenuBAR_Windows_SplitHorizontal.Name = "MenuBAR_Windows_SplitHorizontal"
        resources.ApplyResources(Me.MenuBAR_Windows_SplitHorizontal, "MenuBAR_Windows_SplitHorizontal")
        '
        'MenuBAR_Windows_SplitVertical
        '
        Me.MenuBAR_Windows_SplitVertical.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MenuBAR_Windows_SplitVertical.MergeIndex = 7
        Me.MenuBAR_Windows_SplitVertical.Name = "MenuBAR_Windows_SplitVertical"
        resources.ApplyResources(Me.MenuBAR_Windows_SplitVertical, "MenuBAR_Windows_SplitVertical")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ToolStripSeparator1.MergeIndex = 8
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ExclusionWarningToolStripMenuItem
        '
        Me.ExclusionWarningToolStripMenuItem.CheckOnClick = True
        Me.ExclusionWarningToolStripMenuItem.Name = "ExclusionWarningToolStripMenuItem"
        resources.ApplyResources(Me.ExclusionWarningToolStripMenuItem, "ExclusionWarningToolStripMenuItem")
        '
        'MenuBAR_View
        '
        Me.MenuBAR_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_View_FileWindow, Me.MenuBAR_View_PartsWindow, Me.MenuBAR_View_ModuleWindow, Me.MenuBAR_View_RegisterWindow, Me.MenuBAR_View_Sp1, Me.MenuBAR_View_ToolBar, Me.MenuBAR_View_StatusBar, Me.MenuBAR_View_Sp2, Me.MenuBAR_View_ControlFunc, Me.MenuBAR_View_ControlBlockWindow, Me.MenuBAR_View_Zoom})
        resources.ApplyResources(Me.MenuBAR_View, "MenuBAR_View")
        Me.MenuBAR_View.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_View.MergeIndex = 20
        Me.MenuBAR_View.Name = "MenuBAR_View"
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
        'ToolTToolStripMenuItem
        '
        Me.ToolTToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgramCheckToolStripMenuItem})
        resources.ApplyResources(Me.ToolTToolStripMenuItem, "ToolTToolStripMenuItem")
        Me.ToolTToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolTToolStripMenuItem.Name = "ToolTToolStripMenuItem"
        '
        'ProgramCheckToolStripMenuItem
        '
        Me.ProgramCheckToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ProgramCheckToolStripMenuItem.MergeIndex = 10
        Me.ProgramCheckToolStripMenuItem.Name = "ProgramCheckToolStripMenuItem"
        resources.ApplyResources(Me.ProgramCheckToolStripMenuItem, "ProgramCheckToolStripMenuItem")
        '
        'MenuBAR_Edit_SSUB_ModSheetNO
        '
        Me.MenuBAR_Edit_SSUB_ModSheetNO.Name = "MenuBAR_Edit_SSUB_ModSheetNO"
        resources.ApplyResources(Me.MenuBAR_Edit_SSUB_ModSheetNO, "MenuBAR_Edit_SSUB_ModSheetNO")
        '
        'ShortCutMenu_TitlePaste
        '
        resources.ApplyResources(Me.ShortCutMenu_TitlePaste, "ShortCutMenu_TitlePaste")
        Me.ShortCutMenu_TitlePaste.Name = "ShortCutMenu_TitlePaste"
        '
        'ShortCutMenu_TitleDelete
        '
        resources.ApplyResources(Me.ShortCutMenu_TitleDelete, "ShortCutMenu_TitleDelete")
        Me.ShortCutMenu_TitleDelete.Name = "ShortCutMenu_TitleDelete"
        '
        'MenuBAR_File
        '
        Me.MenuBAR_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProgramToolStripMenuItem, Me.MenuBAR_File_SaveParts})
        resources.ApplyResources(Me.MenuBAR_File, "MenuBAR_File")
        Me.MenuBAR_File.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_File.Name = "MenuBAR_File"
        '
        'NewProgramToolStripMenuItem
        '
        Me.NewProgramToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.NewProgramToolStripMenuItem.MergeIndex = 0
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
        'ShortCutMenu_TitleSP
        '
        Me.ShortCutMenu_TitleSP.Name = "ShortCutMenu_TitleSP"
        resources.ApplyResources(Me.ShortCutMenu_TitleSP, "ShortCutMenu_TitleSP")
        '
        'ShortCutMenu_TitleCut
        '
        resources.ApplyResources(Me.ShortCutMenu_TitleCut, "ShortCutMenu_TitleCut")
        Me.ShortCutMenu_TitleCut.Name = "ShortCutMenu_TitleCut"
        '
        'ShortCutMenu_TitleCopy
        '
        resources.ApplyResources(Me.ShortCutMenu_TitleCopy, "ShortCutMenu_TitleCopy")
        Me.ShortCutMenu_TitleCopy.Name = "ShortCutMenu_TitleCopy"
        '
        'MenuBAR_Edit
        '
        Me.MenuBAR_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_Edit_Undo, Me.MenuBAR_Edit_Redo, Me.MenuBAR_Edit_Sp1, Me.MenuBAR_Edit_Cut, Me.MenuBAR_Edit_Copy, Me.MenuBAR_Edit_Paste, Me.MenuBAR_Edit_Del, Me.MenuBAR_Edit_Sp2, Me.MenuBAR_Edit_SelectAll, Me.MenuBAR_Edit_Sp3, Me.MenuBAR_Edit_OrderChange, Me.MenuBAR_Edit_OrderCheck, Me.MenuBAR_Edit_Find, Me.MenuBAR_Edit_AddSheet, Me.MenuBAR_Edit_DeleteSheet, Me.MenuBAR_Edit_AddPage, Me.MenuBAR_Edit_InsPage, Me.MenuBAR_Edit_DeletePage, Me.MenuBAR_Edit_Sp4, Me.MenuBAR_Edit_SUB_SetSubName, Me.MenuBAR_Edit_SUB_ModSheetNO, Me.MenuBAR_Edit_SSUB_SetSubName, Me.MenuBAR_Edit_SSUB_ModSheetNO})
        resources.ApplyResources(Me.MenuBAR_Edit, "MenuBAR_Edit")
        Me.MenuBAR_Edit.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_Edit.MergeIndex = 10
        Me.MenuBAR_Edit.Name = "MenuBAR_Edit"
        '
        'MenuBAR_Edit_Undo
        '
        resources.ApplyResources(Me.MenuBAR_Edit_Undo, "MenuBAR_Edit_Undo")
        Me.MenuBAR_Edit_Undo.Name = "MenuBAR_Edit_Undo"
        '
        'MenuBAR_Edit_Redo
        '
        resources.ApplyResources(Me.MenuBAR_Edit_Redo, "MenuBAR_Edit_Redo")
        Me.MenuBAR_Edit_Redo.Name = "MenuBAR_Edit_Redo"
        '
        'MenuBAR_Edit_Sp1
        '
        Me.MenuBAR_Edit_Sp1.Name = "MenuBAR_Edit_Sp1"
        resources.ApplyResources(Me.MenuBAR_Edit_Sp1, "MenuBAR_Edit_Sp1")
        '
        'MenuBAR_Edit_Cut
        '
        resources.ApplyResources(Me.MenuBAR_Edit_Cut, "MenuBAR_Edit_Cut")
        Me.MenuBAR_Edit_Cut.Name = "MenuBAR_Edit_Cut"
        '
        'MenuBAR_Edit_Copy
        '
        resources.ApplyResources(Me.MenuBAR_Edit_Copy, "MenuBAR_Edit_Copy")
        Me.MenuBAR_Edit_Copy.Name = "MenuBAR_Edit_Copy"
        '
        'MenuBAR_Edit_Paste
        '
        resources.ApplyResources(Me.MenuBAR_Edit_Paste, "MenuBAR_Edit_Paste")
        Me.MenuBAR_Edit_Paste.Name = "MenuBAR_Edit_Paste"
        '
        'MenuBAR_Edit_Del
        '
        resources.ApplyResources(Me.MenuBAR_Edit_Del, "MenuBAR_Edit_Del")
        Me.MenuBAR_Edit_Del.MergeIndex = 10
        Me.MenuBAR_Edit_Del.Name = "MenuBAR_Edit_Del"
        '
        'MenuBAR_Edit_Sp2
        '
        Me.MenuBAR_Edit_Sp2.Name = "MenuBAR_Edit_Sp2"
        resources.ApplyResources(Me.MenuBAR_Edit_Sp2, "MenuBAR_Edit_Sp2")
        '
        'MenuBAR_Edit_SelectAll
        '
        Me.MenuBAR_Edit_SelectAll.Name = "MenuBAR_Edit_SelectAll"
        resources.ApplyResources(Me.MenuBAR_Edit_SelectAll, "MenuBAR_Edit_SelectAll")
        '
        'MenuBAR_Edit_Sp3
        '
        Me.MenuBAR_Edit_Sp3.Name = "MenuBAR_Edit_Sp3"
        resources.ApplyResources(Me.MenuBAR_Edit_Sp3, "MenuBAR_Edit_Sp3")
        '
        'MenuBAR_Edit_OrderChange
        '
        resources.ApplyResources(Me.MenuBAR_Edit_OrderChange, "MenuBAR_Edit_OrderChange")
        Me.MenuBAR_Edit_OrderChange.Name = "MenuBAR_Edit_OrderChange"
        '
        'MenuBAR_Edit_OrderCheck
        '
        resources.ApplyResources(Me.MenuBAR_Edit_OrderCheck, "MenuBAR_Edit_OrderCheck")
        Me.MenuBAR_Edit_OrderCheck.Name = "MenuBAR_Edit_OrderCheck"
        '
        'MenuBAR_Edit_Find
        '
        resources.ApplyResources(Me.MenuBAR_Edit_Find, "MenuBAR_Edit_Find")
        Me.MenuBAR_Edit_Find.Name = "MenuBAR_Edit_Find"
        '
        'MenuBAR_Edit_AddSheet
        '
        Me.MenuBAR_Edit_AddSheet.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_Edit_AddSheet_Sub, Me.MenuBAR_Edit_AddSheet_SSub, Me.MenuBAR_Edit_AddSheet_CSCPR, Me.MenuBAR_Edit_AddSheet_SIMPR})
        Me.MenuBAR_Edit_AddSheet.Name = "MenuBAR_Edit_AddSheet"
        resources.ApplyResources(Me.MenuBAR_Edit_AddSheet, "MenuBAR_Edit_AddSheet")
        '
        'MenuBAR_Edit_AddSheet_Sub
        '
        Me.MenuBAR_Edit_AddSheet_Sub.Name = "MenuBAR_Edit_AddSheet_Sub"
        resources.ApplyResources(Me.MenuBAR_Edit_AddSheet_Sub, "MenuBAR_Edit_AddSheet_Sub")
        '
        'MenuBAR_Edit_AddSheet_SSub
        '
        Me.MenuBAR_Edit_AddSheet_SSub.Name = "MenuBAR_Edit_AddSheet_SSub"
        resources.ApplyResources(Me.MenuBAR_Edit_AddSheet_SSub, "MenuBAR_Edit_AddSheet_SSub")
        '
        'MenuBAR_Edit_AddSheet_CSCPR
        '
        Me.MenuBAR_Edit_AddSheet_CSCPR.Name = "MenuBAR_Edit_AddSheet_CSCPR"
        resources.ApplyResources(Me.MenuBAR_Edit_AddSheet_CSCPR, "MenuBAR_Edit_AddSheet_CSCPR")
        '
        'MenuBAR_Edit_AddSheet_SIMPR
        '
        Me.MenuBAR_Edit_AddSheet_SIMPR.Name = "MenuBAR_Edit_AddSheet_SIMPR"
        resources.ApplyResources(Me.MenuBAR_Edit_AddSheet_SIMPR, "MenuBAR_Edit_AddSheet_SIMPR")
        '
        'MenuBAR_Edit_DeleteSheet
        '
        Me.MenuBAR_Edit_DeleteSheet.Name = "MenuBAR_Edit_DeleteSheet"
        resources.ApplyResources(Me.MenuBAR_Edit_DeleteSheet, "MenuBAR_Edit_DeleteSheet")
        '
        'MenuBAR_Edit_AddPage
        '
        Me.MenuBAR_Edit_AddPage.Name = "MenuBAR_Edit_AddPage"
        resources.ApplyResources(Me.MenuBAR_Edit_AddPage, "MenuBAR_Edit_AddPage")
        '
        'MenuBAR_Edit_InsPage
        '
        Me.MenuBAR_Edit_InsPage.Name = "MenuBAR_Edit_InsPage"
        resources.ApplyResources(Me.MenuBAR_Edit_InsPage, "MenuBAR_Edit_InsPage")
        '
        'MenuBAR_Edit_DeletePage
        '
        Me.MenuBAR_Edit_DeletePage.Name = "MenuBAR_Edit_DeletePage"
        resources.ApplyResources(Me.MenuBAR_Edit_DeletePage, "MenuBAR_Edit_DeletePage")
        '
        'MenuBAR_Edit_Sp4
        '
        Me.MenuBAR_Edit_Sp4.Name = "MenuBAR_Edit_Sp4"
        resources.ApplyResources(Me.MenuBAR_Edit_Sp4, "MenuBAR_Edit_Sp4")
        '
        'MenuBAR_Edit_SUB_SetSubName
        '
        Me.MenuBAR_Edit_SUB_SetSubName.Name = "MenuBAR_Edit_SUB_SetSubName"
        resources.ApplyResources(Me.MenuBAR_Edit_SUB_SetSubName, "MenuBAR_Edit_SUB_SetSubName")
        '
        'MenuBAR_Edit_SUB_ModSheetNO
        '
        Me.MenuBAR_Edit_SUB_ModSheetNO.Name = "MenuBAR_Edit_SUB_ModSheetNO"
        resources.ApplyResources(Me.MenuBAR_Edit_SUB_ModSheetNO, "MenuBAR_Edit_SUB_ModSheetNO")
        '
        'MenuBAR_Edit_SSUB_SetSubName
        '
        Me.MenuBAR_Edit_SSUB_SetSubName.Name = "MenuBAR_Edit_SSUB_SetSubName"
        resources.ApplyResources(Me.MenuBAR_Edit_SSUB_SetSubName, "MenuBAR_Edit_SSUB_SetSubName")
        '
        'ShortCutMenu_TitleUndo
        '
        resources.ApplyResources(Me.ShortCutMenu_TitleUndo, "ShortCutMenu_TitleUndo")
        Me.ShortCutMenu_TitleUndo.Name = "ShortCutMenu_TitleUndo"
        Me.ShortCutMenu_TitleUndo.ShortcutKeyDisplayString = "Ctrl+Z"
        '
        'StatusBAR_CommentLabel
        '
        resources.ApplyResources(Me.StatusBAR_CommentLabel, "StatusBAR_CommentLabel")
        Me.StatusBAR_CommentLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.StatusBAR_CommentLabel.Name = "StatusBAR_CommentLabel"
        '
        'ViewArea
        '
        resources.ApplyResources(Me.ViewArea, "ViewArea")
        Me.ViewArea.Name = "ViewArea"
        '
        'StatusBAR
        '
        Me.StatusBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBAR_ModuleLabel, Me.StatusBAR_CommentLabel, Me.StatusBAR_ProgressBarPerformance, Me.MsgToolStripStatusLabel, Me.ToolStripStatusCommentOpenLabel})
        resources.ApplyResources(Me.StatusBAR, "StatusBAR")
        Me.StatusBAR.Name = "StatusBAR"
        '
        'StatusBAR_ModuleLabel
        '
        Me.StatusBAR_ModuleLabel.Name = "StatusBAR_ModuleLabel"
        resources.ApplyResources(Me.StatusBAR_ModuleLabel, "StatusBAR_ModuleLabel")
        '
        'StatusBAR_ProgressBarPerformance
        '
        resources.ApplyResources(Me.StatusBAR_ProgressBarPerformance, "StatusBAR_ProgressBarPerformance")
        Me.StatusBAR_ProgressBarPerformance.Name = "StatusBAR_ProgressBarPerformance"
        Me.StatusBAR_ProgressBarPerformance.Value = 10
        '
        'MsgToolStripStatusLabel
        '
        Me.MsgToolStripStatusLabel.BackColor = System.Drawing.SystemColors.Control
        Me.MsgToolStripStatusLabel.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.MsgToolStripStatusLabel.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.MsgToolStripStatusLabel, "MsgToolStripStatusLabel")
        Me.MsgToolStripStatusLabel.Name = "MsgToolStripStatusLabel"
        '
        'ToolStripStatusCommentOpenLabel
        '
        Me.ToolStripStatusCommentOpenLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.All
        Me.ToolStripStatusCommentOpenLabel.BorderStyle = System.Windows.Forms.Border3DStyle.Raised
        Me.ToolStripStatusCommentOpenLabel.Name = "ToolStripStatusCommentOpenLabel"
        resources.ApplyResources(Me.ToolStripStatusCommentOpenLabel, "ToolStripStatusCommentOpenLabel")
        '
        'TitleBAR
        '
        Me.TitleBAR.ContextMenuStrip = Me.ShortCutMenu_Title
        resources.ApplyResources(Me.TitleBAR, "TitleBAR")
        Me.TitleBAR.Name = "TitleBAR"
        Me.TitleBAR.ReadOnly = True
        '
        'ShortCutMenu_Title
        '
        Me.ShortCutMenu_Title.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShortCutMenu_TitleUndo, Me.ShortCutMenu_TitleSP, Me.ShortCutMenu_TitleCut, Me.ShortCutMenu_TitleCopy, Me.ShortCutMenu_TitlePaste, Me.ShortCutMenu_TitleDelete})
        Me.ShortCutMenu_Title.Name = "ShortCutMenu_Title"
        resources.ApplyResources(Me.ShortCutMenu_Title, "ShortCutMenu_Title")
        '
        'MenuBAR
        '
        Me.MenuBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_File, Me.MenuBAR_Edit, Me.ToolTToolStripMenuItem, Me.MenuBAR_View, Me.MenuBAR_Windows, Me.CommuniCationToolStripMenuItem, Me.ConvertOToolStripMenuItem, Me.InitializeToolStripMenuItem, Me.HelpToolStripMenuItem1})
        resources.ApplyResources(Me.MenuBAR, "MenuBAR")
        Me.MenuBAR.Name = "MenuBAR"
        '
        'CommuniCationToolStripMenuItem
        '
        resources.ApplyResources(Me.CommuniCationToolStripMenuItem, "CommuniCationToolStripMenuItem")
        Me.CommuniCationToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CommuniCationToolStripMenuItem.Name = "CommuniCationToolStripMenuItem"
        '
        'ConvertOToolStripMenuItem
        '
        resources.ApplyResources(Me.ConvertOToolStripMenuItem, "ConvertOToolStripMenuItem")
        Me.ConvertOToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ConvertOToolStripMenuItem.Name = "ConvertOToolStripMenuItem"
        '
        'InitializeToolStripMenuItem
        '
        resources.ApplyResources(Me.InitializeToolStripMenuItem, "InitializeToolStripMenuItem")
        Me.InitializeToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.InitializeToolStripMenuItem.Name = "InitializeToolStripMenuItem"
        '
        'HelpToolStripMenuItem1
        '
        resources.ApplyResources(Me.HelpToolStripMenuItem1, "HelpToolStripMenuItem1")
        Me.HelpToolStripMenuItem1.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        '
        'ModuleProgramCheck
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ViewArea)
        Me.Controls.Add(Me.StatusBAR)
        Me.Controls.Add(Me.TitleBAR)
        Me.Controls.Add(Me.MenuBAR)
        Me.Name = "ModuleProgramCheck"
        Me.StatusBAR.ResumeLayout(False)
        Me.StatusBAR.PerformLayout()
        Me.ShortCutMenu_Title.ResumeLayout(False)
        Me.MenuBAR.ResumeLayout(False)
        Me.MenuBAR.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuBAR_View_Zoom_100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_90 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_80 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_ControlFunc As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_ControlBlockWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_70 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_60 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Windows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Windows_SplitNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Windows_SplitHorizontal As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Windows_SplitVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExclusionWarningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_FileWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_PartsWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_ModuleWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_RegisterWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Sp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_View_ToolBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_StatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Sp2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MenuBAR_Edit_SSUB_ModSheetNO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TitlePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TitleDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewProgramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts_AllProgram As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts_Sheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts_Page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TitleSP As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShortCutMenu_TitleCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TitleCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Undo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Redo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Sp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_Edit_Cut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Copy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Paste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Del As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Sp2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_Edit_SelectAll As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Sp3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_Edit_OrderChange As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_OrderCheck As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Find As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_AddSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_AddSheet_Sub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_AddSheet_SSub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_AddSheet_CSCPR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_AddSheet_SIMPR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_DeleteSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_AddPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_InsPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_DeletePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Sp4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_Edit_SUB_SetSubName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_SUB_ModSheetNO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_SSUB_SetSubName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TitleUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBAR_CommentLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ViewArea As System.Windows.Forms.Panel
    Friend WithEvents StatusBAR As System.Windows.Forms.StatusStrip
    Friend WithEvents StatusBAR_ModuleLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents StatusBAR_ProgressBarPerformance As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents MsgToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TitleBAR As System.Windows.Forms.TextBox
    Friend WithEvents ShortCutMenu_Title As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents MenuBAR As System.Windows.Forms.MenuStrip
    Friend WithEvents CommuniCationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InitializeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripStatusCommentOpenLabel As System.Windows.Forms.ToolStripStatusLabel
End Class
