Partial Public Class TrendGraph
    Inherits System.Windows.Forms.UserControl

#Region "初期化"
    ''' <summary>
    ''' Time spans of cmbTimeScale entries 0 to 6 in seconds (1 min, 2 min, 10 min, 1 h, 2 h, 12 h,
    ''' 24 h). Entry 7 shows all data and entry 8 picks the smallest of these spans that holds all
    ''' data.
    ''' </summary>
    Private ReadOnly TIMESCALESEC() As Integer = {60, 120, 600, 3600, 7200, 43200, 86400}
    Private Const TIMESCALE_ALL As Integer = 7
    Private Const TIMESCALE_AUTO As Integer = 8

    '表示履歴(元に戻す/やり直し用)の表示開始時刻と終了時刻
    Private _EditView As New List(Of String())

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' The designer leaves the tool strip undocked under the fill-docked split container; docked at the top it
        ' docks before the split container (added before it) fills the rest, so it shows above the graph.
        ToolStrip1.Dock = DockStyle.Top

        Dim i As Integer

        'デジタルループ 0-2 = ループ1 PV/SV/MV, 3-5 = ループ2 PV/SV/MV
        _degitalloop = New DigitalLoop.DigitalLoop() {DegitalLoop1, DegitalLoop2, DegitalLoop3, DegitalLoop4, _
                                                      DegitalLoop5, DegitalLoop6, DegitalLoop7, DegitalLoop8, _
                                                      DegitalLoop9, DegitalLoop10, DegitalLoop11, DegitalLoop12, _
                                                      DegitalLoop13, DegitalLoop14, DegitalLoop15, DegitalLoop16}
        For i = 0 To 15
            _degitalloop(i).TrendNo = i + 1
            If i < 6 Then
                If i < 3 Then
                    _degitalloop(i).LoopNum = DigitalLoop.DigitalLoop.LoopNo.Loop1
                    _degitalloop(i).TrendScale = DigitalLoop.DigitalLoop.TrendScales.A
                Else
                    _degitalloop(i).LoopNum = DigitalLoop.DigitalLoop.LoopNo.Loop2
                    _degitalloop(i).TrendScale = DigitalLoop.DigitalLoop.TrendScales.B
                End If
                _degitalloop(i).TrendType = CType(i Mod 3, DigitalLoop.DigitalLoop.TrendTypes)
            End If
            AddHandler _degitalloop(i).ChangeToRefresh, AddressOf DegitalLoop_ChangeToRefresh
        Next

        'スケール線(0,1)とスケール値(2,3)のラベル 各11本 index 0 = 下端の値
        _lbl = New Label()() { _
            New Label() {LabelPoint101, LabelPoint102, LabelPoint103, LabelPoint104, LabelPoint105, LabelPoint106, _
                         LabelPoint107, LabelPoint108, LabelPoint109, LabelPoint110, LabelPoint111}, _
            New Label() {LabelPoint201, LabelPoint202, LabelPoint203, LabelPoint204, LabelPoint205, LabelPoint206, _
                         LabelPoint207, LabelPoint208, LabelPoint209, LabelPoint210, LabelPoint211}, _
            New Label() {LabelScale101, LabelScale102, LabelScale103, LabelScale104, LabelScale105, LabelScale106, _
                         LabelScale107, LabelScale108, LabelScale109, LabelScale110, LabelScale111}, _
            New Label() {LabelScale201, LabelScale202, LabelScale203, LabelScale204, LabelScale205, LabelScale206, _
                         LabelScale207, LabelScale208, LabelScale209, LabelScale210, LabelScale211}}
        _lblTime = New Label() {LabelTime1, LabelTime2, LabelTime3, LabelTime4, LabelTime5, LabelTime6, LabelTime7}

        'データ領域
        ReDim _Graphdata(15)
        For i = 0 To 15
            _Graphdata(i) = New structGraphdata() {}
        Next
        ReDim TuningData(5)
        ReDim _ScaleMax(15)
        ReDim _ScaleMin(15)
        ReDim _DecimalPoint(15)
        ReDim saveScaleMax(1)
        ReDim saveScaleMin(1)
        saveScaleMax(0) = 100
        saveScaleMax(1) = 100
        scaleNum = New DigitalLoop.DigitalLoop.TrendScales() {DigitalLoop.DigitalLoop.TrendScales.A, DigitalLoop.DigitalLoop.TrendScales.B}
        _ScaleMinMax.ScaleMin = New Integer() {0, 0}
        _ScaleMinMax.ScaleMax = New Integer() {100, 100}
        _ScaleMinMax.DecimalPoint = New Integer() {0, 0}
        ReDim _CustomColors(15)
        For i = 0 To 15
            _CustomColors(i) = &HFFFFFF
        Next
        ReDim arrayEditNum(0)

        '背景色変更メニュー
        Dim menu As New ContextMenuStrip()
        Dim item As New ToolStripMenuItem("Background colour...")
        item.Name = "chg_color"
        menu.Items.Add(item)
        AddHandler menu.ItemClicked, AddressOf PictureBoxArea_ItemClick
        AddHandler menu.Closed, AddressOf PictureBoxArea_Close
        PictureBoxArea.ContextMenuStrip = menu

        '記録中
        GraphDataLoadFlg = True
        btnRecordStart.Enabled = False
        btnRecordStop.Enabled = True

        'データ待ち
        iniBool = True
        GraphDataCount = 0
        GraphDrawCount = 0
        startgraph()
        _StartTime = graphStartTime
        _EndTime = graphStartTime
        timeScale = TIMESCALE_ALL
        ChangeTimeScale()

        DispUpdate()
        ResetEditNumber()
        cmbTimeScale.SelectedIndex = TIMESCALE_ALL

    End Sub
#End Region

#Region "プロパティ"
    ''' <summary>
    ''' One sample of one series. Reading past the end returns an empty sample (GetTime Nothing);
    ''' writing past the end lengthens the series.
    ''' </summary>
    Property Graphdata(ByVal series As Integer, ByVal index As Integer) As structGraphdata
        Get
            If index > UBound(_Graphdata(series)) Then
                Return New structGraphdata
            End If
            Return _Graphdata(series)(index)
        End Get
        Set(ByVal value As structGraphdata)
            If index > UBound(_Graphdata(series)) Then
                ReDim Preserve _Graphdata(series)(index)
            End If
            _Graphdata(series)(index) = value
        End Set
    End Property

    '最初のデータの時刻
    Public Property StartTime() As String
        Get
            Return _StartTime
        End Get
        Set(ByVal value As String)
            _StartTime = value
        End Set
    End Property

    '最新のデータの時刻
    Public Property EndTime() As String
        Get
            Return _EndTime
        End Get
        Set(ByVal value As String)
            _EndTime = value
        End Set
    End Property

    Public Property GraphWidth() As Long
        Get
            Return _GraphWidth
        End Get
        Set(ByVal value As Long)
            _GraphWidth = value
        End Set
    End Property

    Public Property GraphHeight() As Long
        Get
            Return _GraphHeight
        End Get
        Set(ByVal value As Long)
            _GraphHeight = value
        End Set
    End Property

    'グラフの背景色 (グラフの画像は透過なので描き直しは不要)
    Public Property PictureBoxArea_BackColor() As Color
        Get
            Return PictureBoxArea.BackColor
        End Get
        Set(ByVal value As Color)
            PictureBoxArea.BackColor = value
        End Set
    End Property

    Public WriteOnly Property TrendModeProperty(ByVal index As Integer) As DigitalLoop.DigitalLoop.TrendModes
        Set(ByVal value As DigitalLoop.DigitalLoop.TrendModes)
            _TrendMode = value
            _degitalloop(index).TrendMode = value
        End Set
    End Property

    'トレンドの線の色
    Public Property degitalloop_TrendColor(ByVal index As Integer) As Color
        Get
            Return _degitalloop(index).TrendColor
        End Get
        Set(ByVal value As Color)
            _degitalloop(index).TrendColor = value
            GraphRefresh()
        End Set
    End Property
#End Region

#Region "データ"
    ''' <summary>
    ''' Stores one polled sample (one entry per series) at position Count, shows the values in the
    ''' readouts and draws it. While recording is stopped the sample is not stored.
    ''' </summary>
    Private Sub SetTuningGraphData(ByVal Count As Integer, ByVal value() As structGraphdata)
        Dim i As Integer

        If GraphDataLoadFlg = False Then Exit Sub

        For i = 0 To UBound(value)
            Graphdata(i, Count) = value(i)
            _degitalloop(i).TrendValue = value(i).GetData
        Next
        GraphDataCount = Count
        EndTime = value(0).GetTime

        If iniBool Then
            '最初のデータ
            iniBool = False
            StartTime = value(0).GetTime
            GraphDrawCount = Count
            graphStartTime = CDate(StartTime).ToString
            ChangeTimeScale()
            GraphRefresh()
            ResetEditNumber()
        End If

        GraphDraw()
    End Sub

    ''' <summary>
    ''' Empties every series and the graph; the next sample starts a new graph.
    ''' </summary>
    Public Sub TrendClear()
        Dim i As Integer

        For i = 0 To UBound(_Graphdata)
            _Graphdata(i) = New structGraphdata() {}
        Next
        For i = 0 To UBound(_degitalloop)
            _degitalloop(i).TrendValue = ""
        Next
        GraphDataCount = 0
        GraphDrawCount = 0
        iniBool = True
        startgraph()
        StartTime = graphStartTime
        EndTime = graphStartTime
        ChangeTimeScale()
        GraphRefresh()
        ResetEditNumber()
    End Sub
#End Region

#Region "描画"
    ''' <summary>
    ''' Redraws the whole graph for the current window.
    ''' </summary>
    Sub GraphRefresh()
        Dim i As Integer

        ' Resize is raised inside InitializeComponent, before anything is set up.
        If _degitalloop Is Nothing Then Exit Sub

        If Not PictureBoxArea.Image Is Nothing Then PictureBoxArea.Image.Dispose()
        DrawScaleLine()
        SetTrendScale(PictureBoxArea.Height)
        SetTimeScale(True)

        '表示の開始時刻以降の最初のデータを探す
        GraphDrawCount = GraphDataCount + 1
        For i = 0 To GraphDataCount
            Dim ifNothingChecker As structGraphdata = Graphdata(0, i)
            If Not IsNothing(ifNothingChecker.GetTime) Then
                If CDate(graphStartTime) <= CDate(ifNothingChecker.GetTime) Then
                    GraphDrawCount = i
                    Exit For
                End If
            End If
        Next
        Call drawPictGraph()
        PictureBoxArea.Refresh()
    End Sub

    ''' <summary>
    ''' Puts the 11 scale values of scales A and B into their labels and redraws.
    ''' </summary>
    Sub DispUpdate()
        Dim i, k As Integer
        Dim fmt As String

        For i = 0 To 1
            fmt = "F" & Math.Max(0, _ScaleMinMax.DecimalPoint(i)).ToString
            For k = 0 To 10
                _lbl(i + 2)(k).Text = (saveScaleMin(i) + (saveScaleMax(i) - saveScaleMin(i)) * k / 10).ToString(fmt)
            Next
        Next
        GraphRefresh()
    End Sub

    ''' <summary>
    ''' Sets the window end from its start and the span chosen in cmbTimeScale.
    ''' </summary>
    Sub ChangeTimeScale()
        Select Case timeScale
            Case TIMESCALE_ALL
                graphStartTime = CDate(StartTime).ToString
                graphEndTime = CDate(EndTime).ToString
            Case TIMESCALE_AUTO
                Dim dataSec As Double = (CDate(EndTime) - CDate(StartTime)).TotalSeconds
                Dim spanSec As Double = dataSec
                For Each s As Integer In TIMESCALESEC
                    If s >= dataSec Then
                        spanSec = s
                        Exit For
                    End If
                Next
                graphStartTime = CDate(StartTime).ToString
                graphEndTime = CDate(graphStartTime).AddSeconds(spanSec).ToString
            Case Else
                graphEndTime = CDate(graphStartTime).AddSeconds(TIMESCALESEC(timeScale)).ToString
        End Select
        '表示幅が無い場合は1分
        If CDate(graphEndTime) <= CDate(graphStartTime) Then
            graphEndTime = CDate(graphStartTime).AddSeconds(TIMESCALESEC(0)).ToString
        End If
    End Sub

    ''' <summary>
    ''' Makes a new transparent graph image the size of PictureBoxArea with the 11 scale lines and
    ''' the 5 time lines.
    ''' </summary>
    Sub DrawScaleLine()
        Dim w As Integer = Math.Max(1, PictureBoxArea.ClientSize.Width)
        Dim h As Integer = Math.Max(1, PictureBoxArea.ClientSize.Height)
        Dim bmp As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim pen As New Pen(Color.Gray)
        Dim k As Integer
        Dim y As Single

        pen.DashStyle = Drawing2D.DashStyle.Dot
        For k = 0 To 10
            y = ScaleLineY(k / 10)
            g.DrawLine(pen, 0, y, w, y)
        Next
        For k = 1 To 5
            g.DrawLine(pen, CSng(w * k / 6), 0, CSng(w * k / 6), h)
        Next
        pen.Dispose()
        g.Dispose()

        _GraphWidth = w
        _GraphHeight = h
        PictureBoxArea.Image = bmp
    End Sub

    ''' <summary>
    ''' Sets the time window and the time labels. With dataAdded True the window stays as it is;
    ''' with False a new sample lies past the window end and the window follows it: all data
    ''' stretches to it, auto picks a span again, a fixed span moves so the sample sits at one third.
    ''' </summary>
    Sub SetTimeScale(ByVal keepWindow As Boolean)
        Dim i As Integer

        If Not keepWindow Then
            Select Case timeScale
                Case TIMESCALE_ALL, TIMESCALE_AUTO
                    ChangeTimeScale()
                Case Else
                    Dim spanSec As Double = (CDate(graphEndTime) - CDate(graphStartTime)).TotalSeconds
                    graphStartTime = CDate(EndTime).AddSeconds(-spanSec / 3).ToString
                    graphEndTime = CDate(graphStartTime).AddSeconds(spanSec).ToString
            End Select
        End If

        Dim st As Date = CDate(graphStartTime)
        Dim sec As Double = (CDate(graphEndTime) - st).TotalSeconds
        If sec > 86400 Then
            TimeFormat = "MM/dd HH:mm"
        Else
            TimeFormat = "HH:mm:ss"
        End If
        Dim w As Integer = PictureBoxArea.Width
        For i = 0 To 6
            _lblTime(i).Text = Format(st.AddSeconds(sec * i / 6), TimeFormat)
            Dim x As Integer = PictureBoxArea.Left + w * i \ 6 - _lblTime(i).Width \ 2
            If i = 0 Then x = PictureBoxArea.Left
            If i = 6 Then x = PictureBoxArea.Right - _lblTime(i).Width
            _lblTime(i).Left = x
        Next
        LabelToday.Text = Format(CDate(EndTime), "yyyy/MM/dd")
        LabelNowTime.Text = Format(CDate(EndTime), "HH:mm:ss")
    End Sub

    ''' <summary>
    ''' Draws the newest segment (the last two samples) of each visible series 0 to 5.
    ''' </summary>
    Sub DrawCheckedGraph()
        Dim i As Integer
        Dim digit As Integer

        If GraphDataCount < 1 Or PictureBoxArea.Image Is Nothing Then Exit Sub
        Dim myGraphics As Graphics = Graphics.FromImage(PictureBoxArea.Image)
        Dim drawPen As New Pen(Color.Black)
        For i = 0 To 5
            If _degitalloop(i).TrendVisible = True Then
                Dim d0 As structGraphdata = Graphdata(i, GraphDataCount - 1)
                Dim d1 As structGraphdata = Graphdata(i, GraphDataCount)
                If Not IsNothing(d0.GetTime) And Not IsNothing(d1.GetTime) Then
                    digit = 0
                    If i = 2 Or i = 5 Then
                        digit = 99
                    ElseIf i > 2 Then
                        digit = 1
                    End If
                    drawPen.Color = _degitalloop(i).TrendColor
                    myGraphics.DrawLine(drawPen, PointSet(d0.GetTime, d0.GetData, digit), PointSet(d1.GetTime, d1.GetData, digit))
                End If
            End If
        Next
        drawPen.Dispose()
        myGraphics.Dispose()
    End Sub

    ''' <summary>
    ''' Position in the graph image of a value at a time. digit 0 uses scale A, 1 scale B, 99 the
    ''' 0 to 100 % range of the MV.
    ''' </summary>
    Function PointSet(ByVal time As String, ByVal value As Single, ByVal digit As Integer) As Point
        Dim st As Date = CDate(graphStartTime)
        Dim sec As Double = (CDate(graphEndTime) - st).TotalSeconds
        Dim x As Double = (CDate(time) - st).TotalSeconds / sec * PictureBoxArea.ClientSize.Width
        Dim sMin, sMax As Single

        If digit = 99 Then
            sMin = 0
            sMax = 100
        Else
            sMin = saveScaleMin(digit)
            sMax = saveScaleMax(digit)
        End If
        If sMax = sMin Then sMax = sMin + 1
        Return New Point(CInt(x), CInt(ScaleLineY((value - sMin) / (sMax - sMin))))
    End Function

    ''' <summary>
    ''' Y in the graph image of a fraction of the scale (0 = bottom line, 1 = top line), matching the
    ''' tick labels that SetTrendScale places.
    ''' </summary>
    Private Function ScaleLineY(ByVal rate As Double) As Single
        Dim RealHeight As Single = PictureBoxArea.Height / 112.6 * 6.3
        Dim upper As Single = RealHeight - 2
        Dim under As Single = PictureBoxArea.Height - RealHeight + 1
        Return CSng(under - (under - upper) * rate)
    End Function
#End Region

#Region "表示の履歴"
    ''' <summary>
    ''' Records the current window after a move or zoom (n = kind of edit) for undo and redo.
    ''' </summary>
    Sub SaveEditNumber(ByVal n As Integer)
        If flgUndoRedo Then Exit Sub
        thisEditNum += 1
        ReDim Preserve arrayEditNum(thisEditNum)
        arrayEditNum(thisEditNum) = n
        If _EditView.Count > thisEditNum Then _EditView.RemoveRange(thisEditNum, _EditView.Count - thisEditNum)
        _EditView.Add(New String() {graphStartTime, graphEndTime})
        SetUndoRedoButton()
    End Sub

    Private Sub ResetEditNumber()
        thisEditNum = 0
        ReDim arrayEditNum(0)
        _EditView.Clear()
        _EditView.Add(New String() {graphStartTime, graphEndTime})
        SetUndoRedoButton()
    End Sub

    Private Sub SetUndoRedoButton()
        btnUndo.Enabled = thisEditNum > 0
        btnRedo.Enabled = thisEditNum < _EditView.Count - 1
    End Sub

    Private Sub ShowEditView(ByVal num As Integer)
        thisEditNum = num
        graphStartTime = _EditView(num)(0)
        graphEndTime = _EditView(num)(1)
        flgUndoRedo = True
        GraphRefresh()
        flgUndoRedo = False
        SetUndoRedoButton()
    End Sub

    Private Sub btnUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        If thisEditNum > 0 Then ShowEditView(thisEditNum - 1)
    End Sub

    Private Sub btnRedo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRedo.Click
        If thisEditNum < _EditView.Count - 1 Then ShowEditView(thisEditNum + 1)
    End Sub
#End Region

#Region "ツールバー"
    Private Sub btnStartPosition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStartPosition.Click
        MoveTimeScale(0)
    End Sub

    Private Sub btnHarfLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHarfLeft.Click
        MoveTimeScale(1)
    End Sub

    Private Sub btn1of4Left_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn1of4Left.Click
        MoveTimeScale(2)
    End Sub

    Private Sub btn1of4Right_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn1of4Right.Click
        MoveTimeScale(3)
    End Sub

    Private Sub btnHarfRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHarfRight.Click
        MoveTimeScale(4)
    End Sub

    Private Sub btnNewPosition_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnNewPosition.Click
        MoveTimeScale(5)
    End Sub

    '拡大 (表示幅を半分に) / 縮小 (表示幅を倍に)、中央は同じ時刻
    Private Sub btnZoom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnZoomIn.Click, btnZoomOut.Click
        If timeScale = TIMESCALE_AUTO Then Exit Sub
        Dim st As Date = CDate(graphStartTime)
        Dim sec As Double = (CDate(graphEndTime) - st).TotalSeconds
        Dim center As Date = st.AddSeconds(sec / 2)
        If sender Is btnZoomIn Then
            sec = sec / 2
        Else
            sec = sec * 2
        End If
        If sec < 2 Then Exit Sub
        graphStartTime = center.AddSeconds(-sec / 2).ToString
        graphEndTime = center.AddSeconds(sec / 2).ToString
        GraphRefresh()
        If sender Is btnZoomIn Then
            SaveEditNumber(8)
        Else
            SaveEditNumber(9)
        End If
    End Sub

    '記録の開始/停止 (停止中のデータはグラフに残さない)
    Private Sub btnRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecordStart.Click, btnRecordStop.Click
        GraphDataLoadFlg = (sender Is btnRecordStart)
        btnRecordStart.Enabled = Not GraphDataLoadFlg
        btnRecordStop.Enabled = GraphDataLoadFlg
    End Sub

    Private Sub cmbTimeScale_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbTimeScale.SelectedIndexChanged
        ' The designer's Text selects an entry inside InitializeComponent, before anything is set up.
        If _degitalloop Is Nothing Or cmbTimeScale.SelectedIndex < 0 Then Exit Sub
        timeScale = cmbTimeScale.SelectedIndex
        ChangeTimeScale()
        GraphRefresh()
        ResetEditNumber()
    End Sub
#End Region

End Class
