''' <summary>
''' Runs a tuning monitor window for one controller: it keeps named parameter lists, resolves them
''' to register numbers through the host, and sends read or write requests through MyOwner, with
''' each answer arriving at one of the public receive methods. Startup is a chain started from
''' Shown: display-point data plus model and control mode first, then a control-facility memory
''' read, then the window-open parameters, after which Timer1 polls the cycle list. Each cycle
''' answer updates the loop values, the trend graph, the user's register grid and an in-memory
''' sample buffer that is written out as CSV on request or when it fills. The _CommType array,
''' indexed by CommTypes, holds every request list and is shared by all of these paths.
''' </summary>
Public Class TuningForm
    ''' <summary>
    ''' Parameter key names. Each list entry carries one of these in KeyName; the host turns it into
    ''' a parameter number and register range for USE_PARA_VER, and answers are dispatched by
    ''' comparing KeyName with these constants.
    ''' </summary>
    Private Const PNO_MODEL As String = "PNO_MODEL"
    Private Const PNO_USAGE As String = "PNO_USAGE"
    Private Const PNO_TYPE As String = "PNO_TYPE"
    Private Const PNO_POWER As String = "PNO_POWER"
    Private Const PNO_TAG1 As String = "PNO_TAG1"
    Private Const PNO_TAG2 As String = "PNO_TAG2"
    Private Const PNO_UNIT1 As String = "PNO_UNIT1"
    Private Const PNO_UNIT2 As String = "PNO_UNIT2"
    Private Const PNO_SCH1 As String = "PNO_SCH1"
    Private Const PNO_SCL1 As String = "PNO_SCL1"
    Private Const PNO_SCH2 As String = "PNO_SCH2"
    Private Const PNO_SCL2 As String = "PNO_SCL2"
    Private Const PNO_SCDP1 As String = "PNO_SCDP1"
    Private Const PNO_SCDP2 As String = "PNO_SCDP2"
    Private Const PNO_CMOD1 As String = "PNO_CMOD1"
    Private Const PNO_CMOD2 As String = "PNO_CMOD2"
    Private Const PNO_CNT1 As String = "PNO_CNT1"
    Private Const PNO_CNT2 As String = "PNO_CNT2"
    Private Const PNO_LS1 As String = "PNO_LS1"
    Private Const PNO_LS2 As String = "PNO_LS2"
    Private Const PNO_CTL_1700 As String = "PNO_CTL_1700"
    Private Const PNO_COMWR As String = "PNO_COMWR"
    Private Const PNO_ETRWR As String = "PNO_ETRWR"
    Private Const PNO_RSCOMM As String = "PNO_RSCOMM"
    Private Const PNO_RSDISP As String = "PNO_RSDISP"
    Private Const PNO_ADRS As String = "PNO_ADRS"
    Private Const PNO_IPAD1 As String = "PNO_IPAD1"
    Private Const PNO_IPAD2 As String = "PNO_IPAD2"
    Private Const PNO_IPAD3 As String = "PNO_IPAD3"
    Private Const PNO_IPAD4 As String = "PNO_IPAD4"
    Private Const PNO_PV1 As String = "PNO_PV1"
    Private Const PNO_SV1 As String = "PNO_SV1"
    Private Const PNO_MV1 As String = "PNO_MV1"
    Private Const PNO_PV2 As String = "PNO_PV2"
    Private Const PNO_SV2 As String = "PNO_SV2"
    Private Const PNO_MV2 As String = "PNO_MV2"
    Private Const PNO_ALMLAMP As String = "PNO_ALMLAMP"
    Private Const PNO_LDMAX As String = "PNO_LDMAX"
    Private Const PNO_PINIT As String = "PNO_PINIT"
    Dim StopBit() As String
    Dim Paritie() As String
    Dim BaudRate() As String
    Dim DataLength() As String
    Dim Addresse() As String
    Dim IPADD As String
    Dim Ports As Integer
    Dim Modele As Integer
    Dim OptionCodes As Integer
    Dim CommOptions1 As Integer
    Dim CommOptions2 As Integer
    Dim ParameterTableRev1 As String
    Dim ProguramTableRev1 As String
    Dim ConTtrollersMode As Integer
    Dim ProgramsStyle As Integer
    Dim ControllerStatu As Integer
    Dim LoadsRate As Integer
    Dim MaxLoadsRate As Integer
    Dim CommnicationType As YSSAddin.IYSS_Host.CommunicationType
    Dim CommState As System.Data.UpdateStatus
    ''' <summary>
    ''' One request structure reused for every call to MyOwner.CommRequested; RequestCommand fills
    ''' only the members that the chosen function code needs before handing it over.
    ''' </summary>
    Dim CommRequest As YSSAddin.IYSS_Host.uCommRequest
    ''' <summary>
    ''' Request lists, one per CommTypes value. CreateCommList stores each list at the index equal
    ''' to its Type, so the literal indexes used elsewhere (0 cycle, 1 window open, 2 grid, 6 grid
    ''' write, 7 display-point data, 10 grid read, 11 status read) depend on the enum order.
    ''' </summary>
    Dim _CommType(11) As CommType
    Dim _DataSetWindow As DataSetWindow
    Dim _bargraphparam(1) As PartsData.PartsData.BARGRAPH_PARAMETER_TABLE
    ''' <summary>
    ''' Per-loop open data; New sizes it to two entries, index 0 for loop 1 and index 1 for loop 2.
    ''' </summary>
    Dim _LoopDataOpen() As PartsData.PartsData.Loopdata_Parameter_Open
    Dim _LoopDataStruct(1) As PartsData.PartsData.LoopDataStruct
    Dim _LoopDataLoad As PartsData.PartsData.Loopdata_Parameter_Load
    Dim _GridData As PartsData.PartsData.GridDataStruct
    Dim YS1310 As String = "YS1310"
    Dim YS1350 As String = "YS1350"
    Dim YS1360 As String = "YS1360"
    Dim YS1700 As String = "YS1700"
    Dim YS1500 As String = "YS1500"
    Dim CTL_CAS As String = "CAS"
    Dim CTL_SELECT As String = "SELECT"
    Dim CTL_PROG As String = "PROG"
    ''' <summary>
    ''' Scale high, low and decimal point per loop, filled by CommReturnOpen and passed to the trend
    ''' graph and to the CSV scale section.
    ''' </summary>
    Dim _scaleminmax As TrendGraph.TrendGraph.ScaleMinMax
    Dim _scalemax(1) As Integer
    Dim _scalemin(1) As Integer
    ''' <summary>
    ''' Six trend slots that CommReturn fills in the order PV1, SV1, MV1, PV2, SV2, MV2; a
    ''' single-loop controller cuts this to the first three.
    ''' </summary>
    Dim _TrendData(5) As TrendGraph.TrendGraph.structGraphdata
    ''' <summary>
    ''' Number of samples held in SaveGraphData and therefore the slot the next sample goes into; it
    ''' is also the position passed to TuningGraphData.
    ''' </summary>
    Dim DataCount As Integer = 0
    ''' <summary>
    ''' Time of the next scheduled cycle read; Timer1_Tick moves it forward by ReadCycle each time
    ''' it fires a read.
    ''' </summary>
    Dim NextTime As DateTime
    ''' <summary>
    ''' False from the moment a read request is sent until its answer or error arrives; while False,
    ''' Timer1_Tick records a blank sample instead of sending another read.
    ''' </summary>
    Dim RecComplete As Boolean = True
    Dim FileFlg As Boolean
    Dim NowGetTime As String
    Dim TimeFormat As String = "yyyy/MM/dd HH:mm:ss.fff"
    ''' <summary>
    ''' Read period in milliseconds; the interval dialog works in whole seconds and multiplies back
    ''' by 1000.
    ''' </summary>
    Dim ReadCycle As UInt32 = 1000
    ''' <summary>
    ''' SaveGraphData is declared with upper bound DATA_MAX, i.e. 65001 slots. AutoSaveCheck writes
    ''' and clears the buffer as soon as DataCount reaches DATA_MAX, so rows are only ever written
    ''' at indexes 0 to 64999.
    ''' </summary>
    Const DATA_MAX As Integer = 65000
    Dim SaveGraphData(DATA_MAX) As structSaveGaraphData
    Dim SaveCommData As SaveComm
    Dim Panel1Height As Integer = 270
    ''' <summary>
    ''' One entry per grid row, 50 rows in all; a row holds the parameter info, its data type and,
    ''' for selection types, the option texts.
    ''' </summary>
    Dim Dreg(49) As PartsData.PartsData.DregisterDataGrid
    ''' <summary>
    ''' For each grid row, the index in _CommType(2).AdrList of that row's first register entry;
    ''' DeleteGridItem and GetPtypeNum keep it in step with the list.
    ''' </summary>
    Dim DataGridTable(49) As Integer
    ''' <summary>
    ''' Count of filled grid rows, not of list entries; a row whose parameter spans several
    ''' registers still counts once.
    ''' </summary>
    Dim DCount As Integer = 0
    ''' <summary>
    ''' Number of fixed loop entries at the front of the cycle list; grid entries are appended after
    ''' this point only for the length of one read.
    ''' </summary>
    Dim ListCount As Integer
    Dim _myowner As MonitorPlugin
    ''' <summary>
    ''' Set True only at the end of CommReturnOpen; until then control-state changes are ignored and
    ''' TuningClosing returns False at once.
    ''' </summary>
    Dim BlnComboStatesFlg As Boolean = False
    Dim DPParam As YSSAddin.IYSS_Host.DPList()
    ''' <summary>
    ''' Index 0 follows PNO_COMWR and index 1 follows PNO_ETRWR, each True when its selection text
    ''' is "ENBL".
    ''' </summary>
    Dim WriteCommFlg As Boolean() = New Boolean(1) {}
    Dim CommParam As Integer
    Dim ReturnDataset As String
    Dim ControlF As MonitorPlugin.ControlFacilit
    ''' <summary>
    ''' Single-loop cut points: Cycle is the last cycle-list index kept, Open the last window-open
    ''' index kept.
    ''' </summary>
    Dim Loop1Len As Loop1Length
    Dim Loop2Flg As Boolean
    ''' <summary>
    ''' Upper index of each sample's GetData array: 5 with two loops, 2 with one.
    ''' </summary>
    Dim LoopCount As Integer
    ''' <summary>
    ''' Grid row whose value the data-set window is showing or writing.
    ''' </summary>
    Dim DataSetIndex As Integer
    Dim _DataSetWindow_IsRun As Boolean
    ''' <summary>
    ''' Set whenever a grid row is added or removed; SaveGridItem writes the row file only when it
    ''' is True.
    ''' </summary>
    Dim _GridModified As Boolean = False
    Dim _mode_Model As ControlMode_Model
    Dim GridFileName As String = "TuningGrid.txt"
    Private _mdi As YSSAddin.IYSS_Host
    Dim _RegMnt As New RegisterMonitor
    Dim TrendColorFileName As String = "TuningColor.txt"
    ''' <summary>
    ''' Parameter table version passed to every host lookup by key name, parameter number or
    ''' register.
    ''' </summary>
    Public Property USE_PARA_VER As String
    Dim CommSet As YSSAddin.IYSS_Host.uCommSet
    Public Property CommSetProperty() As YSSAddin.IYSS_Host.uCommSet
        Get
            Return CommSet
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.uCommSet)
            CommSet = value
        End Set
    End Property
    ''' <summary>
    ''' データセットウインドウが起動中かどうかを返します。
    ''' </summary>
    Public Property DataSetWindowIsRun() As Boolean
        Get
            Return _DataSetWindow_IsRun
        End Get
        Set(ByVal value As Boolean)
            _DataSetWindow_IsRun = value
        End Set
    End Property
    ''' <summary>
    ''' データセットウインドウからの値をセットし実行メソッドに渡します。
    ''' </summary>
    Public WriteOnly Property GetDataFromDataSet() As String
        Set(ByVal value As String)
            ' Setting this runs DataSet immediately, which builds and sends the write;
            ' DataSetIndex must already name the row, as DataSetWindowRun sets it.
            ReturnDataset = value
            DataSet()
        End Set
    End Property
    ''' <summary>
    ''' Display variant chosen by Check_Model_Mode from the model code, the controller mode and the
    ''' control facility; it decides which trend channels are hidden and which columns the CSV gets.
    ''' </summary>
    Enum ControlMode_Model
        CasSelect
        Prog_CSCSSC
        Model1360
        Model1350
        Model1310
        Other
    End Enum
    ''' <summary>
    ''' Cut points used by Recived_GetControlFacilit to shrink the cycle and window-open lists when
    ''' only one loop is present.
    ''' </summary>
    Public Structure Loop1Length
        Dim Cycle As Integer
        Dim Open As Integer
    End Structure
    ''' <summary>
    ''' One request list: Type selects how RequestCommand builds the request, AdrList holds the
    ''' register entries, and the two memory fields are used only by the memory-read type.
    ''' </summary>
    Private Structure CommType
        Friend Type As CommTypes
        Friend AdrList() As YSSAddin.IYSS_Host.CommList
        Friend MMStartAdr As Int32 'MMread(制御系特殊設備種別情報)
        Friend MMSize As Int32 'MMread(制御系特殊設備種別情報)
    End Structure
    ''' <summary>
    ''' Each value doubles as an index into _CommType and is sent as SourceId_Kbn with the request,
    ''' so adding or reordering values shifts every literal index used in this class.
    ''' </summary>
    Private Enum CommTypes
        CommCycle
        WindowOpen
        DregGrid
        MoveModeButton
        CtlStatusWrite
        YSInitialize
        DataGridWrite
        GetDPData
        GetLoop2Flg
        GetControlFacilit
        DataGrieRead
        CtlStatusRead
    End Enum
    ''' <summary>
    ''' Station address and the four address octets read at window open; FileSave writes either the
    ''' dotted address or the station address depending on the link type.
    ''' </summary>
    Public Structure SaveComm
        Dim ADRS As String
        Dim IPADD1 As String
        Dim IPADD2 As String
        Dim IPADD3 As String
        Dim IPADD4 As String
    End Structure
    ''' <summary>
    ''' One CSV trend row: timestamp text, one value text per trend slot and the alarm text.
    ''' </summary>
    Public Structure structSaveGaraphData
        Dim GetTime As String
        Dim GetData() As String
        Dim ALMState As String
    End Structure
    ''' <summary>
    ''' Read period in milliseconds as seen from outside the form.
    ''' </summary>
    Public Property ReadCycleSetting() As UInt32
        Get
            Return ReadCycle
        End Get
        Set(ByVal Value As UInt32)
            ReadCycle = Value
        End Set
    End Property
    Public Property MyOwner() As MonitorPlugin
        Get
            Return _myowner
        End Get
        Set(ByVal value As MonitorPlugin)
            _myowner = value
        End Set
    End Property
    ''' <summary>
    ''' トレンドデータを保存ダイアログで保存してからユーザーが選択した方を返します。
    ''' </summary>
    ''' <returns>保存後閉じる場合はTrue、保存しない場合False</returns>
    ''' <remarks></remarks>
    Private Function CloseFileSave() As Boolean
        ' Asks whether to save the trend buffer. A Yes answer opens a save dialog in the host's
        ' tuning settings folder, and cancelling that dialog returns False; Cancel on the message
        ' returns False; any other answer returns True without saving.
        Dim result As MsgBoxResult
        Dim message As String
        Dim caption As String
        message = My.Resources.CloseMsg_FileSave
        caption = Me.Text
        result = MsgBox(message, MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, caption)
        '保存してから閉じる場合、保存ダイアログを表示する
        If result = DialogResult.Yes Then
            SaveFileDialog1.Filter = My.Resources.CloseMsg_CSVFilter
            SaveFileDialog1.InitialDirectory = MyOwner.Host.GetFolderPath_VELNORIASettingDataTuning
            SaveFileDialog1.DefaultExt = "csv"
            SaveFileDialog1.FileName = ""
            If SaveFileDialog1.ShowDialog = DialogResult.OK Then
                Call FileSave(SaveFileDialog1.FileName)
            Else
                Return False
            End If
            'キャンセルの場合
        ElseIf result = DialogResult.Cancel Then
            Return False
        Else
            Return True
        End If
        Return True
    End Function

    Private Sub TuningForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
    End Sub
    Private Sub TuningForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Application.Idle is a static event, so the handler added in New has to be removed here
        ' or the application would keep calling into this closed form.
        RemoveHandler Application.Idle, AddressOf Application_Idle
    End Sub
    ''' <summary>
    ''' チューニング画面がクローズされる事にデータファイル保存処理を行い、クローズすること
    ''' </summary>
    ''' <returns>Boolean値を返します。</returns>
    Public Function TuningClosing() As Boolean
        ' Before CommReturnOpen has finished there is nothing to save or confirm, so closing
        ' proceeds without prompts.
        If BlnComboStatesFlg = False Then
            Return False
        End If
        ' The grid rows and trend colours are written before any prompt, so they are kept even
        ' when the user then backs out of closing.
        Call SaveGridItem()
        Call Save_GraphColor()
        ' For the YS1700 and YS1500 codes, a controller whose current control state text is not
        ' "RUN" needs confirmation; answering No returns True and leaves the form open.
        If _LoopDataOpen(0).ShapecCode.Equals(YS1700) Or _LoopDataOpen(0).ShapecCode.Equals(YS1500) Then
            If Not _LoopDataStruct(0).ControlStates(PartsData1.GetComboControlStatusIndex).Equals("RUN") Then
                Dim ConStates As String
                ConStates = My.Resources.CloseMsg_ConStates
                If MsgBox(ConStates, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Me.Text) = DialogResult.No Then
                    Return True
                End If
            End If
        End If

        ' A False from the save prompt means the user cancelled, so TuningClosing returns True.
        If Not CloseFileSave() Then
            Return True
        End If
        Dim message As String
        message = My.Resources.CloseMsg1
        MsgBox(message, MsgBoxStyle.Information, Me.Text)
        ' The timer is stopped before the final request so no cycle read is queued after it; the
        ' final request goes out with SourceId 0, an empty address and function code -1.
        Timer1.Stop()
        CommRequest.SourceId = 0
        CommRequest.SourceId_Kbn = 0
        CommRequest.Address = ""
        CommRequest.FuncCode = -1
        CommRequest.TimeOutVal = 0
        MyOwner.CommRequested(CommRequest)  '状態クリアはPid最後に行う
        Return False
    End Function
    ''' <summary>
    ''' データグリッドで変更があった場合、テキストファイルに保存、アプリケーション起動時に読み込み再現する為にテキストファイルに記述します
    ''' </summary>
    ''' <remarks>テキストファイルを開けない場合例外処理</remarks>
    Private Sub SaveGridItem()
        ' Writes one key name per line for rows 0 to 49, so line n restores row n; a cleared row
        ' writes an empty line. Write errors only close the file.
        Dim FS As IO.StreamWriter = Nothing
        Dim i As Integer
        Dim FileName As String
        If _GridModified = False Then Exit Sub
        FileName = IO.Path.Combine(MyOwner.Host.GetFolderPath_VELNORIASettingDataTuning, GridFileName)
        Try
            FS = New System.IO.StreamWriter(FileName, False)
            With FS
                For i = 0 To 49
                    .Write(Dreg(i).DRegInfo.KeyName)
                    .WriteLine()
                Next
                .Close()
            End With
        Catch
            If FS IsNot Nothing Then
                Try
                    FS.Close()
                Catch
                End Try
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sets trend defaults, loads saved colours over them, fetches the display-point source list,
    ''' then builds every request list and resolves its registers; the startup reads themselves
    ''' begin in TuningForm_Shown.
    ''' </summary>
    Private Sub TuningForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _mdi = DirectCast(Me.MdiParent, YSSAddin.IYSS_Host)
        ToolStripStatusLabelTime.Anchor = AnchorStyles.Right
        TrendGraph1.TrendModeProperty(0) = DigitalLoop.DigitalLoop.TrendModes.CircleTrend   'トレンドモード(円形トレンド)
        TrendGraph1.degitalloop_TrendColor(0) = Color.Green
        TrendGraph1.degitalloop_TrendColor(1) = Color.Blue
        TrendGraph1.degitalloop_TrendColor(2) = Color.Pink
        TrendGraph1.degitalloop_TrendColor(3) = Color.Orange
        TrendGraph1.degitalloop_TrendColor(4) = Color.Violet
        TrendGraph1.degitalloop_TrendColor(5) = Color.Yellow
        Call Load_GraphColor()
        DPParam = _mdi.GetDpSourceInfo(USE_PARA_VER)
        '通信項目を作成
        Call CreateCommList()
        '通信レジスターNo 設定
        Call SetCommAdress(_CommType)
        Dim i As Integer
        ' The model and controller-mode entries of GetLoop2Flg are appended to the GetDPData list
        ' so one read fetches both. For example 4 DPParam items give 12 entries plus 2, i.e. 14;
        ' Recived_GetDP reads the last two and trims them off.
        For i = 0 To UBound(_CommType(8).AdrList)
            ReDim Preserve _CommType(7).AdrList(_CommType(7).AdrList.Length)
            _CommType(7).AdrList(_CommType(7).AdrList.Length - 1) = _CommType(8).AdrList(i)
        Next
        ' The progress bar marks startup stages: 10 here, then 20, 30, 50, 70 and 90 as each
        ' answer in the chain comes back.
        ToolStripProgressBar1.Value = 10
        ShowInsideValueToolStripMenuItem.Checked = MyOwner.MonitorvalueType(YSSAddin.IYSS_Host.MonitorType.Tuning)
        PartsData1.ShowValueMode(ShowInsideValueToolStripMenuItem.Checked)
    End Sub
    ''' <summary>
    ''' グラフのプロット色をテキストファイルへ保存
    ''' </summary>
    Private Sub Save_GraphColor()
        ' Writes 17 lines, the ARGB integers of trend colours 0 to 15 followed by the plot
        ' background, in the order Load_GraphColor reads them.
        Dim FileName As String = IO.Path.Combine(MyOwner.Host.GetFolderPath_VELNORIASettingDataTuning, TrendColorFileName)

        Dim FS As System.IO.StreamWriter = Nothing
        Try
            FS = New System.IO.StreamWriter(FileName, False)
            With FS
                For i As Integer = 0 To 15
                    .Write(TrendGraph1.degitalloop_TrendColor(i).ToArgb())
                    .WriteLine()
                Next
                .Write(TrendGraph1.PictureBoxArea_BackColor.ToArgb())
                .WriteLine()
                .Close()
            End With
        Catch
            If FS IsNot Nothing Then
                Try
                    FS.Close()
                Catch
                End Try
            End If
        End Try
    End Sub
    ''' <summary>
    ''' グラフのプロット色をテキストファイルから読み込み
    ''' </summary>
    Private Sub Load_GraphColor()
        ' Reads the 17 lines written by Save_GraphColor. A missing or unopenable file only sets a
        ' white background, leaving the trend colours set in TuningForm_Load.
        Dim FileName As String = IO.Path.Combine(MyOwner.Host.GetFolderPath_VELNORIASettingDataTuning, TrendColorFileName)
        Dim ColorCodeStr As String
        Dim SR As System.IO.StreamReader
        'ファイルが存在しない場合、白色で設定
        If System.IO.File.Exists(FileName) = False Then
            TrendGraph1.PictureBoxArea_BackColor = Color.White
            Exit Sub
        End If
        Try
            SR = New System.IO.StreamReader(FileName, System.Text.Encoding.Default, False)
        Catch
            TrendGraph1.PictureBoxArea_BackColor = Color.White
            Exit Sub
        End Try
        Dim WkStr(2) As String
        '情報を取得
        Try
            For i As Integer = 0 To 15
                ColorCodeStr = SR.ReadLine
                ' Color.FromArgb receives the line as a String and VB converts it to Integer; a
                ' non-numeric or missing line throws, and the Catch then sets only the background
                ' to white while colours already read stay.
                TrendGraph1.degitalloop_TrendColor(i) = Color.FromArgb(ColorCodeStr)
            Next
            '背景色設定
            ColorCodeStr = SR.ReadLine
            TrendGraph1.PictureBoxArea_BackColor = Color.FromArgb(ColorCodeStr)
        Catch ex As Exception
            TrendGraph1.PictureBoxArea_BackColor = Color.White
        Finally
            SR.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Writes a loop's move mode. The matching window-open entry is copied so the write starts from
    ''' the register data already resolved there; WriteParamSet then refreshes register number,
    ''' float flag, DP and type, and the button index is sent as a 4-byte integer.
    ''' </summary>
    Private Sub MoveModeChanged(ByVal ButtonIndex As PartsData.PartsData.MoveMode, ByVal LoopNo As Integer)
        Dim WarnTemp As Integer
        Dim SendData As Byte() = Nothing
        Dim PnoKey As String
        If LoopNo = 1 Then
            PnoKey = PNO_LS1
            _CommType(3).AdrList(0).KeyName = PNO_LS1
        Else
            PnoKey = PNO_LS2
            _CommType(3).AdrList(0).KeyName = PNO_LS2
        End If
        ' The loop stops at the first entry with the key; if none matches, the entry keeps only
        ' the KeyName set above.
        For WarnTemp = 0 To _CommType(1).AdrList.Length - 1
            If PnoKey.Equals((_CommType(1).AdrList(WarnTemp).KeyName)) Then
                _CommType(3).AdrList(0) = _CommType(1).AdrList(WarnTemp)
                Exit For
            End If
        Next
        Call WriteParamSet(_CommType(3))
        _CommType(3).AdrList(0).nData = ButtonIndex
        SendData = BitConverter.GetBytes(CInt(ButtonIndex))
        Call RequestCommand(_CommType(3), SendData)
    End Sub
    ''' <summary>
    ''' Writes the chosen control-state index to the PNO_RSCOMM register; Recieved_Status reads it
    ''' back once the write is answered.
    ''' </summary>
    Private Sub ControlStatesChanged(ByVal index As Integer)
        Dim SendData As Byte() = Nothing
        If BlnComboStatesFlg = False Then
            Exit Sub
        End If
        SendData = BitConverter.GetBytes(index)
        Call RequestCommand(_CommType(4), SendData)
    End Sub

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() の呼び出しの後で初期化を追加します。
        ReDim Preserve _LoopDataOpen(1)
        ' Loop values are kept per loop, so each array gets two slots, index 0 for loop 1 and
        ' index 1 for loop 2.
        ReDim Preserve _LoopDataLoad.PVValue(1)
        ReDim Preserve _LoopDataLoad.SVValue(1)
        ReDim Preserve _LoopDataLoad.MVValue(1)
        ReDim Preserve _LoopDataLoad.MoveModeSelect(1)

        '各データグリッド引数(DRegisterInfo)取得
        AddHandler PartsData1.GetPTypeNum, AddressOf GetPtypeNum
        'DataSetWindow起動
        AddHandler PartsData1.DataGridView_CellDoubleClick, AddressOf DataSetWindowRun
        AddHandler PartsData1.ControlStateChange, AddressOf ControlStatesChanged
        AddHandler PartsData1.MoveModeChanged, AddressOf MoveModeChanged
        AddHandler PartsData1.DeleteGridItem, AddressOf DeleteGridItem

        ' Paired with the RemoveHandler in TuningForm_FormClosed.
        AddHandler Application.Idle, AddressOf Application_Idle

        Me.AutoScaleMode = AutoScaleMode.None
    End Sub
    Private Sub Application_Idle(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Runs whenever the message queue empties, so the status date and minute-resolution time
        ' stay current without a timer.
        ToolStripStatusLabelDate.Text = Format(DateTime.Now, "yyyy/MM/dd")
        ToolStripStatusLabelTime.Text = Format(DateTime.Now, "HH:mm")
    End Sub
    ''' <summary>
    ''' コモンリクエスト(管理番号100)
    ''' </summary>
    ''' <remarks>データReadを行う。</remarks>
    Private Sub Request()
        ' Grid entries are appended after the ListCount fixed entries for this read only. For
        ' example with ListCount 11 and three grid entries the cycle list grows to 14 with the
        ' grid ones at indexes 11 to 13; CommReturn cuts it back to 11 after decoding.
        If DCount > 0 Then
            ReDim Preserve _CommType(0).AdrList(ListCount + _CommType(2).AdrList.Length - 1)
            Array.ConstrainedCopy(_CommType(2).AdrList, 0, _CommType(0).AdrList, ListCount, _CommType(2).AdrList.Length)
        End If
        Call RequestCommand(_CommType(0))
    End Sub
    ''' <summary>
    ''' タイマーティック時にアクセス  
    ''' </summary>
    ''' <remarks>NextTime=実行時間 レスポンス前(RecComplete=False)にTickした場合ステータス表示を行う。
    ''' リクエスト実行</remarks>

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Timer1 ticks every 50 ms but a read is sent only once NextTime has passed. Adding
        ' ReadCycle to NextTime, rather than to Now, keeps reads on a fixed grid: with ReadCycle
        ' 1000 and NextTime at 10.000 s, a tick at 10.020 s reads and sets NextTime to 11.000 s.
        If NextTime <= Now Then
            NextTime = NextTime.AddMilliseconds(ReadCycle)
            ' The previous read is still unanswered, so instead of stacking another request a
            ' blank sample with the current time is logged and the delay icon shown. AutoSaveCheck
            ' runs first so the row index stays inside the buffer.
            If RecComplete = False Then
                _mdi.SetCommStatusICON(ToolStripStatusLabelCommStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_Delay)
                Call AutoSaveCheck()
                NowGetTime = Format(DateTime.Now, TimeFormat)
                Call UpdateSaveData(False)
                DataCount = DataCount + 1
                Exit Sub
            End If
            Call Request()
        End If
    End Sub
    ''' <summary>
    ''' 保存前に保存するパスを作成、データを書き込む
    ''' </summary>
    ''' <param name="Path">保存パス</param>
    ''' <returns>ファイルを保存した場合Trueを返す</returns>
    ''' <remarks>
    ''' <para>ファイルはPath=Nothingの場合、Documentsに保存</para>
    ''' <para>ファイルはPath＝Nothing以外の場合、Pathで指定されたファイル名で保存。重複する場合、重複しないファイル名に書き変えて保存</para>
    ''' </remarks>
    Private Function FileSave(Optional ByVal Path As String = Nothing) As Boolean
        ' Writes the trend buffer as CSV. Rows 1 to 17 of the outer loop are sections: title, scan
        ' information, scale settings, trend settings, then the data header and one line per
        ' sample; rows 2, 6, 10 and 14 are blank. Returns False if anything throws while writing.
        Dim Str As String
        Dim n As Integer
        Dim i As Integer
        Dim FileDTstr As String
        Dim Buf As String
        Dim TrendNo As Integer
        Dim LoopNo As Integer
        Dim Str0 As String
        Dim Str1 As String
        Dim FileName As String = ""
        Dim Ext As String = ".csv"
        Dim FS As System.IO.StreamWriter = Nothing
        'ファイル保存
        Dim str2 As String = Nothing
        Try
            ' Without a path the name is built from NowGetTime in the tuning settings folder; if
            ' that file exists an underscore is appended until a free name is found, so a second
            ' save in the same second gets name_ and a third name__.
            If Not IsNothing(Path) Then
                FileName = Path
            Else
                FileDTstr = Format(CDate(NowGetTime), "yyyy_MM_dd_HH_mm_ss")
                FileName = MyOwner.Host.GetFolderPath_VELNORIASettingDataTuning
                'ファイルが重複する場合、ファイル名に“_”を加え保存する。
                While True
                    If Not System.IO.File.Exists(FileName & System.IO.Path.DirectorySeparatorChar & FileDTstr & Ext) Then
                        Exit While
                    End If
                    FileDTstr = FileDTstr & "_"
                End While
                FileName = FileName & System.IO.Path.DirectorySeparatorChar & FileDTstr & Ext
            End If
            FS = New System.IO.StreamWriter(FileName, False)
            Dim COL As Integer = 0
            ' COL is the last loop index, 0 for one loop and 1 for two, in the scan and scale
            ' sections; the trend section later reuses it as the last trend slot, 2 or 5.
            If Loop2Flg = True Then
                COL = 1
            End If
            ' The scan information row uses loop 1's model code and controller mode for both
            ' loops, and the CNT text is chosen from each loop's selection list by its
            ' ControlFuncSelect index.
            For n = 1 To 17
                Select Case n
                    Case Is = 1
                        FS.WriteLine("VELNORIA Tuning Trend  Data")
                    Case Is = 3
                        FS.WriteLine("[Auto Scan Information]")
                    Case Is = 4
                        FS.WriteLine("No,Model,Address,LOOP,CTL,CNT,TAG,UNIT,SCDP")
                    Case Is = 5
                        For i = 0 To COL
                            If CommSetProperty.CommType = YSSAddin.IYSS_Host.CommunicationType.Ethernet Then
                                IPADD = SaveCommData.IPADD1 & "." & SaveCommData.IPADD2 & "." & SaveCommData.IPADD3 & "." & SaveCommData.IPADD4
                            ElseIf CommSetProperty.CommType = YSSAddin.IYSS_Host.CommunicationType.RS485 Then
                                IPADD = SaveCommData.ADRS
                            End If
                            FS.WriteLine("No." + (i + 1).ToString + "," + _LoopDataOpen(0).ShapecCode + "," + IPADD + "," + (i + 1).ToString + "," + _LoopDataOpen(0).ControlerMode _
                                         + "," + _LoopDataStruct(i).Cnt(_LoopDataOpen(i).ControlFuncSelect) + "," + _LoopDataOpen(i).TagName + "," + _LoopDataOpen(i).DataUnit + "," + _scaleminmax.DecimalPoint(i).ToString)
                        Next ' i
                    Case Is = 7
                        FS.WriteLine("[Scale Setting Information]")
                    Case Is = 8
                        FS.WriteLine("No.,LOOP,Scale Type,MIN,MAX")
                    Case Is = 9
                        For i = 0 To COL
                            If i = 0 Then
                                Buf = "A"
                            Else
                                Buf = "B"
                            End If

                            FS.WriteLine(Buf + "," + (i + 1).ToString + "," + (i + 1).ToString + "," + _scaleminmax.ScaleMin(i).ToString + "," + _scaleminmax.ScaleMax(i).ToString)
                        Next
                    Case Is = 11
                        FS.WriteLine("[Trend Setting Information]")
                    Case Is = 12
                        FS.WriteLine("No.,LOOP,Data,Scale,Display Color,")
                    Case Is = 13
                        COL = 2
                        If Loop2Flg = True Then
                            COL = 5
                        End If
                        For i = 0 To COL
                            Buf = ""
                            ' Each display variant lists only its own trends; slots it leaves out
                            ' give an empty Buf, which is skipped, so a Model1310 file lists just
                            ' PV1 and PV2.
                            Select Case _mode_Model
                                Case ControlMode_Model.CasSelect, ControlMode_Model.Prog_CSCSSC
                                    Select Case i
                                        Case Is = 0
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",PV1," + 1.ToString + ",Green"
                                        Case Is = 1
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",SV1," + 1.ToString + ",Blue"
                                        Case Is = 2
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",MV," + 1.ToString + ",Pink"
                                        Case Is = 3
                                            Buf = "Trd_" + (i + 1).ToString + "," + 2.ToString + ",PV2," + 2.ToString + ",Orange"
                                        Case Is = 4
                                            Buf = "Trd_" + (i + 1).ToString + "," + 2.ToString + ",SV2," + 2.ToString + ",Purple"
                                        Case Is = 5
                                    End Select
                                Case ControlMode_Model.Model1360
                                    Select Case i
                                        Case Is = 0
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",PV1," + 1.ToString + ",Green"
                                        Case Is = 1
                                        Case Is = 2
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",MV," + 1.ToString + ",Pink"
                                        Case Is = 3
                                        Case Is = 4
                                        Case Is = 5
                                    End Select
                                Case ControlMode_Model.Model1350
                                    Select Case i
                                        Case Is = 0
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",PV1," + 1.ToString + ",Green"
                                        Case Is = 1
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",SV1," + 1.ToString + ",Blue"
                                        Case Is = 2
                                        Case Is = 3
                                        Case Is = 4
                                        Case Is = 5
                                    End Select
                                Case ControlMode_Model.Model1310
                                    Select Case i
                                        Case Is = 0
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",PV1," + 1.ToString + ",Green"
                                        Case Is = 1
                                        Case Is = 2
                                        Case Is = 3
                                            Buf = "Trd_" + (i + 1).ToString + "," + 2.ToString + ",PV2," + 2.ToString + ",Orange"
                                        Case Is = 4
                                        Case Is = 5
                                    End Select
                                Case Else
                                    Select Case i
                                        Case Is = 0
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",PV1," + 1.ToString + ",Green"
                                        Case Is = 1
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",SV1," + 1.ToString + ",Blue"
                                        Case Is = 2
                                            Buf = "Trd_" + (i + 1).ToString + "," + 1.ToString + ",MV1," + 1.ToString + ",Pink"
                                        Case Is = 3
                                            Buf = "Trd_" + (i + 1).ToString + "," + 2.ToString + ",PV2," + 2.ToString + ",Orange"
                                        Case Is = 4
                                            Buf = "Trd_" + (i + 1).ToString + "," + 2.ToString + ",SV2," + 2.ToString + ",Purple"
                                        Case Is = 5
                                            Buf = "Trd_" + (i + 1).ToString + "," + 2.ToString + ",MV2," + 2.ToString + ",Yellow"
                                    End Select
                            End Select
                            If Not Buf.Equals("") Then
                                FS.WriteLine(Buf)
                            End If
                        Next
                    Case Is = 15
                        FS.WriteLine("[Trend Data]")
                    Case Is = 16
                        ' The header must match the column choice made for each sample below:
                        ' Model1360 writes slots 0 and 2 (PV1, MV1), Model1350 slots 0 and 1,
                        ' Model1310 slots 0 and 3, CasSelect and Prog_CSCSSC slots 0 to 4.
                        Select Case _mode_Model
                            Case ControlMode_Model.CasSelect
                                Buf = "Date,Time,1.PV,1.SV,1.MV,2.PV,2.SV,ALM"
                            Case ControlMode_Model.Prog_CSCSSC
                                Buf = "Date,Time,1.PV,1.SV,1.MV,2.PV,2.SV,ALM"
                            Case ControlMode_Model.Model1360
                                Buf = "Date,Time,1.PV,1.MV,ALM"
                            Case ControlMode_Model.Model1350
                                Buf = "Date,Time,1.PV,1.SV,ALM"
                            Case ControlMode_Model.Model1310
                                Buf = "Date,Time,1.PV,2.PV,ALM"
                            Case Else
                                If Loop2Flg = True Then
                                    Buf = "Date,Time,1.PV,1.SV,1.MV,2.PV,2.SV,2.MV,ALM"
                                Else
                                    Buf = "Date,Time,1.PV,1.SV,1.MV,ALM"
                                End If
                        End Select
                        FS.WriteLine(Buf)
                    Case Is = 17
                        ' Only the first DataCount rows are written; each timestamp is reparsed
                        ' with CDate to split it into the date and time columns.
                        For i = 0 To DataCount - 1
                            Select Case _mode_Model
                                Case ControlMode_Model.CasSelect
                                    Str0 = SaveGraphData(i).GetData(0) + "," + SaveGraphData(i).GetData(1) + "," + SaveGraphData(i).GetData(2) + "," + SaveGraphData(i).GetData(3) _
                                         + "," + SaveGraphData(i).GetData(4) + "," + SaveGraphData(i).ALMState
                                    Buf = Format(CDate(SaveGraphData(i).GetTime), "yyyy/MM/dd") + "," + Format(CDate(SaveGraphData(i).GetTime), "HH:mm:ss.fff") + "," _
                                        + Str0
                                Case ControlMode_Model.Prog_CSCSSC
                                    Str0 = SaveGraphData(i).GetData(0) + "," + SaveGraphData(i).GetData(1) + "," + SaveGraphData(i).GetData(2) + "," + SaveGraphData(i).GetData(3) _
                                         + "," + SaveGraphData(i).GetData(4) + "," + SaveGraphData(i).ALMState
                                    Buf = Format(CDate(SaveGraphData(i).GetTime), "yyyy/MM/dd") + "," + Format(CDate(SaveGraphData(i).GetTime), "HH:mm:ss.fff") + "," _
                                        + Str0
                                Case ControlMode_Model.Model1360
                                    Str0 = SaveGraphData(i).GetData(0) + "," _
                                         + SaveGraphData(i).GetData(2) + "," + SaveGraphData(i).ALMState
                                    Buf = Format(CDate(SaveGraphData(i).GetTime), "yyyy/MM/dd") + "," + Format(CDate(SaveGraphData(i).GetTime), "HH:mm:ss.fff") + "," + Str0
                                Case ControlMode_Model.Model1350
                                    Str0 = SaveGraphData(i).GetData(0) + "," + SaveGraphData(i).GetData(1) + "," + SaveGraphData(i).ALMState
                                    Buf = Format(CDate(SaveGraphData(i).GetTime), "yyyy/MM/dd") + "," + Format(CDate(SaveGraphData(i).GetTime), "HH:mm:ss.fff") + "," + Str0
                                Case ControlMode_Model.Model1310
                                    Str0 = SaveGraphData(i).GetData(0) + "," + SaveGraphData(i).GetData(3) + "," + SaveGraphData(i).ALMState
                                    Buf = Format(CDate(SaveGraphData(i).GetTime), "yyyy/MM/dd") + "," + Format(CDate(SaveGraphData(i).GetTime), "HH:mm:ss.fff") + "," + Str0
                                Case Else
                                    If Loop2Flg = True Then
                                        Str0 = SaveGraphData(i).GetData(0) + "," + SaveGraphData(i).GetData(1) + "," + SaveGraphData(i).GetData(2) + "," _
                                         + SaveGraphData(i).GetData(3) + "," + SaveGraphData(i).GetData(4) + "," + SaveGraphData(i).GetData(5) + "," + SaveGraphData(i).ALMState
                                        Buf = Format(CDate(SaveGraphData(i).GetTime), "yyyy/MM/dd") + "," + Format(CDate(SaveGraphData(i).GetTime), "HH:mm:ss.fff") + "," _
                                            + Str0

                                    Else
                                        Str0 = SaveGraphData(i).GetData(0) + "," + SaveGraphData(i).GetData(1) + "," + SaveGraphData(i).GetData(2) + "," + SaveGraphData(i).ALMState
                                        Buf = Format(CDate(SaveGraphData(i).GetTime), "yyyy/MM/dd") + "," + Format(CDate(SaveGraphData(i).GetTime), "HH:mm:ss.fff") + "," + Str0
                                    End If
                            End Select
                            FS.WriteLine(Buf)
                        Next


                    Case Else
                        FS.WriteLine()
                End Select
            Next
            FS.Close()
        Catch
            If FS IsNot Nothing Then
                Try
                    FS.Close()
                Catch
                End Try
            End If
            Return False
        End Try
        ' Saving can take longer than a read period; resetting NextTime stops Timer1_Tick from
        ' firing a run of back-to-back catch-up reads afterwards.
        If Now > NextTime Then
            NextTime = Now
        End If
        Return True
    End Function
    ''' <summary>
    ''' 各DRegisterGridViewからのよびだし
    ''' </summary>
    ''' <param name="index">行Index　→　_Commtype(2).AdrListの順番と一致</param>
    ''' <remarks>
    ''' <para>DataSetWindow起動</para>
    ''' <para>データセットウィンドウの題名にレジスタマーク</para>
    ''' </remarks>
    Public Sub DataSetWindowRun(ByVal index As Integer)
        ' The row index is stored even when the window is already open, so DataSet writes to the
        ' row last double-clicked.
        DataSetIndex = index
        If Not DataSetWindowIsRun Then
            DataSetWindowIsRun = True
            _DataSetWindow = New DataSetWindow
            _DataSetWindow.Owner = Me
            _DataSetWindow.SetRegisterData = ""
            ' Reads the row's first register into the DataGrieRead list so the window can show the
            ' current value; the answer arrives in Recived_DataSetWindowRead.
            _CommType(10).AdrList(0) = _CommType(2).AdrList(DataGridTable(DataSetIndex))
            Call RequestCommand(_CommType(10))
            _DataSetWindow.SetRegData = Dreg(index)
            ' ShowDialog is modal, so this call returns only after the data-set window closes.
            _DataSetWindow.ShowDialog()
        End If
    End Sub
    ''' <summary>
    ''' 各DataGridView上でDoubleｃｌｉｋされた値をテキスト変換、変換確認後リクエスト実行
    ''' </summary>

    Private Sub DataSet()
        ' Builds the bytes for a grid write according to the row's type and sends them through the
        ' DataGridWrite list; on bad numeric input it shows an error and rereads the register so
        ' the open window shows the value still in the device.
        Dim SendData As Byte() = Nothing
        ' A text write leaves the list spread over its registers, so it starts again from one entry.
        ReDim Preserve _CommType(6).AdrList(0)
        _CommType(6).AdrList(0) = _CommType(2).AdrList(DataGridTable(DataSetIndex))
        Select Case _CommType(6).AdrList(0).DataType
            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT
                ' For selection types the written value is the position of the chosen text in
                ' SelectStr, so picking the third option sends 2.
                For i As Integer = 0 To UBound(Dreg(DataSetIndex).SelectStr)
                    If Dreg(DataSetIndex).SelectStr(i).Equals(ReturnDataset) Then
                        SendData = BitConverter.GetBytes(i)
                    End If
                Next
            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING
                ' Text fills every register of the parameter, four characters each with the first
                ' in the top byte (as ExchangeIntDataToString reads it), in BitConverter's byte order.
                WriteParamSet(_CommType(6))
                SendData = System.Text.Encoding.ASCII.GetBytes(ReturnDataset.PadRight(_CommType(6).AdrList.Length * 4, Chr(0)))
                For i As Integer = 0 To _CommType(6).AdrList.Length * 4 - 1 Step 4
                    Array.Reverse(SendData, i, 4)
                Next
            Case Else
                ' Float registers are written as the 4-byte single-precision value of the text;
                ' TryParse guards Single.Parse against text that is not a number.
                If _CommType(6).AdrList(0).IsFloat Then
                    Dim value1 As Single
                    If Not Single.TryParse(ReturnDataset, value1) Then
                        Call MsgBox(My.Resources.DataSet_ErrorMsg, MsgBoxStyle.Exclamation, Me.Text)
                        _CommType(10).AdrList(0) = _CommType(6).AdrList(0)
                        If _DataSetWindow_IsRun = False Then
                            Exit Sub
                        End If
                        Call RequestCommand(_CommType(10))
                        Exit Sub
                    End If
                    SendData = BitConverter.GetBytes(Single.Parse(ReturnDataset))
                Else
                    ' Integer registers hold the value scaled by the DP setting, so "12.34" with
                    ' DP 2 becomes 1234 before it is parsed.
                    ReturnDataset = DataFormatInt(_CommType(6).AdrList(0).DP, ReturnDataset)
                    Dim DataInt As Integer
                    If Not Int32.TryParse(ReturnDataset, DataInt) Then
                        Call MsgBox(My.Resources.DataSet_ErrorMsg, MsgBoxStyle.Exclamation, Me.Text)
                        _CommType(10).AdrList(0) = _CommType(6).AdrList(0)
                        If _DataSetWindow_IsRun = False Then
                            Exit Sub
                        End If
                        Call RequestCommand(_CommType(10))
                        Exit Sub
                    End If
                    SendData = BitConverter.GetBytes(DataInt)
                End If
        End Select
        ' Recived_DataGridWrite handles the answer and refreshes the data-set window.
        Call RequestCommand(_CommType(6), SendData)
    End Sub
    ''' <summary>
    ''' DataGridに入力された値からUint32型に変換
    ''' </summary>
    ''' <param name="DP"></param>
    ''' <param name="FData"></param>
    ''' <returns>小数点をなくした(10¹・°倍した)Integerデータを返す</returns>
    Private Function DataFormatInt(ByVal DP As Integer, ByVal FData As String) As String
        ' Shifts the decimal point out of a typed value: with DP 2, "12.34" gives 1234 and "1.5"
        ' gives 150, rounded to a whole number by "F0". Text that is not a number is returned
        ' unchanged so the caller's Int32 parse rejects it.
        Dim str As String
        Dim dData As Double
        If Not Double.TryParse(FData, dData) Then Return FData
        Select Case DP
            Case Is = 0
                str = CDbl(FData).ToString("F0")
            Case Else
                str = (CDbl(FData) * Math.Pow(10, DP)).ToString("F0")
        End Select
        Return str
    End Function
    ''' <summary>
    ''' パラメータAdrsへのアクセスに必要なデータを設定
    ''' </summary>
    ''' <param name="_CommType"></param>
    Private Sub WriteParamSet(ByRef _CommType As CommType)
        ' Resolves the first entry's register range and expands the list with one extra entry per
        ' additional register, each two register numbers above the one before, copying key name
        ' and other fields from the first.
        Dim DRegSize As Integer
        Dim DRegNum As Integer
        Dim DRegNum1 As Integer
        Dim DRegNum2 As Integer
        Dim KeyNumber As Integer
        Dim PNo As Integer
        ' Only PNo from this call and DRegNum1 and DRegNum2 from the next one are used; the return
        ' values land in KeyNumber and are overwritten.
        KeyNumber = _mdi.GetParameterNoByKeyname(_CommType.AdrList(0).KeyName, PNo, USE_PARA_VER)
        KeyNumber = _mdi.GetDRegNo(PNo, DRegNum1, DRegNum2, USE_PARA_VER)
        ' Register numbers step by two, so this counts the registers beyond the first. For example
        ' DRegNum1 200 and DRegNum2 204 give 2, and the list ends up with entries for 200, 202 and
        ' 204.
        DRegSize = (DRegNum2 - DRegNum1) / 2
        _CommType.AdrList(0).DRegNum = DRegNum1
        _CommType.AdrList(0).IsFloat = _mdi.IsFloat(_CommType.AdrList(0).DRegNum)
        _CommType.AdrList(0).DP = _mdi.GetDP(_CommType.AdrList(0).KeyName, USE_PARA_VER)
        _CommType.AdrList(0).DataType = _mdi.GetPType(PNo, USE_PARA_VER)

        If DRegSize > 0 Then
            System.Array.Resize(_CommType.AdrList, _CommType.AdrList.Length + DRegSize)
            ' Entries after the first are moved up by DRegSize to make room; the loop stops once
            ' the source index would be 0, since the first entry stays where it is.
            For i As Integer = _CommType.AdrList.Length - 1 To 1 Step -1
                DRegNum = i - DRegSize
                If DRegNum <= 0 Then
                    Exit For
                End If
                _CommType.AdrList(i) = _CommType.AdrList(DRegNum)
            Next
            For i As Integer = 1 To DRegSize
                _CommType.AdrList(i) = _CommType.AdrList(0)
                _CommType.AdrList(i).DRegNum = _CommType.AdrList(i - 1).DRegNum + 2
                _CommType.AdrList(i).IsFloat = _mdi.IsFloat(_CommType.AdrList(i).DRegNum)
            Next
        End If
    End Sub
    Public Sub DeleteGridItem(ByVal Index2 As Integer)
        ' An Index2 of 99 clears every row. Otherwise one row is removed with the copies of a
        ' multi-register parameter (they share its RegisterIndex): list entries after them move up
        ' by that count, and DataGridTable indexes above it drop by it so they keep pointing at
        ' the same entries.
        If Index2 = 99 Then
            Array.Clear(Dreg, 0, Dreg.Length)
            Array.Clear(DataGridTable, 0, DataGridTable.Length)
            Array.Clear(_CommType(2).AdrList, 0, _CommType(2).AdrList.Length)
            ReDim _CommType(2).AdrList(0)
            DCount = 0
        Else
            Dreg(Index2) = Nothing
            Dim j As Integer
            For j = 0 To _CommType(2).AdrList.Length - 1
                If _CommType(2).AdrList(j).RegisterIndex = Index2 Then
                    Exit For
                End If
            Next
            ' Counts the copies that share the row's RegisterIndex. Example: rows 0, 1 and 2 with
            ' row 1 spanning three registers give the list [r0, r1, r1, r1, r2] and DataGridTable
            ' {0, 1, 4}; deleting row 1 finds j = 1 and n = 3, moves r2 to index 1, cuts the list
            ' to two entries and lowers row 2's table value from 4 to 1.
            Dim n As Integer = 1
            Do While j + n < _CommType(2).AdrList.Length AndAlso _CommType(2).AdrList(j + n).RegisterIndex = Index2
                n = n + 1
            Loop
            For i As Integer = 0 To 49
                If DataGridTable(i) > DataGridTable(Index2) Then
                    DataGridTable(i) = DataGridTable(i) - n
                End If
            Next
            DataGridTable(Index2) = 0
            Array.Clear(_CommType(2).AdrList, j, n)
            For x As Integer = j To _CommType(2).AdrList.Length - 1 - n
                _CommType(2).AdrList(x) = _CommType(2).AdrList(x + n)
            Next
            ReDim Preserve _CommType(2).AdrList(_CommType(2).AdrList.Length - 1 - n)
            DCount = DCount - 1
        End If
        _GridModified = True
    End Sub
    Private Sub GetPtypeNum(ByVal Dregster As YSSAddin.IYSS_Host.DRegisterInfo, ByVal index2 As Integer)
        ' Adds the parameter chosen for grid row index2: validates its key, records it in Dreg,
        ' appends its register entries to the DregGrid list and notes the row's first entry in
        ' DataGridTable.
        Dim DCT As CommTypes
        Dim DRegSize As Integer
        Dim DRegNum As Integer
        Dim DRegNum1 As Integer
        Dim DRegNum2 As Integer
        Dim check As YSSAddin.IYSS_Host.DRegisterInfo
        Dim index As Integer
        Dim i As Integer
        Dim j As Integer
        ' A key the host does not know comes back with a Nothing KeyName and the row is left
        ' untouched.
        check = _mdi.GetDRegInfoByKeyname(Dregster.KeyName, USE_PARA_VER)
        If IsNothing(check.KeyName) Then
            Exit Sub
        End If
        Dreg(index2).DRegInfo = _mdi.GetDRegInfoByKeyname(Dregster.KeyName, USE_PARA_VER)
        PartsData1.SetRegisterName(index2) = Dreg(index2).DRegInfo.sDRegMark
        DCount = DCount + 1
        DCT = CommTypes.DregGrid
        ' CreateCommList and a clear leave one empty entry in the list, so the first row reuses
        ' index 0; later rows append at the end.
        If DCount = 1 Then
            index = 0
        Else
            index = _CommType(DCT).AdrList.Length
        End If
        ReDim Preserve _CommType(DCT).AdrList(index)

        _CommType(DCT).Type = DCT
        _CommType(DCT).AdrList(index).KeyName = Dregster.KeyName
        _CommType(DCT).AdrList(index).RegisterIndex = index2
        ' The value recorded is the row's first entry; any extra-register entries follow it
        ' directly with the same RegisterIndex.
        DataGridTable(index2) = index
        _mdi.GetParameterNoByKeyname(_CommType(DCT).AdrList(index).KeyName, _CommType(DCT).AdrList(index).PNo, USE_PARA_VER)
        _mdi.GetDRegNo(_CommType(DCT).AdrList(index).PNo, DRegNum1, DRegNum2, USE_PARA_VER)
        DRegSize = (DRegNum2 - DRegNum1) / 2
        _CommType(DCT).AdrList(index).DRegNum = DRegNum1
        _CommType(DCT).AdrList(index).IsFloat = _mdi.IsFloat(_CommType(DCT).AdrList(index).DRegNum)
        _CommType(DCT).AdrList(index).TE_PARA_DP = _mdi.GetDP(_CommType(DCT).AdrList(index).KeyName, USE_PARA_VER)
        ' The host's DP type is kept in TE_PARA_DP for the scaling lookups, while DP holds the
        ' decimal-place count used for formatting and parsing.
        _CommType(DCT).AdrList(index).DP = GetDP_FromDPType(_CommType(DCT).AdrList(index).TE_PARA_DP)
        _CommType(DCT).AdrList(index).DataType = _mdi.GetPType(_CommType(DCT).AdrList(index).PNo, USE_PARA_VER)
        Dreg(index2).DataType = _CommType(DCT).AdrList(index).DataType
        If _CommType(DCT).AdrList(index).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
            Dreg(index2).SelectStr = _mdi.GetParaSelectionByName(Dreg(index2).DRegInfo.KeyName, USE_PARA_VER)
        End If
        ' Scaling type and range feed the inside-value conversion in CommReturn; fixed DP types
        ' use 0 to 100, other types the values read into DPParam at startup.
        With _CommType(DCT).AdrList(index)
            .ScalingType = MyOwner.Host.GetScaling(.PNo, USE_PARA_VER)
            .ScalingHi = GetScalingHiValue(.TE_PARA_DP)
            .ScalingLo = GetScalingLoValue(.TE_PARA_DP)
        End With
        ' Same expansion as WriteParamSet, but starting at this row's index, so the copies are
        ' appended right after the new entry.
        If DRegSize > 0 Then
            System.Array.Resize(_CommType(DCT).AdrList, _CommType(DCT).AdrList.Length + DRegSize)
            For i = _CommType(DCT).AdrList.Length - 1 To index + 1 Step -1
                DRegNum = i - DRegSize
                If DRegNum <= 0 Then
                    Exit For
                End If
                _CommType(DCT).AdrList(i) = _CommType(DCT).AdrList(DRegNum)
            Next
            For j = index + 1 To index + DRegSize
                _CommType(DCT).AdrList(j) = _CommType(DCT).AdrList(index)
                _CommType(DCT).AdrList(j).DRegNum = _CommType(DCT).AdrList(j - 1).DRegNum + 2
                _CommType(DCT).AdrList(j).IsFloat = _mdi.IsFloat(_CommType(DCT).AdrList(j).DRegNum)
            Next
        End If
        _GridModified = True
    End Sub
    ''' <summary>
    ''' データ群(レジスタ名,No,データタイプ等)設定後リクエスト実行。
    ''' </summary>
    ''' <param name="CommType">
    ''' イベントリクエストタイプ。CommType構造体Typeにより呼び出しをわける。ここからコモンリクエスト、ライトリクエスト時のリクエスト受付。
    ''' レスポンス処理の分岐を行う。
    ''' </param>
    ''' <param name="byteData">レジスタにセットする値</param>
    ''' <remarks>
    ''' 制御系特殊設備種別情報(リクエスト実行)
    ''' </remarks>
    Private Sub RequestCommand(ByVal CommType As CommType, Optional ByVal byteData As Byte() = Nothing)
        ' Builds a request from a list and sends it. SourceId marks this form and SourceId_Kbn
        ' carries the list's CommTypes value; the function code defaults to a register read and is
        ' changed only for the write and memory-read types.
        Dim j As Integer
        Dim k As Integer
        Dim x As Integer
        Dim y As Integer
        Dim FuncCode As YSSAddin.IYSS_Host.CommFuncCode
        CommRequest.SourceId = YSSAddin.IYSS_Host.CommSourceIDType.TuningForm
        CommRequest.SourceId_Kbn = CommType.Type
        CommRequest.Address = ""

        FuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_RANDOM
        Select Case CommType.Type
            ' Control-state, move-mode and grid writes share one form: every register number of
            ' the list plus the whole byte block, which for a multi-register value covers all its
            ' registers.
            Case CommTypes.CtlStatusWrite
                FuncCode = YSSAddin.IYSS_Host.CommFuncCode.SSET_RANDOM
                CommRequest.uDRWrite.lDataCnt = CommType.AdrList.Length
                ReDim CommRequest.uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                For j = 0 To CommType.AdrList.Length - 1
                    CommRequest.uDRWrite.lDRNo(j) = CommType.AdrList(j).DRegNum
                    CommRequest.uDRWrite.byteDRData = byteData
                Next
            Case CommTypes.MoveModeButton
                FuncCode = YSSAddin.IYSS_Host.CommFuncCode.SSET_RANDOM
                CommRequest.uDRWrite.lDataCnt = CommType.AdrList.Length
                ReDim CommRequest.uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                For k = 0 To CommType.AdrList.Length - 1
                    CommRequest.uDRWrite.lDRNo(k) = CommType.AdrList(k).DRegNum
                    CommRequest.uDRWrite.byteDRData = byteData
                Next
            Case CommTypes.DataGridWrite
                FuncCode = YSSAddin.IYSS_Host.CommFuncCode.SSET_RANDOM
                CommRequest.uDRWrite.lDataCnt = CommType.AdrList.Length
                ReDim CommRequest.uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)

                For x = 0 To CommType.AdrList.Length - 1
                    CommRequest.uDRWrite.lDRNo(x) = CommType.AdrList(x).DRegNum
                    If CommType.AdrList(x).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
                        CommRequest.uDRWrite.byteDRData = byteData
                    Else
                        CommRequest.uDRWrite.byteDRData = byteData
                    End If
                Next
            ' The memory read uses the start address and size stored on the list instead of
            ' register numbers.
            Case CommTypes.GetControlFacilit
                FuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_MEMORY
                CommRequest.uMMRead.lStartAddress = CommType.MMStartAdr
                CommRequest.uMMRead.lDataCnt = CommType.MMSize
            Case Else
                ' Every other type is a register read of the whole list; only this branch clears
                ' RecComplete, so writes do not hold up the next timed read.
                CommRequest.uDRRead.lDataCnt = CommType.AdrList.Length
                ReDim CommRequest.uDRRead.lDRNo(CommRequest.uDRRead.lDataCnt - 1)
                For y = 0 To CommType.AdrList.Length - 1
                    CommRequest.uDRRead.lDRNo(y) = CommType.AdrList(y).DRegNum
                Next
                RecComplete = False
        End Select
        CommRequest.FuncCode = FuncCode

        CommRequest.TimeOutVal = YSSAddin.IYSS_Host.uCommRequest.COMM_DEFAULT_TIMEOUT ' 200 → 1500 に変更 2013/09/19
        ' The link settings set through CommSetProperty go with every request.
        CommRequest.CommSet = CommSet
        MyOwner.CommRequested(CommRequest)
        _mdi.SetCommStatusICON(ToolStripStatusLabelCommStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON)
    End Sub
    ''' <summary>
    ''' 各CommTypeへ初期データセット
    ''' </summary>
    Private Sub CreateCommList()
        ' Fills each request list with its key names or parameter numbers; SetCommAdress must run
        ' afterwards to turn them into register numbers.
        Dim NEWstart_add As Integer = 0
        Dim CTT As CommTypes
        'ウィンドウオープン
        CTT = CommTypes.WindowOpen
        ' The window-open list holds loop 1 settings, then the station and network settings, then
        ' loop 2 settings; CommReturnOpen needs PNO_USAGE and PNO_TYPE to come before PNO_POWER in
        ' this list.
        ReDim _CommType(CTT).AdrList(27)
        _CommType(CTT).Type = CTT
        _CommType(CTT).AdrList(0).KeyName = PNO_COMWR
        _CommType(CTT).AdrList(1).KeyName = PNO_ETRWR
        _CommType(CTT).AdrList(2).KeyName = PNO_TAG1
        _CommType(CTT).AdrList(3).KeyName = PNO_UNIT1
        _CommType(CTT).AdrList(4).KeyName = PNO_SCH1
        _CommType(CTT).AdrList(5).KeyName = PNO_SCL1
        _CommType(CTT).AdrList(6).KeyName = PNO_SCDP1
        _CommType(CTT).AdrList(7).KeyName = PNO_CMOD1
        _CommType(CTT).AdrList(8).KeyName = PNO_CNT1
        _CommType(CTT).AdrList(9).KeyName = PNO_RSDISP
        _CommType(CTT).AdrList(10).KeyName = PNO_LS1
        _CommType(CTT).AdrList(11).KeyName = PNO_ALMLAMP

        _CommType(CTT).AdrList(12).KeyName = PNO_USAGE
        _CommType(CTT).AdrList(13).KeyName = PNO_TYPE
        _CommType(CTT).AdrList(14).KeyName = PNO_POWER
        _CommType(CTT).AdrList(15).KeyName = PNO_ADRS
        _CommType(CTT).AdrList(16).KeyName = PNO_IPAD1
        _CommType(CTT).AdrList(17).KeyName = PNO_IPAD2
        _CommType(CTT).AdrList(18).KeyName = PNO_IPAD3
        _CommType(CTT).AdrList(19).KeyName = PNO_IPAD4
        _CommType(CTT).AdrList(20).KeyName = PNO_TAG2
        _CommType(CTT).AdrList(21).KeyName = PNO_UNIT2
        _CommType(CTT).AdrList(22).KeyName = PNO_SCH2
        _CommType(CTT).AdrList(23).KeyName = PNO_SCL2
        _CommType(CTT).AdrList(24).KeyName = PNO_SCDP2
        _CommType(CTT).AdrList(25).KeyName = PNO_CMOD2
        _CommType(CTT).AdrList(26).KeyName = PNO_CNT2
        _CommType(CTT).AdrList(27).KeyName = PNO_LS2
        'データグリッド記録
        CTT = CommTypes.DregGrid
        ReDim _CommType(CTT).AdrList(0)
        _CommType(CTT).Type = CTT
        'ムーブモード設定
        CTT = CommTypes.MoveModeButton
        ReDim _CommType(CTT).AdrList(0)
        _CommType(CTT).Type = CTT
        'コントロールステイト設定
        CTT = CommTypes.CtlStatusWrite
        ReDim _CommType(CTT).AdrList(0)
        _CommType(CTT).Type = CTT
        _CommType(CTT).AdrList(0).KeyName = PNO_RSCOMM
        'ループデータ群
        CTT = CommTypes.CommCycle
        ' The cycle list begins with the seven loop 1 and status keys (LDMAX to LS1) and ends with
        ' the four loop 2 keys; a single-loop controller keeps only the first seven.
        ReDim _CommType(CTT).AdrList(10)
        _CommType(CTT).Type = CTT
        _CommType(CTT).AdrList(0).KeyName = PNO_LDMAX
        _CommType(CTT).AdrList(1).KeyName = PNO_ALMLAMP
        _CommType(CTT).AdrList(2).KeyName = PNO_RSDISP
        _CommType(CTT).AdrList(3).KeyName = PNO_PV1
        _CommType(CTT).AdrList(4).KeyName = PNO_SV1
        _CommType(CTT).AdrList(5).KeyName = PNO_MV1

        _CommType(CTT).AdrList(6).KeyName = PNO_LS1

        _CommType(CTT).AdrList(7).KeyName = PNO_PV2
        _CommType(CTT).AdrList(8).KeyName = PNO_SV2
        _CommType(CTT).AdrList(9).KeyName = PNO_MV2
        _CommType(CTT).AdrList(10).KeyName = PNO_LS2
        ' Taken before any grid entry is appended, so it marks where the fixed keys end.
        ListCount = _CommType(CTT).AdrList.Length
        'データグリッド書き込み
        CTT = CommTypes.DataGridWrite
        ReDim _CommType(CTT).AdrList(0)
        _CommType(CTT).Type = CTT
        CTT = CommTypes.GetDPData
        ' Three entries per DPParam item in the order display point, high scaling, low scaling;
        ' Recived_GetDP reads them back in steps of three.
        ReDim _CommType(CTT).AdrList(DPParam.Length * 3 - 1)
        _CommType(CTT).Type = CTT
        For j As Integer = 0 To UBound(DPParam)
            _CommType(CTT).AdrList(NEWstart_add).PNo = DPParam(j).PNo
            _CommType(CTT).AdrList(NEWstart_add + 1).PNo = DPParam(j).ScalingHi.PNo
            _CommType(CTT).AdrList(NEWstart_add + 2).PNo = DPParam(j).ScalingLo.PNo
            NEWstart_add = NEWstart_add + 3
        Next
        'システム立ち上げ初回
        CTT = CommTypes.YSInitialize
        ReDim _CommType(CTT).AdrList(0)
        _CommType(CTT).Type = CTT
        _CommType(CTT).AdrList(0).KeyName = PNO_PINIT
        'Loop2Flag取得項目
        CTT = CommTypes.GetLoop2Flg
        ' Model and controller-mode keys; TuningForm_Load moves them onto the end of the GetDPData
        ' list.
        ReDim _CommType(CTT).AdrList(1)
        _CommType(CTT).Type = CTT
        _CommType(CTT).AdrList(0).KeyName = PNO_MODEL
        _CommType(CTT).AdrList(1).KeyName = PNO_CTL_1700
        '制御系種別情報
        CTT = CommTypes.GetControlFacilit
        ' This list is read from device memory rather than registers; MyOwner.ControlRead turns
        ' the returned bytes into the control facility value.
        _CommType(CTT).Type = CTT
        _CommType(CTT).MMStartAdr = &H220004 '2228228
        _CommType(CTT).MMSize = 2
        ReDim _CommType(CTT).AdrList(0)
        'DataGrid Read
        CTT = CommTypes.DataGrieRead
        ReDim _CommType(CTT).AdrList(0)
        _CommType(CTT).Type = CTT
        'ControlStateRead
        CTT = CommTypes.CtlStatusRead
        ReDim _CommType(CTT).AdrList(0)
        _CommType(CTT).Type = CTT

        ' Every entry starts with an empty Data string.
        For i As Integer = 0 To _CommType.Length - 1
            For j As Integer = 0 To _CommType(i).AdrList.Length - 1
                _CommType(i).AdrList(j).Data = ""
            Next
        Next
    End Sub
    ''' <summary>
    ''' 各CommTypeのレジスターNo設定
    ''' </summary>
    ''' <param name="_CommType"></param>
    Private Sub SetCommAdress(ByRef _CommType() As CommType)
        ' Resolves every entry of every list in a single For loop: index walks the entries of the
        ' current list, and Index1 is stepped back by one so the same list is visited again until
        ' index runs past its end and resets to 0.
        Dim DRegSize As Integer
        Dim DRegNum As Integer
        Dim DRegNum1 As Integer
        Dim DRegNum2 As Integer
        Dim Index1 As Integer
        Dim Index2 As Integer
        Dim index As Integer
        Dim i As Integer
        ' The DataGridWrite and MoveModeButton lists are skipped because their single entry is set
        ' just before each write and resolved then by WriteParamSet.
        For Index1 = 0 To _CommType.Length - 1
            If _CommType(Index1).Type = CommTypes.DataGridWrite Or _CommType(Index1).Type = CommTypes.MoveModeButton Then
                Continue For
            End If
            ' GetDPData entries already hold a parameter number from CreateCommList, so the key
            ' lookup and DP type are skipped for them.
            If Not _CommType(Index1).Type = CommTypes.GetDPData Then
                _mdi.GetParameterNoByKeyname(_CommType(Index1).AdrList(index).KeyName, _CommType(Index1).AdrList(index).PNo, USE_PARA_VER)
                _CommType(Index1).AdrList(index).TE_PARA_DP = _mdi.GetDP(_CommType(Index1).AdrList(index).KeyName, USE_PARA_VER)
            End If
            _mdi.GetDRegNo(_CommType(Index1).AdrList(index).PNo, DRegNum1, DRegNum2, USE_PARA_VER)
            DRegSize = (DRegNum2 - DRegNum1) / 2
            _CommType(Index1).AdrList(index).DRegNum = DRegNum1
            _CommType(Index1).AdrList(index).IsFloat = _mdi.IsFloat(_CommType(Index1).AdrList(index).DRegNum)
            _CommType(Index1).AdrList(index).DataType = _mdi.GetPType(_CommType(Index1).AdrList(index).PNo, USE_PARA_VER)
            ' Multi-register entries are expanded as in WriteParamSet, and index then jumps past
            ' the copies so they are not expanded again.
            If DRegSize > 0 Then
                System.Array.Resize(_CommType(Index1).AdrList, _CommType(Index1).AdrList.Length + DRegSize)
                For Index2 = _CommType(Index1).AdrList.Length - 1 To index + 1 Step -1
                    DRegNum = Index2 - DRegSize
                    If DRegNum <= 0 Then
                        Exit For
                    End If
                    _CommType(Index1).AdrList(Index2) = _CommType(Index1).AdrList(DRegNum)
                Next
                For i = index + 1 To index + DRegSize
                    _CommType(Index1).AdrList(i) = _CommType(Index1).AdrList(index)
                    _CommType(Index1).AdrList(i).DRegNum = _CommType(Index1).AdrList(i - 1).DRegNum + 2
                    _CommType(Index1).AdrList(i).IsFloat = _mdi.IsFloat(_CommType(Index1).AdrList(i).DRegNum)
                Next
                index = index + DRegSize
            End If
            ' Stepping Index1 back makes the For loop revisit this list with the next entry; once
            ' index passes the last entry it resets and the loop moves on to the next list.
            index = index + 1
            If index > _CommType(Index1).AdrList.Length - 1 Then
                index = 0
            Else
                Index1 = Index1 - 1
            End If
        Next
        '1ﾙｰﾌﾟ項目数取得
        For i = 0 To _CommType(1).AdrList.Length - 1
            If _CommType(1).AdrList(i).KeyName.Equals(PNO_TAG2) Then
                Loop1Len.Open = i
            End If
        Next
        ' Six is the last index of the seven loop 1 entries at the front of the cycle list.
        Loop1Len.Cycle = 6
    End Sub
    Private Function GetDPData(ByVal nData As Integer, ByVal DP As Integer) As Single
        If DP <= 0 Then
            Return nData
        End If
        Return CSng(nData / DP * CDbl(10))
    End Function

    Private Function GetDP_FromDPType(ByVal DPType As YSSAddin.IYSS_Host.TE_PARA_DP) As Integer
        ' Uses the decimal-place count read from the device for this DP type when DPParam has it;
        ' otherwise dp_0 to dp_4 map to 0 to 4 and any other type to 5.
        Dim ans As Integer = -1
        For i As Integer = 0 To UBound(DPParam)
            If DPParam(i).DPType = DPType Then
                ans = DPParam(i).DPNum
                Exit For
            End If
        Next
        If ans = -1 Then
            Select Case DPType
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_0
                    ans = 0
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_1
                    ans = 1
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_2
                    ans = 2
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_3
                    ans = 3
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_4
                    ans = 4
                Case Else
                    ans = 5
            End Select
        End If
        Return ans
    End Function
    Private Function DataFormatDP(ByVal DP As Integer, ByVal FData As Integer) As String
        ' Turns a scaled integer into display text: DP 2 and 1234 give "12.34", DP 0 gives "1234",
        ' and DP above 4 is shown with five decimals.
        Dim str As String
        Select Case DP
            Case Is = 0
                str = FData.ToString("G")
            Case Is = 1
                str = (CSng(FData / (Math.Pow(10, DP)))).ToString("F1")
            Case Is = 2
                str = (CSng(FData / (Math.Pow(10, DP)))).ToString("F2")
            Case Is = 3
                str = (CSng(FData / (Math.Pow(10, DP)))).ToString("F3")
            Case Is = 4
                str = (CSng(FData / (Math.Pow(10, DP)))).ToString("F4")
            Case Else
                str = (CSng(FData / (Math.Pow(10, DP)))).ToString("F5")
        End Select
        Return str
    End Function
    '保存データがDATA_MAX件に達したらCSVファイルを保存し配列(SaveGraphData)をクリア
    Private Sub AutoSaveCheck()
        If DataCount >= DATA_MAX Then
            ' The buffer is cleared and DataCount reset whether or not the save succeeded.
            FileFlg = FileSave()
            Array.Clear(SaveGraphData, 0, DATA_MAX)
            DataCount = 0
        End If
    End Sub
    Private Sub UpdateSaveData(ByVal DataFlg As Boolean)
        Dim i As Integer
        Dim n As Integer
        ' Stores the current sample in the slot given by DataCount; the caller advances DataCount
        ' afterwards.
        With SaveGraphData(DataCount)
            ReDim Preserve .GetData(LoopCount)
            .GetTime = NowGetTime
            ' DataFlg True copies the trend values and alarm state; False records the timestamp
            ' with empty values, as Timer1_Tick does for a read still pending.
            If DataFlg = True Then '表示件数内だった場合の処理
                ' Alarm value 1 is written as "ON", 0 as "OFF", and any other value as its number.
                If _LoopDataLoad.ALMModeSelect = 1 Then
                    .ALMState = "ON"
                ElseIf _LoopDataLoad.ALMModeSelect = 0 Then
                    .ALMState = "OFF"
                Else
                    .ALMState = _LoopDataLoad.ALMModeSelect.ToString
                End If
                For n = 0 To LoopCount
                    .GetData(n) = _TrendData(n).GetData
                Next
            Else
                .ALMState = ""
                For i = 0 To LoopCount
                    .GetData(i) = ""
                Next

            End If
        End With
    End Sub
    ''' <summary>
    ''' イベントサブ(管理番号100対応)
    ''' </summary>
    ''' <param name="CommReceive"></param>
    ''' <remarks>
    ''' <para>グリッドビューに新規設定が追加された時の処理</para>
    ''' <para>トレンドグラフデータセット</para>
    ''' <para>データセーブデータセット</para>
    ''' <para>コモンリペア呼び出し【OpenReturn】</para>
    ''' </remarks>
    Public Sub CommReturn(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        If CommReceive.Errcd = YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then 'レスポンス正常完了
            ' Handles a cycle read answer: decodes the list, routes the fixed entries into loop
            ' and trend data, pushes grid entries to their rows, records the sample and trims the
            ' list back. An error instead makes the next tick read at once.
            NowGetTime = Format(DateTime.Now, TimeFormat)
            Call SetReturnData(CommReceive, 0)
            'データグリッド新規項目追加時の処理
            Dim i As Integer
            For i = 0 To _CommType(0).AdrList.Length - 1
                ' Indexes below ListCount are the fixed loop keys; anything above them is a grid
                ' entry appended by Request.
                If ListCount - 1 >= i Then
                    Select Case _CommType(0).AdrList(i).KeyName
                        Case PNO_PV1
                            _LoopDataLoad.PVValue(0) = DataFormatDP(_CommType(0).AdrList(i).DP, _CommType(0).AdrList(i).nData)
                            _TrendData(0).GetData = _LoopDataLoad.PVValue(0)
                        Case PNO_SV1
                            _LoopDataLoad.SVValue(0) = DataFormatDP(_CommType(0).AdrList(i).DP, _CommType(0).AdrList(i).nData)
                            _TrendData(1).GetData = _LoopDataLoad.SVValue(0)
                        Case PNO_MV1
                            _LoopDataLoad.MVValue(0) = DataFormatDP(_CommType(0).AdrList(i).DP, _CommType(0).AdrList(i).nData)
                            _TrendData(2).GetData = _LoopDataLoad.MVValue(0)
                        Case PNO_PV2
                            _LoopDataLoad.PVValue(1) = DataFormatDP(_CommType(0).AdrList(i).DP, _CommType(0).AdrList(i).nData)
                            _TrendData(3).GetData = _LoopDataLoad.PVValue(1)
                        Case PNO_SV2
                            _LoopDataLoad.SVValue(1) = DataFormatDP(_CommType(0).AdrList(i).DP, _CommType(0).AdrList(i).nData)
                            _TrendData(4).GetData = _LoopDataLoad.SVValue(1)
                        Case PNO_MV2
                            _LoopDataLoad.MVValue(1) = DataFormatDP(_CommType(0).AdrList(i).DP, _CommType(0).AdrList(i).nData)
                            _TrendData(5).GetData = _LoopDataLoad.MVValue(1)
                        Case PNO_LDMAX
                            _LoopDataLoad.LoadFactor = DataFormatDP(_CommType(0).AdrList(i).DP, _CommType(0).AdrList(i).nData)
                        Case PNO_LS1
                            _LoopDataLoad.MoveModeSelect(0) = _CommType(0).AdrList(i).nData
                        Case PNO_LS2
                            _LoopDataLoad.MoveModeSelect(1) = _CommType(0).AdrList(i).nData
                        Case PNO_ALMLAMP
                            _LoopDataLoad.ALMModeSelect = _CommType(0).AdrList(i).nData
                        Case PNO_RSDISP
                            _LoopDataLoad.ControlStatesSelect = _CommType(0).AdrList(i).nData
                        Case Else
                    End Select
                Else
                    ' A grid entry is shown only if its row still holds the same key, so a row
                    ' deleted or replaced while the read was out is not overwritten.
                    If IsNothing(Dreg(_CommType(0).AdrList(i).RegisterIndex).DRegInfo.KeyName) Then Continue For
                    If Dreg(_CommType(0).AdrList(i).RegisterIndex).DRegInfo.KeyName.Equals(_CommType(0).AdrList(i).KeyName) Then
                        _GridData.IsFloat = _CommType(0).AdrList(i).IsFloat
                        ' The text shown depends on the type: the option text for selections, the
                        ' decoded string for strings, the shortened float text for floats, and the
                        ' DP-formatted integer otherwise.
                        If _CommType(0).AdrList(i).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
                            _GridData.RegistorData = Dreg(_CommType(0).AdrList(i).RegisterIndex).SelectStr(_CommType(0).AdrList(i).nData)
                        ElseIf _CommType(0).AdrList(i).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
                            _GridData.RegistorData = _CommType(0).AdrList(i).Data
                        ElseIf _CommType(0).AdrList(i).IsFloat Then
                            _GridData.FData = _CommType(0).AdrList(i).fData
                            _GridData.RegistorData = GetFloatString(_CommType(0).AdrList(i).fData.ToString)
                        Else
                            _GridData.RegistorData = DataFormatDP(_CommType(0).AdrList(i).DP, _CommType(0).AdrList(i).nData)
                        End If
                        ' When inside values are on, the host converts the text using the entry's
                        ' scaling range, DP and scaling type.
                        If ShowInsideValueToolStripMenuItem.Checked Then
                            With _CommType(0).AdrList(i)
                                _GridData.RegistorData = _mdi.Ex_InsideValue(_GridData.RegistorData, .ScalingHi, .ScalingLo, .DP, .ScalingType)
                            End With
                        End If
                        _GridData.DataXY = _CommType(0).AdrList(i).RegisterIndex
                        PartsData1.DataSetting = _GridData
                    End If
                End If
            Next
            'データセット
            _TrendData(0).GetTime = NowGetTime
            _TrendData(0).Scale = DigitalLoop.DigitalLoop.TrendScales.ScaleOne
            _TrendData(1).GetTime = NowGetTime
            _TrendData(1).Scale = DigitalLoop.DigitalLoop.TrendScales.ScaleOne
            _TrendData(2).GetTime = NowGetTime
            _TrendData(2).Scale = DigitalLoop.DigitalLoop.TrendScales.ScaleOne
            ' Loop 2 slots get times and scale two only when a second loop exists; with one loop
            ' _TrendData has just three slots.
            If Loop2Flg = True Then
                _TrendData(3).GetTime = NowGetTime
                _TrendData(3).Scale = DigitalLoop.DigitalLoop.TrendScales.ScaleTwo
                _TrendData(4).GetTime = NowGetTime
                _TrendData(4).Scale = DigitalLoop.DigitalLoop.TrendScales.ScaleTwo
                _TrendData(5).GetTime = NowGetTime
                _TrendData(5).Scale = DigitalLoop.DigitalLoop.TrendScales.ScaleTwo
            End If

            ' The sample count doubles as the graph position for this set of trend values.
            TrendGraph1.TuningGraphData(DataCount) = _TrendData
            PartsData1.LoopDataParamLoad = _LoopDataLoad
            'データセーブデータセット
            Call UpdateSaveData(True)
            'データグリッドへ値があった場合、ListCountの要素数の配列に戻す。
            ReDim Preserve _CommType(0).AdrList(ListCount - 1)
            DataCount = DataCount + 1
            Call AutoSaveCheck()
            _mdi.SetCommStatusICON(ToolStripStatusLabelCommStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON)
        Else
            ' On error NextTime is set to now so the next 50 ms tick sends a fresh read rather
            ' than waiting a full period.
            NextTime = Now
        End If
        RecComplete = True '次回リクエストOK
    End Sub
    Private Function GetFloatString(ByVal sValue As String) As String
        ' Shortens exponent notation so the number fits about seven characters: for "1.234567E+08"
        ' the exponent text "+08" leaves 7 - (3 + 2) = 2 decimals, giving "1.23E+08";
        ' "1.234567E-08" loses one more for the minus and gives "1.2E-08". Plain text is returned
        ' unchanged.
        Dim Index1 As Integer
        Dim fData As Decimal
        Dim Nest_ As Integer
        If InStr(sValue, "E") Then
            Dim Str(1) As String
            Str = Split(sValue, "E")
            fData = CDec(Str(0))

            Nest_ = 0
            If InStr(Str(1), "-") Then
                Nest_ = Nest_ + 1
            End If
            Index1 = 7 - (Str(1).Length + 2 + Nest_)
            Str(0) = Decimal.Round(fData, Index1, MidpointRounding.AwayFromZero).ToString
            Return Str(0) & "E" & Str(1)
        End If
        Return sValue
    End Function
    ''' <summary>
    ''' コモンリペア
    ''' </summary>
    ''' <param name="commReceive"></param>
    Public Sub CommReturnOpen(ByVal commReceive As YSSAddin.IYSS_Host.uCommReceive)
        ' Handles the window-open answer: spreads the settings into the loop, scale and bar-graph
        ' structures, picks the display variant, hands everything to PartsData1 and TrendGraph1,
        ' and starts the polling timer; on error it reports and closes the form.
        If commReceive.Errcd = YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            ToolStripProgressBar1.Value = 90
            SetReturnData(commReceive, 1)
            ' Both scale arrays and the decimal-point array need two slots before the loop below
            ' writes loop 1 and loop 2 values into them.
            ReDim Preserve _scaleminmax.ScaleMax(1)
            ReDim Preserve _scaleminmax.ScaleMin(1)
            ReDim Preserve _scaleminmax.DecimalPoint(1)
            Dim Usage As String = ""
            Dim ModelKind As String = ""
            Dim PW As String = ""
            Dim mdi As YSSAddin.IYSS_Host

            'IP アドレス設定
            For i As Integer = 0 To commReceive.DRRecvData.Length - 1
                Select Case _CommType(1).AdrList(i).KeyName
                    Case PNO_TAG1
                        _LoopDataOpen(0).TagName = _CommType(1).AdrList(i).Data
                    Case PNO_TAG2
                        _LoopDataOpen(1).TagName = _CommType(1).AdrList(i).Data

                    Case PNO_UNIT1
                        _LoopDataOpen(0).DataUnit = _CommType(1).AdrList(i).Data
                    Case PNO_UNIT2
                        _LoopDataOpen(1).DataUnit = _CommType(1).AdrList(i).Data

                    Case PNO_SCH1
                        _bargraphparam(0).TopScale = _CommType(1).AdrList(i).nData
                        _scaleminmax.ScaleMax(0) = _CommType(1).AdrList(i).nData
                    Case PNO_SCL1
                        _bargraphparam(0).UnderScale = _CommType(1).AdrList(i).nData
                        _scaleminmax.ScaleMin(0) = _CommType(1).AdrList(i).nData
                    Case PNO_SCH2
                        _bargraphparam(1).TopScale = _CommType(1).AdrList(i).nData
                        _scaleminmax.ScaleMax(1) = _CommType(1).AdrList(i).nData
                    Case PNO_SCL2
                        _bargraphparam(1).UnderScale = _CommType(1).AdrList(i).nData
                        _scaleminmax.ScaleMin(1) = _CommType(1).AdrList(i).nData

                    Case PNO_SCDP1
                        _bargraphparam(0).ScaleDP = _CommType(1).AdrList(i).nData
                        _scaleminmax.DecimalPoint(0) = _CommType(1).AdrList(i).nData
                    Case PNO_SCDP2
                        _bargraphparam(1).ScaleDP = _CommType(1).AdrList(i).nData
                        _scaleminmax.DecimalPoint(1) = _CommType(1).AdrList(i).nData

                    Case PNO_CMOD1
                        _LoopDataStruct(0).Cmode = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                        _LoopDataOpen(0).CModeSelect = _CommType(1).AdrList(i).nData
                    Case PNO_CMOD2
                        _LoopDataStruct(1).Cmode = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                        _LoopDataOpen(1).CModeSelect = _CommType(1).AdrList(i).nData
                    Case PNO_CNT1
                        _LoopDataStruct(0).Cnt = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                        _LoopDataOpen(0).ControlFuncSelect = _CommType(1).AdrList(i).nData
                    Case PNO_CNT2
                        _LoopDataStruct(1).Cnt = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                        _LoopDataOpen(1).ControlFuncSelect = _CommType(1).AdrList(i).nData
                    Case PNO_RSDISP
                        _LoopDataStruct(0).ControlStates = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                        _LoopDataOpen(0).ControlStatesSelect = _CommType(1).AdrList(i).nData
                    Case PNO_LS1
                        _LoopDataStruct(0).MoveMode = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                    Case PNO_LS2
                        _LoopDataStruct(1).MoveMode = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                    Case PNO_COMWR
                        _LoopDataStruct(0).CommWrite = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                        _LoopDataOpen(0).CommWriteSelect = _CommType(1).AdrList(i).nData
                    Case PNO_ETRWR
                        _LoopDataStruct(1).CommWrite = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                        _LoopDataOpen(1).CommWriteSelect = _CommType(1).AdrList(i).nData
                    Case PNO_ALMLAMP
                        _LoopDataStruct(0).ALMLamp = _mdi.GetParaSelectionByName(_CommType(1).AdrList(i).KeyName, USE_PARA_VER)
                    Case PNO_ADRS
                        SaveCommData.ADRS = _CommType(1).AdrList(i).nData.ToString
                    Case PNO_IPAD1
                        SaveCommData.IPADD1 = _CommType(1).AdrList(i).nData.ToString
                    Case PNO_IPAD2
                        SaveCommData.IPADD2 = _CommType(1).AdrList(i).nData.ToString
                    Case PNO_IPAD3
                        SaveCommData.IPADD3 = _CommType(1).AdrList(i).nData.ToString
                    Case PNO_IPAD4
                        SaveCommData.IPADD4 = _CommType(1).AdrList(i).nData.ToString
                    Case PNO_USAGE
                        Usage = _CommType(1).AdrList(i).nData.ToString
                    Case PNO_TYPE
                        ModelKind = _CommType(1).AdrList(i).nData.ToString
                    ' The model code is the usage, type and power numbers joined as text, so
                    ' PNO_USAGE and PNO_TYPE must already have been met in the list when PNO_POWER
                    ' arrives.
                    Case PNO_POWER
                        PW = _CommType(1).AdrList(i).nData.ToString
                        _LoopDataOpen(0).Code = Usage & ModelKind & PW
                End Select
            Next
            ' Needs the model code and controller mode from Recived_GetDP and the control facility
            ' from Recived_GetControlFacilit, so it can only run here at the end of the startup
            ' chain.
            Call Check_Model_Mode()
            'コントロールモード別Loop2無効処理
            Select Case _mode_Model
                Case ControlMode_Model.CasSelect
                    TrendGraph1.SetTrendDisp(5) = False
                Case ControlMode_Model.Prog_CSCSSC
                    TrendGraph1.SetTrendDisp(5) = False
                Case ControlMode_Model.Model1360
                    TrendGraph1.SetTrendDisp(1) = False
                    TrendGraph1.SetTrendDisp(4) = False
                Case ControlMode_Model.Model1350
                    TrendGraph1.SetTrendDisp(2) = False
                    TrendGraph1.SetTrendDisp(5) = False
                Case ControlMode_Model.Model1310
                    TrendGraph1.SetTrendDisp(1) = False
                    TrendGraph1.SetTrendDisp(2) = False
                    TrendGraph1.SetTrendDisp(4) = False
                    TrendGraph1.SetTrendDisp(5) = False
                Case Else
            End Select

            ' Tells PartsData1 where the saved grid row file lives.
            _LoopDataOpen(0).FileName = IO.Path.Combine(MyOwner.Host.GetFolderPath_VELNORIASettingDataTuning, GridFileName)
            '各構造体データセット
            PartsData1.LoopDataSelectStruct = _LoopDataStruct
            PartsData1.LoopDataParam = _LoopDataOpen
            PartsData1.BarGraphParameterData = _bargraphparam

            TrendGraph1.TrendSCaleMinMax = _scaleminmax

            ' Depends on LoopDataSelectStruct and LoopDataParam having just been set on
            ' PartsData1.
            Call CommWriteSet()
            mdi = DirectCast(Me.MdiParent, YSSAddin.IYSS_Host)
            mdi.SetCommStatusICON(ToolStripStatusLabelCommStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON)
            RecComplete = True
            ' From here on control-state changes are sent and TuningClosing runs its full prompts.
            BlnComboStatesFlg = True
            ToolStripStatusLabelDataRead.Text = My.Resources.ReadStr1 + (ReadCycle / 1000).ToString + My.Resources.ReadStr2
            ' Timer1 only polls at 50 ms; the actual read period is enforced through NextTime, and
            ' the first read is due one second from now.
            Timer1.Interval = 50
            Timer1.Start()
            TrendGraph1.SetReadCycle = ReadCycle
            NextTime = Date.Now.AddSeconds(1.0) '1秒後
            ToolStripProgressBar1.Visible = False
            ToolStripProgressBar1.Value = 0
        Else
            Dim message As String
            Dim caption As String
            message = My.Resources.MSG_ERR_COMMCONDITION
            caption = Me.Text
            MsgBox(message, MsgBoxStyle.Exclamation, caption)
            ToolStripProgressBar1.Visible = False
            ToolStripProgressBar1.Value = 0
            ' Any failed step of the startup chain ends the same way: a message and the form
            ' closes.
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' コントロールモード判別
    ''' </summary>
    ''' <remarks>CAS、SELECT、PROG(CSCSSC)、1300,1500,1700で判別</remarks>
    Private Sub Check_Model_Mode()
        ' Example: code YS1700 with mode "PROG" and facility CSC gives Prog_CSCSSC, but with BSC2
        ' gives Other; code YS1360 gives Model1360, and any code that is not YS1700, YS1500,
        ' YS1360 or YS1350 falls to Model1310.
        If _LoopDataOpen(0).ShapecCode.Equals(YS1700) Or _LoopDataOpen(0).ShapecCode.Equals(YS1500) Then
            If _LoopDataOpen(0).ControlerMode.Equals(CTL_CAS) Or _LoopDataOpen(0).ControlerMode.Equals(CTL_SELECT) Then
                _mode_Model = ControlMode_Model.CasSelect
            ElseIf _LoopDataOpen(0).ShapecCode.Equals(YS1700) And _LoopDataOpen(0).ControlerMode.Equals(CTL_PROG) And _
                    (ControlF = MonitorPlugin.ControlFacilit.CSC Or ControlF = MonitorPlugin.ControlFacilit.SSC) Then
                _mode_Model = ControlMode_Model.Prog_CSCSSC
            Else
                _mode_Model = ControlMode_Model.Other
            End If
        Else
            If _LoopDataOpen(0).ShapecCode.Equals(YS1360) Then
                _mode_Model = ControlMode_Model.Model1360
            ElseIf _LoopDataOpen(0).ShapecCode.Equals(YS1350) Then
                _mode_Model = ControlMode_Model.Model1350
            Else
                _mode_Model = ControlMode_Model.Model1310
            End If
        End If
    End Sub
    ''' <summary>
    ''' ワーニング変数(WriteCommFlg(0),WriteCommFlg(1))に値セット
    ''' </summary>
    ''' <remarks>コモンライト、エクスターナルライト両方の値をセット。後にCommPortOpen_Closeで使用。</remarks>
    Public Sub CommWriteSet()
        Dim i As Integer
        For i = 0 To 1
            ' Reads the option text that each loop's write-enable index selects from its selection
            ' list.
            If (PartsData1.LoopDataSelectStruct(i).CommWrite(PartsData1.LoopDataParam(i).CommWriteSelect)).Equals("ENBL") Then
                WriteCommFlg(i) = True
            Else
                WriteCommFlg(i) = False
            End If
        Next
    End Sub
    Public Sub Recived_DataGridWrite(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        ' After a grid write, the same register is read back through the DataGrieRead list so an
        ' open data-set window shows what the device now holds.
        PartsData1.WritingDataGrid = True
        _CommType(10).AdrList(0) = _CommType(6).AdrList(0)
        If DataSetWindowIsRun Then
            Call RequestCommand(_CommType(10))
        End If
    End Sub
    Public Sub Recieved_Status(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        ' Reads back the PNO_RSCOMM register just written, through the CtlStatusRead list.
        _CommType(11).AdrList(0) = _CommType(4).AdrList(0)
        Call RequestCommand(_CommType(11))
    End Sub
    Public Sub Recieved_MoveMode(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        ' Tells PartsData1 the move-mode write has been answered.
        PartsData1.WritingMoveMode = True
    End Sub
    ''' <summary>
    ''' 初回起動時一度だけ実行
    ''' </summary>
    ''' <param name="CommReceive"></param>
    ''' <remarks>
    ''' <para>ShapeC、ControlerModeセット</para>
    ''' <para>初回データ通信時Adrs群を書き換える為List<Int>データ群にセット</para>
    ''' </remarks>
    Public Sub Recived_GetDP(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        ' Handles the first startup answer: fills DPParam from the display-point entries, takes
        ' the model and controller mode from the two appended entries, sets every list's
        ' decimal-place count, trims the appended entries and requests the control facility.
        If CommReceive.Errcd = YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            Call SetReturnData(CommReceive, CommTypes.GetDPData)
            Dim j As Integer
            Dim i As Integer = 0
            ' Reads entries in groups of three matching CreateCommList: index i is the
            ' decimal-place count, i + 1 the high scaling and i + 2 the low scaling, each taken as
            ' float or integer by the entry's IsFloat.
            For j = 0 To UBound(DPParam)
                DPParam(j).DPNum = _CommType(7).AdrList(i).nData
                If _CommType(7).AdrList(i + 1).IsFloat = False Then
                    DPParam(j).ScalingHi.Value = _CommType(7).AdrList(i + 1).nData
                Else
                    DPParam(j).ScalingHi.Value = _CommType(7).AdrList(i + 1).fData
                End If
                If _CommType(7).AdrList(i + 2).IsFloat = False Then
                    DPParam(j).ScalingLo.Value = _CommType(7).AdrList(i + 2).nData
                Else
                    DPParam(j).ScalingLo.Value = _CommType(7).AdrList(i + 2).fData
                End If
                i = i + 3
            Next
            ' The last two entries are the model key then the controller-mode key; the mode is
            ' only looked up for the YS1700 and YS1500 codes, other models get an empty mode.
            For n As Integer = _CommType(7).AdrList.Length - 2 To _CommType(7).AdrList.Length - 1
                If _CommType(7).AdrList(n).KeyName.Equals(PNO_MODEL) Then
                    _LoopDataStruct(0).ModelName = _mdi.GetParaSelectionByName(_CommType(7).AdrList(n).KeyName, USE_PARA_VER)
                    _LoopDataOpen(0).ShapecCode = _LoopDataStruct(0).ModelName(_CommType(7).AdrList(n).nData)
                ElseIf _LoopDataOpen(0).ShapecCode.Equals(YS1700) Or _LoopDataOpen(0).ShapecCode.Equals(YS1500) Then
                    _LoopDataStruct(0).ControlerMode = _mdi.GetParaSelectionByName(_CommType(7).AdrList(n).KeyName, USE_PARA_VER)
                    _LoopDataOpen(0).ControlerMode = _LoopDataStruct(0).ControlerMode(_CommType(7).AdrList(n).nData)
                Else
                    _LoopDataOpen(0).ControlerMode = ""
                End If
            Next
            ToolStripProgressBar1.Value = 20
            ' Must run after DPParam has been filled above, because GetDP_FromDPType prefers the
            ' counts read from the device.
            Call GetDP_FromDPType_ALL()
            ' Removes the two model and mode entries so later reads of this list hold only
            ' display-point data.
            ReDim Preserve _CommType(7).AdrList(_CommType(7).AdrList.Length - 1 - 2)
            RecComplete = True    '次回リクエストＯＫ
            ToolStripProgressBar1.Value = 30
            ' Next step of the startup chain: the control facility memory read.
            Call RequestCommand(_CommType(9))
        Else
            Dim message As String
            Dim caption As String
            message = My.Resources.MSG_ERR_COMMCONDITION
            caption = Me.Text
            MsgBox(message, MsgBoxStyle.Exclamation, caption)
            ToolStripProgressBar1.Visible = False
            ToolStripProgressBar1.Value = 0
            Me.Close()
        End If
    End Sub
    Private Sub GetDP_FromDPType_ALL()
        ' Walks every entry of every list with the same step-back trick as SetCommAdress and
        ' converts each stored DP type into a decimal-place count.
        Dim i As Integer
        Dim j As Integer
        For i = 0 To _CommType.Length - 1
            If _CommType(i).Type = CommTypes.DataGridWrite Or _CommType(i).Type = CommTypes.MoveModeButton Then
                Continue For
            End If
            If Not _CommType(i).Type = CommTypes.GetDPData Then
                _CommType(i).AdrList(j).DP = GetDP_FromDPType(_CommType(i).AdrList(j).TE_PARA_DP)
            End If
            j = j + 1
            If j > _CommType(i).AdrList.Length - 1 Then
                j = 0
            Else
                i = i - 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Loop2フラグ処理
    ''' </summary>
    ''' <remarks>
    ''' <para>CSKなどで片ルーブの場合、グラフ、データグリッドなどで重複部分の削除</para>
    ''' シェイブコード、制御形態を調べLoop2がOFFなのかを判断後この処理に流す
    ''' </remarks>
    Public Sub Recived_GetControlFacilit(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        ' Handles the control facility answer: passes the value on, decides whether a second loop
        ' exists, shrinks the lists for a single loop, then requests the window-open list.
        If CommReceive.Errcd = YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            ControlF = MyOwner.ControlRead(CommReceive.MMRecvData)
            PartsData1.SetControlFacilit = ControlF
            TrendGraph1.SetControlFacilit = ControlF

            ' Two loops exist for YS1310, for YS1500 or YS1700 in CAS or SELECT mode, and for
            ' YS1700 in PROG mode with BSC2, CSC, SSC or non; every other combination leaves
            ' Loop2Flg False.
            If _LoopDataOpen(0).ShapecCode.Equals(YS1310) Then
                Loop2Flg = True
            ElseIf (_LoopDataOpen(0).ShapecCode.Equals(YS1500) Or _LoopDataOpen(0).ShapecCode.Equals(YS1700)) And _
                (_LoopDataOpen(0).ControlerMode.Equals(CTL_SELECT) Or _LoopDataOpen(0).ControlerMode.Equals(CTL_CAS)) Then
                Loop2Flg = True
            ElseIf _LoopDataOpen(0).ShapecCode.Equals(YS1700) And _LoopDataOpen(0).ControlerMode.Equals(CTL_PROG) And _
                   (ControlF = MonitorPlugin.ControlFacilit.BSC2 Or ControlF = MonitorPlugin.ControlFacilit.CSC Or ControlF = MonitorPlugin.ControlFacilit.SSC Or ControlF = MonitorPlugin.ControlFacilit.non) Then
                Loop2Flg = True
            End If
            '片ループ処理
            If Not Loop2Flg Then
                ReDim Preserve _CommType(0).AdrList(Loop1Len.Cycle)
                ReDim Preserve _CommType(1).AdrList(Loop1Len.Open)
                ReDim Preserve _TrendData(2)
                ListCount = Loop1Len.Cycle + 1
                LoopCount = 2
                TrendGraph1.SetLoop2Flg = False
                PartsData1.SetLoop2Flg = False
            Else
                LoopCount = 5
                TrendGraph1.SetLoop2Flg = True
                PartsData1.SetLoop2Flg = True
            End If
            ToolStripProgressBar1.Value = 50
            ' The window-open list is requested only after the cut, so its answer matches the
            ' shortened list.
            Call RequestCommand(_CommType(1))    'PhidData Read 制御系特殊設備種別情報 リクエスト要求
            ToolStripProgressBar1.Value = 70
        Else
            Dim message As String
            Dim caption As String
            message = My.Resources.MSG_ERR_COMMCONDITION
            caption = Me.Text
            MsgBox(message, MsgBoxStyle.Exclamation, caption)
            ToolStripProgressBar1.Visible = False
            ToolStripProgressBar1.Value = 0
            Me.Close()
        End If
    End Sub

    Public Sub Recived_DataSetWindowRead(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        ' Shows the value read for the data-set window in the same form as the grid shows it; if
        ' the read failed the window's controls are re-enabled.
        If CommReceive.Errcd = YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            If DataSetWindowIsRun Then
                Call SetReturnData(CommReceive, CommTypes.DataGrieRead)
                If _CommType(10).AdrList(0).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
                    _DataSetWindow.SetRegisterData = Dreg(_CommType(10).AdrList(0).RegisterIndex).SelectStr(_CommType(10).AdrList(0).nData)
                ElseIf _CommType(10).AdrList(0).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
                    _DataSetWindow.SetRegisterData = _CommType(10).AdrList(0).Data
                ElseIf _CommType(10).AdrList(0).IsFloat Then
                    _DataSetWindow.SetRegisterData = GetFloatString(_CommType(10).AdrList(0).fData.ToString)
                Else
                    _DataSetWindow.SetRegisterData = DataFormatDP(_CommType(10).AdrList(0).DP, _CommType(10).AdrList(0).nData)
                End If
            End If
        Else
            _DataSetWindow.ChangeEnabled()
        End If
        RecComplete = True
    End Sub
    Public Sub Recived_CTLStatusRead(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        ' On success the read-back control state goes to PartsData1; the writing flag is set in
        ' either case so PartsData1 can continue.
        If CommReceive.Errcd = YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            Call SetReturnData(CommReceive, CommTypes.CtlStatusRead)
            PartsData1.SetControlerStatus = _CommType(11).AdrList(0).nData
        End If
        PartsData1.WritingCStatusFlg = True
        RecComplete = True
    End Sub
    Private Sub SetReturnData(ByRef CommReceive As YSSAddin.IYSS_Host.uCommReceive, ByVal ComType As Integer)
        ' The answer is decoded into whatever list currently sits at that index, which is why
        ' CommReturn decodes before cutting the cycle list back.
        _mdi.ExchangeRecieveData(_CommType(ComType).AdrList, CommReceive.byteRecvData)
    End Sub
    Private Function GetCommStringdata(ByVal CommType As CommType, ByVal KeyName As String) As String
        Dim Str As String = ""
        Dim Nest_ As Integer = 0
        For i As Integer = 0 To CommType.AdrList.Length - 1
            If CommType.AdrList(i).KeyName.Equals(KeyName) Then
                Str = Str + ExchangeIntDataToString(CommType.AdrList(i).nData)
            Else
                If Not String.IsNullOrEmpty(Str) Then
                    Exit For
                End If
            End If
        Next
        Nest_ = InStr(Str, ControlChars.NullChar)
        If Nest_ > 0 Then
            Str = Str.Substring(0, Nest_ - 1)
        End If
        Return (Str.TrimEnd())
    End Function
    ''' <summary>
    ''' Read
    ''' </summary>
    ''' <param name="Int32Data"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ExchangeIntDataToString(ByVal Int32Data As Integer) As String
        ' Turns one register value into four characters, highest byte first: a value whose bytes
        ' from the top are 41, 42, 43, 44 (hex) gives "ABCD". Negative values give an empty
        ' string.
        Dim byteArrayData(0 To 3) As Byte
        If Int32Data < 0 Then
            Return ""
        End If
        byteArrayData(2) = (Int32Data And &HFF000000) >> 24
        byteArrayData(3) = (Int32Data And &HFF0000) >> 16
        byteArrayData(0) = (Int32Data And &HFF00) >> 8
        byteArrayData(1) = (Int32Data And &HFF)

        Return Chr(byteArrayData(2)) + Chr(byteArrayData(3)) + _
                Chr(byteArrayData(0)) + Chr(byteArrayData(1))
    End Function
    ''' <summary>
    ''' パーツデータの表示、非表示設定
    ''' </summary>
    Private Sub RegisterMonitorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterMonitorToolStripMenuItem.Click
        ' Showing the register grid restores its row to the 270-pixel height; hiding it collapses
        ' the row to zero.
        If RegisterMonitorToolStripMenuItem.Checked Then
            TableLayoutPanel1.RowStyles(1).Height = Panel1Height
            PartsData1.Visible = True
        Else
            TableLayoutPanel1.RowStyles(1).Height = 0
            PartsData1.Visible = False
        End If
    End Sub
    Private Sub ToolStripStatusLabelDataRead_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelDataRead.DoubleClick
        ShowDialog_CommCycle()
    End Sub
    Private Sub ToolStripStatusLabelDataRead_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelDataRead.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub ToolStripStatusLabelDataRead_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelDataRead.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    '''通信周期ダイアログ表示
    ''' </summary>
    Private Sub ShowDialog_CommCycle()
        ' The dialog works in whole seconds, so 1000 ms is offered as 1 and the answer is
        ' multiplied back by 1000.
        Dim Cyc As Integer = ReadCycle / 1000
        If MyOwner.Host.ShowDialogComcycletime(Cyc) = Windows.Forms.DialogResult.OK Then
            ReadCycle = Cyc * 1000
            TrendGraph1.SetReadCycle = ReadCycle
            NextTime = Date.Now.AddSeconds(ReadCycle / 1000) '通信周期秒後
            TrendGraph1.ReadCycleChange = True
            TrendGraph1.GraphDraw() ' 通信周期が変更された場合にトレンドラインをクリアする。
            ' A new period longer than two seconds would delay the next read that long, so the
            ' read is brought forward to now; a 1 or 2 second period waits one period.
            If NextTime.Subtract(Now).TotalMilliseconds > 2000 Then
                NextTime = Now
            End If
            ToolStripStatusLabelDataRead.Text = My.Resources.ReadStr1 & ReadCycle / 1000 & My.Resources.ReadStr2
        End If
    End Sub

    Private Sub DataReadCycleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataReadCycleToolStripMenuItem.Click
        ShowDialog_CommCycle()
    End Sub


    Private Sub TrendClearToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrendClearToolStripMenuItem.Click
        TrendGraph1.TrendClear()
    End Sub

    Private Sub TrendDataSaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrendDataSaveToolStripMenuItem.Click
        Call CloseFileSave()
    End Sub

    Private _tmrKick As System.Windows.Forms.Timer
    Private Sub ClipBordCopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ClipBordCopyToolStripMenuItem.Click
        ' The capture runs from a 100 ms timer so this click handler returns first and the menu is
        ' no longer on screen when the form is copied.
        _tmrKick = New Timer
        AddHandler _tmrKick.Tick, AddressOf tmrKick_Tick
        _tmrKick.Interval = 100
        _tmrKick.Start()
    End Sub

    Private Sub RegisterWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterWindowToolStripMenuItem.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow) = RegisterWindowToolStripMenuItem.Checked
    End Sub

    Private _tmrPrint As System.Windows.Forms.Timer
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        _tmrPrint = New Timer
        AddHandler _tmrPrint.Tick, AddressOf tmrPrint_Tick
        _tmrPrint.Interval = 100
        _tmrPrint.Start()
    End Sub
    Private PrintFilePath As String
    Private Sub pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' Prints the saved capture as one page scaled into the margins.
        Dim img As System.Drawing.Image = System.Drawing.Image.FromFile(PrintFilePath)
        e.Graphics.DrawImage(img, e.MarginBounds)
        e.HasMorePages = False
        img.Dispose()
    End Sub

    Private Sub TuningEndToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TuningEndToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub ShowInsideValueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowInsideValueToolStripMenuItem.Click
        PartsData1.ShowValueMode(ShowInsideValueToolStripMenuItem.Checked)
        ' Setting NextTime to now makes the next tick read at once so the grid shows values in the
        ' new mode straight away; the choice is also stored on the owner.
        NextTime = Now
        MyOwner.MonitorvalueType(YSSAddin.IYSS_Host.MonitorType.Tuning) = ShowInsideValueToolStripMenuItem.Checked
    End Sub

    Private Function GetScalingHiValue(ByVal DPType As YSSAddin.IYSS_Host.TE_PARA_DP) As Single
        ' Fixed DP types use 100 as the scaling high; other types take the high value read into
        ' DPParam, or 0 if the type is not listed.
        Select Case DPType
            Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_0, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_1, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_2, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_3, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_4, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_5
                Return 100
            Case Else
                For i As Integer = 0 To UBound(DPParam)
                    If DPType = DPParam(i).DPType Then
                        Return DPParam(i).ScalingHi.Value
                    End If
                Next
                Return 0
        End Select
    End Function

    Private Function GetScalingLoValue(ByVal DPType As YSSAddin.IYSS_Host.TE_PARA_DP) As Single
        ' Fixed DP types use 0 as the scaling low; other types take the low value read into
        ' DPParam, or 0 if the type is not listed.
        Select Case DPType
            Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_0, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_1, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_2, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_3, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_4, _
                YSSAddin.IYSS_Host.TE_PARA_DP.dp_5
                Return 0
            Case Else
                For i As Integer = 0 To UBound(DPParam)
                    If DPType = DPParam(i).DPType Then
                        Return DPParam(i).ScalingLo.Value
                    End If
                Next
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' フォームサイズの変更時にレイアウト処理を停止する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TuningForm_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeBegin
        ' Layout is suspended for the whole drag and resumed in TuningForm_ResizeEnd, so the panel
        ' is laid out once rather than on every size step.
        TableLayoutPanel1.SuspendLayout()
    End Sub
    ''' <summary>
    ''' フォームサイズの変更時にレイアウト処理を再開する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub TuningForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.ResizeEnd
        TableLayoutPanel1.ResumeLayout()
    End Sub

    Private Sub tmrKick_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' タイマーを停止する
        _tmrKick.Stop()
        ' The timer is stopped and disposed on its first tick, so it acts as a one-shot delay.
        _tmrKick.Dispose()

        ' フォームの描画エリアを作成する
        Dim r As Rectangle
        r = Me.RectangleToScreen(Me.ClientRectangle)
        Dim bm As New Bitmap(r.Width, r.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' フォームの描画エリアをキャプチャする
        Using g As Graphics = Graphics.FromImage(bm)
            ' CopyFromScreen copies what is on screen over the form's client area, so anything on
            ' top of the form is captured too.
            g.CopyFromScreen(r.X, r.Y, 0, 0, r.Size, CopyPixelOperation.SourceCopy)
        End Using

        ' キャプチャしたビットマップをクリップボードに転送する
        Clipboard.SetDataObject(bm, True)

        ' リソースを解放する
        bm.Dispose()

    End Sub

    Private Sub tmrPrint_Tick(ByVal sender As Object, ByVal e As System.EventArgs)

        ' タイマーを停止する
        _tmrPrint.Stop()
        _tmrPrint.Dispose()

        ' フォームの描画エリアを作成する
        Dim r As Rectangle
        r = Me.RectangleToScreen(Me.ClientRectangle)
        Dim bm As New Bitmap(r.Width, r.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        ' フォームの描画エリアをキャプチャする
        Using g As Graphics = Graphics.FromImage(bm)
            g.CopyFromScreen(r.X, r.Y, 0, 0, r.Size, CopyPixelOperation.SourceCopy)
        End Using

        ' キャプチャしたビットマップをクリップボードに転送する
        Clipboard.SetDataObject(bm, True)

        'ファイルに保存
        PrintFilePath = IO.Path.Combine(MyOwner.Host.GetFolderPath_VELNORIA_Temp, IO.Path.GetRandomFileName)
        ' The capture is written to a randomly named file in the host's temp folder because
        ' pd_PrintPage loads the image from PrintFilePath.
        bm.Save(PrintFilePath, System.Drawing.Imaging.ImageFormat.Bmp)
        bm.Dispose()

        'プリンタを設定し印刷
        Dim pd As New Printing.PrintDocument()
        AddHandler pd.PrintPage, AddressOf pd_PrintPage
        Dim pdlg As New PrintDialog()
        'プリンタを設定し印刷
        pdlg.Document = pd
        ' Landscape is set on the document before the dialog opens, so the dialog starts with it.
        pdlg.Document.DefaultPageSettings.Landscape = True

        ' Print runs through the page handler before returning, so the file can be deleted right
        ' after.
        If pdlg.ShowDialog() = DialogResult.OK Then
            pd.Print()
        End If
        'ファイル削除
        Kill(PrintFilePath)
        ' The temp file is deleted whether or not the user printed.
        RemoveHandler pd.PrintPage, AddressOf pd_PrintPage

    End Sub

    Private Sub TuningForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        ' Starts the startup chain with the display-point, model and controller-mode read; each
        ' receive method then sends the next request.
        Call RequestCommand(_CommType(7))  '各機種によっての表示項目群取得
    End Sub
End Class
