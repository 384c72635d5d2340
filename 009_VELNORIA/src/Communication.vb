Imports System.IO.Ports
Imports System.Threading
Imports System.ComponentModel
Imports System.Text
Imports System.Net.Sockets
Imports System.Net
Imports YSSAddin

''' <summary>
''' Queues communication requests from callers and runs them one at a time against a device over a
''' serial port (Front or RS485) or a TCP socket, raising Com_End with each result and Comm_Progress
''' between chunks. setRSCommand writes requests into a 100-slot ring buffer under sINTRlock.
''' backgroundWorker1 loops every 10 ms through a sequence state (CommSeq.nSeqNum) and a command
''' level (open, build and send a frame, close) for the slot at nSendIndex, then frees that slot in
''' SendEnd_Init. Ethernet replies are polled by that worker; serial replies arrive through
''' DataReceived restarting a 200 ms one-shot timer whose handler reads the reply and removes the
''' echoed request. backgroundWorker2 watches the send deadline and moves the sequence back to
''' sending so the retry count decides between another attempt and failure.
''' </summary>
Public Class Communication


#Region "プロパティ Set"

    ''' <summary>
    ''' Write-only; in msub_CheckRSBuff the stored tool type picks Front_CommPort_Check for
    ''' YS1000_Support and Front_CommPort otherwise as the serial port of a Front request.
    ''' </summary>
    Public WriteOnly Property ToolType As VELNORIA.MDIParent.TOOL_TYPE
        Set(value As VELNORIA.MDIParent.TOOL_TYPE)
            _ToolType = value
        End Set
    End Property

    ''' <summary>
    ''' Number of queued requests not yet finished; setRSCommand raises it and SendEnd_Init lowers
    ''' it. It is read here without sINTRlock, so the value is a snapshot that can change right
    ''' after it is returned.
    ''' </summary>
    Public ReadOnly Property CommandBuffercount As Integer
        Get
            Return RSCommand.nCount
        End Get
    End Property
    ''' <summary>
    ''' Chooses which half of each 4-byte value goes to the lower register in Make_SSET_RANDOM and
    ''' the byte order in fnc_byteExchangeInt32ToByte; the constructor sets HL.
    ''' </summary>
    Friend Property DREG() As DREGMode
        Get
            Return _DREG
        End Get
        Set(value As DREGMode)
            _DREG = value
        End Set
    End Property
    ''' <summary>
    ''' When True, sends, replies, serial and socket errors, opens, closes, stops and timeouts are
    ''' appended to the log by mfnc_bPutCommunicationLog; when False those log calls are skipped.
    ''' </summary>
    Friend Property IsWriteLog() As Boolean
        Get
            Return _IsWriteLog
        End Get
        Set(value As Boolean)
            _IsWriteLog = value
        End Set
    End Property

#End Region

#Region "定義"

    '' RS232 シーケンスコマンド定数
    ''↓ポートコマンド
    Private Const RS_PORT_OPEN As String = "PORT OPEN"
    Private Const RS_PORT_CLOSE As String = "PORT CLOSE"
    ''↓通信コマンド
    Private Const RS_DATA_SEND As String = "DATA SEND"

    ''RS232 シーケンス番号
    Private Const RSSEQ_IDOLE As Integer = 0
    ''' <summary>
    ''' States driven by backgroundWorker1_DoWork: idle picks the head request, send request
    ''' prepares the next step, send performs it, receiving waits for a reply, received parses it
    ''' and chooses the next level, end reports and frees the slot. The timeout watcher and the
    ''' serial error handler set the state back to send for a retry.
    ''' </summary>
    Private Const RSSEQ_SENDREQUEST As Integer = 1
    Private Const RSSEQ_SEND As Integer = 2
    Private Const RSSEQ_RECIVING As Integer = 3
    Private Const RSSEQ_RECIVED As Integer = 4
    Private Const RSSEQ_END As Integer = 5
    Private Const RSSEQ_WAIT As Integer = 6

    ''RS232 コマンドレベル
    Private Const RSCOMMANDLEVEL_START As Integer = 0
    ''' <summary>
    ''' msub_SetSendData raises the level by one before acting. Error and finish paths set it to
    ''' RSCOMMANDLEVEL_PORTCLOSE - 1 so the next increment lands exactly on the close step, and the
    ''' chunk loop sets it to 1 so the increment lands on building a command again without reopening
    ''' the port.
    ''' </summary>
    Private Const RSCOMMANDLEVEL_PORTOPEN As Integer = 1
    Private Const RSCOMMANDLEVEL_MAKECOMMAND As Integer = 2
    Private Const RSCOMMANDLEVEL_PORTCLOSE As Integer = &H7FFF

    ''' <summary>
    ''' Retry limit used when a request gives RetryMax 0 and for model information requests; with 3,
    ''' mfnc_bCheckRetryCount lets three sends through and fails the fourth.
    ''' </summary>
    Private Const RSSEQ_RETRYMAX As Integer = 3

    ''' <summary>
    ''' Size of the receive buffers; a reply longer than 1024 bytes is cut at that length because
    ''' both receive paths stop when the buffer is full.
    ''' </summary>
    Private Const BufferCount As Integer = 1024
    ''通信ログファイル用定数の定義
    Private Const COMMLOG_CONNECT_ET = 10
    ''' <summary>
    ''' Log mode codes passed to mfnc_bPutCommunicationLog; each one selects a header and the source
    ''' of the frame text.
    ''' </summary>
    Private Const COMMLOG_CLOSE_ET = 12
    Private Const COMMLOG_SEND_ET = 13
    Private Const COMMLOG_RECV_ET = 14
    Private Const COMMLOG_ERR_ET = 20
    Private Const COMMLOG_ABORT = 30

    Private Const COMMLOG_SEND_RS As Integer = 0
    Private Const COMMLOG_RECV_RS As Integer = 1
    Private Const COMMLOG_ERR_RS As Integer = 2
    Private Const COMMLOG_TIMEOUT As Integer = 3
    Private Const COMMLOG_PORTOPEN_RS As Integer = 5
    Private Const COMMLOG_PORTCLOSE_RS As Integer = 6

    ''' <summary>
    ''' Each of these headers is ten characters wide and is written as the third comma-separated
    ''' field of a log line.
    ''' </summary>
    Private Const COMMLOG_HEADER_CONNECT_ET As String = "TCP CONECT"
    Private Const COMMLOG_HEADER_CLOSE_ET As String = "TCP  CLOSE"
    Private Const COMMLOG_HEADER_SEND_ET As String = "SEND ET >>"
    Private Const COMMLOG_HEADER_RECV_ET As String = "RECV ET <<"
    Private Const COMMLOG_HEADER_ERROR_ET As String = "ERR  ETHER"
    Private Const COMMLOG_HEADER_ABORT As String = "ABORT EXIT"

    Private Const COMMLOG_HEADER_SEND_RS As String = "SEND RS >>"
    Private Const COMMLOG_HEADER_RECV_RS As String = "RECV RS <<"

    Private Const RS232LOG_PORTOPENHEADER As String = "PORT  OPEN"
    Private Const RS232LOG_PORTCLOSEHEADER As String = "PORT CLOSE"

    ''' <summary>
    ''' Serial error headers are passed as sHeader with mode COMMLOG_ERR_RS, so they become the
    ''' header while the frame field takes RSData.sRecvDataLog.
    ''' </summary>
    Private Const COMMLOG_HEADER_ERR_FRAME As String = "ERR  FRAME"
    Private Const COMMLOG_HEADER_ERR_OVERRUN As String = "ERROVERRUN"
    Private Const COMMLOG_HEADER_ERR_RXOVER As String = "ERR RXOVER"
    Private Const COMMLOG_HEADER_ERR_PARITY As String = "ERR PARITY"
    Private Const COMMLOG_HEADER_ERR_FULL As String = "ERR TXFULL"
    Private Const COMMLOG_HEADER_TIMEOUT As String = "TIME   OUT"

    ''' <summary>
    ''' Folder name joined to the base path in mfnc_bInitializeCommunicationLog to hold the log
    ''' file.
    ''' </summary>
    Public Const DIR_TEMP As String = "Temp"

    ''' <summary>
    ''' Extra text for the open, close and connect log lines; mfnc_ModbusConnect fills it with IP,
    ''' port, unit ID and any socket message, and mfnc_bPutCommunicationLog clears it after a
    ''' successful write.
    ''' </summary>
    Private gsMessageLogFrame As String
    ''通信制御定数
    Private Const COMM_TIME_OUT As Integer = 10000
    ''' <summary>
    ''' Per-frame limits used to split requests into chunks: a random read carries at most 100
    ''' registers (50 values of 32 bits), a random write at most 50 registers (25 values), and a
    ''' memory read or write at most 128 bytes.
    ''' </summary>
    Private Const RANDOM_READ_MAX As Integer = 100 * 1
    Private Const RANDOM_WRITE_MAX As Integer = 50 * 1
    Private Const MEM_READ_MAX As Integer = 128
    Private Const MEM_WRITE_MAX As Integer = 128

#End Region

