Imports System.IO
Imports VELNORIA
Imports Res = VELNORIA.My.Resources.Resources

''' <summary>
''' The configuration tool's Convert menu (TELDATEC add-in): YS80 ROM read, YSS20 file read and YS100 all
''' upload, each from the menu to the conversion list and the new project; the inputs are made by the tests, the YS100
''' is the pty stand-in stubs/ys100_device.py (Mono opens a pty only with stubs/ptyserial preloaded, see tests/run).
''' </summary>
Public Class ConvertTests

    ' ---- what the program showed while a job ran ----
    Private ReadOnly Messages As New List(Of String)
    ''' <summary>The conversion list's rows, each "before name|before data|after name|after data|result".</summary>
    Private ReadOnly Rows As New List(Of String)
    ''' <summary>
    ''' Set by Tick once a version dialog appears; Convert never clears it, so a test that converts
    ''' twice on one instance must reset it itself.
    ''' </summary>
    Private SetUpShown As Boolean
    ''' <summary>The project after the job was marked as not yet saved.</summary>
    Private NeedsSaving As Boolean
    ''' <summary>
    ''' Forms already dealt with, so later timer ticks skip them while they are still visible;
    ''' message boxes are kept out of it and are skipped instead once their DialogResult is set.
    ''' </summary>
    Private ReadOnly _handled As New HashSet(Of Form)

    ' ---- how it is answered ----
    Private _file As String
    ''' <summary>The answer to a message box by its text; None = Yes where it asks, else OK.</summary>
    Private _answer As Func(Of String, DialogResult) = Function(t) DialogResult.None
    ''' <summary>
    ''' Called on every tick while the communication form is open and not yet in _handled, so it
    ''' must remember its own progress between calls.
    ''' </summary>
    Private _comm As Action(Of Form)

    ''' <summary>
    ''' Writes the low 16 bits of value little-endian, low byte first; for example, 1000 (0x03E8)
    ''' puts 232 at offset and 3 at offset+1, and 1024 puts 0 then 4.
    ''' </summary>
    Private Shared Sub Word(b As Byte(), offset As Integer, value As Integer)
        b(offset) = CByte(value And 255)
        b(offset + 1) = CByte((value >> 8) And 255)
    End Sub

    ''' <summary>
    ''' The parameter block shared by the YS80 ROM (at 0x400) and the YSS20 .obj (at 0x20): scaling 0..100.0 on loop 1 and 0..50.0 on loop 2,
    ''' SV1 (4096 = 100 %), CNT1, TAG1.
    ''' </summary>
    Private Shared Sub Parameters(b As Byte(), at As Integer, sv1 As Integer, cnt1 As Integer, tag1 As String)
        ' Loop 1 scaling is 1000 and 0 at +0 and +2 (100.0 and 0.0 at one decimal) with flag byte
        ' 1 at +4; loop 2 repeats this at +6 with 500, giving the 50.0 the tests expect for SCH2.
        Word(b, at + &H0, 1000) : Word(b, at + &H2, 0) : b(at + &H4) = 1
        Word(b, at + &H6, 500) : Word(b, at + &H8, 0) : b(at + &HA) = 1
        ' SV1 is scaled so that 4096 means 100 %: 1024 reads back as 25.0 and 2048 as 50.0.
        Word(b, at + &H42, sv1) : b(at + &H44) = CByte(cnt1)
        ' The tag's ASCII bytes start at +0x48 with no terminator written, so the rest of the
        ' block stays zero.
        Text.Encoding.ASCII.GetBytes(tag1).CopyTo(b, at + &H48)
    End Sub

    ''' <summary>
    ''' A YS80 SLPC-A ROM image of the given size (data from 0, or from 2048 in an 8192-byte image): the program
    ''' LD X1, LD P1, +, ST Y1, BSC, GO @2, END, and SV1 = 1024 (25 %), CNT1 = 1, TAG1 = FIC-01.
    ''' </summary>
    Private Shared Function Rom(folder As String, Optional size As Integer = 2048, Optional id As Byte = 4) As String
        Dim b(size - 1) As Byte
        ' In an 8192-byte image the data starts at 2048, so the id byte, program and parameters
        ' all move by that amount; other sizes start at 0.
        Dim p As Integer = If(size = 8192, 2048, 0)
        ' The id byte at data+200 is what the type check reads; a value of 7 gives an image the
        ' read must refuse.
        b(p + 200) = id
        Dim o As Integer = p + 2
        ' Seven two-byte words, written in order from data+2, make up the program named in the
        ' summary.
        For Each w As Integer() In {({1, 2}), ({1, 4}), ({0, 10}), ({1, 7}), ({0, 33}), ({2, 1}), ({0, 92})}
            b(o) = CByte(w(0)) : b(o + 1) = CByte(w(1))
            o += 2
        Next
        If size >= 2048 Then Parameters(b, p + &H400, 1024, 1, "FIC-01")
        ' The image always has the same name, so several images made in one folder overwrite each
        ' other.
        Dim file As String = Path.Combine(folder, "slpc.bin")
        IO.File.WriteAllBytes(file, b)
        Return file
    End Function

    ''' <summary>A YSS20 file set x.hd/.pmt/.prg/.obj with the model/mode code and program; returns the header's path.</summary>
    Private Shared Function Yss20(folder As String, code As Integer, program As String(), Optional version As String = "1040") As String
        ' The header is the tag, the version and the numeric code, padded with empty lines to 40
        ' lines.
        Dim hd As New List(Of String) From {"YSS20", version, code.ToString()}
        For i As Integer = 3 To 39
            hd.Add("")
        Next
        File.WriteAllLines(Path.Combine(folder, "x.hd"), hd)
        ' The .pmt file has 607 lines of the form K<i>=C<i>.
        File.WriteAllLines(Path.Combine(folder, "x.pmt"), Enumerable.Range(0, 607).Select(Function(i) "K" & i & "=C" & i))
        File.WriteAllLines(Path.Combine(folder, "x.prg"), program)
        Dim obj(1023) As Byte
        ' The .obj holds the same parameter block at 0x20 but with SV1 2048 (50 %), CNT1 2 and tag
        ' TIC-20, so its values differ from the ROM's.
        Parameters(obj, &H20, 2048, 2, "TIC-20")
        ' The user program name sits at offset 544 of the 1024-byte .obj.
        Text.Encoding.ASCII.GetBytes("USERPRG1").CopyTo(obj, 544)
        File.WriteAllBytes(Path.Combine(folder, "x.obj"), obj)
        Return Path.Combine(folder, "x.hd")
    End Function

    ''' <summary>
    ''' Searches nested controls too; Single throws unless exactly one control has the name, so a
    ''' missing or repeated name fails loudly.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(f As Form, name As String) As T
        Return DirectCast(f.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Answers what the job opens: the file dialog (the test's file), the version dialog (Convert), message boxes
    ''' (Yes/OK; the version question Yes or No as the test says), the conversion list (its rows kept, then OK), and the
    ''' YS100 communication form through the test's script.
    ''' </summary>
    Private Sub Tick(sender As Object, e As EventArgs)
        ' The list is copied first because answering a dialog can close forms and change OpenForms
        ' while the loop runs.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Visible OrElse _handled.Contains(f) Then Continue For
            Dim name As String = f.GetType().Name
            If name = "MessageBoxForm" Then
                ' A box that was answered on an earlier tick but has not closed yet must not be
                ' answered or recorded a second time.
                If f.DialogResult <> DialogResult.None Then Continue For
                Dim t As String = MessageText(f)
                Messages.Add(t)
                ' Reads the box's private MessageBoxButtons fields by reflection so a box asking
                ' Yes/No gets Yes and every other box gets OK.
                Dim yes As Boolean = f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
                    .Where(Function(fi) fi.FieldType Is GetType(MessageBoxButtons)).Any(Function(fi) CType(fi.GetValue(f), MessageBoxButtons) = MessageBoxButtons.YesNo OrElse CType(fi.GetValue(f), MessageBoxButtons) = MessageBoxButtons.YesNoCancel)
                Dim a As DialogResult = _answer(t)
                f.DialogResult = If(a <> DialogResult.None, a, If(yes, DialogResult.Yes, DialogResult.OK))
            ElseIf TypeOf f Is SetUpVersion Then
                _handled.Add(f)
                SetUpShown = True
                Dim sv As SetUpVersion = DirectCast(f, SetUpVersion)
                ' The click is queued with BeginInvoke so that it runs after this tick returns
                ' rather than inside the timer handler.
                sv.BeginInvoke(New Action(Sub() sv.btnConvert.PerformClick()))
            ElseIf TypeOf f Is CompareList Then
                _handled.Add(f)
                For Each r As DataGridViewRow In DirectCast(f, CompareList).DataGridView1.Rows
                    ' Skip(1) drops the first cell, which is the number column, so each row lines
                    ' up with the CSV rows after their first field; null cells become "".
                    Rows.Add(String.Join("|", r.Cells.Cast(Of DataGridViewCell).Skip(1).Select(Function(c) CStr(If(c.Value, "")).Trim())))
                Next
                f.BeginInvoke(New Action(Sub() DirectCast(f, CompareList).BtnOK.PerformClick()))
            ElseIf name = "DialogForm" Then
                _handled.Add(f)
                ' Picks the test's file in the file dialog; when _file is Nothing the job is
                ' expected to stop before it gets that far.
                Dialogs.ChooseFile(_file)(f)
            ElseIf name = "YS100CommunicationForm" AndAlso _comm IsNot Nothing Then
                ' Not added to _handled here: the script decides when it is finished and adds the
                ' form itself.
                _comm(f)
            End If
        Next
    End Sub

    ''' <summary>Starts the configuration tool and runs a Convert menu item with the answers above.</summary>
    Private Function Convert(item As Func(Of MDIParent, ToolStripMenuItem), Optional file As String = Nothing, Optional mdi As MDIParent = Nothing) As MDIParent
        ' With no window given, a fresh configuration window is started; the refusal tests pass
        ' the same one in again so that its project can be inspected.
        If mdi Is Nothing Then mdi = Host.Configuration()
        _file = file
        ' A 50 ms timer ticks on the UI thread inside the job's modal message loops, so Tick can
        ' answer each dialog while PerformClick is still blocked.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, AddressOf Tick
        timer.Start()
        Try
            item(mdi).PerformClick()
            ' Runs anything that was queued with BeginInvoke before the timer stops.
            Application.DoEvents()
        Finally
            ' Stopped in Finally so a failed job leaves no timer answering dialogs in later tests.
            timer.Stop()
            timer.Dispose()
            ' A converted project asks to be saved when the window closes; the next test's fresh window closes this one.
            NeedsSaving = mdi.m_YSS_Data IsNot Nothing AndAlso mdi.m_YSS_Data.Upload
            ' Clearing the flag after noting it stops the save question from appearing when a
            ' later test's window closes this one.
            If NeedsSaving Then mdi.m_YSS_Data.Upload = False
        End Try
        Return mdi
    End Function

    Private Shared Function YS80(m As MDIParent) As ToolStripMenuItem
        Return m.YS80ROMReadToolStripMenuItem
    End Function
    Private Shared Function YSS20(m As MDIParent) As ToolStripMenuItem
        Return m.YSS20FileReadToolStripMenuItem
    End Function

    Private Shared Function ConvertCsvFiles() As String()
        Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "VELNORIA", "Data", "Convert")
        ' A missing folder counts as zero files, so the before-and-after count in the first test
        ' works on a first run.
        Return If(Directory.Exists(dir), Directory.GetFiles(dir, "Convert*.csv"), New String() {})
    End Function

    ' ---- 1. Convert > YS80 ROM read ----

    Public Sub TestYs80RomReadConvertsProgramAndParametersIntoANewProjectAndList()
        Dim before As Integer = ConvertCsvFiles().Length
        Dim mdi As MDIParent = Convert(AddressOf YS80, Rom(TempFolder()))

        Check(SetUpShown, "the version dialog opens")
        ' Field 4 of each row is the result column, which must not be empty.
        Check(Rows.Count > 0 AndAlso Rows.All(Function(r) r.Split("|"c)(4) <> ""), "the conversion list opens with a result on every row")
        Check(Not Rows.Any(Function(r) r.StartsWith("SV1|") OrElse r.StartsWith("CNT1|")), "a parameter kept under its name with its value is not listed")
        Dim sys As YSS_SystemData = mdi.m_YSS_Data.SystemData
        Check(sys.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 AndAlso sys.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode, "the project is a programmable YS1700")
        Check(mdi.m_YSS_Data.ControlFunc = YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl, "BSC makes it single-loop control")
        Dim prg As String = mdi.m_YSS_Data.TextProgramData(0)
        ' The program is split on CRLF with empty entries removed, and only its first seven lines
        ' are compared.
        Dim lines As String() = prg.Split({vbCrLf}, StringSplitOptions.RemoveEmptyEntries)
        Check(lines.Take(7).SequenceEqual({"@001 LD X1", "@002 LD P1", "@003 +", "@004 ST Y1", "@005 BSC1", "@006 GO @002", "     END"}), "the ROM's program becomes the text program: " & prg)
        Dim values As List(Of String) = ParameterValues(mdi.m_YSS_Data)
        Check(values.Contains("PNO_SV1=25.0") AndAlso values.Contains("PNO_CNT1=1") AndAlso values.Contains("PNO_TAG1=FIC-01"), "the ROM's parameters are set: " & String.Join(",", values.Where(Function(v) v.StartsWith("PNO_SV1") OrElse v.StartsWith("PNO_CNT1") OrElse v.StartsWith("PNO_TAG1"))))
        Check(mdi._filewindow IsNot Nothing AndAlso mdi._filewindow.TreeView1.Nodes.Count > 0, "the File window holds the new project")
        Check(mdi.Enabled AndAlso mdi._filewindow.Visible, "the main window is usable again and shows the File window")
        Check(NeedsSaving AndAlso mdi.m_YSS_Data.FileName = "", "the converted project has no file yet and asks to be saved")
        Check(ConvertCsvFiles().Length > before, "the list is saved as Data/Convert/ConvertMMddHHmm.csv")
    End Sub

    ' ---- 2. Convert > YSS20 file read ----

    Public Sub TestYss20FileReadConvertsTextProgramParametersAndProgramName()
        Dim program As String() = {"@L1 LD X1", "    BSC1", "    ST Y1", "    END"}
        Dim mdi As MDIParent = Convert(AddressOf YSS20, Yss20(TempFolder(), 2049, program))

        Check(SetUpShown AndAlso Rows.Count > 0, "the version dialog and the conversion list open")
        Dim sys As YSS_SystemData = mdi.m_YSS_Data.SystemData
        Check(sys.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 AndAlso sys.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode, "code 2049 is a programmable YS1700")
        Check(sys.UserProgramName = "USERPRG1", "the user program name comes from the .obj: " & sys.UserProgramName)
        ' The text program must equal the .prg lines joined by CRLF, with a CRLF after the last
        ' line too.
        Check(mdi.m_YSS_Data.TextProgramData(0) = String.Join(vbCrLf, program) & vbCrLf, "the .prg lines are the text program")
        Check(mdi.m_YSS_Data.ControlFunc = YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl, "a BSC1 line makes it single-loop control")
        Dim values As List(Of String) = ParameterValues(mdi.m_YSS_Data)
        Check(values.Contains("PNO_SV1=50.0") AndAlso values.Contains("PNO_CNT1=2") AndAlso values.Contains("PNO_TAG1=TIC-20"), "the .obj's parameters are set")
        ' SCH2 = 50.0 comes from the loop-2 scaling of 500 written by Parameters.
        Check(values.Contains("PNO_SCH2=50.0"), "loop 2 is converted in programmable mode")
    End Sub

    ' ---- 3. Convert > YS100 all upload ----

    Public Sub TestYs100AllUploadFromTheDeviceWritesTheImageAndConvertsIt()
        ' Fails early with a clear message when the process was started without the preloaded
        ' library that Mono needs for the pty.
        Check(File.Exists(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "libptyioctl.so")) AndAlso
              (If(Environment.GetEnvironmentVariable("LD_PRELOAD"), "")).Contains("libptyioctl.so"),
              "the tests run with LD_PRELOAD of the pty shim libptyioctl.so (tests/run), so Mono can open the stand-in's pty")
        Dim dir As String = TempFolder()
        Dim link As String = Path.Combine(dir, "ys100")
        Dim script As String = Path.Combine(RepoRoot(), "stubs", "ys100_device.py")
        Dim image As String = Path.Combine(dir, "image.bin")
        ' The first run only writes the image the device will send and exits, so the test has the
        ' same bytes to compare with afterwards.
        Process.Start(New ProcessStartInfo("python3", """" & script & """ --write-image """ & image & """") With {.UseShellExecute = False}).WaitForExit()
        Dim device As Process = Process.Start(New ProcessStartInfo("python3", """" & script & """ --link """ & link & """") With {.UseShellExecute = False})
        Try
            ' Waits up to 10 s for the device process to create the link path before the form
            ' tries to open it as a port.
            Dim till As Date = Now.AddSeconds(10)
            While Not File.Exists(link) AndAlso Now < till
                Threading.Thread.Sleep(50)
            End While
            Dim stage As Integer = 0
            ' After 60 s the script closes the communication form as soon as no message box is
            ' open, so a stalled upload ends the test instead of hanging it.
            Dim giveUp As Date = Now.AddSeconds(60)
            Dim asked As Integer = 0
            _comm = Sub(f)
                        Dim upload As Button = Find(Of Button)(f, "btnUpload")
                        If Now > giveUp AndAlso Not Application.OpenForms.Cast(Of Form).Any(Function(m) m.Visible AndAlso m.GetType().Name = "MessageBoxForm") Then
                            _handled.Add(f)
                            f.BeginInvoke(New Action(Sub() Find(Of Button)(f, "btnClose").PerformClick()))
                            Return
                        End If
                        Select Case stage
                            Case 0
                                ' Stage 0 enters the link path as the port and connects; stage 1
                                ' waits until Upload is enabled; stage 2 waits for the end of the
                                ' upload.
                                Find(Of ComboBox)(f, "cmbPort").Text = link
                                f.BeginInvoke(New Action(Sub() Find(Of Button)(f, "btnConnect").PerformClick()))
                                stage = 1
                            Case 1
                                If upload.Enabled Then
                                    ' Records how many messages have been seen so stage 2 can wait
                                    ' for exactly two more.
                                    asked = Messages.Count
                                    f.BeginInvoke(New Action(Sub() upload.PerformClick()))
                                    stage = 2
                                End If
                            Case 2
                                ' The question to stop control, then the completion message.
                                If CBool(f.GetType().GetProperty("WriteFlg").GetValue(f)) AndAlso Messages.Count >= asked + 2 AndAlso
                                   Not Application.OpenForms.Cast(Of Form).Any(Function(m) m.Visible AndAlso m.GetType().Name = "MessageBoxForm") Then
                                    _handled.Add(f)
                                    f.BeginInvoke(New Action(Sub() Find(Of Button)(f, "btnClose").PerformClick()))
                                End If
                        End Select
                    End Sub
            ' No file is passed; the data comes from the device through the communication form.
            Dim mdi As MDIParent = Convert(Function(m) m.YS100AllApploadToolStripMenuItem)

            Dim bin As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "VELNORIA", "YS100Data.BIN")
            Dim sent As Byte() = File.ReadAllBytes(image)
            Check(File.Exists(bin) AndAlso File.ReadAllBytes(bin).Take(sent.Length).SequenceEqual(sent), "YS100Data.BIN holds the image the device sent")
            ' The saved file is rounded up to whole 128-byte packets; for example, a 300-byte
            ' image gives (300+127)\128*128 = 384 bytes.
            Check(File.Exists(bin) AndAlso File.ReadAllBytes(bin).Length = ((sent.Length + 127) \ 128) * 128, "YS100Data.BIN holds the 128-byte packets' data and no checksum byte")
            Check(SetUpShown AndAlso Rows.Count > 0, "the upload goes on to the version dialog and the conversion list")
            ' Field 1 is the value before conversion; a row holding 2 must be marked with the
            ' add-in's data-change text.
            Check(Rows.Any(Function(r) r.Split("|"c)(1) = "2" AndAlso r.EndsWith("|" & ITeldatecText("CONVERT_RESULT_DATA"))), "LOOP2 = 2 is listed as a data change: " & String.Join(" / ", Rows))
            Dim sys As YSS_SystemData = mdi.m_YSS_Data.SystemData
            Check(sys.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 AndAlso sys.UserProgramName = "YS100PRG", "the image's model and user program name make the project")
            Check(mdi.m_YSS_Data.TextProgramData(0).Contains("@005 BSC"), "the image's program becomes the text program")
            ' Its BSC and END lines are ones the compiler takes: Tool > Program check in the text program editor says OK.
            mdi.m_YSS_Data.Upload = NeedsSaving ' as the conversion left it, so the editor opens without the mode picker
            ' Opens the text program editor through the File window's text-program node.
            ClickNode(mdi, Node(mdi, Res.FOLDER_TEXTPRG))
            Dim said As New List(Of String)
            ' Every message shown during the check is recorded in said and answered OK.
            Dialogs.Answer(Note(said, DialogResult.OK))
            CType(Field(Child(mdi, "TextProgramForm"), "ProgramCheckToolStripMenuItem"), ToolStripItem).PerformClick()
            Check(said.SequenceEqual({AddinText(mdi.pluginTXT, "MSG_PROGRAMCHECK_OK")}) AndAlso Child(mdi, "CompileErrListForm") Is Nothing, "the converted program passes the program check: " & String.Join(" / ", said) & " " & mdi.m_YSS_Data.TextProgramData(0))
            ' Cleared again so that closing the window later does not ask to save.
            mdi.m_YSS_Data.Upload = False
        Check(ParameterValues(mdi.m_YSS_Data).Contains("PNO_SV1=50.0"), "the image's parameters are set")
        Finally
            ' The device process is killed even when a check or the upload throws.
            If Not device.HasExited Then device.Kill()
        End Try
    End Sub

    ' ---- 4. Results marked in the list, and the list saved as CSV ----

    Public Sub TestListMarksEachChangeOnceAndIsSavedAsCsv()
        Convert(AddressOf YS80, Rom(TempFolder()))
        ' The three result names are read from the add-in's resources, so the check works in
        ' whatever language those resources hold.
        Dim names As String() = {"CONVERT_RESULT_PARAMETER", "CONVERT_RESULT_DATA", "CONVERT_RESULT_ERROR"}.Select(AddressOf ITeldatecText).ToArray()
        Dim cells As List(Of String()) = Rows.Select(Function(r) r.Split("|"c)).ToList()
        ' The result cell is a comma-separated list; each entry must be one of the three names and
        ' none may repeat.
        Check(cells.Count > 0 AndAlso cells.All(Function(c) c(4).Split(","c).All(Function(n) names.Contains(n)) AndAlso c(4).Split(","c).Distinct().Count() = c(4).Split(","c).Length), "each row is marked with its kinds of change, each once: " & String.Join(" / ", Rows))
        ' Any row whose name before differs from its name after must include the parameter result,
        ' names(0).
        Check(cells.Where(Function(c) c(0) <> c(2)).All(Function(c) c(4).Split(","c).Contains(names(0))), "a row whose parameter changes its name is marked so")

        ' The newest CSV by write time is taken as the one this job wrote.
        Dim csv As String = ConvertCsvFiles().OrderBy(Function(f) File.GetLastWriteTime(f)).Last()
        Dim lines As New List(Of String())
        ' Read with the system default encoding and quoted fields, so commas inside a value stay
        ' in one field.
        Using p As New Microsoft.VisualBasic.FileIO.TextFieldParser(csv, Text.Encoding.Default)
            p.SetDelimiters(",")
            p.HasFieldsEnclosedInQuotes = True
            While Not p.EndOfData
                lines.Add(p.ReadFields())
            End While
        End Using
        Check(lines(0).SequenceEqual({Res.CONVERT_NUMBER, Res.CONVERT_BEFOREPARA, Res.CONVERT_BEFOREDATA, Res.CONVERT_AFTERPARA, Res.CONVERT_AFTERDATA, Res.CONVERT_RESULT}), "the CSV starts with the list's headings: " & String.Join(",", lines(0)))
        ' Each data line is compared with the captured rows after dropping its number field and
        ' trimming, the same way Tick built Rows.
        Check(lines.Skip(1).Select(Function(l) String.Join("|", l.Skip(1).Select(Function(c) c.Trim()))).SequenceEqual(Rows), "and holds the list's rows with their results: " & File.ReadAllText(csv))
    End Sub

    ''' <summary>A string of the TELDATEC add-in's resources (the list's result names).</summary>
    Private Shared Function ITeldatecText(key As String) As String
        ' First throws if no loaded assembly has that name, so the add-in must already be loaded
        ' by an earlier job.
        Dim asm As Reflection.Assembly = AppDomain.CurrentDomain.GetAssemblies().First(Function(a) a.GetName().Name = "TELDATEC")
        Return New Resources.ResourceManager("TELDATEC.Resources", asm).GetString(key)
    End Function

    ' ---- rules the jobs rest on ----

    ''' <summary>ChkRomType: an SLPC-A image is 2048 bytes (data at 0) or 8192 (data at 2048) with id byte 4 at +200.</summary>
    Public Sub TestRomOfWrongSizeOrIdIsRefusedAndAn8kImageIsReadFromItsSecondBlock()
        Dim dir As String = TempFolder()
        ' Parameters are skipped for 1000 bytes, so the only things under test are the size check
        ' and the two messages it gives.
        Dim mdi As MDIParent = Convert(AddressOf YS80, Rom(dir, 1000))
        ' The type error and then the abort message, both naming the ROM type, in that order.
        Dim refused As String() = {Replace(Res.MSG_ROM_TYPE_ERR, "@ROMTYPE@", "SLPC ROM"), Replace(Res.MSG_ABORT_CONVERT, "@CONVERTNAME@", "SLPC ROM")}
        ' A parameter list of at most one entry is taken to mean that no project was made.
        Check(Messages.SequenceEqual(refused) AndAlso Not SetUpShown AndAlso mdi.m_YSS_Data.ParameterData.Length <= 1, "a 1000-byte ROM is refused: " & String.Join(" / ", Messages))

        Messages.Clear()
        ' Same size as a good image but with the id changed from 4 to 7, which must also be
        ' refused.
        Convert(AddressOf YS80, Rom(dir, 2048, 7), mdi)
        Check(Messages.SequenceEqual(refused) AndAlso Not SetUpShown, "an A-type header with the E-type id is refused")

        Messages.Clear()
        Convert(AddressOf YS80, Rom(dir, 8192), mdi)
        Check(SetUpShown AndAlso mdi.m_YSS_Data.TextProgramData(0).StartsWith("@001 LD X1"), "an 8192-byte image converts from its second block")
        Check(ParameterValues(mdi.m_YSS_Data).Contains("PNO_SV1=25.0"), "with its parameters")
    End Sub

    ''' <summary>GetYSS20Type: the low byte is the model, the high byte the mode (2049 = YS1700 programmable, 258 = YS1500 single).</summary>
    Public Sub TestYss20SingleLoopCodeMakesAYs1500WithoutLoopTwoOrProgramName()
        ' By the rule above, 258 (0x0102) has high byte 1 for the mode and low byte 2 for the
        ' model.
        Dim mdi As MDIParent = Convert(AddressOf YSS20, Yss20(TempFolder(), 258, {"    BSC1", "    END"}))
        Dim sys As YSS_SystemData = mdi.m_YSS_Data.SystemData
        Check(sys.Model = YSSAddin.IYSS_Host.YS_Model.YS1500 AndAlso sys.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.SingleMode, "code 258 is a single-mode YS1500")
        Check(sys.UserProgramName = "", "no user program name outside programmable mode")
        ' Rows only for loop 1; SCH2, SV2 and CNT2 must not be listed when the controller is in
        ' single mode.
        Check(Rows.Count > 0 AndAlso Not Rows.Any(Function(r) r.StartsWith("SCH2|") OrElse r.StartsWith("SV2|") OrElse r.StartsWith("CNT2|")), "no loop-2 rows: " & String.Join(" / ", Rows))
        Dim values As List(Of String) = ParameterValues(mdi.m_YSS_Data)
        Check(values.Contains("PNO_SV1=50.0") AndAlso Not values.Contains("PNO_SCH2=50.0"), "loop 1 is converted, loop 2 is not: " & String.Join(",", values.Where(Function(v) v.StartsWith("PNO_SCH") OrElse v.StartsWith("PNO_SV"))))
    End Sub

    ''' <summary>ExistYSS20FILES and IsYSS20R104HD: the set must be complete and of version 1040.</summary>
    Public Sub TestYss20SetMissingAFileOrOfAnotherVersionIsRefused()
        Dim dir As String = TempFolder()
        ' The same files are kept for the second case, in which only the .obj is removed.
        Dim hd As String = Yss20(dir, 2049, {"    END"}, "1030")
        Dim mdi As MDIParent = Convert(AddressOf YSS20, hd)
        Check(Messages.SequenceEqual({Res.MSG_ERR_YSS20_FILE_VERSION}) AndAlso Not SetUpShown, "a header of version 1030 is refused")

        Messages.Clear()
        ' The header is still version 1030, so this case also shows that the missing-file check
        ' comes before the version check.
        File.Delete(Path.Combine(dir, "x.obj"))
        Convert(AddressOf YSS20, hd, mdi)
        Check(Messages.SequenceEqual({Res.MSG_ERR_YSS20_FILE_EXIST}) AndAlso Not SetUpShown AndAlso mdi.m_YSS_Data.ParameterData.Length <= 1, "a set without its .obj is refused")
    End Sub

    ''' <summary>SetUpVersion: refusing the versions it offers aborts the conversion and leaves no project.</summary>
    Public Sub TestRefusingTheVersionsAbortsTheConversion()
        ' Matches the version question by its text up to the first "@", since the placeholder
        ' after it is filled in at run time, and answers No; every other box keeps the default
        ' answer.
        _answer = Function(t) If(t.StartsWith(Res.MSG_Q_SETUP_VERSION.Split("@"c)(0)), DialogResult.No, DialogResult.None)
        Dim mdi As MDIParent = Convert(AddressOf YS80, Rom(TempFolder()))
        Check(SetUpShown AndAlso Messages.Contains(Replace(Res.MSG_ABORT_CONVERT, "@CONVERTNAME@", Res.CONVERT_TYPE_YS80)), "the abort message names the YS80 conversion: " & String.Join(" / ", Messages))
        ' No rows means the conversion list never opened.
        Check(Rows.Count = 0 AndAlso mdi.m_YSS_Data.ParameterData.Length <= 1, "no list and no project")
        Check(mdi.Enabled, "the main window is usable again")
    End Sub

    ''' <summary>ConvertDataHouseCheck: with a project open, Cancel on the save question keeps it and converts nothing.</summary>
    Public Sub TestCancelOnTheSaveQuestionKeepsTheOpenProject()
        ' The first conversion leaves a project open, so the second job starts by asking whether
        ' to save it.
        Dim mdi As MDIParent = Convert(AddressOf YS80, Rom(TempFolder()))
        Dim project As YSS_Data = mdi.m_YSS_Data
        Messages.Clear()
        SetUpShown = False
        ' Only the save question gets Cancel; the abort message that follows gets the default OK.
        _answer = Function(t) If(t.StartsWith(Res.MSG_Q_CONVERT.Split("@"c)(0)), DialogResult.Cancel, DialogResult.None)
        ' No file is given because the job must stop before the file dialog.
        Convert(AddressOf YSS20, Nothing, mdi)
        Check(Messages.Count = 2 AndAlso Messages(0) = Replace(Res.MSG_Q_CONVERT, "@CONVERTNAME@", Res.CONVERT_TYPE_YSS20), "the save question comes first: " & String.Join(" / ", Messages))
        ' Is compares references: the same project object must still be loaded after the abort.
        Check(Messages(1) = Replace(Res.MSG_ABORT_CONVERT, "@CONVERTNAME@", Res.CONVERT_TYPE_YSS20) AndAlso Not SetUpShown AndAlso mdi.m_YSS_Data Is project, "Cancel aborts and keeps the project")
    End Sub

End Class
