<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectCheckWindow
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SelectCheckWindow))
        Me.ButtonOK = New System.Windows.Forms.Button
        Me.RBtnCheckHistoryFileOpen = New System.Windows.Forms.RadioButton
        Me.RBtnCheckFileOpen = New System.Windows.Forms.RadioButton
        Me.RBtnCheckHistoryUpload = New System.Windows.Forms.RadioButton
        Me.RBtnCheckStart = New System.Windows.Forms.RadioButton
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckFileOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckHistoryFileOpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator
        Me.CloseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator
        Me.SettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PathSettingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CommLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator
        Me.ExitCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckSelectWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CommunicationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckStartToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ChangeCheckModeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DownloadCheckDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.UploadCheckHistoryDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EraseCheckDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.HelpMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckSupportHelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ReleaseInfoToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ConvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InitializeIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripCheck = New System.Windows.Forms.ToolStrip
        Me.Help_CheckToolStripButton = New System.Windows.Forms.ToolStripButton
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStripCheck.SuspendLayout()
        Me.SuspendLayout()
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'RBtnCheckHistoryFileOpen
        '
        resources.ApplyResources(Me.RBtnCheckHistoryFileOpen, "RBtnCheckHistoryFileOpen")
        Me.RBtnCheckHistoryFileOpen.Name = "RBtnCheckHistoryFileOpen"
        Me.RBtnCheckHistoryFileOpen.TabStop = True
        Me.RBtnCheckHistoryFileOpen.Tag = "4"
        Me.RBtnCheckHistoryFileOpen.UseVisualStyleBackColor = True
        '
        'RBtnCheckFileOpen
        '
        resources.ApplyResources(Me.RBtnCheckFileOpen, "RBtnCheckFileOpen")
        Me.RBtnCheckFileOpen.Name = "RBtnCheckFileOpen"
        Me.RBtnCheckFileOpen.TabStop = True
        Me.RBtnCheckFileOpen.Tag = "3"
        Me.RBtnCheckFileOpen.UseVisualStyleBackColor = True
        '
        'RBtnCheckHistoryUpload
        '
        resources.ApplyResources(Me.RBtnCheckHistoryUpload, "RBtnCheckHistoryUpload")
        Me.RBtnCheckHistoryUpload.Name = "RBtnCheckHistoryUpload"
        Me.RBtnCheckHistoryUpload.TabStop = True
        Me.RBtnCheckHistoryUpload.Tag = "2"
        Me.RBtnCheckHistoryUpload.UseVisualStyleBackColor = True
        '
        'RBtnCheckStart
        '
        resources.ApplyResources(Me.RBtnCheckStart, "RBtnCheckStart")
        Me.RBtnCheckStart.Name = "RBtnCheckStart"
        Me.RBtnCheckStart.TabStop = True
        Me.RBtnCheckStart.Tag = "1"
        Me.RBtnCheckStart.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ViewMenu, Me.CommunicationToolStripMenuItem, Me.HelpMenu, Me.ToolTToolStripMenuItem, Me.WindowsMenu, Me.ConvertToolStripMenuItem, Me.InitializeIToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.CheckOnClick = True
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckFileOpenToolStripMenuItem, Me.CheckHistoryFileOpenToolStripMenuItem, Me.ToolStripSeparator3, Me.CloseToolStripMenuItem, Me.ToolStripSeparator14, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator4, Me.PrintPreviewToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripSeparator16, Me.SettingToolStripMenuItem, Me.ToolStripSeparator1, Me.ExitCheckToolStripMenuItem})
        resources.ApplyResources(Me.FileMenu, "FileMenu")
        Me.FileMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FileMenu.MergeIndex = 0
        Me.FileMenu.Name = "FileMenu"
        '
        'CheckFileOpenToolStripMenuItem
        '
        resources.ApplyResources(Me.CheckFileOpenToolStripMenuItem, "CheckFileOpenToolStripMenuItem")
        Me.CheckFileOpenToolStripMenuItem.MergeIndex = 10
        Me.CheckFileOpenToolStripMenuItem.Name = "CheckFileOpenToolStripMenuItem"
        '
        'CheckHistoryFileOpenToolStripMenuItem
        '
        resources.ApplyResources(Me.CheckHistoryFileOpenToolStripMenuItem, "CheckHistoryFileOpenToolStripMenuItem")
        Me.CheckHistoryFileOpenToolStripMenuItem.MergeIndex = 20
        Me.CheckHistoryFileOpenToolStripMenuItem.Name = "CheckHistoryFileOpenToolStripMenuItem"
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
        'PrintPreviewToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintPreviewToolStripMenuItem, "PrintPreviewToolStripMenuItem")
        Me.PrintPreviewToolStripMenuItem.MergeIndex = 100
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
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
        'SettingToolStripMenuItem
        '
        Me.SettingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.PathSettingToolStripMenuItem, Me.CommLogToolStripMenuItem})
        Me.SettingToolStripMenuItem.Name = "SettingToolStripMenuItem"
        resources.ApplyResources(Me.SettingToolStripMenuItem, "SettingToolStripMenuItem")
        '
        'PathSettingToolStripMenuItem
        '
        Me.PathSettingToolStripMenuItem.Name = "PathSettingToolStripMenuItem"
        resources.ApplyResources(Me.PathSettingToolStripMenuItem, "PathSettingToolStripMenuItem")
        '
        'CommLogToolStripMenuItem
        '
        Me.CommLogToolStripMenuItem.CheckOnClick = True
        Me.CommLogToolStripMenuItem.Name = "CommLogToolStripMenuItem"
        resources.ApplyResources(Me.CommLogToolStripMenuItem, "CommLogToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ExitCheckToolStripMenuItem
        '
        Me.ExitCheckToolStripMenuItem.MergeIndex = 140
        Me.ExitCheckToolStripMenuItem.Name = "ExitCheckToolStripMenuItem"
        resources.ApplyResources(Me.ExitCheckToolStripMenuItem, "ExitCheckToolStripMenuItem")
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripMenuItem})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditMenu.MergeIndex = 10
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'DeleteToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.Image = Global.LANNOMEX.My.Resources.Resources.DeleteHS
        Me.DeleteToolStripMenuItem.MergeIndex = 100
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckSelectWindowToolStripMenuItem})
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        Me.ViewMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ViewMenu.MergeIndex = 20
        Me.ViewMenu.Name = "ViewMenu"
        '
        'CheckSelectWindowToolStripMenuItem
        '
        Me.CheckSelectWindowToolStripMenuItem.CheckOnClick = True
        Me.CheckSelectWindowToolStripMenuItem.Name = "CheckSelectWindowToolStripMenuItem"
        resources.ApplyResources(Me.CheckSelectWindowToolStripMenuItem, "CheckSelectWindowToolStripMenuItem")
        '
        'CommunicationToolStripMenuItem
        '
        Me.CommunicationToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckStartToolStripMenuItem, Me.ChangeCheckModeToolStripMenuItem, Me.DownloadCheckDataToolStripMenuItem, Me.UploadCheckHistoryDataToolStripMenuItem, Me.EraseCheckDataToolStripMenuItem})
        Me.CommunicationToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CommunicationToolStripMenuItem.MergeIndex = 30
        Me.CommunicationToolStripMenuItem.Name = "CommunicationToolStripMenuItem"
        resources.ApplyResources(Me.CommunicationToolStripMenuItem, "CommunicationToolStripMenuItem")
        '
        'CheckStartToolStripMenuItem
        '
        Me.CheckStartToolStripMenuItem.MergeIndex = 10
        Me.CheckStartToolStripMenuItem.Name = "CheckStartToolStripMenuItem"
        resources.ApplyResources(Me.CheckStartToolStripMenuItem, "CheckStartToolStripMenuItem")
        '
        'ChangeCheckModeToolStripMenuItem
        '
        Me.ChangeCheckModeToolStripMenuItem.MergeIndex = 20
        Me.ChangeCheckModeToolStripMenuItem.Name = "ChangeCheckModeToolStripMenuItem"
        resources.ApplyResources(Me.ChangeCheckModeToolStripMenuItem, "ChangeCheckModeToolStripMenuItem")
        '
        'DownloadCheckDataToolStripMenuItem
        '
        Me.DownloadCheckDataToolStripMenuItem.MergeIndex = 30
        Me.DownloadCheckDataToolStripMenuItem.Name = "DownloadCheckDataToolStripMenuItem"
        resources.ApplyResources(Me.DownloadCheckDataToolStripMenuItem, "DownloadCheckDataToolStripMenuItem")
        '
        'UploadCheckHistoryDataToolStripMenuItem
        '
        Me.UploadCheckHistoryDataToolStripMenuItem.MergeIndex = 40
        Me.UploadCheckHistoryDataToolStripMenuItem.Name = "UploadCheckHistoryDataToolStripMenuItem"
        resources.ApplyResources(Me.UploadCheckHistoryDataToolStripMenuItem, "UploadCheckHistoryDataToolStripMenuItem")
        '
        'EraseCheckDataToolStripMenuItem
        '
        Me.EraseCheckDataToolStripMenuItem.Name = "EraseCheckDataToolStripMenuItem"
        resources.ApplyResources(Me.EraseCheckDataToolStripMenuItem, "EraseCheckDataToolStripMenuItem")
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckSupportHelpToolStripMenuItem, Me.ReleaseInfoToolStripMenuItem})
        Me.HelpMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.HelpMenu.MergeIndex = 60
        Me.HelpMenu.Name = "HelpMenu"
        resources.ApplyResources(Me.HelpMenu, "HelpMenu")
        '
        'CheckSupportHelpToolStripMenuItem
        '
        resources.ApplyResources(Me.CheckSupportHelpToolStripMenuItem, "CheckSupportHelpToolStripMenuItem")
        Me.CheckSupportHelpToolStripMenuItem.MergeIndex = 10
        Me.CheckSupportHelpToolStripMenuItem.Name = "CheckSupportHelpToolStripMenuItem"
        '
        'ReleaseInfoToolStripMenuItem
        '
        Me.ReleaseInfoToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ReleaseInfoToolStripMenuItem.Name = "ReleaseInfoToolStripMenuItem"
        resources.ApplyResources(Me.ReleaseInfoToolStripMenuItem, "ReleaseInfoToolStripMenuItem")
        '
        'ToolTToolStripMenuItem
        '
        Me.ToolTToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolTToolStripMenuItem.MergeIndex = 95
        Me.ToolTToolStripMenuItem.Name = "ToolTToolStripMenuItem"
        resources.ApplyResources(Me.ToolTToolStripMenuItem, "ToolTToolStripMenuItem")
        '
        'WindowsMenu
        '
        Me.WindowsMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.WindowsMenu.MergeIndex = 40
        Me.WindowsMenu.Name = "WindowsMenu"
        resources.ApplyResources(Me.WindowsMenu, "WindowsMenu")
        '
        'ConvertToolStripMenuItem
        '
        Me.ConvertToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ConvertToolStripMenuItem.Name = "ConvertToolStripMenuItem"
        resources.ApplyResources(Me.ConvertToolStripMenuItem, "ConvertToolStripMenuItem")
        '
        'InitializeIToolStripMenuItem
        '
        Me.InitializeIToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.InitializeIToolStripMenuItem.MergeIndex = 50
        Me.InitializeIToolStripMenuItem.Name = "InitializeIToolStripMenuItem"
        resources.ApplyResources(Me.InitializeIToolStripMenuItem, "InitializeIToolStripMenuItem")
        '
        'ToolStripCheck
        '
        Me.ToolStripCheck.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Help_CheckToolStripButton})
        resources.ApplyResources(Me.ToolStripCheck, "ToolStripCheck")
        Me.ToolStripCheck.Name = "ToolStripCheck"
        '
        'Help_CheckToolStripButton
        '
        Me.Help_CheckToolStripButton.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.Help_CheckToolStripButton, "Help_CheckToolStripButton")
        Me.Help_CheckToolStripButton.Name = "Help_CheckToolStripButton"
        '
        'SelectCheckWindow
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStripCheck)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.RBtnCheckHistoryFileOpen)
        Me.Controls.Add(Me.RBtnCheckFileOpen)
        Me.Controls.Add(Me.RBtnCheckHistoryUpload)
        Me.Controls.Add(Me.RBtnCheckStart)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SelectCheckWindow"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStripCheck.ResumeLayout(False)
        Me.ToolStripCheck.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents RBtnCheckHistoryFileOpen As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnCheckFileOpen As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnCheckHistoryUpload As System.Windows.Forms.RadioButton
    Friend WithEvents RBtnCheckStart As System.Windows.Forms.RadioButton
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
    Friend WithEvents EraseCheckDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PathSettingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CommLogToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReleaseInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripCheck As System.Windows.Forms.ToolStrip
    Friend WithEvents Help_CheckToolStripButton As System.Windows.Forms.ToolStripButton
End Class