#Region "内部変数定義"
    ' 通信条件
    Private SerialTimer As System.Timers.Timer
    ' Guards the request queue (RSCommand) between setRSCommand and the worker's SendEnd_Init.
    Private ReadOnly sINTRlock As New Object
    ''' <summary>
    ''' Backing field of DREG, read directly by Make_SSET_RANDOM.
    ''' </summary>
    Private _DREG As DREGMode
    Private _IsWriteLog As Boolean = False

    ''' <summary>
    ''' Main sequence worker, started in the constructor and looping without end; its
    ''' ProgressChanged handler raises both public events.
    ''' </summary>
    Private WithEvents backgroundWorker1 As New System.ComponentModel.BackgroundWorker()
    ''' <summary>
    ''' Timeout watcher, started in the constructor; compares TimeoutTime with the clock while
    ''' TimerOut_Enabled is set.
    ''' </summary>
    Private WithEvents backgroundWorker2 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' Deadline of the current data send: the moment the frame was written plus CommSeq.TimeOutVal
    ''' milliseconds.
    ''' </summary>
    Private TimeoutTime As DateTime
    ''' <summary>
    ''' Arms the timeout watcher. It is cleared when serial data starts to arrive, in SetCommReceive
    ''' when no error is pending, on a stop, and by the watcher itself after it fires.
    ''' </summary>
    Private TimerOut_Enabled As Boolean
    ''' <summary>
    ''' One serial port object is reused by successive serial requests; msub_RSPortOpen opens it and
    ''' the close level closes it.
    ''' </summary>
    Private WithEvents SerialPort As New SerialPort
    ''' <summary>
    ''' A new socket is created for each Ethernet request in mfnc_ModbusConnect and shut down at the
    ''' close level.
    ''' </summary>
    Private tSocket As Socket
    ''' <summary>
    ''' Raised from backgroundWorker1_ProgressChanged with the pooled result of a finished or
    ''' stopped request.
    ''' </summary>
    Public Event Com_End(ByVal CommReceive As IYSS_Host.uCommReceive)
    ''' <summary>
    ''' Raised between chunks of a multi-frame request, after a chunk has been parsed without error
    ''' and more data remains.
    ''' </summary>
    Public Event Comm_Progress()

#End Region

#Region "通信パラメータ設定"

    ''' <summary>
    ''' Shared, so a value set through CommSet on one instance is seen by every instance, and each
    ''' constructor resets it to the Front defaults.
    ''' </summary>
    Private Shared _CommSet As IYSS_Host.uCommSet

    Public Property CommSet As IYSS_Host.uCommSet
        Get
            Return _CommSet
        End Get
        Set(value As IYSS_Host.uCommSet)
            _CommSet = value
        End Set
    End Property


        ''' <summary>
        ''' Adds a request to the ring buffer and returns True with its slot index in BuffSetPoint,
        ''' or returns False when 100 requests are pending. A COMSTOP request is not queued: it
        ''' flags the first slot with the same SourceId, or, when no slot matches, reports a
        ''' STOP_REQUEST result at once through ReportProgress; both ways the function returns
        ''' False. For random reads and writes the caller's register numbers are decremented in
        ''' place before being copied, so the array passed in comes back changed.
        ''' </summary>
        Friend Function setRSCommand(ByVal CommRequest As IYSS_Host.uCommRequest, ByRef BuffSetPoint As Integer) As Boolean
            SyncLock sINTRlock
                Dim DRIndex As Integer
                ' nCount is tested here and raised at the end under the same lock that
                ' SendEnd_Init takes to lower it.
                If RSCommand.nCount >= RSREQUEST_MAX Then
                    Return False
                End If
                If CommRequest.FuncCode = CommFuncCode.COMSTOP Then
                    Dim SourceIDExist As Boolean
                    SourceIDExist = True
                    ' The search covers all 100 slots, free ones included, and stops at the first
                    ' SourceId match; SourceIDExist stays True only when nothing matched.
                    For i As Integer = 0 To RSREQUEST_MAX - 1
                        If CommRequest.SourceId = RSCommand.Command(i).SourceId Then
                            RSCommand.StopRequest(i) = True
                            SourceIDExist = False
                            Exit For
                        End If
                    Next
                    ' A match only sets the flag; the worker acts on it through SendEnd_StopCheck
                    ' once that slot is the active one and bCommunication is set.
                    If SourceIDExist = False Then
                        Exit Function
                    End If
                    ' No queued request had that SourceId, so the stop is answered immediately
                    ' with a STOP_REQUEST result built from the stop request's own fields and a
                    ' receive count of 0.
                    If SourceIDExist Then
                        CommReceive.Errcd = IYSS_Host.RSSEQ_ERR.STOP_REQUEST
                        CommReceive.sErrMsg = ""
                        CommReceive.nCommType = CommCond.nCommType
                        CommReceive.SourceId = CommRequest.SourceId
                        CommReceive.SourceId_Kbn = CommRequest.SourceId_Kbn
                        CommReceive.Address = CommRequest.Address
                        CommReceive.FuncCode = CommRequest.FuncCode
                        RSData.lRecvByte = 0
                        ReportProgress(BKG_PROG_STOP)
                    End If
                Else
                    ' Copies the request into the slot at nSetIndex; TimeOutVal and CommSet are
                    ' read back in msub_CheckRSBuff when this slot reaches the head.
                    RSCommand.Command(RSCommand.nSetIndex).SourceId = CommRequest.SourceId
                    RSCommand.Command(RSCommand.nSetIndex).SourceId_Kbn = CommRequest.SourceId_Kbn
                    RSCommand.Command(RSCommand.nSetIndex).Address = CommRequest.Address
                    RSCommand.Command(RSCommand.nSetIndex).FuncCode = CommRequest.FuncCode
                    RSCommand.Command(RSCommand.nSetIndex).TimeOutVal = CommRequest.TimeOutVal
                    RSCommand.Command(RSCommand.nSetIndex).CommSet = CommRequest.CommSet
                    If CommRequest.FuncCode = CommFuncCode.SGET_RANDOM Then
                        ' The decrement runs over the whole lDRNo array, but only the first
                        ' lDataCnt entries are copied. Example: lDRNo {1, 3} with lDataCnt 2 is
                        ' stored as {0, 2}.
                        For DRIndex = 0 To CommRequest.uDRRead.lDRNo.Length - 1
                            CommRequest.uDRRead.lDRNo(DRIndex) -= 1
                        Next
                        ' lDataCnt counts 32-bit values; Make_SGET_RANDOM later asks for the two
                        ' consecutive registers n and n + 1 per value, starting at the stored
                        ' number.
                        RSCommand.Command(RSCommand.nSetIndex).uDRRead.lDataCnt = CommRequest.uDRRead.lDataCnt
                        RSCommand.Command(RSCommand.nSetIndex).uDRRead.RetryMax = CommRequest.uDRRead.RetryMax
                        ReDim RSCommand.Command(RSCommand.nSetIndex).uDRRead.lDRNo(CommRequest.uDRRead.lDataCnt - 1)
                        Array.Copy(CommRequest.uDRRead.lDRNo, RSCommand.Command(RSCommand.nSetIndex).uDRRead.lDRNo, CommRequest.uDRRead.lDataCnt)
                    ElseIf CommRequest.FuncCode = CommFuncCode.SSET_RANDOM Then
                        For DRIndex = 0 To CommRequest.uDRWrite.lDRNo.Length - 1
                            CommRequest.uDRWrite.lDRNo(DRIndex) -= 1
                        Next
                        RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lDataCnt = CommRequest.uDRWrite.lDataCnt
                        RSCommand.Command(RSCommand.nSetIndex).uDRWrite.RetryMax = CommRequest.uDRWrite.RetryMax
                        ReDim RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                        ' byteDRData is copied at its full length; Make_SSET_RANDOM reads four
                        ' bytes per value starting at value index × 4.
                        ReDim RSCommand.Command(RSCommand.nSetIndex).uDRWrite.byteDRData(CommRequest.uDRWrite.byteDRData.Length - 1)
                        Array.Copy(CommRequest.uDRWrite.lDRNo, RSCommand.Command(RSCommand.nSetIndex).uDRWrite.lDRNo, CommRequest.uDRWrite.lDataCnt)
                        Array.Copy(CommRequest.uDRWrite.byteDRData, RSCommand.Command(RSCommand.nSetIndex).uDRWrite.byteDRData, CommRequest.uDRWrite.byteDRData.Length)
                    ElseIf CommRequest.FuncCode = CommFuncCode.SGET_MEMORY Then
                        RSCommand.Command(RSCommand.nSetIndex).uMMRead.lStartAddress = CommRequest.uMMRead.lStartAddress
                        RSCommand.Command(RSCommand.nSetIndex).uMMRead.lDataCnt = CommRequest.uMMRead.lDataCnt
                        RSCommand.Command(RSCommand.nSetIndex).uMMRead.RetryMax = CommRequest.uMMRead.RetryMax
                    ElseIf CommRequest.FuncCode = CommFuncCode.SSET_MEMORY Then
                        RSCommand.Command(RSCommand.nSetIndex).uMMWrite.lStartAddress = CommRequest.uMMWrite.lStartAddress
                        RSCommand.Command(RSCommand.nSetIndex).uMMWrite.lDataCnt = CommRequest.uMMWrite.lDataCnt
                        RSCommand.Command(RSCommand.nSetIndex).uMMWrite.RetryMax = CommRequest.uMMWrite.RetryMax
                        ' The upper bound lDataCnt gives lDataCnt + 1 bytes, of which the first
                        ' lDataCnt are filled from the request.
                        ReDim RSCommand.Command(RSCommand.nSetIndex).uMMWrite.byteMMData(CommRequest.uMMWrite.lDataCnt)
                        Array.Copy(CommRequest.uMMWrite.byteMMData, RSCommand.Command(RSCommand.nSetIndex).uMMWrite.byteMMData, CommRequest.uMMWrite.lDataCnt)
                    End If
                    ' The slot index is returned to the caller; nSetIndex wraps from 99 back to 0.
                    BuffSetPoint = RSCommand.nSetIndex
                    RSCommand.nSetIndex += 1
                    If RSCommand.nSetIndex > (RSREQUEST_MAX - 1) Then
                        RSCommand.nSetIndex = 0
                    End If
                    setRSCommand = True 'リクエストのみ　受け取り
                    ' nCount is raised after the slot is filled; msub_CheckRSBuff starts a request
                    ' only when nCount is above 0.
                    RSCommand.nCount += 1
                End If
            End SyncLock
        End Function

#End Region

    ''' <summary>
    ''' Starts both workers, then builds the empty ring buffer, the send and receive buffers,
    ''' default settings and the serial quiet timer. The workers run before these arrays exist; the
    ''' main worker touches RSCommand.Command only after nCount rises above 0 or bCommunication is
    ''' set, and both first happen through setRSCommand after construction.
    ''' </summary>
    Public Sub New()
        backgroundWorker1.RunWorkerAsync()
        backgroundWorker1.WorkerReportsProgress = True
        backgroundWorker1.WorkerSupportsCancellation = True
        backgroundWorker2 = New System.ComponentModel.BackgroundWorker()
        backgroundWorker2.RunWorkerAsync()
        backgroundWorker2.WorkerReportsProgress = True
        backgroundWorker2.WorkerSupportsCancellation = True

        ' Free slots carry -99 in SourceId, SourceId_Kbn and FuncCode; SendEnd_Init writes the
        ' same markers back when a slot is released.
        RSCommand.Command = New IYSS_Host.uCommRequest(RSREQUEST_MAX - 1) {}
        RSCommand.StopRequest = New Boolean(RSREQUEST_MAX - 1) {}
        For i As Integer = 0 To RSREQUEST_MAX - 1
            RSCommand.Command(i).SourceId = SOURCEID_NON
            RSCommand.Command(i).SourceId_Kbn = SOURCEID_KBN_NON
            RSCommand.Command(i).FuncCode = FUNCCODE_NON
            RSCommand.StopRequest(i) = False
        Next
        RSCommand.StopRequest = New Boolean(RSREQUEST_MAX - 1) {}
        ' Initial 1024-byte buffers; msub_SetRSCommand replaces the send buffer and makes a new
        ' receive buffer for each frame.
        RSData.byteSendData = New Byte(BufferCount - 1) {}
        RSData.byteRecvData = New Byte(BufferCount - 1) {}
        ' Two error strings per frame; SetCommReceive copies the first into sErrMsg, and
        ' msub_SetRSCommand clears both except before a close.
        RSData.sErrCode = New String(1) {}
        RSCommand.nCount = 0
        RSCommand.nSendIndex = 0
        RSCommand.nSetIndex = 0
        _EtherTensouID = 0
        _DREG = DREGMode.HL
        ' Both the shared _CommSet and _FrontComm start from the Front defaults; _FrontComm
        ' supplies baud rate, parity, data bits, stop bits and address for Front requests in
        ' msub_CheckRSBuff.
        _CommSet = _CommSet.GetDefaultSetting(IYSS_Host.CommunicationType.Front)
        _FrontComm = _FrontComm.GetDefaultSetting(IYSS_Host.CommunicationType.Front)

        ' One-shot 200 ms timer (AutoReset False): SerialPort_DataReceived restarts it on each
        ' burst of data, so SerialTimerElapsed reads the reply once 200 ms pass with no new data.
        Me.SerialTimer = New Timers.Timer
        AddHandler Me.SerialTimer.Elapsed, AddressOf SerialTimerElapsed
        Me.SerialTimer.Enabled = False
        Me.SerialTimer.Interval = 200
        Me.SerialTimer.AutoReset = False
        Me.SerialTimer.Stop()

    End Sub

    ''' <summary>
    ''' Reads a serial reply after the quiet period and removes the echo of the request. It reads
    ''' what is available into a new buffer; when the buffer starts with the sent frame it keeps
    ''' polling every 100 ms, up to 10 times, while only the echo has arrived or unread bytes
    ''' remain. The echo is then cut so byteRecvData starts with the device reply. Example: an
    ''' 8-byte frame sent and 17 bytes read leave 9 reply bytes at index 0 and lRecvByte 9.
    ''' </summary>
    Private Sub SerialPort_Recived()
        ' Cleared first so that further DataReceived events do not restart the quiet timer while
        ' this reply is read.
        Me.RSData.bRecvMode = False
        Dim iRcvBuf() As Byte = New Byte(BufferCount - 1) {}
        Dim nCount As Integer = 0
        Dim bCheck As Boolean

        Try
            While True
                ' Reads at the running count lRecvByte, which the send path resets to 0, and never
                ' asks for more than the free space left in the buffer.
                Dim recvdatalength As Integer = Me.SerialPort.Read(iRcvBuf, Me.RSData.lRecvByte, Math.Min(SerialPort.BytesToRead, iRcvBuf.Length - Me.RSData.lRecvByte))
                Me.RSData.lRecvByte = Me.RSData.lRecvByte + recvdatalength
                bCheck = True
                ' Compares the first byteSendData.Length bytes of the buffer with the sent frame,
                ' positions not yet filled included, where the new buffer still holds 0.
                ' byteSendData has exactly the frame length here because GetCrcErrCode resized it.
                For i As Integer = 0 To Me.RSData.byteSendData.Length - 1
                    If i <= iRcvBuf.Length - 1 Then
                        If iRcvBuf(i).Equals(Me.RSData.byteSendData(i)) Then
                        Else
                            bCheck = False
                            Exit For
                        End If
                    Else
                        bCheck = False
                    End If
                Next
                If bCheck Then
                    ' Echo matched: keep waiting while nothing beyond the echo has arrived or the
                    ' port still has unread bytes; otherwise the reply is treated as complete.
                    If Me.RSData.lRecvByte <= Me.RSData.byteSendData.Length Or Me.SerialPort.BytesToRead > 0 Then
                        '
                    Else
                        Exit While
                    End If
                Else
                    ' The buffer does not start with the sent frame, so no echo is assumed and the
                    ' whole buffer becomes the reply.
                    Exit While
                End If

                ' Caps the extra wait at 10 sleeps of 100 ms, about one second on top of the 200
                ' ms quiet period.
                If nCount < 10 Then
                    System.Threading.Thread.Sleep(100)
                    nCount += 1
                Else
                    Exit While
                End If
            End While

            If bCheck Then
                ' When exactly the sent frame came back and its function byte is 65, those bytes
                ' are kept as the reply instead of being removed as an echo.
                If isMOD65COMMAND_OnlyEchoback(RSData.byteSendData, iRcvBuf, Me.RSData.lRecvByte) Then
                    Me.RSData.byteRecvData = iRcvBuf
                Else
                    ' Moves everything after the echo to the start of byteRecvData; lRecvByte then
                    ' counts reply bytes only.
                    Array.ConstrainedCopy(iRcvBuf, Me.RSData.byteSendData.Length, Me.RSData.byteRecvData, 0, iRcvBuf.Length - Me.RSData.byteSendData.Length)
                    Me.RSData.lRecvByte = Me.RSData.lRecvByte - Me.RSData.byteSendData.Length
                End If
            Else
                Me.RSData.byteRecvData = iRcvBuf
            End If

            ' Logs the reply as hyphen-separated hex pairs through
            ' mfnc_sExchangeByteArrayToByteString.
            If Me._IsWriteLog AndAlso Me.RSData.lRecvByte >= 0 Then
                Me.RSData.sRecvDataLog = mfnc_sExchangeByteArrayToByteString(Me.RSData.byteRecvData, Me.RSData.lRecvByte)
                Dim bResult As Boolean = mfnc_bPutCommunicationLog(COMMLOG_RECV_RS, "")
            End If

        Catch ex As Exception
            If Me._IsWriteLog Then
                Me.RSData.sRecvDataLog = ex.Message
                Dim bResult As Boolean = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "SerialPort_Recived")
            End If

        End Try

        ' Advances only from the receiving state; if the timeout watcher has already set the state
        ' back to send, the late reply does not change that.
        If Me.CommSeq.nSeqNum = RSSEQ_RECIVING Then
            Me.CommSeq.nSeqNum = RSSEQ_RECIVED
        End If
    End Sub

    ''' <summary>
    ''' Stop keeps the one-shot timer idle while the reply is read on the timer's thread.
    ''' </summary>
    Private Sub SerialTimerElapsed(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        Me.SerialTimer.Stop()
        Me.SerialPort_Recived()
    End Sub
    ''' <summary>
    ''' For serial requests while a reply is expected, the first data disarms the send timeout and
    ''' each event restarts the quiet timer, so the reply is processed 200 ms after the last byte.
    ''' Ethernet replies are polled by the worker instead.
    ''' </summary>
    Private Sub SerialPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) _
        Handles SerialPort.DataReceived
        Try
            If Me.CommCond.nCommType <> CommunicationType.Ethernet And Me.RSData.bRecvMode Then
                Me.TimerOut_Enabled = False
                Me.SerialTimer.Stop()
                Me.SerialTimer.Start()
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Each serial line error sets UNDIFINED_ERR and puts the state back to send, where
    ''' mfnc_bCheckRetryCount counts another attempt; the next data send resets lErrCode to 0, so a
    ''' retry that then succeeds is not reported as an error.
    ''' </summary>
    Private Sub SerialPort_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) _
        Handles SerialPort.ErrorReceived

        Dim bResult As Boolean
        Try
            Select Case e.EventType
                Case System.IO.Ports.SerialError.Frame
                    Me.CommSeq.lErrCode = IYSS_Host.RSSEQ_ERR.UNDIFINED_ERR
                    If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_FRAME)
                    Me.CommSeq.nSeqNum = RSSEQ_SEND
                Case System.IO.Ports.SerialError.Overrun
                    Me.CommSeq.lErrCode = IYSS_Host.RSSEQ_ERR.UNDIFINED_ERR
                    If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_OVERRUN)
                    Me.CommSeq.nSeqNum = RSSEQ_SEND
                Case System.IO.Ports.SerialError.RXOver
                    Me.CommSeq.lErrCode = IYSS_Host.RSSEQ_ERR.UNDIFINED_ERR
                    If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_RXOVER)
                    Me.CommSeq.nSeqNum = RSSEQ_SEND
                Case System.IO.Ports.SerialError.RXParity
                    Me.CommSeq.lErrCode = IYSS_Host.RSSEQ_ERR.UNDIFINED_ERR
                    If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_PARITY)
                    Me.CommSeq.nSeqNum = RSSEQ_SEND
                Case System.IO.Ports.SerialError.TXFull
                    Me.CommSeq.lErrCode = IYSS_Host.RSSEQ_ERR.UNDIFINED_ERR
                    If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, COMMLOG_HEADER_ERR_FULL)
                    Me.CommSeq.nSeqNum = RSSEQ_SEND

            End Select

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Polls the socket for a reply. It returns False at once when no data is waiting; otherwise it
    ''' reads until the length in the header is reached or the buffer is full, then returns True.
    ''' Bytes 4 and 5 hold the count of bytes after the first six, big-endian, and Array.Reverse
    ''' puts them in BitConverter order on a little-endian machine. Example: header 00 00 00 00 00
    ''' 05 gives 5, so the frame is complete at 11 bytes.
    ''' </summary>
    Private Function mfnc_bETReciveCheck() As Boolean
        Dim bResult As Boolean
        Dim bufer(255) As Byte
        Dim recvMBPALength() As Byte = New Byte(1) {}
        Dim iMBPA As Integer
        Dim bCheck As Boolean
        bCheck = False

        Try
            If Me.tSocket.Available >= 1 Then
                ' The 100 ms receive timeout applies to the Receive calls in the loop below.
                Me.tSocket.ReceiveTimeout = 100 'mSECOND　単位
            Else
                Return False
            End If
        Catch ex As Exception
            If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
            bCheck = False
            Return False
        End Try

        While True
            ' A full buffer ends the loop, and what was read so far is treated as the reply.
            Dim nRemain As Integer = Me.RSData.byteRecvData.Length - Me.RSData.lRecvByte
            If nRemain <= 0 Then
                Exit While
            End If
            Try
                ' Appends at lRecvByte and asks for no more than is available and no more than
                ' fits.
                Me.RSData.lRecvByte += Me.tSocket.Receive(Me.RSData.byteRecvData, Me.RSData.lRecvByte, Math.Min(Me.tSocket.Available, nRemain), SocketFlags.None)
            Catch ex As SocketException
                Me.CommSeq.lErrCode = ex.ErrorCode
                If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
                Me.CommSeq.nSeqNum = RSSEQ_SEND
                Exit Function
            Catch ex As ArgumentNullException

                Me.CommSeq.nSeqNum = RSSEQ_SEND
                Exit Function
            End Try

            ' The header length is known only once six bytes are in; until then the loop keeps
            ' reading.
            If Me.RSData.lRecvByte >= 6 Then
                Array.Copy(Me.RSData.byteRecvData, 4, recvMBPALength, 0, 2)
                Array.Reverse(recvMBPALength)
                iMBPA = BitConverter.ToInt16(recvMBPALength, 0)
                If Me.RSData.lRecvByte - 6 >= iMBPA Then
                    Exit While
                End If
            End If
        End While
        ' Stops accepting reply data for this frame; on True the worker moves the state to
        ' received.
        Me.RSData.bRecvMode = False
        If Me._IsWriteLog Then
            Me.RSData.sRecvDataLog = mfnc_sExchangeByteArrayToByteString(Me.RSData.byteRecvData, Me.RSData.lRecvByte)
            bResult = mfnc_bPutCommunicationLog(COMMLOG_RECV_ET, "")
        End If

        Return True

    End Function
    ''' <summary>
    ''' Hex text of the first ByteCount bytes; for example bytes 1 and 171 become "01-AB".
    ''' </summary>
    Private Function mfnc_sExchangeByteArrayToByteString(ByVal byteData() As Byte, ByVal ByteCount As Integer) As String
        Return BitConverter.ToString(byteData, 0, ByteCount)
    End Function

    ''' <summary>
    ''' Main loop: checks the active request for a stop, performs one step of the sequence, then
    ''' sleeps 10 ms. The loop has no exit, and cancellation is not checked.
    ''' </summary>
    Private Sub backgroundWorker1_DoWork( _
        ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) _
        Handles backgroundWorker1.DoWork
        Dim nError As Integer
        While True
            ' A stop turns the active request into a close with error STOP_REQUEST;
            ' SendEnd_StopCheck clears bCommunication, so this fires once per request.
            If Me.CommStatus.bCommunication AndAlso Me.SendEnd_StopCheck() Then
                Me.CommSeq.lErrCode = IYSS_Host.RSSEQ_ERR.STOP_REQUEST
                Me.CommSeq.nCommandLevel = RSCOMMANDLEVEL_PORTCLOSE - 1
                Me.CommSeq.nSeqNum = RSSEQ_SENDREQUEST
            End If

            If Me.CommSeq.nSeqNum = RSSEQ_IDOLE Then '
                Me.msub_CheckRSBuff()
            ElseIf Me.CommSeq.nSeqNum = RSSEQ_SENDREQUEST Then
                Me.CommSeq.nRetryCount = 0
                Me.msub_SetSendData()
                Me.CommSeq.nSeqNum = RSSEQ_SEND
            ElseIf Me.CommSeq.nSeqNum = RSSEQ_SEND Then
                If Me.mfnc_bCheckRetryCount Then
                    If mfnc_bSendRSData(nError) Then
                        ' The deadline is armed only after a data frame is written; open and close
                        ' return False and do not arm it.
                        Me.TimeoutTime = Now().AddMilliseconds(Me.CommSeq.TimeOutVal)
                        Me.TimerOut_Enabled = True
                        Me.CommSeq.nSeqNum = RSSEQ_RECIVING
                    Else
                        ' nError is set only by opening the port or connecting; a close failure
                        ' leaves it 0 because msub_RSPortClose takes it ByVal. mfnc_bSendRSData
                        ' returns True only from a data send, so a finished open or close arrives
                        ' here and goes straight to received. A serial data send that throws
                        ' returns False with nError 0 and matches no branch, so the state stays
                        ' send and the next pass counts another retry.
                        If nError <> 0 Then '送信に失敗
                            Me.CommSeq.sErrCommand = Me.RSData.sCommand
                            Me.CommSeq.lErrCode = 1
                            Me.CommSeq.nCommandLevel = RSCOMMANDLEVEL_PORTCLOSE - 1
                            Me.CommSeq.nSeqNum = RSSEQ_SENDREQUEST
                        ElseIf Me.RSData.sCommand = RS_PORT_OPEN Then
                            Me.CommSeq.nSeqNum = RSSEQ_RECIVED
                        ElseIf Me.RSData.sCommand = RS_PORT_CLOSE Then
                            Me.CommSeq.nSeqNum = RSSEQ_RECIVED
                        End If
                    End If
                Else
                    ' Retries used up (RetryMax sends without a parsed reply): error code 1 and go
                    ' to close.
                    Me.CommSeq.sErrCommand = Me.RSData.sCommand
                    Me.CommSeq.lErrCode = 1
                    Me.CommSeq.nCommandLevel = RSCOMMANDLEVEL_PORTCLOSE - 1
                    Me.CommSeq.nSeqNum = RSSEQ_SENDREQUEST
                End If
            ElseIf Me.CommSeq.nSeqNum = RSSEQ_RECIVING Then
                ' Ethernet replies are polled here every 10 ms; serial replies reach the received
                ' state through SerialPort_Recived.
                If Me.CommCond.nCommType = CommunicationType.Ethernet And Me.RSData.bRecvMode Then
                    If mfnc_bETReciveCheck() Then
                        Me.CommSeq.nSeqNum = RSSEQ_RECIVED
                    End If
                End If
            ElseIf Me.CommSeq.nSeqNum = RSSEQ_RECIVED Then
                Me.msub_GetReciveData()
            ElseIf Me.CommSeq.nSeqNum = RSSEQ_END Then
                ' A stop flag still set on the active slot makes the result a stop; ReportProgress
                ' then clears the flag, and SendEnd_Init frees the slot and returns to idle.
                If Me.SendEnd_StopCheck Then
                    ReportProgress(BKG_PROG_STOP)
                Else
                    ReportProgress(BKG_PROG_NORMAL)
                End If
                Me.SendEnd_Init()

            End If

            System.Threading.Thread.Sleep(10)
        End While
    End Sub
    ''' <summary>
    ''' True when the active slot is flagged for stopping; it then overwrites CommReceive with a
    ''' STOP_REQUEST result, disarms the timeout, clears bCommunication and logs an abort. The flag
    ''' itself stays set until ReportProgress or SendEnd_Init clears it.
    ''' </summary>
    Private Function SendEnd_StopCheck() As Boolean
        SendEnd_StopCheck = False
        If Me.RSCommand.StopRequest(Me.RSCommand.nSendIndex) Then
            Me.RSData.bRecvMode = False
            CommReceive.Errcd = IYSS_Host.RSSEQ_ERR.STOP_REQUEST
            CommReceive.sErrMsg = ""
            CommReceive.nCommType = Me.CommCond.nCommType
            CommReceive.SourceId = Me.CommSeq.SourceId
            CommReceive.SourceId_Kbn = Me.CommSeq.SourceId_Kbn
            CommReceive.Address = Me.CommSeq.Address
            CommReceive.FuncCode = Me.CommSeq.FuncCode
            Me.RSData.lRecvByte = 0
            Me.TimerOut_Enabled = False
            Me.CommStatus.bCommunication = False
            Me.CommStatus.bCancelCommunication = False
            If Me._IsWriteLog Then mfnc_bPutCommunicationLog(COMMLOG_ABORT, "")
            Return True

        End If
    End Function
    ''' <summary>
    ''' Releases the slot at nSendIndex: resets its markers and stop flag, drops its arrays,
    ''' advances nSendIndex with a wrap from 99 to 0, lowers nCount under the lock and returns to
    ''' idle so msub_CheckRSBuff can pick the next request.
    ''' </summary>
    Private Sub SendEnd_Init()
        Dim nCommandIndex As Integer
        nCommandIndex = Me.RSCommand.nSendIndex
        Me.RSCommand.nSendIndex += 1
        Me.RSCommand.Command(nCommandIndex).SourceId = SOURCEID_NON
        Me.RSCommand.Command(nCommandIndex).SourceId_Kbn = SOURCEID_KBN_NON
        Me.RSCommand.Command(nCommandIndex).FuncCode = FUNCCODE_NON

        Me.RSCommand.StopRequest(nCommandIndex) = False

        Me.RSCommand.Command(nCommandIndex).uDRRead.lDRNo = Nothing
        Me.RSCommand.Command(nCommandIndex).uDRWrite.lDRNo = Nothing
        Me.RSCommand.Command(nCommandIndex).uDRWrite.byteDRData = Nothing
        If Me.RSCommand.nSendIndex > RSREQUEST_MAX - 1 Then
            Me.RSCommand.nSendIndex = 0
        End If

        ' nSendIndex is changed only by the worker, while nCount is also changed by setRSCommand,
        ' so the count is updated under sINTRlock.
        SyncLock sINTRlock
            Me.RSCommand.nCount -= 1
        End SyncLock
        Me.CommSeq.nSeqNum = RSSEQ_IDOLE
        Me.CommSeq.lErrCode = 0
        Me.CommSeq.CommRequest.uDRRead.lDRNo = Nothing
        Me.CommSeq.CommRequest.uDRWrite.lDRNo = Nothing
        Me.CommSeq.CommRequest.uDRWrite.byteDRData = Nothing
    End Sub

    ''' <summary>
    ''' Chooses what follows a completed step by command level. After open, a recorded error becomes
    ''' OPEN and skips to close; otherwise the next increment builds the command. After a command, a
    ''' parsed error or a reached total goes to close, while a shortfall raises Comm_Progress and
    ''' loops back to build the next chunk. After close, a pending error code is copied into
    ''' CommReceive and the sequence ends.
    ''' </summary>
    Private Sub msub_GetReciveData()
        Select Case Me.CommSeq.nCommandLevel
            Case RSCOMMANDLEVEL_PORTOPEN '' 1
                If Me.CommSeq.lErrCode <> 0 Then
                    Me.CommSeq.lErrCode = IYSS_Host.RSSEQ_ERR.OPEN
                    Me.CommSeq.nCommandLevel = RSCOMMANDLEVEL_PORTCLOSE - 1
                End If
                Me.CommSeq.nSeqNum = RSSEQ_SENDREQUEST

            Case RSCOMMANDLEVEL_MAKECOMMAND '' 2
                SetCommReceive()
                If Me.CommReceive.Errcd <> IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
                    Me.CommSeq.nCommandLevel = RSCOMMANDLEVEL_PORTCLOSE - 1
                    Me.CommSeq.nSeqNum = RSSEQ_SENDREQUEST
                Else
                    If Me.CommSeq.lSendTotalDataCnt < Me.CommSeq.lReqTotalDataCnt Then
                        ' _ProgressEvent makes backgroundWorker1_ProgressChanged raise
                        ' Comm_Progress instead of Com_End; the progress value passed here is then
                        ' not read.
                        Me._ProgressEvent = True
                        backgroundWorker1.ReportProgress(BKG_PROG_NORMAL)
                        ' Level 1 plus the increment in msub_SetSendData gives level 2 again, so
                        ' the next chunk is built without reopening the port.
                        Me.CommSeq.nCommandLevel = 1
                        Me.CommSeq.nSeqNum = 1
                    Else
                        Me.CommSeq.nCommandLevel = RSCOMMANDLEVEL_PORTCLOSE - 1
                        Me.CommSeq.nSeqNum = RSSEQ_SENDREQUEST
                    End If
                End If

            Case RSCOMMANDLEVEL_PORTCLOSE
                If Me.CommSeq.lErrCode <> 0 Then
                    SetCommReceive()
                End If
                Me.CommSeq.nSeqNum = RSSEQ_END
        End Select
    End Sub

    ''' <summary>
    ''' Stores the current CommReceive in the next of 50 pool slots and passes the slot index as the
    ''' progress value, so Com_End reads a stored result rather than the field the worker keeps
    ''' rewriting. The lProg argument is not passed on. It also clears the stop flag of the slot at
    ''' nSendIndex.
    ''' </summary>
    Private Sub ReportProgress(ByVal lProg As Integer)
        CommReceive_Pool(CommReceive_Pool_index) = CommReceive
        backgroundWorker1.ReportProgress(CommReceive_Pool_index)
        Me.RSCommand.StopRequest(Me.RSCommand.nSendIndex) = False
        CommReceive_Pool_index += 1
        If CommReceive_Pool_index >= COMMRECEIVE_POOL_MAX Then
            CommReceive_Pool_index = 0
        End If
    End Sub
    ''' <summary>
    ''' Turns the reply into CommReceive. An error already in lErrCode is copied with
    ''' RSData.sErrCode(0) and nothing is parsed. Otherwise the result starts as RESPONSENG and
    ''' becomes ERR_NOTHING only when the count field of the reply equals lReqDataCnt.
    ''' </summary>
    Private Sub SetCommReceive()
        Dim nOffset As Integer
        Dim lRecvDataCnt As Integer
        Me.CommReceive.Errcd = Me.CommSeq.lErrCode
        Me.CommReceive.sErrMsg = Me.RSData.sErrCode(0)
        Me.CommReceive.lDataCnt = 0
        If Me.CommReceive.Errcd <> IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            Exit Sub
        End If
        Me.TimerOut_Enabled = False

        ' Default failure result; each branch below replaces it only after its count check passes.
        Me.CommReceive.Errcd = IYSS_Host.RSSEQ_ERR.RESPONSENG  ''Default
        Me.CommReceive.sErrMsg = My.Resources.COMMERR999

        ' The count field follows the address and function bytes: index 8 for Ethernet (six-byte
        ' prefix, unit ID, function code) or RS_OFFSET for serial.
        If Me.CommCond.nCommType = CommunicationType.Ethernet Then
            nOffset = Ether_MBPA_Byte_Count + 2
        Else
            nOffset = RS_OFFSET
        End If

        If Me.CommSeq.FuncCode = CommFuncCode.SGET_RANDOM Then
            If Me.RSData.lRecvByte >= nOffset Then
                ' The reply's byte count halved gives registers, which must equal the registers
                ' asked for in Make_SGET_RANDOM.
                lRecvDataCnt = Me.RSData.byteRecvData(nOffset) \ 2
                If lRecvDataCnt = Me.RSData.lReqDataCnt Then
                    ' lDataCnt was set to 0 above, so this makes it the values received so far
                    ' across chunks, two registers per value. Example: 60 values requested; the
                    ' first chunk asks for 100 registers, gets byte count 200 and sets lDataCnt
                    ' and lSendTotalDataCnt to 50; the second asks for 20 registers and ends with
                    ' lDataCnt 60.
                    Me.CommReceive.lDataCnt += Me.CommSeq.lSendTotalDataCnt + (lRecvDataCnt \ 2)
                    ReDim Preserve Me.CommReceive.DRRecvData(Me.CommReceive.lDataCnt - 1)
                    nOffset += 1
                    ReDim Preserve Me.CommReceive.byteRecvData(Me.CommReceive.lDataCnt * 4 - 1)
                    ' Raw bytes are copied before the loop below reverses the receive buffer in
                    ' place, so CommReceive.byteRecvData keeps wire order.
                    Array.ConstrainedCopy(Me.RSData.byteRecvData, nOffset, Me.CommReceive.byteRecvData, Me.CommSeq.lSendTotalDataCnt * 4, (Me.RSData.lReqDataCnt * 2))
                    ' ByteToInt32 advances nOffset by 4 through its ByRef index, so successive
                    ' values are read although the argument expression stays the same.
                    For index As Integer = 0 To lRecvDataCnt * 2 - 1 Step 4
                        Me.CommReceive.DRRecvData(Me.CommSeq.lSendTotalDataCnt + (index \ 4)) = ByteToInt32(Me.RSData.byteRecvData, nOffset)
                    Next
                    Me.CommSeq.lSendTotalDataCnt += (Me.RSData.lReqDataCnt \ 2)
                    Me.CommReceive.Errcd = IYSS_Host.RSSEQ_ERR.ERR_NOTHING
                    Me.CommReceive.sErrMsg = ""
                End If
            End If

        ElseIf Me.CommSeq.FuncCode = CommFuncCode.SSET_RANDOM Then

            If Me.RSData.lRecvByte >= nOffset + 1 Then
                ' ByteToInt16 reads the big-endian two-byte count and advances nOffset by 2.
                lRecvDataCnt = ByteToInt16(Me.RSData.byteRecvData, nOffset)
                If lRecvDataCnt = Me.RSData.lReqDataCnt Then

                    ' For random writes lDataCnt counts registers written, while lSendTotalDataCnt
                    ' counts 32-bit values, half the registers.
                    Me.CommReceive.lDataCnt += lRecvDataCnt
                    Me.CommSeq.lSendTotalDataCnt += (Me.RSData.lReqDataCnt \ 2)

                    Me.CommReceive.Errcd = IYSS_Host.RSSEQ_ERR.ERR_NOTHING
                    Me.CommReceive.sErrMsg = ""

                End If
            End If

        ElseIf Me.CommSeq.FuncCode = CommFuncCode.SGET_MEMORY Then
            If Me.RSData.lRecvByte >= nOffset + 1 Then
                ' Reading the count also moves nOffset past it, so the copy below starts at the
                ' first data byte.
                lRecvDataCnt = ByteToInt16(Me.RSData.byteRecvData, nOffset)

                If lRecvDataCnt = Me.RSData.lReqDataCnt Then

                    Me.CommReceive.lDataCnt += Me.CommSeq.lSendTotalDataCnt + lRecvDataCnt
                    ' MMRecvData was sized for the whole request by Make_SGET_MEMORY on the first
                    ' chunk; each chunk lands at the byte offset already received.
                    Array.Copy(Me.RSData.byteRecvData, nOffset, Me.CommReceive.MMRecvData, Me.CommSeq.lSendTotalDataCnt, lRecvDataCnt)
                    Me.CommSeq.lSendTotalDataCnt += Me.RSData.lReqDataCnt
                    Me.CommReceive.Errcd = IYSS_Host.RSSEQ_ERR.ERR_NOTHING
                    Me.CommReceive.sErrMsg = ""

                End If
            End If

        ElseIf Me.CommSeq.FuncCode = CommFuncCode.SSET_MEMORY Then
            ' 18 is the position of the two-byte data count in the Ethernet frame built by
            ' Make_SSET_MEMORY: 8 header bytes, 4 zero bytes, 4 address bytes and 2 more bytes.
            If Me.CommCond.nCommType = CommunicationType.Ethernet Then
                nOffset = 2 + 16
            Else
                nOffset = MMWRITE_RECIVE_LEN
            End If
            If Me.RSData.lRecvByte >= nOffset + 1 Then
                lRecvDataCnt = ByteToInt16(Me.RSData.byteRecvData, nOffset)
                If lRecvDataCnt = Me.RSData.lReqDataCnt Then

                    Me.CommReceive.lDataCnt += lRecvDataCnt
                    Me.CommSeq.lSendTotalDataCnt += (Me.RSData.lReqDataCnt)

                    Me.CommReceive.Errcd = IYSS_Host.RSSEQ_ERR.ERR_NOTHING
                    Me.CommReceive.sErrMsg = ""

                End If
            End If
        ElseIf Me.CommSeq.FuncCode = CommFuncCode.MODELINFO_SYS Or Me.CommSeq.FuncCode = CommFuncCode.MODELINFO_OPT Or Me.CommSeq.FuncCode = CommFuncCode.MODELINFO_REV Or Me.CommSeq.FuncCode = CommFuncCode.MODELINFO_INF Then
            ' Model information replies carry one unsigned 16-bit value at the count position;
            ' lSendTotalDataCnt 1 meets the total of 1 set in msub_CheckRSBuff, so the request
            ' then closes. No count check is made for these.
            ReDim Preserve Me.CommReceive.DRRecvData(0)
            Me.CommReceive.DRRecvData(0) = ByteToUInt16(Me.RSData.byteRecvData, nOffset)
            Me.CommSeq.lSendTotalDataCnt = 1
            Me.CommReceive.Errcd = IYSS_Host.RSSEQ_ERR.ERR_NOTHING
            Me.CommReceive.sErrMsg = ""
        End If

    End Sub
    ''' <summary>
    ''' Maps a device error code to a resource message; codes other than ERR01, ERR02, ERR03 and
    ''' ERR09 map to COMMERR999.
    ''' </summary>
    Private Function SetCommError(ByVal Errcd As IYSS_Host.MDBS_ERRCD) As String
        Select Case Errcd
            Case IYSS_Host.MDBS_ERRCD.ERR01
                Return My.Resources.COMMERR_01
            Case IYSS_Host.MDBS_ERRCD.ERR02
                Return My.Resources.COMMERR_02
            Case IYSS_Host.MDBS_ERRCD.ERR03
                Return My.Resources.COMMERR_03
            Case IYSS_Host.MDBS_ERRCD.ERR09
                Return My.Resources.COMMERR_09
            Case Else
                Return My.Resources.COMMERR999
        End Select
    End Function

    ''' <summary>
    ''' Performs the step named by RSData.sCommand. Open connects the socket or opens the serial
    ''' port; close shuts it down and clears bCommunication; data send writes the frame and sets
    ''' bRecvMode so a reply is accepted. It returns True only from the data send path, so the
    ''' worker tells a failed open from a finished open or close by nError.
    ''' </summary>
    Private Function mfnc_bSendRSData(ByRef nError As Integer) As Boolean
        Dim bResult As Boolean
        Dim SendData() As Char

        Dim sSendData As String
        Dim byteSendData() As Byte

        Dim sFrame() As String

        mfnc_bSendRSData = False
        nError = 0

        If Me.RSData.sCommand = RS_PORT_OPEN Then
            Dim nProcCount As Integer
            ' On failure the helper has set nError, and the function returns False.
            If Me.CommCond.nCommType = CommunicationType.Ethernet Then
                bResult = mfnc_ModbusConnect(nError)
            Else
                bResult = msub_RSPortOpen(nError)
            End If
            If bResult Then
                Me.CommSeq.nSeqNum = RSSEQ_RECIVED
                Me.TimeoutTime = Now()
            Else
                Exit Function
            End If


        ElseIf Me.RSData.sCommand = RS_PORT_CLOSE Then
            Dim nCommlogMode As Integer
            If Me.CommCond.nCommType = CommunicationType.Ethernet Then
                nCommlogMode = COMMLOG_CLOSE_ET
                Try
                    ' Shutdown and Close errors are only logged; the close still counts as done.
                    Me.tSocket.Shutdown(SocketShutdown.Both)
                    Me.tSocket.Close()
                Catch ex As Exception
                    If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
                End Try
            Else
                nCommlogMode = COMMLOG_PORTCLOSE_RS
                msub_RSPortClose(nError)
            End If
            If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(nCommlogMode, "")
            Me.CommStatus.bCommunication = False
            Me.CommStatus.bCancelCommunication = False

        ElseIf Me.RSData.sCommand = RS_DATA_SEND Then
            ' The reply count is reset before sending so the receive code appends from index 0.
            Me.RSData.lRecvByte = 0
            If Me.CommCond.nCommType = CommunicationType.Ethernet Then
                Me.CommSeq.lErrCode = 0
                Try
                    ' Only byteSendDataCnt bytes are sent because the Ethernet frame sits in the
                    ' 500-byte build buffer; no checksum is appended for Ethernet.
                    Me.tSocket.Send(Me.RSData.byteSendData, Me.RSData.byteSendDataCnt, SocketFlags.None)
                    Me.RSData.bRecvMode = True
                    If Me._IsWriteLog Then
                        Me.RSData.sSendDataLog = mfnc_sExchangeByteArrayToByteString(Me.RSData.byteSendData, Me.RSData.byteSendDataCnt)
                        bResult = mfnc_bPutCommunicationLog(COMMLOG_SEND_ET, "")
                    End If
                Catch ex As Exception
                    If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
                End Try

            ElseIf (Me.CommCond.nCommType = CommunicationType.Front) Or (Me.CommCond.nCommType = CommunicationType.RS485) Then
                Me.CommSeq.lErrCode = 0
                Try
                    ''ポート設定後送信前処理
                    With Me.SerialPort
                        ' Stale bytes in both directions are discarded so the echo check in
                        ' SerialPort_Recived finds this frame at the start of the reply.
                        .DiscardInBuffer()
                        .DiscardOutBuffer()
                        .Write(Me.RSData.byteSendData, 0, Me.RSData.byteSendDataCnt)
                    End With

                    '' 送信された行HEX CODE文字列を生成
                    If Me._IsWriteLog Then
                        Me.RSData.sSendDataLog = mfnc_sExchangeByteArrayToByteString(Me.RSData.byteSendData, Me.RSData.byteSendDataCnt)
                        bResult = mfnc_bPutCommunicationLog(COMMLOG_SEND_RS, "")
                    End If

                    ' 送信バッファが空になるまで待機
                    While Me.SerialPort.BytesToWrite > 0
                        Thread.Sleep(10)
                    End While

                    ' bRecvMode is set only after the output buffer has drained, so DataReceived
                    ' ignores incoming bytes until the whole frame has left the driver.
                    Me.RSData.bRecvMode = True

                Catch ex As Exception
                    If Me._IsWriteLog Then
                        Me.RSData.sRecvDataLog = ex.Message
                        bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "mfnc_bSendRSData")
                    End If

                    Return False
                End Try

            Else   ''通信なし
                ' Other communication types send nothing and accept no reply; the worker then
                ' waits in receiving until the deadline sets the state back to send.
                Me.RSData.bRecvMode = False
            End If
            Return True
        End If
    End Function


    ''' <summary>
    ''' Opens a new TCP connection to the request's address and port. A refused connection is tried
    ''' up to three times; other socket errors stop at once. The result is tSocket.Connected, and
    ''' nError holds the last socket error code.
    ''' </summary>
    Private Function mfnc_ModbusConnect(ByRef nError As Integer) As Boolean
        Dim bResult As Boolean
        Dim Count As Integer = 1
        Dim bConnect As Boolean = True
        Try
            Dim IPEnd As New IPEndPoint(Me.CommCond.IPAddress, Me.CommCond.lPort)
            Me.tSocket = New Socket(AddressFamily.InterNetwork, SocketType.Stream, ProtocolType.Tcp)
            ' Count rises only on a refused connection, so at most three Connect calls are made.
            While Count <= 3
                Try
                    Me.tSocket.Connect(IPEnd)
                    If Me.tSocket.Connected Then
                        Exit While
                    End If
                Catch ex As System.Net.Sockets.SocketException
                    nError = ex.ErrorCode
                    gsMessageLogFrame = ex.Message
                    If ex.ErrorCode = ETHERERROR_conectionrefuse Then
                        Count += 1
                        bConnect = False
                    Else
                        bConnect = False
                        Exit While
                    End If
                End Try
            End While
            ' One log line for the whole connect attempt, either a connect or an error line,
            ' prefixed with IP, port and unit ID.
            If Me._IsWriteLog Then
                gsMessageLogFrame = "IP:" & Me.CommCond.sIP & " Port:" & Me.CommCond.lPort & " ADR:" & Me.CommCond.UnitID & " " & gsMessageLogFrame
                If bConnect Then
                    bResult = mfnc_bPutCommunicationLog(COMMLOG_CONNECT_ET, "")
                Else
                    bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, gsMessageLogFrame)
                End If
                gsMessageLogFrame = ""
            End If

            mfnc_ModbusConnect = Me.tSocket.Connected

        Catch ex As Exception
            If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_ERR_ET, ex.Message)
            ' Err.Number reflects the caught exception here and becomes the error code reported
            ' for the open.
            Me.CommSeq.lErrCode = Err.Number
            nError = Me.CommSeq.lErrCode
            Return False
        End Try
    End Function

    ''' <summary>
    ''' nError is ByVal, so a close failure cannot reach the caller; it is only logged.
    ''' </summary>
    Private Sub msub_RSPortClose(ByVal nError As Integer)
        Try
            If Me.SerialPort.IsOpen Then Me.SerialPort.Close()
        Catch ex As Exception
            '' RS232関連エラー処理
            If Me._IsWriteLog Then
                ''文字列に変換した受信データを格納
                Me.RSData.sRecvDataLog = ex.Message   ''受信時のみ追加
                Dim bResult As Boolean = mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortClose")
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Applies the request's serial settings and opens the port. Baud rate, parity, bits and
    ''' timeout are set whether or not the port is already open; the port name is set only while it
    ''' is closed, because SerialPort does not allow changing PortName on an open port.
    ''' ReceivedBytesThreshold 1 lets DataReceived fire as soon as a byte arrives.
    ''' </summary>
    Private Function msub_RSPortOpen(ByRef nError As Integer) As Boolean
        Dim bResult As Boolean
        Try
            msub_RSPortOpen = True
            With Me.SerialPort
                .ReadTimeout = 100
                .BaudRate = Me.CommCond.lBPS  ''BaudRate
                .Parity = Me.CommCond.sPRI  ''Parity
                .DataBits = Me.CommCond.nDLN  ''データビット長
                ' The number parsed from the first character of the stop-bit setting is used
                ' directly as the StopBits value, so 1 means One and 2 means Two.
                .StopBits = CInt(Me.CommCond.nSTP.ToString.Trim)  ''ストップビット長
                .RtsEnable = False
                .DtrEnable = False
                .ReceivedBytesThreshold = 1
                If Not .IsOpen Then
                    .PortName = Me.CommCond.nCommPort
                    .Open()
                End If
            End With
            If Me._IsWriteLog Then bResult = mfnc_bPutCommunicationLog(COMMLOG_PORTOPEN_RS, "")

            msub_RSPortOpen = True

        Catch ex As Exception
            '' RS232関連エラー処理
            If Me._IsWriteLog Then
                ''文字列に変換した受信データを格納
                Me.RSData.sRecvDataLog = ex.Message   ''受信時のみ追加
                mfnc_bPutCommunicationLog(COMMLOG_ERR_RS, "msub_RSPortOpen")

            End If
            '' エラーフラグの更新
            nError = Err.Number
            ' The error number goes both to nError, checked by the worker, and to lErrCode, which
            ' msub_GetReciveData turns into OPEN.
            Me.CommSeq.lErrCode = nError
            msub_RSPortOpen = False
        End Try

    End Function

    ''' <summary>
    ''' Appends one line "time,SourceId,header,frame" to the log file. Any failure, such as no path
    ''' having been set yet, makes it return False; after a successful write the pending message and
    ''' receive texts are cleared.
    ''' </summary>
    Private Function mfnc_bPutCommunicationLog(ByVal nMode As Integer, ByVal sHeader As String) As Boolean
        On Error GoTo mfnc_bPutCommunicationLogERR
        Select Case nMode
            Case COMMLOG_SEND_RS
                Me.CommLog.sHeader = COMMLOG_HEADER_SEND_RS
                Me.CommLog.sFrame = Me.RSData.sSendDataLog

            Case COMMLOG_RECV_RS
                Me.CommLog.sHeader = COMMLOG_HEADER_RECV_RS
                Me.CommLog.sFrame = Me.RSData.sRecvDataLog

            Case COMMLOG_ERR_RS
                Me.CommLog.sHeader = sHeader
                Me.CommLog.sFrame = Me.RSData.sRecvDataLog

            Case COMMLOG_TIMEOUT
                Me.CommLog.sHeader = COMMLOG_HEADER_TIMEOUT
                Me.CommLog.sFrame = Me.RSData.sRecvDataLog

            Case COMMLOG_PORTOPEN_RS
                Me.CommLog.sHeader = RS232LOG_PORTOPENHEADER
                Me.CommLog.sFrame = gsMessageLogFrame

            Case COMMLOG_PORTCLOSE_RS  ''変更追加
                Me.CommLog.sHeader = RS232LOG_PORTCLOSEHEADER
                Me.CommLog.sFrame = gsMessageLogFrame


            Case COMMLOG_CONNECT_ET
                Me.CommLog.sHeader = COMMLOG_HEADER_CONNECT_ET
                Me.CommLog.sFrame = gsMessageLogFrame

            Case COMMLOG_CLOSE_ET
                Me.CommLog.sHeader = COMMLOG_HEADER_CLOSE_ET
                Me.CommLog.sFrame = gsMessageLogFrame

            Case COMMLOG_SEND_ET
                Me.CommLog.sHeader = COMMLOG_HEADER_SEND_ET
                Me.CommLog.sFrame = Me.RSData.sSendDataLog

            Case COMMLOG_RECV_ET
                Me.CommLog.sHeader = COMMLOG_HEADER_RECV_ET
                Me.CommLog.sFrame = Me.RSData.sRecvDataLog

            Case COMMLOG_ERR_ET
                Me.CommLog.sHeader = COMMLOG_HEADER_ERROR_ET
                Me.CommLog.sFrame = sHeader

            Case COMMLOG_ABORT
                Me.CommLog.sHeader = COMMLOG_HEADER_ABORT
                Me.CommLog.sFrame = sHeader

        End Select

        Me.CommLog.sDateTime = Format(Now(), "yyyy/MM/dd HH:mm:ss:fff")

        ' @DATETIME@ in the path is replaced by the current minute as yyyyMMdd_HHmm, so the file
        ' name changes with each new minute.
        Dim logfilename As String = Me.CommLog.sPath.Replace("@DATETIME@", Format(Now(), "yyyyMMdd_HHmm"))

        My.Computer.FileSystem.WriteAllText( _
                                            logfilename, _
                                            Me.CommLog.sDateTime + "," + Me.CommSeq.SourceId.ToString + "," + Me.CommLog.sHeader + "," + Me.CommLog.sFrame + vbCrLf, _
                                            True)
        Me.gsMessageLogFrame = ""
        Me.RSData.sRecvDataLog = ""
        Return True

