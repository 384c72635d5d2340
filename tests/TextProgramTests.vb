Imports System.IO
Imports System.Reflection
Imports VELNORIA
Imports YSSAddin

''' <summary>
''' The text program editor (CYVILOR add-in) and the compiler (GARVOVEX add-in), reached from a new project of
''' a YS1700 in programmable mode through the File window ▸ Program ▸ Text, as a user does.
''' </summary>
Public Class TextProgramTests



    ''' <summary>Clicks a menu item or toolbar button of an add-in form.</summary>
    Private Shared Sub Click(f As Form, item As String)
        CType(Field(f, item), ToolStripItem).PerformClick()
        Application.DoEvents()
    End Sub



    ''' <summary>An answer for the user program name asked before the first save of a program.</summary>
    Private Shared Function ProgramName(name As String) As Action(Of Form)
        Return Sub(f)
                   CType(Ctl(f, "TextBox1"), TextBox).Text = name
                   f.BeginInvoke(Sub() CType(Ctl(f, "OK_Button"), Button).PerformClick())
               End Sub
    End Function

    ''' <summary>
    ''' Types text into the editor's box as the keyboard does: for each character the box's KeyDown and KeyPress, then
    ''' the character itself (a line feed is the Enter key).
    ''' </summary>
    Private Shared Sub TypeText(box As RichTextBox, text As String)
        For Each c As Char In text
            Dim key As Keys = If(c = vbLf, Keys.Enter, CType(AscW(Char.ToUpper(c)), Keys))
            GetType(Control).GetMethod("OnKeyDown", Any).Invoke(box, {New KeyEventArgs(key)})
            Dim press As New KeyPressEventArgs(c)
            GetType(Control).GetMethod("OnKeyPress", Any).Invoke(box, {press})
            If Not press.Handled Then box.SelectedText = c
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>New project (File ▸ New, System data OK) of a YS1700 in programmable mode with a text program.</summary>
    Private Shared Function NewTextProject() As MDIParent
        ' The previous test's window is closed first: its questions (save the changed program?) are cancelled.
        Dialogs.Answer()
        Return NewProgrammableProject(IYSS_Host.ProgramType.Text)
    End Function

    ''' <summary>File window ▸ Program ▸ Text, as a click on the node does.</summary>
    Private Shared Sub ClickTextNode(mdi As MDIParent)
        Dim node As TreeNode = mdi._filewindow.TreeView1.Nodes.Find(Global.VELNORIA.My.Resources.FOLDER_TEXTPRG, True).First()
        GetType(FileWindow).GetMethod("StartProgram", Any).Invoke(mdi._filewindow, New Object() {node})
        Application.DoEvents()
    End Sub

    ''' <summary>Program ▸ Text on a new project → the control function picked (OK) → the editor, its box holding the program.</summary>
    Private Shared Function OpenEditor(mdi As MDIParent, Optional program As String = Nothing, Optional radio As String = "RadioButton1") As Form
        ClickTextNode(mdi)
        Dim cm As Form = Child(mdi, "ControlerModeForm")
        Check(cm IsNot Nothing AndAlso Child(mdi, "TextProgramForm") Is Nothing, "a new program asks for the control function first")
        CType(Ctl(cm, radio), RadioButton).Checked = True
        CType(Ctl(cm, "ButtonOK"), Button).PerformClick()
        Application.DoEvents()
        Dim ed As Form = Child(mdi, "TextProgramForm")
        Check(ed IsNot Nothing, "OK opens the text program editor")
        If program IsNot Nothing Then
            Dim box As RichTextBox = EditorBox(ed)
            box.SelectAll()
            TypeText(box, program)
        End If
        Return ed
    End Function

    Private Shared Function EditorBox(ed As Form) As RichTextBox
        Return CType(Ctl(ed, "RichTextBox2"), RichTextBox)
    End Function

    ''' <summary>The editor's pages as the host gets them.</summary>
    Private Shared Function Pages(mdi As MDIParent) As String()
        Return mdi.pluginTXT.GetWorkData(False)
    End Function

    Private Shared Function TempFile(name As String) As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "TextProgramTests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return Path.Combine(dir, name)
    End Function

    Private Shared Function HostTemp(mdi As MDIParent, name As String) As String
        Return Path.Combine(CType(mdi, IYSS_Host).GetFolderPath_VELNORIA_Temp(), name)
    End Function

    Private Const Program1 As String = "BSC1" & vbLf & "LD X1 ;input" & vbLf & "@L1 ST Y2" & vbLf & "LD X1" & vbLf & "GO @L1" & vbLf & "END"

    ' ---- 1. Open the editor: a new program asks for the control mode first ----

    Public Sub TestNewProgramAsksControlModeFirstThenOpensEditorInThatMode()
        Dim mdi As MDIParent = NewTextProject()
        Dim ed As Form = OpenEditor(mdi, radio:="RadioButton3")
        Check(Child(mdi, "ControlerModeForm") Is Nothing, "the picker closes on OK")
        Check(mdi.pluginTXT.GetWorkControlFunc() = IYSS_Host.ControlFunction.CascadeControl, "the editor takes the picked mode (cascade)")
        Check(EditorBox(ed).Text = mdi.m_YSS_Data.TextProgramData(0), "the editor shows the project's program: " & EditorBox(ed).Text)

        ' Typing a word of another mode offers to switch to it: Yes → single loop, and the control-block view opens.
        Dim msgs As New List(Of String)
        Dialogs.Answer(Note(msgs, DialogResult.Yes))
        TypeText(EditorBox(ed), vbLf & "BSC1 ")
        Check(msgs.Count = 1 AndAlso msgs(0) = AddinText(mdi.pluginTXT, "MSG_CHGCONTROLMODE"), "the switch is offered: " & String.Join("|", msgs))
        Check(mdi.pluginTXT.GetWorkControlFunc() = IYSS_Host.ControlFunction.SingleLoopControl AndAlso Child(mdi, "ControlBlockForm") IsNot Nothing, "and made")

        ' Program ▸ Text again brings the running editor forward, without a second picker or editor.
        ClickTextNode(mdi)
        Check(mdi.MdiChildren.Count(Function(f) f.GetType().Name = "TextProgramForm") = 1 AndAlso Child(mdi, "ControlerModeForm") Is Nothing, "a second click reuses the editor")
    End Sub

    ' ---- 2. Edit: colouring, line numbers, find/replace, undo/redo, jump, find list, new page ----

    Public Sub TestEditColoursReplacesUndoesJumpsFindsAndSplitsPages()
        Dim mdi As MDIParent = NewTextProject()
        Dim ed As Form = OpenEditor(mdi, Program1)
        Dim box As RichTextBox = EditorBox(ed)
        Check(box.Text = Program1, "the typed text is in the box: " & box.Text)
        Dim colourAt As Func(Of String, Color) = Function(word)
                                                      box.Select(box.Text.IndexOf(word), 1)
                                                      Return box.SelectionColor
                                                  End Function
        Check(colourAt("LD") = Color.Black AndAlso colourAt(";input") = Color.Green AndAlso colourAt("@L1") = Color.Blue, "commands black, comments green, labels blue")
        Check(CType(Ctl(ed, "RichTextBox1"), RichTextBox).Lines.Take(6).SequenceEqual({"1", "2", "3", "4", "5", "6"}), "line numbers 1-6")

        ' Edit ▸ Replace: all X1 → X3.
        box.Select(0, 0)
        Click(ed, "ExchangeToolStripMenuItem")
        Dim fx As Form = ed.OwnedForms.First(Function(f) f.GetType().Name = "FindExchangeForm")
        Ctl(fx, "FindTextBox").Text = "X1"
        Ctl(fx, "ExchangeTextBox").Text = "X3"
        Dim msgs As New List(Of String)
        Dialogs.Answer(Note(msgs, DialogResult.OK))
        CType(Ctl(fx, "ExchangeAllButton"), Button).PerformClick()
        Application.DoEvents()
        fx.Close()
        Check(box.Text = Program1.Replace("X1", "X3"), "both X1 are replaced: " & box.Text.Replace(vbLf, "|"))
        Check(msgs.Count = 1 AndAlso msgs(0).Contains("2"), "and the count is told: " & String.Join("|", msgs))

        ' Edit ▸ Undo takes back the last replacement, Redo does it again.
        Click(ed, "UndoToolStripMenuItem")
        Check(box.Text = "BSC1" & vbLf & "LD X3 ;input" & vbLf & "@L1 ST Y2" & vbLf & "LD X1" & vbLf & "GO @L1" & vbLf & "END", "undo: " & box.Text.Replace(vbLf, "|"))
        Click(ed, "RedoToolStripMenuItem")
        Check(box.Text = Program1.Replace("X1", "X3"), "redo: " & box.Text.Replace(vbLf, "|"))

        ' Edit ▸ Jump to line 5.
        Click(ed, "JumpJToolStripMenuItem")
        Dim jf As Form = ed.OwnedForms.First(Function(f) f.GetType().Name = "JumpForm")
        Ctl(jf, "TextBox1").Text = "5"
        CType(Ctl(jf, "JumpButton"), Button).PerformClick()
        jf.Close()
        Check(box.SelectedText = "GO @L1", "jump selects line 5: " & box.SelectedText)

        ' Edit ▸ Find list: every LD with its line.
        Click(ed, "FindListToolStripMenuItem")
        Dim fl As Form = ed.OwnedForms.First(Function(f) f.GetType().Name = "FindListForm")
        Ctl(fl, "FindTextBox").Text = "LD"
        CType(Ctl(fl, "FindButton"), Button).PerformClick()
        Dim rows As ListView.ListViewItemCollection = CType(Ctl(fl, "ListView1"), ListView).Items
        Dim listed As String = String.Join("|", rows.Cast(Of ListViewItem).Select(Function(r) String.Join(",", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
        fl.Close()
        Check(rows.Count = 2, "two LD found: " & listed)

        ' Edit ▸ New page at line 4: the rest goes to page 2.
        box.Select(box.GetFirstCharIndexFromLine(3), 0)
        Click(ed, "NewPageNToolStripMenuItem")
        Check(CType(Ctl(ed, "TabControl1"), TabControl).TabCount = 2, "a second page")
        Dim p As String() = Pages(mdi)
        Check(p.Length = 2 AndAlso p(1) = "LD X3" & vbLf & "GO @L1" & vbLf & "END" AndAlso p(0).TrimEnd(CChar(vbLf)) = "BSC1" & vbLf & "LD X3 ;input" & vbLf & "@L1 ST Y2", "pages: " & String.Join("#", p).Replace(vbLf, "|"))

        ' Edit ▸ Clear on page 2, then Undo from page 1: page 2 comes back with its own line numbers.
        Dim tabs As TabControl = CType(Ctl(ed, "TabControl1"), TabControl)
        Dim numbers As RichTextBox = CType(Ctl(ed, "RichTextBox1"), RichTextBox)
        Dim page2Numbers As String = String.Join(",", numbers.Lines.Take(3))
        box.Select(0, 2)
        Click(ed, "ClearToolStripMenuItem")
        tabs.SelectedIndex = 0
        Application.DoEvents()
        Click(ed, "UndoToolStripMenuItem")
        Check(tabs.SelectedIndex = 1 AndAlso box.Text.StartsWith("LD X3"), "undo shows page 2 again: " & box.Text.Replace(vbLf, "|"))
        Check(String.Join(",", numbers.Lines.Take(3)) = page2Numbers, "page 2 numbered " & page2Numbers & ": " & String.Join(",", numbers.Lines))
    End Sub

    ' ---- 3. Control-block view ----

    Public Sub TestControlBlockViewShowsModePictureAndRegistersWithTheirLines()
        Dim mdi As MDIParent = NewTextProject()
        Dim ed As Form = OpenEditor(mdi, "BSC1" & vbLf & "LD X1" & vbLf & "DOBCD" & vbLf & "END")
        Click(ed, "ToolStripButtonCTLBlock")
        Dim cb As Form = Child(mdi, "ControlBlockForm")
        Check(cb IsNot Nothing, "the toolbar button opens the control-block view")
        Dim tabs As TabControl = CType(Ctl(cb, "TabControl1"), TabControl)
        Check(tabs.TabCount = 2, "single loop: the I/O page and the loop page")
        Check(CType(Ctl(cb, "PictureBox1"), PictureBox).Image IsNot Nothing, "the picture named in YSSSetting.xml is shown")
        Dim ld As TreeView = CType(Ctl(cb, "TreeViewLD"), TreeView)
        Dim st As TreeView = CType(Ctl(cb, "TreeViewST"), TreeView)
        Dim names As Func(Of TreeView, String) = Function(tv) String.Join(",", tv.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        Check(names(ld) = "PV1,PV2,MV1,MV2", "the I/O page lists its registers: " & names(ld))
        Dim dOn As TreeNode = st.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "DOn")
        Check(dOn.Nodes.Count = 1 AndAlso dOn.Nodes(0).Text = "Line 3", "DOBCD on line 3 is linked under DOn")

        ' A double click on the line node jumps the editor there.
        st.SelectedNode = dOn.Nodes(0)
        GetType(Control).GetMethod("OnDoubleClick", Any).Invoke(st, {EventArgs.Empty})
        Check(EditorBox(ed).SelectedText = "DOBCD", "the editor selects line 3: " & EditorBox(ed).SelectedText)

        tabs.SelectedIndex = 1
        Application.DoEvents()
        Check(names(ld) = "PV1,SV1,MV1,LS1,CMOD1,CNT1", "the loop page lists the loop registers: " & names(ld))
    End Sub

    ' ---- 4. Program check ----

    Public Sub TestProgramCheckSaysOkOrListsTheErrorLineWithItsMessage()
        Dim mdi As MDIParent = NewTextProject()
        Dim ed As Form = OpenEditor(mdi, Program1)
        Dim msgs As New List(Of String)
        Dialogs.Answer(Note(msgs, DialogResult.OK))
        Click(ed, "ProgramCheckToolStripMenuItem")
        Check(msgs.Count = 1 AndAlso msgs(0) = AddinText(mdi.pluginTXT, "MSG_PROGRAMCHECK_OK"), "a good program: check OK: " & String.Join("|", msgs))
        Check(Child(mdi, "CompileErrListForm") Is Nothing, "and no error list")

        ' An undefined label on line 6.
        Dim box As RichTextBox = EditorBox(ed)
        box.Select(box.Text.IndexOf("END"), 0)
        TypeText(box, "GO @NOWHERE" & vbLf)
        Click(ed, "ProgramCheckToolStripMenuItem")
        Dim el As CompileErrListForm = mdi.MdiChildren.OfType(Of CompileErrListForm)().SingleOrDefault()
        Check(el IsNot Nothing, "an error opens the compile error list")
        Dim row As String = String.Join("|", el.ListView1.Items.Cast(Of ListViewItem).Select(Function(r) String.Join(",", r.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text))))
        Check(row = "6,ERMSG41," & AddinText(mdi.pluginCMP, "ERMSG41"), "line 6, ERMSG41 and its text: " & row)

        ' A row jumps the editor to its line; CSV writes the list.
        el.ListView1.Items(0).Focused = True
        GetType(ListView).GetMethod("OnItemActivate", Any).Invoke(el.ListView1, {EventArgs.Empty})
        Check(box.SelectedText = "GO @NOWHERE", "the row jumps to line 6: " & box.SelectedText)
        Dim csv As String = TempFile("errors.csv")
        Dialogs.Answer(ChooseFile(csv))
        el.BtnCSV.PerformClick()
        Check(File.Exists(csv) AndAlso File.ReadAllLines(csv).Any(Function(l) l.StartsWith("6,ERMSG41,")), "the CSV holds the row")

        ' A mode word of another mode (kept: No to the switch) is found by the check before it compiles.
        msgs.Clear()
        Dialogs.Answer(Note(msgs, DialogResult.No))
        box.Select(0, 0)
        TypeText(box, "CSC ")
        Dialogs.Answer(Note(msgs, DialogResult.Yes))
        Click(ed, "ProgramCheckToolStripMenuItem")
        Check(msgs.Count = 2 AndAlso msgs(1) = AddinText(mdi.pluginTXT, "MSG_CTLMODEErr"), "the mode word is reported: " & String.Join("|", msgs))
    End Sub

    ' ---- 5. Checks before save and download; closing with changes saves through the host ----

    Public Sub TestSaveAndDownloadCheckTheProgramFirstAndClosingTheEditorSavesIt()
        Dim mdi As MDIParent = NewTextProject()
        Dim ed As Form = OpenEditor(mdi, "BSC1" & vbLf & "GO @X" & vbLf & "END")
        Dim target As String = TempFile("checked.xip")

        ' Close → save? Yes → the host's save checks the program: compile error, show the list? Yes → list, the
        ' program is left out of the save; the file dialog is cancelled, so the editor stays open.
        Dim msgs As New List(Of String)
        Dialogs.Answer(Note(msgs, DialogResult.Yes), Note(msgs, DialogResult.Yes), Note(msgs, DialogResult.OK), Press(DialogResult.Cancel))
        ed.Close()
        Application.DoEvents()
        Check(msgs.Count = 3 AndAlso msgs(1) = AddinText(mdi.pluginTXT, "MSG_COMPILEERROR") AndAlso msgs(2) = Global.VELNORIA.My.Resources.MSG_ABORT_SAVE_TXT, "the compile error is asked about and the save of the program refused: " & String.Join("|", msgs))
        Check(Child(mdi, "CompileErrListForm") IsNot Nothing AndAlso Not ed.IsDisposed AndAlso Not File.Exists(target), "the error list shows, the editor stays and nothing is written")

        ' Close again and answer No to the list: the program is saved with its error, as the user chose.
        msgs.Clear()
        Dialogs.Answer(Note(msgs, DialogResult.Yes), Note(msgs, DialogResult.No), ProgramName("PROG7"), ChooseFile(target))
        ed.Close()
        Application.DoEvents()
        Check(ed.IsDisposed AndAlso File.Exists(target), "the editor closes and the project is saved: " & String.Join("|", Dialogs.Captions))
        Check(String.Join("#", mdi.m_YSS_Data.TextProgramData) = "BSC1" & vbLf & "GO @X" & vbLf & "END" AndAlso mdi.SystemData.UserProgramName = "PROG7", "the saved program and its name: " & String.Join("#", mdi.m_YSS_Data.TextProgramData).Replace(vbLf, "|"))

        ' A download checks the program first: the compile error stops it before any communication.
        msgs.Clear()
        Dialogs.Answer(Note(msgs, DialogResult.OK), Note(msgs, DialogResult.OK))
        mdi.UserProgramDownloadToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Check(msgs.SequenceEqual({AddinText(mdi.pluginTXT, "MSG_DOWNLOADCANCEL"), Global.VELNORIA.My.Resources.MSG_ABORT_DOWNLOAD}), "the download is refused: " & String.Join("|", msgs))
        Check(Not Application.OpenForms.OfType(Of CommunicationForm)().Any(), "and no communication starts")
    End Sub

    ' ---- A selection over lines (Shift+Down): the status bar shows the caret's own line and column ----

    Public Sub TestSelectionOverLinesShowsTheCaretsLineAndColumn()
        Dim mdi As MDIParent = NewTextProject()
        Dim ed As Form = OpenEditor(mdi, Program1)
        Dim box As RichTextBox = EditorBox(ed)
        ' Shift+Down, Shift+End from line 1: the box gets the keys (WM_KEYDOWN) while Mono's X keyboard state holds Shift.
        Dim keyboard As Byte() = CType(Field(GetType(Form).Assembly.GetType("System.Windows.Forms.XplatUIX11").GetField("Keyboard", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing), "key_state_table"), Byte())
        box.Select(2, 0)
        keyboard(Keys.ShiftKey) = &H80
        Try
            For Each key As Keys In {Keys.Down, Keys.End}
                GetType(Control).GetMethod("WndProc", Any).Invoke(box, {Message.Create(box.Handle, &H100, New IntPtr(key), IntPtr.Zero)})
            Next
        Finally
            keyboard(Keys.ShiftKey) = 0
        End Try
        Dim status As String = CType(Field(ed, "ToolStripStatusLabel1"), ToolStripItem).Text
        Check(status = AddinText(mdi.pluginTXT, "STATUS_ROW") & "2, " & AddinText(mdi.pluginTXT, "STATUS_COL") & "13", "line 2, column 13: " & status)
    End Sub

    ' ---- 6. The host compiles on file open into CompileData.txt / CompileError.txt ----

    ''' <summary>A project saved with the program typed into the editor (closed with Yes to save); then closed.</summary>
    Private Shared Function SavedProgram(program As String, showErrors As Boolean, Optional page2 As String = Nothing) As MDIParent
        Dim mdi As MDIParent = NewTextProject()
        Dim ed As Form = OpenEditor(mdi, program)
        If page2 IsNot Nothing Then
            Click(ed, "NewPageNToolStripMenuItem")
            TypeText(EditorBox(ed), page2)
        End If
        If showErrors Then
            Dialogs.Answer(Press(DialogResult.Yes), ProgramName("P1"), ChooseFile(TempFile("p.xip")))
        Else
            Dialogs.Answer(Press(DialogResult.Yes), Press(DialogResult.No), ProgramName("P1"), ChooseFile(TempFile("p.xip")))
        End If
        ed.Close()
        Application.DoEvents()
        Return mdi
    End Function

    Private Shared Sub Reopen(mdi As MDIParent)
        Dim file As String = mdi.FilePath
        Check(IO.File.Exists(file), "the project was saved")
        mdi.CloseToolStripMenuItem.PerformClick()
        IO.File.Delete(HostTemp(mdi, "CompileData.txt"))
        IO.File.Delete(HostTemp(mdi, "CompileError.txt"))
        Dialogs.Answer(ChooseFile(file))
        mdi.OpenToolStripMenuItem.PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub TestOpeningAProjectCompilesItsProgramAndTheTextComesBackUnchanged()
        Dim source As String() = {"BSC1" & vbLf & "LD X1 ; input" & vbLf & "@L1 ST Y2", "GIF @L1" & vbLf & "END"}
        Dim mdi As MDIParent = SavedProgram(source(0), True, source(1))
        Reopen(mdi)
        ' The project file keeps Windows line ends (CR LF); the compiler and the editor take LF.
        Check(String.Join("#", mdi.m_YSS_Data.TextProgramData).Replace(vbCr, "") = String.Join("#", source), "the two pages are read back: " & String.Join("#", mdi.m_YSS_Data.TextProgramData).Replace(vbCr, "<CR>").Replace(vbLf, "|"))
        Dim data As String() = IO.File.ReadAllLines(HostTemp(mdi, "CompileData.txt"))
        Check(data.SequenceEqual({"""CSCPR1:-1"",""CSCPR2:-1""", """CPO: 0""", "0,""006B"",1", "1,""0001"",1", "2,""0002"",12", "3,""0072"",2", "4,""0079"",0", "5,""0075"",3", "6,""007A"",0"}), "CompileData.txt: " & String.Join(" / ", data))
        Check(IO.File.ReadAllText(HostTemp(mdi, "CompileError.txt")).Contains("Compile error none"), "and no errors")

        ClickTextNode(mdi)
        Dim ed As Form = Child(mdi, "TextProgramForm")
        Check(ed IsNot Nothing AndAlso Child(mdi, "ControlerModeForm") Is Nothing, "an opened program goes straight to the editor")
        Check(EditorBox(ed).Text = source(0) AndAlso Pages(mdi).SequenceEqual(source), "the editor holds the same pages: " & String.Join("#", Pages(mdi)).Replace(vbCr, "<CR>").Replace(vbLf, "|"))

        ' A program saved with an error (No to the list) opens too, and its error goes to CompileError.txt.
        mdi = SavedProgram("BSC1" & vbLf & "GO @NONE" & vbLf & "END", False)
        Reopen(mdi)
        Dim errors As String = IO.File.ReadAllText(HostTemp(mdi, "CompileError.txt"))
        Check(errors.Contains("""ERMSG41"",2,") AndAlso IO.File.ReadAllText(HostTemp(mdi, "CompileData.txt")).Contains("Download data none"), "CompileError.txt names ERMSG41 on line 2: " & errors)
    End Sub

    ' ---- The compiler's rules (GARVOVEX through the host's add-in) ----

    ''' <summary>Compiles the lines as the host does; returns "opcode/operand" per step, or "KEY@line" per error.</summary>
    Private Shared Function Compile(mdi As MDIParent, ParamArray lines As String()) As String
        Dim errs As IGARVOVEX.ErrData() = Nothing
        Dim comp As IGARVOVEX.CompData = Nothing
        mdi.pluginCMP.COMP_VER = mdi.SystemData.USE_COMP_VER
        If mdi.pluginCMP.CompileFunc(lines, IGARVOVEX.ProgramKind.TextProgram, CType(mdi.SystemData.ControllerMode, IGARVOVEX.ControlMode), errs, comp) Then
            Return String.Join(", ", comp.OpeCode.Select(Function(op, i) Hex(op) & "/" & comp.Operand(i)))
        End If
        Return String.Join(", ", errs.Select(Function(e) e.ErrKey & "@" & e.ErrLineNo))
    End Function

    Public Sub TestCompilerTranslatesLabelsJumpsAndSubsIntoSteps()
        Dim mdi As MDIParent = NewTextProject()
        Dim steps As String = Compile(mdi, "BSC1", "LD X1 ;c", "@L1 ST Y2", "GIF @L1", "GOSUB @S1", "END", "SUB @S1", "LD X3", "RTN", "SUB @SIMPR", "LD X2", "RTN")
        Check(steps = "6B/1, 1/1, 2/12, 72/2, 73/6, 79/0, 75/0, 1/3, 7A/0, 75/3, 1/2, 7A/0", "steps: " & steps)
        ' Without SUB @SIMPR the compiler appends it; CSCPR1/CPO are reported to the host.
        Check(Compile(mdi, "CSC", "CPO1", "END", "SUB @CSCPR1", "RTN").EndsWith("75/3, 7A/0"), "SUB @SIMPR / RTN appended")
        Check(mdi.pluginCMP.CSCPR1_Step = 3 AndAlso mdi.pluginCMP.CSCPR2_Step = -1 AndAlso mdi.pluginCMP.CPO_FLG = 1, "CSCPR1 at step 3, CPO1 flagged")
        Check(Compile(mdi, "bsc1", "ld x1", "end") = Compile(mdi, "BSC1", "LD   X1", "END"), "case and spaces do not matter")
    End Sub

    Public Sub TestCompilerReportsEachStructureErrorWithItsKeyAndLine()
        Dim mdi As MDIParent = NewTextProject()
        Dim cases As New Dictionary(Of String, String()) From {
            {"ERMSG41@2", {"BSC1", "GO @NOWHERE", "END"}},
            {"ERMSG31@", {"BSC1", "LD X1"}},
            {"ERMSG32@", {"BSC1", "SUB @S1", "RTN"}},
            {"ERMSG52@2", {"BSC1", "RTN", "END"}},
            {"ERMSG61@", {"BSC1", "END", "SUB @S1", "LD X1"}},
            {"ERMSG21@2", {"BSC1", "LD X9", "END"}},
            {"ERMSG21@3", {"BSC1", "LD X1", "FOO", "END"}},
            {"ERMSG1@3", {"BSC1", "@L1 LD X1", "@L1 LD X2", "END"}},
            {"ERMSG112@2", {"BSC1", "CSC", "END"}},
            {"ERMSG51@2", {"BSC1", "GOSUB @S9", "END"}},
            {"ERMSG92@2", {"BSC1", "@ABCDEFGHIJK LD X1", "END"}},
            {"ERMSG901@", {""}}
        }
        Dim wrong As New List(Of String)
        For Each c As KeyValuePair(Of String, String()) In cases
            Dim got As String = Compile(mdi, c.Value)
            Dim key As String = c.Key.Split("@"c)(0)
            Dim line As String = c.Key.Split("@"c)(1)
            Dim ok As Boolean = got.Split({", "}, StringSplitOptions.None).Any(Function(e) e.StartsWith(key & "@") AndAlso (line = "" OrElse e = key & "@" & line))
            If Not ok Then wrong.Add(c.Key & " <- " & String.Join("/", c.Value) & " gave " & got)
        Next
        Check(wrong.Count = 0, String.Join(" ; ", wrong))
    End Sub

End Class
