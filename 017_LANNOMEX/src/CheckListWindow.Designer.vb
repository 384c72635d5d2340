<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckListWindow
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CheckListWindow))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblDCU = New System.Windows.Forms.Label()
        Me.lblMCU = New System.Windows.Forms.Label()
        Me.lblRev = New System.Windows.Forms.Label()
        Me.lblSerialNo = New System.Windows.Forms.Label()
        Me.lblModel = New System.Windows.Forms.Label()
        Me.lblDispCPUTitle = New System.Windows.Forms.Label()
        Me.lblMainCPUTitle = New System.Windows.Forms.Label()
        Me.lblRevTitle = New System.Windows.Forms.Label()
        Me.lblSerialTitle = New System.Windows.Forms.Label()
        Me.lblModelTitle = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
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
        Me.ToolStripCheck = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonPreview = New System.Windows.Forms.ToolStripButton()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStripCheck.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1})
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        '
        'Column1
        '
        resources.ApplyResources(Me.Column1, "Column1")
        Me.Column1.Name = "Column1"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.DataGridView1)
        Me.Panel1.Controls.Add(Me.lblDCU)
        Me.Panel1.Controls.Add(Me.lblMCU)
        Me.Panel1.Controls.Add(Me.lblRev)
        Me.Panel1.Controls.Add(Me.lblSerialNo)
        Me.Panel1.Controls.Add(Me.lblModel)
        Me.Panel1.Controls.Add(Me.lblDispCPUTitle)
        Me.Panel1.Controls.Add(Me.lblMainCPUTitle)
        Me.Panel1.Controls.Add(Me.lblRevTitle)
        Me.Panel1.Controls.Add(Me.lblSerialTitle)
        Me.Panel1.Controls.Add(Me.lblModelTitle)
        Me.Panel1.Name = "Panel1"
        '
        'lblDCU
        '
        resources.ApplyResources(Me.lblDCU, "lblDCU")
        Me.lblDCU.Name = "lblDCU"
        '
        'lblMCU
        '
        resources.ApplyResources(Me.lblMCU, "lblMCU")
        Me.lblMCU.Name = "lblMCU"
        '
        'lblRev
        '
        resources.ApplyResources(Me.lblRev, "lblRev")
        Me.lblRev.Name = "lblRev"
        '
        'lblSerialNo
        '
        resources.ApplyResources(Me.lblSerialNo, "lblSerialNo")
        Me.lblSerialNo.Name = "lblSerialNo"
        '
        'lblModel
        '
        resources.ApplyResources(Me.lblModel, "lblModel")
        Me.lblModel.Name = "lblModel"
        '
        'lblDispCPUTitle
        '
        resources.ApplyResources(Me.lblDispCPUTitle, "lblDispCPUTitle")
        Me.lblDispCPUTitle.Name = "lblDispCPUTitle"
        '
        'lblMainCPUTitle
        '
        resources.ApplyResources(Me.lblMainCPUTitle, "lblMainCPUTitle")
        Me.lblMainCPUTitle.Name = "lblMainCPUTitle"
        '
        'lblRevTitle
        '
        resources.ApplyResources(Me.lblRevTitle, "lblRevTitle")
        Me.lblRevTitle.Name = "lblRevTitle"
        '
        'lblSerialTitle
        '
        resources.ApplyResources(Me.lblSerialTitle, "lblSerialTitle")
        Me.lblSerialTitle.Name = "lblSerialTitle"
        '
        'lblModelTitle
        '
        resources.ApplyResources(Me.lblModelTitle, "lblModelTitle")
        Me.lblModelTitle.Name = "lblModelTitle"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.DataGridView2)
        Me.Panel2.Name = "Panel2"
        '
        'DataGridView2
        '
        resources.ApplyResources(Me.DataGridView2, "DataGridView2")
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowTemplate.Height = 21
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
        Me.EditMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DeleteToolStripMenuItem})
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditMenu.MergeIndex = 10
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'DeleteToolStripMenuItem
        '
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        Me.DeleteToolStripMenuItem.Image = My.Resources.DeleteHS
        Me.DeleteToolStripMenuItem.MergeIndex = 100
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        '
        'ViewMenu
        '
        Me.ViewMenu.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CheckSelectWindowToolStripMenuItem})
        Me.ViewMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ViewMenu.MergeIndex = 20
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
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
        resources.ApplyResources(Me.CheckStartToolStripMenuItem, "CheckStartToolStripMenuItem")
        Me.CheckStartToolStripMenuItem.MergeIndex = 10
        Me.CheckStartToolStripMenuItem.Name = "CheckStartToolStripMenuItem"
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
        'CheckListWindow
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStripCheck)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "CheckListWindow"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStripCheck.ResumeLayout(False)
        Me.ToolStripCheck.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Column1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblDCU As System.Windows.Forms.Label
    Friend WithEvents lblMCU As System.Windows.Forms.Label
    Friend WithEvents lblRev As System.Windows.Forms.Label
    Friend WithEvents lblSerialNo As System.Windows.Forms.Label
    Friend WithEvents lblModel As System.Windows.Forms.Label
    Friend WithEvents lblDispCPUTitle As System.Windows.Forms.Label
    Friend WithEvents lblMainCPUTitle As System.Windows.Forms.Label
    Friend WithEvents lblRevTitle As System.Windows.Forms.Label
    Friend WithEvents lblSerialTitle As System.Windows.Forms.Label
    Friend WithEvents lblModelTitle As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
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
    Friend WithEvents ReleaseInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripCheck As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonPreview As System.Windows.Forms.ToolStripButton

End Class