mfnc_bPutCommunicationLogERR:
        Err.Clear()
        Return False

    End Function

    ''' <summary>
    ''' Counts one more attempt and reports whether it is within RetryMax, resetting the count on
    ''' failure. With RetryMax 3 the calls return True, True, True, False; the first call is the
    ''' initial send because the send-request state zeroes the count.
    ''' </summary>
    Private Function mfnc_bCheckRetryCount() As Boolean
        Dim bCheck As Boolean

        bCheck = True
        Me.CommSeq.nRetryCount += 1
        If Me.CommSeq.nRetryCount > Me.CommSeq.RetryMax Then
            bCheck = False
            Me.CommSeq.nRetryCount = 0
        End If

        Return bCheck

    End Function

    ''' <summary>
    ''' Drops the request array and zeroes the ring indexes; afterwards Command is Nothing, so the
    ''' slot writes in setRSCommand need it allocated again.
    ''' </summary>
    Private Sub msub_InitializeRSBuffer()
        Me.RSCommand.Command = Nothing
        Me.RSCommand.nCount = 0
        Me.RSCommand.nSendIndex = 0
        Me.RSCommand.nSetIndex = 0

    End Sub

    ''' <summary>
    ''' When requests are pending, loads the one at nSendIndex into CommSeq, CommCond and
    ''' CommReceive and sets the state to send request. It fixes the timeout, the total count and
    ''' retry limit for the function code, and the connection settings from the request's CommSet,
    ''' taking Front line settings from _FrontComm.
    ''' </summary>
    Private Sub msub_CheckRSBuff()
        If Me.RSCommand.nCount > 0 Then
            Me.CommStatus.bCommunication = True
            Me.CommStatus.bCancelCommunication = False
            Me.CommSeq.SourceId = Me.RSCommand.Command(Me.RSCommand.nSendIndex).SourceId
            Me.CommSeq.SourceId_Kbn = Me.RSCommand.Command(Me.RSCommand.nSendIndex).SourceId_Kbn
            Me.CommSeq.FuncCode = Me.RSCommand.Command(Me.RSCommand.nSendIndex).FuncCode
            Me.CommSeq.nSeqNum = 1
            Me.CommSeq.nRetryCount = 0
            Me.CommSeq.nCommandNo = Me.RSCommand.Command(Me.RSCommand.nSendIndex).FuncCode
            Me.CommSeq.nCommandLevel = 0
            Me.CommSeq.nCommandLevel_No = 0
            Me.CommSeq.lErrCode = 0
            Me.CommSeq.sErrCommand = ""
            Me.CommSeq.nWriteCount = 0
            Me.CommSeq.TimeOutVal = Me.RSCommand.Command(Me.RSCommand.nSendIndex).TimeOutVal
            ' A timeout of 0 becomes COMM_TIME_OUT (10000 ms), and larger values are capped at it;
            ' for example 25000 becomes 10000 and 3000 stays 3000.
            If Me.CommSeq.TimeOutVal = 0 Then
                Me.CommSeq.TimeOutVal = COMM_TIME_OUT
            Else
                Me.CommSeq.TimeOutVal = Me.RSCommand.Command(Me.RSCommand.nSendIndex).TimeOutVal
                If Me.CommSeq.TimeOutVal > COMM_TIME_OUT Then
                    Me.CommSeq.TimeOutVal = COMM_TIME_OUT
                End If
            End If
            Me.CommSeq.lSendTotalDataCnt = 0
            ' lReqTotalDataCnt is in 32-bit values for random reads and writes and in bytes for
            ' memory reads and writes; model information requests expect one value.
            Select Case Me.CommSeq.FuncCode
                Case CommFuncCode.SGET_RANDOM  ''
                    Me.CommSeq.lReqTotalDataCnt = Me.RSCommand.Command(Me.RSCommand.nSendIndex).uDRRead.lDataCnt
                    Me.CommSeq.RetryMax = Me.RSCommand.Command(Me.RSCommand.nSendIndex).uDRRead.RetryMax
                Case CommFuncCode.SSET_RANDOM  ''
                    Me.CommSeq.lReqTotalDataCnt = Me.RSCommand.Command(Me.RSCommand.nSendIndex).uDRWrite.lDataCnt
                    Me.CommSeq.RetryMax = Me.RSCommand.Command(Me.RSCommand.nSendIndex).uDRWrite.RetryMax
                Case CommFuncCode.SGET_MEMORY  ''
                    Me.CommSeq.lReqTotalDataCnt = Me.RSCommand.Command(Me.RSCommand.nSendIndex).uMMRead.lDataCnt
                    Me.CommSeq.RetryMax = Me.RSCommand.Command(Me.RSCommand.nSendIndex).uMMRead.RetryMax
                Case CommFuncCode.SSET_MEMORY  ''
                    Me.CommSeq.lReqTotalDataCnt = Me.RSCommand.Command(Me.RSCommand.nSendIndex).uMMWrite.lDataCnt
                    Me.CommSeq.RetryMax = Me.RSCommand.Command(Me.RSCommand.nSendIndex).uMMWrite.RetryMax
                Case CommFuncCode.MODELINFO_SYS
                    Me.CommSeq.lReqTotalDataCnt = 1
                    Me.CommSeq.RetryMax = 0

                Case CommFuncCode.MODELINFO_OPT
                    Me.CommSeq.lReqTotalDataCnt = 1
                    Me.CommSeq.RetryMax = 0
                Case CommFuncCode.MODELINFO_REV
                    Me.CommSeq.lReqTotalDataCnt = 1
                    Me.CommSeq.RetryMax = 0
                Case CommFuncCode.MODELINFO_INF
                    Me.CommSeq.lReqTotalDataCnt = 1
                    Me.CommSeq.RetryMax = 0

            End Select
            ' The default of 3 covers model information requests and any request that gave
            ' RetryMax 0.
            If Me.CommSeq.RetryMax = 0 Then Me.CommSeq.RetryMax = RSSEQ_RETRYMAX
            Me.CommSeq.CommRequest = Me.RSCommand.Command(Me.RSCommand.nSendIndex)
            Me.CommCond.nCommType = Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.CommType
            If Me.CommCond.nCommType = CommunicationType.Ethernet Then
                Me.CommCond.sIP = Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Et_IP
                ' Ethernet settings come from the request: the IP text is parsed to an address,
                ' and port and unit ID are parsed as integers.
                Me.CommCond.IPAddress = System.Net.IPAddress.Parse(Me.CommCond.sIP)
                Me.CommCond.lPort = Int32.Parse(Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Et_lPort)
                Me.CommCond.UnitID = Int32.Parse(Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Et_ADR)
            Else
                If Me.CommCond.nCommType = CommunicationType.Front Then
                    ' Front requests take the port from the request but the line settings from
                    ' _FrontComm; only the first character of the data-bit and stop-bit strings is
                    ' parsed.
                    If _ToolType = MDIParent.TOOL_TYPE.YS1000_Support Then
                        Me.CommCond.nCommPort = Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Front_CommPort_Check
                    Else
                        Me.CommCond.nCommPort = Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Front_CommPort
                    End If
                    Me.CommCond.lBPS = Int32.Parse(_FrontComm.Rs_BPS)
                    Me.CommCond.sPRI = _FrontComm.Rs_PRI
                    Me.CommCond.nDLN = Int32.Parse(_FrontComm.Rs_DLN.Substring(0, 1))
                    Me.CommCond.nSTP = Int32.Parse(_FrontComm.Rs_STP.Substring(0, 1))
                    Me.CommCond.nADR = Int32.Parse(_FrontComm.Rs_ADR)
                Else
                    Me.CommCond.nCommPort = Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Rs_CommPort
                    Me.CommCond.lBPS = Int32.Parse(Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Rs_BPS)
                    Me.CommCond.sPRI = Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Rs_PRI
                    Me.CommCond.nDLN = Int32.Parse(Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Rs_DLN.Substring(0, 1))
                    Me.CommCond.nSTP = Int32.Parse(Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Rs_STP.Substring(0, 1))
                    Me.CommCond.nADR = Int32.Parse(Me.RSCommand.Command(Me.RSCommand.nSendIndex).CommSet.Rs_ADR)
                End If
            End If
            Me.CommSeq.Address = Me.RSCommand.Command(Me.RSCommand.nSendIndex).Address
            ' An empty address falls back to nADR; Make_Header parses the address as a byte for
            ' serial frames, so it must be a number from 0 to 255.
            If Me.CommSeq.Address = "" Then Me.CommSeq.Address = CStr(Me.CommCond.nADR)

            ' CommReceive is reset to an empty success result tagged with the request's identity,
            ' which stop and error reports for this request reuse.
            Me.CommReceive.lDataCnt = 0
            Me.CommReceive.Errcd = IYSS_Host.RSSEQ_ERR.ERR_NOTHING
            Me.CommReceive.sErrMsg = ""
            Me.CommReceive.nCommType = CommCond.nCommType
            Me.CommReceive.SourceId = CommSeq.SourceId
            Me.CommReceive.SourceId_Kbn = CommSeq.SourceId_Kbn
            Me.CommReceive.FuncCode = CommSeq.FuncCode
            Me.CommReceive.Address = CommSeq.Address
            Me.CommReceive.lDataCnt = 0
            Me.CommReceive.DRRecvData = Nothing
            Me.CommReceive.MMRecvData = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Raises the command level and prepares the matching step: level 1 sets the log path and
    ''' queues an open, level 2 builds a data frame, and &amp;H7FFF queues a close. Any other level
    ''' prepares nothing.
    ''' </summary>
    Private Sub msub_SetSendData()
        Dim bResult As Boolean

        Me.CommSeq.nCommandLevel += 1
        Select Case Me.CommSeq.nCommandLevel
            Case RSCOMMANDLEVEL_PORTOPEN
                ' The log path is set here at the start of each request, so log calls before the
                ' first request find no path and return False.
                bResult = mfnc_bInitializeCommunicationLog()
                msub_SetRSCommand(RS_PORT_OPEN, RS_PORT_OPEN)

            Case RSCOMMANDLEVEL_MAKECOMMAND
                mfnc_sMakeCommand()

            Case RSCOMMANDLEVEL_PORTCLOSE
                msub_SetRSCommand(RS_PORT_CLOSE, RS_PORT_CLOSE)

        End Select
    End Sub

    ''' <summary>
    ''' Builds the frame for the current function into a 500-byte buffer with the Make_ and
    ''' MODBUS_65 builders, then hands it to msub_SetRSCommand as a data send. An unknown function
    ''' code leaves RSData unchanged.
    ''' </summary>
    Private Sub mfnc_sMakeCommand()
        Dim SendData(RSDATA_MAX - 1) As Byte
        Dim sSourceSendData As String
        Dim byteSendData() As Byte
        Dim byteSendDataCnt As Integer
        Dim byteCrcCode() As Byte = New Byte(1) {}

        byteSendDataCnt = 0
        Select Case Me.CommSeq.nCommandNo
            Case CommFuncCode.SGET_RANDOM
                Make_SGET_RANDOM(SendData, byteSendDataCnt)

            Case CommFuncCode.SSET_RANDOM
                Make_SSET_RANDOM(SendData, byteSendDataCnt)

            Case CommFuncCode.SGET_MEMORY
                Make_SGET_MEMORY(SendData, byteSendDataCnt)

            Case CommFuncCode.SSET_MEMORY
                Make_SSET_MEMORY(SendData, byteSendDataCnt)

            Case CommFuncCode.MODELINFO_SYS
                MODBUS_65(SendData, byteSendDataCnt, MODBUS65Key.SystemData)
            Case CommFuncCode.MODELINFO_OPT
                MODBUS_65(SendData, byteSendDataCnt, MODBUS65Key.OptionData)
            Case CommFuncCode.MODELINFO_REV
                MODBUS_65(SendData, byteSendDataCnt, MODBUS65Key.VersionRev)
            Case CommFuncCode.MODELINFO_INF
                MODBUS_65(SendData, byteSendDataCnt, MODBUS65Key.ModelInfo)
            Case Else
                Exit Sub
        End Select
        sSourceSendData = ""
        Me.msub_SetRSCommand(RS_DATA_SEND, SendData, byteSendDataCnt, sSourceSendData)

    End Sub

    ''' <summary>
    ''' Appends a two-byte table-driven checksum to the first SendCount bytes of d. The running
    ''' value starts at 65535; each byte is XORed into it, the low byte indexes crc_tbl, and the
    ''' entry is XORed with the value shifted right by 8. The low byte is stored before the high
    ''' byte. Example: SendCount 6 becomes 8, and the checksum sits at indexes 6 and 7.
    ''' </summary>
    Friend Sub GetCrcErrCode(ByRef d As Byte(), ByRef SendCount As Integer)

        Dim Work() As Integer = New Integer(2 - 1) {0, 0}, i As Integer, Crc As Integer
        Const num_crctbl As Integer = 256
        Dim crc_tbl() As Integer = New Integer(num_crctbl - 1) _
        {&H0, &HC0C1, &HC181, &H140, &HC301, &H3C0, _
        &H280, &HC241, &HC601, &H6C0, &H780, &HC741, _
        &H500, &HC5C1, &HC481, &H440, &HCC01, &HCC0, _
        &HD80, &HCD41, &HF00, &HCFC1, &HCE81, &HE40, _
        &HA00, &HCAC1, &HCB81, &HB40, &HC901, &H9C0, _
        &H880, &HC841, &HD801, &H18C0, &H1980, &HD941, _
        &H1B00, &HDBC1, &HDA81, &H1A40, &H1E00, &HDEC1, _
        &HDF81, &H1F40, &HDD01, &H1DC0, &H1C80, &HDC41, _
        &H1400, &HD4C1, &HD581, &H1540, &HD701, &H17C0, _
        &H1680, &HD641, &HD201, &H12C0, &H1380, &HD341, _
        &H1100, &HD1C1, &HD081, &H1040, &HF001, &H30C0, _
        &H3180, &HF141, &H3300, &HF3C1, &HF281, &H3240, _
        &H3600, &HF6C1, &HF781, &H3740, &HF501, &H35C0, _
        &H3480, &HF441, &H3C00, &HFCC1, &HFD81, &H3D40, _
        &HFF01, &H3FC0, &H3E80, &HFE41, &HFA01, &H3AC0, _
        &H3B80, &HFB41, &H3900, &HF9C1, &HF881, &H3840, _
        &H2800, &HE8C1, &HE981, &H2940, &HEB01, &H2BC0, _
        &H2A80, &HEA41, &HEE01, &H2EC0, &H2F80, &HEF41, _
        &H2D00, &HEDC1, &HEC81, &H2C40, &HE401, &H24C0, _
        &H2580, &HE541, &H2700, &HE7C1, &HE681, &H2640, _
        &H2200, &HE2C1, &HE381, &H2340, &HE101, &H21C0, _
        &H2080, &HE041, &HA001, &H60C0, &H6180, &HA141, _
        &H6300, &HA3C1, &HA281, &H6240, &H6600, &HA6C1, _
        &HA781, &H6740, &HA501, &H65C0, &H6480, &HA441, _
        &H6C00, &HACC1, &HAD81, &H6D40, &HAF01, &H6FC0, _
        &H6E80, &HAE41, &HAA01, &H6AC0, &H6B80, &HAB41, _
        &H6900, &HA9C1, &HA881, &H6840, &H7800, &HB8C1, _
        &HB981, &H7940, &HBB01, &H7BC0, &H7A80, &HBA41, _
        &HBE01, &H7EC0, &H7F80, &HBF41, &H7D00, &HBDC1, _
        &HBC81, &H7C40, &HB401, &H74C0, &H7580, &HB541, _
        &H7700, &HB7C1, &HB681, &H7640, &H7200, &HB2C1, _
        &HB381, &H7340, &HB101, &H71C0, &H7080, &HB041, _
        &H5000, &H90C1, &H9181, &H5140, &H9301, &H53C0, _
        &H5280, &H9241, &H9601, &H56C0, &H5780, &H9741, _
        &H5500, &H95C1, &H9481, &H5440, &H9C01, &H5CC0, _
        &H5D80, &H9D41, &H5F00, &H9FC1, &H9E81, &H5E40, _
        &H5A00, &H9AC1, &H9B81, &H5B40, &H9901, &H59C0, _
        &H5880, &H9841, &H8801, &H48C0, &H4980, &H8941, _
        &H4B00, &H8BC1, &H8A81, &H4A40, &H4E00, &H8EC1, _
        &H8F81, &H4F40, &H8D01, &H4DC0, &H4C80, &H8C41, _
        &H4400, &H84C1, &H8581, &H4540, &H8701, &H47C0, _
        &H4680, &H8641, &H8201, &H42C0, &H4380, &H8341, _
        &H4100, &H81C1, &H8081, &H4040}


        ' d is ByRef, so ReDim Preserve replaces the caller's array; msub_SetRSCommand relies on
        ' this to make RSData.byteSendData exactly the frame length.
        SendCount += 2
        ReDim Preserve d(SendCount - 1)
        Crc = 65535
        ' The loop covers every byte except the two just added.
        For i = 0 To d.Length - 2 - 1
            Crc = Crc Xor d(i)
            Work(0) = crc_tbl(Crc And 255)
            Work(1) = Crc >> 8
            Crc = Work(0) Xor Work(1)
        Next
        ' High byte last, low byte before it.
        d(d.Length - 1) = Crc >> 8
        d(d.Length - 2) = Crc And 255
    End Sub
    ''' <summary>
    ''' Builds a random-register read for the next chunk: header, register count (two bytes), byte
    ''' count (one byte), then for each 32-bit value the register numbers n and n + 1 as two-byte
    ''' big-endian numbers. Example: 2 values left give DRCount 4, a length field of 4 × 2 + 5 = 13
    ''' and a 19-byte Ethernet frame (8 header, 3 count, 8 register bytes).
    ''' </summary>
    Private Sub Make_SGET_RANDOM(ByRef byteData() As Byte, ByRef byteDataCnt As Integer)
        Dim byteLengthData() As Byte
        Dim byteHeaderData() As Byte
        Dim bytePortData() As Byte
        Dim lDRno As Int16

        Dim Slen As Integer

        Dim iDataCnt1 As Integer
        Dim DRCount As Integer


        byteLengthData = Nothing


        Slen = 0



        ' Registers still to read, two per 32-bit value, capped at RANDOM_READ_MAX; lReqDataCnt
        ' keeps it for the check in SetCommReceive.
        DRCount = (Me.CommSeq.CommRequest.uDRRead.lDataCnt * 2) - (Me.CommSeq.lSendTotalDataCnt * 2)
        If DRCount > RANDOM_READ_MAX Then
            DRCount = RANDOM_READ_MAX
        End If
        Me.RSData.lReqDataCnt = DRCount
        iDataCnt1 = Me.RSData.lReqDataCnt * 2 + 5

        Make_Header(byteData, byteDataCnt, iDataCnt1)


        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DRCount, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DRCount, False)
        byteDataCnt += 1
        ' The byte count is one byte; with DRCount at most 100 it stays at or below 200.
        byteData(byteDataCnt - 1) = DRCount * 2

        For i As Integer = 0 To (DRCount \ 2) - 1

            ' lDRno is Int16, so register numbers must fit the Int16 range; the builder reads
            ' values starting after those already sent.
            lDRno = Me.CommSeq.CommRequest.uDRRead.lDRNo(Me.CommSeq.lSendTotalDataCnt + i)
            byteData(byteDataCnt) = mfnc_byteExchangeInt32ToByte(lDRno, True)
            byteData(byteDataCnt + 1) = mfnc_byteExchangeInt32ToByte(lDRno, False)
            byteData(byteDataCnt + 2) = mfnc_byteExchangeInt32ToByte(lDRno + 1, True)
            byteData(byteDataCnt + 3) = mfnc_byteExchangeInt32ToByte(lDRno + 1, False)

            byteDataCnt += 4
        Next

    End Sub
    ''' <summary>
    ''' Builds a random-register write: header, register count, byte count (4 per register, two
    ''' bytes), then for each 32-bit value the pairs (n, one half) and (n + 1, the other half). With
    ''' the value's source bytes A, B, C, D at byteDRData(4k) to (4k + 3), HL sends D C to n and B A
    ''' to n + 1, while LH sends B A to n and D C to n + 1. Example: one value gives DRCount 2 and
    ''' length field 2 × 4 + 6 = 14.
    ''' </summary>
    Private Sub Make_SSET_RANDOM(ByRef byteData() As Byte, ByRef byteDataCnt As Integer)
        Dim byteLengthData() As Byte
        Dim byteHeaderData() As Byte
        Dim bytePortData() As Byte
        Dim byteHighLowData() As Byte
        Dim lDRno As Int16

        Dim Slen As Integer

        Dim iDataCnt1 As Integer
        Dim iDataCnt2 As Integer
        Dim DRCount As Integer

        ''SSET制御部分の作成
        ''送信文字列の生成
        ''      regster長は２バイト

        DRCount = (Me.CommSeq.CommRequest.uDRWrite.lDataCnt * 2) - (Me.CommSeq.lSendTotalDataCnt * 2)
        ' At most 50 registers, which is 25 values, per frame.
        If DRCount > RANDOM_WRITE_MAX Then
            DRCount = RANDOM_WRITE_MAX
        End If

        Me.RSData.lReqDataCnt = DRCount
        iDataCnt1 = Me.RSData.lReqDataCnt * 4 + 6

        Make_Header(byteData, byteDataCnt, iDataCnt1)


        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DRCount, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DRCount, False)

        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DRCount * 4, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DRCount * 4, False)

        For i As Integer = 0 To (DRCount \ 2) - 1
            ' Offset of value i of this chunk in byteDRData, counting values already sent.
            iDataCnt2 = Me.CommSeq.lSendTotalDataCnt * 4 + i * 4
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(Me.CommSeq.CommRequest.uDRWrite.lDRNo(Me.CommSeq.lSendTotalDataCnt + i), True)
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = (mfnc_byteExchangeInt32ToByte(Me.CommSeq.CommRequest.uDRWrite.lDRNo(Me.CommSeq.lSendTotalDataCnt + i), False))

            ' HL puts bytes 3 and 2 of the value on the first register; LH puts bytes 1 and 0
            ' there.
            If Me._DREG = DREGMode.HL Then
                byteDataCnt += 1
                byteData(byteDataCnt - 1) = (Me.CommSeq.CommRequest.uDRWrite.byteDRData(iDataCnt2 + 3))
                byteDataCnt += 1
                byteData(byteDataCnt - 1) = Me.CommSeq.CommRequest.uDRWrite.byteDRData(iDataCnt2 + 2)
            Else
                byteDataCnt += 1
                byteData(byteDataCnt - 1) = (Me.CommSeq.CommRequest.uDRWrite.byteDRData(iDataCnt2 + 1))
                byteDataCnt += 1
                byteData(byteDataCnt - 1) = (Me.CommSeq.CommRequest.uDRWrite.byteDRData(iDataCnt2 + 0))
            End If
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = (mfnc_byteExchangeInt32ToByte((Me.CommSeq.CommRequest.uDRWrite.lDRNo(Me.CommSeq.lSendTotalDataCnt + i) + 1), True))
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = (mfnc_byteExchangeInt32ToByte((Me.CommSeq.CommRequest.uDRWrite.lDRNo(Me.CommSeq.lSendTotalDataCnt + i) + 1), False))

            If Me._DREG = DREGMode.HL Then
                byteDataCnt += 1
                byteData(byteDataCnt - 1) = (Me.CommSeq.CommRequest.uDRWrite.byteDRData(iDataCnt2 + 1))
                byteDataCnt += 1
                byteData(byteDataCnt - 1) = (Me.CommSeq.CommRequest.uDRWrite.byteDRData(iDataCnt2 + 0))
            Else
                byteDataCnt += 1
                byteData(byteDataCnt - 1) = (Me.CommSeq.CommRequest.uDRWrite.byteDRData(iDataCnt2 + 3))
                byteDataCnt += 1
                byteData(byteDataCnt - 1) = (Me.CommSeq.CommRequest.uDRWrite.byteDRData(iDataCnt2 + 2))
            End If
        Next

    End Sub
    ''' <summary>
    ''' Builds a memory read for the next chunk: header, four zero bytes, the 32-bit start address
    ''' big-endian, the constant 2 and the byte count. The length field 14 covers unit and function
    ''' plus these 12 bytes. Example: 300 bytes requested are read as 128, 128 and 44.
    ''' </summary>
    Private Sub Make_SGET_MEMORY(ByRef byteData() As Byte, ByRef byteDataCnt As Integer)
        Dim byteLengthData() As Byte
        Dim byteHeaderData() As Byte

        Dim DataCnt As Integer
        Dim iSourceStartAddress As Integer
        Dim byteSourceStartAddress() As Byte
        Dim PortReqCnt As Integer

        Dim iDataCnt As Integer
        Dim iDataCnt1 As Integer

        iDataCnt1 = 2

        Make_Header(byteData, byteDataCnt, 14)

        DataCnt = (Me.CommSeq.CommRequest.uMMRead.lDataCnt) - (Me.CommSeq.lSendTotalDataCnt)

        If DataCnt > MEM_READ_MAX Then
            DataCnt = MEM_READ_MAX
        End If
        Me.RSData.lReqDataCnt = DataCnt
        ' The start address moves forward by the bytes already received.
        iSourceStartAddress = Me.CommSeq.lSendTotalDataCnt + Me.CommSeq.CommRequest.uMMRead.lStartAddress

        For i As Integer = 0 To 3
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = 0
        Next
        ' GetBytes uses machine order; reversing gives the big-endian address on a little-endian
        ' machine.
        byteSourceStartAddress = BitConverter.GetBytes(iSourceStartAddress)
        Array.Reverse(byteSourceStartAddress)
        For i As Integer = 0 To 3
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = byteSourceStartAddress(i)
        Next

        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(iDataCnt1, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(iDataCnt1, False)

        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DataCnt, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DataCnt, False)
        ' Sized once, on the first chunk, for the whole request; later chunks fill it at their
        ' offsets.
        If Me.CommSeq.lSendTotalDataCnt = 0 Then
            ReDim Me.CommReceive.MMRecvData(Me.CommSeq.CommRequest.uMMRead.lDataCnt - 1)
        End If

    End Sub
    ''' <summary>
    ''' Builds a memory write chunk: the same address block as Make_SGET_MEMORY, then the chunk
    ''' length as two bytes and again as one byte, then the data bytes taken from byteMMData at the
    ''' count already written. The length field is DataCnt + 15. Example: 128 bytes give a 149-byte
    ''' Ethernet frame.
    ''' </summary>
    Private Sub Make_SSET_MEMORY(ByRef byteData() As Byte, ByRef byteDataCnt As Integer)
        Dim byteLengthData() As Byte
        Dim byteHeaderData() As Byte

        Dim iSourceStartAddress As Integer
        Dim byteSourceStartAddress() As Byte
        Dim PortReqCnt As Integer

        Dim iDataCnt As Integer
        Dim iDataCnt1 As Integer
        Dim DataCnt As Integer

        iDataCnt1 = 2

        DataCnt = (Me.CommSeq.CommRequest.uMMWrite.lDataCnt) - (Me.CommSeq.lSendTotalDataCnt)
        If DataCnt > MEM_WRITE_MAX Then
            DataCnt = MEM_WRITE_MAX
        End If

        Me.RSData.lReqDataCnt = DataCnt

        'ITEM LENGTH = number of data

        Make_Header(byteData, byteDataCnt, DataCnt + 15)

        ' The target address moves forward by the bytes already written.
        iSourceStartAddress = Me.CommSeq.lSendTotalDataCnt + Me.CommSeq.CommRequest.uMMWrite.lStartAddress
        For i As Integer = 0 To 3
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = 0
        Next
        byteSourceStartAddress = BitConverter.GetBytes(iSourceStartAddress)
        Array.Reverse(byteSourceStartAddress)
        For i As Integer = 0 To 3
            byteDataCnt += 1
            byteData(byteDataCnt - 1) = byteSourceStartAddress(i)
        Next

        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(iDataCnt1, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(iDataCnt1, False)

        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DataCnt, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(DataCnt, False)
        byteDataCnt += 1
        ' The one-byte copy of the length fits because the chunk is capped at 128.
        byteData(byteDataCnt - 1) = DataCnt

        ' Copies the chunk from byteMMData starting at the count already written, placed right
        ' after the length bytes.
        Array.ConstrainedCopy(Me.CommSeq.CommRequest.uMMWrite.byteMMData, Me.CommSeq.lSendTotalDataCnt, byteData, byteDataCnt, DataCnt)
        byteDataCnt += DataCnt

    End Sub

    ''' <summary>
    ''' Builds a request with function code 65 and a two-byte key. Example: SystemData 4369
    ''' (&amp;H1111) is sent as 17, 17, with a length field of 4 (unit, function, two key bytes).
    ''' </summary>
    Private Sub MODBUS_65(ByRef byteData() As Byte, ByRef byteDataCnt As Integer, ByVal Key As MODBUS65Key)
        ' Setting the request's FuncCode to 65 is what makes Make_Header write 65 as the function
        ' byte.
        Me.CommSeq.CommRequest.FuncCode = 65
        Make_Header(byteData, byteDataCnt, 4)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(Key, True)
        byteDataCnt += 1
        byteData(byteDataCnt - 1) = mfnc_byteExchangeInt32ToByte(Key, False)
    End Sub

    ''' <summary>
    ''' Writes the frame header and sets byteDataCnt to its length. Ethernet uses eight bytes: four
    ''' zero bytes, MBPA_Byte_Count big-endian (the bytes after the first six), the unit ID parsed
    ''' from Et_ADR and the function code. Serial uses two bytes: the address parsed from
    ''' CommSeq.Address and the function code. Other types write nothing and leave byteDataCnt as it
    ''' was.
    ''' </summary>
    Private Sub Make_Header(ByRef byteData() As Byte, ByRef byteDataCnt As Integer, ByVal MBPA_Byte_Count As Integer)
        Select Case Me.CommCond.nCommType
            Case CommunicationType.Ethernet
                byteData(0) = 0
                byteData(1) = 0
                byteData(2) = 0
                byteData(3) = 0
                byteData(4) = mfnc_byteExchangeInt32ToByte(MBPA_Byte_Count, True)
                byteData(5) = mfnc_byteExchangeInt32ToByte(MBPA_Byte_Count, False)
                byteData(6) = Byte.Parse(Me.CommSeq.CommRequest.CommSet.Et_ADR)
                byteData(7) = CByte(Me.CommSeq.CommRequest.FuncCode)
                byteDataCnt = 8
            Case CommunicationType.Front, CommunicationType.RS485
                byteData(0) = Byte.Parse(Me.CommSeq.Address)
                byteData(1) = CByte(Me.CommSeq.CommRequest.FuncCode)
                byteDataCnt = 2
        End Select
    End Sub

    ''' <summary>
    ''' Prepares a data send: the built buffer becomes the send buffer, counters are reset, a new
    ''' 1024-byte receive buffer is made, and for serial the checksum is appended. Error strings are
    ''' cleared except before a close.
    ''' </summary>
    Private Sub msub_SetRSCommand(ByVal sCommand As String, ByVal byteData() As Byte, ByVal byteDataCnt As Integer, ByVal sData As String)
        Me.RSData.sCommand = sCommand
        Me.RSData.byteSendData = byteData
        Me.RSData.byteSendDataCnt = byteDataCnt
        Me.RSData.lRecvByte = 0
        If Me.RSData.sCommand <> RS_PORT_CLOSE Then
            Me.RSData.sErrCode(0) = ""
            Me.RSData.sErrCode(1) = ""
        End If
        ' A new receive buffer per frame means no bytes of an earlier reply remain.
        Me.RSData.byteRecvData = New Byte(BufferCount - 1) {}
        Select Case Me.CommCond.nCommType
            Case CommunicationType.Front, CommunicationType.RS485
                ' RSData fields are passed ByRef, so the send array is resized and byteSendDataCnt
                ' grows by 2.
                GetCrcErrCode(Me.RSData.byteSendData, Me.RSData.byteSendDataCnt)
        End Select
    End Sub

    ''' <summary>
    ''' Prepares an open or close, which carry no frame; for a close the error strings are kept so
    ''' SetCommReceive can still report them.
    ''' </summary>
    Private Sub msub_SetRSCommand(ByVal sCommand As String, ByVal sData As String)
        Me.RSData.sCommand = sCommand
        Me.RSData.byteSendDataCnt = 0
        Me.RSData.lRecvByte = 0
        Me.RSData.lReqDataCnt = 0
        If Me.RSData.sCommand <> RS_PORT_CLOSE Then
            Me.RSData.sErrCode(0) = ""
            Me.RSData.sErrCode(1) = ""
        End If
    End Sub

    ''' <summary>
    ''' Picks the log folder (the application folder when OSCheck.IsVistaLator is False, local
    ''' application data otherwise), creates its Temp subfolder if needed and sets CommLog.sPath.
    ''' Returns False when a step fails.
    ''' </summary>
    Private Function mfnc_bInitializeCommunicationLog() As Boolean
        On Error GoTo mfnc_bInitializeCommunicationLogERR
        Dim sBasePath As String
        mfnc_bInitializeCommunicationLog = False
        Dim oOSCheck As New OSCheck
        If Not oOSCheck.IsVistaLator() Then
            sBasePath = My.Application.Info.DirectoryPath
        Else
            sBasePath = oOSCheck.GetLocalApplicationDataFolder()
        End If
        Dim sLogDir As String = System.IO.Path.Combine(sBasePath, DIR_TEMP)
        If Not My.Computer.FileSystem.DirectoryExists(sLogDir) Then
            My.Computer.FileSystem.CreateDirectory(sLogDir)
        End If
        Me.CommLog.sPath = System.IO.Path.Combine(sLogDir, COMM_LOGFILENAME)
        Me.CommLog.sDateTime = ""
        Me.CommLog.sFrame = ""
        Me.CommLog.sHeader = ""
        Me.gsMessageLogFrame = ""
        Return True

