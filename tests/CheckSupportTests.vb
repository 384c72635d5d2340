Imports System.IO
Imports System.Reflection
Imports VELNORIA

''' <summary>The check-support tool (LANNOMEX add-in), reached from the start screen's check choice.</summary>
Public Class CheckSupportTests

    Private _dev As DeviceStandIn

    Private Sub StopDevice()
        _dev.Stop()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Private Const REG_TESTMODE As Integer = 425, REG_DI As Integer = 433
    Private Const CHECK_AREA As Integer = &H208000

    ''' <summary>Message-box answer that keeps the box's text and presses Yes (an OK-only box closes as well).</summary>
    Private Function Yes() As Action(Of Form)
        Return Note(_texts, DialogResult.Yes)
    End Function

    Private ReadOnly _texts As New List(Of String)

    ''' <summary>An answer for the file dialog (Mono's own form): types the path and presses its OK button.</summary>
    Private Shared Function ChooseFile(file As String) As Action(Of Form)
        Return Sub(f)
                   Dim box As ComboBox = AllControls(f).OfType(Of ComboBox)().Last(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                   box.Text = file
                   f.BeginInvoke(New MethodInvoker(Sub() CType(f.AcceptButton, Button).PerformClick()))
               End Sub
    End Function

    Private Shared Iterator Function AllControls(parent As Control) As IEnumerable(Of Control)
        For Each c As Control In parent.Controls
            Yield c
            For Each d As Control In AllControls(c)
                Yield d
            Next
        Next
    End Function

    ''' <summary>Start screen ▸ check support; returns the add-in (its selection window is open).</summary>
    Private Shared Function OpenCheckSupport(ByRef mdi As MDIParent) As Object
        mdi = Host.Started()
        mdi._startForm.CheckToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return mdi.pluginCHK
    End Function

    ''' <summary>Selection window: chooses the option (radio button field name) and presses OK.</summary>
    Private Shared Sub Choose(chk As Object, radio As String)
        Dim sel As Object = Field(chk, "_selectcheckwindow")
        CType(Field(sel, radio), RadioButton).Checked = True
        CType(Field(sel, "ButtonOK"), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>Check start against the stand-in: the controller-stop question (Yes), the first-check notice.</summary>
    Private Function StartCheck(ByRef mdi As MDIParent) As Object
        Dim chk As Object = OpenCheckSupport(mdi)
        Dialogs.Answer(ConnectExec(), Yes(), Yes())
        Choose(chk, "RBtnCheckStart")
        Check(Pump(Function() Field(chk, "_checklistwindow") IsNot Nothing AndAlso Field(chk, "_selectitemwindow") IsNot Nothing, 20),
              "check start opens the check list and the item window, got " & String.Join("|", _texts))
        Return chk
    End Function

    ''' <summary>Item window: opens the guide at the support-file row of the check ID.</summary>
    Private Shared Function OpenGuide(chk As Object, checkID As String) As Object
        Dim items As Object() = CType(Field(chk, "CheckItem"), Object())
        Dim row As Integer = Array.FindIndex(items, Function(i) CStr(Field(i, "CheckID")) = checkID)
        Dim win As Object = Field(chk, "_selectitemwindow")
        Dim grid As DataGridView = CType(Field(win, "DataGridItems"), DataGridView)
        Dim gr As DataGridViewRow = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(r.Tag) = row)
        grid.CurrentCell = gr.Cells(2)
        CType(Field(win, "BtnCheckSelect"), Button).PerformClick()
        Check(Pump(Function() Field(chk, "_checkguidewindow") IsNot Nothing, 5), "the guide opens")
        Dim g As Object = Field(chk, "_checkguidewindow")
        Pump(Function() CInt(Field(g, "CheckNo")) = row, 2)
        Return g
    End Function

    Private Shared Function Ctl(Of T)(o As Object, name As String) As T
        Return DirectCast(Field(o, name), T)
    End Function

    ''' <summary>A string resource of the loaded add-in.</summary>
    Private Shared Function AddinText(key As String) As String
        Dim asm As Assembly = AppDomain.CurrentDomain.GetAssemblies().First(Function(a) a.GetName.Name = "LANNOMEX")
        Return CStr(asm.GetType("LANNOMEX.My.Resources.Resources").GetProperty(key, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Static).GetValue(Nothing))
    End Function

    ''' <summary>Presses a guide button and waits until the guide's buttons are enabled again (its reply came).</summary>
    Private Shared Sub Press(guide As Object, button As String)
        Ctl(Of Button)(guide, button).PerformClick()
        Pump(Function() Ctl(Of Button)(guide, "ButtonNext").Enabled, 5)
        Application.DoEvents()
    End Sub

    ''' <summary>The result of a check item (FileItem index) in the add-in's check data: 0 none, 1 OK, 2 NG.</summary>
    Private Shared Function Result(chk As Object, item As Integer) As Integer
        Return CType(Field(Field(chk, "CheckData"), "Results"), Integer())(item)
    End Function

    Private Const DI1 As Integer = 17, Y1 As Integer = 45

    ''' <summary>Guided check, DI1: the ON and OFF reads of the device's input bit judge OK (1 then 0) and NG (1 then 1);
    ''' the guide first puts the controller in test mode, and the result shows in the check list.</summary>
    Public Sub TestGuidedReadJudgesFromDevice()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_DI=1")
        Try
            Dim mdi As MDIParent = Nothing
            Dim chk As Object = StartCheck(mdi)
            Dim guide As Object = OpenGuide(chk, "CHK_DI_1")
            Press(guide, "ButtonExec1")
            Check(Ctl(Of TextBox)(guide, "TextBoxExec1").Text = "1", "ON reads bit 0 of PNO_DI = 1, got '" & Ctl(Of TextBox)(guide, "TextBoxExec1").Text & "'")
            Check(_dev.Reg(REG_TESTMODE) = 1234, "the controller is put in test mode first")
            Press(guide, "ButtonExec2")
            Check(Ctl(Of TextBox)(guide, "TextBoxJuge").Text = "NG" AndAlso Result(chk, DI1) = 2, "input still on at OFF: NG")
            _dev.SetReg(REG_DI, 0)
            Press(guide, "ButtonExec2")
            Check(Ctl(Of TextBox)(guide, "TextBoxExec2").Text = "0" AndAlso Ctl(Of TextBox)(guide, "TextBoxJuge").Text = "OK", "OFF reads 0: OK")
            Check(Result(chk, DI1) = 1, "the check data holds OK for DI1")
            Dim list As Object = Field(chk, "_checklistwindow")
            Dim grid As DataGridView = Ctl(Of DataGridView)(list, "DataGridView2")
            Check(grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) CStr(r.Cells(2).Value) = "OK"), "the list shows OK")
        Finally
            StopDevice()
        End Try
    End Sub


    ''' <summary>
    ''' Answers every modal form of a device job as the user would: the communication form with Connect and Exec, the
    ''' slot dialog with its enabled button (for an upload, the slot range typed first), a file dialog with the file,
    ''' a message box with Yes (No to "go back and check the rest?"). The texts are kept in _texts.
    ''' </summary>
    Private Function Auto(Optional file As String = Nothing, Optional uploadSlot As Integer = 0) As Action(Of Form)()
        Dim one As Action(Of Form) =
            Sub(f)
                If TypeOf f Is CommunicationForm Then
                    _texts.Add("Communication")
                    ConnectExec()(f)
                ElseIf f.GetType.Name = "DataAreaSelect" Then
                    _texts.Add("DataAreaSelect")
                    If uploadSlot > 0 Then
                        Ctl(Of TextBox)(f, "txtStartArea").Text = uploadSlot.ToString
                        Ctl(Of TextBox)(f, "txtEndArea").Text = uploadSlot.ToString
                    End If
                    Dim b As Button = {"BtnDownLoad", "BtnUpLoad", "BtnDelete"}.Select(Function(n) Ctl(Of Button)(f, n)).First(Function(x) x.Enabled)
                    f.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick))
                ElseIf AllControls(f).OfType(Of ComboBox)().Any(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown) Then
                    _texts.Add("File")
                    ChooseFile(file)(f)
                Else
                    Dim t As String = MessageText(f)
                    _texts.Add(t)
                    If t = Global.VELNORIA.My.Resources.MSG_DOWNLOAD_SUCCESS OrElse t = Global.VELNORIA.My.Resources.MSG_ERASE_SUCCESS Then
                        ' The user closes the communication form once the job has finished.
                        Dim cf As CommunicationForm = Application.OpenForms.OfType(Of CommunicationForm)().First()
                        cf.BeginInvoke(New MethodInvoker(AddressOf cf.Close))
                    End If
                    f.DialogResult = If(t = AddinText("Msg_ReCheck"), DialogResult.No, DialogResult.Yes)
                End If
            End Sub
        Return Enumerable.Repeat(one, 12).ToArray()
    End Function

    ''' <summary>Check list: types the author, temperature 23 and humidity 45 into their cells through the grid's own edit,
    ''' as the user does (the date is the one the list fills in); the last edit ends when the list's menu is used.</summary>
    Private Shared Sub EnterHeader(chk As Object, author As String)
        Dim grid As DataGridView = Ctl(Of DataGridView)(Field(chk, "_checklistwindow"), "DataGridView1")
        Dim typed As String() = {author, "23", "45"}
        grid.Focus()
        For row As Integer = 1 To 3
            grid.CurrentCell = grid(0, row)
            grid.BeginEdit(True)
            grid.EditingControl.Text = typed(row - 1)
        Next
    End Sub

    ''' <summary>Runs DI1 to OK (input on, then off) and types the Y1 0 % value on its step, leaving it with Next.</summary>
    Private Sub RunTwoSteps(chk As Object, yValue As String)
        Dim guide As Object = OpenGuide(chk, "CHK_DI_1")
        Press(guide, "ButtonExec1")
        _dev.SetReg(REG_DI, 0)
        Press(guide, "ButtonExec2")
        Check(Result(chk, DI1) = 1, "DI1 is judged OK")

        _texts.Clear()
        Dialogs.Reset()
        Dialogs.Answer(Auto())
        guide = OpenGuide(chk, "CHK_Y_1")

        Press(guide, "ButtonExec1")

        Ctl(Of TextBox)(guide, "TextBoxExec1").Text = yValue
        Press(guide, "ButtonNext")

    End Sub

    Private Shared Function CheckFolderFile(mdi As MDIParent, name As String) As String
        Dim dir As String = CType(mdi, YSSAddin.IYSS_Host).GetFolderPath_VELNORIACheck()
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    ''' <summary>Save and open (.1ck): a started check with DI1 OK and a typed Y1 value, saved from the list's File menu,
    ''' opens from the selection window with the same results, the Y value in the Y1 row, date and author.</summary>
    Public Sub TestCheckSavedAs1ckOpensWithSameResults()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_DI=1")
        Try
            Dim mdi As MDIParent = Nothing
            Dim chk As Object = StartCheck(mdi)
            RunTwoSteps(chk, "4.0125")
            Dim saved As Object = Field(chk, "CheckData")
            Dim y As Double(,) = CType(Field(saved, "Y"), Double(,))
            Check(y(0, 0) = 4.013, "the typed Y1 value is kept rounded to 3 places (4-20 mA), got " & y(0, 0))
            EnterHeader(chk, "Tester")
            Dim file As String = CheckFolderFile(mdi, "check_" & _dev.Port & ".1ck")
            Dialogs.Reset()
            Dialogs.Answer(Auto(file))
            Ctl(Of ToolStripMenuItem)(Field(chk, "_checklistwindow"), "SaveAsToolStripMenuItem").PerformClick()
            Check(IO.File.Exists(file), "the .1ck is written, got " & String.Join("|", _texts))


            _texts.Clear()
            Dialogs.Reset()
            Dialogs.Answer(Auto(file))
            chk = OpenCheckSupport(mdi)

            Dialogs.Reset()
            Dialogs.Answer(Auto(file))
            Choose(chk, "RBtnCheckFileOpen")
            Check(Pump(Function() Field(chk, "_checklistwindow") IsNot Nothing, 5), "the file opens in the check list, got " & String.Join("|", _texts))
            Dim opened As Object = Field(chk, "CheckData")
            Check(Result(chk, DI1) = 1, "DI1 is OK in the opened check")
            Check(CType(Field(opened, "Y"), Double(,))(0, 0) = 4.013, "the Y1 value is read back")
            Check(CStr(Field(opened, "Author")) = "Tester" AndAlso CDate(Field(opened, "Date")) = Date.Today, "author and date are read back")
            Check(CStr(Field(opened, "Temperature")) = "23" AndAlso CStr(Field(opened, "Humidity")) = "45", "temperature and humidity are read back")
            Dim list As Object = Field(chk, "_checklistwindow")
            Dim yRow As Integer = CInt(Field(list, "YRowIndex"))
            Dim grid As DataGridView = Ctl(Of DataGridView)(list, "DataGridView2")
            Check(CStr(grid(3, yRow).Value) = "4.013", "the Y1 value shows in the Y1 row, got '" & CStr(grid(3, yRow).Value) & "'")
            Dim customRow As Integer = CInt(Field(list, "CustomRowIndex"))
            Check(String.IsNullOrEmpty(CStr(grid(3, customRow).Value)), "and not in a custom-name row")
            ' With the temperature edited, saved again over a target that cannot be written (a folder now stands at the
            ' file's path): the save fails, says so, and the list stays modified.
            Dim header As DataGridView = Ctl(Of DataGridView)(list, "DataGridView1")
            header.Focus()
            header.CurrentCell = header(0, 2)
            header.BeginEdit(True)
            header.EditingControl.Text = "24"
            IO.File.Delete(file)
            Directory.CreateDirectory(file)
            _texts.Clear()
            Dialogs.Reset()
            Dialogs.Answer(Auto())
            Ctl(Of ToolStripMenuItem)(list, "SaveToolStripMenuItem").PerformClick()
            Check(_texts.Contains(AddinText("MSG_ERR_FILEOUTPUT")), "the failed save is reported, got " & String.Join("|", _texts))
            Check(CBool(Field(list, "Modified")), "the unsaved edit is still marked modified")
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Custom names read from the device are compared with the check data's before any check data exists (the
    ''' comparison a download makes): blank names match the empty slots, nothing is asked and the names are kept.</summary>
    Public Sub TestCustomNamesComparedBeforeAnyCheckData()
        Dim mdi As MDIParent = Nothing
        Dim chk As Object = OpenCheckSupport(mdi)
        Dim names As String() = Enumerable.Repeat("", 10).ToArray()
        _texts.Clear()
        Dialogs.Reset()
        Dialogs.Answer(Yes())
        Check(mdi.pluginCHK.CheckCommCustomName(names, True, "Download"), "the comparison passes")
        Check(_texts.Count = 0, "nothing is asked, got " & String.Join("|", _texts))
        Check(CType(Field(Field(chk, "CheckData"), "Custom"), String()).SequenceEqual(names), "the check data holds the device's names")
    End Sub

    ''' <summary>A started check (DI1 OK, Y1 0 % typed), dated and signed, saved as .1ck and downloaded into the
    ''' proposed slot (area 1 of an empty device); returns the add-in.</summary>
    Private Function DownloadedCheck(ByRef mdi As MDIParent) As Object
        Dim chk As Object = StartCheck(mdi)
        RunTwoSteps(chk, "12")
        EnterHeader(chk, "Tester")
        Dim file As String = CheckFolderFile(mdi, "dl_" & _dev.Port & ".1ck")
        Dialogs.Reset()
        Dialogs.Answer(Auto(file))
        Ctl(Of ToolStripMenuItem)(Field(chk, "_checklistwindow"), "SaveAsToolStripMenuItem").PerformClick()
        _texts.Clear()
        Dialogs.Reset()
        Dialogs.Answer(Auto())
        Ctl(Of ToolStripMenuItem)(Field(chk, "_checklistwindow"), "DownloadCheckDataToolStripMenuItem").PerformClick()
        Return chk
    End Function

    ''' <summary>Download: a saved check downloaded into the proposed slot (area 1) is in the device's check area
    ''' with its date and author, and the .3ck backup is written.</summary>
    Public Sub TestCheckDownloadedIntoSlot()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_DI=1")
        Try
            Dim mdi As MDIParent = Nothing
            DownloadedCheck(mdi)
            Dim slot As Byte() = _dev.Mem(CHECK_AREA + 2304, 352)
            Check(Text.Encoding.ASCII.GetString(slot, 0, 3) = "UC1" AndAlso Text.Encoding.ASCII.GetString(slot, 4, 8) = Date.Today.ToString("yyyyMMdd"),
                  "slot 1 of the device holds the check of today, got " & String.Join("|", _texts))
            Check(Text.Encoding.Unicode.GetString(slot, 18, 12) = "Tester", "with its author")
            Dim backups As String() = Directory.GetFiles(CType(mdi, YSSAddin.IYSS_Host).GetFolderPath_VELNORIA_Temp(), "*.3ck")
            Check(backups.Length = 1, "the .3ck backup of the 40 slots is written")

        Finally
            StopDevice()
        End Try
    End Sub


    ''' <summary>Upload history: a check downloaded into slot 1, uploaded back from the selection window (slots 1 to 1)
    ''' shows in the history window as the same record (results, Y value, date, author).</summary>
    Public Sub TestDownloadedCheckUploadsAsSameHistory()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_DI=1")
        Try
            Dim mdi As MDIParent = Nothing
            Dim sent As Object = Field(DownloadedCheck(mdi), "CheckData")
            _texts.Clear()
            Dim chk As Object = OpenCheckSupport(mdi)
            Dialogs.Reset()
            Dialogs.Answer(Auto(uploadSlot:=1))
            Choose(chk, "RBtnCheckHistoryUpload")
            Check(Pump(Function() Field(chk, "_ShowPastDataWindow") IsNot Nothing, 20), "the history window opens, got " & String.Join("|", _texts))
            Dim past As Object() = CType(Field(chk, "pastData"), Object())
            Check(past.Length = 1, "one record is uploaded")
            Check(CType(Field(past(0), "Results"), Integer()).SequenceEqual(CType(Field(sent, "Results"), Integer())), "with the same results")
            Check(CType(Field(past(0), "Y"), Double(,))(0, 0) = 12, "the same Y1 value")
            Check(CType(Field(past(0), "SelectionItems"), Boolean()).SequenceEqual(CType(Field(sent, "SelectionItems"), Boolean())), "the same selected items")
            Check(CStr(Field(past(0), "Author")) = "Tester" AndAlso CDate(Field(past(0), "Date")) = Date.Today, "the same author and date")
            Dim grid As DataGridView = Ctl(Of DataGridView)(Field(chk, "_ShowPastDataWindow"), "gridPastData")
            Check(grid.Rows.Cast(Of DataGridViewRow).Any(Function(r) r.Cells.Cast(Of DataGridViewCell).Any(Function(c) CStr(c.Value) = "Tester")), "the history window shows it")
            ' Saved as .2ck from the history window and opened again from the selection window: the same record.
            Dim file As String = CheckFolderFile(mdi, "hist_" & _dev.Port & ".2ck")
            Dialogs.Reset()
            Dialogs.Answer(Auto(file))
            Ctl(Of ToolStripMenuItem)(Field(chk, "_ShowPastDataWindow"), "SaveAsToolStripMenuItem").PerformClick()
            Check(IO.File.Exists(file), "the .2ck is written, got " & String.Join("|", _texts))
            chk = OpenCheckSupport(mdi)
            Dialogs.Reset()
            Dialogs.Answer(Auto(file))
            Choose(chk, "RBtnCheckHistoryFileOpen")
            Check(Pump(Function() Field(chk, "_ShowPastDataWindow") IsNot Nothing, 10), "the .2ck opens in the history window, got " & String.Join("|", _texts))
            Dim opened As Object() = CType(Field(chk, "pastData"), Object())
            Check(opened.Length = 1 AndAlso CType(Field(opened(0), "Results"), Integer()).SequenceEqual(CType(Field(sent, "Results"), Integer())) AndAlso
                  CType(Field(opened(0), "Y"), Double(,))(0, 0) = 12 AndAlso CStr(Field(opened(0), "Author")) = "Tester", "the opened history holds the same record")
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Erase: Erase check data in the selection window proposes the newest slot (the downloaded check in
    ''' area 1) and empties it on the device (all &amp;HFF), keeping the area's header.</summary>
    Public Sub TestEraseEmptiesSlot()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_DI=1")
        Try
            Dim mdi As MDIParent = Nothing
            DownloadedCheck(mdi)
            Check(_dev.Mem(CHECK_AREA + 2304, 3).SequenceEqual(Text.Encoding.ASCII.GetBytes("UC1")), "slot 1 holds the check, got " & String.Join("|", _texts))
            _texts.Clear()
            Dim chk As Object = OpenCheckSupport(mdi)
            Dialogs.Reset()
            Dialogs.Answer(Auto())
            Ctl(Of ToolStripMenuItem)(Field(chk, "_selectcheckwindow"), "EraseCheckDataToolStripMenuItem").PerformClick()
            Check(_dev.Mem(CHECK_AREA + 2304, 352).All(Function(b) b = &HFF), "slot 1 is empty, got " & String.Join("|", _texts))
            Check(Text.Encoding.ASCII.GetString(_dev.Mem(CHECK_AREA, 3)) = "UC1", "the area's header is kept")
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Selection window: closing it with no option chosen ends the tool (CheckEnd): the start screen returns, the
    ''' add-in no longer runs and its tool strip has left the host's toolbar.</summary>
    Public Sub TestSelectionWindowClosedWithoutChoiceReturnsToStartScreen()
        Dim mdi As MDIParent = Nothing
        Dim chk As Object = OpenCheckSupport(mdi)
        Dim sel As Form = CType(Field(chk, "_selectcheckwindow"), Form)
        Dim strip As ToolStrip = Ctl(Of ToolStrip)(sel, "ToolStripCheck")
        Check(sel.Visible AndAlso mdi.pluginCHK.IsRun AndAlso mdi._startForm Is Nothing, "the selection window replaces the start screen")
        sel.Close()
        Application.DoEvents()
        Check(Not mdi.pluginCHK.IsRun AndAlso Field(chk, "_selectcheckwindow") Is Nothing, "closing with no option ends the tool")
        Check(mdi._startForm IsNot Nothing AndAlso mdi._startForm.Visible, "the start screen is back")
        Check(strip.IsDisposed, "the tool strip has left the host toolbar")
    End Sub

    ''' <summary>Exit: File ▸ Exit on the start screen, and Exit check in the selection window, end the program without an
    ''' exception (closing reads the add-in's IsRun).</summary>
    Public Sub TestExitEndsProgram()
        Dim mdi As MDIParent = Host.Started()
        mdi.ExitToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Check(mdi.IsDisposed, "File ▸ Exit on the start screen closes the main window")
        Dim chk As Object = OpenCheckSupport(mdi)
        Ctl(Of ToolStripMenuItem)(Field(chk, "_selectcheckwindow"), "ExitCheckToolStripMenuItem").PerformClick()
        Application.DoEvents()
        Check(mdi.IsDisposed AndAlso Not mdi.pluginCHK.IsRun, "Exit check closes the main window and ends the tool")
    End Sub

    ''' <summary>Print: File ▸ Print of the check list prints the check record, each page with its header and results.</summary>
    Public Sub TestCheckPrintsItsRecord()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_DI=1")
        Try
            Dim mdi As MDIParent = Nothing
            Dim chk As Object = StartCheck(mdi)
            RunTwoSteps(chk, "12")
            EnterHeader(chk, "Tester")
            Dim counter As New PrintTests.PageCounter
            Dialogs.Reset()
            Dialogs.Answer(PrintTests.PrintThrough(counter))
            Ctl(Of ToolStripMenuItem)(Field(chk, "_checklistwindow"), "PrintToolStripMenuItem").PerformClick()
            Dim inked As List(Of Integer) = counter.Pages.Select(Function(p) Enumerable.Range(0, p.Height \ 8).Count(Function(y) Enumerable.Range(0, p.Width \ 8).Any(Function(x) p.GetPixel(x * 8, y * 8).GetBrightness() < 0.5))).ToList()
            ' Beyond the header and footer lines, every page carries rows of the record.
            Check(counter.Pages.Count = 2 AndAlso inked.All(Function(n) n > 20), "two pages with the record, got " & counter.Pages.Count & " pages, inked rows " & String.Join(",", inked))
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Help: the guide's Help opens the help PDF at the step's page, and the next step's Help turns the same
    ''' window to that step's page.</summary>
    Public Sub TestGuideHelpShowsTheStepsPage()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_DI=1")
        Try
            Dim mdi As MDIParent = Nothing
            Dim chk As Object = StartCheck(mdi)
            Dim items As Object() = CType(Field(chk, "CheckItem"), Object())
            Dim pageOf As Func(Of String, Integer) = Function(id) CInt(Field(items.First(Function(i) CStr(Field(i, "CheckID")) = id), "HelpPage"))
            Press(OpenGuide(chk, "CHK_DI_1"), "btnHelp")
            Dim help As Form = CType(Field(chk, "_HelpWindow"), Form)
            Check(help IsNot Nothing AndAlso help.Visible, "the help window opens")
            Dim viewer As Object = Field(help, "AxAcroPDF1")
            Check(IO.File.Exists(CStr(Field(viewer, "_file"))) AndAlso CInt(Field(viewer, "_page")) = pageOf("CHK_DI_1"), "the PDF at the DI1 step's page " & pageOf("CHK_DI_1") & ", got " & CInt(Field(viewer, "_page")))
            Dialogs.Reset()
            Dialogs.Answer(Auto())
            Press(OpenGuide(chk, "CHK_Y_1"), "btnHelp")
            Check(Field(chk, "_HelpWindow") Is help AndAlso CInt(Field(viewer, "_page")) = pageOf("CHK_Y_1"), "the same window at the Y1 step's page " & pageOf("CHK_Y_1") & ", got " & CInt(Field(viewer, "_page")))
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Settings in the selection window: Path sets the check folder through the host's path form (a missing
    ''' folder is refused), and Comm log turns the host's communication log on.</summary>
    Public Sub TestSettingsPathAndCommLogReachTheHost()
        Dim mdi As MDIParent = Nothing
        Dim chk As Object = OpenCheckSupport(mdi)
        Dim sel As Object = Field(chk, "_selectcheckwindow")
        Dim folder As String = TempFolder()
        Dim refused As New List(Of String)
        Dialogs.Reset()
        Dialogs.Answer(Sub(f)
                           Dim pf As PathForm = CType(f, PathForm)
                           pf.TextBoxUserfilePath.Text = Path.Combine(folder, "missing")
                           pf.BeginInvoke(Sub()
                                              pf.OK_Button.PerformClick()
                                              pf.TextBoxUserfilePath.Text = folder
                                              pf.OK_Button.PerformClick()
                                          End Sub)
                       End Sub, Note(refused, DialogResult.OK))
        Ctl(Of ToolStripMenuItem)(sel, "PathSettingToolStripMenuItem").PerformClick()
        Check(refused.Count = 1, "a missing folder is refused")
        Check(CType(mdi, YSSAddin.IYSS_Host).GetFolderPath_VELNORIACheck() = folder, "the check folder is the one chosen: " & CType(mdi, YSSAddin.IYSS_Host).GetFolderPath_VELNORIACheck())
        Dim before As Boolean = CType(mdi, YSSAddin.IYSS_Host).CommLogChecked
        Ctl(Of ToolStripMenuItem)(sel, "CommLogToolStripMenuItem").PerformClick()
        Check(CType(mdi, YSSAddin.IYSS_Host).CommLogChecked = Not before, "Comm log turns the host's log setting over")
    End Sub

End Class
