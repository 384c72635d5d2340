' Runs a register monitor form that reads controller parameters and user-chosen D registers
' through the host's communication service and shows them in the PartsData control. Opening is a
' chain of requests. Load builds and resolves the address lists, and Shown asks for decimal-point
' and model data. Each reply handler then sends the next request (the control-function memory
' read, then the window-open block) until CommReturnOpen starts Timer1. After that, each due tick
' appends the grid registers to the cyclic list and sends one read; CommReturn decodes the reply
' and trims the list back. All requests share the CommRequest field and the _CommType lists, and
' RecComplete keeps a new cyclic read from starting while a register read is unanswered.
Imports PartsData.Loopctrl

Public Class RegisterMonitor

    ''' <summary>
    ''' Type is copied into SourceId_Kbn of every request built from this value. AdrList holds one
    ''' entry per D register to read or write, and a parameter that spans several registers takes
    ''' several consecutive entries. MMStartAdr and MMSize are used only by the GetControlFacilit
    ''' memory read.
    ''' </summary>
    Private Structure CommType
        Friend Type As CommTypes
        Friend AdrList() As YSSAddin.IYSS_Host.CommList
        Friend MMStartAdr As Integer
        Friend MMSize As Integer
    End Structure
    ''' <summary>
    ''' Each member also indexes _CommType, so the twelve members line up with the twelve slots
    ''' declared there.
    ''' </summary>
    Friend Enum CommTypes
        CommCycle               'CommCycle
        WindowOpen              '領域書き込み
        DregGrid                '選択レギスターデータグリッドのデータ領域読み込み
        MoveModeButton          '運転モードボタン押された時の書き込み
        CtlStatusWrite          'CtlSatus書き込み
        YSInitialize            'YS1000初期化パラメータ
        DataGridWrite           '選択レギスター値設定
        GetDPData               'デシマルポイント、リミットすけるデータ
        GetLoop2Flg             'ループ２がPNoを取得
        GetControlFacilit       'ループ２無し＆モード制御出力選択　設定
        DataGrieRead            'データグリッドの値読み込み
        CtlStatusRead           'CtlStatusの値読み込み
    End Enum
    ''' <summary>
    ''' Upper bounds used to cut the loop-2 entries off the CommCycle and WindowOpen lists when the
    ''' controller runs a single loop; SetCommAdress sets both.
    ''' </summary>
    Public Structure Loop1Length
        Public Cycle As Integer
        Public Open As Integer
    End Structure

    Private _myowner As MonitorPlugin
    ''' <summary>
    ''' Timer1 polls only while this is True, so cyclic reads pause while another window is active.
    ''' </summary>
    Private _ActivateWindow As Boolean
    ''' <summary>
    ''' While True, due timer cycles pass without sending a read.
    ''' </summary>
    Private _Activate_CommunicationForm As Boolean
    Private CommSet As YSSAddin.IYSS_Host.uCommSet
    Private _USE_PARA_VER As String
    Private StopBit() As String
    Private Paritie() As String
    Private BaudRate() As String
    Private DataLength() As String
    Private Addresse() As String
    Private IPADD As String
    Private Ports As Integer
    Private Modele As Integer
    Private OptionCodes As Integer
    Private CommOptions1 As Integer
    Private CommOptions2 As Integer
    Private ParameterTableRev1 As String
    Private ProguramTableRev1 As String
    Private ConTtrollersMode As Integer
    Private ProgramsStyle As Integer
    Private ControllerStatu As Integer
    Private LoadsRate As Integer
    Private MaxLoadsRate As Integer
    Private CommnicationType As YSSAddin.IYSS_Host.CommunicationType
    Private CommState As UpdateStatus
    ''' <summary>
    ''' Decimal-point sources from the host. Recived_GetDP fills DPNum and the scaling values from
    ''' the device, and GetDP_FromDPType and the scaling lookups read them afterwards.
    ''' </summary>
    Private DPParam() As YSSAddin.IYSS_Host.DPList
    ''' <summary>
    ''' Time the next cyclic read is due; setting it to Now makes the next 50 ms tick read at once.
    ''' </summary>
    Private NextTime As Date
    Private Panel1Height As Integer = 270
    Private CommParam As Integer
    Private ReturnDataset As String

    ''' <summary>
    ''' Gives the loop arrays two slots, one per loop, before any reply handler indexes them. It
    ''' also subscribes to the PartsData events that add and delete grid registers, write values and
    ''' open the data-set window.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        ReDim Preserve _LoopDataOpen(1)
        ReDim Preserve _LoopDataLoad.PVValue(1)
        ReDim Preserve _LoopDataLoad.SVValue(1)
        ReDim Preserve _LoopDataLoad.MVValue(1)
        ReDim Preserve _LoopDataLoad.MoveModeSelect(1)
        AddHandler Me.PartsData.GetPTypeNum, AddressOf GetPtypeNum
        AddHandler Me.PartsData.DataGridView_CellDoubleClick, AddressOf DataSetWindowRun
        AddHandler Me.PartsData.ControlStateChange, AddressOf ControlStatesChanged
        AddHandler Me.PartsData.MoveModeChanged, AddressOf MoveModeChanged
        AddHandler Me.PartsData.DeleteGridItem, AddressOf DeleteGridItem
        ' Application.Idle is raised application-wide, so FormClosed removes this handler again.
        AddHandler Application.Idle, AddressOf Application_Idle
    End Sub

    Public Property MyOwner() As MonitorPlugin
        Get
            Return _myowner
        End Get
        Set(ByVal Value As MonitorPlugin)
            _myowner = Value
        End Set
    End Property
    ''' <summary>
    ''' Passed to every host parameter lookup, so it has to be set before Load calls
    ''' GetDpSourceInfo.
    ''' </summary>
    Public Property USE_PARA_VER() As String
        Get
            Return _USE_PARA_VER
        End Get
        Set(ByVal Value As String)
            _USE_PARA_VER = Value
        End Set
    End Property
    ''' <summary>
    ''' Copied into every request RequestCommand sends.
    ''' </summary>
    Public Property CommSetProperty() As YSSAddin.IYSS_Host.uCommSet
        Get
            Return CommSet
        End Get
        Set(ByVal Value As YSSAddin.IYSS_Host.uCommSet)
            CommSet = Value
        End Set
    End Property
    Public Property Activate_CommunicationForm() As Boolean
        Get
            Return _Activate_CommunicationForm
        End Get
        Set(ByVal Value As Boolean)
            _Activate_CommunicationForm = Value
        End Set
    End Property
    Public Property DataSetWindowIsRun() As Boolean
        Get
            Return _DataSetWindow_IsRun
        End Get
        Set(ByVal value As Boolean)
            _DataSetWindow_IsRun = value
        End Set
    End Property
    ''' <summary>
    ''' Setting this stores the text and immediately writes it to the register of the row chosen in
    ''' DataSetWindowRun.
    ''' </summary>
    Public WriteOnly Property GetDataFromDataSet() As String
        Set(ByVal value As String)
            ReturnDataset = value          '文字列で返す
            DataSet()
        End Set
    End Property
    ''' <summary>
    ''' Value is in milliseconds; ShowDialog_CommCycle edits it in whole seconds.
    ''' </summary>
    Public Property ReadCycleSetting() As Integer
        Get
            Return ReadCycle   'ms
        End Get
        Set(ByVal value As Integer)
            ReadCycle = value  'ms
        End Set
    End Property
    ''' <summary>
    ''' Setting this also switches the PartsData display mode. CommReturn reads the checked state on
    ''' each reply to decide whether grid values go through Ex_InsideValue.
    ''' </summary>
    Public Property ShowInsideValueChecked() As Boolean
        Get
            Return ShowInsideValueToolStripMenuItem.Checked
        End Get
        Set(ByVal Value As Boolean)
            ShowInsideValueToolStripMenuItem.Checked = Value
            PartsData.ShowValueMode(Value)
        End Set
    End Property
    Private Sub ToolStripStatusLabelDataRead_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelDataRead.DoubleClick
        ShowDialog_CommCycle()
    End Sub
    Private Sub ToolStripStatusLabelDataRead_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelDataRead.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub ToolStripStatusLabelDataRead_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelDataRead.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub ShowDialog_CommCycle()
        Dim ReadCycleSec As Integer

        ' The dialog works in whole seconds, so 1000 ms becomes 1 and turns back into 1000 on OK.
        ReadCycleSec = ReadCycle / 1000
        If MyOwner.Host.ShowDialogComcycletime(ReadCycleSec) = DialogResult.OK Then
            ReadCycle = ReadCycleSec * 1000
            ' Pulls the next read forward when it is more than two seconds away, so a shortened
            ' cycle takes effect at once. For example, changing 10 s to 1 s while the next read is
            ' 8 s off makes the next tick read.
            If (NextTime.Subtract(Now)).TotalMilliseconds > 2000 Then
                NextTime = Now                  '次回読込時間変更
            End If
            ToolStripStatusLabelDataRead.Text = My.Resources.ReadStr1 & CStr(ReadCycle / 1000) & My.Resources.ReadStr2
        End If

    End Sub
    Private Sub RegisterMonitor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        _ActivateWindow = True
    End Sub
    Private Sub RegisterMonitor_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        _ActivateWindow = False
    End Sub
    Private Sub RegisterMonitor_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The lookups below and the reply handlers all go through _mdi, so it is taken from the
        ' MDI parent first.
        _mdi = CType(Me.MdiParent, YSSAddin.IYSS_Host)
        ToolStripStatusLabelTime.RightToLeft = RightToLeft.Yes
        DPParam = _mdi.GetDpSourceInfo(USE_PARA_VER)
        ' CreateCommList only sets key names. SetCommAdress then resolves each key to parameter
        ' and D-register numbers and expands multi-register parameters, so the order of these two
        ' calls matters.
        CreateCommList()
        SetCommAdress(_CommType)
        'Window開く（通信中表示）
        Dim i As Integer = 0
        ' Appends the resolved model and controller-mode entries to the end of the GetDPData list
        ' so one request reads both. Recived_GetDP reads them as the last two entries and then
        ' cuts them off.
        For i = 0 To UBound(_CommType(CommTypes.GetLoop2Flg).AdrList)
            ReDim Preserve _CommType(CommTypes.GetDPData).AdrList(_CommType(CommTypes.GetDPData).AdrList.Length)
            _CommType(CommTypes.GetDPData).AdrList(_CommType(CommTypes.GetDPData).AdrList.Length - 1) = _CommType(CommTypes.GetLoop2Flg).AdrList(i)
        Next
        ToolStripProgressBar1.Value = 10

        ' Restores the display mode stored with the owner and applies it to PartsData.
        ShowInsideValueToolStripMenuItem.Checked = MyOwner.MonitorvalueType(YSSAddin.IYSS_Host.MonitorType.RegisterMonitor)
        PartsData.ShowValueMode(ShowInsideValueToolStripMenuItem.Checked)
    End Sub

    ''' <summary>
    ''' Ignored until CommReturnOpen sets BlnComboStatesFlg, so selection changes made before the
    ''' window-open data arrives send nothing. The selected index goes out as its BitConverter bytes
    ''' to the PNO_RSCOMM register.
    ''' </summary>
    Private Sub ControlStatesChanged(ByVal index As Integer)
        Dim byteData() As Byte = Nothing
        If Not BlnComboStatesFlg Then Exit Sub
        byteData = BitConverter.GetBytes(index)
        RequestCommand(_CommType(CommTypes.CtlStatusWrite), byteData)
    End Sub

    Private Sub Application_Idle(ByVal sender As Object, ByVal e As System.EventArgs)
        ToolStripStatusLabelDate.Text = Format(DateTime.Now, "yyyy/MM/dd")
        ToolStripStatusLabelTime.Text = Format(DateTime.Now, "HH:mm")
    End Sub


