' Shows and edits the parameters of a device's control blocks, one tab per block, by reading and
' writing device registers through the owner's host. On load it reads parameter definitions and
' block images from two XML files, builds TabInfoData for the control function, and fills
' _CommType with one register list per ComMode before it sends the first read. Replies come back
' through BlockMonitorForm_CommReturn and form a chain: DP data first, then display parameters,
' after which TimerSequence polls the selected tab once per cycle, each poll waiting for the
' previous reply. Grid edits and control-status choices go out as writes whose SourceId_Kbn lets
' the reply find its tab and row again.
Option Explicit On

Imports YSSAddin
Imports System.Text
Imports System.Runtime.InteropServices

''' <summary>
''' The form keeps all state in its own fields, and the owner set in MyOwner must be assigned before
''' Load because nearly every step calls MyOwner.Host.
''' </summary>
Public Class BlockMonitorForm
    ''' <summary>
    ''' FormLoad and TabChanged clear both grids and add the rows again; DataReLoad only overwrites
    ''' column 1 of rows that already exist.
    ''' </summary>
    Public Enum InitType
        FormLoad = 0
        TabChanged = 1
        DataReLoad = 2
    End Enum
    ''' <summary>
    ''' Each value is both an index into _CommType and, for reads, the SourceId_Kbn that
    ''' BlockMonitorForm_CommReturn switches on. The poll mode for tab n is CommCycle1 + n, so tab 0
    ''' polls with 2 and tab 2 with 4.
    ''' </summary>
    Private Enum ComMode
        GetDPData = 0           ' ＤＰデータ取得
        DispParameter = 1       ' 表示パラメータ
        CommCycle1 = 2          '通信周期１
        CommCycle2 = 3          '通信周期２
        CommCycle3 = 4          '通信周期３
        WriteCtrlStatus = 5
        ReReadCtrlStatus = 6
        WriteBSC1Data = 7
        WriteBSC2Data = 8
        WriteCSCData = 9
        WriteSSCData = 10
        WriteIOData = 11
    End Enum
    Public Enum GridCol
        Reg = 0
        Monitor = 1
        Writing = 2
    End Enum
    ''' <summary>
    ''' Slot numbers in _pngpath, filled by ReadYSSetting_PNGPath from the tab names in the settings
    ''' XML.
    ''' </summary>
    Public Enum pngindex
        BSC = 0
        CSC = 1
        SSC = 2
        IO = 3
    End Enum

#Region "定数宣言"
    Private Const XML_YSCONTROL As String = "YSControl.xml"
    Private Const XML_YSSETTING As String = "YSSSetting.xml"
    Private Const XML_NODE As String = "ControlBlock"
    ''' <summary>
    ''' Filled from the resources in ReadYSSetting_PNGPath, and only nodes whose first attribute has
    ''' this name are read.
    ''' </summary>
    Private XML_ATTR As String
    Private Const BSLA As String = "\"
    Private Const Dot As Char = "."c
    Private Const Minus As Char = "-"c
    Private Const Per As Char = "%"c

    Private Const TABNAME_BSC As String = "BSC"
    Private Const TABNAME_CSC As String = "CSC"
    Private Const TABNAME_SSC As String = "SSC"
    Private Const TABNAME_IO As String = "IO"

    Private Const PNO_TAG1 As String = "PNO_TAG1"
    Private Const PNO_TAG2 As String = "PNO_TAG2"
    Private Const PNO_PROG As String = "PNO_PROG"
    Private Const PNO_LDMAX As String = "PNO_LDMAX"
    Private Const PNO_RSCOMM As String = "PNO_RSCOMM"
    Private Const PNO_RSDISP As String = "PNO_RSDISP"
    Private Const PNO_PINIT As String = "PNO_PINIT"
#End Region

#Region "プライベート変数"
    ''' <summary>
    ''' Time when the next poll is due; the timer compares it with Now on each tick and moves it
    ''' forward by one cycle each time it fires.
    ''' </summary>
    Private _CommRequestTime As Date
    ''' <summary>
    ''' Held in milliseconds; ShowDialog_CommCycle and DispCommCycle convert to and from whole
    ''' seconds.
    ''' </summary>
    Private _intCycleSecond As Integer = 2000       '通信周期＝２秒
    Private _Commset As YSSAddin.IYSS_Host.uCommSet
    ''' <summary>
    ''' Twelve entries, indexes 0 to 11, one per ComMode value. Entries for poll modes beyond the
    ''' tab count keep a Nothing AdrList.
    ''' </summary>
    Private _CommType(11) As CommType               '通信する点名
    ''' <summary>
    ''' Highest raw LDMAX value seen since the form opened, in tenths of a percent; starting at 0
    ''' means the peak label only shows once a value above 0 arrives.
    ''' </summary>
    Private _MaxLDMax As Integer = 0
    ''' <summary>
    ''' One request structure reused for every send; RequestCommand overwrites its fields each time.
    ''' </summary>
    Private CommRequest As uCommRequest
    Private intEditingRowIdx As Integer
    ''' <summary>
    ''' DP source definitions from the host; CreateCommList reads three registers per entry and
    ''' Recived_GetDP writes the results back here.
    ''' </summary>
    Private DP_List() As DPList
    ''' <summary>
    ''' Set once the DP reply is handled; together with CommDispParameter it marks the start-up
    ''' chain as done, which changes how errors and closing are handled.
    ''' </summary>
    Private CommGetDPRecived As Boolean
    Private CommDispParameter As Boolean
    ''' <summary>
    ''' True when no poll is outstanding. The timer only sends a new poll while this is True, and
    ''' error and success replies both set it back.
    ''' </summary>
    Private CommCycleRecived As Boolean
    ''' <summary>
    ''' False while a control-status write is outstanding, so replies in the meantime do not move
    ''' ComboBox1 back to the old status.
    ''' </summary>
    Private CommWriteCtrlStatusRecived As Boolean
    ''' <summary>
    ''' Combo index when the box was entered or last written; DropDownClosed only writes when the
    ''' choice differs from it.
    ''' </summary>
    Private CurCtrlStatus As Integer = 0
    Private _controlfunc As ControlFunction
    Private TextEditCtrl As DataGridViewTextBoxEditingControl
    Private _pngpath() As String
    Private _parameterdata() As YSS_BLK.ParamData
    ''' <summary>
    ''' Set while code itself changes the editing text or grid cells, so TextEditCtrl_TextChanged
    ''' does not filter its own output again.
    ''' </summary>
    Private mblnCancelTextChanged As Boolean
    ''' <summary>
    ''' Set by Ctrl+X, Ctrl+V or Ctrl+C so KeyPress lets the clipboard shortcut through; any other
    ''' key clears it.
    ''' </summary>
    Private mblnKeyCtrlFlg As Boolean
    ''' <summary>
    ''' True while the combo drop-down is open, so poll replies do not change the selection under
    ''' the user.
    ''' </summary>
    Private mblnSelectingCtrlStatus As Boolean
    ''' <summary>
    ''' Set in FormClosing once closing goes ahead; replies arriving after that are ignored.
    ''' </summary>
    Private mblnFormClosing As Boolean = False
    ''' <summary>
    ''' Value of the column 1 cell when it was entered; CellValidating skips the write when the new
    ''' value equals it.
    ''' </summary>
    Private mBeforeEditValue As Double
    ''' <summary>
    ''' Base SourceId_Kbn values for value writes: the first hex digit names the write kind and the
    ''' rest holds the parameter index. A CSC write for index 5 is sent as &amp;H305 and split back
    ''' into 3 and 5 by Recived_WriteMonitorValue, which keeps working while the index stays below
    ''' &amp;H100.
    ''' </summary>
    Private WriteBSC1Data As Integer = &H100
    Private WriteBSC2Data As Integer = &H200
    Private WriteCSCData As Integer = &H300
    Private WriteSSCData As Integer = &H400
    Private WriteIOData As Integer = &H500
    ''' <summary>
    ''' Tracks form activation; the timer skips polls while the form is not active.
    ''' </summary>
    Private _ActivateWindow As Boolean
    Private _Activate_CommunicationForm As Boolean '最前面に表示されているか？
    Private _USE_PARA_VER As String
    Private _SizeMode As PictureBoxSizeMode
    ''' <summary>
    ''' Narrow on DBCS systems so full-width digits typed into a cell become half-width ones, None
    ''' elsewhere.
    ''' </summary>
    Private _StrConv As VbStrConv
    ''' <summary>
    ''' Set while a poll reply sets ComboBox1, so DropDownClosed does not send that value back as a
    ''' write.
    ''' </summary>
    Private CtrlSWriteCancel As Boolean
    ''' <summary>
    ''' Title captured on load so ShowValueMode can append a mode suffix without piling suffixes up.
    ''' </summary>
    Private ThisFormTitle As String
    ' ''
    ' '' ＤＰ内容
    ' ''
    Private Const DISPPARAMETER_INDEX As Integer = 0
    ''' <summary>
    ''' One entry per tab, in the same order as TabControl1 pages, so SelectedIndex indexes it
    ''' directly.
    ''' </summary>
    Private TabInfoData() As TabInfo
    Private _myOwner As YSS_BLK
#End Region


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化処理を追加します。

    End Sub
    ''' <summary>
    ''' Type decides in RequestCommand whether the list is read or written; AdrList is the ordered
    ''' register list for one ComMode.
    ''' </summary>
    Private Structure CommType
        Friend Type As Integer
        Friend AdrList() As CommList
    End Structure
    ''' <summary>
    ''' CommType holds the ComMode write kind used for edits on this tab, and TabParameterData the
    ''' parameters shown in its grids.
    ''' </summary>
    Public Structure TabInfo
        Public CommType As Integer
        Public TabName As String
        Public ImgPath As String
        Public TabParameterData() As YSS_BLK.ParamData
    End Structure
    Public Property CommSet() As uCommSet
        Get
            Return _Commset
        End Get
        Set(ByVal Value As uCommSet)
            _Commset = Value
        End Set
    End Property
    Public Property Activate_CommunicationForm() As Boolean
        Get
            Activate_CommunicationForm = _Activate_CommunicationForm
        End Get
        Set(ByVal value As Boolean)
            _Activate_CommunicationForm = value
        End Set
    End Property
    Public Property MyOwner() As YSS_BLK
        Get
            Return _myOwner
        End Get
        Set(ByVal Value As YSS_BLK)
            _myOwner = Value
        End Set
    End Property
    Public Property ControlFunc() As ControlFunction
        Get
            Return _controlfunc
        End Get
        Set(ByVal Value As ControlFunction)
            _controlfunc = Value
        End Set
    End Property
    Public Property ImageSizeMode() As System.Windows.Forms.PictureBoxSizeMode
        Get
            Return _SizeMode
        End Get
        Set(ByVal value As System.Windows.Forms.PictureBoxSizeMode)
            _SizeMode = value
        End Set
    End Property
    Public Property USE_PARA_VER() As String
        Get
            Return _USE_PARA_VER
        End Get
        Set(ByVal value As String)
            _USE_PARA_VER = value
        End Set
    End Property
    ''' <summary>
    ''' Runs every 50 ms. When the due time has passed and the last poll has replied, it moves the
    ''' due time on by one cycle and polls the selected tab; when the last poll is still open, it
    ''' only shows the delay icon.
    ''' </summary>
    Private Sub TimerSequence_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TimerSequence.Tick
        Dim CommMode As ComMode

        If _CommRequestTime <= Now() Then
            If CommCycleRecived = True Then         '通信周期処理のレスポンスが返ってきた
                ' The due time moves from its old value, not from Now, so after a pause it keeps
                ' advancing on each tick until it catches up with Now.
                _CommRequestTime = _CommRequestTime.AddMilliseconds(_intCycleSecond)
                If _ActivateWindow = False Then Exit Sub        'アクティブじゃない
                If _Activate_CommunicationForm = True Then Exit Sub     ' 通信フォームが最前面に表示されている

                CommCycleRecived = False
                ' Tab index 1 gives CommCycle1 + 1, which is CommCycle2.
                CommMode = ComMode.CommCycle1 + TabControl1.SelectedIndex

                RequestCommand(CommMode, CommMode)
            Else
                MyOwner.Host.SetCommStatusICON(CommStatusToolStripStatusLabel, CommStatusICON.CommStatus_Delay)
            End If
        End If
    End Sub
