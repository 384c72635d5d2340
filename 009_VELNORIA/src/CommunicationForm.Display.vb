' Takes the values read back from the connected controller and turns them into form state and
' screen text, and decides whether the communication window may proceed. RefleshCommData walks the
' entries of a CommType reply and, by key, stores each value in _SysData, updates a row of
' ListView1 or sets an alarm, and may reconnect when the controller mode changes. RefleshListView
' writes to those rows, and it relies on InitListView having given each item a second subitem.
' CheckCommWindowOpen gates a connection through parameter-version, component-version,
' special-specification and writing-flag checks; flg_AfterDownload, set during the reconnect, lets
' it skip the parameter-version check once. The remaining helpers format numbers, decode packed
' integers into text and set which connection controls are enabled.
Imports System.Globalization

Partial Public Class CommunicationForm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Only SGET_RANDOM replies with a non-null AdrList are processed. When Reflesh is False,
    ''' _SysData is still updated but most list rows are left as they are. Entries are handled in
    ''' list order, and that order matters: PNO_CTL_1700 reads _SysData.Model, which PNO_MODEL sets
    ''' earlier in the same list or on an earlier call.
    ''' </summary>
    Private Sub RefleshCommData(ByVal CommType As CommType, Optional ByVal Reflesh As Boolean = True)
        Dim strTemp As String = ""
        If CommType.CommFuncCode <> YSSAddin.IYSS_Host.CommFuncCode.SGET_RANDOM Then
            Exit Sub
        End If
        If IsNothing(CommType.AdrList) Then
            Exit Sub
        End If
        ' KeyName matching is exact. Keys not listed below are ignored.
        For i As Integer = 0 To CommType.AdrList.Length - 1
            Select Case CommType.AdrList(i).KeyName
                Case "PNO_MODEL"
                    strTemp = GetSelectionString(CommType.AdrList(i).KeyName, CommType.AdrList(i).nData, _USE_PARA_VER)
                    RefleshListView(1, strTemp, Reflesh)
                    _SysData.Model = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_USAGE"
                    _SysData.Usage = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_TYPE"
                    DispBasicCode(Reflesh)
                    _SysData.Type = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_POWER"
                    _SysData.Power = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_SCARD"
                    _SysData.Scard = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_COMM1"
                    strTemp = GetSelectionString(CommType.AdrList(i).KeyName, CommType.AdrList(i).nData, _USE_PARA_VER)
                    RefleshListView(3, strTemp, Reflesh)
                    _SysData.Comm1 = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_COMM2"
                    strTemp = GetSelectionString(CommType.AdrList(i).KeyName, CommType.AdrList(i).nData, _USE_PARA_VER)
                    RefleshListView(4, strTemp, Reflesh)
                    _SysData.Comm2 = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_FM"
                    _SysData.FM = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_HMAN"
                    ' PNO_HMAN starts the combined HMAN_CASE_COAT_TOKU text again, and PNO_CASE,
                    ' PNO_COAT and PNO_TOKU append to it. If HMAN comes first in the list, the
                    ' text is rebuilt on every pass; otherwise it keeps growing across calls.
                    strTemp = GetSelectionString(CommType.AdrList(i).KeyName, CommType.AdrList(i).nData, _USE_PARA_VER)
                    _SysData.HMAN = CommType.AdrList(i).nData
                    _SysData.HMAN_CASE_COAT_TOKU = strTemp
                    Exit Select
                Case "PNO_CASE"
                    strTemp = GetSelectionString(CommType.AdrList(i).KeyName, CommType.AdrList(i).nData, _USE_PARA_VER)
                    _SysData.CASEOPT = CommType.AdrList(i).nData
                    _SysData.HMAN_CASE_COAT_TOKU = _SysData.HMAN_CASE_COAT_TOKU & strTemp
                    Exit Select
                Case "PNO_COAT"
                    strTemp = GetSelectionString(CommType.AdrList(i).KeyName, CommType.AdrList(i).nData, _USE_PARA_VER)
                    _SysData.COATOPT = CommType.AdrList(i).nData
                    _SysData.HMAN_CASE_COAT_TOKU = _SysData.HMAN_CASE_COAT_TOKU & strTemp
                    Exit Select
                Case "PNO_TOKU"
                    strTemp = GetSelectionString(CommType.AdrList(i).KeyName, CommType.AdrList(i).nData, _USE_PARA_VER)
                    _SysData.TOKU = CommType.AdrList(i).nData
                    _SysData.HMAN_CASE_COAT_TOKU = _SysData.HMAN_CASE_COAT_TOKU & strTemp
                    Exit Select
                Case "PNO_MCU_VER"
                    RefleshListView(5, CommType.AdrList(i).Data, Reflesh)
                    _SysData.MCU_VER = CommType.AdrList(i).Data
                    Exit Select
                Case "PNO_DCU_VER"
                    RefleshListView(6, CommType.AdrList(i).Data, Reflesh)
                    _SysData.DCU_VER = CommType.AdrList(i).Data
                    Exit Select
                Case "PNO_PARA_VER"
                    ' The stored parameter version shown here comes from _GetPARA_VER, not from
                    ' the entry, and it is always written whatever Reflesh is.
                    RefleshListView(7, _GetPARA_VER, True)
                    _SysData.PARA_VER = _GetPARA_VER
                    Exit Select
                Case "PNO_COMP_VER"
                    RefleshListView(8, CommType.AdrList(i).Data, Reflesh)
                    _SysData.COMP_VER = CommType.AdrList(i).Data
                    '共通仕様書Verセット
                    _YS_COMP_VER = CommType.AdrList(i).Data
                    Exit Select
                Case "PNO_CTL_1700"
                    ' On a silent pass, the current and maximum LD rows (11 and 12) are blanked so
                    ' that stale values do not stay on screen.
                    If Not Reflesh Then
                        RefleshListView(11, "", True)
                        RefleshListView(12, "", True)
                    End If
                    '20151001 チャマ管理対応
                    If _SysData.Model = YSSAddin.IYSS_Host.YS_Model.YS1020 Or _SysData.Model = YSSAddin.IYSS_Host.YS_Model.YS1050 Then
                        _SysData.ContMode = CommType.AdrList(i).nData
                        Reflesh_CTL1700(_SysData, Reflesh)
                        '2017/04/20 YS1050 R/W区間 チャマ対応
                        '若干強引だが、モード変更を認証パスワード書き込みの前に行う
                        '## 2018/04/16 YS1050 ペアリング NVRAM対応 Mod Start
                        If OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_DOWNLOAD Or
                           OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_RW Or
                           OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_PRIVILEGE_SET Or
                           OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_PRIVILEGE_DEL Then
                            '## 2018/04/16 YS1050 ペアリング NVRAM対応 Mod End
                            'ダウンロード系の場合はパスワードを使う
                            UsePasswordCheckBox.Visible = False
                        Else
                            'u輸出日本の製版版及び代理店版の場合
                            If _mdi.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1020 And
                               _mdi.SystemData.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.CONTROLLER Then
                                ' Among non-password-write opens, only a YS1020 whose host-side
                                ' mode is CONTROLLER shows the password checkbox, and only for the
                                ' line view, PID test and diagnosis screens. In other cases its
                                ' visibility is left unchanged.
                                If Me.OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_LVIEW Then
                                    'ラインビュー画面の場合
                                    UsePasswordCheckBox.Visible = True
                                ElseIf Me.OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_TEST Then
                                    'PIDテスト画面の場合
                                    UsePasswordCheckBox.Visible = True
                                ElseIf Me.OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_DIAG Then
                                    UsePasswordCheckBox.Visible = True
                                End If
                            End If
                        End If
                    Else
                        _SysData.ContMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode
                        RefleshListView(9, "", True)
                    End If
                    '今現在つないでいる通信タイプと異なればコンフィグを再ロード
                    If _BeforeCTL <> _SysData.ContMode Then
                        If _BeforeCTL <> -1 Then '初回接続時は再接続しない
                            ButtonDisconnect.PerformClick()
                            ' Clearing _USE_COMP_VER before reconnecting makes the component
                            ' version be chosen again. flg_AfterDownload then tells
                            ' CheckCommWindowOpen to skip one parameter-version check.
                            _USE_COMP_VER = String.Empty
                            ButtonConnect.PerformClick()
                            flg_AfterDownload = True
                            _BeforeCTL = _SysData.ContMode
                            RefleshListView(10, "", True)
                            ' Returning here drops all entries after PNO_CTL_1700 in this reply,
                            ' so any values that follow are only picked up on a later read.
                            Exit Sub
                        Else
                            ' On the first reply, the program type display is set, the TEST
                            ' buttons follow CONTROLLER mode, and the LD maximum is reset so that
                            ' RefleshMax_LDMAX starts a new peak.
                            Reflesh_PRGTYPE(_SysData)
                            If _SysData.ContMode = YSSAddin.IYSS_Host.ControllerModes.CONTROLLER Then
                                ButtonTEST1.Enabled = True
                                ButtonTEST2.Enabled = True
                            Else
                                ButtonTEST1.Enabled = False
                                ButtonTEST2.Enabled = False
                            End If
                            _MaxLDMax = 0
                        End If
                    End If
                    _BeforeCTL = _SysData.ContMode
                Case "PNO_LDMAX"
                    ' The current LD value appears only in CONTROLLER mode, but the peak is
                    ' tracked in every mode. For example, a raw value of 523 is shown as "52.3%".
                    If _SysData.ContMode = YSSAddin.IYSS_Host.ControllerModes.CONTROLLER Then
                        RefleshListView(11, FormatNumeric(CommType.AdrList(i).nData, 1) & "%", Reflesh)
                    End If
                    RefleshMax_LDMAX(CommType.AdrList(i).nData, Reflesh)
                    Exit Select
                Case "PNO_SYS_ALM_USERPROG"
                    SetAlarm(ALMType.PROG, CommType.AdrList(i).nData)
                    Exit Select
                Case "PNO_SYS_ALM_OVER"
                    SetAlarm(ALMType.OVER, CommType.AdrList(i).nData)
                    Exit Select
                Case "PNO_SYS_ALM_CALC"
                    SetAlarm(ALMType.CALC, CommType.AdrList(i).nData)
                    Exit Select
                Case "PNO_PROG"
                    _SysData.UserprgName = CommType.AdrList(i).Data
                    Exit Select
                Case "PNO_RSDISP"
                    _RSDISP = CommType.AdrList(i).nData
                    Reflesh_RSDISP()
                    Exit Select
                Case "PNO_COMWR"
                    _COMWR = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_ETRWR"
                    _ETRWR = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_LCID"
                    _LCID = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_CSA"
                    _SysData.CSA = CommType.AdrList(i).nData
                    Exit Select
                Case "PNO_SERL2"
                    If String.IsNullOrEmpty(_SysData.SerialNumber) Then
                        ' The serial number is built from this entry and the one before it, so
                        ' PNO_SERL2 must never be the first entry. It is set only once, while
                        ' SerialNumber is still empty.
                        _SysData.SerialNumber = Trim(CommType.AdrList(i - 1).Data & CommType.AdrList(i).Data)
                    End If
                    Exit Select
                Case Else
                    Exit Select
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Looks up the display text for a raw selection value. For example, nData 2 with three choices
    ''' returns the third text, while nData 5 or -1 returns the number itself as text ("5", "-1").
    ''' </summary>
    Private Function GetSelectionString(ByVal KeyName As String, ByVal nData As Integer, ByVal USE_PARA_VER As String) As String
        Dim ar() As String
        ar = Mdi.GetParaSelectionByName(KeyName, USE_PARA_VER)
        If (nData >= 0 And nData <= UBound(ar)) Then
            Return ar(nData)
        Else
            Return nData.ToString()
        End If
    End Function

    ''' <summary>
    ''' Maps _RSDISP to the status label. RUN uses the form's own background with black text; STOP,
    ''' TEST1 and TEST2 use white text on red. Any other value leaves the label empty on red.
    ''' </summary>
    Private Sub Reflesh_RSDISP()
        Dim StatusString As String = ""
        Dim bc As Color = Color.Red
        Dim fc As Color = Color.White

        Select Case _RSDISP
            Case 0 '0:RUN
                StatusString = "RUN"
                bc = Me.BackColor
                fc = Color.Black
            Case 1 '1:STOP
                StatusString = "STOP"
            Case 2 '2:TEST1
                StatusString = "TEST1"
            Case 3 '3:TEST2
                StatusString = "TEST2"
        End Select
        With Me.LabelRSDISP
            .Text = StatusString
            .BackColor = bc
            .ForeColor = fc
        End With
    End Sub

    '「基本コード」をブランクにしない対応
    '他処理から呼ばれる場合もあるので、パラメータ導入
    Private Sub DispBasicCode(Optional ByVal Reflesh As Boolean = True)
        ' Row 2 shows _INF's Usage, Type and Power joined with no separator, for example 1, 2 and
        ' 3 become "123". It reads _INF, not _SysData, so the PNO_TYPE entry that calls this has
        ' not yet changed what it shows.
        Dim Value As String = _INF.Usage.ToString & _INF.Type.ToString & _INF.Power.ToString
        RefleshListView(2, Value, Reflesh)
    End Sub

    ''' <summary>
    ''' When enabling, the TEST buttons are enabled only for Model value 1 in CONTROLLER mode.
    ''' Disabling affects only the group box.
    ''' </summary>
    Private Sub EnabledController_Status(ByVal Enabled As Boolean)
        Me.GroupBoxController_Status.Enabled = Enabled
        If Enabled = True Then
            Me.ButtonTEST1.Enabled = (_SysData.Model = 1) And (_SysData.ContMode = YSSAddin.IYSS_Host.ControllerModes.CONTROLLER)
            Me.ButtonTEST2.Enabled = (_SysData.Model = 1) And (_SysData.ContMode = YSSAddin.IYSS_Host.ControllerModes.CONTROLLER)
        End If
    End Sub

    Private Sub Enabled_ExecButton(ByVal Enabled As Boolean)
        ' The execute button and the password checkbox are always enabled or disabled together.
        Me.ButtonExec.Enabled = Enabled
        Me.UsePasswordCheckBox.Enabled = Enabled
    End Sub

    ''' <summary>
    ''' Row is a direct index into ListView1.Items, and the value goes into the second column. Calls
    ''' with Reflesh False do nothing.
    ''' </summary>
    Private Sub RefleshListView(ByVal Row As Integer, ByVal Value As String, Optional ByVal Reflesh As Boolean = True)
        If Reflesh = False Then Exit Sub
        ListView1.Items(Row).SubItems(1).Text = Value
    End Sub

    ''' <summary>
    ''' Adds an empty second column to items that have only one, so that RefleshListView's
    ''' SubItems(1) exists; it must run before any row is written.
    ''' </summary>
    Private Sub InitListView()
        For i As Integer = 0 To ListView1.Items.Count - 1
            If ListView1.Items(i).SubItems.Count = 1 Then ListView1.Items(i).SubItems.Add("")
        Next
    End Sub
    '最大LD電流の再表示
    Private Sub RefleshMax_LDMAX(ByVal Data As Integer, Optional ByVal Reflesh As Boolean = True)
        ' Keeps the highest LD value seen in _MaxLDMax and rewrites row 12 only when a new peak
        ' arrives. For example, after 0, a value of 523 shows "52.3%", and a later 400 changes
        ' nothing. Calls with Reflesh False do not update the peak either.
        If Reflesh = False Then Exit Sub
        If _MaxLDMax < Data Then
            _MaxLDMax = Data
            RefleshListView(12, FormatNumeric(_MaxLDMax, 1) & "%", Reflesh)
        End If
    End Sub

    ''' <summary>
    ''' 1532以降パスワードの仕様変更により、認証状態管理スタック変更
    ''' </summary>
    ''' <param name="CommType">[INPUT]コマンドオブジェクト</param>
    ''' <returns>[True]通信可/[False]通信不可</returns>
    ''' <remarks>
    '''  [通信可否となるケース]
    '''   1. パスワード書き込みOKでアクセスしてきた場合    
    ''' </remarks>
    Private Function CheckCommWindowOpen(CommType As CommType) As Boolean
        ' First maps the open type to a component-version mode, with -1 for types not listed. Then
        ' it checks, in order: parameter version, component version, special specification and the
        ' writing flag. The first check that fails returns False.
        Select Case _OpenType
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_LVIEW
                COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.LVIEW_MODE
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_AGING
                COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.AGING_MODE
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_BURN_IN_TEST
                COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.BURN_IN_TEST_MODE
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_TEST,
                 YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_DIAG
                COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.PIDTEST_MODE
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_CONTROLLER_RW_READ,
                 YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_CONTROLLER_RW_WRITE
                COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.CONTROLLER_MODE
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_VIEW_SIM
                COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.SIM_VIEW_MODE
            Case Else
                COMP_VERMode = -1
        End Select
        '空のパスワードで通信してきた時点でエラー
        If String.IsNullOrEmpty(_GetPARA_VER) Then
            MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)
            Return False
        End If
        '接続可能なパスワードの場合
        If PARA_VERMode <> -1 Then
            ' An upload of controller mode is turned into a controller-type download and skips the
            ' parameter-version check.
            If _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.CONTMODE_UPLOAD Then
                _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.CNTRTYPE_DOWNLOAD
            Else
                If Not flg_AfterDownload Then
                    If Not Mdi.PARA_VERCheck(_SysData.PARA_VER, PARA_VERMode, USE_PARA_VER) Then Return False
                Else
                    flg_AfterDownload = False
                End If
            End If
        End If
        _ModuleXMLPath = ""
        Select Case COMP_VERMode
            Case YSSAddin.IYSS_Host.COMP_VERMode.AGING_MODE _
                , YSSAddin.IYSS_Host.COMP_VERMode.BURN_IN_TEST_MODE _
                , YSSAddin.IYSS_Host.COMP_VERMode.CONTROLLER_MODE _
                , YSSAddin.IYSS_Host.COMP_VERMode.SIM_VIEW_MODE _
                , YSSAddin.IYSS_Host.COMP_VERMode.LVIEW_MODE _
                , YSSAddin.IYSS_Host.COMP_VERMode.PIDTEST_MODE
                _ModuleXMLPath = ""
                ' The reply must contain PNO_MODEL, PNO_CTL_1700 and PNO_COMP_VER, because
                ' GetIndex returns -1 for a missing key and that index is then used directly. Open
                ' types mapped to -1 skip this check.
                If Not Mdi.COMP_VERCheck(CommType.AdrList(GetIndex(CommType, "PNO_MODEL")).nData, CommType.AdrList(GetIndex(CommType, "PNO_CTL_1700")).nData, CommType.AdrList(GetIndex(CommType, "PNO_COMP_VER")).Data, COMP_VERMode, _ModuleXMLPath, _USE_COMP_VER, "") Then Return False
        End Select
        '標準仕様でない場合、認証する
        If CommType.AdrList(GetIndex(CommType, "PNO_TOKU")).nData = 1 Then
            If MsgBox(My.Resources.MSG_Q_TOKUTYU, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Me.Text) <> MsgBoxResult.Yes Then Return False
        End If
        'USE系セット等の書き込みアラームチェック
        If Not Check_YSSWRITING(CommType) Then Return False
        Return True
    End Function

    ''' <summary>
    ''' When PNO_YSSWRITING is 1, shows one of two messages: the check message for password write,
    ''' read/write and privilege opens, and the plain writing message for all others. It returns
    ''' True on every path, so the message only informs the user and never blocks the connection.
    ''' </summary>
    Private Function Check_YSSWRITING(ByVal CommType As CommType) As Boolean

        If CommType.AdrList(GetIndex(CommType, "PNO_YSSWRITING")).nData = 1 Then
            If OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_DOWNLOAD Or _
               OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_RW Or _
               OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_PRIVILEGE_SET Or _
               OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_PRIVILEGE_DEL Then
                MsgBox(My.Resources.MSG_ERR_YSSWRITING_CHECK, MsgBoxStyle.Information, Me.Text)

            Else
                MsgBox(My.Resources.MSG_ERR_YSSWRITING, MsgBoxStyle.Information, Me.Text)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns the index of the first entry whose KeyName exactly matches (case-sensitive), or -1
    ''' if none does.
    ''' </summary>
    Private Function GetIndex(ByVal CommType As CommType, ByVal KeyName As String) As Integer
        For i As Integer = 0 To CommType.AdrList.Length - 1
            If CommType.AdrList(i).KeyName.Equals(KeyName) Then Return i
        Next
        Return -1
    End Function

    'Intデータを文字列に変換して返す
    Private Function GetCommStringdata(ByVal CommType As CommType, ByVal KeyName As String) As String
        ' Joins the decoded characters of the first run of consecutive entries with the matching
        ' key. The loop stops at the first other key after some text has been collected. Entries
        ' that decode to empty text do not start the run. The result is cut at the first NUL
        ' character and trailing spaces are trimmed.
        Dim Data As String = ""
        Dim pos As Integer = 0
        For i As Integer = 0 To CommType.AdrList.Length - 1
            If CommType.AdrList(i).KeyName.Equals(KeyName) Then
                Data = Data & ExchangeIntDataToString(CommType.AdrList(i).nData)
            Else
                If Not String.IsNullOrEmpty(Data) Then Exit For
            End If
        Next
        pos = InStr(Data, Chr(0))
        If (pos > 0) Then
            Data = Data.Substring(0, pos - 1)
        End If
        Return Data.TrimEnd()
    End Function

    Private Function ExchangeIntDataToString(ByVal Int32Data As Integer) As String
        Dim Data(3) As Byte
        Dim strData As String = ""
        ' Zero and negative values give empty text, so a word whose top bit is set produces
        ' nothing.
        If Int32Data <= 0 Then Return ""
        ' The array slots are filled out of order, but the characters are returned from the most
        ' significant byte down. For example, &H41424344 gives "ABCD".
        Data(2) = (Int32Data And &HFF000000) >> 24
        Data(3) = (Int32Data And &HFF0000) >> 16
        Data(0) = (Int32Data And &HFF00) >> 8
        Data(1) = (Int32Data And &HFF)
        Return Chr(Data(2)) & Chr(Data(3)) & Chr(Data(0)) & Chr(Data(1))
    End Function

    Private Function GetHexbyteString(ByVal Data As Integer, ByVal Pos As Integer) As Integer
        ' Formats Data as hexadecimal, pads it to at least four digits and parses the single digit
        ' at Pos (0 is leftmost). For example, &H1A3 becomes "01A3", and Pos 2 returns 10. For
        ' values over four hex digits, Pos counts from the left of the longer string.
        Return Integer.Parse(Hex(Data).PadLeft(4, Char.Parse("0")).Substring(Pos, 1), System.Globalization.NumberStyles.HexNumber)
    End Function

    Private Sub SetControlEnabled(ByVal bONLine As Boolean)
        ' The radio selection follows the stored communication type, and only the matching group
        ' box is enabled. The Front case also disables the Front radio button, and the RS485 case
        ' enables the RS485 one. Types not listed change nothing.
        Select Case (_CommSet.CommType)
            Case YSSAddin.IYSS_Host.CommunicationType.Front
                Me.RadioButtonFront.Checked = True
                Me.RadioButtonFront.Enabled = False
                Me.GroupBoxFront.Enabled = True
                Me.GroupBoxRS485.Enabled = False
                Me.RadioButtonRS485.Enabled = False
                Me.GroupBoxEthernet.Enabled = False
            Case YSSAddin.IYSS_Host.CommunicationType.RS485
                Me.RadioButtonRS485.Checked = True
                Me.GroupBoxFront.Enabled = False
                Me.GroupBoxRS485.Enabled = True
                Me.RadioButtonRS485.Enabled = True
                Me.GroupBoxEthernet.Enabled = False
            Case YSSAddin.IYSS_Host.CommunicationType.Ethernet
                Me.RadioButtonEthernet.Checked = True
                Me.GroupBoxFront.Enabled = False
                Me.GroupBoxRS485.Enabled = False
                Me.RadioButtonRS485.Enabled = False
                Me.GroupBoxEthernet.Enabled = True
        End Select
    End Sub

    Private Function FormatNumeric(ByVal Data As Integer, ByVal DP As Integer) As String
        Dim strF As String = ""
        ' DP chooses both the divisor and the number of decimals. For example, Data 1234 with DP 1
        ' is 1234 / 10 = 123.4, shown as "123.4", and with DP 2 it is "12.34". Only DP from 0 to
        ' 10 selects a pattern.
        Dim uv As Integer = CInt(10 ^ DP)
        Select Case DP
            Case 0
                strF = "0"
            Case 1
                strF = "0.0"
            Case 2
                strF = "0.00"
            Case 3
                strF = "0.000"
            Case 4
                strF = "0.0000"
            Case 5
                strF = "0.00000"
            Case 6
                strF = "0.000000"
            Case 7
                strF = "0.0000000"
            Case 8
                strF = "0.00000000"
            Case 9
                strF = "0.000000000"
            Case 10
                strF = "0.0000000000"
        End Select
        Return Format(Data / uv, strF)
    End Function

    Friend Sub Communication_Progress()
        ' Friend entry point so that code outside this form can advance its progress bar during
        ' communication.
        RefleshProgressBar()
    End Sub
    ''' <summary>
    '''  通信中以外は接続ボタンを有効にする
    ''' </summary>
    ''' <param name="bCommnicating">[Input]通信中の場合、True　通信中以外で、未通信の場合、False</param> 
    ''' <remarks></remarks>
    Private Sub SetCommControlEnabled(ByVal bCommnicating As Boolean)
        ' The port radio buttons are locked while communicating or while the host's monitor is
        ' running. The connect and disconnect buttons depend only on bCommnicating.
        Dim UseControl As Boolean = True  'プロパティ値

        If bCommnicating = True Then
            UseControl = False
        Else
            If Me.Mdi.IsExec_Monitor = True Then
                UseControl = False
            End If
        End If


        Select Case OpenType
                ' パスワードダウンロード時はフロントのみ接続可とする
                ' ライトオン後のオンラインダウンロード,ACモニタ常時使用可
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_DOWNLOAD,
                 YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_RW,
                 YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_PRIVILEGE_SET,
                 YSSAddin.IYSS_Host.CommunicationFormOopenType.PWD_PRIVILEGE_DEL
                ' Password-write, read/write and privilege opens allow only the Front port; RS485
                ' and Ethernet stay disabled even when idle.
                Me.RadioButtonFront.Enabled = UseControl
                Me.RadioButtonRS485.Enabled = False
                Me.RadioButtonEthernet.Enabled = False

            Case Else
                Me.RadioButtonFront.Enabled = UseControl
                Me.RadioButtonRS485.Enabled = UseControl
                Me.RadioButtonEthernet.Enabled = UseControl
        End Select

        Me.ButtonConnect.Enabled = Not bCommnicating
        Me.ButtonDisconnect.Enabled = bCommnicating
        '### 2011.10.03 コントローラ表示ステータス変更 Add Start ###
        If bCommnicating Then
            ' The two buttons are brought to the front in turn, so whichever one is usable is the
            ' one on top.
            Me.ButtonDisconnect.BringToFront()
        Else
            Me.ButtonConnect.BringToFront()
            ' Going offline resets the status icon, disables the controller status group and the
            ' execute controls, shows OFFLINE in row 0, clears the progress bar and restores the
            ' cursor.
            Mdi.SetCommStatusICON(Me.ToolStripStatusLabelStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_OFF)
            EnabledController_Status(False)
            Enabled_ExecButton(False)
            RefleshListView(0, My.Resources.OFFLINE, True)
            InitProgressBar()
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End If
        '### 2011.10.03 コントローラ表示ステータス変更 Add End ###
    End Sub

    '=======================================================================
    '機能：コントロールの有効化（無効化）
    '返り：
    '引数：        sender          ：処理オブジェクト（this）
    '      BYVAL   e               ：イベントオブジェクト
    '機能説明：コントロールの有効化（無効化）を設定する
    '           リソース上で初期設定してもC#とVBに違いがあり上手くいかないのでここで設定
    '備考：
    '=======================================================================
    Private Sub RadioButtonFront_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonFront.EnabledChanged
        ' A port's settings group is enabled only while its radio button is both enabled and
        ' checked. These handlers run when Enabled changes, not when Checked changes, so they keep
        ' the groups in step with SetCommControlEnabled.
        Dim bEnabled As Boolean = False
        If RadioButtonFront.Enabled = True And RadioButtonFront.Checked = True Then bEnabled = True
        Me.GroupBoxFront.Enabled = bEnabled
    End Sub
    Private Sub RadioButtonRS485_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonRS485.EnabledChanged
        Dim bEnabled As Boolean = False
        If RadioButtonRS485.Enabled = True And RadioButtonRS485.Checked = True Then bEnabled = True
        Me.GroupBoxRS485.Enabled = bEnabled
    End Sub
    Private Sub RadioButtonEthernet_EnabledChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonEthernet.EnabledChanged
        Dim bEnabled As Boolean = False
        If RadioButtonEthernet.Enabled = True And RadioButtonEthernet.Checked = True Then bEnabled = True
        Me.GroupBoxEthernet.Enabled = bEnabled
    End Sub

    Private Sub InitializeControl()
        '----------------
        'フロント
        '----------------
        Dim strPORT As String  'フロント／ PORT 
        ' Both the Front and RS485 port lists get the same serial port names, in the order the
        ' system reports them.
        For Each strPORT In My.Computer.Ports.SerialPortNames
            Me.ComboBoxFront_Serial.Items.Add(strPORT)
            Me.ComboBoxRS485_Serial.Items.Add(strPORT)
        Next

        Dim iCnt As Integer

        '------------------------
        'フロント／ STOP BIT 
        ''------------------------
        StopBit = Mdi.GetParaSelectionByName("PNO_STBIT", _USE_PARA_VER)
        For iCnt = 0 To StopBit.Length - 1
            Me.ComboBoxStop_Bit.Items.Add(StopBit(iCnt))

        Next

        '------------------------
        'フロント／ PARITY 
        ''------------------------
        Paritie = Mdi.GetParaSelectionByName("PNO_PAR", _USE_PARA_VER)
        For iCnt = 0 To Paritie.Length - 1
            Me.ComboBoxParity.Items.Add(Paritie(iCnt))
        Next

        '------------------------
        'フロント／ BOUD RATE 
        ''------------------------
        BaudRate = Mdi.GetParaSelectionByName("PNO_BPS", _USE_PARA_VER)
        For iCnt = 0 To BaudRate.Length - 1
            Me.ComboBoxBoud_Rate.Items.Add(BaudRate(iCnt))
        Next


        '------------------------
        'フロント／ DATA LENGTH 
        ''------------------------
        ' リソース文字化け対応
        ReDim DataLength(0)
        DataLength(0) = "8 bit"

        For iCnt = 0 To DataLength.Length - 1
            Me.ComboBoxData_Length.Items.Add(DataLength(iCnt))


        Next
        ComboBoxData_Length.Enabled = False

        '------------------------
        'RS45／ ADRESS 
        ''------------------------
        Dim DataAds As Double
        Dim Data16Ads As Double
        Dim iCntMax As Integer
        Dim iCntMin As Integer
        ' A return of 0 from the range lookup is taken as success, with DataAds as the upper bound
        ' and Data16Ads as the lower bound. For example, 1 to 99 fills 99 entries, "1" to "99". If
        ' the lookup returns anything else, Addresse keeps whatever it already held.
        If Mdi.GetParamRangeByName("PNO_ADRS", DataAds, Data16Ads, _USE_PARA_VER) = 0 Then
            iCntMax = DataAds
            iCntMin = Data16Ads
            ReDim Addresse(iCntMax - iCntMin)
            For iCnt = iCntMin To iCntMax
                Addresse(iCnt - iCntMin) = iCnt.ToString
            Next
        End If
        ' The same address list fills both the address combo box and the serial address combo box.
        For iCnt = 0 To Addresse.Length - 1
            Me.ComboBoxAddress.Items.Add(Addresse(iCnt))
            Me.ComboBoxSerialaddress.Items.Add(Addresse(iCnt))
        Next
        ' The RS display label and the status-strip texts start empty until the first reply or
        ' message is shown.
        LabelRSDISP.Text = ""

        ToolStripStatusWaitLabel.Text = ""
        ToolStripStatusLabelMsg.Text = ""
        ToolStripStatusLabelMsg.Margin = New Padding(5, 3, 0, 2)
    End Sub

End Class
