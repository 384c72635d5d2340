<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIParent
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MDIParent))
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelMsg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenSampleFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.CompareToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.OptionToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PathToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommunicationLOGToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserfilePasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.UndoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RedoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StatusBarToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InputModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommunicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadAlldataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadParameterDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadEventdataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadUserProgramDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.AllDownloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ParameterDownloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EventDownloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserProgramDownloadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.CompareToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.MockEventDisplayToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegisterMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TuningToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ControlBlockMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ModuleMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommunicationCycleCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CascadeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileVerticalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TileHorizontalToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ArrangeIconsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YS80ROMReadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YSS20FileReadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.YS100AllApploadToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InitializeIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InitializeYS1000ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReleaseInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableListToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DebugToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasswordToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecretRegisterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecretModuleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OtherROMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SLMCToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SPLSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SCMSToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip = New System.Windows.Forms.ToolStrip()
        Me.NewToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.OpenToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.SaveToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.CopyToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.PasteToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.UndoToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.RedoToolStripDropDownButton = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.HelpToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripPanelTop = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripPanelLeft = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripPanelBottom = New System.Windows.Forms.ToolStripPanel()
        Me.ToolStripPanelRight = New System.Windows.Forms.ToolStripPanel()
        Me.ImageListCommStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.SubWindowPanel1 = New VELNORIA.SubWindowPanel()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        Me.ToolStrip.SuspendLayout()
        Me.SubWindowPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1, Me.ToolStripStatusLabelMsg, Me.ToolStripProgressBar1})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        '
        'ToolStripStatusLabelMsg
        '
        Me.ToolStripStatusLabelMsg.Name = "ToolStripStatusLabelMsg"
        resources.ApplyResources(Me.ToolStripStatusLabelMsg, "ToolStripStatusLabelMsg")
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ViewMenu, Me.ToolTToolStripMenuItem, Me.CommunicationToolStripMenuItem, Me.MonitorToolStripMenuItem, Me.WindowsMenu, Me.ConvertToolStripMenuItem, Me.InitializeIToolStripMenuItem, Me.HelpMenu, Me.DebugToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip, "MenuStrip")
        Me.MenuStrip.MdiWindowListItem = Me.WindowsMenu
        Me.MenuStrip.Name = "MenuStrip"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.OpenToolStripMenuItem, Me.OpenSampleFileToolStripMenuItem, Me.ToolStripSeparator3, Me.CloseToolStripMenuItem, Me.ToolStripSeparator14, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator4, Me.CompareToolStripMenuItem, Me.ToolStripSeparator15, Me.PrintToolStripMenuItem, Me.ToolStripSeparator16, Me.OptionToolStripMenuItem, Me.UserfilePasswordToolStripMenuItem, Me.ToolStripSeparator5, Me.ExitToolStripMenuItem})
        resources.ApplyResources(Me.FileMenu, "FileMenu")
        Me.FileMenu.MergeIndex = 0
        Me.FileMenu.Name = "FileMenu"
        '
        'NewToolStripMenuItem
        '
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        Me.NewToolStripMenuItem.MergeIndex = 10
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        '
        'OpenToolStripMenuItem
        '
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenToolStripMenuItem.MergeIndex = 20
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        '
        'OpenSampleFileToolStripMenuItem
        '
        Me.OpenSampleFileToolStripMenuItem.MergeIndex = 30
        Me.OpenSampleFileToolStripMenuItem.Name = "OpenSampleFileToolStripMenuItem"
        resources.ApplyResources(Me.OpenSampleFileToolStripMenuItem, "OpenSampleFileToolStripMenuItem")
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.MergeIndex = 40
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.MergeIndex = 50
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        resources.ApplyResources(Me.CloseToolStripMenuItem, "CloseToolStripMenuItem")
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.MergeIndex = 60
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        '
        'SaveToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        Me.SaveToolStripMenuItem.MergeIndex = 70
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.MergeIndex = 80
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.MergeIndex = 90
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'CompareToolStripMenuItem
        '
        Me.CompareToolStripMenuItem.MergeIndex = 100
        Me.CompareToolStripMenuItem.Name = "CompareToolStripMenuItem"
        resources.ApplyResources(Me.CompareToolStripMenuItem, "CompareToolStripMenuItem")
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.MergeIndex = 110
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        resources.ApplyResources(Me.ToolStripSeparator15, "ToolStripSeparator15")
        '
        'PrintToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.PrintToolStripMenuItem.MergeIndex = 120
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.MergeIndex = 130
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
        '
        'OptionToolStripMenuItem
        '
        Me.OptionToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PathToolStripMenuItem, Me.CommunicationLOGToolStripMenuItem})
        Me.OptionToolStripMenuItem.MergeIndex = 140
        Me.OptionToolStripMenuItem.Name = "OptionToolStripMenuItem"
        resources.ApplyResources(Me.OptionToolStripMenuItem, "OptionToolStripMenuItem")
        '
        'PathToolStripMenuItem
        '
        Me.PathToolStripMenuItem.Name = "PathToolStripMenuItem"
        resources.ApplyResources(Me.PathToolStripMenuItem, "PathToolStripMenuItem")
        '
        'CommunicationLOGToolStripMenuItem
        '
        Me.CommunicationLOGToolStripMenuItem.CheckOnClick = True
        Me.CommunicationLOGToolStripMenuItem.Name = "CommunicationLOGToolStripMenuItem"
        resources.ApplyResources(Me.CommunicationLOGToolStripMenuItem, "CommunicationLOGToolStripMenuItem")
        '
        'UserfilePasswordToolStripMenuItem
        '
        Me.UserfilePasswordToolStripMenuItem.MergeIndex = 150
        Me.UserfilePasswordToolStripMenuItem.Name = "UserfilePasswordToolStripMenuItem"
        resources.ApplyResources(Me.UserfilePasswordToolStripMenuItem, "UserfilePasswordToolStripMenuItem")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.MergeIndex = 160
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.MergeIndex = 170
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UndoToolStripMenuItem, Me.RedoToolStripMenuItem, Me.ToolStripSeparator6, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem})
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
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileWindowToolStripMenuItem, Me.ToolStripSeparator13, Me.ToolBarToolStripMenuItem, Me.StatusBarToolStripMenuItem})
        Me.ViewMenu.MergeIndex = 20
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        '
        'FileWindowToolStripMenuItem
        '
        Me.FileWindowToolStripMenuItem.CheckOnClick = True
        Me.FileWindowToolStripMenuItem.Name = "FileWindowToolStripMenuItem"
        resources.ApplyResources(Me.FileWindowToolStripMenuItem, "FileWindowToolStripMenuItem")
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        resources.ApplyResources(Me.ToolStripSeparator13, "ToolStripSeparator13")
        '
        'ToolBarToolStripMenuItem
        '
        Me.ToolBarToolStripMenuItem.Checked = True
        Me.ToolBarToolStripMenuItem.CheckOnClick = True
        Me.ToolBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.ToolBarToolStripMenuItem.Name = "ToolBarToolStripMenuItem"
        resources.ApplyResources(Me.ToolBarToolStripMenuItem, "ToolBarToolStripMenuItem")
        '
        'StatusBarToolStripMenuItem
        '
        Me.StatusBarToolStripMenuItem.Checked = True
        Me.StatusBarToolStripMenuItem.CheckOnClick = True
        Me.StatusBarToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.StatusBarToolStripMenuItem.Name = "StatusBarToolStripMenuItem"
        resources.ApplyResources(Me.StatusBarToolStripMenuItem, "StatusBarToolStripMenuItem")
        '
        'ToolTToolStripMenuItem
        '
        Me.ToolTToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InputModeToolStripMenuItem})
        Me.ToolTToolStripMenuItem.Name = "ToolTToolStripMenuItem"
        resources.ApplyResources(Me.ToolTToolStripMenuItem, "ToolTToolStripMenuItem")
        '
        'InputModeToolStripMenuItem
        '
        Me.InputModeToolStripMenuItem.CheckOnClick = True
        Me.InputModeToolStripMenuItem.Name = "InputModeToolStripMenuItem"
        resources.ApplyResources(Me.InputModeToolStripMenuItem, "InputModeToolStripMenuItem")
        '
        'CommunicationToolStripMenuItem
        '
        Me.CommunicationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UploadAlldataToolStripMenuItem, Me.UploadParameterDataToolStripMenuItem, Me.UploadEventdataToolStripMenuItem, Me.UploadUserProgramDataToolStripMenuItem, Me.ToolStripSeparator7, Me.AllDownloadToolStripMenuItem, Me.ParameterDownloadToolStripMenuItem, Me.EventDownloadToolStripMenuItem, Me.UserProgramDownloadToolStripMenuItem, Me.ToolStripSeparator8, Me.CompareToolStripMenuItem1, Me.ToolStripSeparator9, Me.MockEventDisplayToolStripMenuItem, Me.ToolStripSeparator12, Me.RegisterMonitorToolStripMenuItem, Me.TuningToolStripMenuItem, Me.ControlBlockMonitorToolStripMenuItem, Me.ModuleMonitorToolStripMenuItem})
        Me.CommunicationToolStripMenuItem.MergeIndex = 30
        Me.CommunicationToolStripMenuItem.Name = "CommunicationToolStripMenuItem"
        resources.ApplyResources(Me.CommunicationToolStripMenuItem, "CommunicationToolStripMenuItem")
        '
        'UploadAlldataToolStripMenuItem
        '
        Me.UploadAlldataToolStripMenuItem.Name = "UploadAlldataToolStripMenuItem"
        resources.ApplyResources(Me.UploadAlldataToolStripMenuItem, "UploadAlldataToolStripMenuItem")
        '
        'UploadParameterDataToolStripMenuItem
        '
        Me.UploadParameterDataToolStripMenuItem.Name = "UploadParameterDataToolStripMenuItem"
        resources.ApplyResources(Me.UploadParameterDataToolStripMenuItem, "UploadParameterDataToolStripMenuItem")
        '
        'UploadEventdataToolStripMenuItem
        '
        Me.UploadEventdataToolStripMenuItem.Name = "UploadEventdataToolStripMenuItem"
        resources.ApplyResources(Me.UploadEventdataToolStripMenuItem, "UploadEventdataToolStripMenuItem")
        '
        'UploadUserProgramDataToolStripMenuItem
        '
        Me.UploadUserProgramDataToolStripMenuItem.Name = "UploadUserProgramDataToolStripMenuItem"
        resources.ApplyResources(Me.UploadUserProgramDataToolStripMenuItem, "UploadUserProgramDataToolStripMenuItem")
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        resources.ApplyResources(Me.ToolStripSeparator7, "ToolStripSeparator7")
        '
        'AllDownloadToolStripMenuItem
        '
        Me.AllDownloadToolStripMenuItem.Name = "AllDownloadToolStripMenuItem"
        resources.ApplyResources(Me.AllDownloadToolStripMenuItem, "AllDownloadToolStripMenuItem")
        '
        'ParameterDownloadToolStripMenuItem
        '
        Me.ParameterDownloadToolStripMenuItem.Name = "ParameterDownloadToolStripMenuItem"
        resources.ApplyResources(Me.ParameterDownloadToolStripMenuItem, "ParameterDownloadToolStripMenuItem")
        '
        'EventDownloadToolStripMenuItem
        '
        Me.EventDownloadToolStripMenuItem.Name = "EventDownloadToolStripMenuItem"
        resources.ApplyResources(Me.EventDownloadToolStripMenuItem, "EventDownloadToolStripMenuItem")
        '
        'UserProgramDownloadToolStripMenuItem
        '
        Me.UserProgramDownloadToolStripMenuItem.Name = "UserProgramDownloadToolStripMenuItem"
        resources.ApplyResources(Me.UserProgramDownloadToolStripMenuItem, "UserProgramDownloadToolStripMenuItem")
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        resources.ApplyResources(Me.ToolStripSeparator8, "ToolStripSeparator8")
        '
        'CompareToolStripMenuItem1
        '
        Me.CompareToolStripMenuItem1.Name = "CompareToolStripMenuItem1"
        resources.ApplyResources(Me.CompareToolStripMenuItem1, "CompareToolStripMenuItem1")
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        resources.ApplyResources(Me.ToolStripSeparator9, "ToolStripSeparator9")
        '
        'MockEventDisplayToolStripMenuItem
        '
        Me.MockEventDisplayToolStripMenuItem.Name = "MockEventDisplayToolStripMenuItem"
        resources.ApplyResources(Me.MockEventDisplayToolStripMenuItem, "MockEventDisplayToolStripMenuItem")
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        resources.ApplyResources(Me.ToolStripSeparator12, "ToolStripSeparator12")
        '
        'RegisterMonitorToolStripMenuItem
        '
        Me.RegisterMonitorToolStripMenuItem.Name = "RegisterMonitorToolStripMenuItem"
        resources.ApplyResources(Me.RegisterMonitorToolStripMenuItem, "RegisterMonitorToolStripMenuItem")
        '
        'TuningToolStripMenuItem
        '
        Me.TuningToolStripMenuItem.Name = "TuningToolStripMenuItem"
        resources.ApplyResources(Me.TuningToolStripMenuItem, "TuningToolStripMenuItem")
        '
        'ControlBlockMonitorToolStripMenuItem
        '
        Me.ControlBlockMonitorToolStripMenuItem.Name = "ControlBlockMonitorToolStripMenuItem"
        resources.ApplyResources(Me.ControlBlockMonitorToolStripMenuItem, "ControlBlockMonitorToolStripMenuItem")
        '
        'ModuleMonitorToolStripMenuItem
        '
        Me.ModuleMonitorToolStripMenuItem.Name = "ModuleMonitorToolStripMenuItem"
        resources.ApplyResources(Me.ModuleMonitorToolStripMenuItem, "ModuleMonitorToolStripMenuItem")
        '
        'MonitorToolStripMenuItem
        '
        Me.MonitorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CommunicationCycleCToolStripMenuItem})
        Me.MonitorToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MonitorToolStripMenuItem.MergeIndex = 35
        Me.MonitorToolStripMenuItem.Name = "MonitorToolStripMenuItem"
        resources.ApplyResources(Me.MonitorToolStripMenuItem, "MonitorToolStripMenuItem")
        '
        'CommunicationCycleCToolStripMenuItem
        '
        Me.CommunicationCycleCToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CommunicationCycleCToolStripMenuItem.MergeIndex = 36
        Me.CommunicationCycleCToolStripMenuItem.Name = "CommunicationCycleCToolStripMenuItem"
        resources.ApplyResources(Me.CommunicationCycleCToolStripMenuItem, "CommunicationCycleCToolStripMenuItem")
        '
        'WindowsMenu
        '
        Me.WindowsMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CascadeToolStripMenuItem, Me.TileVerticalToolStripMenuItem, Me.TileHorizontalToolStripMenuItem, Me.ArrangeIconsToolStripMenuItem})
        Me.WindowsMenu.MergeIndex = 40
        Me.WindowsMenu.Name = "WindowsMenu"
        resources.ApplyResources(Me.WindowsMenu, "WindowsMenu")
        '
        'CascadeToolStripMenuItem
        '
        Me.CascadeToolStripMenuItem.Name = "CascadeToolStripMenuItem"
        resources.ApplyResources(Me.CascadeToolStripMenuItem, "CascadeToolStripMenuItem")
        '
        'TileVerticalToolStripMenuItem
        '
        Me.TileVerticalToolStripMenuItem.Name = "TileVerticalToolStripMenuItem"
        resources.ApplyResources(Me.TileVerticalToolStripMenuItem, "TileVerticalToolStripMenuItem")
        '
        'TileHorizontalToolStripMenuItem
        '
        Me.TileHorizontalToolStripMenuItem.Name = "TileHorizontalToolStripMenuItem"
        resources.ApplyResources(Me.TileHorizontalToolStripMenuItem, "TileHorizontalToolStripMenuItem")
        '
        'ArrangeIconsToolStripMenuItem
        '
        Me.ArrangeIconsToolStripMenuItem.Name = "ArrangeIconsToolStripMenuItem"
        resources.ApplyResources(Me.ArrangeIconsToolStripMenuItem, "ArrangeIconsToolStripMenuItem")
        '
        'ConvertToolStripMenuItem
        '
        Me.ConvertToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YS80ROMReadToolStripMenuItem, Me.YSS20FileReadToolStripMenuItem, Me.YS100AllApploadToolStripMenuItem})
        Me.ConvertToolStripMenuItem.Name = "ConvertToolStripMenuItem"
        resources.ApplyResources(Me.ConvertToolStripMenuItem, "ConvertToolStripMenuItem")
        '
        'YS80ROMReadToolStripMenuItem
        '
        Me.YS80ROMReadToolStripMenuItem.Name = "YS80ROMReadToolStripMenuItem"
        resources.ApplyResources(Me.YS80ROMReadToolStripMenuItem, "YS80ROMReadToolStripMenuItem")
        '
        'YSS20FileReadToolStripMenuItem
        '
        Me.YSS20FileReadToolStripMenuItem.Name = "YSS20FileReadToolStripMenuItem"
        resources.ApplyResources(Me.YSS20FileReadToolStripMenuItem, "YSS20FileReadToolStripMenuItem")
        '
        'YS100AllApploadToolStripMenuItem
        '
        Me.YS100AllApploadToolStripMenuItem.Name = "YS100AllApploadToolStripMenuItem"
        resources.ApplyResources(Me.YS100AllApploadToolStripMenuItem, "YS100AllApploadToolStripMenuItem")
        '
        'InitializeIToolStripMenuItem
        '
        Me.InitializeIToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InitializeYS1000ToolStripMenuItem})
        Me.InitializeIToolStripMenuItem.MergeIndex = 50
        Me.InitializeIToolStripMenuItem.Name = "InitializeIToolStripMenuItem"
        resources.ApplyResources(Me.InitializeIToolStripMenuItem, "InitializeIToolStripMenuItem")
        '
        'InitializeYS1000ToolStripMenuItem
        '
        Me.InitializeYS1000ToolStripMenuItem.Name = "InitializeYS1000ToolStripMenuItem"
        resources.ApplyResources(Me.InitializeYS1000ToolStripMenuItem, "InitializeYS1000ToolStripMenuItem")
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.ReleaseInfoToolStripMenuItem, Me.TableListToolStripMenuItem})
        Me.HelpMenu.MergeIndex = 60
        Me.HelpMenu.Name = "HelpMenu"
        resources.ApplyResources(Me.HelpMenu, "HelpMenu")
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        resources.ApplyResources(Me.AboutToolStripMenuItem, "AboutToolStripMenuItem")
        '
        'ReleaseInfoToolStripMenuItem
        '
        Me.ReleaseInfoToolStripMenuItem.Name = "ReleaseInfoToolStripMenuItem"
        resources.ApplyResources(Me.ReleaseInfoToolStripMenuItem, "ReleaseInfoToolStripMenuItem")
        '
        'TableListToolStripMenuItem
        '
        Me.TableListToolStripMenuItem.Name = "TableListToolStripMenuItem"
        resources.ApplyResources(Me.TableListToolStripMenuItem, "TableListToolStripMenuItem")
        '
        'DebugToolStripMenuItem
        '
        Me.DebugToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PasswordToolStripMenuItem, Me.SecretRegisterToolStripMenuItem, Me.SecretModuleToolStripMenuItem, Me.OtherROMToolStripMenuItem})
        Me.DebugToolStripMenuItem.MergeIndex = 70
        Me.DebugToolStripMenuItem.Name = "DebugToolStripMenuItem"
        resources.ApplyResources(Me.DebugToolStripMenuItem, "DebugToolStripMenuItem")
        '
        'PasswordToolStripMenuItem
        '
        Me.PasswordToolStripMenuItem.Name = "PasswordToolStripMenuItem"
        resources.ApplyResources(Me.PasswordToolStripMenuItem, "PasswordToolStripMenuItem")
        '
        'SecretRegisterToolStripMenuItem
        '
        Me.SecretRegisterToolStripMenuItem.Name = "SecretRegisterToolStripMenuItem"
        resources.ApplyResources(Me.SecretRegisterToolStripMenuItem, "SecretRegisterToolStripMenuItem")
        '
        'SecretModuleToolStripMenuItem
        '
        Me.SecretModuleToolStripMenuItem.Name = "SecretModuleToolStripMenuItem"
        resources.ApplyResources(Me.SecretModuleToolStripMenuItem, "SecretModuleToolStripMenuItem")
        '
        'OtherROMToolStripMenuItem
        '
        Me.OtherROMToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SLMCToolStripMenuItem, Me.SPLSToolStripMenuItem, Me.SCMSToolStripMenuItem})
        Me.OtherROMToolStripMenuItem.Name = "OtherROMToolStripMenuItem"
        resources.ApplyResources(Me.OtherROMToolStripMenuItem, "OtherROMToolStripMenuItem")
        '
        'SLMCToolStripMenuItem
        '
        Me.SLMCToolStripMenuItem.Name = "SLMCToolStripMenuItem"
        resources.ApplyResources(Me.SLMCToolStripMenuItem, "SLMCToolStripMenuItem")
        '
        'SPLSToolStripMenuItem
        '
        Me.SPLSToolStripMenuItem.Name = "SPLSToolStripMenuItem"
        resources.ApplyResources(Me.SPLSToolStripMenuItem, "SPLSToolStripMenuItem")
        '
        'SCMSToolStripMenuItem
        '
        Me.SCMSToolStripMenuItem.Name = "SCMSToolStripMenuItem"
        resources.ApplyResources(Me.SCMSToolStripMenuItem, "SCMSToolStripMenuItem")
        '
        'ToolStrip
        '
        resources.ApplyResources(Me.ToolStrip, "ToolStrip")
        Me.ToolStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripButton, Me.OpenToolStripButton, Me.SaveToolStripButton, Me.ToolStripSeparator1, Me.PrintToolStripButton, Me.ToolStripSeparator2, Me.CutToolStripButton, Me.CopyToolStripButton, Me.PasteToolStripButton, Me.ToolStripSeparator10, Me.UndoToolStripDropDownButton, Me.RedoToolStripDropDownButton, Me.ToolStripSeparator11, Me.HelpToolStripButton})
        Me.ToolStrip.Name = "ToolStrip"
        Me.ToolStrip.Tag = "Standard"
        '
        'NewToolStripButton
        '
        Me.NewToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.NewToolStripButton, "NewToolStripButton")
        Me.NewToolStripButton.Name = "NewToolStripButton"
        '
        'OpenToolStripButton
        '
        Me.OpenToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.OpenToolStripButton, "OpenToolStripButton")
        Me.OpenToolStripButton.Name = "OpenToolStripButton"
        '
        'SaveToolStripButton
        '
        Me.SaveToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.SaveToolStripButton, "SaveToolStripButton")
        Me.SaveToolStripButton.Name = "SaveToolStripButton"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'PrintToolStripButton
        '
        Me.PrintToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PrintToolStripButton, "PrintToolStripButton")
        Me.PrintToolStripButton.Name = "PrintToolStripButton"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'CutToolStripButton
        '
        Me.CutToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.CutToolStripButton, "CutToolStripButton")
        Me.CutToolStripButton.Name = "CutToolStripButton"
        '
        'CopyToolStripButton
        '
        Me.CopyToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.CopyToolStripButton, "CopyToolStripButton")
        Me.CopyToolStripButton.Name = "CopyToolStripButton"
        '
        'PasteToolStripButton
        '
        Me.PasteToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.PasteToolStripButton, "PasteToolStripButton")
        Me.PasteToolStripButton.Name = "PasteToolStripButton"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        resources.ApplyResources(Me.ToolStripSeparator10, "ToolStripSeparator10")
        '
        'UndoToolStripDropDownButton
        '
        Me.UndoToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.UndoToolStripDropDownButton, "UndoToolStripDropDownButton")
        Me.UndoToolStripDropDownButton.Name = "UndoToolStripDropDownButton"
        Me.UndoToolStripDropDownButton.ShowDropDownArrow = False
        '
        'RedoToolStripDropDownButton
        '
        Me.RedoToolStripDropDownButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.RedoToolStripDropDownButton, "RedoToolStripDropDownButton")
        Me.RedoToolStripDropDownButton.Name = "RedoToolStripDropDownButton"
        Me.RedoToolStripDropDownButton.ShowDropDownArrow = False
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        resources.ApplyResources(Me.ToolStripSeparator11, "ToolStripSeparator11")
        '
        'HelpToolStripButton
        '
        Me.HelpToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.HelpToolStripButton, "HelpToolStripButton")
        Me.HelpToolStripButton.Name = "HelpToolStripButton"
        '
        'ToolStripPanelTop
        '
        resources.ApplyResources(Me.ToolStripPanelTop, "ToolStripPanelTop")
        Me.ToolStripPanelTop.Name = "ToolStripPanelTop"
        Me.ToolStripPanelTop.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.ToolStripPanelTop.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'ToolStripPanelLeft
        '
        resources.ApplyResources(Me.ToolStripPanelLeft, "ToolStripPanelLeft")
        Me.ToolStripPanelLeft.Name = "ToolStripPanelLeft"
        Me.ToolStripPanelLeft.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ToolStripPanelLeft.RowMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        '
        'ToolStripPanelBottom
        '
        resources.ApplyResources(Me.ToolStripPanelBottom, "ToolStripPanelBottom")
        Me.ToolStripPanelBottom.Name = "ToolStripPanelBottom"
        Me.ToolStripPanelBottom.Orientation = System.Windows.Forms.Orientation.Horizontal
        Me.ToolStripPanelBottom.RowMargin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        '
        'ToolStripPanelRight
        '
        resources.ApplyResources(Me.ToolStripPanelRight, "ToolStripPanelRight")
        Me.ToolStripPanelRight.Name = "ToolStripPanelRight"
        Me.ToolStripPanelRight.Orientation = System.Windows.Forms.Orientation.Vertical
        Me.ToolStripPanelRight.RowMargin = New System.Windows.Forms.Padding(0, 3, 0, 0)
        '
        'ImageListCommStatus
        '
        Me.ImageListCommStatus.ImageStream = CType(resources.GetObject("ImageListCommStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListCommStatus.TransparentColor = System.Drawing.Color.White
        Me.ImageListCommStatus.Images.SetKeyName(0, "")
        Me.ImageListCommStatus.Images.SetKeyName(1, "")
        Me.ImageListCommStatus.Images.SetKeyName(2, "Comm_Delay.bmp")
        '
        'SubWindowPanel1
        '
        Me.SubWindowPanel1.Controls.Add(Me.ToolStrip)
        resources.ApplyResources(Me.SubWindowPanel1, "SubWindowPanel1")
        Me.SubWindowPanel1.Name = "SubWindowPanel1"
        '
        'Splitter1
        '
        resources.ApplyResources(Me.Splitter1, "Splitter1")
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.TabStop = False
        '
        'MDIParent
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.SubWindowPanel1)
        Me.Controls.Add(Me.ToolStripPanelRight)
        Me.Controls.Add(Me.ToolStripPanelBottom)
        Me.Controls.Add(Me.ToolStripPanelLeft)
        Me.Controls.Add(Me.ToolStripPanelTop)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.MenuStrip
        Me.Name = "MDIParent"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        Me.ToolStrip.ResumeLayout(False)
        Me.ToolStrip.PerformLayout()
        Me.SubWindowPanel1.ResumeLayout(False)
        Me.SubWindowPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
