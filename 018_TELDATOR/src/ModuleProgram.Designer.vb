Partial Class ModuleProgram
    Inherits System.Windows.Forms.Form

    'メモ:以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModuleProgram))
        Me.StatusBAR = New System.Windows.Forms.StatusStrip
        Me.StatusBAR_ModuleLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBAR_Comm = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBAR_CommentLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBAR_PerformanceLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBAR_PerformanceMaxLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBar_Cycle = New System.Windows.Forms.ToolStripStatusLabel
        Me.StatusBAR_ProgressBarPerformance = New System.Windows.Forms.ToolStripProgressBar
        Me.MsgToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel
        Me.TitleBAR = New System.Windows.Forms.TextBox
        Me.ShortCutMenu_Title = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShortCutMenu_TitleUndo = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_TitleSP = New System.Windows.Forms.ToolStripSeparator
        Me.ShortCutMenu_TitleCut = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_TitleCopy = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_TitlePaste = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_TitleDelete = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR = New System.Windows.Forms.MenuStrip
        Me.MenuBAR_File = New System.Windows.Forms.ToolStripMenuItem
        Me.NewProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_File_SaveParts = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_File_SaveParts_AllProgram = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_File_SaveParts_Sheet = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_File_SaveParts_Page = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Undo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Redo = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Sp1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuBAR_Edit_Cut = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Copy = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Paste = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Del = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Sp2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuBAR_Edit_SelectAll = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Sp3 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuBAR_Edit_OrderChange = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_OrderCheck = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Find = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_AddSheet = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_AddSheet_Sub = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_AddSheet_SSub = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_AddSheet_CSCPR = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_AddSheet_SIMPR = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_DeleteSheet = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_AddPage = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_InsPage = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_DeletePage = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_Sp4 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuBAR_Edit_SUB_SetSubName = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_SUB_ModSheetNO = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_SSUB_SetSubName = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Edit_SSUB_ModSheetNO = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ProgramCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.OptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExclusionWarningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_FileWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_PartsWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_ModuleWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_RegisterWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Sp1 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuBAR_View_ToolBar = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_StatusBar = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Sp2 = New System.Windows.Forms.ToolStripSeparator
        Me.MenuBAR_View_ControlFunc = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_ControlBlockWindow = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Zoom = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Zoom_100 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Zoom_90 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Zoom_80 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Zoom_70 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Zoom_60 = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_View_Zoom_50 = New System.Windows.Forms.ToolStripMenuItem
        Me.MonitorMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DataReadCycleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowInsideValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Windows = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Windows_SplitNone = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Windows_SplitHorizontal = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuBAR_Windows_SplitVertical = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ToolBAR_Edit = New System.Windows.Forms.ToolStripButton
        Me.ToolBAR_Comment = New System.Windows.Forms.ToolStripButton
        Me.ToolBAR_OrderCheck = New System.Windows.Forms.ToolStripButton
        Me.ToolBAR_Back = New System.Windows.Forms.ToolStripButton
        Me.ToolBAR_Next = New System.Windows.Forms.ToolStripButton
        Me.ToolBAR_OrderChange = New System.Windows.Forms.ToolStripButton
        Me.ToolBAR_Search = New System.Windows.Forms.ToolStripButton
        Me.ToolBAR_Color = New System.Windows.Forms.ToolStripButton
        Me.ToolBAR_Block = New System.Windows.Forms.ToolStripButton
        Me.ToolBAR_Zoom = New System.Windows.Forms.ToolStripComboBox
        Me.ToolBAR = New System.Windows.Forms.ToolStrip
        Me.ViewArea = New System.Windows.Forms.Panel
        Me.ShortCutMenu_Sheet = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShortCutMenu_Sheet_AddSheet_Sub = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_Sheet_AddSheet_SSub = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_Sheet_AddSheet_CSCPR = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_Sheet_AddSheet_SIMPR = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_Sheet_DeleteSheet = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_Page = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ShortCutMenu_Page_AddPage = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_Page_InstPage = New System.Windows.Forms.ToolStripMenuItem
        Me.ShortCutMenu_Page_DeletePage = New System.Windows.Forms.ToolStripMenuItem
        Me.TimerSequence = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.StatusBAR.SuspendLayout()
        Me.ShortCutMenu_Title.SuspendLayout()
        Me.MenuBAR.SuspendLayout()
        Me.ToolBAR.SuspendLayout()
        Me.ViewArea.SuspendLayout()
        Me.ShortCutMenu_Sheet.SuspendLayout()
        Me.ShortCutMenu_Page.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusBAR
        '
        Me.StatusBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StatusBAR_ModuleLabel, _
                Me.StatusBAR_Comm, Me.StatusBAR_CommentLabel, Me.StatusBAR_PerformanceLabel, Me.StatusBAR_PerformanceMaxLabel, _
                Me.StatusBar_Cycle, Me.StatusBAR_ProgressBarPerformance, Me.MsgToolStripStatusLabel})
        resources.ApplyResources(Me.StatusBAR, "StatusBAR")
        Me.StatusBAR.Name = "StatusBAR"
        '
        'StatusBAR_ModuleLabel
        '
        Me.StatusBAR_ModuleLabel.Name = "StatusBAR_ModuleLabel"
        resources.ApplyResources(Me.StatusBAR_ModuleLabel, "StatusBAR_ModuleLabel")
        '
        'StatusBAR_Comm
        '
        resources.ApplyResources(Me.StatusBAR_Comm, "StatusBAR_Comm")
        Me.StatusBAR_Comm.Name = "StatusBAR_Comm"
        '
        'StatusBAR_CommentLabel
        '
        resources.ApplyResources(Me.StatusBAR_CommentLabel, "StatusBAR_CommentLabel")
        Me.StatusBAR_CommentLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.StatusBAR_CommentLabel.Name = "StatusBAR_CommentLabel"
        '
        'StatusBAR_PerformanceLabel
        '
        Me.StatusBAR_PerformanceLabel.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        resources.ApplyResources(Me.StatusBAR_PerformanceLabel, "StatusBAR_PerformanceLabel")
        Me.StatusBAR_PerformanceLabel.Name = "StatusBAR_PerformanceLabel"
        '
        'StatusBAR_PerformanceMaxLabel
        '
        Me.StatusBAR_PerformanceMaxLabel.Name = "StatusBAR_PerformanceMaxLabel"
        resources.ApplyResources(Me.StatusBAR_PerformanceMaxLabel, "StatusBAR_PerformanceMaxLabel")
        '
        'StatusBar_Cycle
        '
        Me.StatusBar_Cycle.BackColor = System.Drawing.SystemColors.Control
        Me.StatusBar_Cycle.BorderSides = CType((System.Windows.Forms.ToolStripStatusLabelBorderSides.Left Or System.Windows.Forms.ToolStripStatusLabelBorderSides.Right), System.Windows.Forms.ToolStripStatusLabelBorderSides)
        Me.StatusBar_Cycle.DoubleClickEnabled = True
        Me.StatusBar_Cycle.Name = "StatusBar_Cycle"
        resources.ApplyResources(Me.StatusBar_Cycle, "StatusBar_Cycle")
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
        'ShortCutMenu_TitleUndo
        '
        resources.ApplyResources(Me.ShortCutMenu_TitleUndo, "ShortCutMenu_TitleUndo")
        Me.ShortCutMenu_TitleUndo.Name = "ShortCutMenu_TitleUndo"
        Me.ShortCutMenu_TitleUndo.ShortcutKeyDisplayString = "Ctrl+Z"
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
        'MenuBAR
        '
        Me.MenuBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_File, Me.MenuBAR_Edit, Me.ToolTToolStripMenuItem, Me.MenuBAR_View, Me.MonitorMToolStripMenuItem, Me.MenuBAR_Windows})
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
        'MenuBAR_Edit
        '
        Me.MenuBAR_Edit.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_Edit_Undo, Me.MenuBAR_Edit_Redo, Me.MenuBAR_Edit_Sp1, Me.MenuBAR_Edit_Cut, Me.MenuBAR_Edit_Copy, Me.MenuBAR_Edit_Paste, Me.MenuBAR_Edit_Del, Me.MenuBAR_Edit_Sp2, Me.MenuBAR_Edit_SelectAll, Me.MenuBAR_Edit_Sp3, Me.MenuBAR_Edit_OrderChange, Me.MenuBAR_Edit_OrderCheck, Me.MenuBAR_Edit_Find, Me.MenuBAR_Edit_AddSheet, Me.MenuBAR_Edit_DeleteSheet, Me.MenuBAR_Edit_AddPage, Me.MenuBAR_Edit_InsPage, Me.MenuBAR_Edit_DeletePage, Me.MenuBAR_Edit_Sp4, Me.MenuBAR_Edit_SUB_SetSubName, Me.MenuBAR_Edit_SUB_ModSheetNO, Me.MenuBAR_Edit_SSUB_SetSubName, Me.MenuBAR_Edit_SSUB_ModSheetNO})
        Me.MenuBAR_Edit.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_Edit.MergeIndex = 10
        Me.MenuBAR_Edit.Name = "MenuBAR_Edit"
        resources.ApplyResources(Me.MenuBAR_Edit, "MenuBAR_Edit")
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
        'MenuBAR_Edit_SSUB_ModSheetNO
        '
        Me.MenuBAR_Edit_SSUB_ModSheetNO.Name = "MenuBAR_Edit_SSUB_ModSheetNO"
        resources.ApplyResources(Me.MenuBAR_Edit_SSUB_ModSheetNO, "MenuBAR_Edit_SSUB_ModSheetNO")
        '
        'ToolTToolStripMenuItem
        '
        Me.ToolTToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ProgramCheckToolStripMenuItem, Me.OptionToolStripMenuItem})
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
        'OptionToolStripMenuItem
        '
        Me.OptionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExclusionWarningToolStripMenuItem})
        Me.OptionToolStripMenuItem.Name = "OptionToolStripMenuItem"
        resources.ApplyResources(Me.OptionToolStripMenuItem, "OptionToolStripMenuItem")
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
        'MonitorMToolStripMenuItem
        '
        Me.MonitorMToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DataReadCycleToolStripMenuItem, Me.ShowInsideValueToolStripMenuItem})
        Me.MonitorMToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MonitorMToolStripMenuItem.MergeIndex = 35
        Me.MonitorMToolStripMenuItem.Name = "MonitorMToolStripMenuItem"
        resources.ApplyResources(Me.MonitorMToolStripMenuItem, "MonitorMToolStripMenuItem")
        '
        'DataReadCycleToolStripMenuItem
        '
        Me.DataReadCycleToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.DataReadCycleToolStripMenuItem.Name = "DataReadCycleToolStripMenuItem"
        resources.ApplyResources(Me.DataReadCycleToolStripMenuItem, "DataReadCycleToolStripMenuItem")
        '
        'ShowInsideValueToolStripMenuItem
        '
        Me.ShowInsideValueToolStripMenuItem.CheckOnClick = True
        Me.ShowInsideValueToolStripMenuItem.Name = "ShowInsideValueToolStripMenuItem"
        resources.ApplyResources(Me.ShowInsideValueToolStripMenuItem, "ShowInsideValueToolStripMenuItem")
        '
        'MenuBAR_Windows
        '
        Me.MenuBAR_Windows.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_Windows_SplitNone, Me.MenuBAR_Windows_SplitHorizontal, Me.MenuBAR_Windows_SplitVertical, Me.ToolStripSeparator1})
        Me.MenuBAR_Windows.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.MenuBAR_Windows.Name = "MenuBAR_Windows"
        resources.ApplyResources(Me.MenuBAR_Windows, "MenuBAR_Windows")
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
        'ToolBAR_Edit
        '
        Me.ToolBAR_Edit.Checked = True
        Me.ToolBAR_Edit.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBAR_Edit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolBAR_Edit, "ToolBAR_Edit")
        Me.ToolBAR_Edit.Name = "ToolBAR_Edit"
        '
        'ToolBAR_Comment
        '
        Me.ToolBAR_Comment.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolBAR_Comment, "ToolBAR_Comment")
        Me.ToolBAR_Comment.Name = "ToolBAR_Comment"
        '
        'ToolBAR_OrderCheck
        '
        Me.ToolBAR_OrderCheck.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolBAR_OrderCheck, "ToolBAR_OrderCheck")
        Me.ToolBAR_OrderCheck.Name = "ToolBAR_OrderCheck"
        '
        'ToolBAR_Back
        '
        Me.ToolBAR_Back.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolBAR_Back, "ToolBAR_Back")
        Me.ToolBAR_Back.Name = "ToolBAR_Back"
        '
        'ToolBAR_Next
        '
        Me.ToolBAR_Next.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolBAR_Next, "ToolBAR_Next")
        Me.ToolBAR_Next.Name = "ToolBAR_Next"
        '
        'ToolBAR_OrderChange
        '
        Me.ToolBAR_OrderChange.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolBAR_OrderChange, "ToolBAR_OrderChange")
        Me.ToolBAR_OrderChange.Name = "ToolBAR_OrderChange"
        '
        'ToolBAR_Search
        '
        Me.ToolBAR_Search.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolBAR_Search, "ToolBAR_Search")
        Me.ToolBAR_Search.Name = "ToolBAR_Search"
        '
        'ToolBAR_Color
        '
        Me.ToolBAR_Color.BackColor = System.Drawing.Color.Transparent
        Me.ToolBAR_Color.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ToolBAR_Color.ForeColor = System.Drawing.SystemColors.ControlText
        resources.ApplyResources(Me.ToolBAR_Color, "ToolBAR_Color")
        Me.ToolBAR_Color.Name = "ToolBAR_Color"
        '
        'ToolBAR_Block
        '
        Me.ToolBAR_Block.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolBAR_Block, "ToolBAR_Block")
        Me.ToolBAR_Block.Name = "ToolBAR_Block"
        '
        'ToolBAR_Zoom
        '
        Me.ToolBAR_Zoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ToolBAR_Zoom.Items.AddRange(New Object() {resources.GetString("ToolBAR_Zoom.Items"), resources.GetString("ToolBAR_Zoom.Items1"), resources.GetString("ToolBAR_Zoom.Items2"), resources.GetString("ToolBAR_Zoom.Items3"), resources.GetString("ToolBAR_Zoom.Items4"), resources.GetString("ToolBAR_Zoom.Items5")})
        Me.ToolBAR_Zoom.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolBAR_Zoom.MergeIndex = 10
        Me.ToolBAR_Zoom.Name = "ToolBAR_Zoom"
        resources.ApplyResources(Me.ToolBAR_Zoom, "ToolBAR_Zoom")
        '
        'ToolBAR
        '
        resources.ApplyResources(Me.ToolBAR, "ToolBAR")
        Me.ToolBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolBAR_Edit, Me.ToolBAR_Comment, Me.ToolBAR_OrderCheck, Me.ToolBAR_Back, Me.ToolBAR_Next, Me.ToolBAR_OrderChange, Me.ToolBAR_Search, Me.ToolBAR_Color, Me.ToolBAR_Block, Me.ToolBAR_Zoom})
        Me.ToolBAR.Name = "ToolBAR"
        Me.ToolBAR.Tag = "Module"
        '
        'ViewArea
        '
        resources.ApplyResources(Me.ViewArea, "ViewArea")
        Me.ViewArea.Controls.Add(Me.ToolBAR)
        Me.ViewArea.Name = "ViewArea"
        '
        'ShortCutMenu_Sheet
        '
        Me.ShortCutMenu_Sheet.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShortCutMenu_Sheet_AddSheet_Sub, Me.ShortCutMenu_Sheet_AddSheet_SSub, Me.ShortCutMenu_Sheet_AddSheet_CSCPR, Me.ShortCutMenu_Sheet_AddSheet_SIMPR, Me.ShortCutMenu_Sheet_DeleteSheet})
        Me.ShortCutMenu_Sheet.Name = "ContextMenuStrip_Sheet"
        resources.ApplyResources(Me.ShortCutMenu_Sheet, "ShortCutMenu_Sheet")
        '
        'ShortCutMenu_Sheet_AddSheet_Sub
        '
        Me.ShortCutMenu_Sheet_AddSheet_Sub.Name = "ShortCutMenu_Sheet_AddSheet_Sub"
        resources.ApplyResources(Me.ShortCutMenu_Sheet_AddSheet_Sub, "ShortCutMenu_Sheet_AddSheet_Sub")
        '
        'ShortCutMenu_Sheet_AddSheet_SSub
        '
        Me.ShortCutMenu_Sheet_AddSheet_SSub.Name = "ShortCutMenu_Sheet_AddSheet_SSub"
        resources.ApplyResources(Me.ShortCutMenu_Sheet_AddSheet_SSub, "ShortCutMenu_Sheet_AddSheet_SSub")
        '
        'ShortCutMenu_Sheet_AddSheet_CSCPR
        '
        Me.ShortCutMenu_Sheet_AddSheet_CSCPR.Name = "ShortCutMenu_Sheet_AddSheet_CSCPR"
        resources.ApplyResources(Me.ShortCutMenu_Sheet_AddSheet_CSCPR, "ShortCutMenu_Sheet_AddSheet_CSCPR")
        '
        'ShortCutMenu_Sheet_AddSheet_SIMPR
        '
        Me.ShortCutMenu_Sheet_AddSheet_SIMPR.Name = "ShortCutMenu_Sheet_AddSheet_SIMPR"
        resources.ApplyResources(Me.ShortCutMenu_Sheet_AddSheet_SIMPR, "ShortCutMenu_Sheet_AddSheet_SIMPR")
        '
        'ShortCutMenu_Sheet_DeleteSheet
        '
        Me.ShortCutMenu_Sheet_DeleteSheet.Name = "ShortCutMenu_Sheet_DeleteSheet"
        resources.ApplyResources(Me.ShortCutMenu_Sheet_DeleteSheet, "ShortCutMenu_Sheet_DeleteSheet")
        '
        'ShortCutMenu_Page
        '
        Me.ShortCutMenu_Page.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShortCutMenu_Page_AddPage, Me.ShortCutMenu_Page_InstPage, Me.ShortCutMenu_Page_DeletePage})
        Me.ShortCutMenu_Page.Name = "ContextMenuStrip_Page"
        resources.ApplyResources(Me.ShortCutMenu_Page, "ShortCutMenu_Page")
        '
        'ShortCutMenu_Page_AddPage
        '
        Me.ShortCutMenu_Page_AddPage.Name = "ShortCutMenu_Page_AddPage"
        resources.ApplyResources(Me.ShortCutMenu_Page_AddPage, "ShortCutMenu_Page_AddPage")
        '
        'ShortCutMenu_Page_InstPage
        '
        Me.ShortCutMenu_Page_InstPage.Name = "ShortCutMenu_Page_InstPage"
        resources.ApplyResources(Me.ShortCutMenu_Page_InstPage, "ShortCutMenu_Page_InstPage")
        '
        'ShortCutMenu_Page_DeletePage
        '
        Me.ShortCutMenu_Page_DeletePage.Name = "ShortCutMenu_Page_DeletePage"
        resources.ApplyResources(Me.ShortCutMenu_Page_DeletePage, "ShortCutMenu_Page_DeletePage")
        '
        'ModuleProgram
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ViewArea)
        Me.Controls.Add(Me.TitleBAR)
        Me.Controls.Add(Me.StatusBAR)
        Me.Controls.Add(Me.MenuBAR)
        Me.MainMenuStrip = Me.MenuBAR
        Me.Name = "ModuleProgram"
        Me.StatusBAR.ResumeLayout(False)
        Me.StatusBAR.PerformLayout()
        Me.ShortCutMenu_Title.ResumeLayout(False)
        Me.MenuBAR.ResumeLayout(False)
        Me.MenuBAR.PerformLayout()
        Me.ToolBAR.ResumeLayout(False)
        Me.ToolBAR.PerformLayout()
        Me.ViewArea.ResumeLayout(False)
        Me.ViewArea.PerformLayout()
        Me.ShortCutMenu_Sheet.ResumeLayout(False)
        Me.ShortCutMenu_Page.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