#Region " IYSS_ADDIN用モーダレス関数 "

    ''' <summary>
    ''' Model names compared with ShapecCode, which Recived_GetDP sets from the PNO_MODEL selection
    ''' list.
    ''' </summary>
    Dim YS1310 As String = "YS1310"
    Dim YS1350 As String = "YS1350"
    Dim YS1360 As String = "YS1360"
    Dim YS1700 As String = "YS1700"
    Dim YS1500 As String = "YS1500"

    ''' <summary>
    ''' CTL_PROG is compared with ControlerMode in Recived_GetControlFacilit.
    ''' </summary>
    Dim CTL_CAS As String = "CAS"
    Dim CTL_SELECT As String = "SELECT"
    Dim CTL_PROG As String = "PROG"

    ''' <summary>
    ''' One slot per CommTypes value, indexed by the enum.
    ''' </summary>
    Dim _CommType(11) As CommType               '通信設定
    Dim _DataSetWindow As DataSetWindow         'データセットウインドウ
    ''' <summary>
    ''' Set by DataSetWindowRun; nothing here clears it except the DataSetWindowIsRun setter.
    ''' Read-backs after a data-grid write go out only while it is True.
    ''' </summary>
    Dim _DataSetWindow_IsRun As Boolean         'データセットウインドウ起動中フラグ

    'XRecieve パラメーター
    Dim _bargraphparam(1) As PartsData.PartsData.BARGRAPH_PARAMETER_TABLE
    ''' <summary>
    ''' _LoopDataOpen, _LoopDataStruct and _LoopDataLoad carry per-loop data to PartsData, with
    ''' index 0 for loop 1 and index 1 for loop 2.
    ''' </summary>
    Dim _LoopDataOpen() As PartsData.PartsData.Loopdata_Parameter_Open
    Dim _LoopDataStruct(1) As PartsData.PartsData.LoopDataStruct
    Dim _LoopDataLoad As PartsData.PartsData.Loopdata_Parameter_Load
    Dim _GridData As PartsData.PartsData.GridDataStruct
    Private Sub MoveModeChanged(ByVal ButtonIndex As PartsData.PartsData.MoveMode, ByVal LoopNo As Integer)
        Dim code As Integer
        Dim byteData() As Byte = Nothing
        Dim adr As String
        ' Loop 1 writes PNO_LS1; any other loop number writes PNO_LS2.
        If LoopNo = 1 Then
            adr = PNO_LS1
            _CommType(CommTypes.MoveModeButton).AdrList(0).KeyName = PNO_LS1
        Else
            adr = PNO_LS2
            _CommType(CommTypes.MoveModeButton).AdrList(0).KeyName = PNO_LS2
        End If
        ' Copies the already resolved WindowOpen entry for that key when one exists. If the list
        ' was cut for a single loop and the key is missing, only KeyName is set. Either way,
        ' WriteParamSet resolves the entry again from KeyName.
        For code = 0 To _CommType(CommTypes.WindowOpen).AdrList.Length - 1
            If adr.Equals(_CommType(CommTypes.WindowOpen).AdrList(code).KeyName) Then
                _CommType(CommTypes.MoveModeButton).AdrList(0) = _CommType(CommTypes.WindowOpen).AdrList(code)
                Exit For
            End If
        Next
        WriteParamSet(_CommType(CommTypes.MoveModeButton))

        ' The mode value is written as its BitConverter bytes.
        byteData = BitConverter.GetBytes(ButtonIndex)
        RequestCommand(_CommType(CommTypes.MoveModeButton), byteData)

    End Sub
    ''' <summary>
    ''' DataSet writes to this row's register, and the read-backs for the data-set window use its
    ''' DregGrid entry.
    ''' </summary>
    Private DataSetIndex As Integer           'DataSetWindowに渡すグリッドデータを読み込む為のインデックス
    ''' <summary>
    ''' Only one data-set window runs at a time: while the flag is set, a double-click only updates
    ''' DataSetIndex.
    ''' </summary>
    Public Sub DataSetWindowRun(ByVal index As Integer)
        DataSetIndex = index
        If Not _DataSetWindow_IsRun Then
            _DataSetWindow_IsRun = True
            _DataSetWindow = New DataSetWindow
            _DataSetWindow.Owner = Me
            _DataSetWindow.SetRegisterData = ""
            ' DataGridTable maps the grid row to its first DregGrid slot. That entry is read so
            ' the window can show the device's current value when the reply arrives.
            _CommType(CommTypes.DataGrieRead).AdrList(0) = _CommType(CommTypes.DregGrid).AdrList(DataGridTable(DataSetIndex))
            RequestCommand(_CommType(CommTypes.DataGrieRead))
            _DataSetWindow.SetRegData = Dreg(index)
            ' ShowDialog is modal, so this call returns only when the window closes.
            _DataSetWindow.ShowDialog()
        End If

    End Sub
    ''' <summary>
    ''' Turns ReturnDataset into bytes for the selected register and writes them. A number that does
    ''' not parse shows a message and re-reads the register instead of writing.
    ''' </summary>
    Private Sub DataSet()

        Dim byteData() As Byte = Nothing
        Dim data As Single
        Dim data1 As Integer

        ' A text write leaves the list spread over its registers, so it starts again from one entry.
        ReDim Preserve _CommType(CommTypes.DataGridWrite).AdrList(0)
        _CommType(CommTypes.DataGridWrite).AdrList(0) = _CommType(CommTypes.DregGrid).AdrList(DataGridTable(DataSetIndex))
        If _CommType(CommTypes.DataGridWrite).AdrList(0).DataType <> YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
            If _CommType(CommTypes.DataGridWrite).AdrList(0).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
                ' For a selection parameter, the text is matched against SelectStr and its
                ' position is written, so the third item gives 2. If nothing matches, byteData
                ' stays Nothing.
                For i As Integer = 0 To UBound(Dreg(DataSetIndex).SelectStr)
                    If Dreg(DataSetIndex).SelectStr(i).Equals(ReturnDataset) Then
                        byteData = BitConverter.GetBytes(i)
                    End If
                Next
            ElseIf _CommType(CommTypes.DataGridWrite).AdrList(0).IsFloat Then
                If Single.TryParse(ReturnDataset, data) = False Then
                    MsgBox(My.Resources.DataSet_ErrorMsg, MsgBoxStyle.Exclamation, Text)
                    ' Re-reading the current value refreshes the data-set window after the
                    ' rejected input.
                    _CommType(CommTypes.DataGrieRead).AdrList(0) = _CommType(CommTypes.DataGridWrite).AdrList(0)
                    If _DataSetWindow_IsRun Then
                        RequestCommand(_CommType(CommTypes.DataGrieRead))
                    End If
                    Exit Sub
                Else
                    byteData = BitConverter.GetBytes(Single.Parse(ReturnDataset))
                End If
            Else
                'デシマルポイント
                ReturnDataset = DataFormatInt(_CommType(CommTypes.DataGridWrite).AdrList(0).DP, ReturnDataset)
                ' DataFormatInt has already scaled the text by the decimal point, so 12.5 with DP
                ' 1 becomes 125 and only a whole number passes here.
                If Int32.TryParse(ReturnDataset, data1) = False Then
                    MsgBox(My.Resources.DataSet_ErrorMsg, MsgBoxStyle.Exclamation, Text)
                    _CommType(CommTypes.DataGrieRead).AdrList(0) = _CommType(CommTypes.DataGridWrite).AdrList(0)
                    If _DataSetWindow_IsRun Then
                        RequestCommand(_CommType(CommTypes.DataGrieRead))
                    End If
                    Exit Sub
                Else
                    byteData = BitConverter.GetBytes(data1)
                End If
            End If
        Else
            ' Text fills every register of the parameter, four characters each with the first in
            ' the top byte (as ExchangeIntDataToString reads it), in BitConverter's byte order.
            WriteParamSet(_CommType(CommTypes.DataGridWrite))
            byteData = System.Text.Encoding.ASCII.GetBytes(ReturnDataset.PadRight(_CommType(CommTypes.DataGridWrite).AdrList.Length * 4, Chr(0)))
            For i As Integer = 0 To _CommType(CommTypes.DataGridWrite).AdrList.Length * 4 - 1 Step 4
                Array.Reverse(byteData, i, 4)
            Next
        End If
        ' Every branch that reaches here sends one payload for all DataGridWrite entries.
        RequestCommand(_CommType(CommTypes.DataGridWrite), byteData)

    End Sub
    ''' <summary>
    ''' Scales decimal text to the integer the register holds, so with DP 2 "12.34" becomes "1234".
    ''' Text that is not a number comes back unchanged, and the caller's Int32.TryParse then rejects
    ''' it.
    ''' </summary>
    Private Function DataFormatInt(ByVal DP As Integer, ByVal FData As String) As String
        Dim strFData As String
        Dim dData As Double
        If Not Double.TryParse(FData, dData) Then Return FData
        Select Case DP
            Case DecimalPoint.Non           'DP無し
                strFData = CDbl(FData).ToString("F0")
            Case Else
                strFData = (CDbl(FData) * (10 ^ DP)).ToString("F0")
        End Select
        Return strFData
    End Function

    ''' <summary>
    ''' Resolves entry 0 of the given list from its KeyName. For a parameter spanning several
    ''' registers, it inserts copies after that entry with register numbers two apart. The parameter
    ''' is ByRef and shadows the _CommType field, so callers pass the array element and it changes
    ''' in place.
    ''' </summary>
    Private Sub WriteParamSet(ByRef _CommType As CommType)
        'PhisicalでPno取得
        Dim realDRAddress As Integer
        Dim MaxDRAddress As Integer
        Dim Rnosize As Integer
        Dim Ptype As Integer
        Dim PnoETC As Integer

        ' Ptype is passed where SetCommAdress passes PNo, and is then used as the parameter number
        ' for GetDRegNo and GetPType.
        PnoETC = _mdi.GetParameterNoByKeyname(_CommType.AdrList(0).KeyName, Ptype, USE_PARA_VER)
        PnoETC = _mdi.GetDRegNo(Ptype, realDRAddress, MaxDRAddress, USE_PARA_VER)
        ' Registers are two apart, so the span gives the number of extra entries: a first register
        ' of 100 and a last of 106 give 3.
        Rnosize = (MaxDRAddress - realDRAddress) / 2
        _CommType.AdrList(0).DRegNum = realDRAddress
        _CommType.AdrList(0).IsFloat = _mdi.IsFloat(_CommType.AdrList(0).DRegNum)
        _CommType.AdrList(0).DP = _mdi.GetDP(_CommType.AdrList(0).KeyName, USE_PARA_VER)
        _CommType.AdrList(0).DataType = _mdi.GetPType(Ptype, USE_PARA_VER)
        If Rnosize > 0 Then
            Array.Resize(_CommType.AdrList, _CommType.AdrList.Length + Rnosize)
            Dim j As Integer
            ' Shifts any later entries up by Rnosize to make room. The loop stops before index 0,
            ' which stays the resolved entry.
            For i As Integer = _CommType.AdrList.Length - 1 To 1 Step -1
                j = i - Rnosize
                If j <= 0 Then Exit For
                _CommType.AdrList(i) = _CommType.AdrList(j)
            Next
            ' Fills the gap with copies of entry 0, each register two past the previous one (102,
            ' 104, 106), and each with its own IsFloat.
            For i As Integer = 1 To Rnosize
                _CommType.AdrList(i) = _CommType.AdrList(0)
                _CommType.AdrList(i).DRegNum = _CommType.AdrList(i - 1).DRegNum + 2
                _CommType.AdrList(i).IsFloat = _mdi.IsFloat(_CommType.AdrList(i).DRegNum)
            Next
        End If
    End Sub

#Region " 自動通信 Request/Receive処理 "

    Dim ReadCycle As Integer = 1000     'msecに線形倍すること
    ''' <summary>
    ''' Starts True so the first due tick can read. RequestCommand sets it False for register reads,
    ''' and the reply handlers set it True.
    ''' </summary>
    Private RecComplete As Boolean = True
    ''' <summary>
    ''' Once the window is open, Timer1 ticks every 50 ms; a read goes out only when NextTime has
    ''' passed.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If NextTime <= Now Then
            ' NextTime advances from its own previous value, not from Now, so reads keep a steady
            ' cadence. After NextTime = Now, it moves to Now plus one cycle.
            NextTime = NextTime.AddMilliseconds(ReadCycle)
            ' A read still unanswered when the next cycle is due shows the delay icon and skips
            ' that cycle. While the window is inactive or the communication form is open, NextTime
            ' still advances, so those reads are skipped rather than queued.
            If (RecComplete = False) Then
                CType(MdiParent, YSSAddin.IYSS_Host).SetCommStatusICON(ToolStripStatusLabelCommStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_Delay)
            ElseIf _ActivateWindow = False Then
            ElseIf _Activate_CommunicationForm = True Then      'CommunicationWindow起動中
            Else
                Request()   '通信確認要求
            End If
        End If
    End Sub
    ''' <summary>
    ''' Appends the Dcount DregGrid entries after the ListCount fixed entries, so one read covers
    ''' the monitored values and the grid; 7 fixed and 3 grid entries give a 10-entry read.
    ''' CommReturn cuts the list back to ListCount after the reply.
    ''' </summary>
    Private Sub Request()
        If Dcount > 0 Then
            For i As Integer = 0 To Dcount - 1
                ReDim Preserve _CommType(CommTypes.CommCycle).AdrList(i + ListCount)
                _CommType(CommTypes.CommCycle).AdrList(i + ListCount) = _CommType(CommTypes.DregGrid).AdrList(i)
            Next

        End If
        RequestCommand(_CommType(CommTypes.CommCycle))
    End Sub

#End Region

#Region " Grid保存、データ通信 "

    Dim _scaleminmax As TrendGraph.TrendGraph.ScaleMinMax
    Dim _scalemax(1), _scalemin(1) As Integer
    Private NowGetTime As String                 '現在時刻 年、月、日、時、分
    ''' <summary>
    ''' Counts successful cyclic replies.
    ''' </summary>
    Private DataCount As Integer = 0
    Private FileFlg As Boolean
    Private Const DATA_MAX As Integer = 65000
    Private SaveGraphData(DATA_MAX) As structSaveGaraphData
    Private TimeFormat As String = "yyyy/MM/dd HH:mm:ss.fff"

    Private Sub RegisterMonitor_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
    End Sub
    Private Sub RegisterMonitor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        RemoveHandler Application.Idle, AddressOf Application_Idle
    End Sub
    ''' <summary>
    ''' Before the open sequence finishes, returns False at once without saving or stopping.
    ''' Otherwise it saves the grid keys. For YS1700 and YS1500 not in RUN, it asks the user, and
    ''' answering No returns True with nothing stopped. Every other path stops Timer1, sends a
    ''' request with the source cleared and FuncCode -1, and returns False.
    ''' </summary>
    Public Function RegisterClosing() As Boolean
        If BlnComboStatesFlg = False Then
            Return False
        End If
        SaveGridItem()
        Dim strMsg As String = My.Resources.CloseMsg1
        MsgBox(strMsg, MsgBoxStyle.Information, Text)

        '接続モードCASでRUN以外、設定変更不可
        If _LoopDataOpen(0).ShapecCode.Equals(YS1700) Or _LoopDataOpen(0).ShapecCode.Equals(YS1500) Then
            ' The control-state text is picked by the current combo index from the selection list
            ' read at window open.
            If Not _LoopDataStruct(0).ControlStates(PartsData.GetComboControlStatusIndex).Equals("RUN") Then
                strMsg = My.Resources.CloseMsg_ConStates
                If MsgBox(strMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Text) = MsgBoxResult.No Then
                    Return True
                End If
            End If
        End If

        Timer1.Stop()               '通信停止
        CommRequest.SourceId = 0
        CommRequest.SourceId_Kbn = 0
        CommRequest.Address = ""
        CommRequest.FuncCode = -1
        CommRequest.TimeOutVal = 0
        MyOwner.CommRequested(CommRequest)
        Return False
    End Function
    ''' <summary>
    ''' Recipeウインドウ情報保存
    ''' </summary>
    ''' <remarks></remarks>
    Private _GridModified As Boolean = False
    ''' <summary>
    ''' Saved under the host's tuning-data folder; CommReturnOpen passes the same path to PartsData
    ''' as FileName.
    ''' </summary>
    Private GridFileName As String = "RegisterGrid.txt"
    ''' <summary>
    ''' Writes one line per grid row, 50 in all, so a line's position is its row index; a row
    ''' without a register gives an empty line. Any I/O error is swallowed after the writer is
    ''' closed, so nothing is reported.
    ''' </summary>
    Private Sub SaveGridItem()
        If _GridModified = False Then Exit Sub
        Dim GridFilePath As String = System.IO.Path.Combine(MyOwner.Host.GetFolderPath_VELNORIASettingDataTuning, GridFileName)
        Dim objStreamWriter As System.IO.StreamWriter = Nothing
        Try
            objStreamWriter = New System.IO.StreamWriter(GridFilePath, False)
            Dim j As Integer
            With objStreamWriter
                For j = 0 To 49
                    .Write(Dreg(j).DRegInfo.KeyName)
                    .WriteLine()
                Next j
                .Close()
            End With
        Catch
            If objStreamWriter IsNot Nothing Then
                Try
                    objStreamWriter.Close()
                Catch
                End Try
            End If
        End Try

    End Sub

    Public Structure structSaveGaraphData
        Public GetTime As String
        Public GetData As Integer()            '上段のGetData()の値（=変化速度）を格納
        Public FailState As String()           'ある行でのFail状態MaxÅ最小の形を保持
        Public ALMState As String()           'ある行でのALM状態MaxÅ最小の形を保持
    End Structure


    ''' <summary>
    ''' One request value reused for every send. Each send sets SourceId, SourceId_Kbn, Address,
    ''' FuncCode, TimeOutVal and CommSet, plus the read, write or memory part its type uses.
    ''' </summary>
    Private CommRequest As YSSAddin.IYSS_Host.uCommRequest
    ''' <summary>
    ''' Builds the request from a CommType. Writes send the D-register numbers of all entries with
    ''' byteData, the control-function read asks for a memory block, and every other type reads the
    ''' entries' D registers.
    ''' </summary>
    Private Sub RequestCommand(ByVal CommType As CommType, Optional ByVal byteData() As Byte = Nothing)
        With CommRequest
            .SourceId = YSSAddin.IYSS_Host.CommSourceIDType.RegisterMonitorForm
            .SourceId_Kbn = CommType.Type
            .Address = ""                           'IYSS_HOST用にnullにする
        End With
        Dim function_code As YSSAddin.IYSS_Host.CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_RANDOM
        Select Case CommType.Type       '処理する内容によって、TPA_COMMに渡す内容が異なる
            ' The three write types use SSET_RANDOM, with the same payload attached for all listed
            ' register numbers.
            Case CommTypes.CtlStatusWrite
                function_code = YSSAddin.IYSS_Host.CommFuncCode.SSET_RANDOM
                With CommRequest.uDRWrite
                    .lDataCnt = CommType.AdrList.Length
                    ReDim .lDRNo(.lDataCnt - 1)
                    For i As Integer = 0 To CommType.AdrList.Length - 1
                        .lDRNo(i) = CommType.AdrList(i).DRegNum
                        .byteDRData = byteData
                    Next
                End With
            Case CommTypes.MoveModeButton
                function_code = YSSAddin.IYSS_Host.CommFuncCode.SSET_RANDOM
                With CommRequest.uDRWrite
                    .lDataCnt = CommType.AdrList.Length
                    ReDim .lDRNo(.lDataCnt - 1)
                    For i As Integer = 0 To CommType.AdrList.Length - 1
                        .lDRNo(i) = CommType.AdrList(i).DRegNum
                        .byteDRData = byteData
                    Next
                End With
            Case CommTypes.DataGridWrite
                function_code = YSSAddin.IYSS_Host.CommFuncCode.SSET_RANDOM
                With CommRequest.uDRWrite
                    .lDataCnt = CommType.AdrList.Length
                    ReDim .lDRNo(.lDataCnt - 1)
                    For i As Integer = 0 To CommType.AdrList.Length - 1
                        .lDRNo(i) = CommType.AdrList(i).DRegNum
                        If CommType.AdrList(i).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
                            .byteDRData = byteData
                        Else
                            .byteDRData = byteData
                        End If

                    Next
                End With
            ' Reads MMSize words starting at MMStartAdr instead of D registers; this path leaves
            ' RecComplete unchanged.
            Case CommTypes.GetControlFacilit
                function_code = YSSAddin.IYSS_Host.CommFuncCode.SGET_MEMORY
                CommRequest.uMMRead.lStartAddress = CommType.MMStartAdr        'モニタメモリー開始アドレス 2228228=0x220A04
                CommRequest.uMMRead.lDataCnt = CommType.MMSize                             'ワードデータ数上限：30
            Case Else
                With CommRequest.uDRRead       '上記以外で処理を選択
                    .lDataCnt = CommType.AdrList.Length
                    ReDim .lDRNo(.lDataCnt - 1)
                    For i As Integer = 0 To CommType.AdrList.Length - 1
                        .lDRNo(i) = CommType.AdrList(i).DRegNum
                    Next
                End With
                ' Only register reads mark a read as pending, which makes Timer1 skip cycles until
                ' a reply handler sets RecComplete again.
                RecComplete = False                 '通信処理中False
        End Select

        With CommRequest
            .FuncCode = function_code
            .TimeOutVal = YSSAddin.IYSS_Host.uCommRequest.COMM_DEFAULT_TIMEOUT
            .CommSet = CommSet
        End With
        MyOwner.CommRequested(CommRequest)
        _mdi.SetCommStatusICON(ToolStripStatusLabelCommStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON)
    End Sub

    'YS1000設定ファイル検索キー
    Private Const PNO_MODEL As String = "PNO_MODEL"      'YS１０００機種PNO
    ''' <summary>
    ''' These keys, and PNO_MODEL before them, are looked up in the host's parameter definitions
    ''' with USE_PARA_VER. Keys ending in 1 feed loop index 0, and keys ending in 2 feed loop index
    ''' 1.
    ''' </summary>
    Private Const PNO_USAGE As String = "PNO_USAGE"       'YS１０００機種PNO
    Private Const PNO_TYPE As String = "PNO_TYPE"         'YS１０００機種PNO
    Private Const PNO_POWER As String = "PNO_POWER"       'YS１０００機種PNO
    Private Const PNO_TAG1 As String = "PNO_TAG1"         'パネル読込用領域PNOキー
    Private Const PNO_TAG2 As String = "PNO_TAG2"         'パネル読込用領域PNOキー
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
    Private Const PNO_PV1 As String = "PNO_PV1"
    Private Const PNO_SV1 As String = "PNO_SV1"
    Private Const PNO_MV1 As String = "PNO_MV1"
    Private Const PNO_PV2 As String = "PNO_PV2"
    Private Const PNO_SV2 As String = "PNO_SV2"
    Private Const PNO_MV2 As String = "PNO_MV2"
    Private Const PNO_ALMLAMP As String = "PNO_ALMLAMP"
    Private Const PNO_LDMAX As String = "PNO_LDMAX"
    Private Const PNO_PINIT As String = "PNO_PINIT"


    ''' <summary>
    ''' Fills the key names of each list without resolving them. In WindowOpen, cutting at
    ''' Loop1Len.Open keeps every entry up to PNO_TAG2 and drops PNO_UNIT2 through PNO_LS2. In
    ''' CommCycle, the loop-2 values come last, after PNO_LS1.
    ''' </summary>
    Private Sub CreateCommList()
        Dim CommenceIndex As Integer = 0
        Dim Dnm As CommTypes
        Dim DplstCount As Integer

        Dnm = CommTypes.WindowOpen                      'グラフデータ一括読込
        ' ReDim with 22 gives 23 entries, indices 0 to 22.
        ReDim _CommType(Dnm).AdrList(22)                'Cycleデータ(0～12)CycleData(11～12)RangeData
        With _CommType(Dnm)
            .Type = Dnm
            'Cycle 0～5
            .AdrList(0).KeyName = PNO_COMWR         '一括書き込み
            .AdrList(1).KeyName = PNO_ETRWR
            .AdrList(2).KeyName = PNO_TAG1               'タグネーム１
            .AdrList(3).KeyName = PNO_UNIT1             '工業単位
            .AdrList(4).KeyName = PNO_SCH1         'スケール上限
            .AdrList(5).KeyName = PNO_SCL1         'スケール下限
            .AdrList(6).KeyName = PNO_SCDP1           'スケール小数点位置
            .AdrList(7).KeyName = PNO_CMOD1           'コントロールモード選択
            .AdrList(8).KeyName = PNO_CNT1         'コントロール機能セレクト
            .AdrList(9).KeyName = PNO_RSDISP           '制御状態
            .AdrList(10).KeyName = PNO_LS1         '運転モード簡易切換スイッチ
            .AdrList(11).KeyName = PNO_ALMLAMP        'ランプ１アラームモード
            'loop2
            .AdrList(12).KeyName = PNO_USAGE
            .AdrList(13).KeyName = PNO_TYPE
            .AdrList(14).KeyName = PNO_POWER
            .AdrList(15).KeyName = PNO_TAG2               'タグネーム１
            .AdrList(16).KeyName = PNO_UNIT2             '工業単位
            .AdrList(17).KeyName = PNO_SCH2         'スケール上限
            .AdrList(18).KeyName = PNO_SCL2         'スケール下限
            .AdrList(19).KeyName = PNO_SCDP2           'スケール小数点位置
            .AdrList(20).KeyName = PNO_CMOD2           'コントロールモード選択
            .AdrList(21).KeyName = PNO_CNT2         'コントロール機能セレクト
            .AdrList(22).KeyName = PNO_LS2         '運転モード簡易切換スイッチ
        End With
        'DataGrid用データ設定
        Dnm = CommTypes.DregGrid
        ReDim _CommType(Dnm).AdrList(0)
        _CommType(CommTypes.DregGrid).Type = Dnm

        Dnm = CommTypes.MoveModeButton
        ReDim _CommType(Dnm).AdrList(0)
        _CommType(CommTypes.MoveModeButton).Type = Dnm
        Dnm = CommTypes.CtlStatusWrite
        ReDim _CommType(Dnm).AdrList(0)
        With _CommType(Dnm)
            .Type = Dnm
            .AdrList(0).KeyName = PNO_RSCOMM           '制御状態書き込み用
        End With
        'コモンサイクルデータ設定
        Dnm = CommTypes.CommCycle
        ' This slot's Type is never assigned, so it stays at the enum default, CommCycle, the
        ' first member.
        ReDim _CommType(Dnm).AdrList(10)                'Cycleデータ(0～10)
        With _CommType(Dnm)
            .AdrList(0).KeyName = PNO_LDMAX           '制御率
            .AdrList(1).KeyName = PNO_ALMLAMP         'アラームレベル
            .AdrList(2).KeyName = PNO_RSDISP          '制御状態
            .AdrList(3).KeyName = PNO_PV1          'PV値1
            .AdrList(4).KeyName = PNO_SV1          'SV値1
            .AdrList(5).KeyName = PNO_MV1          'MV値1
            .AdrList(6).KeyName = PNO_LS1         '運転モード簡易切換スイッチ
            .AdrList(7).KeyName = PNO_PV2          'PV値2
            .AdrList(8).KeyName = PNO_SV2          'SV値2
            .AdrList(9).KeyName = PNO_MV2          'MV値2
            .AdrList(10).KeyName = PNO_LS2         '運転モード簡易切換スイッチ
        End With
        ' Records the eleven fixed entries; Request appends the grid entries after them.
        ListCount = _CommType(Dnm).AdrList.Length
        'DataGridのデータ受け取り用Commlist
        Dnm = CommTypes.DataGridWrite
        ReDim _CommType(Dnm).AdrList(0)
        _CommType(CommTypes.DataGridWrite).Type = Dnm
        'デシマルポイントデータ
        Dnm = CommTypes.GetDPData
        ' Three entries per DP source: its decimal-point parameter, then scaling high and scaling
        ' low, which Recived_GetDP reads back in that order. Only PNo is set because SetCommAdress
        ' skips the key lookup for this list.
        ReDim _CommType(Dnm).AdrList(DPParam.Length * 3 - 1)
        _CommType(Dnm).Type = Dnm
        For DplstCount = 0 To UBound(DPParam)              'DP分のグラフレンジ取得
            _CommType(Dnm).AdrList(CommenceIndex).PNo = DPParam(DplstCount).PNo
            _CommType(Dnm).AdrList(CommenceIndex + 1).PNo = DPParam(DplstCount).ScalingHi.PNo
            _CommType(Dnm).AdrList(CommenceIndex + 2).PNo = DPParam(DplstCount).ScalingLo.PNo

            CommenceIndex = CommenceIndex + 3

        Next
        'YS1000初期化コード
        Dnm = CommTypes.YSInitialize
        ReDim _CommType(Dnm).AdrList(0)
        With _CommType(Dnm)
            .Type = Dnm
            .AdrList(0).KeyName = PNO_PINIT
        End With

        'ループ２の有無、modelの種類　servoに有りなし
        Dnm = CommTypes.GetLoop2Flg
        ReDim _CommType(Dnm).AdrList(1)
        With _CommType(Dnm)
            .Type = Dnm

            .AdrList(0).KeyName = PNO_MODEL
            .AdrList(1).KeyName = PNO_CTL_1700
        End With
        'CtrolFacilitのデータ取得
        Dnm = CommTypes.GetControlFacilit
        With _CommType(Dnm)                             'モードセレクト領域のデータ取得
            .Type = Dnm
            .MMStartAdr = 2228228                       'モニタメモリー開始アドレス 2228228=0x220A04 220C84H = (2456580)
            .MMSize = 2                             'ワードデータ数上限：30
            ReDim .AdrList(0)
        End With
        'データグリッドの値取得用リスト
        Dnm = CommTypes.DataGrieRead
        ReDim _CommType(Dnm).AdrList(0)
        _CommType(CommTypes.DataGrieRead).Type = Dnm

        Dnm = CommTypes.CtlStatusRead
        ReDim _CommType(Dnm).AdrList(0)
        _CommType(CommTypes.CtlStatusRead).Type = Dnm

        '_CommTypeの初期化
        For i1 As Integer = 0 To _CommType.Length - 1
            For i2 As Integer = 0 To _CommType(i1).AdrList.Length - 1
                _CommType(i1).AdrList(i2).Data = ""
            Next
        Next

    End Sub
    ''' <summary>
    ''' CommReturn treats indices below this count as monitored values and the rest as grid entries.
    ''' </summary>
    Dim ListCount As Integer        'select領域のコモンリストの数
    ''' <summary>
    ''' One flag per loop, True when that loop's communication-write selection reads "ENBL";
    ''' CommWriteSet sets them.
    ''' </summary>
    Dim WriteCommFlg(1) As Boolean  '1ループ分フラグ追加
    ''' <summary>
    ''' Walks every list except DataGridWrite and MoveModeButton. For each entry it resolves the
    ''' parameter number, decimal-point type, D-register number, float flag and data type. BefCount
    ''' is the entry index in the current list; the GoTo repeats the same list until BefCount passes
    ''' its end, then resets it for the next list.
    ''' </summary>
    Private Sub SetCommAdress(ByRef _CommType() As CommType)

        Dim ReadCount As Integer
        Dim BefCount As Integer
        Dim RealDRAddress As Integer
        Dim MaxDAddress As Integer
        Dim Rnosize As Integer

        For ReadCount = 0 To _CommType.Length - 1
Stp_Repeat:
            If _CommType(ReadCount).Type <> CommTypes.DataGridWrite And _
              _CommType(ReadCount).Type <> CommTypes.MoveModeButton Then
                If _CommType(ReadCount).Type <> CommTypes.GetDPData Then
                    ' GetDPData entries already carry a PNo from DPParam and have no key, so their
                    ' key lookup is skipped.
                    _mdi.GetParameterNoByKeyname(_CommType(ReadCount).AdrList(BefCount).KeyName, _CommType(ReadCount).AdrList(BefCount).PNo, USE_PARA_VER)
                    _CommType(ReadCount).AdrList(BefCount).TE_PARA_DP = _mdi.GetDP(_CommType(ReadCount).AdrList(BefCount).KeyName, USE_PARA_VER)
                End If
                _mdi.GetDRegNo(_CommType(ReadCount).AdrList(BefCount).PNo, RealDRAddress, MaxDAddress, USE_PARA_VER)
                Rnosize = (MaxDAddress - RealDRAddress) / 2
                _CommType(ReadCount).AdrList(BefCount).DRegNum = RealDRAddress
                _CommType(ReadCount).AdrList(BefCount).IsFloat = _mdi.IsFloat(_CommType(ReadCount).AdrList(BefCount).DRegNum)
                _CommType(ReadCount).AdrList(BefCount).DataType = _mdi.GetPType(_CommType(ReadCount).AdrList(BefCount).PNo, USE_PARA_VER)
                ' For example, a list [A, B, C] where A spans three registers (Rnosize 2) becomes
                ' [A, A', A'', B, C]. A' and A'' keep A's key with registers two and four above
                ' it, and BefCount then skips past them.
                If Rnosize > 0 Then
                    Array.Resize(_CommType(ReadCount).AdrList, _CommType(ReadCount).AdrList.Length + Rnosize)
                    Dim j As Integer
                    For i As Integer = _CommType(ReadCount).AdrList.Length - 1 To BefCount + 1 Step -1
                        j = i - Rnosize
                        If j <= 0 Then Exit For
                        _CommType(ReadCount).AdrList(i) = _CommType(ReadCount).AdrList(j)
                    Next
                    For i As Integer = BefCount + 1 To BefCount + Rnosize
                        _CommType(ReadCount).AdrList(i) = _CommType(ReadCount).AdrList(BefCount)
                        _CommType(ReadCount).AdrList(i).DRegNum = _CommType(ReadCount).AdrList(i - 1).DRegNum + 2
                        _CommType(ReadCount).AdrList(i).IsFloat = _mdi.IsFloat(_CommType(ReadCount).AdrList(i).DRegNum)
                    Next
                    BefCount += Rnosize
                End If
                BefCount += 1
                If BefCount > _CommType(ReadCount).AdrList.Length - 1 Then
                    BefCount = 0
                Else
                    GoTo Stp_Repeat
                End If
            End If
        Next
        ' The loop does not stop at the first match, so Open ends as the index of the last
        ' PNO_TAG2 entry, after any copies of a multi-register tag.
        For i As Integer = 0 To _CommType(CommTypes.WindowOpen).AdrList.Length - 1
            If _CommType(CommTypes.WindowOpen).AdrList(i).KeyName.Equals(PNO_TAG2) Then
                Loop1Len.Open = i
            End If
        Next
        ' CommCycle indices 0 to 6 are the keys before PNO_PV2, as long as none of them spans more
        ' than one register.
        Loop1Len.Cycle = 6
    End Sub
    Dim Loop1Len As Loop1Length
    ''' <summary>
    ''' Stays False unless Recived_GetControlFacilit finds a two-loop configuration.
    ''' </summary>
    Dim Loop2Flg As Boolean

