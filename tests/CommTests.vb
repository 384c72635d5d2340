Imports System.IO
Imports VELNORIA
Imports YSSAddin

''' <summary>
''' The Communication menu's jobs, each through CommunicationForm (Connect, then Exec) against the device
''' stand-in stubs/ys_device_tcp.py, which each test starts on a free loopback port. With COMM_DEVICE_LOG=1 set, the
''' stand-in's frames and the answered messages are printed.
''' </summary>
Public Class CommTests

    ''' <summary>
    ''' Prints a line of the trace. Flush pushes it out at once, so the trace keeps pace with the
    ''' program even when a test then blocks in a modal dialog or ends in an exception.
    ''' </summary>
    Private Shared Sub Log(s As String)
        ' COMM_DEVICE_LOG set to any value turns printing on, not only 1; when it is unset, the
        ' call returns without output.
        If Environment.GetEnvironmentVariable("COMM_DEVICE_LOG") Is Nothing Then Return
        Console.WriteLine(s)
        Console.Out.Flush()
    End Sub

    ''' <summary>Texts of the message boxes answered while a form was driven.</summary>
    Private ReadOnly Messages As New List(Of String)

    ''' <summary>
    ''' Forms AnswerMessages has already dealt with. A form stays in Application.OpenForms until it
    ''' closes, so without this set each later tick would set its controls and click its OK or close
    ''' it again.
    ''' </summary>
    Private ReadOnly _handled As New HashSet(Of Form)
    ''' <summary>The compare lists the program showed.</summary>
    Private ReadOnly Lists As New List(Of CompareList)

    ''' <summary>How a message box is answered: OK (Yes where the box asks) unless the test says otherwise.</summary>
    Private Answer As Func(Of String, DialogResult) = Function(t) If(t.Contains("error list"), DialogResult.No, DialogResult.OK)

    ''' <summary>What is typed into a password form before its OK.</summary>
    Private Password As String = "not-the-password"

    ''' <summary>Answers the message boxes that open (also inside the program's own modal loops) by the rule Answer.</summary>
    Private Sub AnswerMessages(sender As Object, e As EventArgs)
        ' The list is snapshotted with ToList, because answering a form can close it and change
        ' Application.OpenForms while the loop walks it.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            ' Hidden forms are skipped, so a form is handled only once it is on screen and its
            ' controls can be set.
            If Not f.Visible OrElse _handled.Contains(f) Then Continue For
            If TypeOf f Is CompareForm Then
                _handled.Add(f)
                Dim cmp As CompareForm = DirectCast(f, CompareForm)
                ' The compare dialog is answered with its first option. The click is posted with
                ' BeginInvoke, so it runs after this Tick handler has returned rather than nested
                ' inside it.
                cmp.RadioButton1.Checked = True
                cmp.BeginInvoke(New Action(Sub() cmp.OK_Button.PerformClick()))
            ElseIf TypeOf f Is CompareList Then
                _handled.Add(f)
                ' Each compare list is kept for the test to count, then closed by a posted call,
                ' so a shown list does not hold up the job.
                Lists.Add(DirectCast(f, CompareList))
                f.BeginInvoke(New Action(Sub() f.Close()))
            ElseIf TypeOf f Is PasswordForm Then
                _handled.Add(f)
                Dim pf As PasswordForm = DirectCast(f, PasswordForm)
                ' The text comes from the Password field, so a test sets that field before the job
                ' to choose between the accepted and a refused password.
                pf.TextBoxPassword.Text = Password
                pf.BeginInvoke(New Action(Sub() pf.OK_Button.PerformClick()))
            End If
        Next
        ' Message boxes get a second pass, matched by type name, and are not put in _handled. The
        ' check on DialogResult None keeps a box that has already been given an answer from being
        ' recorded and answered again on the next tick.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                Dim t As String = MessageText(f)
                Messages.Add(t)
                ' CRLFs become spaces, so one message stays on one trace line.
                Log("msg: " & t.Replace(vbCrLf, " "))
                Dim r As DialogResult = Answer(t)
                ' Answer speaks in OK, but a box that offers a Yes button gets Yes instead.
                ' Example: Answer returns OK for a question box with Yes and No buttons, so r
                ' becomes Yes.
                If r = DialogResult.OK AndAlso f.Controls.OfType(Of Button).Any(Function(b) b.DialogResult = DialogResult.Yes) Then r = DialogResult.Yes
                ' Setting DialogResult on a modal form closes it. This ends the message box's own
                ' modal loop and lets the program go on.
                f.DialogResult = r
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the job that opens the modal CommunicationForm (a menu click) and drives the form with the script once it
    ''' shows; message boxes are answered meanwhile; the form is closed afterwards if the script left it open.
    ''' </summary>
    Private Sub Drive(open As Action, script As Action(Of CommunicationForm))
        ' A Windows Forms timer ticks on the UI thread through the message loop. It therefore
        ' keeps answering boxes inside the modal loop that open() runs, which code after open()
        ' could never reach.
        Dim answerer As New Timer With {.Interval = 50}
        AddHandler answerer.Tick, AddressOf AnswerMessages
        answerer.Start()
        ' An exception from the script inside a Tick handler would surface inside the program's
        ' modal loop. It is caught and kept here instead, then rethrown once open() has returned.
        Dim failure As Exception = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               ' Only a visible CommunicationForm counts, so the script starts
                               ' once the form is shown, not when it is created.
                               Dim cf As CommunicationForm = Application.OpenForms.OfType(Of CommunicationForm)().FirstOrDefault(Function(x) x.Visible)
                               If cf Is Nothing Then Return
                               ' The timer is stopped before the script runs, so the script runs
                               ' once even though it pumps messages itself and further ticks would
                               ' otherwise call this handler again.
                               t.Stop()
                               Try
                                   script(cf)
                               Catch ex As Exception
                                   failure = ex
                               End Try
                               ' Closing the form ends the modal loop in open(). Without this, a
                               ' script that returns early would leave open() waiting.
                               If Not cf.IsDisposed AndAlso cf.Visible Then cf.Close()
                           End Sub
        t.Start()
        ' This call blocks while the job's modal form is open; the two timers do all the work
        ' meanwhile.
        open()
        ' When no CommunicationForm ever showed, for example when the job is refused before the
        ' form opens, this timer is still running and is stopped here.
        t.Stop()
        t.Dispose()
        ' A short extra wait with the answerer still running catches message boxes that open just
        ' after the form has closed, such as a success report.
        Pump(Function() False, 0.1)
        answerer.Stop()
        answerer.Dispose()
        ' The failure is rethrown as a new exception carrying the script's message, with the
        ' original kept as its inner exception.
        If failure IsNot Nothing Then Throw New Exception(failure.Message, failure)
    End Sub

    ''' <summary>Closes the main window at a test's end, declining to save the project, so the next test starts clean.</summary>
    Private Sub Finish(mdi As MDIParent, dev As DeviceStandIn)
        ' The device is stopped first, so it is stopped even when the main window never came up.
        dev.Stop()
        If mdi Is Nothing OrElse mdi.IsDisposed Then Return
        ' From here on every box is declined, including the question whether to save the project.
        ' The field keeps this rule after Finish, so code that runs further jobs afterwards has to
        ' set Answer again.
        Answer = Function(t) DialogResult.No
        Dim answerer As New Timer With {.Interval = 50}
        AddHandler answerer.Tick, AddressOf AnswerMessages
        answerer.Start()
        mdi.Close()
        ' Waits up to two seconds for the main window to be disposed, while the answerer declines
        ' the save question.
        Pump(Function() mdi.IsDisposed, 2)
        answerer.Stop()
        answerer.Dispose()
    End Sub

    ''' <summary>Waits for the connect sequence that the form starts when it opens (or after Connect): Exec enabled.</summary>
    Private Shared Function Connected(cf As CommunicationForm) As Boolean
        ' The form starts connecting as soon as it opens, and Exec becoming enabled is taken as
        ' the end of that sequence. Gives False if this has not happened within 10 seconds;
        ' callers that ignore the result carry on regardless.
        Return Pump(Function() cf.ButtonExec.Enabled, 10)
    End Function

    ''' <summary>Presses Exec and waits until the form has closed itself (the job's end).</summary>
    Private Shared Function Exec(cf As CommunicationForm, Optional seconds As Double = 20) As Boolean
        cf.ButtonExec.PerformClick()
        ' The job's end is read from the form itself, which is either disposed or hidden. The
        ' default wait is 20 seconds.
        Return Pump(Function() cf.IsDisposed OrElse Not cf.Visible, seconds)
    End Function

    ''' <summary>Presses Exec for a download and waits for its end (the form stays open and reads the controller again).</summary>
    Private Function Download(cf As CommunicationForm, Optional seconds As Double = 20) As Boolean
        cf.ButtonExec.PerformClick()
        ' A download leaves the form open, so its end is read from the success message arriving in
        ' Messages instead.
        Dim ok As Boolean = Pump(Function() Said(Global.VELNORIA.My.Resources.MSG_DOWNLOAD_SUCCESS), seconds)
        ' A further half second lets the form's following read of the controller run before the
        ' caller goes on or closes the form.
        Pump(Function() False, 0.5)
        Return ok
    End Function

    Private Shared Function Status(cf As CommunicationForm, row As Integer) As String
        ' Returns the second column of the given row of the status list. The tests read row 0 for
        ' the online state, row 1 for the model and row 12 for the peak load.
        Return cf.ListView1.Items(row).SubItems(1).Text
    End Function

    ''' <summary>The value of a parameter of the open project, by key.</summary>
    Private Shared Function Para(mdi As MDIParent, key As String, Optional value As String = Nothing) As String
        ' Parameters sit three levels deep: groups, their ParaDisp entries, and those entries'
        ' ParaInfo items. Any level that is Nothing is skipped.
        Dim groups As IELLEZA.Parameter() = mdi.m_YSS_Data.ParameterData
        ' With no groups the upper bound is -1, so the loop runs zero times and the function
        ' returns Nothing.
        For i As Integer = 0 To If(groups Is Nothing, -1, groups.Length - 1)
            If groups(i).ParaDisp Is Nothing Then Continue For
            For j As Integer = 0 To groups(i).ParaDisp.Length - 1
                If groups(i).ParaDisp(j).ParaInfo Is Nothing Then Continue For
                For k As Integer = 0 To groups(i).ParaDisp(j).ParaInfo.Length - 1
                    ' The first item whose key matches wins; later items with the same key are
                    ' neither read nor set.
                    If groups(i).ParaDisp(j).ParaInfo(k).ParaKeyName = key Then
                        ' When a value is given, the item is set first, so the value returned is
                        ' the new one. Example: Para(mdi, "PNO_ADRS", "23") stores "23" and
                        ' returns "23".
                        If value IsNot Nothing Then groups(i).ParaDisp(j).ParaInfo(k).ParaData = value
                        Return groups(i).ParaDisp(j).ParaInfo(k).ParaData
                    End If
                Next
            Next
        Next
        ' Returned when no item carries the key.
        Return Nothing
    End Function

    ' Register numbers of the stand-in's parameter table (stubs/yspar/YSPAR020101.txt).
    Private Const REG_ADRS As Integer = 101, REG_RSDISP As Integer = 401, REG_RSCOMM As Integer = 403, REG_PINIT As Integer = 423

    ''' <summary>Communication ▸ Upload all data, Connect, Exec: the controller's data becomes the open project.</summary>
    Private Function UploadAll(mdi As MDIParent) As Boolean
        ' Stays False unless the script ran and both steps succeeded.
        Dim closed As Boolean
        ' AndAlso keeps Exec from being pressed when the connection did not come up within its
        ' wait.
        Drive(Sub() mdi.UploadAlldataToolStripMenuItem.PerformClick(),
              Sub(cf) closed = Connected(cf) AndAlso Exec(cf))
        Return closed
    End Function

    Private Function Said(resourceText As String) As Boolean
        ' Resource texts mark line breaks with @CRLF@, which are turned into CRLF before the
        ' comparison. The comparison matches a whole message exactly, not a part of one.
        Return Messages.Any(Function(m) m = resourceText.Replace("@CRLF@", vbCrLf))
    End Function

    Public Sub TestConnectReadsModelAndPolls()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Host.Configuration()
            Dim model As String = Nothing, online As String = Nothing, peak As String = Nothing
            Drive(Sub() mdi.UploadAlldataToolStripMenuItem.PerformClick(),
                  Sub(cf)
                      ' The result is ignored here; a failed connection shows up in the status-row
                      ' checks after Drive.
                      Connected(cf)
                      online = Status(cf, 0)
                      model = Status(cf, 1)
                      ' the 1-second poll reads the status registers: a changed peak load shows
                      dev.SetReg(405, 777)
                      ' Waits up to 3 seconds, long enough for more than one 1-second poll.
                      Pump(Function() Status(cf, 12) = "77.7%", 3)
                      peak = Status(cf, 12)
                  End Sub)
            ' The checks run after Drive returns, on values the script copied out while the form
            ' was open.
            Check(online = Global.VELNORIA.My.Resources.ONLINE, "status row is online: " & online)
            Check(model = "YS1700", "model row shows the controller's model: " & model)
            Check(peak = "77.7%", "the poll shows the new peak load: " & peak)
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestUploadAllMakesControllerDataTheProject()
        ' The device starts with station address 7, so after the upload the project must hold "7".
        Dim dev As New DeviceStandIn("PNO_ADRS=7")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Host.Configuration()
            Check(UploadAll(mdi), "the form closes after the upload")
            Check(Said(Global.VELNORIA.My.Resources.MSG_UPLOAD_SUCCESS), "success is reported")
            Check(mdi.m_YSS_Data.Upload, "the project is marked uploaded")
            Check(mdi._filewindow IsNot Nothing AndAlso mdi._filewindow.Visible, "the File window, added while the form was open, is shown after it")
            Check(Para(mdi, "PNO_ADRS") = "7", "the project holds the controller's station address: " & Para(mdi, "PNO_ADRS"))
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestUploadAllOnStartScreenWithNoDataDoesNothing()
        Dim mdi As MDIParent = Host.Started()
        ' The click is made directly, without Drive: no form is expected to open, and the check
        ' only looks at the open windows afterwards.
        mdi.UploadAlldataToolStripMenuItem.PerformClick()
        Check(mdi._startForm IsNot Nothing AndAlso Not Application.OpenForms.OfType(Of CommunicationForm)().Any(), "no data is open: the start screen stays and no upload starts")
    End Sub

    Public Sub TestUploadParametersBringsChangedValue()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Host.Configuration()
            ' The full upload comes first, so a project exists whose parameters the next upload
            ' can change.
            UploadAll(mdi)
            ' The value is changed on the device after the first upload, so "42" can reach the
            ' project only through this second upload.
            dev.SetReg(REG_ADRS, 42)
            ' Cleared so that the first upload's success message cannot satisfy the check below.
            Messages.Clear()
            Drive(Sub() mdi.UploadParameterDataToolStripMenuItem.PerformClick(), Sub(cf) Check(Connected(cf) AndAlso Exec(cf), "upload ends"))
            Check(Said(Global.VELNORIA.My.Resources.MSG_UPLOAD_SUCCESS), "success is reported: " & String.Join("|", Messages))
            Check(Para(mdi, "PNO_ADRS") = "42", "the project holds the new value: " & Para(mdi, "PNO_ADRS"))
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestRunStopWritesCommandRegister()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Host.Configuration()
            Dim stopped, ran As Integer
            Drive(Sub() mdi.UploadAlldataToolStripMenuItem.PerformClick(),
                  Sub(cf)
                      Connected(cf)
                      ' After STOP, the test waits up to 3 seconds for REG_RSCOMM to read 1.
                      cf.ButtonSTOP.PerformClick()
                      Pump(Function() dev.Reg(REG_RSCOMM) = 1, 3)
                      stopped = dev.Reg(REG_RSCOMM)
                      ' RUN is pressed only once it is enabled, which happens after the stop.
                      Pump(Function() cf.ButtonRUN.Enabled, 3)
                      cf.ButtonRUN.PerformClick()
                      Pump(Function() dev.Reg(REG_RSCOMM) = 0, 3)
                      ran = dev.Reg(REG_RSCOMM)
                  End Sub)
            Check(stopped = 1, "STOP writes 1 to PNO_RSCOMM: " & stopped)
            Check(ran = 0, "RUN writes 0 to PNO_RSCOMM: " & ran)
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestDownloadParametersWritesProjectValue()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Host.Configuration()
            UploadAll(mdi)
            dev.SetReg(REG_RSCOMM, 1)   ' stopped: a download needs a stopped controller
            ' a download needs a saved project: the path a File ▸ Save leaves
            mdi.FilePath = Path.Combine(Path.GetTempPath(), "comm" & dev.Port & ".xip")
            ' The project value is changed locally after the upload, so the device holds 23 only
            ' if the download writes it.
            Para(mdi, "PNO_ADRS", "23")
            Messages.Clear()
            ' Download is used instead of Exec because the form stays open after a download; Drive
            ' closes it afterwards.
            Drive(Sub() mdi.ParameterDownloadToolStripMenuItem.PerformClick(), Sub(cf) Check(Connected(cf) AndAlso Download(cf), "download ends"))
            Check(Said(Global.VELNORIA.My.Resources.MSG_DOWNLOAD_SUCCESS), "success is reported: " & String.Join("|", Messages))
            Check(dev.Reg(REG_ADRS) = 23, "the controller holds the project's value: " & dev.Reg(REG_ADRS))
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    ''' <summary>A started configuration tool with the controller's data uploaded as the open project.</summary>
    Private Function Project(dev As DeviceStandIn) As MDIParent
        Dim mdi As MDIParent = Host.Configuration()
        Check(UploadAll(mdi), "upload all ends")
        ' Cleared so the upload's success message does not count for the job the caller runs next.
        Messages.Clear()
        Return mdi
    End Function

    Public Sub TestUploadEventsReadsEventArea()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Project(dev)
            Drive(Sub() mdi.UploadEventdataToolStripMenuItem.PerformClick(), Sub(cf) Check(Connected(cf) AndAlso Exec(cf), "upload ends"))
            Check(Said(Global.VELNORIA.My.Resources.MSG_UPLOAD_SUCCESS), "success is reported: " & String.Join("|", Messages))
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestDownloadEventsWritesFlashSector()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Project(dev)
            ' The device is stopped and the project has a path: the same preconditions as the
            ' parameter download.
            dev.SetReg(REG_RSCOMM, 1)
            mdi.FilePath = Path.Combine(Path.GetTempPath(), "comm" & dev.Port & ".xip")
            Messages.Clear()
            Drive(Sub() mdi.EventDownloadToolStripMenuItem.PerformClick(), Sub(cf) Check(Connected(cf) AndAlso Download(cf), "download ends: " & String.Join("|", Messages)))
            ' After the job, both registers are expected to read -1; the check's text names them
            ' as the erase and the copy.
            Check(dev.Reg(419) = -1 AndAlso dev.Reg(421) = -1, "sector erased and copied (PNO_FLERASE/PNO_FLCOPY done)")
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestCompareListsChangedParameter()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Project(dev)
            ' The value is changed on the device after the project was uploaded, so the comparison
            ' finds a difference.
            dev.SetReg(REG_ADRS, 55)
            Drive(Sub() mdi.CompareToolStripMenuItem1.PerformClick(), Sub(cf) Check(Connected(cf) AndAlso Exec(cf), "read ends: " & String.Join("|", Messages)))
            ' Waits up to 3 more seconds for a compare list to have been recorded in Lists.
            Pump(Function() Lists.Count > 0, 3)
            Check(Lists.Count = 1, "a compare list is shown: " & String.Join("|", Messages))
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestSettingsAreSavedAndReadBack()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Host.Configuration()
            Drive(Sub() mdi.UploadAlldataToolStripMenuItem.PerformClick(),
                  Sub(cf)
                      Connected(cf)
                      ' Disconnecting makes the setting boxes editable; the test waits for that
                      ' before typing.
                      cf.ButtonDisconnect.PerformClick()
                      Pump(Function() cf.TextBoxDecimal.Enabled AndAlso cf.GroupBoxEthernet.Enabled, 3)
                      ' The decimal box gets focus first, as when a user types in it.
                      cf.TextBoxDecimal.Focus()
                      ' typed in the decimal box; its validation fills the hex box the same way
                      cf.TextBoxDecimal.Text = "5021"
                      ' Both boxes are set so that they agree: 5021 is 139D in hex (1×4096 + 3×256
                      ' + 9×16 + 13 = 5021).
                      cf.TextBoxHex.Text = "139D"
                  End Sub)
            ' The settings file is read from the user's local application data folder after the
            ' form has closed.
            Dim xml As String = File.ReadAllText(Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "VELNORIA", "CommSetting.xml"))
            Check(xml.Contains("<Et_lPort>5021</Et_lPort>"), "the port is saved: " & xml)
            Dim shown As String = Nothing
            ' The second opening only reads the port box, and Drive then closes the form.
            Drive(Sub() mdi.UploadAlldataToolStripMenuItem.PerformClick(), Sub(cf) shown = cf.TextBoxDecimal.Text)
            Check(shown = "5021", "the saved port is shown again: " & shown)
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestInitializeWritesPinit()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Host.Configuration()
            dev.SetReg(REG_RSCOMM, 1)
            ' The password that the password form has to accept for this job.
            Password = "YS1000-INIT"
            Drive(Sub() mdi.InitializeYS1000ToolStripMenuItem.PerformClick(),
                  Sub(cf)
                      Connected(cf)
                      ' The button is clicked directly rather than through Exec, because the
                      ' register write is checked while the form is still open.
                      cf.ButtonExec.PerformClick()
                      Check(Pump(Function() dev.Reg(REG_PINIT) = 1, 5), "PNO_PINIT is written 1")
                      ' Waits up to 25 seconds, since the form closes only after a wait.
                      Check(Pump(Function() cf.IsDisposed OrElse Not cf.Visible, 25), "the form closes after the wait")
                  End Sub)
            Check(Said(Global.VELNORIA.My.Resources.MSG_YS1000_INITIALIZED), "initialised is reported: " & String.Join("|", Messages))
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestInitializeMenuRefusesWrongPassword()
        Dim dev As New DeviceStandIn()
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Host.Configuration()
            Dim opened As Boolean = False
            ' The script runs only if a CommunicationForm shows. With the default Password it
            ' should not, and Drive returns once the abort message has been answered.
            Drive(Sub() mdi.InitializeYS1000ToolStripMenuItem.PerformClick(), Sub(cf) opened = True)
            Check(Not opened, "no communication without the password")
            Check(Said(Global.VELNORIA.My.Resources.MSG_ABORT_YS1000_INIT), "the abort is reported: " & String.Join("|", Messages))
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestCommunicationLogIsWritten()
        Dim dev As New DeviceStandIn()
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Host.Configuration()
            ' The click toggles the menu item's check; the following check confirms logging is on
            ' before the job starts.
            mdi.CommunicationLOGToolStripMenuItem.PerformClick()
            Check(mdi.CommunicationLOGToolStripMenuItem.Checked, "log switched on")
            ' Only the connection is made, and Drive then closes the form.
            Drive(Sub() mdi.UploadAlldataToolStripMenuItem.PerformClick(), Sub(cf) Connected(cf))
            Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "VELNORIA", "Temp")
            ' A missing folder counts as no files, so the check fails with its own message instead
            ' of throwing an exception.
            Dim logs As String() = If(Directory.Exists(dir), Directory.GetFiles(dir), New String() {})
            ' Only the first file's length is checked.
            Check(logs.Length > 0 AndAlso New FileInfo(logs(0)).Length > 0, "a log file is written in " & dir)
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestSilentDeviceEndsInErrorNotHang()
        ' Port 0 lets the system pick a free loopback port. The listener is started, but nothing
        ' ever accepts or reads, so the program's requests get no answer.
        Dim silent As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        silent.Start()
        ' This device object exists only so Finish has something to stop.
        Dim dev As New DeviceStandIn()
        Dim mdi As MDIParent = Nothing
        Try
            ' The program's saved settings are pointed at the listener's port before the host
            ' starts.
            DeviceStandIn.WriteCommSetting(CType(silent.LocalEndpoint, Net.IPEndPoint).Port)
            mdi = Host.Configuration()
            ' A shorter timeout, so the failed attempt ends well within the 10-second bound
            ' checked below.
            mdi._Timeout = 300
            Dim st As String = Nothing
            Dim t0 As Date = Now
            Drive(Sub() mdi.UploadAlldataToolStripMenuItem.PerformClick(),
                  Sub(cf)
                      ' Waits for the first message box, which is the error report, then reads the
                      ' online row while the form is still open.
                      Pump(Function() Messages.Count > 0, 10)
                      st = Status(cf, 0)
                  End Sub)
            Check(Said(Global.VELNORIA.My.Resources.MSG_ERR_COMMCONDITION), "the communication error is reported: " & String.Join("|", Messages))
            Check(st = Global.VELNORIA.My.Resources.OFFLINE, "status row is offline: " & st)
            ' Measured from before the job, so every timeout and retry has to fit into 10 seconds.
            Check((Now - t0).TotalSeconds < 10, "ends within the timeouts")
        Finally
            silent.Stop()
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestUploadRefusesOtherModel()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Dim other As DeviceStandIn = Nothing
        Dim mdi As MDIParent = Nothing
        Try
            mdi = Project(dev)
            ' The second device reports another model and station address 9. If "9" reached the
            ' project, the refused upload would have changed it.
            other = New DeviceStandIn("PNO_MODEL=2", "PNO_ADRS=9")
            DeviceStandIn.WriteCommSetting(dev.Port)   ' the program stays pointed at the first controller
            Drive(Sub() mdi.UploadParameterDataToolStripMenuItem.PerformClick(),
                  Sub(cf)
                      Connected(cf)
                      ' the settings are pointed at the other controller, then Connect
                      cf.ButtonDisconnect.PerformClick()
                      Pump(Function() cf.GroupBoxEthernet.Enabled, 3)
                      ' The port is typed into both boxes, in decimal and as four hex digits; for
                      ' example, 5021 gives "5021" and "139D".
                      cf.TextBoxDecimal.Text = CStr(other.Port)
                      cf.TextBoxHex.Text = other.Port.ToString("X4")
                      cf.ButtonConnect.PerformClick()
                      ' The model row changing is what shows the form has reconnected to the
                      ' second port.
                      Pump(Function() Status(cf, 1) = "YS1500", 5)
                      Check(Connected(cf), "connects")
                      ' A short wait, with its result ignored: the test checks the refusal
                      ' message, not the form closing.
                      Exec(cf, 3)
                  End Sub)
            Check(Said(Global.VELNORIA.My.Resources.MSG_DIFFMODEL_UPLOAD), "the other model is refused: " & String.Join("|", Messages))
            Check(Para(mdi, "PNO_ADRS") <> "9", "the project keeps its values")
        Finally
            ' The second device is stopped here, because Finish stops only the first one.
            If other IsNot Nothing Then other.Stop()
            Finish(mdi, dev)
        End Try
    End Sub

    Public Sub TestCommunicationCycleDialogKeepsValidSeconds()
        ' The cycle dialog is reached through the host's ShowDialogComcycletime, which the monitors call
        ' (the Monitor ▸ Communication cycle menu item has no handler).
        Dim mdi As MDIParent = Host.Configuration()
        ' The first entry, 0, should be refused with a message; the second, 5, should be accepted.
        Dim entries As New Queue(Of String)({"0", "5"})
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   ' This test answers message boxes itself, with OK, because the
                                   ' dialog is not opened through Drive and so AnswerMessages does
                                   ' not run.
                                   If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                                       Messages.Add(MessageText(f))
                                       f.DialogResult = DialogResult.OK
                                   End If
                               Next
                               Dim c As CommCycle = Application.OpenForms.OfType(Of CommCycle)().FirstOrDefault(Function(x) x.Visible)
                               ' A new entry is typed only while the dialog is visible, entries
                               ' remain and OK is enabled. Once the queue is empty, the ticks do
                               ' nothing.
                               If c Is Nothing OrElse entries.Count = 0 OrElse Not c.OK_Button.Enabled Then Return
                               c.TextBoxCycle.Text = entries.Dequeue()
                               ' The click is posted, so it runs after this tick handler returns,
                               ' along with any message box it opens.
                               c.BeginInvoke(New Action(Sub() c.OK_Button.PerformClick()))
                           End Sub
        t.Start()
        Dim seconds As Integer = 1
        ' seconds goes in as 1 and is expected to come back as the accepted entry, 5.
        Dim r As DialogResult = mdi.ShowDialogComcycletime(seconds)
        t.Stop()
        Check(Said(Global.VELNORIA.My.Resources.MSG_CommCycle), "0 seconds is refused: " & String.Join("|", Messages))
        Check(r = DialogResult.OK AndAlso seconds = 5, "5 seconds is taken: " & seconds)
        mdi.Close()
    End Sub

    Public Sub TestCommunicationCycleDialogRefusesNumberTooLongForSeconds()
        ' Eleven digits are more than an Integer holds: the range message shows, and the dialog stays open.
        Dim mdi As MDIParent = Host.Configuration()
        ' 99999999999 exceeds Integer.MaxValue (2147483647), so it cannot be held in an Integer; 7
        ' follows as a valid entry.
        Dim entries As New Queue(Of String)({"99999999999", "7"})
        Dim thrown As Exception = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                                       Messages.Add(MessageText(f))
                                       f.DialogResult = DialogResult.OK
                                   End If
                               Next
                               Dim c As CommCycle = Application.OpenForms.OfType(Of CommCycle)().FirstOrDefault(Function(x) x.Visible)
                               If c Is Nothing OrElse entries.Count = 0 OrElse Not c.OK_Button.Enabled Then Return
                               c.TextBoxCycle.Text = entries.Dequeue()
                               ' An exception from the click is kept and the dialog is closed, so
                               ' ShowDialogComcycletime returns instead of the test hanging, and
                               ' the first check reports the exception.
                               c.BeginInvoke(New Action(Sub()
                                                            Try
                                                                c.OK_Button.PerformClick()
                                                            Catch ex As Exception
                                                                thrown = ex
                                                                c.Close()
                                                            End Try
                                                        End Sub))
                           End Sub
        t.Start()
        Dim seconds As Integer = 1
        Dim r As DialogResult = mdi.ShowDialogComcycletime(seconds)
        t.Stop()
        Check(thrown Is Nothing, "no error: " & If(thrown Is Nothing, "", thrown.Message))
        Check(Said(Global.VELNORIA.My.Resources.MSG_CommCycle), "the long number is refused: " & String.Join("|", Messages))
        Check(r = DialogResult.OK AndAlso seconds = 7, "7 seconds is taken: " & seconds)
        mdi.Close()
    End Sub

    ''' <summary>A project uploaded from the device, saved under a name, with a single-loop program PROG1 (LD X1, ST Y2).</summary>
    Private Function ProjectWithProgram(dev As DeviceStandIn) As MDIParent
        Dim mdi As MDIParent = Project(dev)
        ' On top of the uploaded project, the download preconditions are set: a stopped device and
        ' a saved path.
        dev.SetReg(REG_RSCOMM, 1)
        mdi.FilePath = Path.Combine(Path.GetTempPath(), "comm" & dev.Port & ".xip")
        ' One string per program, with lines separated by LF and closed by END.
        mdi.m_YSS_Data.TextProgramData = {"BSC1" & vbLf & "LD X1" & vbLf & "ST Y2" & vbLf & "END"}
        mdi.m_YSS_Data.SystemData.UserProgramName = "PROG1"
        mdi.m_YSS_Data.ControlFunc = IYSS_Host.ControlFunction.SingleLoopControl
        Return mdi
    End Function

    Public Sub TestDownloadThenUploadUserProgram()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0", "PNO_COMP_VER=R2.01.01")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = ProjectWithProgram(dev)
            Drive(Sub() mdi.UserProgramDownloadToolStripMenuItem.PerformClick(), Sub(cf) Check(Connected(cf) AndAlso Download(cf, 30), "download ends: " & String.Join("|", Messages)))
            ' The local program is replaced by one without ST Y2, so after the upload the text can
            ' hold ST Y2 only if it came from the device.
            mdi.m_YSS_Data.TextProgramData = {"BSC1" & vbLf & "END"}
            Messages.Clear()
            Drive(Sub() mdi.UploadUserProgramDataToolStripMenuItem.PerformClick(), Sub(cf) Check(Connected(cf) AndAlso Exec(cf), "upload ends: " & String.Join("|", Messages)))
            Check(Said(Global.VELNORIA.My.Resources.MSG_UPLOAD_SUCCESS), "success is reported: " & String.Join("|", Messages))
            ' The programs are joined with #, so a single Contains checks all of them.
            Check(String.Join("#", mdi.m_YSS_Data.TextProgramData).Contains("ST Y2"), "the program comes back: " & String.Join("#", mdi.m_YSS_Data.TextProgramData).Replace(vbLf, "|"))
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

    ''' <summary>
    ''' Controllers whose compile version has no module table here (the program counts as compiled): the download goes
    ''' to one older than the project's compile version and is refused for one newer.
    ''' </summary>
    Public Sub TestProgramDownloadNeedsProjectCompileVersionAtLeastControllers()
        ' R1.00.00 is older, and R3.00.00 newer, than the project's R2.01.01 set below.
        For Each v As String In {"R1.00.00", "R3.00.00"}
            Dim dev As New DeviceStandIn("PNO_ETRWR=0", "PNO_COMP_VER=" & v)
            Dim mdi As MDIParent = Nothing
            ' Answer is reset on each pass, because the previous pass's Finish left it declining
            ' every box.
            Answer = Function(t) If(t.Contains("error list"), DialogResult.No, DialogResult.OK)
            Try
                mdi = ProjectWithProgram(dev)
                mdi.m_YSS_Data.SystemData.COMP_VER = "R2.01.01"   ' as the System data screen gives a programmable YS1700
                Drive(Sub() mdi.UserProgramDownloadToolStripMenuItem.PerformClick(),
                      Sub(cf)
                          Connected(cf)
                          ' The refused case gets only 5 seconds, since no success message is
                          ' expected.
                          Download(cf, If(v = "R1.00.00", 30, 5))
                      End Sub)
                ' Reads two bytes at this address on the device; any nonzero byte means a download
                ' wrote there.
                Dim written As Boolean = dev.Mem(&H224D20, 2).Any(Function(b) b <> 0)
                If v = "R1.00.00" Then
                    Check(Said(Global.VELNORIA.My.Resources.MSG_DOWNLOAD_SUCCESS) AndAlso written, "the older controller takes the program: " & String.Join("|", Messages))
                Else
                    ' The expected text is the resource with its placeholders filled in:
                    ' @PARA_VER@ with the project's R2.01.01 and @COMP_VER@ with the controller's
                    ' v, for example R3.00.00.
                    Check(Said(Global.VELNORIA.My.Resources.MSG_E_NOTEXIST_COMPILETABLE.Replace("@PARA_VER@", "R2.01.01").Replace("@COMP_VER@", v)) AndAlso Not written,
                          "the newer controller is refused: " & String.Join("|", Messages))
                End If
            Finally
                Finish(mdi, dev)
            End Try
        Next
    End Sub

    Public Sub TestDownloadAllWritesParametersAndProgram()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0", "PNO_COMP_VER=R2.01.01")
        Dim mdi As MDIParent = Nothing
        Try
            mdi = ProjectWithProgram(dev)
            ' The project value 31 is set before the full download; afterwards both the register
            ' and the program area are checked.
            Para(mdi, "PNO_ADRS", "31")
            Drive(Sub() mdi.AllDownloadToolStripMenuItem.PerformClick(), Sub(cf) Check(Connected(cf) AndAlso Download(cf, 30), "download ends: " & String.Join("|", Messages)))
            Check(dev.Reg(REG_ADRS) = 31, "the controller holds the project's value: " & dev.Reg(REG_ADRS))
            Check(dev.Mem(&H224D20, 2).Any(Function(b) b <> 0), "the program's size is written in sector 5")
        Finally
            Finish(mdi, dev)
        End Try
    End Sub

End Class
