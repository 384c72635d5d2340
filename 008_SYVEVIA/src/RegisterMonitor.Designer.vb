<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegisterMonitor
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegisterMonitor))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip
        Me.ToolStripStatusLabelCommStatus = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar
        Me.ToolStripStatusLabelDataRead = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelDate = New System.Windows.Forms.ToolStripStatusLabel
        Me.ToolStripStatusLabelTime = New System.Windows.Forms.ToolStripStatusLabel
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip
        Me.ViewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.RegisterWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.MonitorMToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.DataReadCycleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.ShowInsideValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.PartsData = New PartsData.PartsData
        Me.StatusStrip1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        '
        'StatusStrip1
        '
        Me.StatusStrip1.AccessibleDescription = Nothing
        Me.StatusStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.BackgroundImage = Nothing
        Me.StatusStrip1.Font = Nothing
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelCommStatus, Me.ToolStripProgressBar1, Me.ToolStripStatusLabelDataRead, Me.ToolStripStatusLabelDate, Me.ToolStripStatusLabelTime})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabelCommStatus
        '
        Me.ToolStripStatusLabelCommStatus.AccessibleDescription = Nothing
        Me.ToolStripStatusLabelCommStatus.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripStatusLabelCommStatus, "ToolStripStatusLabelCommStatus")
        Me.ToolStripStatusLabelCommStatus.BackgroundImage = Nothing
        Me.ToolStripStatusLabelCommStatus.Name = "ToolStripStatusLabelCommStatus"
        '
        'ToolStripProgressBar1
        '
        Me.ToolStripProgressBar1.AccessibleDescription = Nothing
        Me.ToolStripProgressBar1.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        Me.ToolStripProgressBar1.Margin = New System.Windows.Forms.Padding(1, 3, 10, 3)
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        '
        'ToolStripStatusLabelDataRead
        '
        Me.ToolStripStatusLabelDataRead.AccessibleDescription = Nothing
        Me.ToolStripStatusLabelDataRead.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripStatusLabelDataRead, "ToolStripStatusLabelDataRead")
        Me.ToolStripStatusLabelDataRead.BackgroundImage = Nothing
        Me.ToolStripStatusLabelDataRead.DoubleClickEnabled = True
        Me.ToolStripStatusLabelDataRead.Margin = New System.Windows.Forms.Padding(0, 3, 10, 2)
        Me.ToolStripStatusLabelDataRead.Name = "ToolStripStatusLabelDataRead"
        Me.ToolStripStatusLabelDataRead.Tag = "1"
        '
        'ToolStripStatusLabelDate
        '
        Me.ToolStripStatusLabelDate.AccessibleDescription = Nothing
        Me.ToolStripStatusLabelDate.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripStatusLabelDate, "ToolStripStatusLabelDate")
        Me.ToolStripStatusLabelDate.BackgroundImage = Nothing
        Me.ToolStripStatusLabelDate.Margin = New System.Windows.Forms.Padding(0, 3, 10, 2)
        Me.ToolStripStatusLabelDate.Name = "ToolStripStatusLabelDate"
        '
        'ToolStripStatusLabelTime
        '
        Me.ToolStripStatusLabelTime.AccessibleDescription = Nothing
        Me.ToolStripStatusLabelTime.AccessibleName = Nothing
        resources.ApplyResources(Me.ToolStripStatusLabelTime, "ToolStripStatusLabelTime")
        Me.ToolStripStatusLabelTime.BackgroundImage = Nothing
        Me.ToolStripStatusLabelTime.BorderStyle = System.Windows.Forms.Border3DStyle.Sunken
        Me.ToolStripStatusLabelTime.Margin = New System.Windows.Forms.Padding(0, 3, 10, 2)
        Me.ToolStripStatusLabelTime.Name = "ToolStripStatusLabelTime"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "Bitmap1.bmp")
        Me.ImageList1.Images.SetKeyName(1, "Bitmap2.bmp")
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AccessibleDescription = Nothing
        Me.MenuStrip1.AccessibleName = Nothing
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.BackgroundImage = Nothing
        Me.MenuStrip1.Font = Nothing
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ViewToolStripMenuItem, Me.MonitorMToolStripMenuItem})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.AccessibleDescription = Nothing
        Me.ViewToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ViewToolStripMenuItem, "ViewToolStripMenuItem")
        Me.ViewToolStripMenuItem.BackgroundImage = Nothing
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegisterWindowToolStripMenuItem})
        Me.ViewToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'RegisterWindowToolStripMenuItem
        '
        Me.RegisterWindowToolStripMenuItem.AccessibleDescription = Nothing
        Me.RegisterWindowToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.RegisterWindowToolStripMenuItem, "RegisterWindowToolStripMenuItem")
        Me.RegisterWindowToolStripMenuItem.BackgroundImage = Nothing
        Me.RegisterWindowToolStripMenuItem.Checked = True
        Me.RegisterWindowToolStripMenuItem.CheckOnClick = True
        Me.RegisterWindowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RegisterWindowToolStripMenuItem.MergeIndex = 15
        Me.RegisterWindowToolStripMenuItem.Name = "RegisterWindowToolStripMenuItem"
        Me.RegisterWindowToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'MonitorMToolStripMenuItem
        '
        Me.MonitorMToolStripMenuItem.AccessibleDescription = Nothing
        Me.MonitorMToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.MonitorMToolStripMenuItem, "MonitorMToolStripMenuItem")
        Me.MonitorMToolStripMenuItem.BackgroundImage = Nothing
        Me.MonitorMToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DataReadCycleToolStripMenuItem, Me.ShowInsideValueToolStripMenuItem})
        Me.MonitorMToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MonitorMToolStripMenuItem.MergeIndex = 35
        Me.MonitorMToolStripMenuItem.Name = "MonitorMToolStripMenuItem"
        Me.MonitorMToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'DataReadCycleToolStripMenuItem
        '
        Me.DataReadCycleToolStripMenuItem.AccessibleDescription = Nothing
        Me.DataReadCycleToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.DataReadCycleToolStripMenuItem, "DataReadCycleToolStripMenuItem")
        Me.DataReadCycleToolStripMenuItem.BackgroundImage = Nothing
        Me.DataReadCycleToolStripMenuItem.Name = "DataReadCycleToolStripMenuItem"
        Me.DataReadCycleToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'ShowInsideValueToolStripMenuItem
        '
        Me.ShowInsideValueToolStripMenuItem.AccessibleDescription = Nothing
        Me.ShowInsideValueToolStripMenuItem.AccessibleName = Nothing
        resources.ApplyResources(Me.ShowInsideValueToolStripMenuItem, "ShowInsideValueToolStripMenuItem")
        Me.ShowInsideValueToolStripMenuItem.BackgroundImage = Nothing
        Me.ShowInsideValueToolStripMenuItem.CheckOnClick = True
        Me.ShowInsideValueToolStripMenuItem.Name = "ShowInsideValueToolStripMenuItem"
        Me.ShowInsideValueToolStripMenuItem.ShortcutKeyDisplayString = Nothing
        '
        'PartsData
        '
        Me.PartsData.AccessibleDescription = Nothing
        Me.PartsData.AccessibleName = Nothing
        resources.ApplyResources(Me.PartsData, "PartsData")
        Me.PartsData.BackgroundImage = Nothing
        Me.PartsData.DragDropFlg = False
        Me.PartsData.Font = Nothing
        Me.PartsData.Name = "PartsData"
        Me.PartsData.WritingCStatusFlg = False
        Me.PartsData.WritingDataGrid = False
        Me.PartsData.WritingMoveMode = False
        '
        'RegisterMonitor
        '
        Me.AccessibleDescription = Nothing
        Me.AccessibleName = Nothing
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.BackgroundImage = Nothing
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.PartsData)
        Me.Font = Nothing
        Me.Icon = Nothing
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "RegisterMonitor"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PartsData As PartsData.PartsData
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelCommStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabelDataRead As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents ViewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MonitorMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataReadCycleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowInsideValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
