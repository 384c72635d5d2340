' Builds the form's command tables, turns each table entry into a request for the host, and reads
' the replies. CreateCommList fills _CommExecType slots 0 to 4 (cycle, window open, exec button,
' connect button, control status). SetCommAdress then resolves each random-access entry's KeyName
' into register numbers, data type and decimal point. In that step it removes unknown keys and
' expands parameters that span several registers. RequestCommand packs the entry at a table's
' Index into CommRequest with the current port settings and raises CommnunicationForm_CommRequest.
' Recived_Data and Recived_ExecButton consume the reply, and the progress-bar helpers size and
' advance the status bar per command.
Imports YSSAddin

Partial Public Class CommunicationForm
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Lays out the upload-check sequence as seven commands in order: three model-info reads, a
    ''' random read of eight identification keys, single-key reads for PNO_CTL_1700 and PNO_Y3TP,
    ''' then a memory read. ReDim without Preserve drops any commands already in the table. Only
    ''' KeyName is set for the random reads; SetCommAdress is what turns those keys into register
    ''' numbers.
    ''' </summary>
    Private Sub SetExecAddress_Check_UpLoad(ByRef CommExec As VELNORIA.CommunicationForm.CommExecType)
        Dim AddCount As Integer
        AddCount = 0
        ' Seven slots, indices 0 to 6, one per command below; AddCount reaches 7 after the last
        ' increment.
        ReDim CommExec._CommMode(6)
        ' Model-info commands get a one-entry AdrList that SetCommAdress skips and RequestCommand
        ' does not read.
        _CommExecType(2)._CommMode(AddCount).CommFuncCode = CommFuncCode.MODELINFO_SYS
        _CommExecType(2)._CommMode(AddCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}
        AddCount += 1
        _CommExecType(2)._CommMode(AddCount).CommFuncCode = CommFuncCode.MODELINFO_OPT
        _CommExecType(2)._CommMode(AddCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}
        AddCount += 1
        _CommExecType(2)._CommMode(AddCount).CommFuncCode = CommFuncCode.MODELINFO_INF
        _CommExecType(2)._CommMode(AddCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}
        AddCount += 1
        _CommExecType(2)._CommMode(AddCount).CommFuncCode = CommFuncCode.SGET_RANDOM
        ' CommList(7) creates eight entries, indices 0 to 7, one per key below.
        _CommExecType(2)._CommMode(AddCount).AdrList = New YSSAddin.IYSS_Host.CommList(7) {}
        With _CommExecType(2)._CommMode(AddCount)
            .AdrList(0).KeyName = "PNO_SERL1"
            .AdrList(1).KeyName = "PNO_SERL2"
            .AdrList(2).KeyName = "PNO_HVER"
            .AdrList(3).KeyName = "PNO_MCU_VER"
            .AdrList(4).KeyName = "PNO_DCU_VER"
            .AdrList(5).KeyName = "PNO_TAG1"
            .AdrList(6).KeyName = "PNO_TAG2"
            .AdrList(7).KeyName = "PNO_OPETM"
        End With
        AddCount += 1
        'LINECHK2
        _CommExecType(2)._CommMode(AddCount).CommFuncCode = CommFuncCode.SGET_RANDOM
        _CommExecType(2)._CommMode(AddCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}
        With _CommExecType(2)._CommMode(AddCount)
            .AdrList(0).KeyName = "PNO_CTL_1700"
        End With
        AddCount += 1
        'Y3TP
        _CommExecType(2)._CommMode(AddCount).CommFuncCode = CommFuncCode.SGET_RANDOM
        _CommExecType(2)._CommMode(AddCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}
        With _CommExecType(2)._CommMode(AddCount)
            .AdrList(0).KeyName = "PNO_Y3TP"
        End With
        AddCount += 1
        'UpLoadCkeck
        With _CommExecType(2)._CommMode(AddCount)
            .CommFuncCode = CommFuncCode.SGET_MEMORY
            .MMStartAdr = &H208000
            .MMSize = &H8000
            .Sector = 3
            .Text = My.Resources.STB_UPLOAD_CHECK
        End With
        AddCount += 1

    End Sub

    ''' <summary>
    ''' Appends one signed 32-bit entry per _dp_List item to the end of CommList and keeps the
    ''' existing entries. ByRef is needed because ReDim Preserve replaces the array. A list of 3
    ''' with 2 DP items grows to 5, with the new entries at indices 3 and 4. An empty _dp_List
    ''' leaves the length unchanged.
    ''' </summary>
    Private Sub Add_DPAddress(ByRef CommList() As YSSAddin.IYSS_Host.CommList)
        'DPリストの追加
        Dim CommandList_ReDim As Integer
        Dim ListIndex As Integer

        ' The old length is also the index of the first appended entry.
        CommandList_ReDim = CommList.Length
        ReDim Preserve CommList(CommandList_ReDim + _dp_List.Length - 1)
        For ListIndex = 0 To _dp_List.Length - 1
            With CommList(CommandList_ReDim + ListIndex)
                .DRegNum = _dp_List(ListIndex).DRegNo
                .PNo = _dp_List(ListIndex).PNo
                .DataType = TE_PARA_TYPE.type_S32
            End With
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds every command table before addresses are resolved. The slot numbers matter: slot 2
    ''' is the exec-button table chosen by _OpenType, and SetExecAddress_Check_UpLoad writes into
    ''' slot 2 directly.
    ''' </summary>
    Private Sub CreateCommList()
        'CommList作成
        'CommCycleのconnect処理
        SetCommCycleAddress(_CommExecType(0))
        SetWindowOpenAddress(_CommExecType(1), CommTypes.WindowOpen)
        '各ボタンの実行処理用のコミュニケーションリストの設定
        SetExecAddress(_CommExecType(2), _OpenType)
        SetWindowOpenAddress(_CommExecType(3), CommTypes.ConnectButton) '接続ボタンで使用
        SetCtlStatusButtonAddress(_CommExecType(4))
    End Sub
    ''' <summary>
    ''' Resolves KeyName entries into register addresses for every table, or only for
    ''' _CommExecType(targetIndex) when targetIndex is 0 or more. With createFlg False the current
    ''' tables are kept and only re-resolved. Only SGET_RANDOM and SSET_RANDOM commands are touched.
    ''' Entries whose key the parameter lookup rejects are removed, and multi-register parameters
    ''' are expanded, so AdrList lengths can change here.
    ''' </summary>
    Private Sub SetCommAdress(Optional ByVal createFlg As Boolean = True, Optional ByVal targetIndex As Integer = -1)
        'CommList作成
        Dim Startindex As Integer
        Dim end_index As Integer
        Dim DRNo As Integer
        Dim DRNoEnd As Integer
        Dim DataSize As Integer
        Dim pnoIndex As Integer

        Dim pnobAddCount As Integer
        Dim listindexDat As Integer
        Dim listIndex As Integer
        Dim wData As String
        Dim MemIndex As Integer
        Dim DpNO As Integer
        Dim pnobIndex As Integer

        pnobAddCount = 0
        Dim UpData As Boolean
        UpData = False
        Dim PnobSize As Integer
        Dim listIndexPnoB As Integer = 0
        Dim paranum As String = ""

        If createFlg = True Then
            CreateCommList()
        End If
        Startindex = 0
        end_index = _CommExecType.Length - 1
        If targetIndex >= 0 Then
            Startindex = targetIndex
            end_index = targetIndex
        End If
        For pnoIndex = Startindex To end_index
            ' Tables that were never filled have a Nothing _CommMode and are skipped.
            If Not IsNothing(_CommExecType(pnoIndex)._CommMode) Then
                pnobAddCount = 0
                ' The parameter version is _USE_PARA_VER by default. Exec-button tables switch to
                ' Mdi.SystemData.USE_PARA_VER, except in the upload-all and check modes, which
                ' keep _USE_PARA_VER.
                paranum = _USE_PARA_VER
                If _CommExecType(pnoIndex).Type = CommTypes.ExecButton Then
                    If Not (_OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Upload_AllParameter) And
                        Not (_OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Check_Start) And
                        Not (_OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Check_Erase) And
                        Not (_OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Check_Upload) And
                        Not (_OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Check_Download) Then
                        paranum = Mdi.SystemData.USE_PARA_VER
                    End If
                End If
                For listIndex = 0 To _CommExecType(pnoIndex)._CommMode.Length - 1
                    If _CommExecType(pnoIndex)._CommMode(listIndex).CommFuncCode = CommFuncCode.SGET_RANDOM Or
                       _CommExecType(pnoIndex)._CommMode(listIndex).CommFuncCode = CommFuncCode.SSET_RANDOM Then
                        ' pnobAddCount walks AdrList by hand rather than in a For loop, because
                        ' the list shrinks on removal and grows on expansion during the walk.
                        Do
                            'DPポインタ付きのパラメータを追加
                            'key→IOの場合は削除する
                            DpNO = Mdi.GetParameterNoByKeyname(_CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount).KeyName, PnobSize, paranum)
                            ' PnobSize is set to -1 before the lookup, so a negative value
                            ' afterwards means the key was not found.
                            PnobSize = -1
                            DpNO = Mdi.GetParameterNoByKeyname(_CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount).KeyName, PnobSize, paranum)
                            ' After a removal the next entry has moved into slot pnobAddCount, so
                            ' the loop continues without advancing. If the removed entry was the
                            ' last one, the counter resets and the walk ends.
                            If PnobSize < 0 Then
                                'dpチェック
                                '配列の削除()
                                removeAdrListbyKeyName(_CommExecType(pnoIndex)._CommMode(listIndex).AdrList, _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount).KeyName)
                                If pnobAddCount <= _CommExecType(pnoIndex)._CommMode(listIndex).AdrList.Length - 1 Then Continue Do
                                pnobAddCount = 0
                                Exit Do
                            End If
                            'DRnoの計算
                            DpNO = Mdi.GetDRegNo(PnobSize, DRNo, DRNoEnd, _USE_PARA_VER)
                            DataSize = (DRNoEnd - DRNo) \ 2

                            _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount).DRegNum = DRNo
                            _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount).IsFloat = Mdi.IsFloat(DRNo)
                            _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount).DP = Mdi.GetDPReal(PnobSize, paranum)
                            _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount).TE_PARA_DP = Mdi.GetDP(_CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount).KeyName, paranum)
                            _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount).DataType = Mdi.GetPType(PnobSize, paranum)
                            ' listIndexPnoB remembers the first entry of this parameter, because
                            ' pnobAddCount moves past the expanded entries below.
                            listIndexPnoB = pnobAddCount
                            If DataSize > 0 Then
                                ' Makes room for DataSize new entries, then shifts the later
                                ' entries toward the end. It walks downward so each entry is read
                                ' before its old slot is overwritten.
                                Array.Resize(_CommExecType(pnoIndex)._CommMode(listIndex).AdrList, _CommExecType(pnoIndex)._CommMode(listIndex).AdrList.Length + DataSize)
                                For listIndexDat = _CommExecType(pnoIndex)._CommMode(listIndex).AdrList.Length - 1 To pnobAddCount + 1 Step -1
                                    pnobIndex = listIndexDat - DataSize
                                    If pnobIndex <= 0 Then Exit For
                                    _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(listIndexDat) = _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobIndex)
                                Next
                                '共通情報をコピー
                                For listIndexDat = pnobAddCount + 1 To pnobAddCount + DataSize
                                    _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(listIndexDat) = _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(pnobAddCount)
                                    _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(listIndexDat).DRegNum =
                                            _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(listIndexDat - 1).DRegNum + 2
                                    _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(listIndexDat).IsFloat = Mdi.IsFloat(_CommExecType(pnoIndex)._CommMode(listIndex).AdrList(listIndexDat).DRegNum)
                                Next
                                ' pnobAddCount now sits on the last expanded entry; the increment
                                ' below moves it to the next parameter.
                                pnobAddCount = pnobAddCount + DataSize
                            End If
                            ' For a string write, the whole text sits in the first entry's Data
                            ' and is split across all DataSize + 1 entries of the group. MemIndex
                            ' is reset to 0 for each string parameter.
                            If _CommExecType(pnoIndex)._CommMode(listIndex).CommFuncCode = CommFuncCode.SSET_RANDOM And
                           _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(listIndexPnoB).DataType = TE_PARA_TYPE.type_STRING Then
                                'キャラの書き込みの場合は連続してデータが入っている
                                'そのためデータを配列にいれる
                                wData = _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(listIndexPnoB).Data
                                MemIndex = 0
                                For listIndexDat = listIndexPnoB To listIndexPnoB + DataSize
                                    _CommExecType(pnoIndex)._CommMode(listIndex).AdrList(listIndexDat).Data = GetStringToInt32Data(wData, MemIndex)
                                Next
                            End If
                            pnobAddCount = pnobAddCount + 1
                            ' Past the last entry: the counter is reset for the next command and
                            ' the walk ends.
                            If pnobAddCount > _CommExecType(pnoIndex)._CommMode(listIndex).AdrList.Length - 1 Then
                                pnobAddCount = 0
                                Exit Do
                            End If
                        Loop
                    End If
                Next listIndex
            End If
        Next pnoIndex
    End Sub
    ''' <summary>
    ''' Collects the connection settings from the form controls into a new uCommSet and stores it
    ''' through CommSets. The radio buttons pick the transport, with Ethernet used when neither
    ''' Front nor RS485 is checked. The Ethernet and RS485 fields are copied from their controls
    ''' whichever transport is chosen.
    ''' </summary>
    Private Sub SetCommCondition()
        'RS485ポート設定()
        Dim wCommSet As YSSAddin.IYSS_Host.uCommSet
        With wCommSet
            'ラジオボタンの状態に応じて通信条件を設定
            If RadioButtonFront.Checked = True Then
                .CommType = YSSAddin.IYSS_Host.CommunicationType.Front
            ElseIf (RadioButtonRS485.Checked = True) Then
                .CommType = YSSAddin.IYSS_Host.CommunicationType.RS485
            Else
                .CommType = YSSAddin.IYSS_Host.CommunicationType.Ethernet
            End If
            .Et_IP = MaskedTextBoxEthernet_Serial.Text
            .Et_lPort = TextBoxDecimal.Text
            .Et_ADR = ComboBoxSerialaddress.Text

            Select Case .CommType
                Case YSSAddin.IYSS_Host.CommunicationType.Front
                    ' In the check modes the front-port combo box sets Front_CommPort_Check, and
                    ' Front_CommPort is carried over from _CommSet. In every other mode the roles
                    ' are swapped, so one mode never overwrites the other mode's port.
                    If OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Check_Erase Or
                        OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Check_Download Or
                        OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Check_Start Or
                        OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Check_Upload Then
                        .Front_CommPort_Check = ComboBoxFront_Serial.Text
                        .Front_CommPort = _CommSet.Front_CommPort
                    Else
                        .Front_CommPort = ComboBoxFront_Serial.Text
                        .Front_CommPort_Check = _CommSet.Front_CommPort_Check
                    End If

                    .Rs_ADR = ComboBoxAddress.Text
                    .Rs_BPS = ComboBoxBoud_Rate.Text
                    .Rs_CommPort = ComboBoxRS485_Serial.Text
                    .Rs_DLN = ComboBoxData_Length.Text
                    ' Parity text is compared in upper case; any value other than ODD, EVEN or
                    ' NONE leaves Rs_PRI unassigned.
                    Select Case ComboBoxParity.Text.ToUpper
                        Case "ODD" : .Rs_PRI = IO.Ports.Parity.Odd
                        Case "EVEN" : .Rs_PRI = IO.Ports.Parity.Even
                        Case "NONE" : .Rs_PRI = IO.Ports.Parity.None
                    End Select
                    .Rs_STP = ComboBoxStop_Bit.Text

                Case YSSAddin.IYSS_Host.CommunicationType.RS485
                    ' Outside the Front case the check port is always carried over from _CommSet,
                    ' and the combo box sets only the normal front port.
                    .Front_CommPort_Check = _CommSet.Front_CommPort_Check
                    .Front_CommPort = ComboBoxFront_Serial.Text
                    .Rs_ADR = ComboBoxAddress.Text
                    .Rs_BPS = ComboBoxBoud_Rate.Text
                    .Rs_CommPort = ComboBoxRS485_Serial.Text
                    .Rs_DLN = ComboBoxData_Length.Text
                    Select Case ComboBoxParity.Text.ToUpper
                        Case "ODD" : .Rs_PRI = IO.Ports.Parity.Odd
                        Case "EVEN" : .Rs_PRI = IO.Ports.Parity.Even
                        Case "NONE" : .Rs_PRI = IO.Ports.Parity.None
                    End Select
                    .Rs_STP = ComboBoxStop_Bit.Text
                Case Else
                    .Front_CommPort_Check = _CommSet.Front_CommPort_Check
                    .Front_CommPort = ComboBoxFront_Serial.Text
                    .Rs_ADR = ComboBoxAddress.Text
                    .Rs_BPS = ComboBoxBoud_Rate.Text
                    .Rs_CommPort = ComboBoxRS485_Serial.Text
                    .Rs_DLN = ComboBoxData_Length.Text
                    Select Case ComboBoxParity.Text.ToUpper
                        Case "ODD" : .Rs_PRI = IO.Ports.Parity.Odd
                        Case "EVEN" : .Rs_PRI = IO.Ports.Parity.Even
                        Case "NONE" : .Rs_PRI = IO.Ports.Parity.None
                    End Select
                    .Rs_STP = ComboBoxStop_Bit.Text
            End Select
            CommSets = wCommSet
        End With
    End Sub

    ''' <summary>
    ''' Sends the command at CommExecType.Index as a single request. It marks the form busy,
    ''' refreshes the port settings and fills the part of CommRequest that matches the function
    ''' code. It then shows the command's Text in the status bar and raises
    ''' CommnunicationForm_CommRequest for the host. SourceId_Kbn carries the table's CommTypes
    ''' value with the request.
    ''' </summary>
    Private Sub RequestCommand(ByVal CommExecType As CommExecType)
        'RS485ポート設定()
        Dim pnoIndex As Integer
        Dim bData() As Byte
        Dim bDataCount As Integer
        _Communicating = True
        'コントロールを操作禁止に
        SetCommControlEnabled(True)
        '通信条件のセット()
        SetCommCondition()
        'execbutton時、SourceId_Kbn = 1
        CommRequest.SourceId = 0
        CommRequest.SourceId_Kbn = CommExecType.Type
        CommRequest.Address = ""
        bDataCount = 0
        With CommExecType._CommMode(CommExecType.Index)
            Select Case .CommFuncCode
                Case CommFuncCode.SSET_RANDOM
                    ' Each register gets 4 bytes in byteDRData, in AdrList order; with three
                    ' entries the buffer is 12 bytes and the second value sits at offsets 4 to 7.
                    ' Data is parsed as Int32 or Single according to IsFloat, and BitConverter
                    ' turns either into 4 bytes. Data that does not parse throws before the
                    ' request is raised.
                    CommRequest.uDRWrite.lDataCnt = .AdrList.Length
                    ReDim CommRequest.uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                    ReDim CommRequest.uDRWrite.byteDRData((CommRequest.uDRWrite.lDataCnt * 4) - 1)
                    For pnoIndex = 0 To CommExecType._CommMode(CommExecType.Index).AdrList.Length - 1
                        CommRequest.uDRWrite.lDRNo(pnoIndex) = CommExecType._CommMode(CommExecType.Index).AdrList(pnoIndex).DRegNum
                        CommRequest.uDRWrite.RetryMax = CommExecType._CommMode(CommExecType.Index).RetryMax
                        If CommExecType._CommMode(CommExecType.Index).AdrList(pnoIndex).IsFloat = False Then
                            bData = BitConverter.GetBytes(Int32.Parse(CommExecType._CommMode(CommExecType.Index).AdrList(pnoIndex).Data, Globalization.NumberStyles.Integer))
                        Else
                            bData = BitConverter.GetBytes(Single.Parse(CommExecType._CommMode(CommExecType.Index).AdrList(pnoIndex).Data))
                        End If
                        Array.ConstrainedCopy(bData, 0, CommRequest.uDRWrite.byteDRData, bDataCount, bData.Length)
                        bDataCount = bDataCount + bData.Length
                    Next
                ' Model-info reads ask for one value, and the ReDim leaves its single register
                ' number at 0.
                Case CommFuncCode.MODELINFO_SYS, CommFuncCode.MODELINFO_INF,
                    CommFuncCode.MODELINFO_OPT, CommFuncCode.MODELINFO_REV
                    CommRequest.uDRRead.lDataCnt = 1
                    ReDim CommRequest.uDRRead.lDRNo(0)
                ' The whole MMData buffer is written starting at MMStartAdr, and its length
                ' becomes the byte count.
                Case CommFuncCode.SSET_MEMORY
                    CommRequest.uMMWrite.lStartAddress = .MMStartAdr '書き込み開始アドレス
                    CommRequest.uMMWrite.byteMMData = .MMData 'プログラムデータバッファ
                    CommRequest.uMMWrite.lDataCnt = .MMData.Length
                    CommRequest.uMMWrite.RetryMax = .RetryMax
                Case CommFuncCode.SGET_MEMORY
                    CommRequest.uMMRead.lStartAddress = .MMStartAdr
                    CommRequest.uMMRead.lDataCnt = .MMSize
                    CommRequest.uMMRead.RetryMax = .RetryMax
                ' Random reads send only the register numbers; Recived_Data maps the returned
                ' values back onto AdrList.
                Case CommFuncCode.SGET_RANDOM
                    CommRequest.uDRRead.lDataCnt = .AdrList.Length
                    ReDim CommRequest.uDRRead.lDRNo(CommRequest.uDRRead.lDataCnt - 1)
                    CommRequest.uDRRead.RetryMax = .RetryMax
                    For pnoIndex = 0 To CommExecType._CommMode(CommExecType.Index).AdrList.Length - 1
                        CommRequest.uDRRead.lDRNo(pnoIndex) = CommExecType._CommMode(CommExecType.Index).AdrList(pnoIndex).DRegNum
                    Next
            End Select
            CommRequest.FuncCode = CommExecType._CommMode(CommExecType.Index).CommFuncCode
            CommRequest.TimeOutVal = _Timeout
            CommRequest.CommSet = _CommSet
            '通信中の場合の処理
            CommRecived = False
            Mdi.SetCommStatusICON(ToolStripStatusLabelStatus, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON)
            Disp_StatusBarText(.Text)
        End With 'CommExecType._CommMode(CommExecType.Index)

        ' The event hands the finished CommRequest to the host; this method neither waits for nor
        ' reads the reply.
        RaiseEvent CommnunicationForm_CommRequest(CommRequest)       'CommRequest = 製造機に送る場合に必要な情報が入っている

    End Sub

    ''' <summary>
    ''' Estimates the total progress steps for a whole table: 1 per model-info read, AdrList.Length
    ''' \ 50 + 1 per random read or write, and MMSize \ 128 + 1 per memory command. A random read of
    ''' 120 entries counts 120 \ 50 + 1 = 3 steps. The bar is reset first and made visible only
    ''' after its maximum is set.
    ''' </summary>
    Private Sub SetProgressBarSetting(ByVal CommExecType As CommExecType)
        Dim Cnt1 As Integer
        Dim VCnt As Integer
        'コントロールの初期化
        VCnt = 0
        InitProgressBar()
        For Cnt1 = 0 To CommExecType._CommMode.Length - 1
            Select Case CommExecType._CommMode(Cnt1).CommFuncCode
                Case CommFuncCode.MODELINFO_SYS, CommFuncCode.MODELINFO_INF,
                    CommFuncCode.MODELINFO_OPT, CommFuncCode.MODELINFO_REV
                    VCnt = VCnt + 1
                Case CommFuncCode.SGET_RANDOM, CommFuncCode.SSET_RANDOM
                    VCnt = VCnt + CommExecType._CommMode(Cnt1).AdrList.Length \ 50 + 1
                Case CommFuncCode.SGET_MEMORY, CommFuncCode.SSET_MEMORY
                    VCnt = VCnt + CommExecType._CommMode(Cnt1).MMSize \ 128 + 1
            End Select
        Next
        ToolStripProgressBar1.Step = 1
        ToolStripProgressBar1.Maximum = VCnt
        ToolStripProgressBar1.Visible = True
    End Sub
    ''' <summary>
    ''' Advances one step while the bar is visible, and stops at Maximum so extra replies never push
    ''' Value past it.
    ''' </summary>
    Private Sub RefleshProgressBar()
        '実行中の表示を行う
        If ToolStripProgressBar1.Visible = False Then Exit Sub
        If ToolStripProgressBar1.Value < ToolStripProgressBar1.Maximum Then
            ToolStripProgressBar1.PerformStep()
        End If
    End Sub
    Private Sub InitProgressBar()
        '実行中の表示を初期化する
        ToolStripProgressBar1.Visible = False
        ToolStripProgressBar1.Value = 0
        ToolStripStatusWaitLabel.Text = ""
        Disp_StatusBarText("")
    End Sub
    ''' <summary>
    ''' Resizes the bar once the real data size of the current command is known: the new Maximum is
    ''' the step count for DataSize minus the steps already taken. With Value 1 and a memory size of
    ''' 300, Maximum becomes 300 \ 128 + 1 - 1 = 2. A result of 0 or less sets Maximum to the
    ''' current Value, and any other function code gives a Maximum of 1.
    ''' </summary>
    Private Sub ReCalc_ProgressBar(ByVal DataSize As Integer, ByVal CommFuncCode As YSSAddin.IYSS_Host.CommFuncCode)
        Dim InitCnt As Integer
        Dim VCnt As Integer
        InitCnt = ToolStripProgressBar1.Value
        VCnt = 1
        Select Case CommFuncCode
            Case YSSAddin.IYSS_Host.CommFuncCode.SGET_RANDOM, YSSAddin.IYSS_Host.CommFuncCode.SSET_RANDOM
                VCnt = DataSize \ 50 + 1 - InitCnt
            Case YSSAddin.IYSS_Host.CommFuncCode.SGET_MEMORY, YSSAddin.IYSS_Host.CommFuncCode.SSET_MEMORY
                VCnt = DataSize \ 128 + 1 - InitCnt
        End Select
        If VCnt <= 0 Then
            VCnt = InitCnt
        End If
        ToolStripProgressBar1.Maximum = VCnt
    End Sub

    ''' <summary>
    ''' Copies received decimal-point values into _dp_List. Each CommList entry updates the first
    ''' _dp_List item with the same PNo, storing its nData as DPNum. Entries with no matching PNo
    ''' are ignored, and duplicate PNo items after the first are never updated. The PNo values match
    ''' those that Add_DPAddress appends to a command list.
    ''' </summary>
    Private Sub SetDP_ListData(ByVal CommList() As YSSAddin.IYSS_Host.CommList)
        'コミュニケーションリストのコピー
        'Key = _dp_List(ListIndex) CommList(CommIndex).PNoと一致した場合
        '[_dp_List(ListIndex).DPNum = CommList(CommIndex).nData]
        Dim CommIndex As Integer
        Dim ListIndex As Integer
        For CommIndex = 0 To CommList.Length - 1
            For ListIndex = 0 To _dp_List.Length - 1
                If CommList(CommIndex).PNo = _dp_List(ListIndex).PNo Then
                    _dp_List(ListIndex).DPNum = CommList(CommIndex).nData
                    Exit For
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Stores a successful reply into the command at CommExecType.Index, marks row 0 of the list
    ''' view online and returns True. Any error code other than ERR_NOTHING marks it offline and
    ''' returns False without touching the command. Random reads are decoded onto AdrList by
    ''' Mdi._CommUtil, except command 2 of the window-open and connect-button tables, whose raw
    ''' bytes are kept in MMData. Model-info replies split the first received value into fields with
    ''' GetHexbyteString at positions 0 to 3, and MODELINFO_REV stores nothing.
    ''' </summary>
    Private Function Recived_Data(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive, ByRef CommExecType As CommExecType) As Boolean
        If CommReceive.Errcd = YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            Dim CmdIndex As Integer
            CmdIndex = CommExecType.Index
            Select Case CommExecType._CommMode(CmdIndex).CommFuncCode
                Case CommFuncCode.SGET_RANDOM
                    If (CommExecType.Type = CommTypes.WindowOpen Or CommExecType.Type = CommTypes.ConnectButton) And
                       (CommExecType.Index = 2) Then

                        CommExecType._CommMode(CmdIndex).MMData = CommReceive.byteRecvData
                    Else
                        Mdi._CommUtil.ExchangeRecvData(CommExecType._CommMode(CmdIndex).AdrList, CommReceive.byteRecvData)
                    End If
                Case CommFuncCode.SGET_MEMORY
                    ' A memory read keeps the whole received block as the command's MMData.
                    CommExecType._CommMode(CmdIndex).MMData = CommReceive.MMRecvData
                Case CommFuncCode.MODELINFO_INF
                    _INF.Series = GetHexbyteString(CommReceive.DRRecvData(0), 0)
                    _INF.Model = GetHexbyteString(CommReceive.DRRecvData(0), 1)
                    _INF.ModelDtl = GetHexbyteString(CommReceive.DRRecvData(0), 2)
                Case CommFuncCode.MODELINFO_OPT
                    _INF.SCard = GetHexbyteString(CommReceive.DRRecvData(0), 0)
                    _INF.Comm = GetHexbyteString(CommReceive.DRRecvData(0), 1)
                    _INF.CaseOpt = GetHexbyteString(CommReceive.DRRecvData(0), 2)
                    _INF.HMAN = GetHexbyteString(CommReceive.DRRecvData(0), 3)
                Case CommFuncCode.MODELINFO_REV

                Case CommFuncCode.MODELINFO_SYS
                    _INF.ModelCode = GetHexbyteString(CommReceive.DRRecvData(0), 0)
                    _INF.Usage = GetHexbyteString(CommReceive.DRRecvData(0), 1)
                    _INF.Type = GetHexbyteString(CommReceive.DRRecvData(0), 2)
                    _INF.Power = GetHexbyteString(CommReceive.DRRecvData(0), 3) - 1 'データは0スタート

            End Select
            RefleshListView(0, My.Resources.ONLINE, True)
            Return True
        End If
        RefleshListView(0, My.Resources.OFFLINE, True)
        Return False
    End Function
    ''' <summary>
    ''' Extracts the user program password from the read block: up to 8 bytes starting at offset 28,
    ''' each turned into one character with Chr, stopping at the first zero byte. If byte 28 is zero
    ''' the password stays empty. With no zero byte all of offsets 28 to 35 are used, so the buffer
    ''' must then hold at least 36 bytes.
    ''' </summary>
    Private Sub Recived_FLRead(ByVal byteData() As Byte)
        Dim Cnt As Integer
        Dim Reccnt As Integer
        'パスワードの設定
        Reccnt = 28
        _UserProgramPassword = ""
        For Cnt = 0 To 7
            If byteData(Cnt + Reccnt) = 0 Then Exit For
            _UserProgramPassword = _UserProgramPassword & Chr(CShort(byteData(Cnt + Reccnt)))
        Next
    End Sub
    ''' <summary>
    ''' Routes the end of an exec-button run to the handler for the current OpenType and returns
    ''' that handler's result. Upload_AllParameter runs in stages, so _OpenType_All selects which
    ''' upload handler applies, and a stage value not listed falls through to the final Return
    ''' False. Check_Erase shares the Check_Download handler, and open types not listed return True.
    ''' </summary>
    Private Function Recived_ExecButton() As Boolean
        '処理終了後の処理
        '正常に処理が終了した場合データが存在すれば更新
        '成功時の処理
        Select Case OpenType
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.Upload_AllParameter
                Select Case _OpenType_All
                    Case CommunicationFormOopenType.Upload_Parameter
                        Return Recived_Exec_UploadParameter()
                    Case CommunicationFormOopenType.UpLoad_Event
                        Return Recived_Exec_UploadEvent()
                    Case CommunicationFormOopenType.Upload_TextProgram, CommunicationFormOopenType.Upload_ModuleProgram
                        Return Recived_Exec_Upload_Userprogram()
                End Select
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.Upload_Parameter, YSSAddin.IYSS_Host.CommunicationFormOopenType.Compare_Parameter
                Return Recived_Exec_UploadParameter()
            Case CommunicationFormOopenType.UpLoad_Event,
                 CommunicationFormOopenType.Upload_Parameter_To_Event_Connect, CommunicationFormOopenType.Compare_Event, CommunicationFormOopenType.MockEvent
                Return Recived_Exec_UploadEvent()
            Case CommunicationFormOopenType.Upload_TextProgram, CommunicationFormOopenType.Upload_ModuleProgram, CommunicationFormOopenType.Compare_Program,
                 CommunicationFormOopenType.Monitor_Module
                Return Recived_Exec_Upload_Userprogram()
            Case CommunicationFormOopenType.Download_TextProgram, CommunicationFormOopenType.Download_ModuleProgram,
                    CommunicationFormOopenType.Download_Parameter, CommunicationFormOopenType.Download_Event,
                    CommunicationFormOopenType.Download_AllParameter
                Return Recived_Exec_Download()
            Case CommunicationFormOopenType.Write_PINT
                Return Recived_Exec_YS1000Initialize()
            Case CommunicationFormOopenType.Check_Start
                Return Recived_Exec_Check()
            Case CommunicationFormOopenType.Check_Upload
                Return Recived_Exec_CheckUpload()
            Case CommunicationFormOopenType.Check_Download
                Return Recived_Exec_CheckDownLoad()
            Case CommunicationFormOopenType.Check_Erase
                Return Recived_Exec_CheckDownLoad()
            Case Else
                Return True
        End Select
        Return False
    End Function
End Class
