Imports System.IO.Ports

''' <summary>
''' YS100 all upload: opens the chosen serial port, checks the controller with DG 00 01 ID, stops
''' control with DC 00 CTR 0, uploads everything with XU 00 ALLA (XModem) and writes the received
''' image to YS100Data.BIN in the host's local application data folder for the conversion.
''' </summary>
Public Class YS100CommunicationForm

    Private WithEvents _comm As YS100Communication

    Private _myOwner As ConvData
    Public Property MyOwner() As ConvData
        Get
            Return _myOwner
        End Get
        Set(ByVal value As ConvData)
            _myOwner = value
        End Set
    End Property

    ''' <summary>True once YS100Data.BIN was written; read by ConvData when the form closes.</summary>
    Public Property WriteFlg As Boolean = False

    Private Sub YS100CommunicationForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Created here, on the UI thread, so that the worker's progress reports come back to it.
        _comm = New YS100Communication
        lblBoardNo.Text = My.Resources.BOARD_NO
        lblOnline.Text = My.Resources.OFFLINE
        lblCommStatus.Text = My.Resources.COMMSTATUS_OFF
        cmbPort.Items.AddRange(SerialPort.GetPortNames())
        If cmbPort.Items.Count > 0 Then cmbPort.SelectedIndex = 0
    End Sub

    Private Sub btnConnect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnConnect.Click
        Dim portName As String = cmbPort.Text.Trim
        If portName.Equals("") Then Exit Sub
        _comm.PortName = portName
        If Not _comm.YS100PortOpen(portName) Then
            MsgBox(My.Resources.MSG_ERR_YSS100_CONNECT, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        lblCommStatus.Text = My.Resources.COMMSTATUS_DELAY
        _comm.SendCommand(CONVERT_COMMAND_DG_ID)
    End Sub

    Private Sub btnUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnUpload.Click
        ' Upload needs the controller stopped: ask, then send DC 00 CTR 0; its reply starts the upload.
        If MsgBox(My.Resources.MSG_Q_CTLSTATUS_RUN, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) <> MsgBoxResult.Ok Then Exit Sub
        WriteFlg = False
        ProgressBar1.Value = 0
        btnUpload.Enabled = False
        btnConnect.Enabled = False
        btnStop.Enabled = True
        lblMessage.Text = My.Resources.COMMUNICATION_WAIT
        _comm.UploadFlg = True
        _comm.SendCommand(CONVERT_COMMAND_DC_CTR_STOP)
    End Sub

    Private Sub btnStop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStop.Click
        _comm.SendCommand("STOP")
        EndUpload("")
    End Sub

    Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub YS100CommunicationForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not IsNothing(_comm) Then _comm.YS100PortClose()
    End Sub

    Private Sub _comm_YS100_DataReceived(ByVal YS100ReceiveData As YSSAddin.ITELDATEC.YS100ReceiveData) Handles _comm.YS100_DataReceived
        Select Case YS100ReceiveData.Command
            Case CONVERT_COMMAND_DG_ID
                lblOnline.Text = My.Resources.ONLINE
                lblCommStatus.Text = My.Resources.COMMSTATUS_ON
                btnUpload.Enabled = True
            Case CONVERT_COMMAND_DC_CTR_STOP
                _comm.SendCommand(CONVERT_COMMAND_XU_ALLA)
            Case CONVERT_COMMAND_XU_ALLA
                Dim path As String = System.IO.Path.Combine(MyOwner.Host.GetLocalApplicationDataFolder, "YS100Data.BIN")
                System.IO.File.WriteAllBytes(path, YS100ReceiveData.byteData)
                WriteFlg = True
                _comm.ClearCommData()
                EndUpload("")
                MsgBox(My.Resources.MSG_COMPLETE_YS100_UPLOAD, MsgBoxStyle.Information)
        End Select
    End Sub

    Private Sub _comm_YS100_ErrorDataReceived(ByVal Message As String, ByVal initFlg As Boolean) Handles _comm.YS100_ErrorDataReceived
        ' Raised from the worker, the timers or the port's own thread.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of String, Boolean)(AddressOf _comm_YS100_ErrorDataReceived), Message, initFlg)
            Exit Sub
        End If
        If initFlg Then
            Try
                _comm.ClearCommData()
            Catch
            End Try
        End If
        EndUpload(Message)
        MsgBox(Message, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub _comm_UpDatebar(ByVal IsUpDate As Boolean) Handles _comm.UpDatebar
        ' One step per XModem packet; False restarts the bar when the transfer begins.
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of Boolean)(AddressOf _comm_UpDatebar), IsUpDate)
            Exit Sub
        End If
        If Not IsUpDate Then
            ProgressBar1.Value = 0
        ElseIf ProgressBar1.Value < ProgressBar1.Maximum Then
            ProgressBar1.PerformStep()
        End If
    End Sub

    Private Sub _comm_RefleshComm(ByVal IsComm As Boolean) Handles _comm.RefleshComm
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(Of Boolean)(AddressOf _comm_RefleshComm), IsComm)
            Exit Sub
        End If
        lblCommStatus.Text = If(IsComm, My.Resources.COMMSTATUS_ON, My.Resources.COMMSTATUS_OFF)
    End Sub

    Private Sub _comm_YS100_StopedComm() Handles _comm.YS100_StopedComm
        If Me.InvokeRequired Then
            Me.BeginInvoke(New Action(AddressOf _comm_YS100_StopedComm))
            Exit Sub
        End If
        lblOnline.Text = My.Resources.OFFLINE
        btnUpload.Enabled = False
    End Sub

    Private Sub EndUpload(ByVal Message As String)
        btnStop.Enabled = False
        btnConnect.Enabled = True
        btnUpload.Enabled = lblOnline.Text.Equals(My.Resources.ONLINE)
        lblMessage.Text = Message
    End Sub

End Class