#Region "通信依頼処理"
    ''' <summary>
    ''' Builds a read or write request for the register list of CommMode and hands it to the owner.
    ''' SourceId_Kbn is passed separately from the mode so writes can carry their kind and row,
    ''' while reads use the mode number itself.
    ''' </summary>
    Private Sub RequestCommand(ByVal CommMode As ComMode, ByVal SourceId_Kbn As Integer, Optional ByVal byteData As Byte() = Nothing)
        Dim CommType As CommType = _CommType(CommMode)

        CommRequest.SourceId = 4                                ' データベースジャンプ機能を表示画面ＩＤを設定してください。
        CommRequest.Address = ""
        CommRequest.SourceId_Kbn = SourceId_Kbn
        Select Case CommType.Type
            ' Type 5 and types 7 to 11 are writes (&H67) of byteData to the listed registers.
            ' Every other type is a read (&H66) of all listed registers.
            Case 5, 7, 8, 9, 10, 11
                CommRequest.FuncCode = &H67
                CommRequest.uDRWrite.lDataCnt = CommType.AdrList.Length
                ReDim CommRequest.uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                For ii As Integer = 0 To CommType.AdrList.Length - 1
                    CommRequest.uDRWrite.lDRNo(ii) = CommType.AdrList(ii).DRegNum
                Next
                CommRequest.uDRWrite.byteDRData = byteData
            Case Else
                CommRequest.FuncCode = &H66
                CommRequest.uDRRead.lDataCnt = CommType.AdrList.Length
                ReDim CommRequest.uDRRead.lDRNo(CommRequest.uDRRead.lDataCnt - 1)
                For ii As Integer = 0 To CommType.AdrList.Length - 1
                    CommRequest.uDRRead.lDRNo(ii) = CommType.AdrList(ii).DRegNum
                Next
        End Select
        ' CommSet comes from the property, so it must be assigned before the first request.
        CommRequest.TimeOutVal = uCommRequest.COMM_DEFAULT_TIMEOUT
        CommRequest.CommSet = CommSet
        MyOwner.CommRequested(CommRequest)
    End Sub
#End Region
    ''' <summary>
    ''' Dispatches every reply on its SourceId_Kbn. An error before the DP and display-parameter
    ''' replies have both succeeded closes the form. Later errors keep the form running: a failed
    ''' poll re-arms the timer, a failed status write still re-reads the status, and a failed value
    ''' write clears the row's editing flag.
    ''' </summary>
    Public Sub BlockMonitorForm_CommReturn(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        '終了
        If mblnFormClosing Then Exit Sub
        If CommReceive.Errcd <> RSSEQ_ERR.ERR_NOTHING Then
            If CommGetDPRecived = False Or CommDispParameter = False Then
                MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)
                Me.Close()
                Exit Sub
            End If

            Select Case CommReceive.SourceId_Kbn
                Case Convert.ToInt32(ComMode.DispParameter), Convert.ToInt32(ComMode.CommCycle1), Convert.ToInt32(ComMode.CommCycle2), Convert.ToInt32(ComMode.CommCycle3)
                    ' Resetting the due time to Now together with the flag makes the next tick
                    ' retry at once.
                    _CommRequestTime = Now()
                    CommCycleRecived = True
                Case Convert.ToInt32(ComMode.WriteCtrlStatus)
                    CommWriteCtrlStatusRecived = True
                    ComboBox1.Enabled = True
                    RequestCommand(ComMode.ReReadCtrlStatus, Convert.ToInt32(ComMode.ReReadCtrlStatus))
                ' Value writes use SourceId_Kbn from &H100 up, far above every ComMode value, so
                ' this case only catches them.
                Case Is >= WriteBSC1Data
                    Recived_WriteMonitorValue(CommReceive, CommReceive.SourceId_Kbn)
            End Select
            Exit Sub
        End If
        ' Reached only on success, so the icon goes back to ON after a delay or error.
        MyOwner.Host.SetCommStatusICON(CommStatusToolStripStatusLabel, CommStatusICON.CommStatus_ON)

        Select Case CommReceive.SourceId_Kbn
            Case Convert.ToInt32(ComMode.GetDPData)
                Recived_GetDP(CommReceive)                          ' ＤＰ取得
            Case Convert.ToInt32(ComMode.DispParameter)
                Recived_DispParameter(CommReceive)                  '表示パラメータ
                ' Polling starts here, after the display parameters are in, and the first poll is
                ' due at once.
                CommCycleRecived = True                            '表示パラメータが変化する場合TRUEにしておく
                _CommRequestTime = Now()
                TimerSequence.Enabled = True
                TimerSequence.Start()
            Case Convert.ToInt32(ComMode.CommCycle1), Convert.ToInt32(ComMode.CommCycle2), Convert.ToInt32(ComMode.CommCycle3)          ' 通信周期
                Recived_CommCycle(CommReceive)
            Case Convert.ToInt32(ComMode.WriteCtrlStatus)
                Recived_WriteCtrlStatus(CommReceive)
                CommWriteCtrlStatusRecived = True
                ComboBox1.Enabled = True
                ' After a status write succeeds, the real status is read back so the combo shows
                ' what the device took.
                RequestCommand(ComMode.ReReadCtrlStatus, Convert.ToInt32(ComMode.ReReadCtrlStatus))
            Case Convert.ToInt32(ComMode.ReReadCtrlStatus)
                Recived_ReReadCtrlStatus(CommReceive)
            Case Else
                Recived_WriteMonitorValue(CommReceive, CommReceive.SourceId_Kbn)
        End Select
    End Sub
    ''' <summary>
    ''' Handles the first reply. The mode 0 list holds three registers per DP entry in
    ''' CreateCommList order: DP number, upper scaling and lower scaling, each read as float or
    ''' integer by its own flag. It then gives every tab parameter its decimal count, scaling range
    ''' and scaling type, stores each TabInfo in its tab page's Tag, and asks for the display
    ''' parameters next.
    ''' </summary>
    Private Sub Recived_GetDP(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        Dim DP_ExArrayIdx As Integer = 0

        MyOwner.Host.ExchangeRecieveData(_CommType(0).AdrList, CommReceive.byteRecvData)
        For DpIdx As Integer = 0 To DP_List.Length - 1
            DP_List(DpIdx).DPNum = _CommType(0).AdrList(DP_ExArrayIdx).nData
            '上限値
            If _CommType(0).AdrList(DP_ExArrayIdx + 1).IsFloat = False Then
                DP_List(DpIdx).ScalingHi.Value = _CommType(0).AdrList(DP_ExArrayIdx + 1).nData
            Else
                DP_List(DpIdx).ScalingHi.Value = _CommType(0).AdrList(DP_ExArrayIdx + 1).fData
            End If
            '下限値
            If _CommType(0).AdrList(DP_ExArrayIdx + 2).IsFloat = False Then
                DP_List(DpIdx).ScalingLo.Value = _CommType(0).AdrList(DP_ExArrayIdx + 2).nData
            Else
                DP_List(DpIdx).ScalingLo.Value = _CommType(0).AdrList(DP_ExArrayIdx + 2).fData
            End If
            ' Moves to the next triple: DP entry 2 reads list entries 6, 7 and 8.
            DP_ExArrayIdx += 3
        Next
        For Idx As Integer = 0 To UBound(TabInfoData)
            For ParIdx As Integer = 0 To UBound(TabInfoData(Idx).TabParameterData)
                TabInfoData(Idx).TabParameterData(ParIdx).DP_Num = GetDP(TabInfoData(Idx).TabParameterData(ParIdx).TE_PARA_DP)
                TabInfoData(Idx).TabParameterData(ParIdx).ScalingHi = GetScalingHiValue(TabInfoData(Idx).TabParameterData(ParIdx).TE_PARA_DP)
                TabInfoData(Idx).TabParameterData(ParIdx).ScalingLo = GetScalingLoValue(TabInfoData(Idx).TabParameterData(ParIdx).TE_PARA_DP)
                TabInfoData(Idx).TabParameterData(ParIdx).ScalingType = MyOwner.Host.GetScaling(TabInfoData(Idx).TabParameterData(ParIdx).ParamNo, _USE_PARA_VER)
            Next ParIdx
        Next Idx

        ' Tags are read back in DataGridView1_CellValidating to find the write kind of the
        ' selected tab, so each page needs its TabInfo before editing starts.
        TabControl1.TabPages(0).Tag = TabInfoData(0)
        For ii As Integer = 1 To UBound(TabInfoData)
            TabControl1.TabPages(ii).Tag = TabInfoData(ii)
        Next

        CommGetDPRecived = True
        ' Cleared so that an error before the display-parameter reply still closes the form.
        CommDispParameter = False
        ''リクエスト
        RequestCommand(ComMode.DispParameter, Convert.ToInt32(ComMode.DispParameter))
    End Sub
    ''' <summary>
    ''' Fills the header labels, the load value, the control status and the tab 0 parameter values
    ''' from the display-parameter list. The list starts with TAG1, TAG2, PROG, RSDISP and LDMAX;
    ''' entries after that are tab 0 parameters, matched to TabParameterData by position.
    ''' </summary>
    Private Sub Recived_DispParameter(ByVal commReceive As YSSAddin.IYSS_Host.uCommReceive)
        Dim OutIdx As Integer = 0
        Dim CommType As CommType = _CommType(ComMode.DispParameter)

        MyOwner.Host.ExchangeRecieveData(_CommType(ComMode.DispParameter).AdrList, commReceive.byteRecvData)
        For Idx As Integer = 0 To _CommType(ComMode.DispParameter).AdrList.Length - 1
            Select Case CommType.AdrList(Idx).KeyName
                Case PNO_TAG1
                    Label7.Text = _CommType(ComMode.DispParameter).AdrList(Idx).Data
                Case PNO_TAG2
                    Label8.Text = _CommType(ComMode.DispParameter).AdrList(Idx).Data
                Case PNO_PROG
                    Label9.Text = _CommType(ComMode.DispParameter).AdrList(Idx).Data
                Case PNO_LDMAX
                    RefleshLDMAX(_CommType(ComMode.DispParameter).AdrList(Idx))
                Case PNO_RSDISP
                    ' The status from the device is applied only when no status write is waiting
                    ' and the drop-down is closed, and only when it is a valid combo index.
                    If CommWriteCtrlStatusRecived = True And mblnSelectingCtrlStatus = False Then
                        If _CommType(ComMode.DispParameter).AdrList(Idx).nData >= 0 _
                            And _CommType(ComMode.DispParameter).AdrList(Idx).nData <= ComboBox1.Items.Count - 1 Then
                            If ComboBox1.SelectedIndex <> _CommType(ComMode.DispParameter).AdrList(Idx).nData Then
                                '同じ状態の場合キャンセル
                                CtrlSWriteCancel = True
                                ComboBox1.SelectedIndex = _CommType(ComMode.DispParameter).AdrList(Idx).nData
                                CtrlSWriteCancel = False

                            End If
                            ' Runs even when the index did not change, so the editable state
                            ' follows the current status and tab.
                            SetDataGridReadOnlyAttr()

                        End If
                    End If
                ' Each entry that is not one of the fixed keys is taken as the next parameter of
                ' tab 0, in list order. Entries expanded from one parameter share its KeyName and
                ' count once.
                Case Else
                    If Idx > 0 AndAlso CommType.AdrList(Idx).KeyName = CommType.AdrList(Idx - 1).KeyName Then Continue For
                    ''編集中かチェック
                    '編集中の場合放置
                    If TabInfoData(0).TabParameterData(OutIdx).EditingFlg = True Then
                    Else
                        TabInfoData(0).TabParameterData(OutIdx).nData = _CommType(ComMode.DispParameter).AdrList(Idx).nData
                    End If
                    OutIdx += 1
            End Select
        Next
        ' Refreshes the rows of whichever tab is selected; the rows must already exist from a
        ' FormLoad or TabChanged pass.
        DataGridViewSet(InitType.DataReLoad)
        CommDispParameter = True
    End Sub
    ''' <summary>
    ''' Handles a poll reply for tab SourceId_Kbn − 2: updates the load value and control status,
    ''' and the values of the polled tab when it is still selected. Setting CommCycleRecived at the
    ''' end lets the next tick send the next poll.
    ''' </summary>
    Private Sub Recived_CommCycle(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        Dim CommMode As ComMode = CommReceive.SourceId_Kbn
        Dim tmpAdr As CommList
        Dim Idx As Integer
        Dim ParIdx As Integer = 0

        MyOwner.Host.ExchangeRecieveData(_CommType(CommMode).AdrList, CommReceive.byteRecvData)
        For Idx = 0 To _CommType(CommMode).AdrList.Length - 1
            tmpAdr = _CommType(CommMode).AdrList(Idx)
            Select Case tmpAdr.KeyName
                Case PNO_LDMAX
                    RefleshLDMAX(tmpAdr)
                Case PNO_RSDISP
                    If CommWriteCtrlStatusRecived = True And mblnSelectingCtrlStatus = False Then
                        If _CommType(CommMode).AdrList(Idx).nData >= 0 _
                            And _CommType(CommMode).AdrList(Idx).nData <= ComboBox1.Items.Count - 1 Then
                            If ComboBox1.SelectedIndex <> _CommType(CommMode).AdrList(Idx).nData Then
                                '同じ状態の場合キャンセル
                                CtrlSWriteCancel = True
                                ComboBox1.SelectedIndex = _CommType(CommMode).AdrList(Idx).nData
                                CtrlSWriteCancel = False
                            End If
                            SetDataGridReadOnlyAttr()

                        End If
                    End If
                Case Else
                    ' AdrList holds PNO_RSDISP and PNO_LDMAX at 0 and 1, so the parameters start
                    ' at 2. Entries expanded from one parameter share its KeyName and count once.
                    ' Values apply only when the reply belongs to the tab still
                    ' selected. A reply for a tab the user has left is dropped.
                    If Idx > 0 AndAlso tmpAdr.KeyName = _CommType(CommMode).AdrList(Idx - 1).KeyName Then Continue For
                    ' For example, a reply with mode 3 is applied only while tab 1 is selected;
                    ' the index check keeps ParIdx inside that tab's parameters.
                    If CommMode = TabControl1.SelectedIndex + 2 _
                        AndAlso ParIdx <= UBound(TabInfoData(TabControl1.SelectedIndex).TabParameterData) Then
                        If TabInfoData(TabControl1.SelectedIndex).TabParameterData(ParIdx).EditingFlg = False Then
                            TabInfoData(TabControl1.SelectedIndex).TabParameterData(ParIdx).nData = _CommType(CommMode).AdrList(Idx).nData
                        End If
                    End If
                    ParIdx += 1
            End Select
        Next
        DataGridViewSet(InitType.DataReLoad)
        CommCycleRecived = True
    End Sub
    ''' <summary>
    ''' Only updates the editable state; the actual status arrives through the re-read that
    ''' BlockMonitorForm_CommReturn sends next.
    ''' </summary>
    Private Sub Recived_WriteCtrlStatus(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        SetDataGridReadOnlyAttr()
    End Sub
    ''' <summary>
    ''' Sets the combo to the status read back after a write. This does not go through
    ''' DropDownClosed, so no new write is sent.
    ''' </summary>
    Private Sub Recived_ReReadCtrlStatus(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)

        MyOwner.Host.ExchangeRecieveData(_CommType(ComMode.ReReadCtrlStatus).AdrList, CommReceive.byteRecvData)
        ComboBox1.SelectedIndex = _CommType(ComMode.ReReadCtrlStatus).AdrList(0).nData
    End Sub
    ''' <summary>
    ''' TESTモードの場合、MONITOR/SETTING列を編集可能にする
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDataGridReadOnlyAttr()
        If ComboBox1.Text = "TEST2" And TabControl1.SelectedIndex = 0 Then
            If DataGridView1.Columns(1).ReadOnly = True Then
                DataGridView1.Columns(1).ReadOnly = False
            End If
        Else
            If DataGridView1.Columns(1).ReadOnly = False Then
                DataGridView1.Columns(1).ReadOnly = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Clears the editing flag of the row a value write was for, so polling shows that row's device
    ''' value again. SourceId_Kbn &amp;H305 gives hex text "305": the kind is 3 and the index is 5.
    ''' The tab whose write kind is WriteCSCData also starts with hex digit 3, so its parameter 5 is
    ''' released.
    ''' </summary>
    Private Sub Recived_WriteMonitorValue(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive, ByVal ComType As Integer)

        Dim RecivedCom As String
        Dim SelectedCom As Integer
        Dim ReadData As Integer
        Dim ReadDataStr As String

        ' Hex gives no leading zeros, so the first character is always the kind digit as long as
        ' SourceId_Kbn is at least &H100.
        RecivedCom = Hex(CommReceive.SourceId_Kbn)
        SelectedCom = CType(RecivedCom(0).ToString, Integer)
        ReadDataStr = Convert.ToInt32(RecivedCom.Substring(1, RecivedCom.Length - 1), 16).ToString()


        Dim TabInfo As TabInfo

        For TabIdx As Integer = 0 To UBound(TabInfoData)
            TabInfo = TabInfoData(TabIdx)
            Select Case TabInfo.CommType
                Case ComMode.WriteBSC1Data
                    ReadData = CType(Hex(WriteBSC1Data)(0).ToString, Integer)
                Case ComMode.WriteBSC2Data
                    ReadData = CType(Hex(WriteBSC2Data)(0).ToString, Integer)
                Case ComMode.WriteCSCData
                    ReadData = CType(Hex(WriteCSCData)(0).ToString, Integer)
                Case ComMode.WriteSSCData
                    ReadData = CType(Hex(WriteSSCData)(0).ToString, Integer)
                Case ComMode.WriteIOData
                    ReadData = CType(Hex(WriteIOData)(0).ToString, Integer)
            End Select

            ' A reply is matched against the write kind of each tab. The matching row's
            ' EditingFlg is cleared, so polling updates that row again.
            If SelectedCom = ReadData Then
                TabInfoData(TabIdx).TabParameterData(Convert.ToInt32(ReadDataStr)).EditingFlg = False
            End If
        Next
    End Sub
    Private Sub BlockMonitorForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        _ActivateWindow = True
    End Sub

    Private Sub BlockMonitorForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        _ActivateWindow = False
    End Sub
    ''' <summary>
    ''' Order matters here: the two XML reads fill _parameterdata and _pngpath, which Init_Form
    ''' needs to build the tabs. DP_List must be loaded before CreateCommList sizes the mode 0 list,
    ''' and CreateCommList needs the TabInfoData that Init_Form built.
    ''' </summary>
    Private Sub BlockMonitorForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReadYSControl_Reg()
        ReadYSSetting_PNGPath()

        ' The timer only checks the due time; the poll cycle itself comes from _intCycleSecond. It
        ' stays stopped until the display-parameter reply starts it.
        TimerSequence.Interval = 50                             '通信周期チェック間隔
        TimerSequence.Stop()


        Init_Form()

        ''DP取得
        DP_List = MyOwner.Host.GetDpSourceInfo(_USE_PARA_VER)
        CreateCommList()
        ''通信アドレスセット
        For Idx As Integer = 0 To _CommType.Length - 1
            If Idx <> ComMode.WriteBSC1Data _
                And Idx <> ComMode.WriteBSC2Data _
                And Idx <> ComMode.WriteCSCData _
                And Idx <> ComMode.WriteSSCData _
                And Idx <> ComMode.WriteIOData Then
                SetCommAdress(_CommType(Idx))
            End If
        Next Idx
        ''通信更新リクエスト
        RequestCommand(ComMode.GetDPData, ComMode.GetDPData)

        If SystemInformation.DbcsEnabled = True Then
            _StrConv = VbStrConv.Narrow
        Else
            _StrConv = VbStrConv.None
        End If

        ' The display mode is shared with the owner, so the choice carries over to the next form
        ' it opens.
        ShowInsideValueToolStripMenuItem.Checked = MyOwner.MonitorvalueType

        ThisFormTitle = Me.Text
        ShowValueMode()
    End Sub
    ''' <summary>
    ''' In every case both ImageSizeMode and the picture box end in AutoSize. The short switch to
    ''' StretchImage in the first branch makes SizeMode change, so SizeModeChanged runs its AutoSize
    ''' branch even when the mode was already AutoSize.
    ''' </summary>
    Private Sub BlockMonitorForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If ImageSizeMode = PictureBoxSizeMode.AutoSize Then
            PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        Else
            ImageSizeMode = PictureBoxSizeMode.AutoSize
        End If
        PictureBox1.SizeMode = ImageSizeMode
    End Sub
    ''' <summary>
    ''' When the MDI parent closes, the form exits without asking and without setting
    ''' mblnFormClosing. Otherwise, once start-up has finished and the status is not "RUN", the user
    ''' can cancel closing; when closing goes ahead, later replies are ignored and polling stops.
    ''' </summary>
    Private Sub BlockMonitorForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        'コンテキストメニュからの指示ならば何もしない
        If e.CloseReason = CloseReason.MdiFormClosing Then Exit Sub
        If CommGetDPRecived = True And CommDispParameter = True Then
            If ComboBox1.Text.Equals("RUN") = False Then
                If MsgBox(My.Resources.MSG_QUESTION_RUN, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.No Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If
        mblnFormClosing = True
        TimerSequence.Stop()
    End Sub
    ''タブごと切り替え処理
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The grids and picture are shared by all tabs, so every tab change rebuilds them.
        TabInit()
    End Sub
#Region " データグリッド処理 "
    ''編集をかけられるか
    Private Sub DataGridView_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        ''ユーザーが変更できるセルはセットされている値が"NL"ではない。
        If (Convert.ToString(Me.DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value) = "") Then
            Exit Sub '空行だったら終了
        End If
        If e.ColumnIndex = 1 Then
            Dim dgv As DataGridView = CType(sender, DataGridView)
            dgv.ImeMode = System.Windows.Forms.ImeMode.Disable
            Me.mBeforeEditValue = CType(Me.DataGridView1.Rows(e.RowIndex).Cells(e.ColumnIndex).Value, Double)
        End If
    End Sub

    ''編集バイトの生成（ここで数値チェック行う）
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        Me.mblnCancelTextChanged = True

        Me.TextEditCtrl = CType(Me.DataGridView1.EditingControl, DataGridViewTextBoxEditingControl)
        '右クリックを無効にする
        With Me.TextEditCtrl
            ' An empty context menu replaces the default one, so right-click offers no paste or
            ' other editing commands.
            .ContextMenu = New ContextMenu
        End With
        RemoveHandler Me.TextEditCtrl.KeyDown, AddressOf TextEditCtrl_Keydown
        RemoveHandler Me.TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
        RemoveHandler Me.TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged
        AddHandler Me.TextEditCtrl.KeyDown, AddressOf TextEditCtrl_Keydown
        AddHandler Me.TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
        AddHandler Me.TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged


        Me.mblnCancelTextChanged = False
    End Sub
    ''' <summary>
    ''' Keeps only digits, the culture's decimal separator and minus signs, converted through
    ''' _StrConv. On a DBCS system "１２a.5" becomes "12.5". When nothing is left after filtering, the
    ''' text is left unchanged. The caret is put back afterwards, since replacing the text moves it.
    ''' </summary>
    Private Sub TextEditCtrl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(Me.TextEditCtrl) Then Exit Sub
        If Me.mblnCancelTextChanged = True Then Exit Sub

        Dim SBStr As New System.Text.StringBuilder
        Dim CurrentCulture As String
        Dim SelectionStart As Int32
        Dim c As Char

        CurrentCulture = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        For Each c In Me.TextEditCtrl.Text
            If Char.IsDigit(c) = True Or StrConv(CType(c, String), _StrConv, 0).Equals(CurrentCulture) Or StrConv(CType(c, String), _StrConv, 0).Equals(Minus) Then
                SBStr.Append(StrConv(CType(c, String), _StrConv, 0))
            End If
        Next

        SelectionStart = Me.TextEditCtrl.SelectionStart

        ' Raised before the text is replaced, so the TextChanged that this assignment raises
        ' returns at once.
        Me.mblnCancelTextChanged = True

        If SBStr.Length = 0 Or CType(sender, DataGridViewTextBoxEditingControl).Text = "" Then
            Me.mblnCancelTextChanged = True
            Me.mblnCancelTextChanged = False
        Else
            CType(sender, DataGridViewTextBoxEditingControl).Text = StrConv(SBStr.ToString, _StrConv, 0)
        End If

        Me.mblnCancelTextChanged = False

        Me.TextEditCtrl.SelectionStart = SelectionStart

        Me.intEditingRowIdx = Me.DataGridView1.SelectedCells(0).RowIndex
    End Sub
    ''編集終了時チェック
    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        Dim str As String
        Dim CommMode As ComMode
        Dim ReqDataByte As Byte()
        Dim ReadCom As Integer

        str = e.FormattedValue.ToString
        If Trim(str).Length = 0 Then Exit Sub

        ' A leading or trailing dot is cut off before the numeric check.
        If str(0) = Dot Then
            str = str.Substring(1, str.Length - 1)
        End If
        If str.Length > 0 AndAlso str(str.Length - 1) = Dot Then
            '数値＋"."チェック
            str = str.Substring(0, str.Length - 1)
        End If

        If IsNumeric(str) = False Then Exit Sub

        ' The comparison is numeric against the value shown when the cell was entered. "1.50"
        ' against 1.5 therefore counts as no change and is not written.
        If CDbl(str) = mBeforeEditValue Then Exit Sub '変化がなかった場合

        Dim TabInfo As TabInfo = TabControl1.TabPages(TabControl1.SelectedIndex).Tag
        CommMode = CType(TabInfo.CommType, ComMode)
        Dim ParIdx As Integer = GetGrid1ParamIndex(e.RowIndex)

        ' The write list is rebuilt for every edit, so one write mode's list only ever holds the
        ' last edited parameter, plus any registers SetCommAdress adds for it.
        ReDim _CommType(CommMode).AdrList(0)
        Dim CommList() As CommList = _CommType(CommMode).AdrList
        CommList(0).KeyName = TabInfoData(TabControl1.SelectedIndex).TabParameterData(ParIdx).KeyName
        SetCommAdress(_CommType(CommMode))
        If _CommType(CommMode).AdrList(0).IsFloat = True Then
            Dim FData As Single = 0
            '入力値のフォーマットチェック
            If Single.TryParse(str, FData) Then
                ReqDataByte = BitConverter.GetBytes(FData)
            Else
                MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation, Me.Text)
                Exit Sub
            End If
        Else
            Dim MulVal As Double
            Dim DivVal As Integer
            Dim DblData As Double = 0
            DivVal = TabInfoData(TabControl1.SelectedIndex).TabParameterData(ParIdx).DP_Num
            '入力値のフォーマットチェック
            If Double.TryParse(str, DblData) Then
                MulVal = DblData
            Else
                MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation, Me.Text)
                Exit Sub
            End If
            Dim IntData As Integer = 0
            ' With DP_Num 2, input "12.34" becomes 1234 and is sent as four bytes. "F0" rounds to
            ' a whole number, and a result outside the Integer range fails TryParse and shows the
            ' input error.
            If Integer.TryParse((MulVal * 10 ^ DivVal).ToString("F0"), IntData) Then
                ReqDataByte = BitConverter.GetBytes(IntData)
            Else
                MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation, Me.Text)
                Exit Sub
            End If
        End If

        Select Case CommMode
            Case ComMode.WriteBSC1Data
                ReadCom = WriteBSC1Data
            Case ComMode.WriteBSC2Data
                ReadCom = WriteBSC2Data
            Case ComMode.WriteCSCData
                ReadCom = WriteCSCData
            Case ComMode.WriteSSCData
                ReadCom = WriteSSCData
            Case ComMode.WriteIOData
                ReadCom = WriteIOData
        End Select

        ' IO tab, parameter 3: &H500 + 3 = &H503.
        ReadCom += ParIdx

        RequestCommand(CommMode, ReadCom, ReqDataByte)
        ' Polling will not overwrite this row until Recived_WriteMonitorValue clears the flag.
        TabInfoData(TabControl1.SelectedIndex).TabParameterData(ParIdx).EditingFlg = True
        TextEditCtrl = Nothing
    End Sub
    Private Function GetGrid1ParamIndex(ByVal RowIndex As Integer) As Integer
        Dim RowCnt As Integer = 0
        For parIdx As Integer = 0 To UBound(TabInfoData(TabControl1.SelectedIndex).TabParameterData)
            With TabInfoData(TabControl1.SelectedIndex).TabParameterData(parIdx)
                If .Line >= 1 And .Line <= 100 Then
                    If RowCnt = RowIndex Then Return parIdx
                    RowCnt += 1
                End If
            End With
        Next
        Return RowIndex
    End Function
    ''' <summary>
    ''' Ctrl+X, Ctrl+V or Ctrl+C sets the flag; any other key, including Ctrl pressed alone, clears
    ''' it.
    ''' </summary>
    Private Sub TextEditCtrl_Keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.X Or e.KeyCode = Keys.V Or e.KeyCode = Keys.C Then
            If e.Control = True Then
                Me.mblnKeyCtrlFlg = True
            End If
        Else
            Me.mblnKeyCtrlFlg = False
        End If
    End Sub
    ''キーボード
    Private Sub TextEditCtrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        If Me.mblnKeyCtrlFlg = True Then Exit Sub

        Dim EditCtrl As DataGridViewTextBoxEditingControl
        EditCtrl = CType(sender, DataGridViewTextBoxEditingControl)

        Dim CheckReult As Integer
        '変換前の値で入力チェック
        CheckReult = MyOwner.Host.NumKeyPressCheck(Asc(e.KeyChar), CType(0, InputType), EditCtrl.Text, CType(EditCtrl.SelectionStart, Long), CType(EditCtrl.SelectionLength, Long), 0, 0)

        If CheckReult = 0 Then e.Handled = True
    End Sub