#Region " CommRequest Receive処理 "
    Private _mdi As YSSAddin.IYSS_Host

    ''' <summary>
    ''' Only raises the PartsData flag; no read-back follows a mode write.
    ''' </summary>
    Public Sub Recieved_MoveMode(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        PartsData.WritingMoveMode = True
    End Sub
    ''' <summary>
    ''' First request of the open sequence; Recived_GetDP continues it.
    ''' </summary>
    Private Sub RegisterMonitor_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        RequestCommand(_CommType(CommTypes.GetDPData))

    End Sub

    ''' <summary>
    ''' DPパラメータよりDP値を設定
    ''' </summary>
    ''' <param name="DPType">DP定数</param>
    ''' <returns>小数点位置</returns>
    ''' <remarks>DP=DPType</remarks>
    Private Function GetDP_FromDPType(ByVal DPType As YSSAddin.IYSS_Host.TE_PARA_DP) As Integer      '設定数値型パラメータより、小数点位置（DP値）の取得
        ' The device-read DPNum of a matching DPParam entry is used first. Otherwise dp_0 to dp_4
        ' map to 0 to 4 and any other type maps to 5. A matching entry whose DPNum is -1 also
        ' falls through to this fixed mapping.
        Dim ix As Integer
        Dim DP_Num As Integer = -1

        For ix = 0 To UBound(DPParam)               'CheckVal状態自分のCommlistを取得
            If DPParam(ix).DPType = DPType Then
                DP_Num = DPParam(ix).DPNum
                Exit For
            End If
        Next

        If DP_Num = -1 Then
            Select Case DPType                      'type=-1：DP=DPType型 
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_0
                    DP_Num = 0
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_1
                    DP_Num = 1
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_2
                    DP_Num = 2
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_3
                    DP_Num = 3
                Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_4
                    DP_Num = 4
                Case Else
                    DP_Num = 5
            End Select
        End If
        Return DP_Num
    End Function
    ''' <summary>
    ''' Reverses DataFormatInt: divides the register integer by 10^DP and shows DP decimals, so 255
    ''' with DP 1 gives "25.5". A DP outside the named cases is shown with five decimals.
    ''' </summary>
    Private Function DataFormatDP(ByVal DP As Integer, ByVal FData As Integer) As String                    '設定内容をデシマルポイント値で整列
        Dim strFData As String
        Select Case DP
            Case DecimalPoint.Non           'DP無し
                strFData = FData.ToString("G")
            Case DecimalPoint.DP1
                strFData = CSng(FData / (10 ^ DP)).ToString("F1")
            Case DecimalPoint.DP2
                strFData = CSng(FData / (10 ^ DP)).ToString("F2")
            Case DecimalPoint.DP3
                strFData = CSng(FData / (10 ^ DP)).ToString("F3")
            Case DecimalPoint.DP4
                strFData = CSng(FData / (10 ^ DP)).ToString("F4")
            Case Else
                strFData = CSng(FData / (10 ^ DP)).ToString("F5")
        End Select
        Return strFData
    End Function
    ''' <summary>
    ''' Fifty grid rows, indexed by row number.
    ''' </summary>
    Private Dreg(49) As PartsData.PartsData.DregisterDataGrid
    Private DataGridTable(49) As Integer             'PNO_DREG1～50に対応　インデックス0～49　のコモンリストのインデックスを格納
    ''' <summary>
    ''' Number of filled DregGrid entries, counting each extra register of a multi-register
    ''' parameter. The list can hold one empty slot while this is 0, so Request uses this count
    ''' rather than the list length.
    ''' </summary>
    Private Dcount As Integer = 0
    ''' <summary>
    ''' Decodes a cyclic read reply. Entries below ListCount go to _LoopDataLoad by key, with PV,
    ''' SV, MV and load values formatted by their DP. The appended grid entries are formatted by
    ''' data type and sent to PartsData one at a time. An error reply sets NextTime to Now so the
    ''' next tick retries, and RecComplete is set True in both cases.
    ''' </summary>
    Public Sub CommReturn(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        '受信したデータを実際のコモンリストに代入、値をPartsDataに送る、

        Dim RDAddress As Integer
        NowGetTime = Format(System.DateTime.Now, TimeFormat)
        If CommReceive.Errcd = 0 Then
            SetReturnData(CommReceive, CommTypes.CommCycle)
            For RDAddress = 0 To _CommType(CommTypes.CommCycle).AdrList.Length - 1
                If ListCount - 1 >= RDAddress Then              '送信したコモンリスト数-1>=i ならば、もしくは 11>=i （Loop1ならば）
                    Select Case _CommType(CommTypes.CommCycle).AdrList(RDAddress).KeyName
                        Case PNO_PV1            'Loop1データ
                            _LoopDataLoad.PVValue(0) = DataFormatDP(_CommType(CommTypes.CommCycle).AdrList(RDAddress).DP, _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData)
                        Case PNO_SV1
                            _LoopDataLoad.SVValue(0) = DataFormatDP(_CommType(CommTypes.CommCycle).AdrList(RDAddress).DP, _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData)
                        Case PNO_MV1
                            _LoopDataLoad.MVValue(0) = DataFormatDP(_CommType(CommTypes.CommCycle).AdrList(RDAddress).DP, _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData)
                        Case PNO_PV2            'Loop2データ
                            _LoopDataLoad.PVValue(1) = DataFormatDP(_CommType(CommTypes.CommCycle).AdrList(RDAddress).DP, _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData)
                        Case PNO_SV2
                            _LoopDataLoad.SVValue(1) = DataFormatDP(_CommType(CommTypes.CommCycle).AdrList(RDAddress).DP, _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData)
                        Case PNO_MV2
                            _LoopDataLoad.MVValue(1) = DataFormatDP(_CommType(CommTypes.CommCycle).AdrList(RDAddress).DP, _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData)
                        Case PNO_LDMAX
                            _LoopDataLoad.LoadFactor = DataFormatDP(_CommType(CommTypes.CommCycle).AdrList(RDAddress).DP, _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData)
                        Case PNO_LS1
                            _LoopDataLoad.MoveModeSelect(0) = _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData
                        Case PNO_LS2
                            _LoopDataLoad.MoveModeSelect(1) = _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData
                        Case PNO_ALMLAMP
                            _LoopDataLoad.ALMModeSelect = _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData
                        Case PNO_RSDISP
                            _LoopDataLoad.ControlStatesSelect = _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData
                    End Select
                Else
                    ' Checks that the row still holds the same key, so a row deleted or replaced
                    ' after the request was built is not overwritten.
                    If Not IsNothing(Dreg(_CommType(CommTypes.CommCycle).AdrList(RDAddress).RegisterIndex).DRegInfo.KeyName) Then
                        If Dreg(_CommType(CommTypes.CommCycle).AdrList(RDAddress).RegisterIndex).DRegInfo.KeyName.Equals(_CommType(CommTypes.CommCycle).AdrList(RDAddress).KeyName) Then        'データグリッド
                            _GridData.IsFloat = _CommType(CommTypes.CommCycle).AdrList(RDAddress).IsFloat
                            If _CommType(CommTypes.CommCycle).AdrList(RDAddress).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
                                ' For a selection parameter, the register value indexes the row's
                                ' SelectStr list.
                                _GridData.RegistorData = Dreg(_CommType(CommTypes.CommCycle).AdrList(RDAddress).RegisterIndex).SelectStr(_CommType(CommTypes.CommCycle).AdrList(RDAddress).nData)
                            ElseIf _CommType(CommTypes.CommCycle).AdrList(RDAddress).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
                                _GridData.RegistorData = _CommType(CommTypes.CommCycle).AdrList(RDAddress).Data
                            ElseIf _CommType(CommTypes.CommCycle).AdrList(RDAddress).IsFloat Then
                                _GridData.FData = _CommType(CommTypes.CommCycle).AdrList(RDAddress).fData
                                _GridData.RegistorData = GetFloatString(_CommType(CommTypes.CommCycle).AdrList(RDAddress).fData.ToString)
                            Else
                                _GridData.RegistorData = DataFormatDP(_CommType(CommTypes.CommCycle).AdrList(RDAddress).DP, _CommType(CommTypes.CommCycle).AdrList(RDAddress).nData)
                            End If
                            ' With inside values on, the formatted text goes through the host's
                            ' Ex_InsideValue with the entry's scaling and DP.
                            If ShowInsideValueToolStripMenuItem.Checked Then
                                With _CommType(CommTypes.CommCycle).AdrList(RDAddress)
                                    _GridData.RegistorData = _mdi.Ex_InsideValue(_GridData.RegistorData, .ScalingHi, .ScalingLo, .DP, .ScalingType)
                                End With
                            End If
                            _GridData.DataXY = _CommType(CommTypes.CommCycle).AdrList(RDAddress).RegisterIndex
                            PartsData.DataSetting = _GridData
                        End If
                    End If
                End If

            Next
            PartsData.LoopDataParamLoad = _LoopDataLoad
            ' Removes the grid entries Request appended, leaving the ListCount fixed entries for
            ' the next cycle.
            ReDim Preserve _CommType(CommTypes.CommCycle).AdrList(ListCount - 1)
            DataCount = DataCount + 1
            _mdi.SetCommStatusICON(ToolStripStatusLabelCommStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON)
        Else
            NextTime = Now
        End If
        RecComplete = True

    End Sub
    ''' <summary>
    ''' Last step of the open sequence. Copies the window-open values into the loop structures,
    ''' hands them to PartsData, derives WriteCommFlg, allows control-state writes and starts
    ''' Timer1, with the first cyclic read due one second later. An error reply shows a message and
    ''' closes the form.
    ''' </summary>
    Public Sub CommReturnOpen(ByVal commReceive As YSSAddin.IYSS_Host.uCommReceive)
        Dim UsageCode As String
        Dim Type As String
        Dim Powercode As String
        If commReceive.Errcd = 0 Then
            ToolStripProgressBar1.Value = 80
            SetReturnData(commReceive, CommTypes.WindowOpen)

            ReDim Preserve _scaleminmax.ScaleMax(1), _scaleminmax.ScaleMin(1), _scaleminmax.DecimalPoint(1)
            UsageCode = ""
            Type = ""
            Powercode = ""
            ' Walks as many entries as the reply has values, pairing each value with the
            ' WindowOpen entry at the same index.
            For i2 As Integer = 0 To commReceive.DRRecvData.Length - 1
                Select Case _CommType(CommTypes.WindowOpen).AdrList(i2).KeyName
                    Case PNO_TAG1
                        _LoopDataOpen(0).TagName = _CommType(CommTypes.WindowOpen).AdrList(i2).Data
                    Case PNO_TAG2
                        _LoopDataOpen(1).TagName = _CommType(CommTypes.WindowOpen).AdrList(i2).Data
                    Case PNO_UNIT1
                        _LoopDataOpen(0).DataUnit = _CommType(CommTypes.WindowOpen).AdrList(i2).Data
                    Case PNO_UNIT2
                        _LoopDataOpen(1).DataUnit = _CommType(CommTypes.WindowOpen).AdrList(i2).Data
                    Case PNO_SCH1
                        _bargraphparam(0).TopScale = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                        _scaleminmax.ScaleMax(0) = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_SCL1
                        _bargraphparam(0).UnderScale = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                        _scaleminmax.ScaleMin(0) = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_SCH2
                        _bargraphparam(1).TopScale = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                        _scaleminmax.ScaleMax(1) = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_SCL2
                        _bargraphparam(1).UnderScale = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                        _scaleminmax.ScaleMin(1) = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_SCDP1
                        _bargraphparam(0).ScaleDP = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                        _scaleminmax.DecimalPoint(0) = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_SCDP2
                        _bargraphparam(1).ScaleDP = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                        _scaleminmax.DecimalPoint(1) = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_CMOD1
                        _LoopDataStruct(0).Cmode = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                        _LoopDataOpen(0).CModeSelect = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_CMOD2
                        _LoopDataStruct(1).Cmode = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                        _LoopDataOpen(1).CModeSelect = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_CNT1
                        _LoopDataStruct(0).Cnt = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                        _LoopDataOpen(0).ControlFuncSelect = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_CNT2
                        _LoopDataStruct(1).Cnt = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                        _LoopDataOpen(1).ControlFuncSelect = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_RSDISP
                        _LoopDataStruct(0).ControlStates = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                        _LoopDataOpen(0).ControlStatesSelect = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_LS1
                        _LoopDataStruct(0).MoveMode = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                    Case PNO_LS2
                        _LoopDataStruct(1).MoveMode = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                    Case PNO_COMWR
                        _LoopDataStruct(0).CommWrite = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                        _LoopDataOpen(0).CommWriteSelect = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_ETRWR
                        _LoopDataStruct(1).CommWrite = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                        _LoopDataOpen(1).CommWriteSelect = _CommType(CommTypes.WindowOpen).AdrList(i2).nData
                    Case PNO_ALMLAMP
                        _LoopDataStruct(0).ALMLamp = _mdi.GetParaSelectionByName(_CommType(CommTypes.WindowOpen).AdrList(i2).KeyName, USE_PARA_VER)
                    Case PNO_USAGE
                        UsageCode = _CommType(CommTypes.WindowOpen).AdrList(i2).nData.ToString
                    Case PNO_TYPE
                        Type = _CommType(CommTypes.WindowOpen).AdrList(i2).nData.ToString
                    Case PNO_POWER
                        Powercode = _CommType(CommTypes.WindowOpen).AdrList(i2).nData.ToString
                        ' PNO_USAGE and PNO_TYPE come before PNO_POWER in the list, so both parts
                        ' are already set when the code is joined here.
                        _LoopDataOpen(0).Code = UsageCode & Type & Powercode
                End Select
            Next
            ToolStripProgressBar1.Value = 90
            _LoopDataOpen(0).FileName = System.IO.Path.Combine(MyOwner.Host.GetFolderPath_VELNORIASettingDataTuning, GridFileName)
            ' PartsData gets the selection lists before CommWriteSet reads them back through
            ' LoopDataSelectStruct and LoopDataParam.
            PartsData.LoopDataSelectStruct = _LoopDataStruct
            PartsData.LoopDataParam = _LoopDataOpen
            PartsData.BarGraphParameterData = _bargraphparam
            CommWriteSet()
            _mdi.SetCommStatusICON(ToolStripStatusLabelCommStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON)
            RecComplete = True
            ' From here on, ControlStatesChanged and RegisterClosing do their work instead of
            ' returning early.
            BlnComboStatesFlg = True
            ToolStripProgressBar1.Visible = False
            ToolStripProgressBar1.Value = 0
            ToolStripStatusLabelDataRead.Text = My.Resources.ReadStr1 & (ReadCycle / 1000).ToString & My.Resources.ReadStr2
            ' The 50 ms tick only checks NextTime; the read cadence comes from ReadCycle.
            Timer1.Interval = 50
            Timer1.Start()
            NextTime = DateTime.Now.AddSeconds(1)
        Else
            MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)
            ToolStripProgressBar1.Visible = False
            ToolStripProgressBar1.Value = 0
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Looks up each loop's communication-write selection text by the index read at window open;
    ''' only the exact text "ENBL" sets the flag.
    ''' </summary>
    Public Sub CommWriteSet()                                         'CommWriteのデータ値によってtrueとfalse値をdatasetに渡す ※1通信サイクル分で完結
        For i As Integer = 0 To 1
            Dim commWrite As String = PartsData.LoopDataSelectStruct(i).CommWrite(PartsData.LoopDataParam(i).CommWriteSelect)
            If commWrite.Equals("ENBL") Then
                WriteCommFlg(i) = True
            Else
                WriteCommFlg(i) = False
            End If
        Next
    End Sub
    Private BlnComboStatesFlg As Boolean = False
    ''' <summary>
    ''' After a grid write, reads the same register back so an open data-set window shows the value
    ''' the device now holds.
    ''' </summary>
    Public Sub Recived_DataGridWrite(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        PartsData.WritingDataGrid = True
        _CommType(CommTypes.DataGrieRead).AdrList(0) = _CommType(CommTypes.DataGridWrite).AdrList(0)
        If _DataSetWindow_IsRun Then
            RequestCommand(_CommType(CommTypes.DataGrieRead))
        End If
    End Sub

    ''' <summary>
    ''' Reads back the control-state register just written; Recived_CTLStatusRead passes the value
    ''' to PartsData.
    ''' </summary>
    Public Sub Recieved_Status(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        _CommType(CommTypes.CtlStatusRead).AdrList(0) = _CommType(CommTypes.CtlStatusWrite).AdrList(0)
        RequestCommand(_CommType(CommTypes.CtlStatusRead))
    End Sub

    ''' <summary>
    ''' Second step of the open sequence. Stores each DP source's decimal point and scaling, sets
    ''' model and controller mode, refreshes every list's DP, then requests the control-function
    ''' memory read. An error reply shows a message and closes the form.
    ''' </summary>
    Public Sub Recived_GetDP(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        Dim CommlistNum As Integer
        Dim DplstCount As Integer
        If CommReceive.Errcd = YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            SetReturnData(CommReceive, CommTypes.GetDPData)

            CommlistNum = 0                     'commlistのIndex取得
            For DplstCount = 0 To UBound(DPParam)              'DP分のグラフレンジ取得
                ' Entries come in threes per DP source, and each scaling value is taken as float
                ' or integer according to its entry's IsFloat.
                DPParam(DplstCount).DPNum = _CommType(CommTypes.GetDPData).AdrList(CommlistNum).nData   'DP値の取得

                If Not _CommType(CommTypes.GetDPData).AdrList(CommlistNum + 1).IsFloat Then        'スケール上限値の取得
                    DPParam(DplstCount).ScalingHi.Value = _CommType(CommTypes.GetDPData).AdrList(CommlistNum + 1).nData
                Else
                    DPParam(DplstCount).ScalingHi.Value = _CommType(CommTypes.GetDPData).AdrList(CommlistNum + 1).fData
                End If

                If Not _CommType(CommTypes.GetDPData).AdrList(CommlistNum + 2).IsFloat Then        'スケール下限値の取得
                    DPParam(DplstCount).ScalingLo.Value = _CommType(CommTypes.GetDPData).AdrList(CommlistNum + 2).nData
                Else
                    DPParam(DplstCount).ScalingLo.Value = _CommType(CommTypes.GetDPData).AdrList(CommlistNum + 2).fData
                End If
                CommlistNum = CommlistNum + 3
            Next
            ' The last two entries are the model and controller-mode registers appended at Load. A
            ' PNO_MODEL entry's value picks the model name, and the other entry is treated as
            ' controller mode. This relies on each of those parameters taking one register.
            For i As Integer = _CommType(CommTypes.GetDPData).AdrList.Length - 2 To _CommType(CommTypes.GetDPData).AdrList.Length - 1
                If _CommType(CommTypes.GetDPData).AdrList(i).KeyName.Equals(PNO_MODEL) Then
                    _LoopDataStruct(0).ModelName = _mdi.GetParaSelectionByName(_CommType(CommTypes.GetDPData).AdrList(i).KeyName, USE_PARA_VER)
                    _LoopDataOpen(0).ShapecCode = _LoopDataStruct(0).ModelName(_CommType(CommTypes.GetDPData).AdrList(i).nData)        '制御モード表記
                Else
                    _LoopDataStruct(0).ControlerMode = _mdi.GetParaSelectionByName(_CommType(CommTypes.GetDPData).AdrList(i).KeyName, USE_PARA_VER)
                    _LoopDataOpen(0).ControlerMode = _LoopDataStruct(0).ControlerMode(_CommType(CommTypes.GetDPData).AdrList(i).nData)
                End If
            Next
            ' Runs after DPNum is filled, so every list's DP reflects the device.
            GetDP_FromDPType_ALL()         'DP型からDP数値取得

            ' Drops the two appended entries, leaving only the DP triples.
            ReDim Preserve _CommType(CommTypes.GetDPData).AdrList(_CommType(CommTypes.GetDPData).AdrList.Length - 3)
            RecComplete = True
            ToolStripProgressBar1.Value = 30
            ' Next step of the sequence, answered by Recived_GetControlFacilit.
            RequestCommand(_CommType(CommTypes.GetControlFacilit))
        Else
            MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)
            ToolStripProgressBar1.Visible = False
            ToolStripProgressBar1.Value = 0
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Uses the same walk as SetCommAdress to set DP on every entry from its TE_PARA_DP.
    ''' DataGridWrite and MoveModeButton are skipped, and GetDPData entries are passed over
    ''' unchanged.
    ''' </summary>
    Private Sub GetDP_FromDPType_ALL()              'すべてのDP型から小数点DP 値を取得
        Dim BefCount As Integer
        Dim ReadCount As Integer
        For ReadCount = 0 To _CommType.Length - 1
Stp_Repeat:
            If _CommType(ReadCount).Type <> CommTypes.DataGridWrite And _
              _CommType(ReadCount).Type <> CommTypes.MoveModeButton Then
                If _CommType(ReadCount).Type <> CommTypes.GetDPData Then
                    _CommType(ReadCount).AdrList(BefCount).DP = GetDP_FromDPType(_CommType(ReadCount).AdrList(BefCount).TE_PARA_DP)
                    '※PhisicalのParaQueryで取得したDPの値とは異なる
                End If
                BefCount += 1
                If BefCount > _CommType(ReadCount).AdrList.Length - 1 Then
                    BefCount = 0
                Else
                    GoTo Stp_Repeat
                End If
            End If
        Next
    End Sub

    Dim ControlF As MonitorPlugin.ControlFacilit
    Public Sub Recived_GetControlFacilit(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        If CommReceive.Errcd = YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            ToolStripProgressBar1.Value = 50
            ControlF = MyOwner.ControlRead(CommReceive.MMRecvData)
            PartsData.SetControlFacilit = ControlF
            ' Loop2Flg becomes True only for a YS1700 in PROG mode with one of the four listed
            ' control functions; every other case runs as a single loop.
            If _LoopDataOpen(0).ShapecCode.Equals(YS1700) And _LoopDataOpen(0).ControlerMode.Equals(CTL_PROG) Then
                If ControlF = MonitorPlugin.ControlFacilit.BSC2 Or _
                    ControlF = MonitorPlugin.ControlFacilit.CSC Or _
                    ControlF = MonitorPlugin.ControlFacilit.SSC Or _
                    ControlF = MonitorPlugin.ControlFacilit.non Then
                    Loop2Flg = True
                End If
            End If

            ' For one loop, CommCycle keeps indices 0 to Loop1Len.Cycle and WindowOpen keeps up to
            ' Loop1Len.Open. ListCount follows the shorter cyclic list, for example 7 entries.
            If Not Loop2Flg Then
                ReDim Preserve _CommType(CommTypes.CommCycle).AdrList(Loop1Len.Cycle)
                ReDim Preserve _CommType(CommTypes.WindowOpen).AdrList(Loop1Len.Open)
                ListCount = Loop1Len.Cycle + 1
                PartsData.SetLoop2Flg = False
            Else
                PartsData.SetLoop2Flg = True
            End If
            ToolStripProgressBar1.Value = 60
            ' Last request of the sequence, answered by CommReturnOpen.
            RequestCommand(_CommType(CommTypes.WindowOpen))
        Else        '通信error
            MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)
            ToolStripProgressBar1.Visible = False
            ToolStripProgressBar1.Value = 0
            Me.Close()
        End If

    End Sub

    ''' <summary>
    ''' Formats the read value the way CommReturn formats grid values, but without inside-value
    ''' conversion, and gives it to the data-set window when that window is open. An error reply
    ''' calls ChangeEnabled on the window.
    ''' </summary>
    Public Sub Recived_DataSetWindowRead(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        If CommReceive.Errcd = 0 Then
            If _DataSetWindow_IsRun Then
                SetReturnData(CommReceive, CommTypes.DataGrieRead)
                If _CommType(CommTypes.DataGrieRead).AdrList(0).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
                    _DataSetWindow.SetRegisterData = Dreg(_CommType(CommTypes.DataGrieRead).AdrList(0).RegisterIndex).SelectStr(_CommType(CommTypes.DataGrieRead).AdrList(0).nData)
                ElseIf _CommType(CommTypes.DataGrieRead).AdrList(0).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
                    _DataSetWindow.SetRegisterData = _CommType(CommTypes.DataGrieRead).AdrList(0).Data
                ElseIf _CommType(CommTypes.DataGrieRead).AdrList(0).IsFloat Then
                    _DataSetWindow.SetRegisterData = GetFloatString(_CommType(CommTypes.DataGrieRead).AdrList(0).fData.ToString)
                Else
                    _DataSetWindow.SetRegisterData = DataFormatDP(_CommType(CommTypes.DataGrieRead).AdrList(0).DP, _CommType(CommTypes.DataGrieRead).AdrList(0).nData)
                End If
            End If
        Else        '通信ErrorでDataSetWindowのEnableがTrueのままになる
            _DataSetWindow.ChangeEnabled()
        End If
        RecComplete = True
    End Sub
    ''' <summary>
    ''' WritingCStatusFlg is set even when the read failed; only a successful reply changes the
    ''' shown status.
    ''' </summary>
    Public Sub Recived_CTLStatusRead(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        If CommReceive.Errcd = 0 Then
            SetReturnData(CommReceive, CommTypes.CtlStatusRead)
            PartsData.SetControlerStatus = _CommType(CommTypes.CtlStatusRead).AdrList(0).nData
        End If
        PartsData.WritingCStatusFlg = True

        RecComplete = True
    End Sub

    ''' <summary>
    ''' Shortens the mantissa of exponent text by the exponent's length. "1.234568E+07" rounds to 2
    ''' decimals, giving "1.23E+07". "1.234568E-07" rounds to 1 decimal, giving "1.2E-07", because a
    ''' minus sign in the exponent costs one more place. Text without "E" is returned unchanged.
    ''' </summary>
    Private Function GetFloatString(ByVal sValue As String) As String
        If InStr(sValue, "E") Then
            Dim str1() As String
            Dim Value As Decimal
            Dim CntPow As Integer
            str1 = Split(sValue, "E")
            Value = CDec(str1(0))
            CntPow = 0
            If InStr(str1(1), "-") Then
                CntPow += 1
            End If
            str1(0) = Decimal.Round(Value, 7 - (str1(1).Length + 2 + CntPow), MidpointRounding.AwayFromZero).ToString
            Return str1(0) & "E" & str1(1)
        Else
            Return sValue

        End If
    End Function

    ''' <summary>
    ''' Hands the list of the given type and the received bytes to the host; callers read nData,
    ''' fData and Data from those entries right after this call.
    ''' </summary>
    Private Sub SetReturnData(ByRef CommReceive As YSSAddin.IYSS_Host.uCommReceive, ByVal ComType As Integer)
        MyOwner.Host.ExchangeRecieveData(_CommType(ComType).AdrList, CommReceive.byteRecvData)
    End Sub

    'ステータスは32bit（4byte x 8 = 32bit)で32項目
    Private Function GetCommStringdata(ByVal CommType As CommType, ByVal KeyName As String) As String
        ' Joins the four-character pieces of consecutive entries with the given key and stops at
        ' the first other key after a match. A key that never matches gives an empty string.
        Dim strword As String = ""
        For i As Integer = 0 To CommType.AdrList.Length - 1
            If CommType.AdrList(i).KeyName.Equals(KeyName) Then
                strword = strword & ExchangeIntDataToString(CommType.AdrList(i).nData)
            ElseIf Not String.IsNullOrEmpty(strword) Then
                Exit For
            End If
        Next
        Return strword
    End Function

    ''' <summary>
    ''' Unpacks a register value into four characters, top byte first, so &amp;H41424344 gives
    ''' "ABCD". A negative value, one whose top byte is &amp;H80 or more, gives an empty string.
    ''' </summary>
    Private Function ExchangeIntDataToString(ByVal Int32Data As Integer) As String
        Dim dataByte As Byte() = New Byte(3) {}
        If Int32Data < 0 Then Return ""
        dataByte(2) = (Int32Data And &HFF000000) >> 24
        dataByte(3) = (Int32Data And &HFF0000) >> 16
        dataByte(0) = (Int32Data And &HFF00) >> 8
        dataByte(1) = Int32Data And &HFF
        Return Chr(dataByte(2)) & Chr(dataByte(3)) & _
                Chr(dataByte(0)) & Chr(dataByte(1))
    End Function
#End Region

#End Region

#End Region

#Region "Griの設定"

    '削除ボタンクリック時
    Private Sub DeleteGridItem(ByVal index2 As Integer)
        '全削除clear
        If index2 = 99 Then
            ' Row index 99 means clear every row: the Dreg rows, all DregGrid entries and Dcount,
            ' leaving a single empty slot.
            Array.Clear(Dreg, 0, Dreg.Length)
            Array.Clear(_CommType(CommTypes.DregGrid).AdrList, 0, _CommType(CommTypes.DregGrid).AdrList.Length)
            ReDim _CommType(CommTypes.DregGrid).AdrList(0)
            Dcount = 0
        Else      '１行削除
            ' For a single row, the row's Dreg is reset, its DregGrid slot is found by
            ' RegisterIndex, and that slot plus its copies are removed.
            Dreg(index2) = New PartsData.PartsData.DregisterDataGrid
            Dim i As Integer
            Dim j As Integer
            For j = 0 To _CommType(CommTypes.DregGrid).AdrList.Length - 1
                If _CommType(CommTypes.DregGrid).AdrList(j).RegisterIndex = index2 Then
                    Exit For
                End If
            Next
            ' The copies of a multi-register parameter follow its slot and share its RegisterIndex;
            ' they go with it.
            Dim n As Integer = 1
            Do While j + n < _CommType(CommTypes.DregGrid).AdrList.Length AndAlso _CommType(CommTypes.DregGrid).AdrList(j + n).RegisterIndex = index2
                n = n + 1
            Loop
            For i = 0 To 49
                ' DregGrid slots after the removed ones shift down by their count, so every row
                ' pointing past them is decremented by it. Example: rows 3, 7 and 9 in slots 0, 1
                ' and 2; deleting row 7 moves row 9 to slot 1.
                If DataGridTable(i) > DataGridTable(index2) Then            '関数名テーブル更新
                    DataGridTable(i) = DataGridTable(i) - n
                End If
            Next
            DataGridTable(index2) = Nothing
            Array.Clear(_CommType(CommTypes.DregGrid).AdrList, j, n)
            For i = j To _CommType(CommTypes.DregGrid).AdrList.Length - 1 - n           'ForNext失敗バグ
                _CommType(CommTypes.DregGrid).AdrList(i) = _CommType(CommTypes.DregGrid).AdrList(i + n)
            Next
            ' Shrinks the list by the removed count after the shift. A list of only those entries
            ' becomes empty.
            ReDim Preserve _CommType(CommTypes.DregGrid).AdrList(_CommType(CommTypes.DregGrid).AdrList.Length - 1 - n)
            ' Dcount drops by the same count, so Request appends only the remaining entries.
            Dcount = Dcount - n
        End If
        ' Marks the grid as changed so the save in RegisterClosing writes the new layout.
        _GridModified = True
    End Sub

    'インデックスとPTypeを渡す
    Private Sub GetPtypeNum(ByVal Dregster As YSSAddin.IYSS_Host.DRegisterInfo, ByVal index2 As Integer)
        Dim RegisterNo As Integer
        Dim RealDRAddress As Integer
        Dim MaxDRAddress As Integer
        Dim Rnosize As Integer
        Dim PnoADD As Integer   '追加するコモンリストのPno
        Dim Dnm As CommTypes
        Dim Z As Integer

        ' Adds the register named by Dregster to grid row index2, and an unknown key changes
        ' nothing. The new DregGrid entry goes at the end, at index Dcount - 1, and DataGridTable
        ' records that slot for the row.
        Dim checkReg As YSSAddin.IYSS_Host.DRegisterInfo
        checkReg = _mdi.GetDRegInfoByKeyname(Dregster.KeyName, USE_PARA_VER)
        If IsNothing(checkReg.KeyName) Then Exit Sub

        Dreg(index2).DRegInfo = _mdi.GetDRegInfoByKeyname(Dregster.KeyName, USE_PARA_VER)
        PartsData.SetRegisterName(index2) = Dreg(index2).DRegInfo.sDRegMark
        Dcount = Dcount + 1


        Dnm = CommTypes.DregGrid                                'コモンリストを人数分足す  '必ず末尾追加はこの行
        Z = Dcount - 1
        ReDim Preserve _CommType(Dnm).AdrList(Z)                'コモンリストを人数分足す
        _CommType(Dnm).Type = Dnm
        _CommType(Dnm).AdrList(Z).KeyName = Dregster.KeyName  'ネームセット
        _CommType(Dnm).AdrList(Z).RegisterIndex = index2        'index取得
        DataGridTable(index2) = Z
        PnoADD = _mdi.GetParameterNoByKeyname(_CommType(Dnm).AdrList(Z).KeyName, _CommType(Dnm).AdrList(Z).PNo, USE_PARA_VER)
        'PhisicalでPno取得
        RegisterNo = _mdi.GetDRegNo(_CommType(Dnm).AdrList(Z).PNo, RealDRAddress, MaxDRAddress, USE_PARA_VER)
        Rnosize = (MaxDRAddress - RealDRAddress) / 2
        _CommType(Dnm).AdrList(Z).DRegNum = RealDRAddress
        _CommType(Dnm).AdrList(Z).IsFloat = _mdi.IsFloat(_CommType(Dnm).AdrList(Z).DRegNum)
        _CommType(Dnm).AdrList(Z).TE_PARA_DP = _mdi.GetDP(_CommType(Dnm).AdrList(Z).KeyName, USE_PARA_VER)
        ' GetDP_FromDPType uses the DPParam values read during the open sequence.
        _CommType(Dnm).AdrList(Z).DP = GetDP_FromDPType(_CommType(Dnm).AdrList(Z).TE_PARA_DP)
        _CommType(Dnm).AdrList(Z).DataType = _mdi.GetPType(_CommType(Dnm).AdrList(Z).PNo, USE_PARA_VER)
        Dreg(index2).DataType = _CommType(Dnm).AdrList(Z).DataType
        If _CommType(Dnm).AdrList(Z).DataType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
            ' CommReturn, DataSet and the data-set read-back use these selection texts to turn
            ' between index and text.
            Dreg(index2).SelectStr = _mdi.GetParaSelectionByName(Dreg(index2).DRegInfo.KeyName, USE_PARA_VER)
        End If
        With _CommType(Dnm).AdrList(Z)
            ' Fixed DP types get a scale of 0 to 100 from GetScalingHiValue and GetScalingLoValue;
            ' other types take the device-read scaling of the matching DP source.
            .ScalingType = Me.MyOwner.Host.GetScaling(.PNo, USE_PARA_VER)

            .ScalingHi = GetScalingHiValue(.TE_PARA_DP)
            .ScalingLo = GetScalingLoValue(.TE_PARA_DP)
        End With

        ' Copies follow the new entry with registers two apart, and Dcount grows by the same
        ' count, so Request reads every register of the parameter.
        If Rnosize > 0 Then
            Array.Resize(_CommType(Dnm).AdrList, _CommType(Dnm).AdrList.Length + Rnosize)
            Dim j As Integer
            For i As Integer = _CommType(Dnm).AdrList.Length - 1 To Z + 1 Step -1
                j = i - Rnosize
                If j <= 0 Then Exit For
                _CommType(Dnm).AdrList(i) = _CommType(Dnm).AdrList(j)
            Next
            For i As Integer = Z + 1 To Z + Rnosize
                _CommType(Dnm).AdrList(i) = _CommType(Dnm).AdrList(Z)
                _CommType(Dnm).AdrList(i).DRegNum = _CommType(Dnm).AdrList(i - 1).DRegNum + 2
                _CommType(Dnm).AdrList(i).IsFloat = _mdi.IsFloat(_CommType(Dnm).AdrList(i).DRegNum)
            Next
            Dcount = Dcount + Rnosize
        End If
        _GridModified = True
    End Sub

    Private Sub RegisterWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RegisterWindowToolStripMenuItem.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow) = RegisterWindowToolStripMenuItem.Checked
    End Sub

    Private Sub DataReadCycleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataReadCycleToolStripMenuItem.Click
        ShowDialog_CommCycle()
    End Sub

    ''' <summary>
    ''' Applies the display mode and makes the next tick read at once, so values appear in the new
    ''' mode. The choice is also stored with the owner.
    ''' </summary>
    Private Sub ShowInsideValueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowInsideValueToolStripMenuItem.Click
        PartsData.ShowValueMode(ShowInsideValueToolStripMenuItem.Checked)
        NextTime = Now
        MyOwner.MonitorvalueType(YSSAddin.IYSS_Host.MonitorType.RegisterMonitor) = ShowInsideValueToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Fixed DP types dp_0 to dp_5 give 100. Another type gives the ScalingHi of the first DPParam
    ''' entry with that type, or 0 when none matches.
    ''' </summary>
    Private Function GetScalingHiValue(ByVal DPType As YSSAddin.IYSS_Host.TE_PARA_DP) As Single
        Select Case DPType
            Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_0, YSSAddin.IYSS_Host.TE_PARA_DP.dp_1, _
                    YSSAddin.IYSS_Host.TE_PARA_DP.dp_2, YSSAddin.IYSS_Host.TE_PARA_DP.dp_3, _
                    YSSAddin.IYSS_Host.TE_PARA_DP.dp_4, YSSAddin.IYSS_Host.TE_PARA_DP.dp_5
                Return 100
            Case Else
                For i As Integer = 0 To UBound(DPParam)
                    If DPType = DPParam(i).DPType Then Return DPParam(i).ScalingHi.Value
                Next
        End Select
        Return 0
    End Function

    ''' <summary>
    ''' Fixed DP types give 0, as does a type with no DPParam entry; otherwise the matching entry's
    ''' ScalingLo is returned.
    ''' </summary>
    Private Function GetScalingLoValue(ByVal DPType As YSSAddin.IYSS_Host.TE_PARA_DP) As Single
        Select Case DPType
            Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_0, YSSAddin.IYSS_Host.TE_PARA_DP.dp_1, _
                    YSSAddin.IYSS_Host.TE_PARA_DP.dp_2, YSSAddin.IYSS_Host.TE_PARA_DP.dp_3, _
                    YSSAddin.IYSS_Host.TE_PARA_DP.dp_4, YSSAddin.IYSS_Host.TE_PARA_DP.dp_5
                Return 0
            Case Else
                For i As Integer = 0 To UBound(DPParam)
                    If DPType = DPParam(i).DPType Then Return DPParam(i).ScalingLo.Value
                Next
        End Select
        Return 0
    End Function

#End Region

End Class
