Imports YSSAddin
Imports System.IO.Ports
Imports System.ComponentModel
Imports System.Windows.Forms

Public Class YS100Communication

    Public Event YS100_DataReceived(ByVal YS100ReceiveData As YSSAddin.ITELDATEC.YS100ReceiveData)
    Public Event YS100_StopedComm()
    Public Event UpDatebar(ByVal IsUpDate As Boolean)
    Public Event RefleshComm(ByVal IsComm As Boolean)

    Public Event YS100_ErrorDataReceived(ByVal Message As String, ByVal initFlg As Boolean)

    Private WithEvents SerialPort As New System.IO.Ports.SerialPort
    Private WithEvents backgroundWorker1 As New System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Reply slots are indexed like commandList, by nReciveCnt.
    ''' </summary>
    Dim YS100ReceiveData(0) As YSSAddin.ITELDATEC.YS100ReceiveData

    Dim nSendCnt As Integer = 0
    Dim nReciveCnt As Integer = 0
    ''' <summary>
    ''' Index of the reply handed out by progress 1.
    ''' </summary>
    Dim nRtnDataIndex As Integer = 0

    Dim commandList(0) As String

    Dim byteCount As Integer = 0
    Dim byteData(0) As Byte

    Private CommTimer As System.Timers.Timer
    Private CommTimerCount As Integer = 0
    Private Const CommTimerMax As Integer = 3

    Private MessagesLock As New Object

    ''' <summary>YS100のPort名称</summary> 
    Private _PortName As String = ""
    Public Property PortName() As String
        Set(ByVal Value As String)
            _PortName = Value
        End Set
        Get
            Return _PortName
        End Get
    End Property

    ''' <summary>
    ''' True means no reply is outstanding and the next command may be sent.
    ''' </summary>
    Private _CommReciveFlg As Boolean = True
    Public Property CommReciveFlg() As Boolean
        Set(ByVal Value As Boolean)
            _CommReciveFlg = Value
        End Set
        Get
            Return _CommReciveFlg
        End Get
    End Property

    Dim XModemFlg As Boolean = False
    Dim StopFlg As Boolean = False

    Dim _UploadFlg As Boolean = False
    Public Property UploadFlg() As Boolean
        Set(ByVal Value As Boolean)
            _UploadFlg = Value
        End Set
        Get
            Return _UploadFlg
        End Get
    End Property

    Public Sub New()
        backgroundWorker1.RunWorkerAsync()
        backgroundWorker1.WorkerReportsProgress = True
        backgroundWorker1.WorkerSupportsCancellation = True

        CommTimer = New System.Timers.Timer
        AddHandler CommTimer.Elapsed, AddressOf CommTimerElapsed
        CommTimer.Enabled = False
        CommTimer.Interval = 2000

        XModemTimer = New System.Timers.Timer
        AddHandler XModemTimer.Elapsed, AddressOf XModemTimerElapsed

        Call initByteData()
        Call initCommData()

    End Sub

    Dim reqThreadCommand As ThreadCommand = ThreadCommand.RSSEQ_IDOLE
    ''' <summary>
    ''' 受信 スレッド
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SerialPort_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort.DataReceived
        ' Only the state is changed here; the bytes are read on the worker thread in RECIVING.
        SyncLock MessagesLock
            reqThreadCommand = ThreadCommand.RSSEQ_RECIVING
        End SyncLock
    End Sub

    Private Sub backgroundWorker1_DoWork(ByVal sender As Object, ByVal e As DoWorkEventArgs) Handles backgroundWorker1.DoWork
        ' This loop never ends; the state in reqThreadCommand is written by the serial event, both
        ' timers, public calls and the worker itself.
        While (1)
            Select Case reqThreadCommand
                Case ThreadCommand.RSSEQ_IDOLE
                    Call backgroundWorker1_IDOLE()

                Case ThreadCommand.RSSEQ_SENDREQUEST
                    If backgroundWorker1_SENDREQUEST() = False Then
                        ErrMsg = My.Resources.MSG_ERR_YSS100_PORT_COMMAND
                        backgroundWorker1.ReportProgress(2)
                    End If

                Case ThreadCommand.RSSEQ_RECIVING
                    'データ受信
                    If backgroundWorker1_RECIVING() = False Then
                    End If

                Case ThreadCommand.RSSEQ_RECIVED
                    'データ受信完了
                    Call backgroundWorker1_RECIVED()

                Case ThreadCommand.RSSEQ_END
                    '中止操作
                    If StopFlg = True Then
                        ' After a finished upload the worker stays in this state until a STOP
                        ' request arrives.
                        reqThreadCommand = ThreadCommand.RSSEQ_SENDREQUEST
                    End If
            End Select
            ' Each pass pauses 10 ms, so idle polling costs at most about 100 passes a second.
            Threading.Thread.Sleep(XModemTimerMax)
        End While
    End Sub

    ''' <summary>
    ''' ProgressChanged runs through the context captured by RunWorkerAsync, so these events reach
    ''' the UI thread when the object is created there.
    ''' </summary>
    Private Sub backgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As ProgressChangedEventArgs) Handles backgroundWorker1.ProgressChanged
        Try
            ' Progress 1 means a reply is ready at nRtnDataIndex; progress 2 means an error whose
            ' text was put in ErrMsg before reporting.
            If e.ProgressPercentage = 1 Then
                RaiseEvent YS100_DataReceived(YS100ReceiveData(nRtnDataIndex))
            ElseIf e.ProgressPercentage = 2 Then
                RaiseEvent YS100_ErrorDataReceived(ErrMsg, True)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private ErrMsg As String = ""
    ''' <summary>
    ''' データ受信 例外
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SerialPort_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles SerialPort.ErrorReceived
        ' SerialPort raises ErrorReceived on a thread-pool thread, so handlers of this event are
        ' not on the UI thread.
        RaiseEvent YS100_ErrorDataReceived(My.Resources.MSG_ERR_YSS100_PORT_COMMAND, True)
    End Sub

    ''' <summary>XModem用 Timer</summary> 
    Private XModemTimer As System.Timers.Timer
    Private XModemData(0) As Byte
    Private XModemDataCount As Integer = 0
    Private XModemReSendCount As Integer = 0
    Private Const XModemTimerMax As Integer = 10
    ''' <summary>XModem用 データPacket管理NO</summary> 
    Private XModemPacketNo As Integer = -1
    Private XModemEndFlg As Boolean = False
    ''' <summary>
    ''' XModem用 タイムアウト
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub XModemTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        SyncLock MessagesLock
        ' Each XModem timeout without a packet adds one; once the count exceeds 10 the transfer is
        ' cancelled with CAN.
        If XModemReSendCount > XModemTimerMax Then
            Call SendCommand_XModem(XmodemCommand.CAN)
            Call StopXModemTimer()
            XModemFlg = False
            RaiseEvent YS100_ErrorDataReceived(My.Resources.MSG_ERR_YSS100_PORT_COMMAND, True)
            Exit Sub
        End If

        ' The first timeout before any packet sends NAK, which tells the sender to start; packet
        ' number 0 makes the sender's first packet, numbered 1, match the "previous + 1" rule.
        If XModemPacketNo = -1 Then
            XModemReSendCount = 0
            XModemPacketNo = 0
            XModemEndFlg = False

            RaiseEvent UpDatebar(False)
        Else
            XModemReSendCount += 1
        End If

        If SendCommand_XModem(XmodemCommand.NAK) = False Then
            RaiseEvent YS100_ErrorDataReceived(My.Resources.MSG_ERR_YSS100_PORT_COMMAND, True)
        End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' COMM用 タイムアウト
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CommTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        SyncLock MessagesLock
        ' With the 2000 ms interval, the first three timeouts resend the same command and the
        ' fourth, about 8 s after sending, reports an error and stops the timer.
        If CommTimerCount >= CommTimerMax Then
            CommTimerCount = 0
            CommTimer.Stop()
            ' The identification command gets its own message because a failure there concerns the
            ' connection conditions rather than a single command.
            If YS100ReceiveData(nReciveCnt).Command.Equals("DG 00 01 ID" & vbCrLf) Then
                RaiseEvent YS100_ErrorDataReceived(My.Resources.MSG_ERR_COMMCONDITION, True)
            Else
                RaiseEvent YS100_ErrorDataReceived(My.Resources.MSG_ERR_YSS100_PORT_COMMAND, True)
            End If
            Exit Sub
        End If

        CommTimerCount += 1
        reqThreadCommand = ThreadCommand.RSSEQ_SENDREQUEST
        End SyncLock
    End Sub

    ''' <summary>
    ''' ポートオープン 処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Function YS100PortOpen(ByVal PortName As String) As Boolean
        Try
            Call initByteData()
            XModemTimer.Stop()

            With SerialPort
                .ReadTimeout = 100
                .RtsEnable = False
                .DtrEnable = False
                .BaudRate = 4800
                .DataBits = 8
                .Parity = System.IO.Ports.Parity.None
                .StopBits = System.IO.Ports.StopBits.One

                ' The port settings are applied on every call, but the name only while the port is
                ' closed.
                If .IsOpen = False Then
                    .PortName = PortName
                    .Open()

                    RaiseEvent RefleshComm(True)
                End If
                .DiscardInBuffer()
                .DiscardOutBuffer()
            End With

            CommReciveFlg = True

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' ポートclose 処理
    ''' </summary>
    ''' <remarks></remarks>
    Public Function YS100PortClose() As Boolean
        Try
            XModemTimer.Stop()
            CommTimer.Stop()

            Call initCommData()
            Call initByteData()

            With SerialPort
                If .IsOpen = True Then
                    .DiscardInBuffer()
                    .DiscardOutBuffer()
                    .Close()
                    RaiseEvent RefleshComm(False)
                End If
            End With

            reqThreadCommand = ThreadCommand.RSSEQ_IDOLE
            CommReciveFlg = True

            RaiseEvent YS100_StopedComm()

            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>禁止文字 定数</summary>
    Const CONVERT_COMMAND_XU_ALLA_RE As String = "XU 00 ALLA 00"
    Const CONVERT_STOPCOMM As String = "STOP"

    ''' <summary>
    ''' YS100へのコマンド出力 データ設定
    ''' </summary>
    ''' <param name="Command"></param>
    ''' <returns>
    ''' true:成功
    ''' false:失敗 例外_MsgBox
    ''' </returns>
    ''' <remarks></remarks>
    Public Function SendCommand(ByVal Command As String) As Boolean
        Try
            ' STOP is never queued; it only raises StopFlg and wakes the worker.
            If Command.Equals(CONVERT_STOPCOMM) Then
                StopFlg = True
                reqThreadCommand = ThreadCommand.RSSEQ_SENDREQUEST
                Return True
            Else
                ' nSendCnt is the next free slot; the first command overwrites the empty slot 0.
                ReDim Preserve commandList(nSendCnt)

                commandList(nSendCnt) = Command
                nSendCnt += 1

                Return True
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' XModem データ受信対応
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <returns>
    ''' true:成功
    ''' false:失敗 ※[MSG_ERR_XMODEM_CONNECT]異常終了
    ''' </returns>
    ''' <remarks></remarks>
    Public Function XModem_DataReceived(ByRef byteData() As Byte) As Boolean
        Try
            If XModemPacketNo = -1 Then
                Return Check_XModem_StartData(byteData)
            End If

            Dim cmdType As XmodemCommand = getReceivedType(byteData(0))
            If IsNothing(cmdType) Then
                Call initByteData()

                Return True
            Else
                Return XModem_Data(byteData, cmdType)
            End If

        Catch ex As Exception
            ErrMsg = My.Resources.MSG_ERR_XMODEM_CONNECT
            backgroundWorker1.ReportProgress(2)

            Return False
        End Try
    End Function

    ''' <summary>
    ''' XModem スタートコマンド受信
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <returns>
    ''' true; xmodem開始Command or データ数不足
    ''' false:異常終了
    ''' </returns>
    ''' <remarks></remarks>
    Public Function Check_XModem_StartData(ByRef byteData() As Byte) As Boolean
        ' A start command is only judged once at least 16 bytes have arrived; until then the
        ' buffer keeps growing.
        If byteData.Length >= 16 Then
            If isXModemStartCommand(byteData) Then
                Call initByteData()

                Call StopXModemTimer()
                Call StartXModemTimer()

                Return True
            Else
                Call StopXModemTimer()
                XModemEndFlg = False

                RaiseEvent YS100_ErrorDataReceived(My.Resources.MSG_STOP_YS100_UPLOAD_ALL, True)
                Return False
            End If
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' XModem データ受信対応
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <returns>
    ''' true:成功
    ''' false:失敗 ※[MSG_ERR_XMODEM_CONNECT]</returns>
    ''' <remarks></remarks>
    Public Function XModem_Data(ByRef byteData() As Byte, ByVal commandType As XmodemCommand) As Boolean
        Select Case commandType
            Case XmodemCommand.SOH
                ' A full packet is 133 bytes: SOH, number, its complement, 128 data bytes,
                ' checksum. A shorter buffer is left as it is so the next read can complete it.
                If byteData.Length = 133 Then
                    Call StopXModemTimer()
                    Call StartXModemTimer()

                    If GetReceivedData(byteData) = False Then
                        XModemEndFlg = False

                        ErrMsg = My.Resources.MSG_ERR_XMODEM_CONNECT
                        backgroundWorker1.ReportProgress(2)

                        Return False
                    Else
                        Call initByteData()
                        RaiseEvent UpDatebar(True)

                        Return True
                    End If
                ElseIf byteData.Length > 133 Then
                    Call initByteData()
                    Return True
                End If

            Case XmodemCommand.CAN
                Call StopXModemTimer()
                XModemEndFlg = False

                ErrMsg = My.Resources.MSG_ERR_XMODEM_CONNECT
                backgroundWorker1.ReportProgress(2)

                Return False

            ' The end of transmission is acknowledged before the state changes to END.
            Case XmodemCommand.EOT
                SendCommand_XModem(XmodemCommand.ACK)
                reqThreadCommand = ThreadCommand.RSSEQ_END

                Call StopXModemTimer()
                XModemEndFlg = True
                RaiseEvent UpDatebar(True)

                Return False
            Case Else
                Call initByteData()
                Return True
        End Select
    End Function

    ''' <summary>
    ''' データ初期化 ByteData
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initByteData()
        ReDim byteData(0)
        byteData(0) = 0
        byteCount = 0
    End Sub

    ''' <summary>
    ''' データ初期化処理 
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub initCommData()
        ReDim commandList(0)
        commandList(0) = ""

        ReDim YS100ReceiveData(0)
        YS100ReceiveData(0).Command = ""
        ReDim YS100ReceiveData(0).byteData(0)
        YS100ReceiveData(0).byteData(0) = 0
        nReciveCnt = 0
        nSendCnt = 0
        nRtnDataIndex = 0

        XModemPacketNo = -1

        StopFlg = False

        CommTimerCount = 0
        CommTimer.Stop()
        Call StopXModemTimer()
    End Sub

    ''' <summary>
    ''' XModem開始 Command判定処理
    ''' </summary>
    ''' <param name="byteCommandData"></param>
    ''' <returns>
    ''' true; update開始Command
    ''' false:Command誤り
    ''' </returns>
    ''' <remarks></remarks>
    Public Function isXModemStartCommand(ByVal byteCommandData() As Byte) As Boolean
        Dim sCommandData As String
        Try
            sCommandData = getByteToString(byteCommandData)

            ' Trim removes the trailing CR LF and spaces before comparing.
            If sCommandData.Trim().Equals(CONVERT_COMMAND_XU_ALLA_RE) Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' 送信Commandデータ 変換処理
    ''' </summary>
    ''' <param name="byteCommandType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function getReceivedType(ByVal byteCommandType As Byte) As XmodemCommand
        If IsNothing(byteCommandType) Then
            Return Nothing
        End If

        Select Case byteCommandType
            Case XmodemCommand.ACK
                Return XmodemCommand.ACK
            Case XmodemCommand.CAN
                Return XmodemCommand.CAN
            Case XmodemCommand.EOT
                Return XmodemCommand.EOT
            Case XmodemCommand.NAK
                Return XmodemCommand.NAK
            Case XmodemCommand.SOH
                Return XmodemCommand.SOH
            Case Else
                Return Nothing
        End Select

    End Function

    ''' <summary>
    ''' パケットNo 整合性確認
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function checkPacketNo(ByVal byteData() As Byte) As Boolean
        If byteData.Length < 3 Then
            Return False
        Else
            ' Byte 2 must be 255 minus byte 1, e.g. packet 1 carries 254.
            If byteData(1) <> 255 - byteData(2) Then
                Return False
            Else
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' データ取得 XModem対応
    ''' </summary>
    ''' <param name="byteData"></param>
    ''' <remarks></remarks>
    Private Function GetReceivedData(ByVal byteData() As Byte) As Boolean
        Dim data(), chkSum As Byte

        If checkPacketNo(byteData) = False Then
            Return False
        End If

        ' Byte 131 is the sum of data bytes 3..130 modulo 256, e.g. 128 bytes of 26 sum to 3328,
        ' which is 0.
        chkSum = byteData(131)
        ReDim data(127)
        Array.ConstrainedCopy(byteData, 3, data, 0, 128)

        ' On a checksum mismatch nothing is sent and True is returned, so the XModem timer's NAK
        ' later asks for the packet again.
        If chkSum = CalcSum(data) Then
            ' A packet numbered one past the last accepted one is stored; a repeat of the last
            ' number means our ACK was lost, so it is acknowledged again but not stored twice; any
            ' other number cancels the transfer.
            If (XModemPacketNo + 1) Mod 256 = byteData(1) Then
                Call SetData_XModem(byteData)
                Call SendCommand_XModem(XmodemCommand.ACK)

                Return True
            ElseIf XModemPacketNo = byteData(1) Then
                Call SendCommand_XModem(XmodemCommand.ACK)

                Return True
            Else
                Call SendCommand_XModem(XmodemCommand.CAN)
                Return False
            End If
        End If

        Return True
    End Function

    ''' <summary>
    ''' YS100へのコマンド出力 XModem対応
    ''' </summary>
    Private Function SendCommand_XModem(ByVal command As XmodemCommand) As Boolean
        Dim data(0) As Byte

        Try
            If SerialPort.IsOpen() = False Then
                Return False
            End If

            data(0) = command
            SerialPort.Write(data, 0, 1)

            ' Every ACK restarts the 10 s timeout and clears the resend count, so the limit counts
            ' only consecutive silent periods.
            If command = XmodemCommand.ACK Then
                Call StopXModemTimer()
                Call StartXModemTimer()
            End If

            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' XModem時 データ設定処理
    ''' </summary>
    ''' <param name="byteData"></param>
    Private Function SetData_XModem(ByVal byteData() As Byte) As Boolean
        ReDim Preserve XModemData(XModemDataCount + 127)

        For i As Integer = 0 To 127
            XModemData(XModemDataCount + i) = byteData(3 + i)
        Next

        ' The number of the packet just stored becomes the one the next packet must follow.
        XModemPacketNo = byteData(1)
        XModemDataCount = UBound(XModemData) + 1

    End Function

    ''' <summary>
    ''' Byteデータ 文字列変換 処理
    ''' </summary>
    ''' <param name="byteData"></param>
    Private Function getByteToString(ByVal byteData() As Byte) As String
        Dim result As String = ""

        For i As Integer = 0 To byteData.Length - 1
            ' NUL bytes are skipped; Chr maps each byte through the current ANSI code page.
            If Not Chr(byteData(i)) = vbNullChar Then
                result = result + Chr(byteData(i))
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' XModem用 Timerスタート 処理
    ''' </summary>
    Private Sub StartXModemTimer()
        XModemTimer.Interval = 10000
        XModemTimer.Enabled = True
        XModemTimer.Start()
    End Sub

    ''' <summary>
    ''' XModem用 Timerストップ 処理
    ''' </summary>
    Private Sub StopXModemTimer()
        XModemReSendCount = 0
        XModemTimer.Stop()
    End Sub

    ''' <summary>
    ''' The sum before each addition is at most 255 and a byte adds at most 255, so one subtraction
    ''' keeps it within 0..255, e.g. 200 + 100 = 300 becomes 44.
    ''' </summary>
    Private Function CalcSum(ByVal b() As Byte) As Byte
        Dim base As Byte
        Dim lng As UShort = 0

        For i As Integer = 0 To b.Length - 1
            base = b(i)
            lng += base
            If lng > 255 Then
                lng -= 256
            End If
        Next i

        Return CType(lng, Byte)
    End Function

    Private Sub backgroundWorker1_IDOLE()
        If SerialPort.IsOpen AndAlso SerialPort.BytesToRead > 0 Then reqThreadCommand = ThreadCommand.RSSEQ_RECIVING ' Mono raises no DataReceived
        If Not Check_CommandList(commandList) Then
            CommReciveFlg = True
            nReciveCnt = 0
            nSendCnt = 0
            Exit Sub
        End If

        If commandList(0).Equals(CONVERT_STOPCOMM) Then
            nReciveCnt = 0
        End If

        If StopFlg Then
            reqThreadCommand = ThreadCommand.RSSEQ_SENDREQUEST
        End If

        If UBound(commandList) < nReciveCnt Then
            Exit Sub
        End If

        ' Only one command is outstanding at a time: CommReciveFlg stays False from the write
        ' until the reply is stored, and no further command is sent until then.
        If CommReciveFlg = False Then
            Exit Sub
        End If

        reqThreadCommand = ThreadCommand.RSSEQ_SENDREQUEST
    End Sub

    Private Function backgroundWorker1_SENDREQUEST() As Boolean
        Try
            Dim lockobj As Object = MessagesLock

            SyncLock lockobj
                If StopFlg = True Then
                    StopFlg = False
                    ' A stop during an upload only clears the queue and keeps the port open;
                    ' otherwise any XModem transfer is cancelled and the port is closed.
                    If UploadFlg Then
                        ClearCommData()
                        reqThreadCommand = ThreadCommand.RSSEQ_IDOLE
                        Return True
                    End If

                    If XModemFlg = True Then
                        SendCommand_XModem(YS100Communication.XmodemCommand.CAN)
                        XModemEndFlg = False
                        XModemFlg = False
                    End If

                    YS100PortClose()

                    reqThreadCommand = ThreadCommand.RSSEQ_IDOLE
                    Return True
                End If

                If Not Check_CommandList(commandList) Then
                    CommReciveFlg = True
                    reqThreadCommand = ThreadCommand.RSSEQ_IDOLE
                    Return True
                End If

                ' The timer starts before the write so the reply timeout covers this attempt; each
                ' retry re-enters here and writes the command at nReciveCnt again.
                CommTimer.Start()

                If SerialPort.IsOpen = False Then
                    If YS100PortOpen(PortName) = False Then
                        CommReciveFlg = False
                        reqThreadCommand = ThreadCommand.RSSEQ_IDOLE
                        Return False
                    End If
                End If

                ' Stale bytes are discarded before writing so that leftovers from an earlier reply
                ' are not taken as the start of this one.
                SerialPort.DiscardInBuffer()
                SerialPort.DiscardOutBuffer()
                YS100ReceiveData(nReciveCnt).Command = commandList(nReciveCnt)
                'output
                SerialPort.Write(commandList(nReciveCnt))

                CommReciveFlg = False
                YS100ReceiveData(nReciveCnt).Command = commandList(nReciveCnt)
                ' Sending this command switches receiving into XModem mode, where the reply is a
                ' packet stream rather than a CR LF line.
                If commandList(nReciveCnt).Equals("XU 00 ALLA" & vbCrLf) Then
                    XModemFlg = True
                End If

                reqThreadCommand = ThreadCommand.RSSEQ_IDOLE
                Return True
            End SyncLock
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Function backgroundWorker1_RECIVING() As Boolean
        Dim lockobj As Object = MessagesLock
        Dim ReadByte As Integer
        Dim readCnt As Integer
        Dim nStartIndex As Integer

        Try
            SyncLock lockobj
                If XModemFlg = False Then
                    If StopFlg = True Then
                        reqThreadCommand = ThreadCommand.RSSEQ_SENDREQUEST
                        Return False
                    End If
                End If

                If SerialPort.IsOpen = False Then
                    If YS100PortOpen(PortName) = False Then
                        ErrMsg = My.Resources.MSG_ERR_XMODEM_CONNECT
                        backgroundWorker1.ReportProgress(2)
                        Return False
                    End If
                End If

                If Not Check_CommandList(commandList) Then
                    Return True
                End If

                ReadByte = SerialPort.BytesToRead
                If ReadByte = 0 Then Return True ' Mono's Read(buf, off, 0) waits and times out
                ' Growing to byteCount + ReadByte leaves one spare zero byte past the data, so the
                ' last received byte sits at UBound - 1, not UBound.
                ReDim Preserve byteData(byteCount + ReadByte)
                nStartIndex = byteCount
                readCnt = SerialPort.Read(byteData, byteCount, ReadByte)

                byteCount += readCnt

                ' The 100 ms pause lets more of the reply arrive before the next pass reads again.
                Threading.Thread.Sleep(100)

                ' In XModem mode the command timer is stopped; the XModem timer alone governs
                ' timeouts.
                If XModemFlg Then
                    CommTimerCount = 0
                    CommTimer.Stop()

                    If StopFlg = True Then
                        SendCommand_XModem(YS100Communication.XmodemCommand.CAN)
                        XModemEndFlg = False
                        XModemFlg = False
                        XModemPacketNo = -1
                        Call initCommData()
                        Call initByteData()
                        ' StopFlg is set again after initCommData cleared it, so the SENDREQUEST
                        ' state still performs the stop handling.
                        StopFlg = True
                        reqThreadCommand = ThreadCommand.RSSEQ_SENDREQUEST

                        Return True
                    End If
                    'check end of receive data
                    If XModem_DataReceived(byteData) = False Then
                        ' XModem_DataReceived returns False both on failure and after EOT;
                        ' XModemEndFlg tells them apart.
                        If XModemEndFlg Then
                            YS100ReceiveData(nReciveCnt).Command = commandList(nReciveCnt)
                            ' The whole assembled upload is delivered as the reply to the XU
                            ' command.
                            YS100ReceiveData(nReciveCnt).byteData = XModemData
                            nRtnDataIndex = nReciveCnt
                            backgroundWorker1.ReportProgress(1)
                            reqThreadCommand = ThreadCommand.RSSEQ_END
                            XModemFlg = False

                            Return True
                        Else
                            Return False
                        End If
                    End If

                    Return True
                End If
                CommReciveFlg = False
                If isDataReceived(YS100ReceiveData(nReciveCnt), byteData) Then
                    'データ格納
                    YS100ReceiveData(nReciveCnt).byteData = byteData
                    YS100ReceiveData(nReciveCnt).byteCount = byteCount

                    nRtnDataIndex = nReciveCnt
                    reqThreadCommand = ThreadCommand.RSSEQ_RECIVED
                    nRtnDataIndex = nReciveCnt
                    reqThreadCommand = ThreadCommand.RSSEQ_RECIVED
                End If

                Return True
            End SyncLock

        Catch ex As Exception
            ErrMsg = My.Resources.MSG_ERR_YSS100_PORT_COMMAND
            backgroundWorker1.ReportProgress(2)
            Return False
        End Try
    End Function

    Private Function backgroundWorker1_RECIVED() As Boolean
        Try
            CommTimerCount = 0
            CommTimer.Stop()

            backgroundWorker1.ReportProgress(1)

            ' After the last queued command, nReciveCnt moves past the end of commandList and IDLE
            ' waits until SendCommand appends another.
            If commandList.Length <= nReciveCnt Then
                Call initCommData()
                Call initByteData()
                SerialPort.DiscardInBuffer()
                SerialPort.DiscardOutBuffer()
            Else

                nReciveCnt += 1
                ReDim Preserve YS100ReceiveData(nReciveCnt)
                Call initByteData()
            End If

            reqThreadCommand = ThreadCommand.RSSEQ_IDOLE
            CommReciveFlg = True

            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' commandList 状態確認
    ''' </summary>
    ''' <param name="cmdList"></param>
    ''' <returns>
    ''' true:空配列ではない
    ''' false:異常（配列)</returns>
    ''' <remarks></remarks>
    Private Function Check_CommandList(ByRef cmdList As Object) As Boolean
        ' ByRef Object lets a Nothing list be replaced; the queue counts as empty whenever slot 0
        ' holds an empty string.
        If IsNothing(cmdList) Then
            ReDim cmdList(0)
            cmdList(0) = ""
            Return False
        ElseIf IsNothing(cmdList(0)) Then
            cmdList(0) = ""
            Return False
        ElseIf cmdList(0).Equals("") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 受信完了 判断処理
    ''' </summary>
    ''' <param name="YS100Data"></param>
    ''' <param name="bData"></param>
    ''' <returns>
    ''' true:完了
    ''' false:未完了
    ''' YS100ReceiveData.byteData : 要改修</returns>
    ''' <remarks></remarks>
    Private Function isDataReceived(ByRef YS100Data As YSSAddin.ITELDATEC.YS100ReceiveData, ByVal bData() As Byte) As Boolean
        If byteData.Length < 3 Then
            Return False
        End If

        ' With the spare trailing byte, "OK" & vbCrLf (4 bytes) gives an array of 5 with CR at
        ' index 2 (UBound - 2) and LF at index 3 (UBound - 1); a reply counts as complete only
        ' when it ends in CR LF.
        If vbCr.Equals(Chr(byteData(UBound(byteData) - 2))) And vbLf.Equals(Chr(byteData(UBound(byteData) - 1))) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' Resets queue, replies and XModem state but leaves the port open.
    ''' </summary>
    Public Sub ClearCommData()
        initByteData()
        initCommData()
        SerialPort.DiscardInBuffer()
        SerialPort.DiscardOutBuffer()
        XModemFlg = False
        XModemEndFlg = False
        StopFlg = False
        UploadFlg = False
        ReDim XModemData(0)
        XModemData(0) = 0
        XModemDataCount = 0
        CommReciveFlg = True
        reqThreadCommand = ThreadCommand.RSSEQ_IDOLE
    End Sub

    Enum XmodemCommand
        SOH = 1     '/* Start Of Header   */
        EOT = 4     '/* End Of Transmission   */
        ACK = 6     '/* ACKnowlege   */
        NAK = 21     '/* Negative AcKnowlege   */
        CAN = 24     '/* CANcel   */
    End Enum

    ''' <summary>
    ''' States of the worker loop; only IDOLE, SENDREQUEST, RECIVING, RECIVED and END are handled
    ''' there.
    ''' </summary>
    Enum ThreadCommand
        RSSEQ_IDOLE 'スレッド中停止命令
        RSSEQ_SENDREQUEST
        RSSEQ_SEND
        RSSEQ_RECIVING
        RSSEQ_RECIVED
        RSSEQ_END
        RSSEQ_WAIT
    End Enum
End Class