#End Region
    Private Sub ComboBox1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.Enter
        CurCtrlStatus = ComboBox1.SelectedIndex
    End Sub
    ''' <summary>
    ''' While the list is open, poll replies leave the selection alone.
    ''' </summary>
    Private Sub ComboBox1_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDown
        mblnSelectingCtrlStatus = True
    End Sub
    ''' <summary>
    ''' Sends a status change only when the user picked a different entry. The index goes out as
    ''' four bytes to the PNO_RSCOMM register with SourceId_Kbn 5, the WriteCtrlStatus value. The
    ''' combo stays disabled and poll status updates stay off until BlockMonitorForm_CommReturn
    ''' handles the reply and re-reads the status.
    ''' </summary>
    Private Sub ComboBox1_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBox1.DropDownClosed
        mblnSelectingCtrlStatus = False
        If CurCtrlStatus = ComboBox1.SelectedIndex Then Exit Sub
        If CtrlSWriteCancel = True Then Exit Sub

        Dim dataByte As Byte() = BitConverter.GetBytes(ComboBox1.SelectedIndex)
        Dim SourceId_Kbn As Integer = 5
        CommWriteCtrlStatusRecived = False

        CurCtrlStatus = ComboBox1.SelectedIndex
        ComboBox1.Enabled = False

        RequestCommand(ComMode.WriteCtrlStatus, SourceId_Kbn, dataByte)
    End Sub
    ''' <summary>
    ''' Switches between stretched and natural image size and reloads the image so the new mode
    ''' takes effect.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = True Then
            ImageSizeMode = PictureBoxSizeMode.StretchImage
        Else
            ImageSizeMode = PictureBoxSizeMode.AutoSize
        End If
        DispBlockImage()
    End Sub
    ''' <summary>
    ''' A stretched image fills the panel; otherwise the box is undocked and reset to the panel
    ''' size, and AutoSize then sizes it to the image.
    ''' </summary>
    Private Sub PictureBox1_SizeModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.SizeModeChanged
        If PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage Then
            PictureBox1.Dock = DockStyle.Fill
        Else
            PictureBox1.Dock = DockStyle.None
            PictureBox1.Size = Panel1.Size
        End If
    End Sub
    ''' <summary>
    ''' The status bar label and the menu item open the same cycle dialog.
    ''' </summary>
    Private Sub ToolStripStatusLabelCycle_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelCycle.DoubleClick
        ShowDialog_CommCycle()
    End Sub
    Private Sub CommunicationCycleCToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CommunicationCycleCToolStripMenuItem.Click
        ShowDialog_CommCycle()
    End Sub
    Private Sub ToolStripStatusLabelCycle_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelCycle.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub
    Private Sub ToolStripStatusLabelCycle_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusLabelCycle.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub
#Region "関数"
    ''' <summary>
    ''' The raw value is in tenths of a percent: 734 is shown as "73.4%". The peak label is
    ''' rewritten only when a new maximum arrives.
    ''' </summary>
    Private Sub RefleshLDMAX(ByVal CommList As CommList)
        Label10.Text = Format(CommList.nData * 0.1, "0.0") & "%"
        If _MaxLDMax < CommList.nData Then
            _MaxLDMax = CommList.nData
            Label11.Text = Format(_MaxLDMax * 0.1, "0.0") & "%"
        End If
    End Sub
    ''' <summary>
    ''' The fixed decimal types dp_0 to dp_5 return their own enum value as the decimal count. Other
    ''' types take DPNum from the matching DP_List entry, and 0 when none matches.
    ''' </summary>
    Private Function GetDP(ByVal DPType As TE_PARA_DP) As Integer
        Select Case DPType
            Case TE_PARA_DP.dp_0, TE_PARA_DP.dp_1, TE_PARA_DP.dp_2, TE_PARA_DP.dp_3, TE_PARA_DP.dp_4, TE_PARA_DP.dp_5
                Return CType(DPType, Integer)
            Case Else
                For DpIdx As Integer = 0 To DP_List.Length - 1
                    If DPType = DP_List(DpIdx).DPType Then Return DP_List(DpIdx).DPNum
                Next
        End Select
        Return 0
    End Function
    ''' <summary>
    ''' Fixed decimal types have a scaling range of 0 to 100; other types take it from DP_List, and
    ''' 0 when none matches. GetScalingLoValue below works the same way for the lower bound.
    ''' </summary>
    Private Function GetScalingHiValue(ByVal DPType As TE_PARA_DP) As Single
        Select Case DPType
            Case TE_PARA_DP.dp_0, TE_PARA_DP.dp_1, TE_PARA_DP.dp_2, TE_PARA_DP.dp_3, TE_PARA_DP.dp_4, TE_PARA_DP.dp_5
                Return 100.0
            Case Else
                For DpIdx As Integer = 0 To DP_List.Length - 1
                    If DPType = DP_List(DpIdx).DPType Then Return DP_List(DpIdx).ScalingHi.Value
                Next
        End Select
        Return 0
    End Function
    Private Function GetScalingLoValue(ByVal DPType As TE_PARA_DP) As Single
        Select Case DPType
            Case TE_PARA_DP.dp_0, TE_PARA_DP.dp_1, TE_PARA_DP.dp_2, TE_PARA_DP.dp_3, TE_PARA_DP.dp_4, TE_PARA_DP.dp_5
                Return 0.0
            Case Else
                For DpIdx As Integer = 0 To DP_List.Length - 1
                    If DPType = DP_List(DpIdx).DPType Then Return DP_List(DpIdx).ScalingLo.Value
                Next
        End Select
        Return 0
    End Function
    ''' <summary>
    ''' Builds the register list of every ComMode. Mode 0 keeps Type 0, so SetCommAdress uses the
    ''' register data set here instead of looking up KeyNames. The display list is five fixed keys
    ''' followed by tab 0's parameters. Each poll list 2 + n is RSDISP and LDMAX followed by tab n's
    ''' parameters. Status modes get one key each, and write modes one empty entry filled later per
    ''' edit.
    ''' </summary>
    Private Sub CreateCommList()
        Dim CmtLstIdx As Integer = 0
        Dim Size As Integer
        With _CommType(0)
            ' Three registers per DP entry: two entries need six slots, indexes 0 to 5.
            ReDim .AdrList(DP_List.Length * 3 - 1)
            For DpIdx As Integer = 0 To UBound(DP_List)
                .AdrList(CmtLstIdx).PNo = DP_List(DpIdx).PNo
                .AdrList(CmtLstIdx).DRegNum = DP_List(DpIdx).DRegNo
                .AdrList(CmtLstIdx).IsFloat = _myOwner.Host.IsFloat(DP_List(DpIdx).DRegNo)
                .AdrList(CmtLstIdx + 1).PNo = DP_List(DpIdx).ScalingHi.PNo
                .AdrList(CmtLstIdx + 1).DRegNum = DP_List(DpIdx).ScalingHi.DRegNo
                .AdrList(CmtLstIdx + 1).IsFloat = _myOwner.Host.IsFloat(DP_List(DpIdx).ScalingHi.DRegNo)
                .AdrList(CmtLstIdx + 2).PNo = DP_List(DpIdx).ScalingLo.PNo
                .AdrList(CmtLstIdx + 2).DRegNum = DP_List(DpIdx).ScalingLo.DRegNo
                .AdrList(CmtLstIdx + 2).IsFloat = _myOwner.Host.IsFloat(DP_List(DpIdx).ScalingLo.DRegNo)

                CmtLstIdx += 3
            Next
        End With
        With _CommType(ComMode.DispParameter)
            ReDim .AdrList(4)
            .Type = 1
            .AdrList(0).KeyName = PNO_TAG1
            .AdrList(1).KeyName = PNO_TAG2
            .AdrList(2).KeyName = PNO_PROG
            .AdrList(3).KeyName = PNO_RSDISP
            .AdrList(4).KeyName = PNO_LDMAX
            ' With three tab 0 parameters, Size is 7, so the list has entries 0 to 7 and
            ' parameters start at entry 5.
            Size = 4 + TabInfoData(0).TabParameterData.Length
            ReDim Preserve .AdrList(Size)

            '表示パラメータ
            For ii As Integer = 0 To UBound(TabInfoData(0).TabParameterData)
                .AdrList(5 + ii).KeyName = TabInfoData(0).TabParameterData(ii).KeyName
            Next
        End With
        For ii As Integer = 0 To TabInfoData.Length - 1
            With _CommType(2 + ii)
                ReDim .AdrList(1)
                .Type = 2 + ii
                .AdrList(0).KeyName = PNO_RSDISP
                .AdrList(1).KeyName = PNO_LDMAX
                ' Two fixed entries plus n parameters: upper bound 1 + n, parameters from entry 2.
                Size = 1 + TabInfoData(ii).TabParameterData.Length
                ReDim Preserve .AdrList(Size)
                For jj As Integer = 0 To UBound(TabInfoData(ii).TabParameterData)
                    .AdrList(2 + jj).KeyName = TabInfoData(ii).TabParameterData(jj).KeyName
                Next
            End With
        Next

        With _CommType(ComMode.WriteCtrlStatus)
            ReDim .AdrList(0)
            .Type = ComMode.WriteCtrlStatus
            .AdrList(0).KeyName = PNO_RSCOMM
        End With

        With _CommType(ComMode.ReReadCtrlStatus)
            ReDim .AdrList(0)
            .Type = ComMode.ReReadCtrlStatus
            .AdrList(0).KeyName = PNO_RSDISP
        End With

        With _CommType(CType(ComMode.WriteBSC1Data, Integer))
            ReDim .AdrList(0)
            .Type = CType(ComMode.WriteBSC1Data, Integer)
        End With
        With _CommType(CType(ComMode.WriteBSC2Data, Integer))
            ReDim .AdrList(0)
            .Type = CType(ComMode.WriteBSC2Data, Integer)
        End With
        With _CommType(CType(ComMode.WriteCSCData, Integer))
            ReDim .AdrList(0)
            .Type = CType(ComMode.WriteCSCData, Integer)
        End With
        With _CommType(CType(ComMode.WriteSSCData, Integer))
            ReDim .AdrList(0)
            .Type = CType(ComMode.WriteSSCData, Integer)
        End With
        With _CommType(CType(ComMode.WriteIOData, Integer))
            ReDim .AdrList(0)
            .Type = CType(ComMode.WriteIOData, Integer)
        End With
        ' 初期化
        For ii As Integer = 0 To _CommType.Length - 1
            ' Poll modes beyond the tab count were never built and are skipped.
            If IsNothing(_CommType(ii).AdrList) Then Continue For
            For jj As Integer = 0 To _CommType(ii).AdrList.Length - 1
                _CommType(ii).AdrList(jj).Data = ""
            Next
        Next
    End Sub
    ''' <summary>
    ''' Fills register number, float flag, data type and, for keyed lists, parameter number and DP
    ''' for each entry. A parameter spanning several registers is expanded in place: From 100 and To
    ''' 104 give two more entries at 102 and 104, inserted right after it, with later entries
    ''' shifted along. The copies share the KeyName, which is why the reply handlers skip an entry
    ''' whose KeyName equals the one before it.
    ''' </summary>
    Private Sub SetCommAdress(ByRef _CommType As CommType)
        If IsNothing(_CommType.AdrList) Then Exit Sub
        Dim CommCount As Integer
        Dim CommOffset As Integer
        Dim DRegNoFrom As Integer
        Dim DRegNoTo As Integer
        Dim AdrLstIdx As Integer = 0
        Dim AdrIdx As Integer
        Dim AdrLstIdxMax As Integer = _CommType.AdrList.Length - 1

        Do
            ' Type 0 is the DP list, whose parameter numbers CreateCommList already set.
            If _CommType.Type <> 0 Then
                MyOwner.Host.GetParameterNoByKeyname(_CommType.AdrList(AdrLstIdx).KeyName, _CommType.AdrList(AdrLstIdx).PNo, _USE_PARA_VER)
                _CommType.AdrList(AdrLstIdx).DP = MyOwner.Host.GetDP(_CommType.AdrList(AdrLstIdx).KeyName, _USE_PARA_VER)
            End If

            ''DP定義リストのパラメータNoの場合の処理
            MyOwner.Host.GetDRegNo(_CommType.AdrList(AdrLstIdx).PNo, DRegNoFrom, DRegNoTo, _USE_PARA_VER)

            CommCount = (DRegNoTo - DRegNoFrom) \ 2
            _CommType.AdrList(AdrLstIdx).DRegNum = DRegNoFrom
            _CommType.AdrList(AdrLstIdx).IsFloat = _myOwner.Host.IsFloat(DRegNoFrom)
            _CommType.AdrList(AdrLstIdx).DataType = MyOwner.Host.GetPType(_CommType.AdrList(AdrLstIdx).PNo, _USE_PARA_VER)
            If CommCount > 0 Then
                '登録アドレスが２つ以上の場合（浮動小数）
                Array.Resize(_CommType.AdrList, _CommType.AdrList.Length + CommCount)
                ' Shifts entries from the end so nothing is overwritten before it is copied; the
                ' slots just after the current entry are then filled with its copies.
                For AdrIdx = _CommType.AdrList.Length - 1 To AdrLstIdx + 1 Step -1
                    CommOffset = AdrIdx - CommCount
                    If CommOffset <= 0 Then Exit For
                    _CommType.AdrList(AdrIdx) = _CommType.AdrList(CommOffset)
                Next
                For AdrIdx = AdrLstIdx + 1 To AdrLstIdx + CommCount
                    _CommType.AdrList(AdrIdx) = _CommType.AdrList(AdrLstIdx)
                    _CommType.AdrList(AdrIdx).DRegNum = _CommType.AdrList(AdrIdx - 1).DRegNum + 2
                    _CommType.AdrList(AdrIdx).IsFloat = _myOwner.Host.IsFloat(_CommType.AdrList(AdrIdx).DRegNum)
                Next
                ' Skips the copies just made so they are not expanded again.
                AdrLstIdx = AdrLstIdx + CommCount
            End If

            AdrLstIdx += 1
            If AdrLstIdx > _CommType.AdrList.Length - 1 Then
                AdrLstIdx = 0
                Exit Do
            End If
        Loop
    End Sub
    ''' <summary>
    ''' Joins the four-character text of consecutive entries with KeyName and stops at the first
    ''' other key after a match, so a value spread over several registers comes back as one string.
    ''' </summary>
    Private Function GetCommStringdata(ByVal CommType As CommType, ByVal KeyName As String) As String
        Dim RtnStr As String = ""

        For ii As Integer = 0 To CommType.AdrList.Length - 1
            If CommType.AdrList(ii).KeyName.Equals(KeyName) Then
                RtnStr &= ExchangeIntDataToString(CommType.AdrList(ii).nData)
            Else
                If Not String.IsNullOrEmpty(RtnStr) Then Exit For
            End If
        Next
        Return RtnStr
    End Function
    ''' <summary>
    ''' Reads the value as four characters, highest byte first: &amp;H41424344 gives "ABCD". A
    ''' negative value returns an empty string.
    ''' </summary>
    Private Function ExchangeIntDataToString(ByVal Int32Data As Integer) As String
        Dim byte4 As Byte()
        ReDim byte4(3)

        If Int32Data < 0 Then Return ""

        byte4(2) = CType((Int32Data And &HFF000000) >> 24, Byte)
        byte4(3) = CType((Int32Data And &HFF0000) >> 16, Byte)
        byte4(0) = CType((Int32Data And &HFF00) >> 8, Byte)
        byte4(1) = CType(Int32Data And &HFF, Byte)
        Return Chr(byte4(2)) & Chr(byte4(3)) & Chr(byte4(0)) & Chr(byte4(1))
    End Function
    ''' <summary>
    ''' Moves the shared table panel onto the selected page, since the grids and picture live in one
    ''' panel, then rebuilds the rows and image for that tab.
    ''' </summary>
    Private Sub TabInit()
        Me.TableLayoutPanel2.Parent = TabControl1.SelectedTab
        Me.TableLayoutPanel1.Dock = DockStyle.Fill
        DataGridViewSet(InitType.TabChanged)

        DispBlockImage()
    End Sub
    ''' <summary>
    ''' Resets the start-up flags: polling and status updates start unblocked, while the DP and
    ''' display-parameter steps are still to come. Tabs must be built before the first grid pass,
    ''' since the grid reads TabInfoData of the selected tab.
    ''' </summary>
    Public Sub Init_Form()

        CommDispParameter = False
        CommGetDPRecived = False
        CommCycleRecived = True
        CommWriteCtrlStatusRecived = True
        _CommRequestTime = Now()
        ControlModeTabSetting()
        DataGridView1.Columns(1).ReadOnly = False
        DataGridViewSet(InitType.FormLoad)

        '運転状態選択肢追加
        Dim items() As String = MyOwner.Host.GetParaSelectionByName(PNO_RSDISP, _USE_PARA_VER)
        If Not IsNothing(items) Then
            Me.ComboBox1.Items.AddRange(items)
        End If

        DispBlockImage()

        Label7.Text = ""
        Label8.Text = ""
        Label9.Text = ""
        Label10.Text = ""
        Label11.Text = ""


        DispCommCycle()
    End Sub
    ''' <summary>
    ''' Copies into the tab every parameter whose Control code equals the code preset in the tab's
    ''' first entry and whose Monitor flag is set, keeping XML order. ReDim Preserve keeps that
    ''' preset code in entry 0 while the array grows. When nothing matches, the tab keeps its single
    ''' preset entry.
    ''' </summary>
    Private Sub SetTabInfoData(ByVal TabIndex As Integer)
        Dim OutIdx As Integer = 0
        For Idx As Integer = 0 To UBound(_parameterdata)
            If TabInfoData(TabIndex).TabParameterData(0).Ctl = _parameterdata(Idx).Ctl AndAlso _parameterdata(Idx).Monitor Then
                ReDim Preserve TabInfoData(TabIndex).TabParameterData(OutIdx)
                With TabInfoData(TabIndex).TabParameterData(OutIdx)
                    .KeyName = _parameterdata(Idx).KeyName
                    .Mark = _parameterdata(Idx).Mark
                    .Name = _parameterdata(Idx).Name
                    .TE_PARA_DP = _parameterdata(Idx).TE_PARA_DP
                    .Data = _parameterdata(Idx).Data
                    .ParamNo = _parameterdata(Idx).ParamNo
                    .Line = _parameterdata(Idx).Line
                End With
                OutIdx += 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' YSSetting.xmlからPNGファイルの場所を読み出す
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ReadYSSetting_PNGPath()
        Dim XMLDOC As Xml.XmlDocument = New Xml.XmlDocument
        Dim XMLNODES As Xml.XmlNodeList
        Dim XMLELEMENT As Xml.XmlElement
        Dim xmlpath As String
        Dim idx As Integer
        Dim folderpath As String
        Dim PNGName() As String
        Dim PNGPath() As String

        folderpath = MyOwner.Host.GetFolderPath_VELNORIA_Table
        xmlpath = My.Application.Info.DirectoryPath
        xmlpath &= System.IO.Path.DirectorySeparatorChar
        xmlpath &= XML_YSSETTING

        XMLDOC.Load(xmlpath)
        XMLELEMENT = XMLDOC.DocumentElement
        XMLNODES = XMLELEMENT.GetElementsByTagName(XML_NODE)


        ReDim PNGName(XMLNODES.Count - 1)
        ReDim PNGPath(XMLNODES.Count - 1)

        XML_ATTR = My.Resources.XML_ATTR

        idx = 0
        For Index As Integer = 0 To XMLNODES.Count - 1
            If XMLNODES(Index).Attributes.Item(0).LocalName.Equals(XML_ATTR) = True Then
                PNGName(idx) = XMLNODES(Index).Attributes(XML_ATTR).InnerText
                PNGPath(idx) = System.IO.Path.Combine(folderpath, XMLNODES(Index).InnerText)
                idx += 1
            End If
        Next Index
        ReDim _pngpath(PNGPath.Length - 1)
        For Index As Integer = 0 To PNGName.Length - 1
            Select Case PNGName(Index)
                Case TABNAME_BSC
                    _pngpath(0) = PNGPath(Index)
                Case TABNAME_CSC
                    _pngpath(1) = PNGPath(Index)
                Case TABNAME_SSC
                    _pngpath(2) = PNGPath(Index)
                Case TABNAME_IO
                    _pngpath(3) = PNGPath(Index)
            End Select
        Next
    End Sub
    ''画像表示
    Private Sub DispBlockImage()
        If Not IsNothing(PictureBox1.Image) Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If

        Dim ImagePath As String = TabInfoData(TabControl1.SelectedIndex).ImgPath
        If System.IO.File.Exists(ImagePath) = True Then
            PictureBox1.Load(ImagePath)
            PictureBox1.SizeMode = ImageSizeMode
        Else
            MessageBox.Show(My.Resources.MSG_NOTFOUND_BMP, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End If
    End Sub
    ''' <summary>
    ''' Builds the tab list for the control function. Every function has the output tab first, with
    ''' Control code "5", the IO image and IO writes. Single-loop adds BSC1, two-loop BSC1 and BSC2,
    ''' cascade CSC, and selector SSC. The Control codes select parameters in SetTabInfoData. Pages
    ''' after the first are then disposed, and the first page is reused and renamed.
    ''' </summary>
    Private Sub ControlModeTabSetting()

        ReDim TabInfoData(0)
        ReDim TabInfoData(0).TabParameterData(0)
        Select Case ControlFunc
            Case ControlFunction.SingleLoopControl
                ReDim Preserve TabInfoData(1)
                TabInfoData(0).TabName = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                TabInfoData(0).TabParameterData(0).Ctl = "5"
                TabInfoData(0).ImgPath = _pngpath(pngindex.IO)
                TabInfoData(0).CommType = BlockMonitorForm.ComMode.WriteIOData
                ReDim TabInfoData(1).TabParameterData(0)
                TabInfoData(1).TabName = My.Resources.CONTROLBLOCK_TAB_BSC1
                TabInfoData(1).TabParameterData(0).Ctl = "1"
                TabInfoData(1).ImgPath = _pngpath(pngindex.BSC)
                TabInfoData(1).CommType = BlockMonitorForm.ComMode.WriteBSC1Data
            Case ControlFunction.TwoLoopControl
                ReDim Preserve TabInfoData(2)
                TabInfoData(0).TabName = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                TabInfoData(0).TabParameterData(0).Ctl = "5"
                TabInfoData(0).ImgPath = _pngpath(pngindex.IO)
                TabInfoData(0).CommType = BlockMonitorForm.ComMode.WriteIOData
                ReDim TabInfoData(1).TabParameterData(0)
                TabInfoData(1).TabName = My.Resources.CONTROLBLOCK_TAB_BSC1
                TabInfoData(1).TabParameterData(0).Ctl = "1"
                TabInfoData(1).ImgPath = _pngpath(pngindex.BSC)
                TabInfoData(1).CommType = BlockMonitorForm.ComMode.WriteBSC1Data
                ReDim TabInfoData(2).TabParameterData(0)
                TabInfoData(2).TabName = My.Resources.CONTROLBLOCK_TAB_BSC2
                TabInfoData(2).TabParameterData(0).Ctl = "2"
                TabInfoData(2).ImgPath = _pngpath(pngindex.BSC)
                TabInfoData(2).CommType = BlockMonitorForm.ComMode.WriteBSC2Data
            Case ControlFunction.CascadeControl
                ReDim Preserve TabInfoData(1)
                TabInfoData(0).TabName = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                TabInfoData(0).TabParameterData(0).Ctl = "5"
                TabInfoData(0).ImgPath = _pngpath(pngindex.IO)
                TabInfoData(0).CommType = BlockMonitorForm.ComMode.WriteIOData
                ReDim TabInfoData(1).TabParameterData(0)
                TabInfoData(1).TabName = My.Resources.CONTROLBLOCK_TAB_CSC
                TabInfoData(1).TabParameterData(0).Ctl = "3"
                TabInfoData(1).ImgPath = _pngpath(pngindex.CSC)
                TabInfoData(1).CommType = BlockMonitorForm.ComMode.WriteCSCData
            Case ControlFunction.SelectorControl
                ReDim Preserve TabInfoData(1)
                TabInfoData(0).TabName = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                TabInfoData(0).TabParameterData(0).Ctl = "5"
                TabInfoData(0).ImgPath = _pngpath(pngindex.IO)
                TabInfoData(0).CommType = BlockMonitorForm.ComMode.WriteIOData
                ReDim TabInfoData(1).TabParameterData(0)
                TabInfoData(1).TabName = My.Resources.CONTROLBLOCK_TAB_SSC
                TabInfoData(1).TabParameterData(0).Ctl = "4"
                TabInfoData(1).ImgPath = _pngpath(pngindex.SSC)
                TabInfoData(1).CommType = BlockMonitorForm.ComMode.WriteSSCData
            Case ControlFunction.NoUseControl
                TabInfoData(0).TabName = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                TabInfoData(0).TabParameterData(0).Ctl = "5"
                TabInfoData(0).ImgPath = _pngpath(pngindex.IO)
                TabInfoData(0).CommType = BlockMonitorForm.ComMode.WriteIOData
        End Select
        For Idx As Integer = 0 To UBound(TabInfoData)
            SetTabInfoData(Idx)
        Next

        ' Runs backwards so indexes of pages still to be removed stay valid.
        For ii As Integer = Me.TabControl1.TabCount - 1 To 1 Step -1
            Me.TabControl1.TabPages(ii).Dispose()
        Next ii

        Me.TabControl1.TabPages(0).Text = TabInfoData(0).TabName
        For ii As Integer = 1 To UBound(TabInfoData)
            'TabPage追加
            Me.TabControl1.TabPages.Add(TabInfoData(ii).TabName)
        Next ii
    End Sub
    ''' <summary>
    ''' The dialog works in whole seconds and the timer in milliseconds. When the next poll is more
    ''' than two seconds away it is pulled forward to now, so a cycle cut from 10 s to 2 s takes
    ''' effect at once instead of after the old wait.
    ''' </summary>
    Private Sub ShowDialog_CommCycle()
        Dim rtn As System.Windows.Forms.DialogResult
        Dim CommCycle_Second As Integer '２秒

        CommCycle_Second = _intCycleSecond / 1000

        rtn = MyOwner.Host.ShowDialogComcycletime(CommCycle_Second)
        If rtn = Windows.Forms.DialogResult.OK Then
            _intCycleSecond = CommCycle_Second * 1000
            '次の通信タイミングをセットする
            If _CommRequestTime.Subtract(Now).TotalMilliseconds > 2000 Then
                _CommRequestTime = Now
            End If
            DispCommCycle()
        End If
    End Sub
    Private Sub DispCommCycle()
        ToolStripStatusLabelCycle.Text = My.Resources.CYCLE_CNT & (_intCycleSecond / 1000).ToString & My.Resources.SECOND
    End Sub
    Private Sub DataGridViewSet(ByVal GridInitMode As InitType)
        Dim EditType As String
        Dim rowindex As Integer
        Dim workindex As Integer
        Dim WorkBuff() As String
        Dim WorkBuff2() As String
        Dim Grid1Value As String

        'テキストチェンジイベントを外す
        If Not IsNothing(TextEditCtrl) Then
            RemoveHandler TextEditCtrl.KeyDown, AddressOf TextEditCtrl_Keydown
            RemoveHandler TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
            RemoveHandler TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged
        End If

        mblnCancelTextChanged = True

        EditType = vbNullString

        Select Case GridInitMode
            ' フォームロード
            Case InitType.FormLoad

                Me.DataGridView1.ForeColor = System.Drawing.Color.Red
                Me.DataGridView2.ForeColor = System.Drawing.Color.Blue

                Me.DataGridView1.Rows.Clear()
                Me.DataGridView2.Rows.Clear()
            Case InitType.TabChanged
                Me.DataGridView1.Rows.Clear()
                Me.DataGridView2.Rows.Clear()
            Case InitType.DataReLoad
        End Select

        rowindex = 0
        workindex = 0

        For parIdx As Integer = 0 To UBound(TabInfoData(TabControl1.SelectedIndex).TabParameterData)
            With TabInfoData(TabControl1.SelectedIndex).TabParameterData(parIdx)
                If .Line >= 1 And .Line <= 100 Then
                    If GridInitMode = InitType.DataReLoad Then
                        ' データの再読込モード
                        DataGridView1.Rows(rowindex).Cells(1).Style.Format = "F" & .DP_Num

                        ' The raw value is shifted by the decimal count: 1234 with DP_Num 2 shows
                        ' as "12.34". Inside-value mode then passes that text and the scaling
                        ' range to the host for conversion.
                        Dim Dblbuff As Double = CType(.nData * 10 ^ (0 - (.DP_Num)), Double)

                        Grid1Value = Dblbuff.ToString("F" & Format(.DP_Num))

                        If ShowInsideValueToolStripMenuItem.Checked = True Then
                            '内部値を表示
                            Grid1Value = MyOwner.Host.Ex_InsideValue(Grid1Value, .ScalingHi, .ScalingLo, .DP_Num, .ScalingType)
                        End If

                        DataGridView1.Rows(rowindex).Cells(1).Value = Grid1Value

                    Else    'データの追加モード
                        ' New rows show Mark and the stored Data text until the first reload
                        ' writes the device value into column 1.
                        WorkBuff = New String() {.Mark, .Data}
                        DataGridView1.Rows.Add(WorkBuff)
                        DataGridView1.Rows(rowindex).Cells(0).ToolTipText = .Name
                        DataGridView1.Rows(rowindex).Cells(1).Style.Format = "F" & .DP_Num
                    End If
                    rowindex += 1
                Else
                    ' データの再読込モード
                    If GridInitMode = InitType.DataReLoad Then
                        DataGridView2.Rows(workindex).Cells(1).Style.Format = "F" & .DP_Num

                        Dim Dblbuff As Double = CType(.nData * 10 ^ (0 - (.DP_Num)), Double)

                        Grid1Value = Dblbuff.ToString("F" & Format(.DP_Num))

                        If ShowInsideValueToolStripMenuItem.Checked = True Then
                            '内部値を表示
                            Grid1Value = MyOwner.Host.Ex_InsideValue(Grid1Value, .ScalingHi, .ScalingLo, .DP_Num, .ScalingType)
                        End If

                        DataGridView2.Rows(workindex).Cells(1).Value = Grid1Value

                    Else    'データの追加モード
                        WorkBuff2 = New String() {.Mark, .Data}
                        DataGridView2.Rows.Add(WorkBuff2)
                        DataGridView2.Rows(workindex).Cells(0).ToolTipText = .Name
                        DataGridView2.Rows(workindex).Cells(1).Style.Format = "F" & .DP_Num
                    End If

                    workindex += 1
                End If
            End With
            Grid1Value = vbNullString
        Next
        '　テキストチェンジイベントを復活
        mblnCancelTextChanged = False
        If Not IsNothing(TextEditCtrl) Then
            AddHandler TextEditCtrl.KeyDown, AddressOf TextEditCtrl_Keydown
            AddHandler TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
            AddHandler TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged
        End If
    End Sub
    ''' <summary>
    ''' Reads parameter definitions from YSControl.xml in the host table folder. Each ParameterNo
    ''' element gives a KeyName, and the host supplies its parameter number, mark, name, register
    ''' range, DP and type. The Control, Line and Monitor elements are matched to parameters by
    ''' position, so the file must list them in the same order and count.
    ''' </summary>
    Private Sub ReadYSControl_Reg()
        Dim XMLDOC As Xml.XmlDocument = New Xml.XmlDocument
        Dim XMLNODES As Xml.XmlNodeList
        Dim XMLELEMENT As Xml.XmlElement
        Dim xmlpath As String
        Dim rtn As Integer


        xmlpath = System.IO.Path.Combine(MyOwner.Host.GetFolderPath_VELNORIA_Table, XML_YSCONTROL)

        XMLDOC.Load(xmlpath)
        XMLELEMENT = XMLDOC.DocumentElement

        XMLNODES = XMLELEMENT.GetElementsByTagName("ParameterNo")

        For Index As Integer = 0 To XMLNODES.Count - 1
            ReDim Preserve _parameterdata(Index)
            _parameterdata(Index).KeyName = XMLNODES(Index).InnerXml
            'パラメータNo.取得
            rtn = MyOwner.Host.GetParmNoByName(_parameterdata(Index).ParamNo, _parameterdata(Index).KeyName, _USE_PARA_VER)
            ' Mark and name are fetched only when the parameter number lookup returned 0.
            If rtn = 0 Then
                Dim MinMaxType0() As String = New String(3) {}
                Dim MinMaxType1() As Double = New Double(1) {}
                Dim bytetype() As Boolean = New Boolean(4) {} '追加true / 未使用false
                rtn = MyOwner.Host.GetParaData(CType(_parameterdata(Index).ParamNo, Integer), _parameterdata(Index).Mark, _parameterdata(Index).Name, MinMaxType0(0), MinMaxType0(1), MinMaxType0(2), MinMaxType1(0), MinMaxType1(1), bytetype(0), bytetype(1), bytetype(2), bytetype(3), bytetype(4), _USE_PARA_VER)
            End If
            '再度ユニットアドレスから読み込み
            rtn = MyOwner.Host.GetDRegNo(_parameterdata(Index).ParamNo, _parameterdata(Index).DRegNumFrom, _parameterdata(Index).DRegNumTo, _USE_PARA_VER)
            '.DP取得
            _parameterdata(Index).TE_PARA_DP = MyOwner.Host.GetDP(_parameterdata(Index).KeyName, _USE_PARA_VER)
            'データタイプ取得
            _parameterdata(Index).DataType = MyOwner.Host.GetPType(_parameterdata(Index).ParamNo, _USE_PARA_VER)
            _parameterdata(Index).nData = 0
            _parameterdata(Index).Data = ""
        Next Index

        XMLNODES = XMLELEMENT.GetElementsByTagName("Control")
        For Index As Integer = 0 To XMLNODES.Count - 1
            _parameterdata(Index).Ctl = XMLNODES(Index).InnerXml
        Next Index

        XMLNODES = XMLELEMENT.GetElementsByTagName("Line")
        For Index As Integer = 0 To XMLNODES.Count - 1
            _parameterdata(Index).Line = CInt(XMLNODES(Index).InnerXml)
        Next Index

        XMLNODES = XMLELEMENT.GetElementsByTagName("Monitor")
        For Index As Integer = 0 To XMLNODES.Count - 1
            _parameterdata(Index).Monitor = CInt(XMLNODES(Index).InnerXml)
        Next Index
    End Sub
#End Region
#Region " 表示形式（内部値orスケーリング値）変更 "
    ''' <summary>
    ''' Appends the current display-mode text to the title captured on load.
    ''' </summary>
    Public Sub ShowValueMode()
        If ShowInsideValueToolStripMenuItem.Checked = True Then
            Me.Text = ThisFormTitle & My.Resources.ShowModeMsg_Inside
        Else
            Me.Text = ThisFormTitle & My.Resources.ShowModeMsg_Scaling
        End If
    End Sub
    ''' <summary>
    ''' Making the next poll due now brings the grid to the new display mode at the next tick, once
    ''' no poll is outstanding. The choice is also stored in the owner.
    ''' </summary>
    Private Sub ShowInsideValueToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowInsideValueToolStripMenuItem.Click
        ShowValueMode()
        _CommRequestTime = Now
        MyOwner.MonitorvalueType = ShowInsideValueToolStripMenuItem.Checked
    End Sub
#End Region

End Class
