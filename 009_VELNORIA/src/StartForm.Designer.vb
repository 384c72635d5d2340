<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StartForm
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドしてコンポーネントの一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer
    Friend WithEvents lnkSetting As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSupport As System.Windows.Forms.LinkLabel
    '注意: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StartForm))
        Me.lnkSetting = New System.Windows.Forms.LinkLabel
        Me.lnkSupport = New System.Windows.Forms.LinkLabel
        Me.lnkMultiMonitor = New System.Windows.Forms.LinkLabel
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.FileFToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ExitVELNORIAXToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.EditMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ViewMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.ToolTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.YS1000ConfigurationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.CheckToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.InitializeIToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ConvertToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.WindowsMenu = New System.Windows.Forms.ToolStripMenuItem
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lnkSetting
        '
        resources.ApplyResources(Me.lnkSetting, "lnkSetting")
        Me.lnkSetting.Name = "lnkSetting"
        Me.lnkSetting.TabStop = True
        '
        'lnkSupport
        '
        resources.ApplyResources(Me.lnkSupport, "lnkSupport")
        Me.lnkSupport.Name = "lnkSupport"
        Me.lnkSupport.TabStop = True
        '
        'lnkMultiMonitor
        '
        resources.ApplyResources(Me.lnkMultiMonitor, "lnkMultiMonitor")
        Me.lnkMultiMonitor.Name = "lnkMultiMonitor"
        Me.lnkMultiMonitor.TabStop = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileFToolStripMenuItem, Me.EditMenu, Me.ViewMenu, Me.ToolTToolStripMenuItem, Me.InitializeIToolStripMenuItem, Me.ConvertToolStripMenuItem, Me.WindowsMenu})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'FileFToolStripMenuItem
        '
        Me.FileFToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitVELNORIAXToolStripMenuItem})
        Me.FileFToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.FileFToolStripMenuItem.Name = "FileFToolStripMenuItem"
        resources.ApplyResources(Me.FileFToolStripMenuItem, "FileFToolStripMenuItem")
        '
        'ExitVELNORIAXToolStripMenuItem
        '
        Me.ExitVELNORIAXToolStripMenuItem.Name = "ExitVELNORIAXToolStripMenuItem"
        resources.ApplyResources(Me.ExitVELNORIAXToolStripMenuItem, "ExitVELNORIAXToolStripMenuItem")
        '
        'EditMenu
        '
        Me.EditMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.EditMenu.MergeIndex = 10
        Me.EditMenu.Name = "EditMenu"
        resources.ApplyResources(Me.EditMenu, "EditMenu")
        '
        'ViewMenu
        '
        Me.ViewMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ViewMenu.MergeIndex = 20
        Me.ViewMenu.Name = "ViewMenu"
        resources.ApplyResources(Me.ViewMenu, "ViewMenu")
        '
        'ToolTToolStripMenuItem
        '
        Me.ToolTToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.YS1000ConfigurationToolStripMenuItem, Me.CheckToolStripMenuItem})
        Me.ToolTToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolTToolStripMenuItem.Name = "ToolTToolStripMenuItem"
        resources.ApplyResources(Me.ToolTToolStripMenuItem, "ToolTToolStripMenuItem")
        '
        'YS1000ConfigurationToolStripMenuItem
        '
        Me.YS1000ConfigurationToolStripMenuItem.Name = "YS1000ConfigurationToolStripMenuItem"
        resources.ApplyResources(Me.YS1000ConfigurationToolStripMenuItem, "YS1000ConfigurationToolStripMenuItem")
        '
        'CheckToolStripMenuItem
        '
        Me.CheckToolStripMenuItem.Name = "CheckToolStripMenuItem"
        resources.ApplyResources(Me.CheckToolStripMenuItem, "CheckToolStripMenuItem")
        '
        'InitializeIToolStripMenuItem
        '
        Me.InitializeIToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.InitializeIToolStripMenuItem.MergeIndex = 50
        Me.InitializeIToolStripMenuItem.Name = "InitializeIToolStripMenuItem"
        resources.ApplyResources(Me.InitializeIToolStripMenuItem, "InitializeIToolStripMenuItem")
        '
        'ConvertToolStripMenuItem
        '
        Me.ConvertToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ConvertToolStripMenuItem.Name = "ConvertToolStripMenuItem"
        resources.ApplyResources(Me.ConvertToolStripMenuItem, "ConvertToolStripMenuItem")
        '
        'WindowsMenu
        '
        Me.WindowsMenu.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.WindowsMenu.MergeIndex = 40
        Me.WindowsMenu.Name = "WindowsMenu"
        resources.ApplyResources(Me.WindowsMenu, "WindowsMenu")
        '
        'StartForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.lnkMultiMonitor)
        Me.Controls.Add(Me.lnkSupport)
        Me.Controls.Add(Me.lnkSetting)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "StartForm"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lnkMultiMonitor As System.Windows.Forms.LinkLabel
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ToolTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents YS1000ConfigurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileFToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitVELNORIAXToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InitializeIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
