<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TuningForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TuningForm))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelCommStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabelDataRead = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelDate = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusLabelTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.PartsData1 = New PartsData.PartsData()
        Me.TrendGraph1 = New TrendGraph.TrendGraph()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.DispToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RegisterWindowToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.RegisterMonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MonitorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DataReadCycleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrendClearToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowInsideValueToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TrendDataSaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ClipBordCopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TuningEndToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.StatusStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelCommStatus, Me.ToolStripProgressBar1, Me.ToolStripStatusLabelDataRead, Me.ToolStripStatusLabelDate, Me.ToolStripStatusLabelTime})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabelCommStatus
        '
        resources.ApplyResources(Me.ToolStripStatusLabelCommStatus, "ToolStripStatusLabelCommStatus")
        Me.ToolStripStatusLabelCommStatus.Name = "ToolStripStatusLabelCommStatus"
        '
        'ToolStripProgressBar1
        '
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        Me.ToolStripProgressBar1.Margin = New System.Windows.Forms.Padding(1, 3, 10, 3)
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        '
        'ToolStripStatusLabelDataRead
        '
        resources.ApplyResources(Me.ToolStripStatusLabelDataRead, "ToolStripStatusLabelDataRead")
        Me.ToolStripStatusLabelDataRead.DoubleClickEnabled = True
        Me.ToolStripStatusLabelDataRead.Margin = New System.Windows.Forms.Padding(0, 3, 10, 2)
        Me.ToolStripStatusLabelDataRead.Name = "ToolStripStatusLabelDataRead"
        Me.ToolStripStatusLabelDataRead.Tag = "1"
        '
        'ToolStripStatusLabelDate
        '
        resources.ApplyResources(Me.ToolStripStatusLabelDate, "ToolStripStatusLabelDate")
        Me.ToolStripStatusLabelDate.Margin = New System.Windows.Forms.Padding(0, 3, 10, 2)
        Me.ToolStripStatusLabelDate.Name = "ToolStripStatusLabelDate"
        '
        'ToolStripStatusLabelTime
        '
        resources.ApplyResources(Me.ToolStripStatusLabelTime, "ToolStripStatusLabelTime")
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
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.PartsData1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TrendGraph1, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'PartsData1
        '
        resources.ApplyResources(Me.PartsData1, "PartsData1")
        Me.PartsData1.DragDropFlg = False
        Me.PartsData1.Name = "PartsData1"
        Me.PartsData1.WritingCStatusFlg = False
        Me.PartsData1.WritingDataGrid = False
        Me.PartsData1.WritingMoveMode = False
        '
        'TrendGraph1
        '
        resources.ApplyResources(Me.TrendGraph1, "TrendGraph1")
        Me.TrendGraph1.EndTime = "2011/02/04 09:43:44"
        Me.TrendGraph1.GraphHeight = CType(156, Long)
        Me.TrendGraph1.GraphWidth = CType(668, Long)
        Me.TrendGraph1.Name = "TrendGraph1"
        Me.TrendGraph1.PictureBoxArea_BackColor = System.Drawing.SystemColors.Control
        Me.TrendGraph1.ReadCycleChange = False
        Me.TrendGraph1.SetReadCycle = CType(0, UInteger)
        Me.TrendGraph1.StartTime = "2011/02/04 09:37:44"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DispToolStripMenuItem, Me.MonitorToolStripMenuItem, Me.FileToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'DispToolStripMenuItem
        '
        Me.DispToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RegisterWindowToolStripMenuItem, Me.ToolStripSeparator1, Me.RegisterMonitorToolStripMenuItem})
        Me.DispToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.DispToolStripMenuItem.Name = "DispToolStripMenuItem"
        resources.ApplyResources(Me.DispToolStripMenuItem, "DispToolStripMenuItem")
        '
        'RegisterWindowToolStripMenuItem
        '
        Me.RegisterWindowToolStripMenuItem.Checked = True
        Me.RegisterWindowToolStripMenuItem.CheckOnClick = True
        Me.RegisterWindowToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RegisterWindowToolStripMenuItem.MergeIndex = 5
        Me.RegisterWindowToolStripMenuItem.Name = "RegisterWindowToolStripMenuItem"
        resources.ApplyResources(Me.RegisterWindowToolStripMenuItem, "RegisterWindowToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.MergeIndex = 9
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'RegisterMonitorToolStripMenuItem
        '
        Me.RegisterMonitorToolStripMenuItem.Checked = True
        Me.RegisterMonitorToolStripMenuItem.CheckOnClick = True
        Me.RegisterMonitorToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RegisterMonitorToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.RegisterMonitorToolStripMenuItem.MergeIndex = 10
        Me.RegisterMonitorToolStripMenuItem.Name = "RegisterMonitorToolStripMenuItem"
        resources.ApplyResources(Me.RegisterMonitorToolStripMenuItem, "RegisterMonitorToolStripMenuItem")
        '
        'MonitorToolStripMenuItem
        '
        Me.MonitorToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DataReadCycleToolStripMenuItem, Me.TrendClearToolStripMenuItem, Me.ShowInsideValueToolStripMenuItem})
        Me.MonitorToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MonitorToolStripMenuItem.MergeIndex = 35
        Me.MonitorToolStripMenuItem.Name = "MonitorToolStripMenuItem"
        resources.ApplyResources(Me.MonitorToolStripMenuItem, "MonitorToolStripMenuItem")
        '
        'DataReadCycleToolStripMenuItem
        '
        Me.DataReadCycleToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.DataReadCycleToolStripMenuItem.Name = "DataReadCycleToolStripMenuItem"
        resources.ApplyResources(Me.DataReadCycleToolStripMenuItem, "DataReadCycleToolStripMenuItem")
        '
        'TrendClearToolStripMenuItem
        '
        Me.TrendClearToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.TrendClearToolStripMenuItem.Name = "TrendClearToolStripMenuItem"
        resources.ApplyResources(Me.TrendClearToolStripMenuItem, "TrendClearToolStripMenuItem")
        '
        'ShowInsideValueToolStripMenuItem
        '
        Me.ShowInsideValueToolStripMenuItem.CheckOnClick = True
        Me.ShowInsideValueToolStripMenuItem.Name = "ShowInsideValueToolStripMenuItem"
        resources.ApplyResources(Me.ShowInsideValueToolStripMenuItem, "ShowInsideValueToolStripMenuItem")
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TrendDataSaveToolStripMenuItem, Me.PrintToolStripMenuItem, Me.ClipBordCopyToolStripMenuItem, Me.TuningEndToolStripMenuItem})
        Me.FileToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.FileToolStripMenuItem.MergeIndex = 0
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        resources.ApplyResources(Me.FileToolStripMenuItem, "FileToolStripMenuItem")
        '
        'TrendDataSaveToolStripMenuItem
        '
        Me.TrendDataSaveToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.TrendDataSaveToolStripMenuItem.MergeIndex = 85
        Me.TrendDataSaveToolStripMenuItem.Name = "TrendDataSaveToolStripMenuItem"
        resources.ApplyResources(Me.TrendDataSaveToolStripMenuItem, "TrendDataSaveToolStripMenuItem")
        '
        'PrintToolStripMenuItem
        '
        Me.PrintToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.PrintToolStripMenuItem.MergeIndex = 125
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        '
        'ClipBordCopyToolStripMenuItem
        '
        Me.ClipBordCopyToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.ClipBordCopyToolStripMenuItem.MergeIndex = 155
        Me.ClipBordCopyToolStripMenuItem.Name = "ClipBordCopyToolStripMenuItem"
        resources.ApplyResources(Me.ClipBordCopyToolStripMenuItem, "ClipBordCopyToolStripMenuItem")
        '
        'TuningEndToolStripMenuItem
        '
        Me.TuningEndToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.TuningEndToolStripMenuItem.MergeIndex = 175
        Me.TuningEndToolStripMenuItem.Name = "TuningEndToolStripMenuItem"
        resources.ApplyResources(Me.TuningEndToolStripMenuItem, "TuningEndToolStripMenuItem")
        '
        'TuningForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "TuningForm"
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabelDataRead As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelTime As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelDate As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents PartsData1 As PartsData.PartsData
    Friend WithEvents ToolStripStatusLabelCommStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents TrendGraph1 As TrendGraph.TrendGraph
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents DispToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataReadCycleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrendClearToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TrendDataSaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ClipBordCopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TuningEndToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowInsideValueToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
