Partial Class TrendGraph
    Inherits System.Windows.Forms.UserControl

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TrendGraph))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnStartPosition = New System.Windows.Forms.ToolStripButton
        Me.btnHarfLeft = New System.Windows.Forms.ToolStripButton
        Me.btn1of4Left = New System.Windows.Forms.ToolStripButton
        Me.btn1of4Right = New System.Windows.Forms.ToolStripButton
        Me.btnHarfRight = New System.Windows.Forms.ToolStripButton
        Me.btnNewPosition = New System.Windows.Forms.ToolStripButton
        Me.btnRecordStart = New System.Windows.Forms.ToolStripButton
        Me.btnRecordStop = New System.Windows.Forms.ToolStripButton
        Me.btnZoomIn = New System.Windows.Forms.ToolStripButton
        Me.btnZoomOut = New System.Windows.Forms.ToolStripButton
        Me.btnUndo = New System.Windows.Forms.ToolStripButton
        Me.btnRedo = New System.Windows.Forms.ToolStripButton
        Me.cmbTimeScale = New System.Windows.Forms.ToolStripComboBox
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer
        LabelTime6 = New System.Windows.Forms.Label
        Me.PictureBoxArea = New System.Windows.Forms.PictureBox
        LabelTime5 = New System.Windows.Forms.Label
        LabelTime3 = New System.Windows.Forms.Label
        LabelTime2 = New System.Windows.Forms.Label
        LabelTime4 = New System.Windows.Forms.Label
        LabelTime1 = New System.Windows.Forms.Label
        LabelTime7 = New System.Windows.Forms.Label
        LabelTimeBand = New System.Windows.Forms.Label
        LabelScale110 = New System.Windows.Forms.Label
        LabelScale210 = New System.Windows.Forms.Label
        LabelPoint211 = New System.Windows.Forms.Label
        LabelPoint210 = New System.Windows.Forms.Label
        LabelPoint209 = New System.Windows.Forms.Label
        LabelPoint208 = New System.Windows.Forms.Label
        LabelPoint207 = New System.Windows.Forms.Label
        LabelPoint206 = New System.Windows.Forms.Label
        LabelPoint205 = New System.Windows.Forms.Label
        LabelPoint204 = New System.Windows.Forms.Label
        LabelPoint203 = New System.Windows.Forms.Label
        LabelPoint202 = New System.Windows.Forms.Label
        LabelPoint201 = New System.Windows.Forms.Label
        LabelPoint111 = New System.Windows.Forms.Label
        LabelPoint110 = New System.Windows.Forms.Label
        LabelPoint109 = New System.Windows.Forms.Label
        LabelPoint108 = New System.Windows.Forms.Label
        LabelPoint107 = New System.Windows.Forms.Label
        LabelPoint106 = New System.Windows.Forms.Label
        LabelPoint105 = New System.Windows.Forms.Label
        LabelPoint104 = New System.Windows.Forms.Label
        LabelPoint103 = New System.Windows.Forms.Label
        LabelPoint102 = New System.Windows.Forms.Label
        LabelPoint101 = New System.Windows.Forms.Label
        LabelScale202 = New System.Windows.Forms.Label
        LabelScale203 = New System.Windows.Forms.Label
        LabelScale204 = New System.Windows.Forms.Label
        LabelScale205 = New System.Windows.Forms.Label
        LabelScale206 = New System.Windows.Forms.Label
        LabelScale207 = New System.Windows.Forms.Label
        LabelScale208 = New System.Windows.Forms.Label
        LabelScale209 = New System.Windows.Forms.Label
        LabelScale201 = New System.Windows.Forms.Label
        LabelScale102 = New System.Windows.Forms.Label
        LabelScale103 = New System.Windows.Forms.Label
        LabelScale104 = New System.Windows.Forms.Label
        LabelScale105 = New System.Windows.Forms.Label
        LabelScale106 = New System.Windows.Forms.Label
        LabelScale107 = New System.Windows.Forms.Label
        LabelScale108 = New System.Windows.Forms.Label
        LabelScale109 = New System.Windows.Forms.Label
        LabelScale101 = New System.Windows.Forms.Label
        LabelLine2 = New System.Windows.Forms.Label
        LabelScale111 = New System.Windows.Forms.Label
        LabelLine1 = New System.Windows.Forms.Label
        LabelScale211 = New System.Windows.Forms.Label
        LabelNowTime = New System.Windows.Forms.Label
        LabelToday = New System.Windows.Forms.Label
        Label2 = New System.Windows.Forms.Label
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.DegitalLoop16 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop15 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop14 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop13 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop12 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop11 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop10 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop9 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop8 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop7 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop6 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop5 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop4 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop3 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop2 = New DigitalLoop.DigitalLoop
        Me.DegitalLoop1 = New DigitalLoop.DigitalLoop
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.ToolStrip1.SuspendLayout()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.PictureBoxArea, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnStartPosition, Me.btnHarfLeft, Me.btn1of4Left, Me.btn1of4Right, Me.btnHarfRight, Me.btnNewPosition, Me.btnRecordStart, Me.btnRecordStop, Me.btnZoomIn, Me.btnZoomOut, Me.btnUndo, Me.btnRedo, Me.cmbTimeScale})
        Me.ToolStrip1.Location = New System.Drawing.Point(8, 275)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(365, 25)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnStartPosition
        '
        Me.btnStartPosition.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnStartPosition.Image = CType(resources.GetObject("btnStartPosition.Image"), System.Drawing.Image)
        Me.btnStartPosition.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStartPosition.Name = "btnStartPosition"
        Me.btnStartPosition.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnStartPosition.Text = "開始位置"
        '
        'btnHarfLeft
        '
        Me.btnHarfLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHarfLeft.Image = CType(resources.GetObject("btnHarfLeft.Image"), System.Drawing.Image)
        Me.btnHarfLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHarfLeft.Name = "btnHarfLeft"
        Me.btnHarfLeft.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnHarfLeft.Text = "左へ1/2スクロール"
        '
        'btn1of4Left
        '
        Me.btn1of4Left.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn1of4Left.Image = CType(resources.GetObject("btn1of4Left.Image"), System.Drawing.Image)
        Me.btn1of4Left.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn1of4Left.Name = "btn1of4Left"
        Me.btn1of4Left.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btn1of4Left.Text = "左へ1/4スクロール"
        '
        'btn1of4Right
        '
        Me.btn1of4Right.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btn1of4Right.Image = CType(resources.GetObject("btn1of4Right.Image"), System.Drawing.Image)
        Me.btn1of4Right.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btn1of4Right.Name = "btn1of4Right"
        Me.btn1of4Right.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btn1of4Right.Text = "右へ1/4スクロール"
        '
        'btnHarfRight
        '
        Me.btnHarfRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHarfRight.Image = CType(resources.GetObject("btnHarfRight.Image"), System.Drawing.Image)
        Me.btnHarfRight.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHarfRight.Name = "btnHarfRight"
        Me.btnHarfRight.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnHarfRight.Text = "右へ1/2スクロール"
        '
        'btnNewPosition
        '
        Me.btnNewPosition.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNewPosition.Image = CType(resources.GetObject("btnNewPosition.Image"), System.Drawing.Image)
        Me.btnNewPosition.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewPosition.Name = "btnNewPosition"
        Me.btnNewPosition.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnNewPosition.Text = "終了位置"
        '
        'btnRecordStart
        '
        Me.btnRecordStart.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRecordStart.Image = CType(resources.GetObject("btnRecordStart.Image"), System.Drawing.Image)
        Me.btnRecordStart.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRecordStart.Name = "btnRecordStart"
        Me.btnRecordStart.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnRecordStart.Text = "読出し開始"
        '
        'btnRecordStop
        '
        Me.btnRecordStop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRecordStop.Image = CType(resources.GetObject("btnRecordStop.Image"), System.Drawing.Image)
        Me.btnRecordStop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRecordStop.Name = "btnRecordStop"
        Me.btnRecordStop.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnRecordStop.Text = "読出し停止"
        '
        'btnZoomIn
        '
        Me.btnZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnZoomIn.Image = CType(resources.GetObject("btnZoomIn.Image"), System.Drawing.Image)
        Me.btnZoomIn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnZoomIn.Name = "btnZoomIn"
        Me.btnZoomIn.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnZoomIn.Text = "ズームイン"
        '
        'btnZoomOut
        '
        Me.btnZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnZoomOut.Image = CType(resources.GetObject("btnZoomOut.Image"), System.Drawing.Image)
        Me.btnZoomOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnZoomOut.Name = "btnZoomOut"
        Me.btnZoomOut.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnZoomOut.Text = "ズームアウト"
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnUndo.Text = "元に戻す"
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Image = CType(resources.GetObject("btnRedo.Image"), System.Drawing.Image)
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(STARTOFSCALEPARAM, 22)
        Me.btnRedo.Text = "やり直し"
        '
        'cmbTimeScale
        '
        Me.cmbTimeScale.Items.AddRange(New Object() {"1分", "2分", "10分", "1時間", "2時間", "12時間", "24時間", "全データ", "自動"})
        Me.cmbTimeScale.MaxDropDownItems = 9
        Me.cmbTimeScale.Name = "cmbTimeScale"
        Me.cmbTimeScale.Size = New System.Drawing.Size(75, 25)
        Me.cmbTimeScale.Text = "全データ"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.IsSplitterFixed = True
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(LabelTime6)
        Me.SplitContainer2.Panel1.Controls.Add(Me.PictureBoxArea)
        Me.SplitContainer2.Panel1.Controls.Add(LabelTime5)
        Me.SplitContainer2.Panel1.Controls.Add(LabelTime3)
        Me.SplitContainer2.Panel1.Controls.Add(LabelTime2)
        Me.SplitContainer2.Panel1.Controls.Add(LabelTime4)
        Me.SplitContainer2.Panel1.Controls.Add(LabelTime1)
        Me.SplitContainer2.Panel1.Controls.Add(LabelTime7)
        Me.SplitContainer2.Panel1.Controls.Add(LabelTimeBand)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale110)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale210)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint211)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint210)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint209)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint208)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint207)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint206)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint205)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint204)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint203)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint202)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint201)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint111)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint110)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint109)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint108)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint107)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint106)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint105)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint104)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint103)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint102)
        Me.SplitContainer2.Panel2.Controls.Add(LabelPoint101)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale202)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale203)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale204)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale205)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale206)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale207)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale208)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale209)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale201)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale102)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale103)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale104)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale105)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale106)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale107)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale108)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale109)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale101)
        Me.SplitContainer2.Panel2.Controls.Add(LabelLine2)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale111)
        Me.SplitContainer2.Panel2.Controls.Add(LabelLine1)
        Me.SplitContainer2.Panel2.Controls.Add(LabelScale211)
        Me.SplitContainer2.Panel2.Controls.Add(LabelNowTime)
        Me.SplitContainer2.Panel2.Controls.Add(LabelToday)
        Me.SplitContainer2.Panel2.Controls.Add(Label2)
        Me.SplitContainer2.Size = New System.Drawing.Size(803, 226)
        Me.SplitContainer2.SplitterDistance = 675
        Me.SplitContainer2.SplitterWidth = 2
        Me.SplitContainer2.TabIndex = 0
        '
        'LabelTime6
        '
        LabelTime6.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        LabelTime6.AutoSize = True
        LabelTime6.Location = New System.Drawing.Point(547, 210)
        LabelTime6.MaximumSize = New System.Drawing.Size(0, 11)
        LabelTime6.MinimumSize = New System.Drawing.Size(45, 0)
        LabelTime6.Name = "LabelTime6"
        LabelTime6.Size = New System.Drawing.Size(45, 11)
        LabelTime6.TabIndex = 58
        '
        'PictureBoxArea
        '
        Me.PictureBoxArea.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        Me.PictureBoxArea.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureBoxArea.Location = New System.Drawing.Point(3, 0)
        Me.PictureBoxArea.Name = "PictureBoxArea"
        Me.PictureBoxArea.Size = New System.Drawing.Size(669, 208)
        Me.PictureBoxArea.TabIndex = 50
        Me.PictureBoxArea.TabStop = False
        '
        'LabelTime5
        '
        LabelTime5.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        LabelTime5.AutoSize = True
        LabelTime5.Location = New System.Drawing.Point(468, 210)
        LabelTime5.MaximumSize = New System.Drawing.Size(0, 11)
        LabelTime5.MinimumSize = New System.Drawing.Size(45, 0)
        LabelTime5.Name = "LabelTime5"
        LabelTime5.Size = New System.Drawing.Size(45, 11)
        LabelTime5.TabIndex = 57
        '
        'LabelTime3
        '
        LabelTime3.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        LabelTime3.AutoSize = True
        LabelTime3.Location = New System.Drawing.Point(247, 210)
        LabelTime3.MaximumSize = New System.Drawing.Size(0, 11)
        LabelTime3.MinimumSize = New System.Drawing.Size(45, 0)
        LabelTime3.Name = "LabelTime3"
        LabelTime3.Size = New System.Drawing.Size(45, 11)
        LabelTime3.TabIndex = 56
        '
        'LabelTime2
        '
        LabelTime2.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        LabelTime2.AutoSize = True
        LabelTime2.Location = New System.Drawing.Point(118, 210)
        LabelTime2.MaximumSize = New System.Drawing.Size(0, 11)
        LabelTime2.MinimumSize = New System.Drawing.Size(45, 0)
        LabelTime2.Name = "LabelTime2"
        LabelTime2.Size = New System.Drawing.Size(45, 11)
        LabelTime2.TabIndex = 55
        '
        'LabelTime4
        '
        LabelTime4.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        LabelTime4.AutoSize = True
        LabelTime4.Location = New System.Drawing.Point(358, 210)
        LabelTime4.MaximumSize = New System.Drawing.Size(0, 11)
        LabelTime4.MinimumSize = New System.Drawing.Size(45, 0)
        LabelTime4.Name = "LabelTime4"
        LabelTime4.Size = New System.Drawing.Size(45, 11)
        LabelTime4.TabIndex = 53
        '
        'LabelTime1
        '
        LabelTime1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        LabelTime1.AutoSize = True
        LabelTime1.Location = New System.Drawing.Point(9, 210)
        LabelTime1.MaximumSize = New System.Drawing.Size(0, 11)
        LabelTime1.MinimumSize = New System.Drawing.Size(45, 0)
        LabelTime1.Name = "LabelTime1"
        LabelTime1.Size = New System.Drawing.Size(45, 11)
        LabelTime1.TabIndex = 52
        '
        'LabelTime7
        '
        LabelTime7.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelTime7.AutoSize = True
        LabelTime7.Location = New System.Drawing.Point(605, 210)
        LabelTime7.MaximumSize = New System.Drawing.Size(0, 11)
        LabelTime7.MinimumSize = New System.Drawing.Size(60, 0)
        LabelTime7.Name = "LabelTime7"
        LabelTime7.Size = New System.Drawing.Size(60, 11)
        LabelTime7.TabIndex = 54
        LabelTime7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LabelTimeBand
        '
        LabelTimeBand.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelTimeBand.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelTimeBand.Location = New System.Drawing.Point(3, 207)
        LabelTimeBand.MinimumSize = New System.Drawing.Size(610, 17)
        LabelTimeBand.Name = "LabelTimeBand"
        LabelTimeBand.Size = New System.Drawing.Size(669, 17)
        LabelTimeBand.TabIndex = 51
        '
        'LabelScale110
        '
        LabelScale110.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale110.AutoSize = True
        LabelScale110.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale110.Location = New System.Drawing.Point(21, STARTOFSCALEPARAM)
        LabelScale110.Name = "LabelScale110"
        LabelScale110.Size = New System.Drawing.Size(37, 11)
        LabelScale110.TabIndex = 212
        LabelScale110.Text = "9000.0"
        '
        'LabelScale210
        '
        LabelScale210.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale210.AutoSize = True
        LabelScale210.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale210.Location = New System.Drawing.Point(72, STARTOFSCALEPARAM)
        LabelScale210.Name = "LabelScale210"
        LabelScale210.Size = New System.Drawing.Size(37, 11)
        LabelScale210.TabIndex = 213
        LabelScale210.Text = "9000.0"
        '
        'LabelPoint211
        '
        LabelPoint211.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint211.AutoSize = True
        LabelPoint211.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint211.Location = New System.Drawing.Point(65, 7)
        LabelPoint211.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint211.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint211.Name = "LabelPoint211"
        LabelPoint211.Size = New System.Drawing.Size(7, 2)
        LabelPoint211.TabIndex = 211
        '
        'LabelPoint210
        '
        LabelPoint210.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint210.AutoSize = True
        LabelPoint210.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint210.Location = New System.Drawing.Point(65, 26)
        LabelPoint210.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint210.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint210.Name = "LabelPoint210"
        LabelPoint210.Size = New System.Drawing.Size(7, 2)
        LabelPoint210.TabIndex = 210
        '
        'LabelPoint209
        '
        LabelPoint209.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint209.AutoSize = True
        LabelPoint209.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint209.Location = New System.Drawing.Point(65, 45)
        LabelPoint209.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint209.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint209.Name = "LabelPoint209"
        LabelPoint209.Size = New System.Drawing.Size(7, 2)
        LabelPoint209.TabIndex = 209
        '
        'LabelPoint208
        '
        LabelPoint208.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint208.AutoSize = True
        LabelPoint208.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint208.Location = New System.Drawing.Point(65, 64)
        LabelPoint208.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint208.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint208.Name = "LabelPoint208"
        LabelPoint208.Size = New System.Drawing.Size(7, 2)
        LabelPoint208.TabIndex = 208
        '
        'LabelPoint207
        '
        LabelPoint207.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint207.AutoSize = True
        LabelPoint207.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint207.Location = New System.Drawing.Point(65, 83)
        LabelPoint207.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint207.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint207.Name = "LabelPoint207"
        LabelPoint207.Size = New System.Drawing.Size(7, 2)
        LabelPoint207.TabIndex = 207
        '
        'LabelPoint206
        '
        LabelPoint206.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint206.AutoSize = True
        LabelPoint206.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint206.Location = New System.Drawing.Point(65, 102)
        LabelPoint206.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint206.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint206.Name = "LabelPoint206"
        LabelPoint206.Size = New System.Drawing.Size(7, 2)
        LabelPoint206.TabIndex = 206
        '
        'LabelPoint205
        '
        LabelPoint205.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint205.AutoSize = True
        LabelPoint205.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint205.Location = New System.Drawing.Point(65, 121)
        LabelPoint205.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint205.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint205.Name = "LabelPoint205"
        LabelPoint205.Size = New System.Drawing.Size(7, 2)
        LabelPoint205.TabIndex = 205
        '
        'LabelPoint204
        '
        LabelPoint204.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint204.AutoSize = True
        LabelPoint204.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint204.Location = New System.Drawing.Point(65, 140)
        LabelPoint204.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint204.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint204.Name = "LabelPoint204"
        LabelPoint204.Size = New System.Drawing.Size(7, 2)
        LabelPoint204.TabIndex = 204
        '
        'LabelPoint203
        '
        LabelPoint203.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint203.AutoSize = True
        LabelPoint203.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint203.Location = New System.Drawing.Point(65, 159)
        LabelPoint203.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint203.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint203.Name = "LabelPoint203"
        LabelPoint203.Size = New System.Drawing.Size(7, 2)
        LabelPoint203.TabIndex = 203
        '
        'LabelPoint202
        '
        LabelPoint202.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint202.AutoSize = True
        LabelPoint202.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint202.Location = New System.Drawing.Point(65, 178)
        LabelPoint202.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint202.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint202.Name = "LabelPoint202"
        LabelPoint202.Size = New System.Drawing.Size(7, 2)
        LabelPoint202.TabIndex = 202
        '
        'LabelPoint201
        '
        LabelPoint201.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint201.AutoSize = True
        LabelPoint201.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint201.Location = New System.Drawing.Point(65, 198)
        LabelPoint201.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint201.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint201.Name = "LabelPoint201"
        LabelPoint201.Size = New System.Drawing.Size(7, 2)
        LabelPoint201.TabIndex = 201
        '
        'LabelPoint111
        '
        LabelPoint111.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint111.AutoSize = True
        LabelPoint111.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint111.Location = New System.Drawing.Point(14, 7)
        LabelPoint111.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint111.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint111.Name = "LabelPoint111"
        LabelPoint111.Size = New System.Drawing.Size(7, 2)
        LabelPoint111.TabIndex = 200
        '
        'LabelPoint110
        '
        LabelPoint110.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint110.AutoSize = True
        LabelPoint110.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint110.Location = New System.Drawing.Point(14, 26)
        LabelPoint110.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint110.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint110.Name = "LabelPoint110"
        LabelPoint110.Size = New System.Drawing.Size(7, 2)
        LabelPoint110.TabIndex = 199
        '
        'LabelPoint109
        '
        LabelPoint109.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint109.AutoSize = True
        LabelPoint109.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint109.Location = New System.Drawing.Point(14, 45)
        LabelPoint109.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint109.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint109.Name = "LabelPoint109"
        LabelPoint109.Size = New System.Drawing.Size(7, 2)
        LabelPoint109.TabIndex = 198
        '
        'LabelPoint108
        '
        LabelPoint108.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint108.AutoSize = True
        LabelPoint108.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint108.Location = New System.Drawing.Point(14, 64)
        LabelPoint108.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint108.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint108.Name = "LabelPoint108"
        LabelPoint108.Size = New System.Drawing.Size(7, 2)
        LabelPoint108.TabIndex = 197
        '
        'LabelPoint107
        '
        LabelPoint107.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint107.AutoSize = True
        LabelPoint107.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint107.Location = New System.Drawing.Point(14, 83)
        LabelPoint107.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint107.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint107.Name = "LabelPoint107"
        LabelPoint107.Size = New System.Drawing.Size(7, 2)
        LabelPoint107.TabIndex = 196
        '
        'LabelPoint106
        '
        LabelPoint106.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint106.AutoSize = True
        LabelPoint106.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint106.Location = New System.Drawing.Point(14, 102)
        LabelPoint106.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint106.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint106.Name = "LabelPoint106"
        LabelPoint106.Size = New System.Drawing.Size(7, 2)
        LabelPoint106.TabIndex = 195
        '
        'LabelPoint105
        '
        LabelPoint105.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint105.AutoSize = True
        LabelPoint105.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint105.Location = New System.Drawing.Point(14, 121)
        LabelPoint105.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint105.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint105.Name = "LabelPoint105"
        LabelPoint105.Size = New System.Drawing.Size(7, 2)
        LabelPoint105.TabIndex = 194
        '
        'LabelPoint104
        '
        LabelPoint104.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint104.AutoSize = True
        LabelPoint104.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint104.Location = New System.Drawing.Point(14, 140)
        LabelPoint104.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint104.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint104.Name = "LabelPoint104"
        LabelPoint104.Size = New System.Drawing.Size(7, 2)
        LabelPoint104.TabIndex = 193
        '
        'LabelPoint103
        '
        LabelPoint103.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint103.AutoSize = True
        LabelPoint103.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint103.Location = New System.Drawing.Point(14, 159)
        LabelPoint103.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint103.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint103.Name = "LabelPoint103"
        LabelPoint103.Size = New System.Drawing.Size(7, 2)
        LabelPoint103.TabIndex = 192
        '
        'LabelPoint102
        '
        LabelPoint102.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint102.AutoSize = True
        LabelPoint102.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint102.Location = New System.Drawing.Point(14, 178)
        LabelPoint102.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint102.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint102.Name = "LabelPoint102"
        LabelPoint102.Size = New System.Drawing.Size(7, 2)
        LabelPoint102.TabIndex = 191
        '
        'LabelPoint101
        '
        LabelPoint101.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelPoint101.AutoSize = True
        LabelPoint101.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelPoint101.Location = New System.Drawing.Point(14, 198)
        LabelPoint101.MaximumSize = New System.Drawing.Size(2, 2)
        LabelPoint101.MinimumSize = New System.Drawing.Size(7, 2)
        LabelPoint101.Name = "LabelPoint101"
        LabelPoint101.Size = New System.Drawing.Size(7, 2)
        LabelPoint101.TabIndex = 190
        '
        'LabelScale202
        '
        LabelScale202.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale202.AutoSize = True
        LabelScale202.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale202.Location = New System.Drawing.Point(72, 175)
        LabelScale202.Name = "LabelScale202"
        LabelScale202.Size = New System.Drawing.Size(37, 11)
        LabelScale202.TabIndex = 189
        LabelScale202.Text = "1000.0"
        '
        'LabelScale203
        '
        LabelScale203.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale203.AutoSize = True
        LabelScale203.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale203.Location = New System.Drawing.Point(72, 156)
        LabelScale203.Name = "LabelScale203"
        LabelScale203.Size = New System.Drawing.Size(37, 11)
        LabelScale203.TabIndex = 188
        LabelScale203.Text = "2000.0"
        '
        'LabelScale204
        '
        LabelScale204.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale204.AutoSize = True
        LabelScale204.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale204.Location = New System.Drawing.Point(72, 137)
        LabelScale204.Name = "LabelScale204"
        LabelScale204.Size = New System.Drawing.Size(37, 11)
        LabelScale204.TabIndex = 187
        LabelScale204.Text = "3000.0"
        '
        'LabelScale205
        '
        LabelScale205.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale205.AutoSize = True
        LabelScale205.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale205.Location = New System.Drawing.Point(72, 118)
        LabelScale205.Name = "LabelScale205"
        LabelScale205.Size = New System.Drawing.Size(37, 11)
        LabelScale205.TabIndex = 186
        LabelScale205.Text = "4000.0"
        '
        'LabelScale206
        '
        LabelScale206.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale206.AutoSize = True
        LabelScale206.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale206.Location = New System.Drawing.Point(72, 99)
        LabelScale206.Name = "LabelScale206"
        LabelScale206.Size = New System.Drawing.Size(37, 11)
        LabelScale206.TabIndex = 185
        LabelScale206.Text = "5000.0"
        '
        'LabelScale207
        '
        LabelScale207.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale207.AutoSize = True
        LabelScale207.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale207.Location = New System.Drawing.Point(72, 80)
        LabelScale207.Name = "LabelScale207"
        LabelScale207.Size = New System.Drawing.Size(37, 11)
        LabelScale207.TabIndex = 184
        LabelScale207.Text = "6000.0"
        '
        'LabelScale208
        '
        LabelScale208.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale208.AutoSize = True
        LabelScale208.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale208.Location = New System.Drawing.Point(72, 61)
        LabelScale208.Name = "LabelScale208"
        LabelScale208.Size = New System.Drawing.Size(37, 11)
        LabelScale208.TabIndex = 183
        LabelScale208.Text = "7000.0"
        '
        'LabelScale209
        '
        LabelScale209.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale209.AutoSize = True
        LabelScale209.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale209.Location = New System.Drawing.Point(72, 42)
        LabelScale209.Name = "LabelScale209"
        LabelScale209.Size = New System.Drawing.Size(37, 11)
        LabelScale209.TabIndex = 182
        LabelScale209.Text = "8000.0"
        '
        'LabelScale201
        '
        LabelScale201.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale201.AutoSize = True
        LabelScale201.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale201.Location = New System.Drawing.Point(72, 194)
        LabelScale201.MaximumSize = New System.Drawing.Size(0, 11)
        LabelScale201.Name = "LabelScale201"
        LabelScale201.Size = New System.Drawing.Size(19, 11)
        LabelScale201.TabIndex = 181
        LabelScale201.Text = "0.0"
        '
        'LabelScale102
        '
        LabelScale102.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale102.AutoSize = True
        LabelScale102.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale102.Location = New System.Drawing.Point(21, 175)
        LabelScale102.Name = "LabelScale102"
        LabelScale102.Size = New System.Drawing.Size(37, 11)
        LabelScale102.TabIndex = 180
        LabelScale102.Text = "1000.0"
        '
        'LabelScale103
        '
        LabelScale103.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale103.AutoSize = True
        LabelScale103.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale103.Location = New System.Drawing.Point(21, 156)
        LabelScale103.Name = "LabelScale103"
        LabelScale103.Size = New System.Drawing.Size(37, 11)
        LabelScale103.TabIndex = 179
        LabelScale103.Text = "2000.0"
        '
        'LabelScale104
        '
        LabelScale104.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale104.AutoSize = True
        LabelScale104.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale104.Location = New System.Drawing.Point(21, 137)
        LabelScale104.Name = "LabelScale104"
        LabelScale104.Size = New System.Drawing.Size(37, 11)
        LabelScale104.TabIndex = 178
        LabelScale104.Text = "3000.0"
        '
        'LabelScale105
        '
        LabelScale105.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale105.AutoSize = True
        LabelScale105.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale105.Location = New System.Drawing.Point(21, 118)
        LabelScale105.Name = "LabelScale105"
        LabelScale105.Size = New System.Drawing.Size(37, 11)
        LabelScale105.TabIndex = 177
        LabelScale105.Text = "4000.0"
        '
        'LabelScale106
        '
        LabelScale106.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale106.AutoSize = True
        LabelScale106.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale106.Location = New System.Drawing.Point(21, 99)
        LabelScale106.Name = "LabelScale106"
        LabelScale106.Size = New System.Drawing.Size(37, 11)
        LabelScale106.TabIndex = 176
        LabelScale106.Text = "5000.0"
        '
        'LabelScale107
        '
        LabelScale107.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale107.AutoSize = True
        LabelScale107.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale107.Location = New System.Drawing.Point(21, 80)
        LabelScale107.Name = "LabelScale107"
        LabelScale107.Size = New System.Drawing.Size(37, 11)
        LabelScale107.TabIndex = 175
        LabelScale107.Text = "6000.0"
        '
        'LabelScale108
        '
        LabelScale108.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale108.AutoSize = True
        LabelScale108.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale108.Location = New System.Drawing.Point(21, 61)
        LabelScale108.Name = "LabelScale108"
        LabelScale108.Size = New System.Drawing.Size(37, 11)
        LabelScale108.TabIndex = 174
        LabelScale108.Text = "7000.0"
        '
        'LabelScale109
        '
        LabelScale109.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale109.AutoSize = True
        LabelScale109.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale109.Location = New System.Drawing.Point(21, 42)
        LabelScale109.Name = "LabelScale109"
        LabelScale109.Size = New System.Drawing.Size(37, 11)
        LabelScale109.TabIndex = 173
        LabelScale109.Text = "8000.0"
        '
        'LabelScale101
        '
        LabelScale101.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale101.AutoSize = True
        LabelScale101.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale101.Location = New System.Drawing.Point(21, 194)
        LabelScale101.MaximumSize = New System.Drawing.Size(0, 11)
        LabelScale101.Name = "LabelScale101"
        LabelScale101.Size = New System.Drawing.Size(19, 11)
        LabelScale101.TabIndex = 172
        LabelScale101.Text = "0.0"
        '
        'LabelLine2
        '
        LabelLine2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelLine2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelLine2.Location = New System.Drawing.Point(64, 6)
        LabelLine2.Name = "LabelLine2"
        LabelLine2.Size = New System.Drawing.Size(1, 195)
        LabelLine2.TabIndex = 170
        '
        'LabelScale111
        '
        LabelScale111.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale111.AutoSize = True
        LabelScale111.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale111.Location = New System.Drawing.Point(21, 4)
        LabelScale111.Name = "LabelScale111"
        LabelScale111.Size = New System.Drawing.Size(37, 11)
        LabelScale111.TabIndex = 169
        LabelScale111.Text = "9999.9"
        '
        'LabelLine1
        '
        LabelLine1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelLine1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        LabelLine1.Location = New System.Drawing.Point(13, 6)
        LabelLine1.Name = "LabelLine1"
        LabelLine1.Size = New System.Drawing.Size(1, 195)
        LabelLine1.TabIndex = 168
        '
        'LabelScale211
        '
        LabelScale211.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelScale211.AutoSize = True
        LabelScale211.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        LabelScale211.Location = New System.Drawing.Point(72, 4)
        LabelScale211.Name = "LabelScale211"
        LabelScale211.Size = New System.Drawing.Size(37, 11)
        LabelScale211.TabIndex = 171
        LabelScale211.Text = "9999.9"
        '
        'LabelNowTime
        '
        LabelNowTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelNowTime.AutoSize = True
        LabelNowTime.Location = New System.Drawing.Point(71, 209)
        LabelNowTime.MaximumSize = New System.Drawing.Size(0, 11)
        LabelNowTime.Name = "LabelNowTime"
        LabelNowTime.Size = New System.Drawing.Size(45, 11)
        LabelNowTime.TabIndex = 166
        LabelNowTime.Text = "17:04:20"
        '
        'LabelToday
        '
        LabelToday.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        LabelToday.AutoSize = True
        LabelToday.Location = New System.Drawing.Point(3, 209)
        LabelToday.MaximumSize = New System.Drawing.Size(0, 11)
        LabelToday.Name = "LabelToday"
        LabelToday.Size = New System.Drawing.Size(65, 11)
        LabelToday.TabIndex = 167
        LabelToday.Text = "2006/07/19"
        '
        'Label2
        '
        Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Label2.AutoSize = True
        Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Label2.Location = New System.Drawing.Point(0, 206)
        Label2.MinimumSize = New System.Drawing.Size(122, 17)
        Label2.Name = "Label2"
        Label2.Size = New System.Drawing.Size(122, 17)
        Label2.TabIndex = 165
        Label2.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop16)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop15)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop14)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop13)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop12)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop11)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop10)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop9)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop8)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop7)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop6)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop5)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop4)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop2)
        Me.SplitContainer1.Panel1.Controls.Add(Me.DegitalLoop1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Size = New System.Drawing.Size(803, 325)
        Me.SplitContainer1.SplitterDistance = 95
        Me.SplitContainer1.TabIndex = 175
        '
        'DegitalLoop16
        '
        Me.DegitalLoop16.Location = New System.Drawing.Point(702, 48)
        Me.DegitalLoop16.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop16.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop16.Name = "DegitalLoop16"
        Me.DegitalLoop16.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop16.TabIndex = 15
        Me.DegitalLoop16.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop16.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop16.TrendNo = 0
        Me.DegitalLoop16.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop16.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop16.TrendValue = Nothing
        Me.DegitalLoop16.TrendVisible = True
        '
        'DegitalLoop15
        '
        Me.DegitalLoop15.Location = New System.Drawing.Point(602, 48)
        Me.DegitalLoop15.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop15.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop15.Name = "DegitalLoop15"
        Me.DegitalLoop15.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop15.TabIndex = 14
        Me.DegitalLoop15.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop15.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop15.TrendNo = 0
        Me.DegitalLoop15.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop15.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop15.TrendValue = Nothing
        Me.DegitalLoop15.TrendVisible = True
        '
        'DegitalLoop14
        '
        Me.DegitalLoop14.Location = New System.Drawing.Point(502, 48)
        Me.DegitalLoop14.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop14.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop14.Name = "DegitalLoop14"
        Me.DegitalLoop14.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop14.TabIndex = 13
        Me.DegitalLoop14.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop14.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop14.TrendNo = 0
        Me.DegitalLoop14.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop14.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop14.TrendValue = Nothing
        Me.DegitalLoop14.TrendVisible = True
        '
        'DegitalLoop13
        '
        Me.DegitalLoop13.Location = New System.Drawing.Point(402, 48)
        Me.DegitalLoop13.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop13.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop13.Name = "DegitalLoop13"
        Me.DegitalLoop13.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop13.TabIndex = 12
        Me.DegitalLoop13.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop13.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop13.TrendNo = 0
        Me.DegitalLoop13.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop13.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop13.TrendValue = Nothing
        Me.DegitalLoop13.TrendVisible = True
        '
        'DegitalLoop12
        '
        Me.DegitalLoop12.Location = New System.Drawing.Point(302, 48)
        Me.DegitalLoop12.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop12.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop12.Name = "DegitalLoop12"
        Me.DegitalLoop12.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop12.TabIndex = 11
        Me.DegitalLoop12.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop12.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop12.TrendNo = 0
        Me.DegitalLoop12.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop12.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop12.TrendValue = Nothing
        Me.DegitalLoop12.TrendVisible = True
        '
        'DegitalLoop11
        '
        Me.DegitalLoop11.Location = New System.Drawing.Point(202, 48)
        Me.DegitalLoop11.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop11.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop11.Name = "DegitalLoop11"
        Me.DegitalLoop11.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop11.TabIndex = 10
        Me.DegitalLoop11.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop11.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop11.TrendNo = 0
        Me.DegitalLoop11.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop11.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop11.TrendValue = Nothing
        Me.DegitalLoop11.TrendVisible = True
        '
        'DegitalLoop10
        '
        Me.DegitalLoop10.Location = New System.Drawing.Point(102, 48)
        Me.DegitalLoop10.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop10.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop10.Name = "DegitalLoop10"
        Me.DegitalLoop10.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop10.TabIndex = 9
        Me.DegitalLoop10.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop10.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop10.TrendNo = 0
        Me.DegitalLoop10.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop10.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop10.TrendValue = Nothing
        Me.DegitalLoop10.TrendVisible = True
        '
        'DegitalLoop9
        '
        Me.DegitalLoop9.Location = New System.Drawing.Point(2, 48)
        Me.DegitalLoop9.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop9.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop9.Name = "DegitalLoop9"
        Me.DegitalLoop9.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop9.TabIndex = 8
        Me.DegitalLoop9.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop9.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop9.TrendNo = 0
        Me.DegitalLoop9.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop9.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop9.TrendValue = Nothing
        Me.DegitalLoop9.TrendVisible = True
        '
        'DegitalLoop8
        '
        Me.DegitalLoop8.Location = New System.Drawing.Point(702, 3)
        Me.DegitalLoop8.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop8.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop8.Name = "DegitalLoop8"
        Me.DegitalLoop8.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop8.TabIndex = 7
        Me.DegitalLoop8.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop8.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop8.TrendNo = 0
        Me.DegitalLoop8.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop8.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop8.TrendValue = Nothing
        Me.DegitalLoop8.TrendVisible = True
        '
        'DegitalLoop7
        '
        Me.DegitalLoop7.Location = New System.Drawing.Point(602, 3)
        Me.DegitalLoop7.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop7.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop7.Name = "DegitalLoop7"
        Me.DegitalLoop7.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop7.TabIndex = 6
        Me.DegitalLoop7.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop7.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop7.TrendNo = 0
        Me.DegitalLoop7.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop7.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop7.TrendValue = Nothing
        Me.DegitalLoop7.TrendVisible = True
        '
        'DegitalLoop6
        '
        Me.DegitalLoop6.Location = New System.Drawing.Point(502, 3)
        Me.DegitalLoop6.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop6.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop6.Name = "DegitalLoop6"
        Me.DegitalLoop6.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop6.TabIndex = 5
        Me.DegitalLoop6.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop6.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop6.TrendNo = 0
        Me.DegitalLoop6.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop6.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop6.TrendValue = Nothing
        Me.DegitalLoop6.TrendVisible = True
        '
        'DegitalLoop5
        '
        Me.DegitalLoop5.Location = New System.Drawing.Point(402, 3)
        Me.DegitalLoop5.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop5.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop5.Name = "DegitalLoop5"
        Me.DegitalLoop5.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop5.TabIndex = 4
        Me.DegitalLoop5.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop5.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop5.TrendNo = 0
        Me.DegitalLoop5.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop5.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop5.TrendValue = Nothing
        Me.DegitalLoop5.TrendVisible = True
        '
        'DegitalLoop4
        '
        Me.DegitalLoop4.Location = New System.Drawing.Point(302, 3)
        Me.DegitalLoop4.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop4.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop4.Name = "DegitalLoop4"
        Me.DegitalLoop4.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop4.TabIndex = 3
        Me.DegitalLoop4.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop4.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop4.TrendNo = 0
        Me.DegitalLoop4.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop4.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop4.TrendValue = Nothing
        Me.DegitalLoop4.TrendVisible = True
        '
        'DegitalLoop3
        '
        Me.DegitalLoop3.Location = New System.Drawing.Point(202, 3)
        Me.DegitalLoop3.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop3.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop3.Name = "DegitalLoop3"
        Me.DegitalLoop3.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop3.TabIndex = 2
        Me.DegitalLoop3.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop3.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop3.TrendNo = 0
        Me.DegitalLoop3.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop3.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop3.TrendValue = Nothing
        Me.DegitalLoop3.TrendVisible = True
        '
        'DegitalLoop2
        '
        Me.DegitalLoop2.Location = New System.Drawing.Point(102, 3)
        Me.DegitalLoop2.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop2.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop2.Name = "DegitalLoop2"
        Me.DegitalLoop2.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop2.TabIndex = 1
        Me.DegitalLoop2.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop2.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop2.TrendNo = 0
        Me.DegitalLoop2.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop2.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop2.TrendValue = Nothing
        Me.DegitalLoop2.TrendVisible = True
        '
        'DegitalLoop1
        '
        Me.DegitalLoop1.Location = New System.Drawing.Point(2, 3)
        Me.DegitalLoop1.LoopNum = DigitalLoop.DigitalLoop.LoopNo.NONE
        Me.DegitalLoop1.Margin = New System.Windows.Forms.Padding(0, 1, 1, 1)
        Me.DegitalLoop1.Name = "DegitalLoop1"
        Me.DegitalLoop1.Size = New System.Drawing.Size(99, STARTOFTRENDSETTING)
        Me.DegitalLoop1.TabIndex = 0
        Me.DegitalLoop1.TrendColor = System.Drawing.Color.Empty
        Me.DegitalLoop1.TrendMode = DigitalLoop.DigitalLoop.TrendModes.COLOR
        Me.DegitalLoop1.TrendNo = 0
        Me.DegitalLoop1.TrendScale = DigitalLoop.DigitalLoop.TrendScales.COLOR
        Me.DegitalLoop1.TrendType = DigitalLoop.DigitalLoop.TrendTypes.Colors
        Me.DegitalLoop1.TrendValue = Nothing
        Me.DegitalLoop1.TrendVisible = True
        '
        'TrendGraph
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "TrendGraph"
        Me.Size = New System.Drawing.Size(803, 325)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel1.PerformLayout()
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        Me.SplitContainer2.Panel2.PerformLayout()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.PictureBoxArea, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
