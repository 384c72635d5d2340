<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckGuideWindow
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CheckGuideWindow))
        Me.TextBoxExec2 = New System.Windows.Forms.TextBox()
        Me.GroupBoxExec = New System.Windows.Forms.GroupBox()
        Me.TextBoxExec1 = New System.Windows.Forms.TextBox()
        Me.ButtonExec2 = New System.Windows.Forms.Button()
        Me.ButtonExec1 = New System.Windows.Forms.Button()
        Me.cboLCD = New System.Windows.Forms.ComboBox()
        Me.GroupBoxJuge = New System.Windows.Forms.GroupBox()
        Me.ButtonNG = New System.Windows.Forms.Button()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.TextBoxJuge = New System.Windows.Forms.TextBox()
        Me.ButtonNext = New System.Windows.Forms.Button()
        Me.ButtonBack = New System.Windows.Forms.Button()
        Me.LabelItem = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckFileOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckHistoryFileOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckSelectWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommunicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckStartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChangeCheckModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadCheckDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UploadCheckHistoryDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EraseCheckDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.CheckSupportHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ReleaseInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InitializeIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GroupRJC = New System.Windows.Forms.GroupBox()
        Me.textRJC = New System.Windows.Forms.Label()
        Me.txtRJCUNIT = New System.Windows.Forms.TextBox()
        Me.txtRJCTEMP = New System.Windows.Forms.TextBox()
        Me.GroupHelp = New System.Windows.Forms.GroupBox()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.TimerCommCycle = New System.Windows.Forms.Timer(Me.components)
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ToolStripCheck = New System.Windows.Forms.ToolStrip()
        Me.Help_CheckToolStripButton = New System.Windows.Forms.ToolStripButton()
        Me.GroupBoxExec.SuspendLayout()
        Me.GroupBoxJuge.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.GroupRJC.SuspendLayout()
        Me.GroupHelp.SuspendLayout()
        Me.ToolStripCheck.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBoxExec2
        '
        Me.TextBoxExec2.AccessibleDescription = Nothing
        Me.TextBoxExec2.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBoxExec2, "TextBoxExec2")
        Me.TextBoxExec2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxExec2.BackgroundImage = Nothing
        Me.TextBoxExec2.Font = Nothing
        Me.TextBoxExec2.Name = "TextBoxExec2"
        '
        'GroupBoxExec
        '
        Me.GroupBoxExec.AccessibleDescription = Nothing
        Me.GroupBoxExec.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBoxExec, "GroupBoxExec")
        Me.GroupBoxExec.BackgroundImage = Nothing
        Me.GroupBoxExec.Controls.Add(Me.TextBoxExec2)
        Me.GroupBoxExec.Controls.Add(Me.TextBoxExec1)
        Me.GroupBoxExec.Controls.Add(Me.ButtonExec2)
        Me.GroupBoxExec.Controls.Add(Me.ButtonExec1)
        Me.GroupBoxExec.Controls.Add(Me.cboLCD)
        Me.GroupBoxExec.Font = Nothing
        Me.GroupBoxExec.Name = "GroupBoxExec"
        Me.GroupBoxExec.TabStop = False
        '
        'TextBoxExec1
        '
        Me.TextBoxExec1.AccessibleDescription = Nothing
        Me.TextBoxExec1.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBoxExec1, "TextBoxExec1")
        Me.TextBoxExec1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxExec1.BackgroundImage = Nothing
        Me.TextBoxExec1.Font = Nothing
        Me.TextBoxExec1.Name = "TextBoxExec1"
        '
        'ButtonExec2
        '
        Me.ButtonExec2.AccessibleDescription = Nothing
        Me.ButtonExec2.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonExec2, "ButtonExec2")
        Me.ButtonExec2.BackgroundImage = Nothing
        Me.ButtonExec2.Font = Nothing
        Me.ButtonExec2.Name = "ButtonExec2"
        Me.ButtonExec2.UseVisualStyleBackColor = True
        '
        'ButtonExec1
        '
        Me.ButtonExec1.AccessibleDescription = Nothing
        Me.ButtonExec1.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonExec1, "ButtonExec1")
        Me.ButtonExec1.BackgroundImage = Nothing
        Me.ButtonExec1.Font = Nothing
        Me.ButtonExec1.Name = "ButtonExec1"
        Me.ButtonExec1.UseVisualStyleBackColor = True
        '
        'cboLCD
        '
        Me.cboLCD.AccessibleDescription = Nothing
        Me.cboLCD.AccessibleName = Nothing
        resources.ApplyResources(Me.cboLCD, "cboLCD")
        Me.cboLCD.BackgroundImage = Nothing
        Me.cboLCD.CausesValidation = False
        Me.cboLCD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLCD.Font = Nothing
        Me.cboLCD.FormattingEnabled = True
        Me.cboLCD.Name = "cboLCD"
        '
        'GroupBoxJuge
        '
        Me.GroupBoxJuge.AccessibleDescription = Nothing
        Me.GroupBoxJuge.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupBoxJuge, "GroupBoxJuge")
        Me.GroupBoxJuge.BackgroundImage = Nothing
        Me.GroupBoxJuge.Controls.Add(Me.ButtonNG)
        Me.GroupBoxJuge.Controls.Add(Me.ButtonOK)
        Me.GroupBoxJuge.Controls.Add(Me.TextBoxJuge)
        Me.GroupBoxJuge.Font = Nothing
        Me.GroupBoxJuge.Name = "GroupBoxJuge"
        Me.GroupBoxJuge.TabStop = False
        '
        'ButtonNG
        '
        Me.ButtonNG.AccessibleDescription = Nothing
        Me.ButtonNG.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonNG, "ButtonNG")
        Me.ButtonNG.BackgroundImage = Nothing
        Me.ButtonNG.Font = Nothing
        Me.ButtonNG.Name = "ButtonNG"
        Me.ButtonNG.UseVisualStyleBackColor = True
        '
        'ButtonOK
        '
        Me.ButtonOK.AccessibleDescription = Nothing
        Me.ButtonOK.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.BackgroundImage = Nothing
        Me.ButtonOK.Font = Nothing
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'TextBoxJuge
        '
        Me.TextBoxJuge.AccessibleDescription = Nothing
        Me.TextBoxJuge.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBoxJuge, "TextBoxJuge")
        Me.TextBoxJuge.BackColor = System.Drawing.SystemColors.Window
        Me.TextBoxJuge.BackgroundImage = Nothing
        Me.TextBoxJuge.Font = Nothing
        Me.TextBoxJuge.Name = "TextBoxJuge"
        '
        'ButtonNext
        '
        Me.ButtonNext.AccessibleDescription = Nothing
        Me.ButtonNext.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonNext, "ButtonNext")
        Me.ButtonNext.BackgroundImage = Nothing
        Me.ButtonNext.Font = Nothing
        Me.ButtonNext.Name = "ButtonNext"
        Me.ButtonNext.UseVisualStyleBackColor = True
        '
        'ButtonBack
        '
        Me.ButtonBack.AccessibleDescription = Nothing
        Me.ButtonBack.AccessibleName = Nothing
        resources.ApplyResources(Me.ButtonBack, "ButtonBack")
        Me.ButtonBack.BackgroundImage = Nothing
        Me.ButtonBack.Font = Nothing
        Me.ButtonBack.Name = "ButtonBack"
        Me.ButtonBack.UseVisualStyleBackColor = True
        '
        'LabelItem
        '
        Me.LabelItem.AccessibleDescription = Nothing
        Me.LabelItem.AccessibleName = Nothing
        resources.ApplyResources(Me.LabelItem, "LabelItem")
        Me.LabelItem.Name = "LabelItem"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AccessibleDescription = Nothing
        Me.MenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.BackgroundImage = Nothing
        Me.MenuStrip1.Font = Nothing
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ViewMenu, Me.CommunicationToolStripMenuItem, Me.HelpMenu, Me.ToolTToolStripMenuItem, Me.WindowsMenu, Me.ConvertToolStripMenuItem, Me.InitializeIToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.AccessibleDescription = Nothing
        Me.FileMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.FileMenu, "FileMenu")
        Me.FileMenu.BackgroundImage = Nothing
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckFileOpenToolStripMenuItem, Me.CheckHistoryFileOpenToolStripMenuItem, Me.ToolStripSeparator3, Me.CloseToolStripMenuItem, Me.ToolStripSeparator14, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator4, Me.PrintPreviewToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripSeparator16, Me.ExitCheckToolStripMenuItem})
        Me.FileMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FileMenu.MergeIndex = 0
        Me.FileMenu.Name = "FileMenu"
        Me.FileMenu.ShortcutKeyDisplayString = Nothing
        '
        'CheckFileOpenToolStripMenuItem
        '
        Me.CheckFileOpenToolStripMenuItem.AccessibleDescription = Nothing
        Me.CheckFileOpenToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckFileOpenToolStripMenuItem, "CheckFileOpenToolStripMenuItem")
        Me.CheckFileOpenToolStripMenuItem.BackgroundImage = Nothing
        Me.CheckFileOpenToolStripMenuItem.MergeIndex = 10
        Me.CheckFileOpenToolStripMenuItem.Name = "CheckFileOpenToolStripMenuItem"
        Me.CheckFileOpenToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'CheckHistoryFileOpenToolStripMenuItem
        '
        Me.CheckHistoryFileOpenToolStripMenuItem.AccessibleDescription = Nothing
        Me.CheckHistoryFileOpenToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckHistoryFileOpenToolStripMenuItem, "CheckHistoryFileOpenToolStripMenuItem")
        Me.CheckHistoryFileOpenToolStripMenuItem.BackgroundImage = Nothing
        Me.CheckHistoryFileOpenToolStripMenuItem.MergeIndex = 20
        Me.CheckHistoryFileOpenToolStripMenuItem.Name = "CheckHistoryFileOpenToolStripMenuItem"
        Me.CheckHistoryFileOpenToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.AccessibleDescription = Nothing
        Me.ToolStripSeparator3.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        Me.ToolStripSeparator3.MergeIndex = 40
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        '
        'CloseToolStripMenuItem
        '
        Me.CloseToolStripMenuItem.AccessibleDescription = Nothing
        Me.CloseToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.CloseToolStripMenuItem, "CloseToolStripMenuItem")
        Me.CloseToolStripMenuItem.BackgroundImage = Nothing
        Me.CloseToolStripMenuItem.MergeIndex = 50
        Me.CloseToolStripMenuItem.Name = "CloseToolStripMenuItem"
        Me.CloseToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.AccessibleDescription = Nothing
        Me.ToolStripSeparator14.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator14, "ToolStripSeparator14")
        Me.ToolStripSeparator14.MergeIndex = 60
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        '
        'SaveToolStripMenuItem
        '
        Me.SaveToolStripMenuItem.AccessibleDescription = Nothing
        Me.SaveToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        Me.SaveToolStripMenuItem.BackgroundImage = Nothing
        Me.SaveToolStripMenuItem.MergeIndex = 70
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        Me.SaveToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.AccessibleDescription = Nothing
        Me.SaveAsToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        Me.SaveAsToolStripMenuItem.BackgroundImage = Nothing
        Me.SaveAsToolStripMenuItem.MergeIndex = 80
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.AccessibleDescription = Nothing
        Me.ToolStripSeparator4.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        Me.ToolStripSeparator4.MergeIndex = 90
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        '
        'PrintPreviewToolStripMenuItem
        '
        Me.PrintPreviewToolStripMenuItem.AccessibleDescription = Nothing
        Me.PrintPreviewToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.PrintPreviewToolStripMenuItem, "PrintPreviewToolStripMenuItem")
        Me.PrintPreviewToolStripMenuItem.BackgroundImage = Nothing
        Me.PrintPreviewToolStripMenuItem.MergeIndex = 100
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        Me.PrintPreviewToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.AccessibleDescription = Nothing
        Me.PrintToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.PrintToolStripMenuItem.BackgroundImage = Nothing
        Me.PrintToolStripMenuItem.MergeIndex = 120
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        Me.PrintToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.AccessibleDescription = Nothing
        Me.ToolStripSeparator16.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripSeparator16, "ToolStripSeparator16")
        Me.ToolStripSeparator16.MergeIndex = 130
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        '
        'ExitCheckToolStripMenuItem
        '
        Me.ExitCheckToolStripMenuItem.AccessibleDescription = Nothing
        Me.ExitCheckToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ExitCheckToolStripMenuItem, "ExitCheckToolStripMenuItem")
        Me.ExitCheckToolStripMenuItem.BackgroundImage = Nothing
        Me.ExitCheckToolStripMenuItem.MergeIndex = 140
        Me.ExitCheckToolStripMenuItem.Name = "ExitCheckToolStripMenuItem"
        Me.ExitCheckToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'EditMenu
        '
        Me.EditMenu.AccessibleDescription = Nothing
        Me.EditMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        Me.EditMenu.BackgroundImage = Nothing
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripMenuItem})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditMenu.MergeIndex = 10
        Me.EditMenu.Name = "EditMenu"
        Me.EditMenu.ShortcutKeyDisplayString = Nothing
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.AccessibleDescription = Nothing
        Me.DeleteToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.BackgroundImage = Nothing
        Me.DeleteToolStripMenuItem.Image = My.Resources.DeleteHS
        Me.DeleteToolStripMenuItem.MergeIndex = 100
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        Me.DeleteToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ViewMenu
        '
        Me.ViewMenu.AccessibleDescription = Nothing
        Me.ViewMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        Me.ViewMenu.BackgroundImage = Nothing
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckSelectWindowToolStripMenuItem})
        Me.ViewMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ViewMenu.MergeIndex = 20
        Me.ViewMenu.Name = "ViewMenu"
        Me.ViewMenu.ShortcutKeyDisplayString = Nothing
        '
        'CheckSelectWindowToolStripMenuItem
        '
        Me.CheckSelectWindowToolStripMenuItem.AccessibleDescription = Nothing
        Me.CheckSelectWindowToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckSelectWindowToolStripMenuItem, "CheckSelectWindowToolStripMenuItem")
        Me.CheckSelectWindowToolStripMenuItem.BackgroundImage = Nothing
        Me.CheckSelectWindowToolStripMenuItem.CheckOnClick = True
        Me.CheckSelectWindowToolStripMenuItem.Name = "CheckSelectWindowToolStripMenuItem"
        Me.CheckSelectWindowToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'CommunicationToolStripMenuItem
        '
        Me.CommunicationToolStripMenuItem.AccessibleDescription = Nothing
        Me.CommunicationToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.CommunicationToolStripMenuItem, "CommunicationToolStripMenuItem")
        Me.CommunicationToolStripMenuItem.BackgroundImage = Nothing
        Me.CommunicationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckStartToolStripMenuItem, Me.ChangeCheckModeToolStripMenuItem, Me.DownloadCheckDataToolStripMenuItem, Me.UploadCheckHistoryDataToolStripMenuItem, Me.EraseCheckDataToolStripMenuItem})
        Me.CommunicationToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CommunicationToolStripMenuItem.MergeIndex = 30
        Me.CommunicationToolStripMenuItem.Name = "CommunicationToolStripMenuItem"
        Me.CommunicationToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'CheckStartToolStripMenuItem
        '
        Me.CheckStartToolStripMenuItem.AccessibleDescription = Nothing
        Me.CheckStartToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckStartToolStripMenuItem, "CheckStartToolStripMenuItem")
        Me.CheckStartToolStripMenuItem.BackgroundImage = Nothing
        Me.CheckStartToolStripMenuItem.MergeIndex = 10
        Me.CheckStartToolStripMenuItem.Name = "CheckStartToolStripMenuItem"
        Me.CheckStartToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ChangeCheckModeToolStripMenuItem
        '
        Me.ChangeCheckModeToolStripMenuItem.AccessibleDescription = Nothing
        Me.ChangeCheckModeToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ChangeCheckModeToolStripMenuItem, "ChangeCheckModeToolStripMenuItem")
        Me.ChangeCheckModeToolStripMenuItem.BackgroundImage = Nothing
        Me.ChangeCheckModeToolStripMenuItem.MergeIndex = 20
        Me.ChangeCheckModeToolStripMenuItem.Name = "ChangeCheckModeToolStripMenuItem"
        Me.ChangeCheckModeToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'DownloadCheckDataToolStripMenuItem
        '
        Me.DownloadCheckDataToolStripMenuItem.AccessibleDescription = Nothing
        Me.DownloadCheckDataToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.DownloadCheckDataToolStripMenuItem, "DownloadCheckDataToolStripMenuItem")
        Me.DownloadCheckDataToolStripMenuItem.BackgroundImage = Nothing
        Me.DownloadCheckDataToolStripMenuItem.MergeIndex = 30
        Me.DownloadCheckDataToolStripMenuItem.Name = "DownloadCheckDataToolStripMenuItem"
        Me.DownloadCheckDataToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'UploadCheckHistoryDataToolStripMenuItem
        '
        Me.UploadCheckHistoryDataToolStripMenuItem.AccessibleDescription = Nothing
        Me.UploadCheckHistoryDataToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.UploadCheckHistoryDataToolStripMenuItem, "UploadCheckHistoryDataToolStripMenuItem")
        Me.UploadCheckHistoryDataToolStripMenuItem.BackgroundImage = Nothing
        Me.UploadCheckHistoryDataToolStripMenuItem.MergeIndex = 40
        Me.UploadCheckHistoryDataToolStripMenuItem.Name = "UploadCheckHistoryDataToolStripMenuItem"
        Me.UploadCheckHistoryDataToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'EraseCheckDataToolStripMenuItem
        '
        Me.EraseCheckDataToolStripMenuItem.AccessibleDescription = Nothing
        Me.EraseCheckDataToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.EraseCheckDataToolStripMenuItem, "EraseCheckDataToolStripMenuItem")
        Me.EraseCheckDataToolStripMenuItem.BackgroundImage = Nothing
        Me.EraseCheckDataToolStripMenuItem.Name = "EraseCheckDataToolStripMenuItem"
        Me.EraseCheckDataToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'HelpMenu
        '
        Me.HelpMenu.AccessibleDescription = Nothing
        Me.HelpMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.HelpMenu, "HelpMenu")
        Me.HelpMenu.BackgroundImage = Nothing
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckSupportHelpToolStripMenuItem, Me.ReleaseInfoToolStripMenuItem})
        Me.HelpMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.HelpMenu.MergeIndex = 60
        Me.HelpMenu.Name = "HelpMenu"
        Me.HelpMenu.ShortcutKeyDisplayString = Nothing
        '
        'CheckSupportHelpToolStripMenuItem
        '
        Me.CheckSupportHelpToolStripMenuItem.AccessibleDescription = Nothing
        Me.CheckSupportHelpToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.CheckSupportHelpToolStripMenuItem, "CheckSupportHelpToolStripMenuItem")
        Me.CheckSupportHelpToolStripMenuItem.BackgroundImage = Nothing
        Me.CheckSupportHelpToolStripMenuItem.MergeIndex = 10
        Me.CheckSupportHelpToolStripMenuItem.Name = "CheckSupportHelpToolStripMenuItem"
        Me.CheckSupportHelpToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ReleaseInfoToolStripMenuItem
        '
        Me.ReleaseInfoToolStripMenuItem.AccessibleDescription = Nothing
        Me.ReleaseInfoToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ReleaseInfoToolStripMenuItem, "ReleaseInfoToolStripMenuItem")
        Me.ReleaseInfoToolStripMenuItem.BackgroundImage = Nothing
        Me.ReleaseInfoToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ReleaseInfoToolStripMenuItem.Name = "ReleaseInfoToolStripMenuItem"
        Me.ReleaseInfoToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ToolTToolStripMenuItem
        '
        Me.ToolTToolStripMenuItem.AccessibleDescription = Nothing
        Me.ToolTToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolTToolStripMenuItem, "ToolTToolStripMenuItem")
        Me.ToolTToolStripMenuItem.BackgroundImage = Nothing
        Me.ToolTToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolTToolStripMenuItem.MergeIndex = 95
        Me.ToolTToolStripMenuItem.Name = "ToolTToolStripMenuItem"
        Me.ToolTToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'WindowsMenu
        '
        Me.WindowsMenu.AccessibleDescription = Nothing
        Me.WindowsMenu.AccessibleName = Nothing
        resources.ApplyResources(Me.WindowsMenu, "WindowsMenu")
        Me.WindowsMenu.BackgroundImage = Nothing
        Me.WindowsMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.WindowsMenu.MergeIndex = 40
        Me.WindowsMenu.Name = "WindowsMenu"
        Me.WindowsMenu.ShortcutKeyDisplayString = Nothing
        '
        'ConvertToolStripMenuItem
        '
        Me.ConvertToolStripMenuItem.AccessibleDescription = Nothing
        Me.ConvertToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ConvertToolStripMenuItem, "ConvertToolStripMenuItem")
        Me.ConvertToolStripMenuItem.BackgroundImage = Nothing
        Me.ConvertToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ConvertToolStripMenuItem.Name = "ConvertToolStripMenuItem"
        Me.ConvertToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'InitializeIToolStripMenuItem
        '
        Me.InitializeIToolStripMenuItem.AccessibleDescription = Nothing
        Me.InitializeIToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.InitializeIToolStripMenuItem, "InitializeIToolStripMenuItem")
        Me.InitializeIToolStripMenuItem.BackgroundImage = Nothing
        Me.InitializeIToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.InitializeIToolStripMenuItem.MergeIndex = 50
        Me.InitializeIToolStripMenuItem.Name = "InitializeIToolStripMenuItem"
        Me.InitializeIToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'GroupRJC
        '
        Me.GroupRJC.AccessibleDescription = Nothing
        Me.GroupRJC.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupRJC, "GroupRJC")
        Me.GroupRJC.BackgroundImage = Nothing
        Me.GroupRJC.Controls.Add(Me.textRJC)
        Me.GroupRJC.Controls.Add(Me.txtRJCUNIT)
        Me.GroupRJC.Controls.Add(Me.txtRJCTEMP)
        Me.GroupRJC.Font = Nothing
        Me.GroupRJC.Name = "GroupRJC"
        Me.GroupRJC.TabStop = False
        '
        'textRJC
        '
        Me.textRJC.AccessibleDescription = Nothing
        Me.textRJC.AccessibleName = Nothing
        resources.ApplyResources(Me.textRJC, "textRJC")
        Me.textRJC.Font = Nothing
        Me.textRJC.Name = "textRJC"
        '
        'txtRJCUNIT
        '
        Me.txtRJCUNIT.AccessibleDescription = Nothing
        Me.txtRJCUNIT.AccessibleName = Nothing
        resources.ApplyResources(Me.txtRJCUNIT, "txtRJCUNIT")
        Me.txtRJCUNIT.BackgroundImage = Nothing
        Me.txtRJCUNIT.Font = Nothing
        Me.txtRJCUNIT.Name = "txtRJCUNIT"
        Me.txtRJCUNIT.TabStop = False
        '
        'txtRJCTEMP
        '
        Me.txtRJCTEMP.AccessibleDescription = Nothing
        Me.txtRJCTEMP.AccessibleName = Nothing
        resources.ApplyResources(Me.txtRJCTEMP, "txtRJCTEMP")
        Me.txtRJCTEMP.BackgroundImage = Nothing
        Me.txtRJCTEMP.Font = Nothing
        Me.txtRJCTEMP.Name = "txtRJCTEMP"
        Me.txtRJCTEMP.TabStop = False
        '
        'GroupHelp
        '
        Me.GroupHelp.AccessibleDescription = Nothing
        Me.GroupHelp.AccessibleName = Nothing
        resources.ApplyResources(Me.GroupHelp, "GroupHelp")
        Me.GroupHelp.BackgroundImage = Nothing
        Me.GroupHelp.Controls.Add(Me.btnHelp)
        Me.GroupHelp.Font = Nothing
        Me.GroupHelp.Name = "GroupHelp"
        Me.GroupHelp.TabStop = False
        '
        'btnHelp
        '
        Me.btnHelp.AccessibleDescription = Nothing
        Me.btnHelp.AccessibleName = Nothing
        resources.ApplyResources(Me.btnHelp, "btnHelp")
        Me.btnHelp.BackgroundImage = Nothing
        Me.btnHelp.Font = Nothing
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.UseVisualStyleBackColor = True
        '
        'TimerCommCycle
        '
        '
        'TextBox1
        '
        Me.TextBox1.AccessibleDescription = Nothing
        Me.TextBox1.AccessibleName = Nothing
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BackgroundImage = Nothing
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.Font = Nothing
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'ToolStripCheck
        '
        Me.ToolStripCheck.AccessibleDescription = Nothing
        Me.ToolStripCheck.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripCheck, "ToolStripCheck")
        Me.ToolStripCheck.BackgroundImage = Nothing
        Me.ToolStripCheck.Font = Nothing
        Me.ToolStripCheck.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Help_CheckToolStripButton})
        Me.ToolStripCheck.Name = "ToolStripCheck"
        '
        'Help_CheckToolStripButton
        '
        Me.Help_CheckToolStripButton.AccessibleDescription = Nothing
        Me.Help_CheckToolStripButton.AccessibleName = Nothing
        resources.ApplyResources(Me.Help_CheckToolStripButton, "Help_CheckToolStripButton")
        Me.Help_CheckToolStripButton.BackgroundImage = Nothing
        Me.Help_CheckToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.Help_CheckToolStripButton.Name = "Help_CheckToolStripButton"
        '
        'CheckGuideWindow
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.ToolStripCheck)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.GroupHelp)
        Me.Controls.Add(Me.GroupRJC)
        Me.Controls.Add(Me.GroupBoxJuge)
        Me.Controls.Add(Me.ButtonNext)
        Me.Controls.Add(Me.ButtonBack)
        Me.Controls.Add(Me.LabelItem)
        Me.Controls.Add(Me.GroupBoxExec)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = Nothing
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = Nothing
        Me.MaximizeBox = False
        Me.Name = "CheckGuideWindow"
        Me.GroupBoxExec.ResumeLayout(False)
        Me.GroupBoxExec.PerformLayout()
        Me.GroupBoxJuge.ResumeLayout(False)
        Me.GroupBoxJuge.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.GroupRJC.ResumeLayout(False)
        Me.GroupRJC.PerformLayout()
        Me.GroupHelp.ResumeLayout(False)
        Me.ToolStripCheck.ResumeLayout(False)
        Me.ToolStripCheck.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBoxExec2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxExec As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxExec1 As System.Windows.Forms.TextBox
    Friend WithEvents ButtonExec2 As System.Windows.Forms.Button
    Friend WithEvents ButtonExec1 As System.Windows.Forms.Button
    Friend WithEvents GroupBoxJuge As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonNG As System.Windows.Forms.Button
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents TextBoxJuge As System.Windows.Forms.TextBox
    Friend WithEvents ButtonNext As System.Windows.Forms.Button
    Friend WithEvents ButtonBack As System.Windows.Forms.Button
    Friend WithEvents LabelItem As System.Windows.Forms.Label
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckFileOpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckHistoryFileOpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckSelectWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckStartToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ChangeCheckModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DownloadCheckDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadCheckHistoryDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckSupportHelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InitializeIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GroupRJC As System.Windows.Forms.GroupBox
    Friend WithEvents textRJC As System.Windows.Forms.Label
    Friend WithEvents txtRJCUNIT As System.Windows.Forms.TextBox
    Friend WithEvents txtRJCTEMP As System.Windows.Forms.TextBox
    Friend WithEvents GroupHelp As System.Windows.Forms.GroupBox
    Friend WithEvents TimerCommCycle As System.Windows.Forms.Timer
    Friend WithEvents EraseCheckDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents cboLCD As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents ToolStripCheck As System.Windows.Forms.ToolStrip
    Friend WithEvents Help_CheckToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents ReleaseInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnHelp As System.Windows.Forms.Button
End Class
