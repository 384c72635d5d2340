' Manages the time window, value scales and drawing of a trend graph control that holds 16
' channels of sampled data, of which channels 0 to 5 are drawn as lines here. Rows of the parsed
' CSV text fill each channel's colour and scale settings and a two-dimensional buffer of timestamp
' and value strings. SetScaleParam fills the per-scale decimal places and limits, and the two
' selected scales (scaleNum 0 and 1) supply the limits shown beside the plot. The visible window
' is kept as the date strings graphStartTime and graphEndTime, bounded by StartTime and EndTime.
' MoveTimeScale shifts that window, GraphDraw redraws when newer data passes its end, and
' SetTrendScale lines the scale labels and tick marks up with the same gridline spacing.
Partial Public Class TrendGraph
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' One buffered sample: GetTime holds the CSV date and time joined by a space, GetData keeps
    ''' the value as its raw text, and Scale records the channel's scale letter so the value can be
    ''' formatted later.
    ''' </summary>
    Structure structGraphdata
        Dim GetTime As String
        Dim GetData As String
        Dim Scale As DigitalLoop.DigitalLoop.TrendScales
    End Structure


    '2010 2/2 トレンドグラフ用の時間軸設定用
    Enum ControlFacilit
        non = 0
        BSC1 = 1
        BSC2 = 2
        CSC = 3
        SSC = 4
    End Enum

    '2010 3/24 表示設定用
    Private Sub MoveTimeScale(ByVal moveSide As Integer)
        ' Shifts the visible window by moveSide: 0 jumps to StartTime, 1 and 2 move left by half
        ' and a quarter of the window width, 3 and 4 move right by a quarter and a half, 5 ends
        ' the window at EndTime keeping its width, and 6 moves right by two thirds. Every case
        ' then redraws and records moveSide + 1 through SaveEditNumber, so codes 0 to 6 are saved
        ' as 1 to 7.
        Dim halftimesec As Long

        Select Case moveSide
            Case 0 '左端へ移動
                graphStartTime = StartTime
                ChangeTimeScale()

            Case 1 '左へ一画面移動
                ' Moves only while earlier data remains before the window start and timeScale is
                ' not 8. For a 600-second window from 10:00:00 the shift is -300 seconds, giving
                ' 09:55:00 to 10:05:00; CInt rounds the half width to whole seconds.
                If (CDate(StartTime) - CDate(graphStartTime)).TotalSeconds < 0 And Not timeScale = 8 Then
                    halftimesec = CInt((CDate(graphEndTime) - CDate(graphStartTime)).TotalSeconds / 2)
                    halftimesec *= -1
                    graphStartTime = CType(graphStartTime, Date).AddSeconds(halftimesec).ToString
                    graphEndTime = CType(graphEndTime, Date).AddSeconds(halftimesec).ToString
                End If

            Case 2 '左へ半画面移動
                ' Same guard as case 1 but a quarter-width step, so a 600-second window moves left
                ' 150 seconds.
                If (CDate(StartTime) - CDate(graphStartTime)).TotalSeconds < 0 And Not timeScale = 8 Then
                    halftimesec = CInt((CDate(graphEndTime) - CDate(graphStartTime)).TotalSeconds / 4)
                    halftimesec *= -1
                    graphStartTime = CType(graphStartTime, Date).AddSeconds(halftimesec).ToString
                    graphEndTime = CType(graphEndTime, Date).AddSeconds(halftimesec).ToString
                End If

            Case 3 '右へ半画面移動
                ' Moves right only while EndTime is later than the window end and timeScale is not
                ' 8; the step is a quarter width, 150 seconds for a 600-second window.
                If (CDate(EndTime) - CDate(graphEndTime)).TotalSeconds > 0 And Not timeScale = 8 Then
                    halftimesec = CInt((CDate(graphEndTime) - CDate(graphStartTime)).TotalSeconds / 4)
                    graphStartTime = CType(graphStartTime, Date).AddSeconds(halftimesec).ToString
                    graphEndTime = CType(graphEndTime, Date).AddSeconds(halftimesec).ToString
                End If

            Case 4 '右へ一画面移動
                If (CDate(EndTime) - CDate(graphEndTime)).TotalSeconds > 0 And Not timeScale = 8 Then
                    ' Half-width step to the right under the same guard as case 3.
                    halftimesec = CInt((CDate(graphEndTime) - CDate(graphStartTime)).TotalSeconds / 2)
                    graphStartTime = CType(graphStartTime, Date).AddSeconds(halftimesec).ToString
                    graphEndTime = CType(graphEndTime, Date).AddSeconds(halftimesec).ToString
                End If

            Case 5 '右端へ移動
                ' Keeps the current width: with a 600-second window and EndTime 12:00:00 the new
                ' window is 11:50:00 to 12:00:00.
                halftimesec = CInt((CDate(graphEndTime) - CDate(graphStartTime)).TotalSeconds)
                graphEndTime = EndTime
                graphStartTime = CType(graphEndTime, Date).AddSeconds(halftimesec * -1).ToString

            Case 6 '右へ三分の二移動
                ' Two thirds of the width, rounded by CInt, so a 600-second window moves 400
                ' seconds right; no range or timeScale check applies to this case.
                halftimesec = CInt((CDate(graphEndTime) - CDate(graphStartTime)).TotalSeconds / 3 * 2)
                graphStartTime = CType(graphStartTime, Date).AddSeconds(halftimesec).ToString
                graphEndTime = CType(graphEndTime, Date).AddSeconds(halftimesec).ToString
        End Select

        GraphRefresh()
        SaveEditNumber(moveSide + 1)
    End Sub
    'デジタルループをクリックしたときにグラフを更新するイベント
    Private Sub DegitalLoop1_ChangeToRefresh()
        GraphRefresh()
    End Sub

    '2010 3/24 表示設定用
    '表示設定をするメソッド
    Private Sub SetTrendData()
        ' Copies the parsed rows in CSVText into the per-channel settings and the sample buffer
        ' for all 16 channels, then sets StartTime and EndTime from channel 0's first and last
        ' samples and shows each channel's newest value on its _degitalloop entry. The setting
        ' rows starting at STARTOFTRENDSETTING must be in channel order, one per channel.
        Dim rows As Integer 'データの列
        Dim items As Integer 'データの行
        Dim getGraphdata As structGraphdata 'トレンドデータの構造体を一時保存

        '条件設定 カラーCSVData 行43〜 列4 スケールCSVData 行43〜 列3
        rows = STARTOFTRENDSETTING
        ' Row STARTOFTRENDSETTING + n configures channel n: column 4 is a colour name passed to
        ' Color.FromName and column 3 a scale letter A to P. Every channel is made visible here.
        For items = 0 To 15
            _degitalloop(items).TrendVisible = True
            _degitalloop(items).TrendColor = Color.FromName(CSVText(rows)(4))
            _degitalloop(items).TrendScale = CTrendScale(CSVText(rows)(3))
            rows = rows + 1
        Next

        'collectionインデックス
        For items = 0 To 15
            'データの個数行列    
            For rows = STARTOFTRENDDATA To CSVText.Length - 1
                ' Each data row gives the date in column 0, the time in column 1 and channel n's
                ' value in column 2 + n, so a row needs 18 columns; buffer column 0 is the row at
                ' STARTOFTRENDDATA.
                getGraphdata.GetTime = CSVText(rows)(0) + " " + CSVText(rows)(1)      '日付時間の保存
                getGraphdata.GetData = CSVText(rows)(2 + items)              'データはIntに変換せずに文字列で保存
                ' The scale is read from the same setting row as in the first loop, so every
                ' sample of a channel carries that channel's scale.
                getGraphdata.Scale = CTrendScale(CSVText(items + STARTOFTRENDSETTING)(3))
                Graphdata(items, rows - STARTOFTRENDDATA) = getGraphdata
            Next

        Next

        ' Reformatting to yyyy/M/d HH:mm:ss gives StartTime and EndTime the same text form that
        ' startgraph writes into graphStartTime.
        StartTime = Format(CDate(Graphdata(0, 0).GetTime), "yyyy/M/d HH:mm:ss") 'データの最初の時刻をセット
        EndTime = Format(CDate(Graphdata(0, _Graphdata(0).Length - 1).GetTime), "yyyy/M/d HH:mm:ss")   'データの最後の時刻をセット

        'デジタルループに拡大データの左上に表示させる
        For i = 0 To 15
            ' The newest sample's text is implicitly converted to Integer for TrendFormat, which
            ' places the decimal point from the scale's decimal-place count.
            _degitalloop(i).TrendValue = TrendFormat(Graphdata(i, _Graphdata(i).Length - 1).GetData, Graphdata(i, 0).Scale)
        Next

    End Sub
    Private Function readCSVFile(ByVal fileName As String) As Boolean

    End Function
    'Scaleの最大と最小を外部から設定できるようにするための機能
    '設定することによって小数点の桁数を同じにすることもできる
    Structure ScaleMinMax
        ''' <summary>
        ''' Only elements 0 and 1 of these arrays are read by TrendSCaleMinMax, one per displayed
        ''' scale; limits are integers with the decimal point removed, as counted by DecimalPoint.
        ''' </summary>
        Dim ScaleMin() As Integer
        Dim ScaleMax() As Integer
        Dim DecimalPoint() As Integer
    End Structure
    ''' <summary>
    ''' Setting the property stores the structure and turns the raw limits of the two displayed
    ''' scales into real values before redrawing with DispUpdate. Example: ScaleMax 1500 with
    ''' DecimalPoint 2 becomes 1500 / 100 = 15, while a DecimalPoint of zero or less keeps the raw
    ''' value.
    ''' </summary>
    Property TrendSCaleMinMax() As ScaleMinMax
        Get
            Return _ScaleMinMax
        End Get
        Set(ByVal value As ScaleMinMax)
            _ScaleMinMax = value

            For i As Integer = 0 To 1
                If _ScaleMinMax.DecimalPoint(i) > 0 Then
                    saveScaleMax(i) = _ScaleMinMax.ScaleMax(i) / CLng(Math.Pow(10, _ScaleMinMax.DecimalPoint(i)))
                    saveScaleMin(i) = _ScaleMinMax.ScaleMin(i) / CLng(Math.Pow(10, _ScaleMinMax.DecimalPoint(i)))
                Else
                    saveScaleMax(i) = _ScaleMinMax.ScaleMax(i)
                    saveScaleMin(i) = _ScaleMinMax.ScaleMin(i)
                End If
            Next
            DispUpdate()
        End Set
    End Property

    '2010 3/23  表示設定用
    'スケールの情報を数値の配列に格納する
    Public Sub SetScaleParam(ByVal array()() As String)
        ' Reads 16 scale rows starting at STARTOFSCALEPARAM, one per scale index: column 2 is the
        ' decimal-place count, 3 the minimum and 4 the maximum, and Integer.Parse throws
        ' FormatException on text that is not a whole number. The two displayed scales then take
        ' their raw limits through scaleNum, without the decimal division that the
        ' TrendSCaleMinMax setter applies.
        Dim i As Integer
        Dim paramRow As Integer = STARTOFSCALEPARAM
        '2チャンネル分
        For i = 0 To 15
            _DecimalPoint(i) = Integer.Parse(array(paramRow)(2))
            _ScaleMin(i) = Integer.Parse(array(paramRow)(3))
            _ScaleMax(i) = Integer.Parse(array(paramRow)(4))
            paramRow += 1
        Next
        ' scaleNum(i) indexes the arrays filled above.
        For i = 0 To 1
            saveScaleMin(i) = _ScaleMin(scaleNum(i))
            saveScaleMax(i) = _ScaleMax(scaleNum(i))
        Next
    End Sub

    '2010 3/17 スケールをセットする
    Sub SetTrendScale(ByVal GraphHeight As Long)
        ' Positions the scale labels and tick marks beside PictureBoxArea to match its 10 gridline
        ' intervals. The top and bottom margins are each 6.3/112.6 of the picture box height: for
        ' a height of 563 that is 31.5, which puts the top line at 29.5 after the 2-pixel
        ' adjustment, the bottom line at 532.5, and 50.3 between the 11 positions.
        Dim ScaleRange As Integer 'スケールのラベルの幅と高さ
        Dim scaleVerticalSum As Single 'スケールのラベルの上下方向移動成分
        'スケールラベルの横の移動量を等間隔にとる
        Dim LabelHorizonalSum(1) As Single

        ScaleRange = PictureBoxArea.Location.Y
        'RANGE_OF_LABELを下表の様に、設定する事によりGraphAreaとスケールラベルが等位置となる。
        Dim RANGE_OF_PICTUREHEIGHT As Single = GraphHeight * 0.063
        Dim RANGE_OF_LABELHEIGHT As Single = (GraphHeight - RANGE_OF_PICTUREHEIGHT * 2) / 10


        '-----------------------------------------------------------------------------
        'スケールの移動する数値を求める
        For i As Integer = 0 To 1
            ' Value-label columns sit 40 pixels left of the centre of SplitContainer2.Panel2, with
            ' the second scale's column 50 pixels further right.
            LabelHorizonalSum(i) = SplitContainer2.Panel2.Width / 2 - 40 + i * (50)
        Next

        '----------------------------------------------------------------------------
        Dim RealHeight As Single = PictureBoxArea.Height / 112.6 * 6.3

        Dim PictureboxUpper As Single = RealHeight
        Dim PictureBoxUnderEnd As Single = PictureBoxArea.Height - RealHeight  '上段がゼロポジションの場合ゼロと0.8まで表示なので1を加算
        '-1は線の太さを考慮
        PictureboxUpper -= 2
        PictureBoxUnderEnd += 1
        Dim pictureboxHeight As Single = (PictureBoxUnderEnd - PictureboxUpper) / 10

        'ラベルの項目
        For LabelGroupNum As Integer = 2 To 3
            Dim remark As Integer
            For remark = 0 To 10
                ' Index 10 - remark puts label 0 at the bottom line and label 10 at the top; each
                ' 37-by-11 label is raised by half its height so its text centres on the gridline.
                _lbl(LabelGroupNum)(10 - remark).SetBounds(LabelHorizonalSum(LabelGroupNum - 2), _
                                                           PictureboxUpper + pictureboxHeight * remark - _lbl(LabelGroupNum)(0).Height / 2 + 1, _
                                                           37, 11)
                ''時間軸用ラベルの中にスケール線の数値を入れる　スケール線はA B毎に10本　合計20本　rem=0は上一段目　 
            Next
        Next
        For LabelGroupNum As Integer = 0 To 1
            Dim remark As Integer
            For remark = 0 To 10

                ' Tick marks are 7-by-2 and sit 10 pixels left of their scale's value-label
                ' column; here index 0 is the top line, the reverse of the value labels' order.
                _lbl(LabelGroupNum)(remark).SetBounds(_lbl(LabelGroupNum + 2)(0).Location.X - 10, _
                                                      PictureboxUpper + pictureboxHeight * remark, 7, 2)
                'スケール線の中　rem=0は上一段目　 スケールの横の短い線
            Next
        Next

        ' The vertical lines start at the top tick and their heights reach the bottom tick, so
        ' they must be set after the ticks are placed.
        LabelLine1.Location = _lbl(0)(0).Location
        LabelLine2.Location = _lbl(1)(0).Location

        LabelLine1.Height = _lbl(0)(10).Location.Y - _lbl(0)(0).Location.Y
        LabelLine2.Height = _lbl(1)(10).Location.Y - _lbl(1)(0).Location.Y

    End Sub

    ''' <summary>
    ''' Assigns the scale for displayed slot Num from a letter A to P; any other text leaves
    ''' scaleNum(Num) unchanged.
    ''' </summary>
    Private Sub ScaleChanged(ByVal txtScale As String, ByVal Num As Integer)
        '2010 3/17　スケールを指定する
        Select Case txtScale
            Case "A"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.A
            Case "B"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.B
            Case "C"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.C
            Case "D"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.D
            Case "E"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.E
            Case "F"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.F
            Case "G"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.G
            Case "H"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.H
            Case "I"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.I
            Case "J"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.J
            Case "K"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.K
            Case "L"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.L
            Case "M"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.M
            Case "N"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.N
            Case "O"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.O
            Case "P"
                scaleNum(Num) = DigitalLoop.DigitalLoop.TrendScales.P
        End Select

    End Sub
    ''' <summary>
    ''' Same letter mapping as ScaleChanged but returned; for any other text the function ends
    ''' without a Return and yields the enum's default value of zero.
    ''' </summary>
    Function CTrendScale(ByVal txtScale As String) As DigitalLoop.DigitalLoop.TrendScales
        Select Case txtScale
            Case "A"
                Return DigitalLoop.DigitalLoop.TrendScales.A
            Case "B"
                Return DigitalLoop.DigitalLoop.TrendScales.B
            Case "C"
                Return DigitalLoop.DigitalLoop.TrendScales.C
            Case "D"
                Return DigitalLoop.DigitalLoop.TrendScales.D
            Case "E"
                Return DigitalLoop.DigitalLoop.TrendScales.E
            Case "F"
                Return DigitalLoop.DigitalLoop.TrendScales.F
            Case "G"
                Return DigitalLoop.DigitalLoop.TrendScales.G
            Case "H"
                Return DigitalLoop.DigitalLoop.TrendScales.H
            Case "I"
                Return DigitalLoop.DigitalLoop.TrendScales.I
            Case "J"
                Return DigitalLoop.DigitalLoop.TrendScales.J
            Case "K"
                Return DigitalLoop.DigitalLoop.TrendScales.K
            Case "L"
                Return DigitalLoop.DigitalLoop.TrendScales.L
            Case "M"
                Return DigitalLoop.DigitalLoop.TrendScales.M
            Case "N"
                Return DigitalLoop.DigitalLoop.TrendScales.N
            Case "O"
                Return DigitalLoop.DigitalLoop.TrendScales.O
            Case "P"
                Return DigitalLoop.DigitalLoop.TrendScales.P
        End Select
    End Function
    '小数点の位置を指定するためのフォーマットを作成する
    Function TrendFormat(ByVal numData As Integer, ByVal tScale As DigitalLoop.DigitalLoop.TrendScales) As String
        ' Divides the integer value by 10 once per decimal place while building a matching
        ' pattern, so 1234 with two decimal places becomes 12.34 formatted with "0.00". Decimal
        ' arithmetic keeps each division by 10 exact. The scale value indexes _DecimalPoint
        ' directly, so it must lie within that array.
        Dim formatString As String = "0"
        Dim u As Decimal = numData
        If (_DecimalPoint(tScale) > 0) Then
            formatString = formatString + "."
            For i As Integer = 0 To _DecimalPoint(tScale) - 1
                u = u / 10
                formatString = formatString + "0"
            Next
        End If
        Return Format(u, formatString)
    End Function

    '数字を 指定された桁数の実数に変換する
    Private Function SetDataFromDP(ByVal Data As Integer, ByVal DP As Integer) As String
        ' Picks a fixed-point format from the decimal-place count: 0 to 4 map to F0 to F4, and
        ' anything else, including negative counts, maps to F5. Example: Data 1234 with DP 3 gives
        ' 1.234 and the text 1.234.
        Dim returnData As String
        Dim strFormat As String
        If DP = 0 Then
            strFormat = "F0"
        ElseIf DP = 1 Then
            strFormat = "F1"
        ElseIf DP = 2 Then
            strFormat = "F2"
        ElseIf DP = 3 Then
            strFormat = "F3"
        ElseIf DP = 4 Then
            strFormat = "F4"
        Else
            strFormat = "F5"
        End If

        returnData = (Data / Math.Pow(10, DP)).ToString(strFormat)

        Return returnData
    End Function

    '2010 3/30 タイマーによって新しく読み込まれたデータをグラフに書き込む
    Public Sub GraphDraw()
        ' Called when new data has been read. It clears the plot after a read-cycle switch. When
        ' channel 0's sample at GraphDataCount is later than graphEndTime, it rebuilds the scale
        ' lines and time axis, moves GraphDrawCount to the first sample at or after
        ' graphStartTime, and redraws the lines. The checked-graph overlay is drawn and the
        ' picture box refreshed on every call.
        Dim i As Integer
        'データの読みこみの切り替わりの場合
        If ReadCycleChange = True Then
            ReadCycleChange = False
            TrendClear()
        End If

        'データがグラフの終端より新しいデータの場合

        Dim oldestTestData As structGraphdata = Graphdata(0, GraphDataCount)
        If Not IsNothing(oldestTestData.GetTime) AndAlso CDate(oldestTestData.GetTime) > CDate(graphEndTime) Or ReadCycleChange = True Then
            ReadCycleChange = False
            PictureBoxArea.Image.Dispose()
            DrawScaleLine()
            SetTimeScale(False) '引数falseはデータの追加のため
            'グラフの再描画
            'データの内部に存在するグラフが表示される時間の最初のデータを探す
            For i = GraphDrawCount To GraphDataCount
                ' Samples with no time are skipped; if none qualifies, GraphDrawCount keeps its
                ' old value.
                Dim ifNothingChecker As structGraphdata = Graphdata(0, i)
                If Not IsNothing(ifNothingChecker.GetTime) Then
                    If CDate(graphStartTime) <= _
                            CDate(Graphdata(0, i).GetTime) Then
                        GraphDrawCount = i
                        Exit For
                    End If
                End If

            Next
            Call drawPictGraph()
            PictureBoxArea.Refresh()
        End If
        DrawCheckedGraph()
        PictureBoxArea.Refresh()
    End Sub
    ''' <summary>
    ''' Plots channels 0 to 5 only, and only those marked visible, over buffer columns
    ''' GraphDrawCount to GraphDataCount. A sample without a time becomes Point.Empty, and a segment
    ''' is drawn only between two neighbouring non-empty points, so missing samples leave gaps.
    ''' Channels 2 and 5 pass 99 to PointSet, channels 3 and 4 pass 1, and channels 0 and 1 pass 0.
    ''' </summary>
    Private Sub drawPictGraph()
        'データをグラフに書き込む
        Dim myGraphics As Graphics = Graphics.FromImage(PictureBoxArea.Image)
        Dim drawPen As New Pen(Color.Black)
        Dim j, i, m As Integer 'データがいくつあるか
        Dim points(0) As Point
        Dim writeData As Single 'データの保存
        Dim value As String

        'データAの数だけgraphの数ループ
        For i = 0 To 5
            'チェックしているかどうか
            If _degitalloop(i).TrendVisible = True Then
                m = 0
                For j = GraphDrawCount To GraphDataCount
                    value = Graphdata(i, j).GetTime
                    ' points is shared by all channels and grows to one entry per buffer column as
                    ' the loop advances.
                    ReDim Preserve points(m)
                    'データが存在する場合　Data = String -> 時刻と数字の両者が存在 = Single
                    If Not IsNothing(value) Then
                        '数字の写しかえ
                        writeData = Graphdata(i, j).GetData
                        Dim digit As Integer = 0

                        If i = 2 Or i = 5 Then
                            digit = 99
                        ElseIf i > 2 Then
                            digit = 1
                        End If
                        points(m) = PointSet(value, writeData, digit)
                        'データが存在しない場合　Data = NotSet -> 初期値
                    Else
                        points(m) = Point.Empty
                    End If

                    m += 1
                Next
                drawPen.Color = _degitalloop(i).TrendColor
                For j = 0 To points.Length - 1
                    If j + 1 <= points.Length - 1 Then
                        If points(j).IsEmpty = False And points(j + 1).IsEmpty = False Then
                            myGraphics.DrawLine(drawPen, points(j), points(j + 1))
                        ElseIf points(j).IsEmpty = True And points(j + 1).IsEmpty = True Then
                        End If
                    End If
                Next
            End If
        Next
        ' The pen and the Graphics created from the image are released here, after all channels
        ' are drawn.
        drawPen.Dispose()
        myGraphics.Dispose()
    End Sub
    Private Sub startgraph()
        ' Uses the same yyyy/M/d HH:mm:ss text form as StartTime and EndTime.
        graphStartTime = Format(Date.Now, "yyyy/M/d HH:mm:ss")
    End Sub
    '2012/5/14
    '背景色が下にドロップダウンしたときにクリックする事によっても選択できるモーダルフォームから色の選択が出来るようになった
    Private Sub PictureBoxArea_ItemClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripItemClickedEventArgs)
        ' Only marks the request; the colour dialog opens from the dropdown's closed event, once
        ' the menu is gone.
        If e.ClickedItem.Name.Equals("chg_color") Then
            _SelectGraphColorFlg = True
        End If
    End Sub

    ''' <summary>
    ''' Starts from the current background colour and carries the custom colours between openings in
    ''' _CustomColors; the flag is cleared whether the dialog is accepted or cancelled.
    ''' </summary>
    Private Sub PictureBoxArea_Close(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolStripDropDownClosedEventArgs)
        If _SelectGraphColorFlg = True Then

            Dim cdi As New ColorDialog()
            cdi.AllowFullOpen = True
            cdi.AnyColor = False
            cdi.SolidColorOnly = False
            cdi.CustomColors = _CustomColors
            cdi.Color = Me.PictureBoxArea.BackColor
            If cdi.ShowDialog() = DialogResult.OK Then
                Me.PictureBoxArea.BackColor = cdi.Color
                _CustomColors = cdi.CustomColors
            End If
            _SelectGraphColorFlg = False
        End If
    End Sub


    ''' <summary>
    ''' Every resize triggers a full GraphRefresh.
    ''' </summary>
    Private Sub TrendGraph_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        GraphRefresh()
    End Sub


    Private Sub DegitalLoop_ChangeToRefresh()
        GraphRefresh()
    End Sub


End Class
