' Interprets each controller reply during a communication sequence, one step at a time. Every
' Recived_Exec_* function reads the step list and counter in _CommExecType(2), advances Index, and
' once Index passes the last step hands the collected MMData blocks to Mdi parsers, then either
' closes the form or calls SetExecAddress to chain into another upload. In that chain, an
' all-parameter upload continues into the event upload, and that can continue into a program
' upload. _OpenType decides what happens at the end of each sequence. Upload handlers return True
' to continue and False once the form closes; Recived_Exec_Download returns False to repeat a step
' and True when finished.
Imports YSSAddin
Partial Public Class CommunicationForm
    Inherits Form

    ''' <summary>
    ''' Runs once per received event-upload step and does nothing but advance Index until every
    ''' step's MMData is in. The final branch depends on _OpenType: copy and close, close only, or
    ''' switch to a program upload.
    ''' </summary>
    Private Function Recived_Exec_UploadEvent() As Boolean
        _CommExecType(2).Index += 1 'すぐにCommModeType加算

        ' With three modes, replies at Index 0 and 1 just return True, and the reply that raises
        ' Index to 3 triggers parsing.
        If _CommExecType(2).Index > _CommExecType(2)._CommMode.Length - 1 Then
            ' For MockEvent the event blocks are 1 and 2; otherwise they are 0 and 1. The
            ' first call passes True, the second False.
            If _OpenType = CommunicationFormOopenType.MockEvent Then
                '2012.12.11 追加
                Mdi.GetBinaryToEventData(_OpenType = CommunicationFormOopenType.MockEvent, True, _CommExecType(2)._CommMode(1).MMData, _USE_PARA_VER)
                Mdi.GetBinaryToEventData(_OpenType = CommunicationFormOopenType.MockEvent, False, _CommExecType(2)._CommMode(2).MMData, _USE_PARA_VER)
                '2012.12.11 追加ここまで
            Else
                Mdi.GetBinaryToEventData(_OpenType = CommunicationFormOopenType.MockEvent, True, _CommExecType(2)._CommMode(0).MMData, _USE_PARA_VER)
                Mdi.GetBinaryToEventData(_OpenType = CommunicationFormOopenType.MockEvent, False, _CommExecType(2)._CommMode(1).MMData, _USE_PARA_VER)
            End If

            '全アップロード中なら次の処理を行う
            If (_OpenType = CommunicationFormOopenType.Upload_AllParameter) _
                Or (_OpenType = CommunicationFormOopenType.Compare_Event) Then
                '進捗メッセージバー非表示
                InitProgressBar()

                'アップロードデータを本データにコピーして上書き
                If _OpenType = CommunicationFormOopenType.Upload_AllParameter Then
                    Mdi.Copy_TmpYSS_Data_to_YSS_Data(_OpenType)
                    '終了メッセージ表示
                    Dim TextConvCSV As String = My.Resources.MSG_UPLOAD_SUCCESS
                    MsgBox(TextConvCSV, MsgBoxStyle.Information, Me.Text)
                End If
                Mdi.CommFormDlgRet = DialogResult.OK
                'アップロードコマンドの画面を閉じる
                Close()
                Return False '次のプロトコルはない
                'プログラム
            ElseIf (_OpenType = CommunicationFormOopenType.MockEvent) Then
                _CTLRunCheck = False
                Close()
                Return False '次のプロトコルはない
            Else '個別アップロード内の通信処理終了
                ' An offline YSL or YSM controller also holds a user program, so the sequence is
                ' rebuilt for a text or module program upload instead of finishing. PRGType 0
                ' selects text and any other value selects module.
                If (_SysData.Model = YS_Model.YSL Or _SysData.Model = YS_Model.YSM) And (_SysData.ContMode = ControllerModes.Offline) Then
                    If _SysData.PRGType = 0 Then
                        _OpenType_All = CommunicationFormOopenType.Upload_TextProgram
                        SetExecAddress(_CommExecType(2), CommunicationFormOopenType.Upload_TextProgram)
                    Else
                        _OpenType_All = CommunicationFormOopenType.Upload_ModuleProgram
                        SetExecAddress(_CommExecType(2), CommunicationFormOopenType.Upload_ModuleProgram)
                    End If
                    ' The step list, addresses and progress bar are re-initialised for the new
                    ' protocol before True is returned, so the next reply is read against the
                    ' program-upload steps.
                    SetCommAdress(False, 2)
                    SetProgressBarSetting(_CommExecType(2))
                    Return True '次のプロトコルに進む
                Else
                    '進捗メッセージバー非表示
                    InitProgressBar()
                    'アップロードデータを本データにコピーして上書き
                    Mdi.Copy_TmpYSS_Data_to_YSS_Data(_OpenType)
                    '終了メッセージ表示
                    Dim TextConvCSV As String = My.Resources.MSG_UPLOAD_SUCCESS
                    MsgBox(TextConvCSV, MsgBoxStyle.Information, Me.Text)
                    'アップロードコマンドの画面を閉じる
                    Close()
                    Return False '次のプロトコルはない
                End If
            End If
        End If
        Return True '次のプロトコルに進む
    End Function

    ''' <summary>
    ''' Collects the user-program reply steps, checks the controller serial number, sizes the final
    ''' block from a length field, and on the last step rebuilds a 64 KB image that Mdi turns into
    ''' text or module program data. The function returns False when it stops early or after closing
    ''' the form.
    ''' </summary>
    Private Function Recived_Exec_Upload_Userprogram() As Boolean
        Dim rtn As Boolean
        Dim ErrFlag As Boolean = False
        Dim ret As Integer
        '残り時間セット
        RefleshProgressBar()

        'シリアル番号一致チェック（ProtcolはAllModuleProgram(MODE1)のみ）
        If _CommExecType(2).Index = 0 Then
            ' Step 0 stores the serial as entries 0 and 2 joined and trimmed, and step 1 compares
            ' it, so this order must hold.
            _serialnumber = Trim(_CommExecType(2)._CommMode(0).AdrList(0).Data & _CommExecType(2)._CommMode(0).AdrList(2).Data)
        ElseIf _CommExecType(2).Index = 1 Then
            If _SysData.SerialNumber <> _serialnumber Then
                '設定シリアル番号がCTL2000固有と一致しない場合
                Dim TextConvCSV As String
                TextConvCSV = My.Resources.MSG_E_DIFF_SERIALNUM.Replace("@CRLF@", vbCrLf)
                MsgBox(TextConvCSV, MsgBoxStyle.Exclamation)
                Me.lblExeMsg.Visible = False
                ' Setting Index to the array length marks the sequence finished before the
                ' disconnect is triggered; rtn is still False here.
                _CommExecType(2).Index = _CommExecType(2)._CommMode.Length
                Me.ButtonDisconnect.PerformClick()
                Return rtn
            End If
        End If

        ' Step 2 returns the byte count for step 3. A count of zero or less ends the sequence with
        ' ErrFlag set, so the block from step 3 is never copied.
        If _CommExecType(2).Index = 2 Then
            'アップロードデータのCRCバイト数
            ret = Mdi.GetInt16Data(_CommExecType(2)._CommMode(2).MMData, 0)
            If ret <= 0 Then
                '正常終了以外ならエラー終了
                _CommExecType(2).Index = _CommExecType(2)._CommMode.Length
                ErrFlag = True
            Else
                'CRCは厳密に４バイト単位
                ret = FlushROM_ByteCheck(ret)
                ' The size passed through FlushROM_ByteCheck becomes the read size of the next
                ' step, and the remaining-time estimate is recalculated from it.
                _CommExecType(2)._CommMode(_CommExecType(2).Index + 1).MMSize = ret
                'プログレスバー再設定
                ReCalc_ProgressBar(ret, _CommExecType(2)._CommMode(_CommExecType(2).Index + 1).CommFuncCode)
            End If
        End If

        _CommExecType(2).Index += 1 'すぐにCommModeType加算

        ' The error path above sets Index to the length, and the increment makes it length+1, so
        ' both normal and error endings reach this block.
        If _CommExecType(2).Index > _CommExecType(2)._CommMode.Length - 1 Then
            'すべてのデータを受信したので次の処理を行う
            Dim tmp As Byte()
            ' Blocks are placed at fixed offsets inside a 65536-byte buffer: block 1 at offset 4
            ' and block 3 at offset 19746. ConstrainedCopy throws if a block does not fit.
            ReDim tmp(65535) '64KB固定
            ' Byte 45 of block 1 chooses the program kind read below: 0 is text, anything else is
            ' module.
            Dim SetmodFlag As Integer = _CommExecType(2)._CommMode(1).MMData(45) '//setmod格納第一バイト-----(46番目)

            '設定・演算ページの読み込み
            Array.ConstrainedCopy(_CommExecType(2)._CommMode(1).MMData, 0, tmp, 4, _CommExecType(2)._CommMode(1).MMData.Length)
            If ErrFlag = False Then
                '小パラメーターの読み込み
                Array.ConstrainedCopy(_CommExecType(2)._CommMode(3).MMData, 0, tmp, 19746, _CommExecType(2)._CommMode(3).MMData.Length)
            End If

            Dim TextList() As String = Nothing
            Dim Kind As ProgramKind = ProgramKind.Moduleprogram

            ' Module definitions are reloaded only when a module XML path was given.
            If String.IsNullOrEmpty(_ModuleXMLPath) = False Then
                Mdi.ReadYSModules(_ModuleXMLPath)
            End If
            _SysData.UserprogramPassword = _UserProgramPassword
            If SetmodFlag = 0 Then
                'テキストプログラムの読み込み
                Mdi.GetBinaryToTextdata(tmp, _SysData.IsLowLevelPassword, _SysData.UserprogramPassword, TextList)
                Kind = ProgramKind.Textprogram
            Else
                'モジュールの読み込み
                Mdi.GetBinaryToModuledata(tmp, _SysData.IsLowLevelPassword, _SysData.UserprogramPassword)
                'モジュールプログラムをテキスト化
                If _OpenType <> CommunicationFormOopenType.Compare_Program Then
                    ' The module program is turned into a single text entry so it can go through
                    ' the same compile check. For Compare_Program, TextList stays Nothing and the
                    ' check below is skipped.
                    ReDim TextList(0)
                    Dim ret1 As String = Mdi.CreateModuleTextProgram(_USE_PARA_VER, _USE_COMP_VER, False)
                    TextList(0) = ret1
                End If
            End If
            ' For Compare_Program, the compile check, data copy and success message are all
            ' skipped, and only CommFormDlgRet is set to OK.
            If _OpenType <> CommunicationFormOopenType.Compare_Program Then
                Dim DoCompile As Boolean = False 'False=コンパイルした事なし
                Mdi.TextProgramDataCompileCheck(TextList, False, DoCompile, Kind, _USE_COMP_VER)
                ' When the check reports DoCompile as True, the upload is abandoned. The form
                ' disconnects and returns without copying the uploaded data.
                If DoCompile = True Then
                    Dim TextConvCSV As String
                    'コンパイル異常なのでアップロードもキャンセル
                    TextConvCSV = My.Resources.MSG_E_DONTCOMPILE_UPLOAD.Replace("@COMP_VER@", _YS_COMP_VER)
                    TextConvCSV = TextConvCSV.Replace("@CRLF@", vbCrLf)
                    MsgBox(TextConvCSV, MsgBoxStyle.Information)
                    Me.lblExeMsg.Visible = False
                    Me.ButtonDisconnect.PerformClick()
                    Return rtn
                End If
            End If

            If _OpenType = CommunicationFormOopenType.Monitor_Module Then 'アップロードコマンド内の通信処理終了
                _CTLRunCheck = False
                ' For Monitor_Module the module editor is opened instead of copying data,
                ' and only this form closes.
                Mdi.ShowModuleProgramForm(ModuleWindowType.ModuleMonitorWindow, _USE_PARA_VER, _USE_COMP_VER, _RSDISP, _ModuleXMLPath)
            Else
                '進捗メッセージバー非表示
                InitProgressBar()
                'アップロードデータを本データにコピーして上書き
                If _OpenType <> CommunicationFormOopenType.Compare_Program Then
                    Mdi.Copy_TmpYSS_Data_to_YSS_Data(_OpenType)
                    '終了メッセージ表示
                    Dim TextConvCSV As String = My.Resources.MSG_UPLOAD_SUCCESS
                    MsgBox(TextConvCSV, MsgBoxStyle.Information, Me.Text)
                Else
                    Mdi.CommFormDlgRet = DialogResult.OK
                End If
            End If


            'プログラムエディタはOpenしたまま
            'アップロードコマンド内の通信処理終了
            Close()
            Return False
        End If

        Return True '次のプロトコルに進む
    End Function

    ''' <summary>
    ''' Steps through a parameter upload whose last four steps have fixed roles: step Length-4 sizes
    ''' the first data block, step Length-3 needs no handling, step Length-2 sizes the last block,
    ''' and step Length-1 assembles and parses everything. Any earlier index just advances.
    ''' </summary>
    Private Function Recived_Exec_UploadParameter() As Boolean

        Dim Index As Integer
        Dim size As Integer = 0
        Dim RcvData As Byte()
        Index = _CommExecType(2).Index

        Select Case Index
            ' If the size is 40 after rounding and the start of step Index+1 is S, then step
            ' Index+2 starts at S+40 and step Index+3 starts at S+42.
            Case _CommExecType(2)._CommMode.Length - 4

                'アップロードデータのCRCバイト数
                size = Mdi.GetInt16Data(_CommExecType(2)._CommMode(Index).MMData, 0)
                If size >= 0 Then
                    size = FlushROM_ByteCheck(size)
                    _CommExecType(2)._CommMode(Index + 1).MMSize = size
                    _CommExecType(2)._CommMode(Index + 2).MMStartAdr = _CommExecType(2)._CommMode(_CommExecType(2).Index + 1).MMStartAdr + size
                    _CommExecType(2)._CommMode(Index + 3).MMStartAdr = _CommExecType(2)._CommMode(_CommExecType(2).Index + 2).MMStartAdr + 2
                Else
                    ' A negative length ends the sequence at once, and the data received so far is
                    ' parsed by mfnc_UploadParameterData.
                    _CommExecType(2).Index = _CommExecType(2)._CommMode.Length
                    Return mfnc_UploadParameterData(_CommExecType(2))
                End If


            Case _CommExecType(2)._CommMode.Length - 3

            Case _CommExecType(2)._CommMode.Length - 2

                'アップロードデータのCRCバイト数
                size = Mdi.GetInt16Data(_CommExecType(2)._CommMode(Index).MMData, 0)
                size = FlushROM_ByteCheck(size)
                _CommExecType(2)._CommMode(Index + 1).MMSize = size

            ' The copies use fixed blocks 1 to 4, which match the four tail steps only when the
            ' step list has five modes.
            Case _CommExecType(2)._CommMode.Length - 1

                'データシート読み込み
                ReDim RcvData(65535) '64KB固定
                Array.ConstrainedCopy(_CommExecType(2)._CommMode(1).MMData, 0, RcvData, 64, _CommExecType(2)._CommMode(1).MMData.Length)
                Array.ConstrainedCopy(_CommExecType(2)._CommMode(2).MMData, 0, RcvData, 66, _CommExecType(2)._CommMode(2).MMData.Length)
                ' Blocks 3 and 4 are placed by their start address minus 2359296, so a block
                ' starting at 2359296+N lands at byte N of the buffer.
                Array.ConstrainedCopy(_CommExecType(2)._CommMode(3).MMData, 0, RcvData, _CommExecType(2)._CommMode(3).MMStartAdr - 2359296, _CommExecType(2)._CommMode(3).MMData.Length)
                Array.ConstrainedCopy(_CommExecType(2)._CommMode(4).MMData, 0, RcvData, _CommExecType(2)._CommMode(4).MMStartAdr - 2359296, _CommExecType(2)._CommMode(4).MMData.Length)
                Mdi.GetBinaryToDataSheetData(RcvData)

                _CommExecType(2).Index = _CommExecType(2)._CommMode.Length
                Return mfnc_UploadParameterData(_CommExecType(2))
        End Select

        _CommExecType(2).Index += 1
        Return True '次のプロトコル
    End Function

    'パラメータアップロード時のデータ転送・解析
    Private Function mfnc_UploadParameterData(ByRef CommExecType As CommExecType) As Boolean
        ' Called when every parameter step has been received. What happens next depends on
        ' _OpenType: chain into the event upload, write back for a comparison, or copy the data
        ' and close.
        Select Case _OpenType
            Case CommunicationFormOopenType.Upload_AllParameter
                'アップロードデータの解析のみ実行
                _SysData.COMP_VER = _USE_COMP_VER
                _SysData.PARA_VER = _USE_PARA_VER
                ' The False argument parses into the temporary data. The copy to the main data
                ' happens later, when the event upload finishes.
                Mdi.GetBinaryToSystemdata(_SysData, _USE_PARA_VER, _USE_COMP_VER, False)
                Mdi.GetBinaryToParameterData(CommExecType._CommMode(0).AdrList, _USE_PARA_VER, False)
                '次の処理を設定し、処理を継続
                _OpenType_All = CommunicationFormOopenType.Upload_Event
                ' Returning True after re-pointing the step list keeps communication going with
                ' the event upload, which Recived_Exec_UploadEvent handles.
                SetExecAddress(CommExecType, CommunicationFormOopenType.Upload_Event)
                SetProgressBarSetting(CommExecType)

            Case CommunicationFormOopenType.Compare_Parameter
                'アップロードした内容を元の_SysDataに上書
                Mdi.GetBinaryToSystemdata(_SysData, _USE_PARA_VER, _USE_COMP_VER, True)
                ' In the compare case, the True argument parses directly over _SysData, as the
                ' comment above says.
                Mdi.GetBinaryToParameterData(CommExecType._CommMode(0).AdrList, _USE_PARA_VER, True)
                StopCommCycle()
                _CTLRunCheck = False
                Mdi.CommFormDlgRet = DialogResult.OK   'イベントから呼ばれた

                lblExeMsg.Visible = False
                'アップロードコマンドの画面を閉じる
                Close()
                Return False '次のプロトコルはない

            Case Else
                ' Other open types reach this branch too. Parameter parsing, the data copy and the
                ' success message all apply only to Upload_Parameter, while the progress bar reset
                ' and the close apply to all of them.
                If _OpenType = CommunicationFormOopenType.Upload_Parameter Then
                    Mdi.GetBinaryToParameterData(CommExecType._CommMode(0).AdrList, _USE_PARA_VER, False)
                End If
                '進捗メッセージバー非表示
                InitProgressBar()

                'アップロードデータを本データにコピーして上書き
                If _OpenType = CommunicationFormOopenType.Upload_Parameter Then
                    Mdi.Copy_TmpYSS_Data_to_YSS_Data(_OpenType)
                    '終了メッセージ表示
                    Dim TextConvCSV As String = My.Resources.MSG_UPLOAD_SUCCESS
                    MsgBox(TextConvCSV, MsgBoxStyle.Information, Me.Text)
                End If

                lblExeMsg.Visible = False
                'アップロードコマンドの画面を閉じる
                Close()
                Return False '次のプロトコルはない
        End Select
        Return True '次のプロトコルに進む
    End Function

    ''' <summary>
    ''' Advances the download sequence according to the function code of the current step. A flash
    ''' erase or copy step that is still in progress leaves Index unchanged, so the same step is
    ''' sent again.
    ''' </summary>
    Private Function Recived_Exec_Download() As Boolean
        Dim Index As Integer
        Dim SelMod As YS_Model
        Index = _CommExecType(2).Index
        RefleshProgressBar()    '残り時間セット

        Select Case _CommExecType(2)._CommMode(Index).CommFuncCode
            Case CommFuncCode.SGET_RANDOM
                'シーケンサオールRom消去
                If _CommExecType(2)._CommMode(Index).AdrList(0).KeyName.Equals("PNO_FLERASE") Or _CommExecType(2)._CommMode(Index).AdrList(0).KeyName.Equals("PNO_FLCOPY") Then
                    ' Index moves on only when Check_FrashROM_EraseCopy returns True for the value
                    ' read back; otherwise the step is polled again.
                    If Check_FrashROM_EraseCopy(_CommExecType(2)._CommMode(Index).AdrList(0).nData) = True Then _CommExecType(2).Index += 1
                Else
                    _CommExecType(2).Index += 1
                End If
            Case CommFuncCode.SSET_RANDOM
                'PNO_CTL_1700の書き込みならば15秒待つ
                If _CommExecType(2)._CommMode(Index).AdrList(0).KeyName.Equals("PNO_CTL_1700") Then StartTimerWait(15000, CommTypes.ExecButton)

                ' The advance happens even while the 15000 ms wait timer runs, so the next step is
                ' chosen now.
                _CommExecType(2).Index += 1
                Index = _CommExecType(2).Index

                '次の送信内容がPNO_CTL_1700の場合、条件によりスキップする
                If Index <= _CommExecType(2)._CommMode.Length - 1 Then
                    ' The guard on the line above stops this lookahead from reading past the end
                    ' of the list.
                    If _CommExecType(2)._CommMode(Index).AdrList(0).KeyName.Equals("PNO_CTL_1700") Then
                        SelMod = Mdi.SystemData.Model
                        ' A following PNO_CTL_1700 write is skipped for models other than YSL and
                        ' YSM. It is also skipped when the target controller mode already equals
                        ' the one in Mdi.SystemData.
                        If SelMod <> YS_Model.YSL And SelMod <> YS_Model.YSM Then
                            _CommExecType(2).Index += 1
                        ElseIf _SysData.ContMode = Mdi.SystemData.ControllerMode Then
                            _CommExecType(2).Index += 1
                        End If
                    End If
                End If

            Case Else
                _CommExecType(2).Index += 1
        End Select

        ' Download2 runs only once every step has been sent, and _Downloading is cleared
        ' afterwards.
        If _CommExecType(2).Index > _CommExecType(2)._CommMode.Length - 1 Then
            Me.lblExeMsg.Visible = False
            Download2()
            _Downloading = False
            Return True '次のプロトコルに進む
        End If
        Return False '再度ダウンロード処理を実行
    End Function

    ''' <summary>
    ''' Index is set past the end of the step list so the sequence counts as finished.
    ''' </summary>
    Private Function Recived_Exec_YS1000Initialize() As Boolean
        _CommExecType(2).Index = _CommExecType(2)._CommMode.Length + 1
        Return False
    End Function

    ''' <summary>
    ''' Builds a YSInfo record from the online-check replies, one field group per step. It then
    ''' hands YSInfo, the comm settings, the parameter version and the newest check date to
    ''' pluginCHK and exits. Any exception returns False.
    ''' </summary>
    Private Function Recived_Exec_Check() As Boolean

        Dim Youbi As Integer = -1
        Dim Index As Integer = _CommExecType(2).Index

        Try
            If IsNothing(YSInfo) Then
                YSInfo = New YSSAddin.ILANNOMEX.YSInfo
            End If

            RefleshProgressBar()    '残り時間セット

            Select Case Index
                Case 0 'コントローラ返答
                    'すでにReceivedCmd()で処理ワークを確保する等の処理を行っているため追加処理なし
                Case 1 'mfncErrChk_Command_ACK()　オンラインチェック開始通知
                    'すでにReceivedCmd()で処理ワークを確保する等の処理を行っているため追加処理なし
                Case 2
                    'JOHO(オンラインチェックの情報)
                    '一部を取り出し、他は保留
                    Dim rcv As Byte()
                    rcv = _CommExecType(2)._CommMode(Index).MMData

                    ' Youbi is filled by ConfirmCheck and later decides whether the check may
                    ' start.
                    If ConfirmCheck(rcv, YSInfo, Youbi) = False Then
                        HouseFirstCheckHedder(YSInfo, Youbi, True, False)
                    Else
                        _mdi.pluginCHK.CheckCommCustomName(YSInfo.Custom, False, Me.Text)
                    End If

                    NewCheckDate = SearchNewCheckDate(rcv)

                    If CheckStartCheck(Youbi) = False Then

                        Dim TextConvCSV As String
                        TextConvCSV = My.Resources.MSG_CHECK_STOP
                        MsgBox(TextConvCSV, MsgBoxStyle.Information, Me.Text)

                        ' Index is set past the end and the function returns False before the
                        ' shared increment below.
                        _CommExecType(2).Index = _CommExecType(2)._CommMode.Length + 1
                        ExitCommWindow()

                        Return False

                    End If

                Case 3
                    'IDDT

                    '◆モデルコード
                    YSInfo.Model = CType(_INF.ModelCode, YS_Model)

                ' The communication code maps 0 to 5 onto two fields: COMM1 is the code modulo 3,
                ' and COMM2 is 1 for codes 3 and above. For example, 4 gives COMM1 1 and COMM2 1.
                ' Codes outside 0 to 5 leave COMM1 unchanged.
                Case 4
                    'SCRD

                    '◆スロットカード
                    YSInfo.SCard = _INF.SCard

                    '◆通信仕様
                    If _INF.Comm = 0 Or _INF.Comm = 3 Then
                        YSInfo.COMM1 = 0
                    ElseIf _INF.Comm = 1 Or _INF.Comm = 4 Then
                        YSInfo.COMM1 = 1
                    ElseIf _INF.Comm = 2 Or _INF.Comm = 5 Then
                        YSInfo.COMM1 = 2
                    End If

                    If _INF.Comm < 3 Then
                        YSInfo.COMM2 = 0
                    Else
                        YSInfo.COMM2 = 1
                    End If
                    '◆ハードマネージャー
                    YSInfo.HMAN = _INF.HMAN

                Case 5
                    'YINF
                    YSInfo.Usage = _INF.Usage
                    YSInfo.Type = _INF.Type
                    YSInfo.Power = _INF.Power

                Case 6
                    'YMON
                    YSInfo.SerialCode = Trim(_CommExecType(2)._CommMode(Index).AdrList(0).Data & _CommExecType(2)._CommMode(Index).AdrList(2).Data)
                    YSInfo.YSRev = _CommExecType(2)._CommMode(Index).AdrList(4).Data
                    YSInfo.MCU = _CommExecType(2)._CommMode(Index).AdrList(6).Data
                    YSInfo.DCU = _CommExecType(2)._CommMode(Index).AdrList(9).Data
                    YSInfo.TAG1 = _CommExecType(2)._CommMode(Index).AdrList(12).Data
                    YSInfo.TAG2 = _CommExecType(2)._CommMode(Index).AdrList(15).Data

                    ' The raw counter is divided by 10000 and passed to ToHalfAdjust with 3. A
                    ' value of 123456 is passed in as 12.3456.
                    YSInfo.OperationTime = ToHalfAdjust(_CommExecType(2)._CommMode(Index).AdrList(18).nData / 10000, 3)
                    Mdi.pluginCHK.CheckCommSerialNo(YSInfo.SerialCode, False)

                Case 7
                    'CTLR
                    YSInfo.CTL = _CommExecType(2)._CommMode(Index).AdrList(0).nData

                    ' For an offline YSL, step 8 is read to get Y3TP. Otherwise this extra
                    ' increment plus the shared one skips step 8, and Y3TP is fixed at 1.
                    If YSInfo.Model = YS_Model.YSL And YSInfo.CTL = ControllerModes.Offline Then
                        YSInfo.Y3TP = -1
                    Else
                        _CommExecType(2).Index += 1
                        YSInfo.Y3TP = 1
                    End If

                Case 8
                    'Y3TP
                    YSInfo.Y3TP = _CommExecType(2)._CommMode(Index).AdrList(0).nData

                Case 9
                    'YCND
                    YSInfo.DIO = New Integer(5) {}
                    ' DIO has six elements, indices 0 to 5, and is filled one element per address
                    ' entry of this step.
                    For i As Integer = 0 To _CommExecType(2)._CommMode(Index).AdrList.Length - 1
                        YSInfo.DIO(i) = _CommExecType(2)._CommMode(Index).AdrList(i).nData
                    Next
                    ' Index ends at length+2 after the shared increment, which ends the sequence.
                    _CommExecType(2).Index = _CommExecType(2)._CommMode.Length + 1
                    Mdi.pluginCHK.CommSet = CommSets
                    Mdi.pluginCHK.YSInfos = YSInfo
                    Mdi.pluginCHK.USE_PARA_VER = _USE_PARA_VER
                    Mdi.pluginCHK.SetCheckNewDate = NewCheckDate
                    IsEndCheckComm = True
                    _CTLRunCheck = False
                    ExitCommWindow()

            End Select
            _CommExecType(2).Index += 1
            Return True

        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Scans 40 records in the online-check data and returns the latest date that parses. If none
    ''' parse, the default Date value is returned.
    ''' </summary>
    Private Function SearchNewCheckDate(ByVal ReadData() As Byte) As Date
        Dim dt As Date
        Dim LatestTime As Date
        Dim md As String
        Dim ind As Integer

        For ind = 0 To 39            'NO設定数0～39をチェック
            ' Record ind begins at &H900 + &H160 * ind, and its eight ASCII date digits start 4
            ' bytes in. Record 39 reads bytes &H3EA4 to &H3EAB, so ReadData needs at least 16044
            ' bytes.
            md = System.Text.Encoding.ASCII.GetString(ReadData, &H900 + &H160 * ind + 4, 8)
            md = md.Insert(4, "/")
            md = md.Insert(7, "/")

            ' Slashes inserted after the 4th and 6th digits turn YYYYMMDD into YYYY/MM/DD for
            ' Date.TryParse, which uses the current culture. Records that do not parse are
            ' ignored.
            If Date.TryParse(md, dt) AndAlso LatestTime < dt Then LatestTime = dt

        Next

        Return LatestTime

    End Function
End Class
