' Receive handlers for a multi-step controller exchange on this form: each call reads the current
' step from the Index of an _CommExecType entry, handles that step's reply data and advances
' Index, and setting Index past the end of the _CommMode list ends the sequence. Download/erase
' verification and upload first fill a shared YSInfo from controller replies and _INF, then
' validate it through the pluginCHK host. The user then picks data areas, and the result goes to
' CheckAllData, which download verification compares byte by byte at its last step.
' DownLoad_CheckFlg and DownLoadingFlg persist between calls, so a later download run can resume
' at step 8. Window-open handling reads model, PARA_VER and program-type data and refreshes the
' list view rows.
Imports YSSAddin

Partial Public Class CommunicationForm
    Inherits System.Windows.Forms.Form

#Region "Reflesh関数"

#Region "受信後実行判断関数"


    ''' <summary>
    ''' Handles one reply of the download/erase verification sequence and decides the next step.
    ''' Abort paths push Index to _CommMode.Length + 1, restore the controls and restart the cycle.
    ''' Returning True without the final increment means Index was already set by the step itself.
    ''' </summary>
    Private Function Recived_Exec_CheckDownLoad() As Boolean
        '受信処理および送信処理のどこで呼ばれているのかの相対基本アドレス
        Dim MODE As Integer = _CommExecType(CommTypes.ExecButton).Index

        '否認理由用定数
        Dim CheckResultItem As Integer = -1
        '否認理由用変数
        Dim CheckString As String = String.Empty
        ' Holds the step-6 reply so the erase branch can copy its leading bytes after the checks.
        Dim CheckBytes() As Byte

        'データ格納用
        If IsNothing(YSInfo) Then
            ' YSInfo is created only when absent, so values filled by earlier steps are kept
            ' across calls.
            YSInfo = New ILANNOMEX.YSInfo
        End If

        Select Case MODE
            ' Step 0 checks the controller serial number and records identity fields. Clearing
            ' DownLoadingFlg here keeps the AP data from being overwritten while the check runs.
            Case 指示確認0
                'APが上書されない用に　ダウンロード中Off
                DownLoadingFlg = False
                ' Only Check_Download aborts on a serial mismatch. Other open types call the same
                ' check with False and ignore its result.
                If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Download Then
                    If Not (Mdi.pluginCHK.CheckCommSerialNo("" & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).Data & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(2).Data, True)) Then
                        lblExeMsg.Visible = False
                        MsgBox(My.Resources.MSG_ERR_CHK_SEREAL, MsgBoxStyle.Information, Me.Text)
                        CheckString = My.Resources.MSG_ABORT_DOWNLOAD
                        MsgBox(CheckString, MsgBoxStyle.Information, Me.Text)
                        '抜ける
                        _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                        ' Same abort sequence as the other steps: controller and execute controls
                        ' re-enabled, progress bar reset, cyclic communication restarted.
                        EnabledController_Status(True)
                        Enabled_ExecButton(True)
                        InitProgressBar()
                        StartCommCycle()
                        Return False
                    End If
                Else
                    Call Mdi.pluginCHK.CheckCommSerialNo("" & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).Data & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(2).Data, False)
                End If
                ' The serial code joins address entries 0 and 2 as strings and is then trimmed.
                ' Prefixing "" keeps the & concatenation a string when Data is Nothing.
                YSInfo.SerialCode = Trim("" & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).Data & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(2).Data)

                ' The identity fields come from fixed AdrList positions 4, 6, 9, 12 and 15 of the
                ' same reply.
                YSInfo.YSRev = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(4).Data
                YSInfo.MCU = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(6).Data
                YSInfo.DCU = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(9).Data
                YSInfo.TAG1 = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(12).Data
                YSInfo.TAG2 = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(15).Data

                ' DownLoad_CheckFlg is set by step 8 of an earlier run. When it is set, the
                ' command list is rebuilt from step 8 and the run jumps straight there.
                If DownLoad_CheckFlg Then
                    ' The progress maximum is reduced by its value before the call, leaving only
                    ' the difference. If the call raises it from 20 to 35, it ends at 15.
                    Dim OldMaximum As Integer = ToolStripProgressBar1.Maximum
                    CreateCommand_Check_Download(指示確認8)
                    ToolStripProgressBar1.Maximum = ToolStripProgressBar1.Maximum - OldMaximum
                    DownLoadingFlg = True
                    ' Index is set directly and True is returned, so the increment at the end of
                    ' the method is skipped.
                    _CommExecType(CommTypes.ExecButton).Index = 指示確認8
                    Return True
                End If

            ' Steps 1 to 3 copy host-side _INF values into YSInfo; only their order in the
            ' sequence ties them to the replies.
            Case 指示確認1
                YSInfo.Model = _INF.ModelCode

            Case 指示確認2
                YSInfo.SCard = _INF.SCard
                ' Comm is split into two fields. COMM1 is Comm mod 3 for 0 to 5 (for example 4
                ' gives 1), and COMM2 is 0 below 3 and 1 otherwise. Values outside 0 to 5 leave
                ' COMM1 unchanged.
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
                YSInfo.HMAN = _INF.HMAN

            Case 指示確認3
                YSInfo.Usage = _INF.Usage
                YSInfo.Type = _INF.Type
                YSInfo.Power = _INF.Power

            ' CTL is read from this reply. Only Model 1 with CTL 0 lets the following step run,
            ' and that step reads Y3TP from the controller.
            Case 指示確認4
                YSInfo.CTL = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).nData
                If Not (YSInfo.Model = 1 And YSInfo.CTL = 0) Then
                    ' This extra increment plus the one at the end moves Index by two, skipping
                    ' the following step, and Y3TP is fixed at 1.
                    _CommExecType(CommTypes.ExecButton).Index += 1
                    YSInfo.Y3TP = 1
                Else
                    'Y3TPが無い場合
                    YSInfo.Y3TP = -1
                End If

            Case 指示確認5
                YSInfo.Y3TP = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).nData

            ' Step 6 validates the received block, confirms the customer name, checks class change
            ' and opens the data-area selection.
            Case 指示確認6
                '保持
                CheckBytes = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).MMData

                ' The first-time flag is cleared before ConfirmCheck, which reads the block.
                Mdi.pluginCHK.SetFirstFlg(False)
                ' When ConfirmCheck fails, only the header routine runs, and its last argument is
                ' False for Check_Erase and True otherwise. When it passes, the customer name is
                ' confirmed instead.
                If Not ConfirmCheck(CheckBytes, YSInfo, CheckResultItem) Then
                    If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Erase Then
                        HouseFirstCheckHedder(YSInfo, CheckResultItem, False, False)
                    Else
                        HouseFirstCheckHedder(YSInfo, CheckResultItem, False, True)
                    End If

                Else

                    Dim INIT_F As Boolean = False
                    ' Only a download run passes True as the second argument of the customer-name
                    ' check.
                    If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Download Then
                        INIT_F = True
                    End If
                    ' A False result is taken as the user cancelling, and the download is aborted.
                    If Not _mdi.pluginCHK.CheckCommCustomName(YSInfo.Custom, INIT_F, Me.Text) Then
                        'キャンセルのとき
                        lblExeMsg.Visible = False
                        _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                        MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
                        EnabledController_Status(True)
                        Enabled_ExecButton(True)
                        InitProgressBar()
                        StartCommCycle()
                        Return False
                    End If

                End If

                ' For erase checks the first 2304 bytes of the reply become the common data, so a
                ' later comparison does not repeat the PARA_VER warning. ConstrainedCopy throws if
                ' the reply is shorter than 2304 bytes.
                If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Erase Then
                    '先頭データをコマンドに上書きする (DB120-2)
                    '　ベースもCommon側に上書きしないと比較時に再度PARA_VERの時の警告がでる
                    Dim ArrayBytes As Byte()
                    ReDim ArrayBytes(2304 - 1)
                    System.Array.ConstrainedCopy(CheckBytes, 0, ArrayBytes, 0, 2304)
                    _mdi.pluginCHK.SetCommonData = ArrayBytes
                End If

                'クラスチェンジしたデータであればホストに取り込んでおく
                If Not Mdi.pluginCHK.CheckResult_ClassChange(_CommExecType(CommTypes.ExecButton)._CommMode(MODE).MMData, False, True) Then
                    ' The block is checked for a class change before continuing. A False result
                    ' aborts with the download or erase-check message matching the open type.
                    lblExeMsg.Visible = False
                    If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Download Then
                        CheckString = My.Resources.MSG_ABORT_DOWNLOAD
                    Else
                        CheckString = My.Resources.MSG_ABORT_ERASE_CHECK
                    End If
                    MsgBox(CheckString, MsgBoxStyle.Information, Me.Text)
                    '抜ける
                    _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                    EnabledController_Status(True)
                    Enabled_ExecButton(True)
                    InitProgressBar()
                    StartCommCycle()
                    Return False

                End If

                ' The collected YSInfo is handed to the host before the selection window, which is
                ' opened in download or erase mode by open type.
                Mdi.pluginCHK.SetYSInfoToCommAllCheckData(YSInfo)

                Dim [Type] As ILANNOMEX.DataAreaWindowOpenType
                If Me.OpenType = IYSS_Host.CommunicationFormOopenType.Check_Download Then
                    [Type] = ILANNOMEX.DataAreaWindowOpenType.download
                Else
                    [Type] = ILANNOMEX.DataAreaWindowOpenType.erace
                End If
                ' The selection result is stored in the form-level CheckAllData, and step 11
                ' compares the controller data against it. Nothing means the user backed out, and
                ' the run aborts.
                CheckAllData = Mdi.pluginCHK.ShowDataAreaSelect([Type], Me)
                If IsNothing(CheckAllData) Then
                    '抜ける
                    _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                    lblExeMsg.Visible = False
                    If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Download Then
                        CheckString = My.Resources.MSG_ABORT_DOWNLOAD
                    Else
                        CheckString = My.Resources.MSG_ABORT_ERASE_CHECK
                    End If
                    MsgBox(CheckString, MsgBoxStyle.Information, Me.Text)
                    '抜ける
                    _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                    EnabledController_Status(True)
                    Enabled_ExecButton(True)
                    InitProgressBar()
                    StartCommCycle()
                    Return False

                End If

                'ダウンロード中に設定
                DownLoadingFlg = True

            ' Step 7 checks the serial number again for download and erase. Or evaluates both
            ' open-type tests, and AndAlso skips the serial call for any other open type.
            Case 指示確認7
                If (OpenType = IYSS_Host.CommunicationFormOopenType.Check_Download Or OpenType = IYSS_Host.CommunicationFormOopenType.Check_Erase) AndAlso _
                    Not Mdi.pluginCHK.CheckCommSerialNo("" & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).Data & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(2).Data, True) Then
                    lblExeMsg.Visible = False
                    If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Download Then
                        MsgBox(My.Resources.MSG_ERR_CHK_SEREAL, MsgBoxStyle.Information, Me.Text)
                        CheckString = My.Resources.MSG_ABORT_DOWNLOAD
                    Else
                        MsgBox(My.Resources.MSG_ERR_CHK_SEREAL_ERACE, MsgBoxStyle.Information, Me.Text)
                        CheckString = My.Resources.MSG_ABORT_ERASE_CHECK
                    End If
                    MsgBox(CheckString, MsgBoxStyle.Information, Me.Text)
                    _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                    EnabledController_Status(True)
                    Enabled_ExecButton(True)
                    InitProgressBar()
                    StartCommCycle()
                    Return False
                End If

                'ProgressBarの増加値
                Dim OldMaximum As Integer = ToolStripProgressBar1.Maximum

                '指示確認コマンドリストを作成
                CreateCommand_Check_Download(_CommExecType(CommTypes.ExecButton).Index + 1)

                ' As in step 0, only the progress growth from building the remaining commands
                ' (from Index + 1) is kept.
                ToolStripProgressBar1.Maximum = ToolStripProgressBar1.Maximum - OldMaximum

            ' Marks that the check commands were reached, so a later run can resume at step 8 from
            ' step 0.
            Case 指示確認8
                DownLoad_CheckFlg = True

            Case 指示確認9
                ' When the flash erase/copy check fails, True is returned without advancing Index,
                ' so this step stays current.
                If Not (Check_FrashROM_EraseCopy(_CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).nData)) Then
                    Return True
                End If

            ' Step 10 does nothing here and only advances Index.
            Case 指示確認10

            Case 指示確認11
                ' Step 11 compares the controller's data with the CheckAllData chosen at step 6. A
                ' length difference counts as a mismatch without a byte comparison.
                Dim ReceiveData As Byte() = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).MMData
                Dim PointChk As Boolean = False

                If ReceiveData.Length <> CheckAllData.Length Then
                    PointChk = True
                End If

                If PointChk = False Then
                    'データ比較
                    Dim Cnt As Integer
                    ' The loop runs over all bytes even after a difference. Any single differing
                    ' byte makes the result NG.
                    For Cnt = 0 To ReceiveData.Length - 1
                        If Not ReceiveData(Cnt).Equals(CheckAllData(Cnt)) Then
                            PointChk = True
                        End If
                    Next Cnt
                End If
                '比較NG判定時
                If PointChk Then
                    '抜ける
                    _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                    ' On a mismatch the sequence ends with an error message chosen by open type.
                    ' The "@CRLF@" placeholders in the resource text become line breaks.
                    lblExeMsg.Visible = False

                    If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Download Then
                        MsgBox(Replace(My.Resources.MSG_ERR_CHECKSUM, "@CRLF@", vbCrLf), MsgBoxStyle.Information, Me.Text)
                    ElseIf OpenType = IYSS_Host.CommunicationFormOopenType.Check_Erase Then
                        MsgBox(Replace(My.Resources.MSG_ERR_CHECK_ERASE, "@CRLF@", vbCrLf), MsgBoxStyle.Information, Me.Text)
                    End If

                    Me.Cursor = Cursors.WaitCursor                      'カーソルをビジー状態に

                    ' Cyclic communication is stopped before disconnecting, so no cycle request
                    ' competes with the disconnect.
                    StopCommCycle()

                    '切断処理
                    If _Communicating Then
                        '通信中の場合
                        CommRequest.SourceId = 0
                        ' A request with SourceId 0, Kbn -1, an empty address, FuncCode -1 and
                        ' timeout 0 is raised as the disconnect request. The controls stay
                        ' disabled until that completes.
                        CommRequest.SourceId_Kbn = -1
                        CommRequest.Address = ""
                        CommRequest.FuncCode = -1
                        CommRequest.TimeOutVal = 0
                        RaiseEvent CommnunicationForm_CommRequest(CommRequest)
                        ButtonDisconnect.Enabled = False
                        EnabledController_Status(False)
                        Enabled_ExecButton(False)
                    Else
                        ' Without an active link, the controls are disabled and the cursor is
                        ' restored at once.
                        SetCommControlEnabled(False)                            'ラジオボタン、送信ボタン、切断ボタンのイネーブルプロパティをFlase
                        Me.Cursor = Cursors.Default                             'カーソルを元に戻す
                    End If

                    '直前のコントローラーを保持している変数を初期化
                    _BeforeCTL = -1
                    ' The previous-controller marker is reset to -1 before returning, so the next
                    ' connection is not compared with this one.
                    Return False
                Else
                    '終了処理
                    DownLoad_CheckFlg = False
                    ' On a match both flags are cleared, so the next run starts from step 0
                    ' without jumping to step 8.
                    DownLoadingFlg = False

                    _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                    InitProgressBar()
                    If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Download Then
                        CheckString = My.Resources.MSG_DOWNLOAD_SUCCESS
                    Else
                        CheckString = My.Resources.MSG_ERASE_SUCCESS
                    End If
                    ' The success message depends on open type: download success for
                    ' Check_Download, erase success otherwise.
                    MsgBox(CheckString, MsgBoxStyle.Information, Me.Text)
                    lblExeMsg.Visible = False
                    EnabledController_Status(True)
                    Enabled_ExecButton(True)
                    InitProgressBar()
                    StartCommCycle()
                    Return False
                End If
        End Select

        ' Normal steps advance one position. Nothing converts to False for a Boolean result, so
        ' this path returns False.
        _CommExecType(CommTypes.ExecButton).Index += 1
        Return Nothing

    End Function

    ''' <summary>
    ''' Handles one reply of the upload verification sequence. Any exception is caught and returns
    ''' False, leaving Index where it was.
    ''' </summary>
    Private Function Recived_Exec_CheckUpload() As Boolean
        '受信処理および送信処理のどこで呼ばれているのかの相対アドレス
        Dim MODE As Integer = _CommExecType(CommTypes.ExecButton).Index

        '検証用特定引数定義
        Dim CheckResultItem As Integer = -1
        '拡張データ変数
        Dim LANGE_DATA As Byte()

        Try
            'データ格納用
            If IsNothing(YSInfo) Then
                YSInfo = New ILANNOMEX.YSInfo
            End If

            'プログレスバーの更新
            RefleshProgressBar()

            ' Steps 0 to 2 fill YSInfo from _INF in the same way as steps 1 to 3 of the download
            ' check.
            Select Case MODE
                Case 指示確認0
                    YSInfo.Model = _INF.ModelCode

                Case 指示確認1
                    YSInfo.SCard = _INF.SCard
                    ' Same mapping as in the download check: 0 to 5 give COMM1 = Comm mod 3, and
                    ' Comm of 3 or more gives COMM2 = 1.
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
                    YSInfo.HMAN = _INF.HMAN

                Case 指示確認2
                    YSInfo.Usage = _INF.Usage
                    YSInfo.Type = _INF.Type
                    YSInfo.Power = _INF.Power

                ' Step 3 adds OperationTime from AdrList 18 to the identity fields read during the
                ' download check.
                Case 指示確認3
                    '機番
                    YSInfo.SerialCode = Trim("" & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).Data & _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(2).Data)
                    YSInfo.YSRev = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(4).Data
                    YSInfo.MCU = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(6).Data
                    YSInfo.DCU = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(9).Data
                    YSInfo.TAG1 = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(12).Data
                    YSInfo.TAG2 = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(15).Data
                    '稼働時間
                    YSInfo.OperationTime = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(18).nData

                Case 指示確認4
                    YSInfo.CTL = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).nData
                    ' Same rule as the download check: only Model 1 with CTL 0 lets the Y3TP read
                    ' step run. Otherwise Index moves by two and Y3TP is 1.
                    If Not (YSInfo.Model = 1 And YSInfo.CTL = 0) Then
                        _CommExecType(CommTypes.ExecButton).Index += 1
                        YSInfo.Y3TP = 1
                    Else
                        'Y3TPが無い場合
                        YSInfo.Y3TP = -1
                    End If

                Case 指示確認5
                    YSInfo.Y3TP = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).AdrList(0).nData

                ' Step 6 is the last upload step. It validates, checks language and class change,
                ' lets the user pick areas and imports the data into the host.
                Case 指示確認6
                    '保持
                    LANGE_DATA = _CommExecType(CommTypes.ExecButton)._CommMode(MODE).MMData

                    '検証比較
                    If Not ConfirmCheck(LANGE_DATA, YSInfo, CheckResultItem) Then
                        ' The customer-name check runs in both branches with False and its result
                        ' ignored, so it cannot stop the upload.
                        HouseFirstCheckHedder(YSInfo, CheckResultItem, False, False)

                        _mdi.pluginCHK.CheckCommCustomName(YSInfo.Custom, False, Me.Text)
                    Else
                        _mdi.pluginCHK.CheckCommCustomName(YSInfo.Custom, False, Me.Text)
                    End If

                    '機種・言語チェック
                    If Not Mdi.CheckLCID(CheckResultItem, IYSS_Host.COMP_VERMode.Comm_CheckUpload) Then
                        '不一致であればアップロード中止
                        lblExeMsg.Visible = False
                        ' An LCID mismatch ends the sequence and closes the communication window
                        ' instead of only re-enabling controls.
                        MsgBox(My.Resources.MSG_ABORT_UPLODA, MsgBoxStyle.Information, Me.Text)
                        '抜ける
                        _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                        ExitCommWindow()
                        Return False

                    Else
                        'グレード分
                        If Not _mdi.pluginCHK.CheckResult_ClassChange(LANGE_DATA, False, False) Then
                            ' A class-change failure re-enables the controls and restarts the
                            ' cycle, but Index is not pushed past the end.
                            lblExeMsg.Visible = False
                            MsgBox(My.Resources.MSG_ABORT_UPLODA, MsgBoxStyle.Information, Me.Text)
                            EnabledController_Status(True)
                            Enabled_ExecButton(True)

                            StartCommCycle()
                            Return False

                        End If
                    End If

                    Dim CheckAllData As Byte() ' 検証 全データ格納用

                    ' This local CheckAllData shadows the form-level field, so the selection here
                    ' does not affect download step 11.
                    CheckAllData = Mdi.pluginCHK.ShowDataAreaSelect(ILANNOMEX.DataAreaWindowOpenType.upload, Me)

                    If IsNothing(CheckAllData) Then
                        lblExeMsg.Visible = False
                        '抜ける
                        _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                        MsgBox(My.Resources.MSG_ABORT_UPLODA, MsgBoxStyle.Information, Me.Text)
                        EnabledController_Status(True)
                        Enabled_ExecButton(True)

                        StartCommCycle()
                        Return False
                    End If

                    ' Each selected byte is widened to Integer (0 to 255) for UploadPastData. For
                    ' example 0xFF becomes 255.
                    Dim ParameterCHK(CheckAllData.Length - 1) As Integer

                    Dim Cnt As Integer
                    For Cnt = 0 To CheckAllData.Length - 1
                        ParameterCHK(Cnt) = CheckAllData(Cnt)
                    Next Cnt

                    '終了処理
                    _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1

                    '先頭アップロードはControllerではなく自機へアップロード
                    Mdi.pluginCHK.UploadPastData(ParameterCHK)

                    ' The data goes to the host's past-data store, not to the controller. YSInfo
                    ' is attached and the past-data window is shown before this window closes.
                    Mdi.pluginCHK.SetYSInfoToPastData(YSInfo)

                    '先頭データをアップロード後に比較対象のデータを更新する
                    Call Mdi.pluginCHK.ShowShowPastDataWindow()


                    ExitCommWindow()
                    Return False
            End Select

            ' Any other step advances Index by one and reports True.
            _CommExecType(CommTypes.ExecButton).Index += 1
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Handles replies while the window is opening. It returns 0 when the series check fails and 1
    ''' when the model is not accepted or the window was closed; only -1 advances Index and
    ''' continues.
    ''' </summary>
    Private Function Recived_WindowOpen(ByVal SourceId_Kbn As CommTypes) As Integer
        Dim MODE As Integer = _CommExecType(SourceId_Kbn).Index

        ' The current reply is always reflected on screen first with False. Steps 3 and 4 repeat
        ' it with True after their own handling.
        RefleshCommData(_CommExecType(SourceId_Kbn)._CommMode(MODE), False)

        Select Case MODE
            Case 指示確認0

            ' Only series 4 is accepted; any other series returns 0 without advancing.
            Case 指示確認1
                If Not Recived_ModelCheck() Then
                    Return (0)
                End If

            ' The PARA_VER offset in the reply depends on the communication type. OnlineFirmOP
            ' reads an Int32 at byte 0, ExpanOP at byte 4, and any other type uses 0.
            Case 指示確認2
                '相手コントローラのPARA_VER確認用変換
                Dim PARA_VER As Integer = 0
                Select Case _CommSet.CommType
                    Case IYSS_Host.CommunicationType.OnlineFirmOP
                        PARA_VER = Mdi.GetInt32Data(_CommExecType(SourceId_Kbn)._CommMode(MODE).MMData, 0)
                    Case IYSS_Host.CommunicationType.ExpanOP
                        PARA_VER = Mdi.GetInt32Data(_CommExecType(SourceId_Kbn)._CommMode(MODE).MMData, 4)
                End Select

                ' Recived_DREG sets _GetPARA_VER, which is copied into _SysData right after. The
                ' serial number is cleared for a later step to fill.
                Recived_DREG(_CommExecType(SourceId_Kbn)._CommMode(MODE).MMData, PARA_VER)

                _SysData.PARA_VER = _GetPARA_VER
                _SysData.SerialNumber = String.Empty

            ' YS1700 appears twice among the accepted models. Every other model shows a message
            ' and returns 1.
            Case 指示確認3
                '機種チェック
                Select Case _SysData.Model
                    Case IYSS_Host.YS_Model.YS1700
                    Case IYSS_Host.YS_Model.YS1500
                    Case IYSS_Host.YS_Model.YS1500N
                    Case IYSS_Host.YS_Model.YS1500Y
                    Case IYSS_Host.YS_Model.YS1700
                    Case Else
                        MsgBox(My.Resources.MSG_COMM_MODELCHECK, MsgBoxStyle.Exclamation, Me.Text)
                        Return (1)
                End Select


                'オンライン相手コントローラ画面更新
                RefleshListView(7, _GetPARA_VER, True)

                'プログレスバー分先読み込み
                RefleshCommData(_CommExecType(SourceId_Kbn)._CommMode(MODE), True)

                '通信画面を閉じているかチェック
                If CheckCommWindowOpen(_CommExecType(SourceId_Kbn)._CommMode(MODE)) Then
                    'YS-1000LCは制御部分を読み込まない
                    If _SysData.Model = IYSS_Host.YS_Model.YS1700 And _SysData.ContMode = 0 Then
                        ' YS1700 with ContMode 0 leaves the Select here, so only the single
                        ' increment below applies and the following step runs. Every other
                        ' accepted model gets an extra increment that skips it.
                        Exit Select
                    End If

                    'インクリメント
                    _CommExecType(SourceId_Kbn).Index += 1

                Else
                    '通信画面が閉じているならは動作を終了する
                    Return (1)
                End If

            ' Step 4 reads the flash data, then takes the control function from byte 1, the
            ' password level from byte 39 (low only when it equals 1) and the program type from
            ' byte 45. The reply must be at least 46 bytes long.
            Case 指示確認4
                Dim ReadKbnCode As String
                Recived_FLRead(_CommExecType(SourceId_Kbn)._CommMode(MODE).MMData)

                ReadKbnCode = ""
                _ControlFunc = _CommExecType(SourceId_Kbn)._CommMode(MODE).MMData(1)
                'SysData(HOST)更新
                _SysData.PRGType = _CommExecType(SourceId_Kbn)._CommMode(MODE).MMData(45)
                'SysData(HOST)更新
                _SysData.IsLowLevelPassword = (_CommExecType(SourceId_Kbn)._CommMode(MODE).MMData(39) = 1)

                Reflesh_PRGTYPE(_SysData)

                '---------プログレスバー分表示をずらす
                RefleshCommData(_CommExecType(SourceId_Kbn)._CommMode(MODE), True)

        End Select
        ' After the last mode has been handled, cyclic communication starts and the controls are
        ' re-enabled.
        _CommExecType(SourceId_Kbn).Index += 1
        If _CommExecType(SourceId_Kbn).Index > (_CommExecType(SourceId_Kbn)._CommMode.Length - 1) Then
            StartCommCycle()
            EnabledController_Status(True)
            Enabled_ExecButton(True)
        End If
        Return (-1)

    End Function

    ''' <summary>
    ''' Writes the program-type text to list row 10. Only YS1700 or YS1500 with ContMode 0 gets
    ''' text, which is the text label for PRGType 0 and the module label for any other value. Every
    ''' other case writes an empty string.
    ''' </summary>
    Private Sub Reflesh_PRGTYPE(ByVal SysData As IYSS_Host.SysData)
        Dim Id As String = ""

        If (SysData.Model = IYSS_Host.YS_Model.YS1700 Or SysData.Model = IYSS_Host.YS_Model.YS1500) And SysData.ContMode = 0 Then

            If SysData.PRGType = 0 Then
                'DB117-5対応
                Id = My.Resources.PRGTYPE_TEXT
            Else
                'DB117-5対応
                Id = My.Resources.PRGTYPE_MODULE
            End If
        End If
        RefleshListView(10, Id, True)
    End Sub

    ''' <summary>
    ''' Writes the controller-mode text to list row 9. The condition tests the parameter's Model for
    ''' YS1700 but the field _SysData's Model for YS1500. Any other case writes an empty string.
    ''' </summary>
    Private Sub Reflesh_CTL1700(ByVal SysData As IYSS_Host.SysData, Optional ByVal Reflesh As Boolean = True)
        Dim CTL As String = ""

        If SysData.Model = IYSS_Host.YS_Model.YS1700 Or _SysData.Model = IYSS_Host.YS_Model.YS1500 Then
            ' The text is looked up by ContMode under the selection key "PNO_CTL_1700" for the
            ' current _USE_PARA_VER.
            CTL = GetSelectionString("PNO_CTL_1700", SysData.ContMode, _USE_PARA_VER)

            ' A non-zero ContMode also clears rows 11 and 12.
            If SysData.ContMode <> 0 Then
                'YSMFMODE使用中の場合
                RefleshListView(11, "", Reflesh)
                RefleshListView(12, "", Reflesh)
            End If
        End If
        RefleshListView(9, CTL, Reflesh)

    End Sub
    ''' <summary>
    ''' Reflects the current cyclic-communication reply on screen, without advancing Index.
    ''' </summary>
    Private Sub Recived_CommCycle()

        '受信処理および送信処理のどこて呼ばれているのかの相対基本アドレス
        Dim MODE As Integer = _CommExecType(CommTypes.CommCycle).Index

        RefleshCommData(_CommExecType(CommTypes.CommCycle)._CommMode(MODE), True)
    End Sub
    ''' <summary>
    ''' コントローラから取得した情報を基に各種格納メソットを呼び出す
    ''' </summary>
    ''' <param name="MMData"></param>
    ''' <param name="DREG"></param>
    ''' <remarks></remarks>
    Private Sub Recived_DREG(ByVal MMData() As Byte, ByVal DREG As Integer)
        '受信データをHOST側へ格納
        _CommUtil = Mdi.CreateCommUtil(MMData, DREG)
        ' The PARA_VER is read from Mdi._CommUtil, not the form's _CommUtil set on the line above.
        _GetPARA_VER = Mdi._CommUtil.GET_PARA_VER


        ' The listed open types take the program pattern from the controller's data. Other types
        ' use the host's SystemData, because their PARA_VER is not yet filled at this point.
        Select Case _OpenType
            Case IYSS_Host.CommunicationFormOopenType.編集, IYSS_Host.CommunicationFormOopenType.編集_その他, IYSS_Host.CommunicationFormOopenType.画面操作_手動, _
             IYSS_Host.CommunicationFormOopenType.画面操作_通常, IYSS_Host.CommunicationFormOopenType.画面操作_オート, IYSS_Host.CommunicationFormOopenType.自動_単動, _
             IYSS_Host.CommunicationFormOopenType.抜取検査, IYSS_Host.CommunicationFormOopenType.Check_Download, IYSS_Host.CommunicationFormOopenType.アップロード, _
             IYSS_Host.CommunicationFormOopenType.Check_Upload, IYSS_Host.CommunicationFormOopenType.HOLD消去確認, IYSS_Host.CommunicationFormOopenType.Check_Start, IYSS_Host.CommunicationFormOopenType.Check_Erase
                'コントローラプログラムのパターン
                _USE_PARA_VER = Mdi._CommUtil.USE_PARA_VER

            Case Else
                '通常操作・案内不良・案内保留・運転画面・調整ファイル読込(プログラム上PARA_VERを詰める前のため)

                'SystemData情報のコントローラプログラムのパターン
                _USE_PARA_VER = Mdi.SystemData.USE_PARA_VER
        End Select

        'コントローラのID、機番、ホストの機番をwindowに格納
        SetCommAdress(True, -1)

    End Sub


    ''' <summary>
    ''' コントローラーがYS-1000シリーズであるかをチェックする
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Recived_ModelCheck() As Boolean

        ' Only series 4 passes, and any other series shows a message.
        If _INF.Series <> 4 Then
            MsgBox(My.Resources.MSG_NOT_YS1000, MsgBoxStyle.Exclamation, Me.Text)
            Return False
        End If
        'チェック成功
        Return True
    End Function

    ''' <summary>
    ''' Passes the key and version unchanged to the host and returns the selection list it finds.
    ''' </summary>
    Private Function GetSelectionData(ByVal Keyname As String, ByVal DLLVersion As String) As String()
        Return Mdi.GetParaSelectionByName(Keyname, DLLVersion)
    End Function

#End Region

End Class