mfnc_bInitializeCommunicationLogERR:
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns bits 8–15 or bits 0–7 of the value. Example: 4660 (&amp;H1234) gives 18 (&amp;H12)
    ''' as upper and 52 (&amp;H34) as lower.
    ''' </summary>
    Private Function mfnc_byteExchangeInt32ToByte(ByVal Int32Data As Integer, ByVal bUpper As Boolean) As Byte
        Dim byteResult As Byte
        If bUpper Then
            byteResult = CByte((Int32Data And &HFF00) >> 8)
        Else
            byteResult = CByte(Int32Data And &HFF)
        End If
        Return byteResult
    End Function

    ''' <summary>
    ''' Writes a 16-bit value as two bytes in DREG order starting one past StartIndex; StartIndex
    ''' ends on the second byte written. Example: StartIndex 3 writes at 4 and 5 and comes back as
    ''' 5.
    ''' </summary>
    Private Sub fnc_byteExchangeInt32ToByte(ByRef byteArray() As Byte, ByRef StartIndex As Integer, ByVal Int32Data As Integer)
        Dim byteFirst As Byte = 0
        Dim byteSecond As Byte = 0
        If DREG = DREGMode.HL Then
            byteFirst = CByte((Int32Data And &HFF00) >> 8)
            byteSecond = CByte(Int32Data And &HFF)
        Else
            byteSecond = CByte((Int32Data And &HFF00) >> 8)
            byteFirst = CByte(Int32Data And &HFF)
        End If
        StartIndex += 1
        byteArray(StartIndex) = byteFirst
        StartIndex += 1
        byteArray(StartIndex) = byteSecond
    End Sub

    ''' <summary>
    ''' Extracts one byte by masking and dividing by the mask's unit. Example: for h0000FF00, 65280
    ''' \ 255 = 256, so the masked value is shifted down 8 bits.
    ''' </summary>
    Private Function mfnc_byteExchangeInt32ToSByte(ByVal Int32Data As Integer, ByVal Pos As Int32ToBytePos) As Byte
        Return CByte((Int32Data And Pos) \ (Pos \ 255))
    End Function

    ''' <summary>
    ''' Reads a big-endian 32-bit value at Index on a little-endian machine by reversing the four
    ''' bytes in place, so the caller's array is changed; Index moves past the value.
    ''' </summary>
    Private Function ByteToInt32(ByVal byteData() As Byte, ByRef Index As Integer) As Integer
        Array.Reverse(byteData, Index, 4)
        Dim nValue As Integer = BitConverter.ToInt32(byteData, Index)
        Index += 4
        Return nValue
    End Function

    ''' <summary>
    ''' Same as ByteToInt32 for a signed two-byte value; the two bytes are reversed in the caller's
    ''' array and Index advances by 2.
    ''' </summary>
    Private Function ByteToInt16(ByVal byteData() As Byte, ByRef Index As Integer) As Integer
        Array.Reverse(byteData, Index, 2)
        Dim nValue As Integer = BitConverter.ToInt16(byteData, Index)
        Index += 2
        Return nValue
    End Function

    ''' <summary>
    ''' Unsigned variant: 255, 255 gives 65535 here where ByteToInt16 gives -1.
    ''' </summary>
    Private Function ByteToUInt16(ByVal byteData() As Byte, ByRef Index As Integer) As Integer
        Array.Reverse(byteData, Index, 2)
        Dim nValue As Integer = BitConverter.ToUInt16(byteData, Index)
        Index += 2
        Return nValue
    End Function

    ''' <summary>
    ''' Reads a big-endian four-byte Single the same way, reversing in place and advancing Index by
    ''' 4.
    ''' </summary>
    Private Function ByteToIntSingle(ByVal byteData() As Byte, ByRef Index As Integer) As Single
        Array.Reverse(byteData, Index, 4)
        Dim fValue As Single = BitConverter.ToSingle(byteData, Index)
        Index += 4
        Return fValue
    End Function

    ''' <summary>
    ''' Timeout watcher: once armed and past the deadline it stops accepting a reply, logs a timeout
    ''' and sets the state back to send, where mfnc_bCheckRetryCount decides between another attempt
    ''' and failure. While armed it polls without sleeping.
    ''' </summary>
    Private Sub backgroundWorker2_DoWork( _
        ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) _
        Handles backgroundWorker2.DoWork
        While True
            If Me.TimerOut_Enabled Then
                If DateTime.Compare(Me.TimeoutTime, Now()) < 0 Then
                    Me.RSData.bRecvMode = False
                    If Me._IsWriteLog Then
                        Dim bResult As Boolean = mfnc_bPutCommunicationLog(COMMLOG_TIMEOUT, "")
                    End If
                    Me.CommSeq.nSeqNum = RSSEQ_SEND
                    Me.TimerOut_Enabled = False
                End If
            Else
                System.Threading.Thread.Sleep(10)
            End If
        End While
    End Sub

    ''' <summary>
    ''' Runs on the context captured when the constructor started backgroundWorker1. A pending
    ''' _ProgressEvent raises Comm_Progress; otherwise the progress value is a CommReceive_Pool
    ''' index and Com_End gets that slot.
    ''' </summary>
    Private Sub backgroundWorker1_ProgressChanged( _
        ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) _
        Handles backgroundWorker1.ProgressChanged
        If Me._ProgressEvent Then
            Me._ProgressEvent = False
            RaiseEvent Comm_Progress()
        Else
            RaiseEvent Com_End(CommReceive_Pool(e.ProgressPercentage))
        End If
    End Sub

    ''' <summary>
    ''' True when the reply has exactly the sent frame's length and its second byte, the function
    ''' code, is 65; an exception, such as a buffer shorter than two bytes, gives False.
    ''' </summary>
    Private Function isMOD65COMMAND_OnlyEchoback(ByVal senddata() As Byte, ByVal recvbuff() As Byte, ByVal recvdatalength As Integer) As Boolean
        Dim bResult As Boolean = False
        Try
            If senddata.Length = recvdatalength Then
                bResult = (recvbuff(1) = 65)
            End If
        Catch ex As Exception

        End Try
        Return bResult
    End Function

    ''' <summary>
    ''' HL and LH select which half of a 4-byte write value goes to the lower register and the byte
    ''' order used by fnc_byteExchangeInt32ToByte.
    ''' </summary>
    Friend Enum DREGMode As Integer
        HL = 0
        LH = 1
    End Enum

    ''' <summary>
    ''' Masks for mfnc_byteExchangeInt32ToSByte, each covering one byte of a 32-bit value.
    ''' </summary>
    Public Enum Int32ToBytePos As Integer
        hFF000000 = &HFF000000
        h00FF0000 = &HFF0000
        h0000FF00 = &HFF00
        h000000FF = &HFF
    End Enum

    ''' <summary>
    ''' Keys sent by MODBUS_65 to choose which model information is read.
    ''' </summary>
    Public Enum MODBUS65Key  ''As Integer
        SystemData = 4369  ''&H1111  4369   
        OptionData = 8738  ''&H2222  8738  
        VersionRev = 13107 ''&H3333  13107  
        ModelInfo = 17476 ''&H4444  17476  
    End Enum

    ''' <summary>
    ''' Connection settings of the active request, filled in msub_CheckRSBuff and read by the open,
    ''' connect, send and parse code; the CommCond field holding them is Shared across instances.
    ''' </summary>
    Public Structure uCommCond
        Friend nCommType As Integer ''IYSS_Host.uCommSet.nCommType
        '''' 後で検討　ADDRESS=Comm1or2を確定後シリアルを閉じるためにのみ必要
        Friend nCommPort As String ''IYSS_Host.uCommSet.sCommPort
        Friend lBPS As Integer ''IYSS_Host.uCommSet.sBPS
        Friend sPRI As Parity ''IYSS_Host.uCommSet.sPRI
        Friend nDLN As Integer ''IYSS_Host.uCommSet.sDLN
        Friend nSTP As Integer ''IYSS_Host.uCommSet.sSTP 
        Friend nADR As Integer ''IYSS_Host.uCommSet.sADR
        Friend bCheckSum As Boolean ''IYSS_Host.uCommSet.bCheckSum  ''削除の方向
        Friend nProtcol As Integer ''IYSS_Host.uCommSet.nProtcol  ''削除の方向

        Friend sIP As String ''IYSS_Host.uCommSet.sIP
        Friend IPAddress As IPAddress
        Friend sSlave As String ''IYSS_Host.uCommSet.sSlave
        Friend nModbusAdr As Integer ''IYSS_Host.uCommSet.nModbusAdr
        Friend lPort As Integer
        Friend UnitID As Integer

    End Structure


    Private Structure uCommLog
        Friend sDateTime As String
        Friend sPath As String
        Friend sHeader As String
        Friend sFrame As String
    End Structure

    ''' <summary>
    ''' State of the request being processed: nSeqNum and nCommandLevel drive the worker,
    ''' lSendTotalDataCnt and lReqTotalDataCnt track chunk progress, and CommRequest is the head
    ''' request read by the frame builders.
    ''' </summary>
    Private Structure uCommSeq  ''通信制御シーケンス
        Friend Const COMM_DEFAULT_ADDRESS As String = ""
        Friend SourceId As Integer  ''- 追加（V2以降）
        Friend SourceId_Kbn As Integer '' 追加（V2以降）
        Friend Address As String    ''通信対象機器ADDRESS
        Friend FuncCode As Integer  ''COMMMSG
        Friend nSeqNum As Integer
        Friend nRetryCount As Integer
        Friend RetryMax As Integer
        Friend nCommandNo As Integer
        Friend nCommandLevel As Integer
        Friend nCommandLevel_No As Integer
        Friend lErrCode As Integer
        Friend sErrCommand As String
        Friend nWriteCount As Integer
        Friend TimeOutVal As Integer
        Friend lSendTotalDataCnt As Integer
        Friend lReqTotalDataCnt As Integer
        Friend CommRequest As IYSS_Host.uCommRequest

    End Structure

    ''' <summary>
    ''' bCommunication is True from when msub_CheckRSBuff starts a request until it is closed or
    ''' stopped; the worker checks for stops only while it is True.
    ''' </summary>
    Private Structure uCommStatus
        Friend bCommunication As Boolean
        Friend bCancelCommunication As Boolean
    End Structure

    ''' <summary>
    ''' Markers of a free ring-buffer slot.
    ''' </summary>
    Private Const SOURCEID_NON As Integer = -99
    Private Const SOURCEID_KBN_NON As Integer = -99
    Private Const FUNCCODE_NON As Integer = -99

    ''' <summary>
    ''' Ring buffer of pending requests: setRSCommand writes at nSetIndex, the worker reads at
    ''' nSendIndex, nCount is the number of occupied slots, and StopRequest flags slots to be
    ''' stopped.
    ''' </summary>
    Private Structure uRSCommand
        Friend Command() As YSSAddin.IYSS_Host.uCommRequest
        Friend StopRequest As Boolean()
        Friend nSetIndex As Integer
        Friend nSendIndex As Integer
        Friend nCount As Integer
    End Structure

    ''' <summary>
    ''' Buffers and counters of the frame in flight: the step name, the send frame and its length,
    ''' the count asked for in this chunk, the reply and its length, and whether a reply is being
    ''' accepted.
    ''' </summary>
    Private Structure uRSData
        Friend sCommand As String
        Friend byteSendData() As Byte
        Friend byteSendDataCnt As Integer
        Friend lReqDataCnt As Integer
        Friend byteRecvData() As Byte
        Friend lRecvByte As Integer
        Friend bRecvMode As Boolean

        Friend sSendDataLog As String   ''sSendData
        Friend sRecvDataLog As String   ''sRecvData
        Friend sErrCode() As String
    End Structure

    '**********************************************************************
    '* COMMUNICATION
    '**********************************************************************
    Private Shared CommCond As uCommCond
    Private CommStatus As uCommStatus

    Private Const RS232STATUS_COMMUNICATING As Boolean = True
    Private Const RS232STATUS_NOTCOMMUNICATE As Boolean = False
    Private CommLog As uCommLog
    Private CommReceive As IYSS_Host.uCommReceive
    ''' <summary>
    ''' Results kept for Com_End; a slot is reused after 50 further reports.
    ''' </summary>
    Private Const COMMRECEIVE_POOL_MAX As Integer = 50
    Private CommReceive_Pool(COMMRECEIVE_POOL_MAX - 1) As IYSS_Host.uCommReceive
    Private CommReceive_Pool_index As Integer
    '**********************************************************************
    '* RSCommand
    '**********************************************************************
    Private Const RSREQUEST_MAX As Integer = 100   ''
    ''' <summary>
    ''' Size of the build buffer for one frame; the largest frame the builders make is a full random
    ''' write, 8 + 4 + 25 × 8 = 212 bytes for Ethernet.
    ''' </summary>
    Private Const RSDATA_MAX As Integer = 500   ''
    Private RSCommand As uRSCommand
    '**********************************************************************
    '* RSData
    '**********************************************************************
    Private Const Ether_MBPA_Byte_Count As Integer = 6

    Private MemEraseDReg As Integer
    Private MemCopyDReg As Integer
    Private SSET_MEMORY_ERASE As Integer = 0
    Private SSET_MEMORY_WRITE As Integer = 1
    Private SSET_MEMORY_COPY As Integer = 2


    '***************************************************************
    '* process event number
    '***************************************************************
    Const BKG_PROG_NORMAL As Integer = 1
    Const BKG_PROG_STOP As Integer = 2
    ''' <summary>
    ''' Set just before a chunk progress report so the handler raises Comm_Progress; the handler
    ''' clears it.
    ''' </summary>
    Private _ProgressEvent As Boolean = False
    Private CommSeq As uCommSeq
    Private RSData As uRSData
    Private Const ETHERTENSOUID_MAX_ As Integer = 10000
    Private _EtherTensouID As Integer

    ''' <summary>
    ''' Set through ToolType and read in msub_CheckRSBuff to choose the Front port field.
    ''' </summary>
    Private _ToolType As VELNORIA.MDIParent.TOOL_TYPE
    ''' <summary>
    ''' Front serial line settings, loaded from the Front defaults in the constructor.
    ''' </summary>
    Private _FrontComm As YSSAddin.IYSS_Host.uCommSet

End Class
