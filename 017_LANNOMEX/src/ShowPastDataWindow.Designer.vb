<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ShowPastDataWindow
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

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ShowPastDataWindow))
        Me.gridPastData = New System.Windows.Forms.DataGridView
        Me.lblModel = New System.Windows.Forms.Label
        Me.lblSerialNo = New System.Windows.Forms.Label
        Me.txtModel = New System.Windows.Forms.Label
        Me.txtSerialNo = New System.Windows.Forms.Label
        Me.lblProductVer = New System.Windows.Forms.Label
        Me.lblMCUVer = New System.Windows.Forms.Label
        Me.lblDCUVer = New System.Windows.Forms.Label
        Me.txtProductVer = New System.Windows.Forms.Label
        Me.txtMCUVer = New System.Windows.Forms.Label
        Me.txtDCUVer = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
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
        Me.ExitCheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem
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
        Me.ToolStripButtonPreview = New System.Windows.Forms.ToolStripButton
        CType(Me.gridPastData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStripCheck.SuspendLayout()
        Me.SuspendLayout()
        '
        'gridPastData
        '
        Me.gridPastData.AllowUserToAddRows = False
        Me.gridPastData.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.gridPastData, "gridPastData")
        Me.gridPastData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridPastData.Name = "gridPastData"
        Me.gridPastData.ReadOnly = True
        Me.gridPastData.RowTemplate.Height = 21
        '
        'lblModel
        '
        Me.lblModel.BackColor = System.Drawing.Color.LightGray
        Me.lblModel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblModel, "lblModel")
        Me.lblModel.Name = "lblModel"
        '
        'lblSerialNo
        '
        Me.lblSerialNo.BackColor = System.Drawing.Color.LightGray
        Me.lblSerialNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblSerialNo, "lblSerialNo")
        Me.lblSerialNo.Name = "lblSerialNo"
        '
        'txtModel
        '
        Me.txtModel.BackColor = System.Drawing.Color.White
        Me.txtModel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtModel, "txtModel")
        Me.txtModel.Name = "txtModel"
        '
        'txtSerialNo
        '
        Me.txtSerialNo.BackColor = System.Drawing.Color.White
        Me.txtSerialNo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtSerialNo, "txtSerialNo")
        Me.txtSerialNo.Name = "txtSerialNo"
        '
        'lblProductVer
        '
        Me.lblProductVer.BackColor = System.Drawing.Color.LightGray
        Me.lblProductVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblProductVer, "lblProductVer")
        Me.lblProductVer.Name = "lblProductVer"
        '
        'lblMCUVer
        '
        Me.lblMCUVer.BackColor = System.Drawing.Color.LightGray
        Me.lblMCUVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblMCUVer, "lblMCUVer")
        Me.lblMCUVer.Name = "lblMCUVer"
        '
        'lblDCUVer
        '
        Me.lblDCUVer.BackColor = System.Drawing.Color.LightGray
        Me.lblDCUVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lblDCUVer, "lblDCUVer")
        Me.lblDCUVer.Name = "lblDCUVer"
        '
        'txtProductVer
        '
        Me.txtProductVer.BackColor = System.Drawing.Color.White
        Me.txtProductVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtProductVer, "txtProductVer")
        Me.txtProductVer.Name = "txtProductVer"
        '
        'txtMCUVer
        '
        Me.txtMCUVer.BackColor = System.Drawing.Color.White
        Me.txtMCUVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtMCUVer, "txtMCUVer")
        Me.txtMCUVer.Name = "txtMCUVer"
        '
        'txtDCUVer
        '
        Me.txtDCUVer.BackColor = System.Drawing.Color.White
        Me.txtDCUVer.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.txtDCUVer, "txtDCUVer")
        Me.txtDCUVer.Name = "txtDCUVer"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.txtDCUVer)
        Me.GroupBox1.Controls.Add(Me.txtMCUVer)
        Me.GroupBox1.Controls.Add(Me.txtProductVer)
        Me.GroupBox1.Controls.Add(Me.lblDCUVer)
        Me.GroupBox1.Controls.Add(Me.lblMCUVer)
        Me.GroupBox1.Controls.Add(Me.lblProductVer)
        Me.GroupBox1.Controls.Add(Me.txtSerialNo)
        Me.GroupBox1.Controls.Add(Me.txtModel)
        Me.GroupBox1.Controls.Add(Me.lblSerialNo)
        Me.GroupBox1.Controls.Add(Me.lblModel)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenu, Me.EditMenu, Me.ViewMenu, Me.CommunicationToolStripMenuItem, Me.HelpMenu, Me.ToolTToolStripMenuItem, Me.WindowsMenu, Me.ConvertToolStripMenuItem, Me.InitializeIToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileMenu
        '
        Me.FileMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckFileOpenToolStripMenuItem, Me.CheckHistoryFileOpenToolStripMenuItem, Me.ToolStripSeparator3, Me.CloseToolStripMenuItem, Me.ToolStripSeparator14, Me.SaveToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.ToolStripSeparator4, Me.PrintPreviewToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ToolStripSeparator16, Me.ExitCheckToolStripMenuItem})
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
        'ExitCheckToolStripMenuItem
        '
        Me.ExitCheckToolStripMenuItem.MergeIndex = 140
        Me.ExitCheckToolStripMenuItem.Name = "ExitCheckToolStripMenuItem"
        resources.ApplyResources(Me.ExitCheckToolStripMenuItem, "ExitCheckToolStripMenuItem")
        '
        'EditMenu
        '
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditMenu.MergeIndex = 10
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'ToolStripMenuItem1
        '
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.Image = My.Resources.DeleteHS
        Me.ToolStripMenuItem1.MergeIndex = 100
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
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
        resources.ApplyResources(Me.DownloadCheckDataToolStripMenuItem, "DownloadCheckDataToolStripMenuItem")
        Me.DownloadCheckDataToolStripMenuItem.MergeIndex = 30
        Me.DownloadCheckDataToolStripMenuItem.Name = "DownloadCheckDataToolStripMenuItem"
        '
        'UploadCheckHistoryDataToolStripMenuItem
        '
        Me.UploadCheckHistoryDataToolStripMenuItem.MergeIndex = 40
        Me.UploadCheckHistoryDataToolStripMenuItem.Name = "UploadCheckHistoryDataToolStripMenuItem"
        resources.ApplyResources(Me.UploadCheckHistoryDataToolStripMenuItem, "UploadCheckHistoryDataToolStripMenuItem")
        '
        'EraseCheckDataToolStripMenuItem
        '
        resources.ApplyResources(Me.EraseCheckDataToolStripMenuItem, "EraseCheckDataToolStripMenuItem")
        Me.EraseCheckDataToolStripMenuItem.Name = "EraseCheckDataToolStripMenuItem"
        '
        'HelpMenu
        '
        Me.HelpMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckSupportHelpToolStripMenuItem, Me.ReleaseInfoToolStripMenuItem})
        resources.ApplyResources(Me.HelpMenu, "HelpMenu")
        Me.HelpMenu.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.HelpMenu.MergeIndex = 60
        Me.HelpMenu.Name = "HelpMenu"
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
        Me.ToolStripCheck.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonPreview})
        resources.ApplyResources(Me.ToolStripCheck, "ToolStripCheck")
        Me.ToolStripCheck.Name = "ToolStripCheck"
        '
        'ToolStripButtonPreview
        '
        Me.ToolStripButtonPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ToolStripButtonPreview, "ToolStripButtonPreview")
        Me.ToolStripButtonPreview.Name = "ToolStripButtonPreview"
        '
        'ShowPastDataWindow
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripCheck)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.gridPastData)
        Me.Name = "ShowPastDataWindow"
        CType(Me.gridPastData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStripCheck.ResumeLayout(False)
        Me.ToolStripCheck.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents gridPastData As System.Windows.Forms.DataGridView
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents lblSerialNo As System.Windows.Forms.Label
    Friend WithEvents txtModel As System.Windows.Forms.Label
    Friend WithEvents txtSerialNo As System.Windows.Forms.Label
    Friend WithEvents lblProductVer As System.Windows.Forms.Label
    Friend WithEvents lblMCUVer As System.Windows.Forms.Label
    Friend WithEvents lblDCUVer As System.Windows.Forms.Label
    Friend WithEvents txtProductVer As System.Windows.Forms.Label
    Friend WithEvents txtMCUVer As System.Windows.Forms.Label
    Friend WithEvents txtDCUVer As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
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
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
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
    Friend WithEvents ReleaseInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripCheck As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonPreview As System.Windows.Forms.ToolStripButton


End Class
