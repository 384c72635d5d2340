Imports System.Reflection
Imports VELNORIA
Imports YSSAddin

''' <summary>The module program editor (TELDATOR add-in) opened from the host.</summary>
Public Class ModuleTests




    ''' <summary>File window ▸ Program ▸ Module, as a click on the node does.</summary>
    Private Shared Sub ClickModuleNode(mdi As MDIParent)
        ' Find searches the whole tree, because of the True argument, for nodes keyed by the
        ' module folder resource, and First throws if there is none. StartProgram is not public,
        ' so it is invoked by reflection with the node, as the tree's click would pass it.
        ' DoEvents then lets the forms it opens be created and shown before callers look for them.
        Dim node As TreeNode = mdi._filewindow.TreeView1.Nodes.Find(Global.VELNORIA.My.Resources.FOLDER_MODULE, True).First()
        GetType(FileWindow).GetMethod("StartProgram", Any).Invoke(mdi._filewindow, New Object() {node})
        Application.DoEvents()
    End Sub


    ''' <summary>New project → Program ▸ Module → control function chosen (OK) → the editor.</summary>
    Private Shared Function OpenEditor(mdi As MDIParent, Optional radio As String = "RadioButton5") As Form
        ' The radio button name picks the control function. The default is RadioButton5, and the
        ' control block test passes RadioButton3 and then expects the two tabs of cascade control.
        ' Only a program without module data shows ControlerModeForm, so reopening an existing
        ' program through this helper fails at the Check.
        ClickModuleNode(mdi)
        Dim cm As Form = Child(mdi, "ControlerModeForm")
        Check(cm IsNot Nothing, "a new program asks for the control function first")
        ' The choice is set before OK is clicked, so that OK reads the chosen function.
        CType(Ctl(cm, radio), RadioButton).Checked = True
        CType(Ctl(cm, "ButtonOK"), Button).PerformClick()
        Application.DoEvents()
        ' The editor is looked up by its form name only after OK has run and messages have been
        ' pumped. Every caller uses the returned form, so the Check stops the test here rather
        ' than later on a null.
        Dim ed As Form = Child(mdi, "ModuleProgram")
        Check(ed IsNot Nothing, "OK opens the module program editor")
        Return ed
    End Function


    ''' <summary>Drops data on the editor's page at a point of its panel, as a drag from the module or register window does.</summary>
    Private Shared Sub DropOn(ed As Form, data As Object, at As Point)
        ' Program_Page and Page_Panel1 are read as fields by name because the editor does not
        ' expose them. The panel is the surface that the drag handlers expect as their sender.
        Dim page As Object = Field(ed, "Program_Page")
        Dim panel As Control = CType(Field(page, "Page_Panel1"), Control)
        ' Scrolls so that the target point sits about 200 px below the top of the view, so
        ' PointToScreen and Cursor.Position give a pixel that is on screen. For example, at (300,
        ' 1612) scrolls to 1412, and at (300, 30) Math.Max clamps the scroll to 0 instead of a
        ' negative value.
        CType(panel.Parent, ScrollableControl).AutoScrollPosition = New Point(0, Math.Max(0, at.Y - 200))
        Application.DoEvents()
        ' The screen point is taken after the scroll, so it includes the new offset. The pointer
        ' is moved there too, so any code that reads Cursor.Position sees the same point as the
        ' event's X and Y.
        Dim screen As Point = panel.PointToScreen(at)
        Cursor.Position = screen
        Application.DoEvents()
        ' The key state is 0, meaning no button or modifier. All effects are allowed and Copy is
        ' the current effect. Wrapping the data in a DataObject lets the handlers get it back by
        ' its type, whether it is a ModuleInfo or a DRegisterInfo.
        Dim e As New DragEventArgs(New DataObject(data), 0, screen.X, screen.Y, DragDropEffects.All, DragDropEffects.Copy)
        ' DragOver and then DragDrop receive the same event object, in the order a real drag
        ' delivers them. Both are private handlers, so they are called by name.
        CallOn(page, "_Panel_DragOver", panel, e)
        CallOn(page, "_Panel_DragDrop", panel, e)
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a control (a part's link label), as the mouse does.</summary>
    Private Shared Sub ClickOn(c As Control)
        ' OnClick is protected on Control, so it is reached by reflection. This raises Click
        ' directly, without hit-testing a real mouse press, and the handlers see the same event as
        ' a click.
        GetType(Control).GetMethod("OnClick", Any).Invoke(c, New Object() {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>The control of a part on the editor's page (its Name is the PartsID).</summary>
    Private Shared Function PartControl(ed As Form, id As Integer) As Control
        ' A part's control on the panel is named by its PartsID, so an id of 3 finds the child
        ' named "3".
        Dim page As Object = Field(ed, "Program_Page")
        Return Ctl(CType(Field(page, "Page_Panel1"), Control), id.ToString())
    End Function

    ''' <summary>
    ''' First throws if no part has the key, and with duplicate keys it returns the earliest in the
    ''' array. Tests that paste a copy of ADD therefore filter with Where instead of calling this.
    ''' </summary>
    Private Shared Function Part(mdi As MDIParent, key As String) As ITELDATOR.PartsInfo
        Return mdi.pluginMOD.PartsInfos.First(Function(p) p.KeyName = key)
    End Function

    ''' <summary>The register of a node of the Register window that the editor shows, as the node's drag hands it over.</summary>
    Private Shared Function FromRegisterWindow(mdi As MDIParent, mark As String) As IYSS_Host.DRegisterInfo
        ' The node lookup below reads the Register window's tree, so the window must exist and be
        ' shown before a register can be taken from it.
        Check(mdi._registerwindow IsNot Nothing AndAlso mdi._registerwindow.Visible, "the editor shows the Register window")
        Dim n As TreeNode = Node(mdi, mark, mdi._registerwindow.TreeView1)
        Check(n IsNot Nothing, mark & " is listed in the Register window")
        ' The node's Tag is an index into the window's strDRegInfo array. The element at that
        ' index is the same value that a drag of the node hands to the editor.
        Return CType(Field(mdi._registerwindow, "strDRegInfo"), IYSS_Host.DRegisterInfo())(CInt(n.Tag))
    End Function

    ''' <summary>Places ADD, and from the Register window the input PV1 and the output MV1, on the MAIN page and wires
    ''' PV1 → ADD input 1 → MV1.</summary>
    Private Shared Sub PlaceAndWire(mdi As MDIParent, ed As Form)
        ' ADD goes at y 200 and PV1 above it at y 30. MV1 goes at 72 + 1500 + 40 = 1612, which is
        ' below the y of 1500 that the location test treats as the module area's bottom. Each drop
        ' scrolls the page to its point first.
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("ADD"), New Point(300, 200))
        DropOn(ed, FromRegisterWindow(mdi, "PV1"), New Point(300, 30))
        DropOn(ed, FromRegisterWindow(mdi, "MV1"), New Point(300, 72 + 1500 + 40))
        ' The part's control exists only after its drop, so it is looked up here by the PartsID
        ' that the add-in gave to ADD.
        Dim add As Control = PartControl(ed, Part(mdi, "ADD").PartsID)
        ' The link labels are clicked in pairs. PV1's label and then ADD's Input1 link PV1 to
        ' ADD's first input, and ADD's Output and then MV1's label link ADD to MV1. The wiring
        ' test checks exactly these two links.
        ClickOn(Ctl(PartControl(ed, Part(mdi, "PNO_PV1").PartsID), "Input_LinkLabel"))
        ClickOn(Ctl(add, "Input1_LinkLabel"))
        ClickOn(Ctl(add, "Output_LinkLabel"))
        ClickOn(Ctl(PartControl(ed, Part(mdi, "PNO_MV1").PartsID), "Input_LinkLabel"))
    End Sub

    ''' <summary>The names of a control's child controls in the X server's stacking order, bottom first (Mono's X11 windows).</summary>
    Private Shared Function XStack(parent As Control) As List(Of String)
        ' Mono's X11 back end is internal, so XplatUIX11 and Hwnd are found by name in the Windows
        ' Forms assembly. Their static members are read with these flags.
        Dim st As BindingFlags = BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public
        Dim x11 As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUIX11")
        Dim hwnd As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Hwnd")
        ' The array follows XQueryTree's order: display, window, root, parent, children and count.
        ' The window is the X window of the parent's client area, taken from its Hwnd object.
        ' Invoke copies the out values back into args, so afterwards args(4) points at the child
        ' window array and args(5) holds the number of children.
        Dim args As Object() = {x11.GetField("DisplayHandle", st).GetValue(Nothing), Field(hwnd.GetMethod("ObjectFromHandle", st).Invoke(Nothing, {parent.Handle}), "ClientWindow"),
                                IntPtr.Zero, IntPtr.Zero, IntPtr.Zero, 0}
        x11.GetMethod("XQueryTree", st).Invoke(Nothing, args)
        ' Each child window id is read at offset i × IntPtr.Size, turned into a handle by
        ' GetHandleFromWindow, and then into a Control. Windows with no control become "?".
        ' XQueryTree lists children bottom first, so with FocusBorder below Input_Label the list
        ' is "FocusBorder,Input_Label".
        Return Enumerable.Range(0, CInt(args(5))).Select(Function(i) Control.FromHandle(CType(hwnd.GetMethod("GetHandleFromWindow", st).Invoke(Nothing,
                                {Runtime.InteropServices.Marshal.ReadIntPtr(CType(args(4), IntPtr), i * IntPtr.Size)}), IntPtr))).Select(Function(c) If(c Is Nothing, "?", c.Name)).ToList()
    End Function

    ''' <summary>The rows of the editor's program-check list (ErrState names), each with its part's key.</summary>
    Private Shared Function ErrRows(mdi As MDIParent) As List(Of String)
        ' Each row is the error state and the part's key joined by a space, for example
        ' "E_NOSetting SQT". A part with an empty key gives "E_SUBOUT " with a trailing space,
        ' which the check rules test expects literally.
        Dim rows As New List(Of String)
        Dim f As Object = Field(mdi.pluginMOD, "_ErrListForm")
        ' Before any program check the add-in has no error list form, so the list stays empty and
        ' callers' Contains checks fail instead of throwing.
        If f Is Nothing Then Return rows
        For Each el As Object In CType(Field(f, "ErrList"), Array)
            Dim p As ITELDATOR.PartsInfo = CType(Field(el, "PartsInfoData"), ITELDATOR.PartsInfo)
            rows.Add(Field(el, "State").ToString() & " " & p.KeyName)
        Next
        Return rows
    End Function

    Private Shared Function Menu(ed As Form, name As String) As ToolStripMenuItem
        ' The item is taken from the form's field rather than searched for in a menu strip, so it
        ' is found even when its tool strip has been merged into the host window.
        Return CType(Field(ed, name), ToolStripMenuItem)
    End Function

    ''' <summary>Closes the test's main window (the editor's tool strip items merged into it are disposed with it).</summary>
    Private Shared Sub Done(mdi As MDIParent)
        ' Dialog answers are reset before the window closes, so answers left over from a test are
        ' not used on prompts raised while closing.
        Dialogs.Reset()
        Dialogs.Answer()
        ' Close and then Dispose; the final DoEvents drains messages queued by the disposal before
        ' the next test creates a new main window.
        mdi.Close()
        mdi.Dispose()
        Application.DoEvents()
    End Sub

    ' ---- opening, placing, wiring, undo, sheets ----

    Public Sub TestFileWindowModuleOpensEditorWithCatalogueModules()
        ' Each test starts from a new module project and opens the editor through the file window,
        ' as a user would.
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        Check(mdi.pluginMOD.IsRun, "the add-in reports its editor open")
        Dim tv As TreeView = CType(Field(Field(mdi.pluginMOD, "_ModuleWindow"), "TreeView1"), TreeView)
        ' Each top group of the palette becomes its text followed by its child count, so "Logic"
        ' with five modules gives "Logic5". The groups are joined with commas, and the whole
        ' string is compared, so any change in order or count fails.
        Dim groups As String = String.Join(",", tv.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text & n.Nodes.Count))
        Check(groups = "Arithmetic8,Logic5,Control4,Subprogram456", "palette from Table/TELDATOR_R2.01.01.xml: " & groups)
        Dim add As ITELDATOR.ModuleInfo = CType(mdi, IYSS_Host).GetModuleInfo("ADD")
        ' ADD takes two inputs and its first step text is "+". The same "+" appears as the second
        ' line of the converted text in the execution order test.
        Check(add.iInput = 2 AndAlso add.sStepText(0) = "+", "ADD: 2 inputs, step +")
        ' The check requires that the last expanded subprogram call, SSUB@256, is found by name
        ' and has a jump button.
        Check(CType(mdi, IYSS_Host).GetModuleInfo("SSUB@256").Jump, "SSUB@201..256 expanded, with a jump button")
        Done(mdi)
    End Sub

    Public Sub TestPlacedModuleWiredToInputAndOutputGivesLinksAndRoutedWires()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        ' The helper leaves two links: PV1 to ADD's first input, and ADD to MV1.
        PlaceAndWire(mdi, ed)
        Dim add As ITELDATOR.PartsInfo = Part(mdi, "ADD")
        Dim pv As ITELDATOR.PartsInfo = Part(mdi, "PNO_PV1")
        Dim mv As ITELDATOR.PartsInfo = Part(mdi, "PNO_MV1")
        ' An input with no link is either absent from PartsIDIn or holds -1, so both forms are
        ' accepted for ADD's second input.
        Check(add.PartsIDIn(0) = pv.PartsID AndAlso (add.PartsIDIn.Length = 1 OrElse add.PartsIDIn(1) = -1), "ADD input 1 ← PV1, input 2 open")
        Check(mv.PartsIDIn(0) = add.PartsID, "MV1 ← ADD")
        ' A click selects PV1; its label's window stays above the focus border's (X stacking, bottom first), as the designer orders them.
        Dim pvc As Control = PartControl(ed, pv.PartsID)
        ' The click goes to the part's label rather than the part itself, as a user would click on
        ' the visible text.
        ClickOn(Ctl(pvc, "Input_Label"))
        Dim stack As List(Of String) = XStack(pvc)
        ' XStack lists windows bottom first, so a higher index is nearer the top. If either name
        ' is missing, IndexOf returns -1 and the comparison reflects that.
        Check(CBool(Field(pvc, "Focused")) AndAlso stack.IndexOf("Input_Label") > stack.IndexOf("FocusBorder"), "the clicked PV1 keeps its label above the focus border: " & String.Join(",", stack))
        Check(CType(Field(ed, "Modified"), Boolean), "the editor is marked changed")
        ' Wires of the page as the host prints them (ConnectorLine.Calc).
        mdi.pluginMOD.PrintInfoInit()
        Dim pi As ITELDATOR.PrintInfo = mdi.pluginMOD.PrintInfoData(ITELDATOR.TypeSheet.TypeMAIN, 1, 0)
        ' The two wires are PV1 to ADD and ADD to MV1, the links that PlaceAndWire made.
        Check(pi IsNot Nothing AndAlso pi.WireInfos IsNot Nothing AndAlso pi.WireInfos.Length = 2, "two wires routed")
        For Each w As ITELDATOR.PrintInfo.WireInfo In pi.WireInfos
            Check(w.pos IsNot Nothing AndAlso w.pos.Length >= 2, "a wire has a route")
            For i As Integer = 0 To w.pos.Length - 2
                ' Each segment becomes a rectangle from its smaller to its larger end, whatever
                ' its direction. The +0.5 gives a purely vertical or horizontal segment some
                ' width, since IntersectsWith finds no overlap with a rectangle of zero width. For
                ' example, (100,50)-(100,200) gives x 100 to 100.5 and y 50 to 200.5.
                Dim seg As RectangleF = RectangleF.FromLTRB(Math.Min(w.pos(i).X, w.pos(i + 1).X), Math.Min(w.pos(i).Y, w.pos(i + 1).Y),
                                                            Math.Max(w.pos(i).X, w.pos(i + 1).X) + 0.5F, Math.Max(w.pos(i).Y, w.pos(i + 1).Y) + 0.5F)
                For Each pp As ITELDATOR.PrintInfo.PartsInfo In pi.PartsInfos
                    Dim inner As New RectangleF(pp.Location, pp.Size)
                    ' The part's box is shrunk by 3 on each side, so a wire ending at a terminal
                    ' on the part's edge does not count and only a pass through the interior
                    ' fails. For example, a 120×80 part at (300,200) becomes 114×74 at (303,203).
                    inner.Inflate(-3, -3)
                    Check(Not inner.IntersectsWith(seg), "wire segment " & w.pos(i).ToString() & "-" & w.pos(i + 1).ToString() & " crosses part " & pp.Text)
                Next
            Next
        Next
        Done(mdi)
    End Sub

    Public Sub TestUndoFromHostRestoresPageBeforeLastEdit()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        Dim ip As IYSS_Host = mdi
        ' Two separate drops make two undo steps: MUL first and then ABS.
        DropOn(ed, ip.GetModuleInfo("MUL"), New Point(300, 200))
        DropOn(ed, ip.GetModuleInfo("ABS"), New Point(600, 400))
        Check(mdi.pluginMOD.PartsInfos.Length = 2, "two modules placed")
        ' Undo is called on the add-in, as the host's menu calls it. DoEvents lets the page be
        ' rebuilt before the parts are read.
        mdi.pluginMOD.Undo()
        Application.DoEvents()
        Dim keys As String = String.Join(",", mdi.pluginMOD.PartsInfos.Select(Function(p) p.KeyName))
        ' Only the second drop is undone, so exactly "MUL" remains.
        Check(keys = "MUL", "undo removed the last module only: " & keys)
        mdi.pluginMOD.Redo()
        Application.DoEvents()
        Check(mdi.pluginMOD.PartsInfos.Length = 2, "redo puts it back")
        Done(mdi)
    End Sub

    Public Sub TestSubprogramCallCreatesItsSheet()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        Dialogs.Answer()
        ' The call module names its sheet by the number after the @, so SUB@3 goes with sheet SUB
        ' 3.
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("SUB@3"), New Point(300, 200))
        Check(mdi.pluginMOD.PartsInfos.Any(Function(p) p.KeyName = "SUB@3"), "the call module is placed")
        Check(mdi.pluginMOD.SheetInfos.Any(Function(s) s.SheetType = ITELDATOR.TypeSheet.TypeSUB AndAlso s.SheetNo = 3), "sheet SUB 3 created")
        ' On the called sheet a module's output is wired as on MAIN (its register is the table's SSnnn).
        ClickOn(Ctl(PartControl(ed, Part(mdi, "SUB@3").PartsID), "Jump_Button"))
        Check(ShownSheet(ed) = "TypeSUB3", "the jump shows sheet SUB 3: " & ShownSheet(ed))
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("ADD"), New Point(300, 200))
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("ABS"), New Point(600, 400))
        Dim add As Integer = Part(mdi, "ADD").PartsID
        ' Here the output label is clicked before the input label, the opposite order to
        ' PlaceAndWire, and the check still expects ABS's first input to come from ADD.
        ClickOn(Ctl(PartControl(ed, add), "Output_LinkLabel"))
        ClickOn(Ctl(PartControl(ed, Part(mdi, "ABS").PartsID), "Input1_LinkLabel"))
        Check(Part(mdi, "ABS").PartsIDIn(0) = add, "ABS on SUB 3 wired from ADD")
        Done(mdi)
    End Sub

    Public Sub TestClosingWithSaveHandsProgramToHost()
        ' The name passed here is what the saved file's system data is later checked against.
        Dim mdi As MDIParent = NewModuleProject("MODPRG1")
        Dim ed As Form = OpenEditor(mdi)
        PlaceAndWire(mdi, ed)
        ' Each part becomes its PartsID, key and input ids, and parts are separated by ";". For
        ' example, a part 3 ADD with inputs 1 and -1 gives "3ADD1,-1". The string is compared
        ' again after saving and after reopening.
        Dim before As String = String.Join(";", mdi.pluginMOD.PartsInfos.Select(Function(p) p.PartsID & p.KeyName & String.Join(",", p.PartsIDIn)))
        ' A GUID in "N" format, 32 hex digits with no hyphens, makes the temp file name unique
        ' between runs.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "module" & Guid.NewGuid().ToString("N") & ".xip")
        ' Save changes? Yes → (host check before save) errors/warnings, show the list? No → Save As.
        Dialogs.Answer(Press(DialogResult.Yes), Press(DialogResult.No), ChooseFile(file))
        ' Closing the editor raises the three prompts in the order they were queued above: save
        ' changes, show the check list, and the file chooser.
        ed.Close()
        Application.DoEvents()
        ' AllAnswered makes sure that every queued answer was used, so a prompt that was skipped
        ' or added shows up in the failure message.
        Check(Dialogs.AllAnswered AndAlso Child(mdi, "ModuleProgram") Is Nothing, "editor closed; dialogs: " & String.Join("|", Dialogs.Captions))
        Check(Not mdi.VisibleWindow(IYSS_Host.TypeSubWindow.ModuleWindow) AndAlso Not mdi.VisibleWindow(IYSS_Host.TypeSubWindow.PartsWindow) AndAlso
              mdi._registerwindow Is Nothing, "the module, parts and register windows close with the editor")
        ' Saving through Save As should leave the file at the path that ChooseFile gave.
        Check(IO.File.Exists(file), "the project was saved to " & file)
        Dim saved As New YSS_Data
        mdi.Decompression_All(file, saved, False)
        Check(saved.SystemData.UserProgramName = "MODPRG1", "the .sys keeps the user program name typed on System data: " & saved.SystemData.UserProgramName)
        ' The host's own copy of the parts is compared with the editor's state before closing,
        ' which shows that the close handed the program over.
        Dim kept As String = String.Join(";", mdi.m_YSS_Data.Module_PartsInfo.Select(Function(p) p.PartsID & p.KeyName & String.Join(",", p.PartsIDIn)))
        Check(kept = before, "the host keeps the same parts and links: " & kept & " / " & before)
        ' Program ▸ Module again: the editor opens with the same sheets, parts and links.
        Dim sheets As String = String.Join(";", mdi.m_YSS_Data.Module_SheetInfo.Select(Function(s) s.SheetType.ToString() & s.SheetNo & "/" & String.Join(",", If(s.Title, New String() {}))))
        ClickModuleNode(mdi)
        ed = Child(mdi, "ModuleProgram")
        ' The project now has module data, so the control function form must not be asked again.
        Check(ed IsNot Nothing AndAlso Child(mdi, "ControlerModeForm") Is Nothing, "the editor opens again")
        Dim again As String = String.Join(";", mdi.pluginMOD.PartsInfos.Select(Function(p) p.PartsID & p.KeyName & String.Join(",", p.PartsIDIn)))
        Check(again = before, "the same parts and links: " & again & " / " & before)
        Dim sheetsAgain As String = String.Join(";", mdi.pluginMOD.SheetInfos.Select(Function(s) s.SheetType.ToString() & s.SheetNo & "/" & String.Join(",", If(s.Title, New String() {}))))
        Check(sheetsAgain = sheets, "the same sheets: " & sheetsAgain & " / " & sheets)
        ' The temp file is removed only when every check above passed, since a failed Check ends
        ' the test before this line.
        IO.File.Delete(file)
        Done(mdi)
    End Sub

    ' ---- program check, conversion and compile, host checks ----

    Public Sub TestProgramCheckListsUnconnectedInputWithItsPart()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        ' SQT is placed with nothing wired to its input, so the check should report E_NOSetting
        ' for it.
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("SQT"), New Point(300, 200))
        Dialogs.Answer()
        Menu(ed, "ProgramCheckToolStripMenuItem").PerformClick()
        Application.DoEvents()
        Dim rows As List(Of String) = ErrRows(mdi)
        ' The row text comes from ErrRows, so the expected value is the state name, a space and
        ' the part's key.
        Check(rows.Contains("E_NOSetting SQT"), "unconnected input listed with its part: " & String.Join("|", rows))
        Dim list As Form = Child(mdi, "ProgramErrListForm")
        Check(list IsNot Nothing, "the error list window is shown")
        ' On another page, activating (double-clicking) the row jumps back to the part's page.
        Menu(ed, "MenuBAR_Edit_AddPage").PerformClick()
        Application.DoEvents()
        Dim pages As TabControl = CType(Field(ed, "Program_Pages"), TabControl)
        Check(pages.SelectedIndex = 1, "the added page is shown")
        Dim lv As ListView = CType(Ctl(list, "ListView1"), ListView)
        ' The row is found by the index it has in ErrList. This relies on ListView1 listing the
        ' rows in the same order.
        lv.Items(rows.IndexOf("E_NOSetting SQT")).Selected = True
        ' ItemActivate is the event that a double-click or Enter raises on the row. It is called
        ' by name with the list view as sender.
        CallOn(list, "ListView1_ItemActivate", lv, EventArgs.Empty)
        Application.DoEvents()
        Check(pages.SelectedIndex = 0, "the jump shows the part's page")
        Done(mdi)
    End Sub

    Public Sub TestCheckRulesErrorKinds()
        Dim mdi As MDIParent = NewModuleProject()
        OpenEditor(mdi)
        Dim m As ITELDATOR = mdi.pluginMOD
        Dim sheets() As ITELDATOR.SheetInfo = m.SheetInfos
        ' A SUB call with no SUB sheet, a control module the control function lacks, two modules in the wrong order,
        ' the same output terminal written twice and a SUB OUT on MAIN.
        Dim parts As New List(Of ITELDATOR.PartsInfo)
        ' SUB@5 calls a sheet that does not exist and has an open input, which gives E_NODefine
        ' and E_NOSetting. BSC1 is a control module outside the default control function, which
        ' gives E_CTLFunc.
        parts.Add(MakePart(1, ITELDATOR.TypePartsInfo.TypeModule, "SUB@5", 1, {-1}))
        parts.Add(MakePart(2, ITELDATOR.TypePartsInfo.TypeModule, "BSC1", 2, {-1}))
        ' ABS has order 3 but reads NOT, which runs later at order 4, giving E_PGMOrder. Parts 5
        ' and 6 both write PNO_MV1, giving W_OUTTerminal. Part 7 is a SUB OUT on MAIN with an
        ' empty key, giving "E_SUBOUT ".
        parts.Add(MakePart(3, ITELDATOR.TypePartsInfo.TypeModule, "ABS", 3, {4}))
        parts.Add(MakePart(4, ITELDATOR.TypePartsInfo.TypeModule, "NOT", 4, {1}))
        parts.Add(MakePart(5, ITELDATOR.TypePartsInfo.TypeOutput, "PNO_MV1", 5, {3}))
        parts.Add(MakePart(6, ITELDATOR.TypePartsInfo.TypeOutput, "PNO_MV1", 6, {4}))
        parts.Add(MakePart(7, ITELDATOR.TypePartsInfo.TypeSUBOUT, "", 7, {3}))
        ' The whole part array is replaced on the add-in, bypassing the page, so the check runs on
        ' exactly these seven parts.
        m.PartsInfos = parts.ToArray()
        Application.DoEvents()
        Dim ok As Boolean = True
        ' ok is passed by reference and comes back False when any error is found.
        m.ModifiedCheck(ITELDATOR.ModiChkType.PgErrChk, ok)
        Dim rows As List(Of String) = ErrRows(mdi)
        Dim all As String = String.Join("|", rows)
        Check(Not ok, "errors found")
        For Each expected As String In {"E_NODefine SUB@5", "E_NOSetting SUB@5", "E_CTLFunc BSC1", "E_PGMOrder ABS", "W_OUTTerminal PNO_MV1", "E_SUBOUT "}
            Check(rows.Contains(expected), expected & " in " & all)
        Next
        ' Option ▸ Exclude warnings drops the W_ rows.
        m.CancelProgramWarningCheck = True
        m.ModifiedCheck(ITELDATOR.ModiChkType.PgErrChk, ok)
        Check(Not ErrRows(mdi).Any(Function(r) r.StartsWith("W_")), "warnings left out")
        Done(mdi)
    End Sub

    Private Shared Function MakePart(id As Integer, type As ITELDATOR.TypePartsInfo, key As String, order As Integer, ins As Integer()) As ITELDATOR.PartsInfo
        Dim p As New ITELDATOR.PartsInfo
        ' Every part made here is on MAIN sheet 1, page index 0.
        p.SheetType = ITELDATOR.TypeSheet.TypeMAIN : p.SheetNO = 1 : p.PageIndex = 0
        p.PartsID = id : p.PartsType = type : p.KeyName = key : p.Order = order
        ' x is 20 × id, so the parts do not share a place; id 3 sits at (60, 20).
        p.Location = New Point(20 * id, 20)
        ' An input of -1 stands for an open input and an empty array for no inputs. The parameters
        ' are an empty array rather than Nothing.
        p.PartsIDIn = ins : p.PartsIDPara = New Integer() {}
        Return p
    End Function

    Public Sub TestWiredProgramConvertsToTextInExecutionOrder()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        PlaceAndWire(mdi, ed)
        Dim m As ITELDATOR = mdi.pluginMOD
        ' The text has one instruction per line, separated by line feeds. Replacing them with ";"
        ' keeps the expected value and the message on one line, and the last line feed after END
        ' gives the trailing ";".
        Dim text As String = m.CreateTextProgram(m.SheetInfos, m.PartsInfos, mdi.SystemData.USE_COMP_VER)
        ' ADD loads its input PV1, applies its step "+", and stores to MM001. MV1 then loads MM001
        ' and stores it to its own register.
        Check(text.Replace(vbLf, ";") = "LD PV1;+;ST MM001;LD MM001;ST MV1;END;", "text: " & text.Replace(vbLf, ";"))
        Done(mdi)
    End Sub

    Public Sub TestCleanProgramCompilesThroughHostToOpcodes()
        Dim mdi As MDIParent = NewModuleProject()
        OpenEditor(mdi)
        Dim m As ITELDATOR = mdi.pluginMOD
        ' Analog input X1 wired straight to analog output Y1 on MAIN.
        Dim x1 As ITELDATOR.PartsInfo = MakePart(1, ITELDATOR.TypePartsInfo.TypeInput, "PNO_X1", 0, {})
        Dim y1 As ITELDATOR.PartsInfo = MakePart(2, ITELDATOR.TypePartsInfo.TypeOutput, "PNO_Y1", 1, {1})
        ' Y1's only input is part 1, X1, so the text is one load and one store.
        Dim text As String = m.CreateTextProgram(m.SheetInfos, {x1, y1}, mdi.SystemData.USE_COMP_VER)
        Check(text.Replace(vbLf, ";") = "LD X1;ST Y1;END;", "text: " & text.Replace(vbLf, ";"))
        Dim existError As Boolean = False
        ' existError is passed by reference and set when the compiler reports errors, which are
        ' then listed from _CompileErrList.
        mdi.TextProgramDataCompileCheck({text}, False, existError, IGARVOVEX.ProgramKind.Moduleprogram, mdi.SystemData.USE_COMP_VER)
        Check(Not existError, "compiles: " & String.Join("|", mdi._CompileErrList.Select(Function(e) e.ErrKey & " " & e.ErrLineNo)))
        ' The expected codes are those given in the message, at indices 0 and 1 of the host's
        ' opcode and operand arrays.
        Check(mdi._CompArray.OpeCode(0) = 1 AndAlso mdi._CompArray.Operand(0) = 1 AndAlso mdi._CompArray.OpeCode(1) = 2 AndAlso mdi._CompArray.Operand(1) = 11,
              "LD X1 = 01/1, ST Y1 = 02/11")
        Done(mdi)
    End Sub

    Public Sub TestPartsConvertToTextByTheirOrderNotTheirPlaceInTheList()
        Dim mdi As MDIParent = NewModuleProject()
        OpenEditor(mdi)
        Dim m As ITELDATOR = mdi.pluginMOD
        ' X1 drives Y1 (order 2) and Y2 (order 1); Y1 comes first in the list.
        Dim x1 As ITELDATOR.PartsInfo = MakePart(1, ITELDATOR.TypePartsInfo.TypeInput, "PNO_X1", 0, {})
        Dim y1 As ITELDATOR.PartsInfo = MakePart(2, ITELDATOR.TypePartsInfo.TypeOutput, "PNO_Y1", 2, {1})
        Dim y2 As ITELDATOR.PartsInfo = MakePart(3, ITELDATOR.TypePartsInfo.TypeOutput, "PNO_Y2", 1, {1})
        ' Y1 is listed before Y2, but Y2 has the lower Order, so its store comes first. X1 is
        ' loaded again for each output that reads it.
        Dim text As String = m.CreateTextProgram(m.SheetInfos, {x1, y1, y2}, mdi.SystemData.USE_COMP_VER)
        Check(text.Replace(vbLf, ";") = "LD X1;ST Y2;LD X1;ST Y1;END;", "text: " & text.Replace(vbLf, ";"))
        Done(mdi)
    End Sub

    ''' <summary>File ▸ Save parts ▸ (the menu) → confirm → comment → the host's save dialog → the host writes the file.</summary>
    Private Shared Sub SaveParts(ed As Form, menuName As String, file As String)
        ' The three answers meet the confirm prompt, the comment window and the host's file
        ' chooser, in that order.
        Dialogs.Answer(Press(DialogResult.Yes), Comment("PV1 plus"), ChooseFile(file))
        Menu(ed, menuName).PerformClick()
        Application.DoEvents()
        ' The file must exist at the chosen path once the menu click has returned and messages
        ' have been pumped.
        Check(IO.File.Exists(file), "parts file written by the host: " & file & " dialogs " & String.Join("|", Dialogs.Captions))
    End Sub

    ''' <summary>An answer for the parts comment window: the comment typed, OK.</summary>
    Private Shared Function Comment(text As String) As Action(Of Form)
        ' The returned action fills in the comment window that it is given and confirms it, so it
        ' can sit in an answer queue.
        Return Sub(f)
                   Ctl(f, "TextBox1").Text = text
                   CType(Ctl(f, "OK_Button"), Button).PerformClick()
               End Sub
    End Function

    ''' <summary>The parts window's node of a file (its Tag is the file's comment), the folders read again.</summary>
    Private Shared Function PartsNode(mdi As MDIParent, file As String) As TreeNode
        Dim pw As Object = Field(mdi.pluginMOD, "_PartsWindow")
        Dim tv As TreeView = CType(Field(pw, "TreeView1"), TreeView)
        ' The parts window rereads its folders here, so a file written moments ago is listed
        ' without waiting for its folder watcher.
        CallOn(pw, "LoadPartsFile")   ' as its folder watcher does
        Dim node As TreeNode = Nothing
        ' The walker is declared as a variable first so the lambda can call itself for child
        ' nodes. It matches by file name only and does not stop, so the last match found wins.
        Dim walk As Action(Of TreeNodeCollection) = Sub(ns)
                                                        For Each n As TreeNode In ns
                                                            If n.Text = IO.Path.GetFileName(file) Then node = n
                                                            walk(n.Nodes)
                                                        Next
                                                    End Sub
        walk(tv.Nodes)
        Check(node IsNot Nothing, "the parts window lists the file")
        Return node
    End Function

    ''' <summary>Parts window: click the file → the host reads it → preview → use it, with the answers given.</summary>
    Private Shared Sub UseParts(mdi As MDIParent, file As String, ParamArray answers As Action(Of Form)())
        ' The node is found before the answers are queued, since PartsNode itself does not answer
        ' any prompts.
        Dim node As TreeNode = PartsNode(mdi, file)
        Dialogs.Answer(answers)
        ' The tree's node click handler is called with a left single click at (0,0), the event a
        ' mouse click on the node raises.
        CallOn(Field(mdi.pluginMOD, "_PartsWindow"), "TreeView1_NodeMouseClick", node.TreeView, New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
        Application.DoEvents()
        ' The parts file is deleted here, so callers do not remove it themselves.
        IO.File.Delete(file)
    End Sub

    Public Sub TestPartsFileCommentChangedFromPartsWindowIsWrittenToTheFile()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        PlaceAndWire(mdi, ed)
        ' The file goes under the host's parts path in the Page folder, named "pc" plus six hex
        ' digits of a GUID with a .ppg extension.
        Dim file As String = IO.Path.Combine(CType(mdi, IYSS_Host).PartsPath, "Page", "pc" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".ppg")
        SaveParts(ed, "MenuBAR_File_SaveParts_Page", file)
        Dim node As TreeNode = PartsNode(mdi, file)
        ' The tree node's Tag carries the comment read from the file.
        Check(CStr(node.Tag) = "PV1 plus", "the parts window shows the file's comment: " & CStr(node.Tag))
        ' The node is selected first, as a user would do before choosing the comment change item.
        node.TreeView.SelectedNode = node
        Dialogs.Answer(Comment("PV1 renamed"))
        CType(Field(Field(mdi.pluginMOD, "_PartsWindow"), "PartsCommentChangeToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
        ' PartsNode rereads the folders, so this Tag is the comment as written to the file, not
        ' the one in memory.
        Dim changed As String = CStr(PartsNode(mdi, file).Tag)
        Check(changed = "PV1 renamed", "the changed comment is in the file: " & changed & " dialogs " & String.Join("|", Dialogs.Captions))
        IO.File.Delete(file)
        Done(mdi)
    End Sub

    Public Sub TestPageSavedAsPartsFileIsUsedWithNewNumbers()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        PlaceAndWire(mdi, ed)
        Dim ip As IYSS_Host = mdi
        Dim file As String = IO.Path.Combine(ip.PartsPath, "Page", "pv" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".ppg")
        SaveParts(ed, "MenuBAR_File_SaveParts_Page", file)
        ' The answers meet the use confirmation, then the preview and a following dialog, both
        ' with OK.
        UseParts(mdi, file, Press(DialogResult.Yes), Press(DialogResult.OK), Press(DialogResult.OK))
        Dim parts() As ITELDATOR.PartsInfo = mdi.pluginMOD.PartsInfos
        ' The three placed parts plus three from the file give six.
        Check(parts.Length = 6, "three parts added: " & parts.Length & " dialogs " & String.Join("|", Dialogs.Captions))
        Check(parts.Select(Function(p) p.PartsID).Distinct().Count() = 6, "the added parts got new numbers")
        ' The used page lands on a second page, index 1, while the originals stay on page index 0.
        ' This is how the two ADDs and the two PV1s are told apart.
        Dim added As ITELDATOR.PartsInfo = parts.First(Function(p) p.KeyName = "ADD" AndAlso p.PageIndex = 1)
        Dim pv As ITELDATOR.PartsInfo = parts.First(Function(p) p.KeyName = "PNO_PV1" AndAlso p.PageIndex = 1)
        ' The added ADD must read the added PV1 by its new number, not the old one.
        Check(added.PartsIDIn(0) = pv.PartsID, "links follow the new numbers")
        Done(mdi)
    End Sub

    Public Sub TestPageCallingTwoSubsUsedBesideSubOneKeepsEachSubApart()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        Dim sheets As TabControl = CType(Field(ed, "Program_Sheets"), TabControl)
        ' A MAIN page calling SUB 1 (ADD on it) and SUB 2 (ABS on it), saved as a page parts file with both sheets.
        Dialogs.Answer()
        ' Each call module creates its sheet, so SUB 1 and SUB 2 exist before the jumps.
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("SUB@1"), New Point(300, 200))
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("SUB@2"), New Point(600, 400))
        ClickOn(Ctl(PartControl(ed, Part(mdi, "SUB@1").PartsID), "Jump_Button"))
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("ADD"), New Point(300, 200))
        ' The jump buttons sit on MAIN, so its tab is selected again before the second jump.
        sheets.SelectedIndex = 0
        Application.DoEvents()
        ClickOn(Ctl(PartControl(ed, Part(mdi, "SUB@2").PartsID), "Jump_Button"))
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("ABS"), New Point(300, 200))
        sheets.SelectedIndex = 0
        Application.DoEvents()
        Dim file As String = IO.Path.Combine(CType(mdi, IYSS_Host).PartsPath, "Page", "ps" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".ppg")
        SaveParts(ed, "MenuBAR_File_SaveParts_Page", file)
        ' The first project is closed but the parts file is kept for the second project.
        Done(mdi)
        ' Another program that has only SUB 1 uses the page: its SUB 1 and SUB 2 become SUB 2 and SUB 3, each with its own parts.
        mdi = NewModuleProject()
        ed = OpenEditor(mdi)
        Dialogs.Answer()
        ' The new program already has SUB 1, so the page's SUB 1 and SUB 2 must be renumbered when
        ' it is used.
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("SUB@1"), New Point(300, 200))
        ' Four answers are needed here, one more than for a page without sheets.
        UseParts(mdi, file, Press(DialogResult.Yes), Press(DialogResult.OK), Press(DialogResult.OK), Press(DialogResult.OK))
        Dim parts() As ITELDATOR.PartsInfo = mdi.pluginMOD.PartsInfos
        ' This gives each part with the key as its sheet type and number, for example "TypeSUB2",
        ' joined with commas, so a duplicate ADD would show up as a second entry.
        Dim where As Func(Of String, String) = Function(k) String.Join(",", parts.Where(Function(p) p.KeyName = k).Select(Function(p) p.SheetType.ToString() & p.SheetNO))
        Check(where("ADD") = "TypeSUB2" AndAlso where("ABS") = "TypeSUB3", "ADD on SUB 2 and ABS on SUB 3: " & where("ADD") & " / " & where("ABS") & " dialogs " & String.Join("|", Dialogs.Captions))
        ' The call keys on the used page are sorted, so their order in the array does not matter.
        Dim calls As String = String.Join(",", parts.Where(Function(p) p.PageIndex = 1 AndAlso p.KeyName.StartsWith("SUB@")).Select(Function(p) p.KeyName).OrderBy(Function(k) k))
        Check(calls = "SUB@2,SUB@3", "the used page calls SUB 2 and SUB 3: " & calls)
        Done(mdi)
    End Sub

    Public Sub TestProgramPartsFileReplacesTheWholeProgram()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        PlaceAndWire(mdi, ed)
        Dim ip As IYSS_Host = mdi
        Dim file As String = IO.Path.Combine(ip.PartsPath, "Program", "pr" & Guid.NewGuid().ToString("N").Substring(0, 6) & ".ppr")
        SaveParts(ed, "MenuBAR_File_SaveParts_AllProgram", file)
        ' This lists the parts by PartsID as the key, "<" and the input ids, for example
        ' "ADD<1/-1", so the comparison covers both parts and links.
        Dim links As Func(Of String) = Function() String.Join(",", mdi.pluginMOD.PartsInfos.OrderBy(Function(p) p.PartsID).Select(Function(p) p.KeyName & "<" & String.Join("/", p.PartsIDIn)))
        Dim saved As String = links()
        ' Another module on the page, then the saved program used from the parts window: it replaces the whole program.
        DropOn(ed, ip.GetModuleInfo("ABS"), New Point(600, 400))
        Check(mdi.pluginMOD.PartsInfos.Length = 4, "a fourth part placed")
        UseParts(mdi, file, Press(DialogResult.Yes))
        Check(links() = saved, "the program is the saved one: " & links() & " (saved " & saved & ") dialogs " & String.Join("|", Dialogs.Captions))
        Dim page As Control = CType(Field(Field(ed, "Program_Page"), "Page_Panel1"), Control)
        ' Controls named "line" are the page's wires and connectors; the rest are parts, named by
        ' PartsID.
        Dim shown As String = String.Join(",", page.Controls.Cast(Of Control)().Where(Function(c) c.Name <> "line").Select(Function(c) c.Name))
        ' The expected names are listed in the panel's control order, not sorted.
        Check(shown = "3,2,1", "the editor's page shows the three parts: " & shown)
        Done(mdi)
    End Sub

    Public Sub TestNewProgramAsksThenEmptiesTheProgramAndAsksTheControlFunction()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        PlaceAndWire(mdi, ed)
        ' With No, the program must stay as it is, three parts.
        Dialogs.Answer(Press(DialogResult.No))
        Menu(ed, "NewProgramToolStripMenuItem").PerformClick()
        Check(mdi.pluginMOD.PartsInfos.Length = 3, "No keeps the program")
        Dialogs.Answer(Press(DialogResult.Yes))
        Menu(ed, "NewProgramToolStripMenuItem").PerformClick()
        Application.DoEvents()
        Dim left() As ITELDATOR.PartsInfo = mdi.pluginMOD.PartsInfos
        ' After Yes, the editor's part array may be Nothing or empty.
        Check(left Is Nothing OrElse left.Length = 0, "Yes empties the editor's program")
        ' The host's project is reset as well: it is flagged as a new program and holds no module
        ' parts.
        Check(mdi.m_YSS_Data.NewProgram AndAlso mdi.m_YSS_Data.Module_PartsInfo Is Nothing, "and the project's module program")
        Check(Child(mdi, "ControlerModeForm") IsNot Nothing, "the control function is asked again")
        Done(mdi)
    End Sub

    Public Sub TestCorrectPartsLocationMovesPartIntoItsPanel()
        Dim mdi As MDIParent = NewModuleProject()
        OpenEditor(mdi)
        ' The module starts left of the panel and far below it, with a size of 120×80, so both x
        ' and y must be corrected.
        Dim outside As ITELDATOR.PartsInfo = MakePart(1, ITELDATOR.TypePartsInfo.TypeModule, "ADD", 1, {-1, -1})
        outside.Location = New Point(-40, 99999)
        outside.Size = New Size(120, 80)
        Dim inside As ITELDATOR.PartsInfo = MakePart(2, ITELDATOR.TypePartsInfo.TypeInput, "PNO_PV1", 0, {})
        Dim moved As Boolean = False
        ' The corrected parts come back in the order they were passed, and moved is passed by
        ' reference.
        Dim r() As ITELDATOR.PartsInfo = mdi.pluginMOD.CorrectPartsLocation({outside, inside}, mdi.pluginMOD.SheetInfos, moved)
        Check(moved, "reported as moved")
        ' The bottom bound allows for the part's height: 1500 − 80 = 1420 is the lowest top edge
        ' that keeps the module inside.
        Check(r(0).Location.X >= 0 AndAlso r(0).Location.Y <= 1500 - 80, "module moved inside the module area: " & r(0).Location.ToString())
        ' MakePart(2, …) placed this part at (40, 20), inside the panel, so it must keep that
        ' place.
        Check(r(1).Location = inside.Location, "a part inside stays")
        Done(mdi)
    End Sub

    ' ---- control block diagram, editing parts, sheets and pages, views ----

    Public Sub TestControlBlockDiagramShowsTheChosenControlFunction()
        Dim mdi As MDIParent = NewModuleProject()
        ' RadioButton3 picks the control function whose diagram has the two tabs checked below.
        Dim ed As Form = OpenEditor(mdi, "RadioButton3")
        Dialogs.Answer()
        Menu(ed, "MenuBAR_View_ControlBlockWindow").PerformClick()
        Application.DoEvents()
        Dim cb As Form = Child(mdi, "ControlBlockForm")
        Check(cb IsNot Nothing, "View ▸ control block diagram opens its window")
        ' The window is activated as a user would bring it forward before its tabs are read.
        cb.Activate()
        Application.DoEvents()
        Dim tabs As TabControl = CType(Ctl(cb, "TabControl1"), TabControl)
        Check(tabs.TabCount = 2, "cascade control: output and cascade tabs, " & tabs.TabCount)
        ' The second tab, the cascade one, is selected, and its image must be drawn.
        tabs.SelectedIndex = 1
        Application.DoEvents()
        Check(CType(Ctl(cb, "PictureBox1"), PictureBox).Image IsNot Nothing, "the block image is shown; dialogs " & String.Join("|", Dialogs.Captions))
        Dim ld As TreeView = CType(Ctl(cb, "TreeViewLD"), TreeView)
        Check(ld.Nodes.Count > 0, "the control block list is filled")
        Done(mdi)
    End Sub

    Private Shared Function Sheet(mdi As MDIParent, type As ITELDATOR.TypeSheet, no As Integer) As ITELDATOR.SheetInfo
        ' Gives Nothing when no sheet of that type and number exists, so a later .SubName or
        ' .Title on the result fails.
        Return mdi.pluginMOD.SheetInfos.FirstOrDefault(Function(x) x.SheetType = type AndAlso x.SheetNo = no)
    End Function

    ''' <summary>The sheet type and number of the editor's shown sheet tab.</summary>
    Private Shared Function ShownSheet(ed As Form) As String
        ' The sheet tab carries SheetType and SheetNo fields. The enum text and the number
        ' together give, for example, "TypeSUB5".
        Dim tab As Object = CType(Field(ed, "Program_Sheets"), TabControl).SelectedTab
        Return Field(tab, "SheetType").ToString() & Field(tab, "SheetNo").ToString()
    End Function

    Public Sub TestSheetsPagesFollowLinksOrderChangeAndSearch()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        Dim ip As IYSS_Host = mdi
        Dim SUBt As ITELDATOR.TypeSheet = ITELDATOR.TypeSheet.TypeSUB
        ' Edit ▸ Add sheet ▸ SUB: number 5, subname Calc.
        Dialogs.Answer(Sub(f)
                           Ctl(f, "Input_SheetNumber").Text = "5"
                           Ctl(f, "Input_SeetSubName").Text = "Calc"
                           CType(Ctl(f, "Button_OK"), Button).PerformClick()
                       End Sub)
        Menu(ed, "MenuBAR_Edit_AddSheet_Sub").PerformClick()
        Application.DoEvents()
        Check(Sheet(mdi, SUBt, 5).SubName = "Calc", "sheet SUB 5 named Calc added; dialogs " & String.Join("|", Dialogs.Captions))
        Check(ShownSheet(ed) = "TypeSUB5", "the new sheet is shown: " & ShownSheet(ed))
        ' Pages: add a page, title it, put a module on it; insert a page before it; delete the inserted page.
        Dim pages As TabControl = CType(Field(ed, "Program_Pages"), TabControl)
        Menu(ed, "MenuBAR_Edit_AddPage").PerformClick()
        Application.DoEvents()
        Check(pages.TabCount = 2 AndAlso pages.SelectedIndex = 1, "page 2 added and shown")
        Dim title As TextBox = CType(Field(ed, "TitleBAR"), TextBox)
        ' OnDoubleClick is protected, so it is invoked by reflection. The title box is
        ' double-clicked before and after the text is set, and the sheet must then hold the text
        ' as Title(1) for page index 1.
        Dim dbl As MethodInfo = GetType(Control).GetMethod("OnDoubleClick", Any)
        dbl.Invoke(title, New Object() {EventArgs.Empty})
        title.Text = "Limits"
        dbl.Invoke(title, New Object() {EventArgs.Empty})
        Application.DoEvents()
        Check(Sheet(mdi, SUBt, 5).Title(1) = "Limits", "the page title is kept: " & String.Join(",", Sheet(mdi, SUBt, 5).Title))
        DropOn(ed, ip.GetModuleInfo("ABS"), New Point(300, 200))
        Check(Part(mdi, "ABS").PageIndex = 1, "ABS on page 2")
        pages.SelectedIndex = 0
        Application.DoEvents()
        ' A page is inserted while page index 0 is shown. The later pages shift up by one: the
        ' "Limits" title moves from index 1 to 2, and ABS's PageIndex from 1 to 2.
        Menu(ed, "MenuBAR_Edit_InsPage").PerformClick()
        Application.DoEvents()
        Check(pages.TabCount = 3 AndAlso Sheet(mdi, SUBt, 5).Title(2) = "Limits" AndAlso Part(mdi, "ABS").PageIndex = 2, "a page inserted before: titles " & String.Join(",", Sheet(mdi, SUBt, 5).Title) & ", ABS on " & Part(mdi, "ABS").PageIndex)
        pages.SelectedIndex = 0
        Application.DoEvents()
        ' Deleting the shown page index 0 shifts them back, to title index 1 and ABS on page index
        ' 1.
        Menu(ed, "MenuBAR_Edit_DeletePage").PerformClick()
        Application.DoEvents()
        Check(pages.TabCount = 2 AndAlso Sheet(mdi, SUBt, 5).Title(1) = "Limits" AndAlso Part(mdi, "ABS").PageIndex = 1, "the inserted page deleted: titles " & String.Join(",", Sheet(mdi, SUBt, 5).Title))
        ' Edit ▸ SUB ▸ Subnames (SelectSubprogram): rename 5, name 7 (a new sheet), then delete sheet 7.
        Dialogs.Answer(Sub(f)
                           ' Grid row index is the sheet number minus one, so rows 4 and 6 are SUB
                           ' 5 and SUB 7, and cell 1 holds the subname. Naming 7 creates that
                           ' sheet. Closing the form ends the dialog.
                           Dim grid As DataGridView = CType(Ctl(f, "DataGridView1"), DataGridView)
                           grid.Rows(4).Cells(1).Value = "Calc2"
                           grid.Rows(6).Cells(1).Value = "Lim"
                           f.Close()
                       End Sub)
        Menu(ed, "MenuBAR_Edit_SUB_SetSubName").PerformClick()
        Application.DoEvents()
        Check(Sheet(mdi, SUBt, 5).SubName = "Calc2" AndAlso Sheet(mdi, SUBt, 7).SubName = "Lim", "subnames set: " & String.Join(",", mdi.pluginMOD.SheetInfos.Select(Function(x) x.SheetType.ToString() & x.SheetNo & "=" & x.SubName)))
        Check(ShownSheet(ed) = "TypeSUB7", "the named sheet is shown: " & ShownSheet(ed))
        ' The shown sheet is the one just named, SUB 7, so that is the one deleted.
        Menu(ed, "MenuBAR_Edit_DeleteSheet").PerformClick()
        Application.DoEvents()
        Check(Not mdi.pluginMOD.SheetInfos.Any(Function(x) x.SheetType = SUBt AndAlso x.SheetNo = 7), "sheet SUB 7 deleted")
        ' On MAIN: a call of SUB 5 and an ADD; the call's jump button shows sheet SUB 5.
        CType(Field(ed, "Program_Sheets"), TabControl).SelectedIndex = 0
        Application.DoEvents()
        Dialogs.Answer()
        DropOn(ed, ip.GetModuleInfo("SUB@5"), New Point(300, 200))
        DropOn(ed, ip.GetModuleInfo("ADD"), New Point(600, 400))
        ClickOn(Ctl(PartControl(ed, Part(mdi, "SUB@5").PartsID), "Jump_Button"))
        Check(ShownSheet(ed) = "TypeSUB5", "the jump shows the called sheet: " & ShownSheet(ed))
        ' Edit ▸ Order change on MAIN: ADD dragged onto the first row, Yes.
        CType(Field(ed, "Program_Sheets"), TabControl).SelectedIndex = 0
        Application.DoEvents()
        ' Lists the MAIN parts' keys by their Order, so the result shows the execution order.
        Dim mainOrder As Func(Of String) = Function() String.Join(",", mdi.pluginMOD.PartsInfos.Where(Function(p) p.SheetType = ITELDATOR.TypeSheet.TypeMAIN).OrderBy(Function(p) p.Order).Select(Function(p) p.KeyName))
        Check(mainOrder() = "SUB@5,ADD", "order as placed: " & mainOrder())
        Dialogs.Answer(Sub(f)
                           ' The work is posted with BeginInvoke, so it runs once the order form's
                           ' modal loop is pumping. Dropping ADD on a point 5 and 2 px inside the
                           ' first row's bounds moves it first. The form is then closed, and the
                           ' queued Yes meets the confirmation.
                           f.BeginInvoke(New MethodInvoker(Sub()
                                                               Dim lv As ListView = CType(Ctl(f, "PartsOrderList"), ListView)
                                                               Dim dragged As ListViewItem = lv.Items.Cast(Of ListViewItem)().First(Function(i) i.SubItems(1).Text = "ADD")
                                                               dragged.Selected = True
                                                               Dim at As Point = lv.PointToScreen(New Point(lv.Items(0).Bounds.X + 5, lv.Items(0).Bounds.Y + 2))
                                                               CallOn(f, "PartsOrderList_DragDrop", lv, New DragEventArgs(New DataObject(dragged), 0, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move))
                                                               f.Close()
                                                           End Sub))
                       End Sub, Press(DialogResult.Yes))
        Menu(ed, "MenuBAR_Edit_OrderChange").PerformClick()
        Application.DoEvents()
        Check(mainOrder() = "ADD,SUB@5", "order changed: " & mainOrder() & " dialogs " & String.Join("|", Dialogs.Captions))
        ' Edit ▸ Find: the module name ABS is found on SUB 5 and a click on the row shows it selected.
        CType(Field(ed, "Program_Sheets"), TabControl).SelectedIndex = 0
        Application.DoEvents()
        Menu(ed, "MenuBAR_Edit_Find").PerformClick()
        Application.DoEvents()
        ' The search form is not modal, so it is found among the open forms by its type name.
        Dim search As Form = Application.OpenForms.Cast(Of Form)().First(Function(f) f.GetType().Name = "Search")
        ' The first condition is chosen and both the MAIN and SUB boxes are ticked, so ABS on SUB
        ' 5 is in reach.
        CType(Ctl(search, "ComboBoxCondition"), ComboBox).SelectedIndex = 0
        Ctl(search, "TextBoxCondition").Text = "ABS"
        For Each box As String In {"CheckBoxMain", "CheckBoxSub"}
            CType(Ctl(search, box), CheckBox).Checked = True
        Next
        CType(Ctl(search, "ButtonFind"), Button).PerformClick()
        Dim found As ListView = CType(Ctl(search, "ListView1"), ListView)
        Check(found.Items.Count = 1, "one part found: " & found.Items.Count)
        found.Items(0).Selected = True
        ' A click on the list, with the row selected, shows the part's sheet and page.
        ClickOn(found)
        ' ABS was placed on page index 1 of SUB 5, after the page insert and delete left it there.
        Check(ShownSheet(ed) = "TypeSUB5" AndAlso pages.SelectedIndex = 1, "the found part's sheet and page are shown: " & ShownSheet(ed) & " " & pages.SelectedIndex)
        Check(CBool(Field(PartControl(ed, Part(mdi, "ABS").PartsID), "Focused")), "the found part is selected")
        search.Close()
        ' A wire across pages of MAIN: NOT on page 1 → SQT on an added page 2; page 2's connector button shows page 1 with NOT selected.
        CType(Field(ed, "Program_Sheets"), TabControl).SelectedIndex = 0
        Application.DoEvents()
        Menu(ed, "MenuBAR_Edit_AddPage").PerformClick()
        Application.DoEvents()
        DropOn(ed, ip.GetModuleInfo("SQT"), New Point(300, 200))
        pages.SelectedIndex = 0
        Application.DoEvents()
        DropOn(ed, ip.GetModuleInfo("NOT"), New Point(300, 700))
        Dim notId As Integer = Part(mdi, "NOT").PartsID
        ' The wire is started on page 1 and finished after switching pages, so the pending start
        ' must survive the page change.
        ClickOn(Ctl(PartControl(ed, notId), "Output_LinkLabel"))
        pages.SelectedIndex = 1
        Application.DoEvents()
        ClickOn(Ctl(PartControl(ed, Part(mdi, "SQT").PartsID), "Input1_LinkLabel"))
        Check(Part(mdi, "SQT").PartsIDIn(0) = notId, "SQT on page 2 wired from NOT on page 1")
        ' On page 2 the connector to the other page is a Button named "line", among the page's
        ' wire controls.
        Dim connector As Button = CType(Field(Field(ed, "Program_Page"), "Page_Panel1"), Control).Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Name = "line")
        Check(connector IsNot Nothing, "page 2 shows a page connector")
        connector.PerformClick()
        Application.DoEvents()
        Check(pages.SelectedIndex = 0 AndAlso CBool(Field(PartControl(ed, notId), "Focused")), "the connector shows page 1 with NOT selected: page " & pages.SelectedIndex)
        Done(mdi)
    End Sub

    Public Sub TestOrderChangeDropOfTheSelectionOntoItselfMovesNothing()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        Dialogs.Answer()
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("ADD"), New Point(300, 200))
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("ABS"), New Point(600, 400))
        ' Edit ▸ Order change: both rows selected, the last one (ABS) dropped back onto itself; a question would be answered Yes.
        Dim failure As Exception = Nothing
        Dialogs.Answer(Sub(f)
                           f.BeginInvoke(New MethodInvoker(Sub()
                                                               Dim lv As ListView = CType(Ctl(f, "PartsOrderList"), ListView)
                                                               For Each item As ListViewItem In lv.Items
                                                                   item.Selected = True
                                                               Next
                                                               ' The last row is both part of the selection and the
                                                               ' drop target.
                                                               Dim dragged As ListViewItem = lv.Items(lv.Items.Count - 1)
                                                               Dim at As Point = lv.PointToScreen(New Point(dragged.Bounds.X + 5, dragged.Bounds.Y + 2))
                                                               Try
                                                                   CallOn(f, "PartsOrderList_DragDrop", lv, New DragEventArgs(New DataObject(dragged), 0, at.X, at.Y, DragDropEffects.Move, DragDropEffects.Move))
                                                               Catch ex As Exception
                                                                   failure = ex
                                                               End Try
                                                               f.Close()
                                                           End Sub))
                       End Sub, Press(DialogResult.Yes))
        Menu(ed, "MenuBAR_Edit_OrderChange").PerformClick()
        Application.DoEvents()
        ' GetBaseException unwraps the reflection wrapper that CallOn's invoke may add, to show
        ' the handler's own message.
        Check(failure Is Nothing, "the drop does not fail: " & If(failure Is Nothing, "", failure.GetBaseException().Message))
        Dim order As String = String.Join(",", mdi.pluginMOD.PartsInfos.OrderBy(Function(p) p.Order).Select(Function(p) p.KeyName))
        ' Only one dialog may have been seen, the order form itself, so the queued Yes must be
        ' left unused and the order unchanged.
        Check(Dialogs.Captions.Count = 1 AndAlso order = "ADD,ABS", "no move is asked about or made: " & order & " dialogs " & String.Join("|", Dialogs.Captions))
        Done(mdi)
    End Sub

    ''' <summary>A mouse button pressed or released (handler name) at a point of the editor's page, the pointer there.</summary>
    Private Shared Sub PanelMouse(ed As Form, handler As String, at As Point)
        Dim page As Object = Field(ed, "Program_Page")
        Dim panel As Control = CType(Field(page, "Page_Panel1"), Control)
        ' Same scroll as for drops: the point sits about 200 px below the view's top, with
        ' negative scrolls clamped to 0.
        CType(panel.Parent, ScrollableControl).AutoScrollPosition = New Point(0, Math.Max(0, at.Y - 200))
        Application.DoEvents()
        Cursor.Position = panel.PointToScreen(at)
        ' The left button with one click at the panel point, with the panel as sender, is passed
        ' to the named handler.
        CallOn(page, handler, panel, New MouseEventArgs(MouseButtons.Left, 1, at.X, at.Y, 0))
        Application.DoEvents()
    End Sub

    ''' <summary>A part's context menu item chosen, as a right click on the part (its WM_CONTEXTMENU) and a click on the item do.</summary>
    Private Shared Sub PartMenu(ed As Form, part As Control, item As String)
        Dim page As Object = Field(ed, "Program_Page")
        ' The point is 5 px inside the part's corner, in screen coordinates.
        Dim at As Point = part.PointToScreen(New Point(5, 5))
        ' WM_CONTEXTMENU carries the screen point packed as y in the high 16 bits and x in the low
        ' 16 bits. For example, (100, 50) gives (50 << 16) Or 100 = 3276900.
        Dim args As Object() = {Message.Create(part.Handle, &H7B, part.Handle, New IntPtr((at.Y << 16) Or at.X))}
        ' WndProc is protected, so the message is delivered by reflection, as a right click would
        ' deliver it.
        GetType(Control).GetMethod("WndProc", Any).Invoke(part, args)
        Application.DoEvents()
        CType(Field(page, item), ToolStripMenuItem).PerformClick()
        ' The shortcut menu is closed after the click, so it is not still open for the next
        ' PartMenu.
        CType(Field(page, "ShortCutMenu"), ContextMenuStrip).Close()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Drags a part on the editor's page by the offset, as the mouse does: the part's MouseMove with the left button
    ''' starts the program's drag; while Mono's drag loop runs (it runs no timers but does run invoked calls), the drop
    ''' reaches the page at the new pointer position and the left button is released (WM_LBUTTONUP), which ends the loop.
    ''' </summary>
    Private Shared Sub DragPart(ed As Form, part As Control, by As Size)
        Dim page As Object = Field(ed, "Program_Page")
        Dim panel As Control = CType(Field(page, "Page_Panel1"), Control)
        ' Scrolls by the part's own top, so the part and its target point are on screen.
        CType(panel.Parent, ScrollableControl).AutoScrollPosition = New Point(0, Math.Max(0, part.Top - 200))
        Application.DoEvents()
        ' The pointer starts at (10, 10) inside the part, the same point as the MouseMove event
        ' below.
        Cursor.Position = part.PointToScreen(New Point(10, 10))
        Dim drop As MethodInvoker = Sub()
                                        ' The new pointer is the start plus the offset. With (100,
                                        ' 60) it is (110, 70) in the part's coordinates, converted
                                        ' while the part is still at its old place.
                                        Cursor.Position = part.PointToScreen(New Point(10 + by.Width, 10 + by.Height))
                                        Dim e As New DragEventArgs(New DataObject(part), 0, Cursor.Position.X, Cursor.Position.Y, DragDropEffects.Move Or DragDropEffects.Link, DragDropEffects.Move)
                                        CallOn(page, "_Panel_DragOver", panel, e)
                                        CallOn(page, "_Panel_DragDrop", panel, e)
                                        Dim xplat As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.XplatUI")
                                        Dim msg As Type = GetType(Control).Assembly.GetType("System.Windows.Forms.Msg")
                                        ' The overload is chosen by its exact parameter types,
                                        ' with the internal Msg enum value built from &H202
                                        ' through Enum.ToObject. Posting rather than sending puts
                                        ' the button release in the queue that the drag loop
                                        ' reads.
                                        xplat.GetMethod("PostMessage", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public, Nothing, {GetType(IntPtr), msg, GetType(IntPtr), GetType(IntPtr)}, Nothing).
                                            Invoke(Nothing, New Object() {part.Handle, [Enum].ToObject(msg, &H202), IntPtr.Zero, IntPtr.Zero})
                                    End Sub
        ' The MouseMove below does not return until the drag loop ends, so the drop has to be
        ' started from another thread. It waits 300 ms so the loop is running, then marshals the
        ' drop onto the UI thread. A background thread does not keep the process alive if it is
        ' still waiting.
        Dim th As New Threading.Thread(Sub()
                                           Threading.Thread.Sleep(300)
                                           part.BeginInvoke(drop)
                                       End Sub) With {.IsBackground = True}
        th.Start()
        CallOn(page, "_Object_MouseMove", part, New MouseEventArgs(MouseButtons.Left, 0, 10, 10, 0))
        ' By the time MouseMove returns, the thread has only queued the drop, so Join returns at
        ' once. DoEvents then handles any messages the move left.
        th.Join()
        Application.DoEvents()
    End Sub

    Public Sub TestMoveSelectCopyPasteDeleteCommentHighlightAndOutputType()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        PlaceAndWire(mdi, ed)
        Dim original As ITELDATOR.PartsInfo = Part(mdi, "ADD")
        ' Reads the part control's Focused field, which is how a part shows that it is selected.
        Dim focused As Func(Of Integer, Boolean) = Function(id) CBool(Field(PartControl(ed, id), "Focused"))
        ' A click selects ADD; the host's Edit ▸ Copy and Edit ▸ Paste add a selected copy with a new number.
        ClickOn(PartControl(ed, original.PartsID))
        Check(focused(original.PartsID), "a click selects the part")
        ' The host's own Copy and Paste items are used, so the selection in the editor must reach
        ' the host's edit commands.
        CType(Field(mdi, "CopyToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        CType(Field(mdi, "PasteToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
        Dim adds() As ITELDATOR.PartsInfo = mdi.pluginMOD.PartsInfos.Where(Function(p) p.KeyName = "ADD").ToArray()
        Check(adds.Length = 2 AndAlso adds(0).PartsID <> adds(1).PartsID, "pasted a copy with its own number: " & adds.Length)
        Dim copy As ITELDATOR.PartsInfo = adds.First(Function(p) p.PartsID <> original.PartsID)
        Check(focused(copy.PartsID) AndAlso Not focused(original.PartsID), "the pasted copy is the selection")
        ' The editor's Edit ▸ Delete, OK: the copy goes, the wired original stays.
        Dialogs.Answer(Press(DialogResult.OK))
        Menu(ed, "MenuBAR_Edit_Del").PerformClick()
        Application.DoEvents()
        adds = mdi.pluginMOD.PartsInfos.Where(Function(p) p.KeyName = "ADD").ToArray()
        ' The original still has PV1 as its first input, so deleting the copy must not touch the
        ' original's links.
        Check(adds.Length = 1 AndAlso adds(0).PartsID = original.PartsID AndAlso adds(0).PartsIDIn(0) = Part(mdi, "PNO_PV1").PartsID, "the copy deleted, the original kept with its link")
        ' Move: ADD dragged 100 right and 60 down keeps its links.
        Dim before As Point = Part(mdi, "ADD").Location
        DragPart(ed, PartControl(ed, original.PartsID), New Size(100, 60))
        Dim moved As ITELDATOR.PartsInfo = Part(mdi, "ADD")
        ' The new location must be exactly the old one plus the drag offset, with no snapping.
        Check(moved.Location = before + New Size(100, 60), "ADD moved: " & before.ToString() & " → " & moved.Location.ToString())
        Check(moved.PartsIDIn(0) = Part(mdi, "PNO_PV1").PartsID AndAlso Part(mdi, "PNO_MV1").PartsIDIn(0) = moved.PartsID, "the moved part keeps its links")
        ' Comment: the toolbar's Comment, a click on the page, text typed, a click elsewhere.
        CType(Field(ed, "ToolBAR_Comment"), ToolStripButton).PerformClick()
        ' After the toolbar's Comment, a press on the page places a comment part at that point.
        PanelMouse(ed, "_Panel_MouseDown", New Point(600, 700))
        Dim comment As ITELDATOR.PartsInfo = mdi.pluginMOD.PartsInfos.FirstOrDefault(Function(p) p.PartsType = ITELDATOR.TypePartsInfo.TypeComment)
        Check(comment.PartsType = ITELDATOR.TypePartsInfo.TypeComment, "a comment part is placed")
        Ctl(PartControl(ed, comment.PartsID), "Input_Area").Text = "tank level"
        ' Clicking elsewhere, press and release, ends the text editing, and only then is the typed
        ' text expected in the part's Data.
        PanelMouse(ed, "_Panel_MouseDown", New Point(900, 1000))
        PanelMouse(ed, "_Panel_MouseUp", New Point(900, 1000))
        comment = mdi.pluginMOD.PartsInfos.First(Function(p) p.PartsType = ITELDATOR.TypePartsInfo.TypeComment)
        Check(comment.Data = "tank level", "the comment's text is kept: " & comment.Data)
        ' Highlight PV1's wires (context menu): its wire is drawn in colour, ADD → MV1 stays black.
        PartMenu(ed, PartControl(ed, Part(mdi, "PNO_PV1").PartsID), "ShortCutMenu_Bring")
        Dim lines As List(Of Control) = CType(Field(Field(ed, "Program_Page"), "Page_Panel1"), Control).Controls.Cast(Of Control)().Where(Function(c) c.Name = "line").ToList()
        Check(lines.Any(Function(l) l.BackColor <> Color.Black) AndAlso lines.Any(Function(l) l.BackColor = Color.Black), "PV1's wire highlighted, the other not: " & String.Join(",", lines.Select(Function(l) l.BackColor.Name)))
        ' Change output type (context menu of MV1): an enable-switch output, then back.
        PartMenu(ed, PartControl(ed, Part(mdi, "PNO_MV1").PartsID), "ShortCutMenu_ChangeENRegister")
        Check(Part(mdi, "PNO_MV1").PartsType = ITELDATOR.TypePartsInfo.TypeOutputEN, "MV1 becomes an enable-switch output: " & Part(mdi, "PNO_MV1").PartsType.ToString())
        PartMenu(ed, PartControl(ed, Part(mdi, "PNO_MV1").PartsID), "ShortCutMenu_ChangeRegister")
        Check(Part(mdi, "PNO_MV1").PartsType = ITELDATOR.TypePartsInfo.TypeOutput AndAlso Part(mdi, "PNO_MV1").PartsIDIn(0) = original.PartsID, "and back, still wired to ADD")
        Done(mdi)
    End Sub

    Public Sub TestZoomSplitAndHostSubWindows()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        DropOn(ed, CType(mdi, IYSS_Host).GetModuleInfo("ADD"), New Point(300, 200))
        Dim add As Control = PartControl(ed, Part(mdi, "ADD").PartsID)
        ' The size at 100% is the reference for the checks below.
        Dim full As Size = add.Size
        Menu(ed, "MenuBAR_View_Zoom_50").PerformClick()
        Application.DoEvents()
        ' At 50%, a 120×80 part should be about 60×40. Integer division halves the full size and 2
        ' px of rounding is allowed.
        add = PartControl(ed, Part(mdi, "ADD").PartsID)   ' the parts are drawn again at the new scale
        Check(Math.Abs(add.Width - full.Width \ 2) <= 2 AndAlso Math.Abs(add.Height - full.Height \ 2) <= 2, "zoom 50%: " & add.Size.ToString() & " from " & full.ToString())
        Check(CStr(CType(Field(ed, "ToolBAR_Zoom"), ToolStripComboBox).SelectedItem).StartsWith("50"), "the zoom box shows 50%")
        Menu(ed, "MenuBAR_View_Zoom_100").PerformClick()
        Application.DoEvents()
        add = PartControl(ed, Part(mdi, "ADD").PartsID)
        Check(add.Size = full, "zoom 100% restores the size: " & add.Size.ToString())
        ' Split view: the second panel shows the same page.
        Dim page As SplitContainer = CType(Field(ed, "Program_Page"), SplitContainer)
        Menu(ed, "MenuBAR_Windows_SplitVertical").PerformClick()
        Application.DoEvents()
        Check(Not page.Panel2Collapsed AndAlso page.Orientation = Orientation.Vertical, "split left and right")
        Dim panel2 As Control = CType(Field(page, "Page_Panel2"), Control)
        ' The second view must hold a child with the same name, that is, the same PartsID as the
        ' part on the first view.
        Check(panel2.Controls.ContainsKey(add.Name), "the second view shows the module")
        Menu(ed, "MenuBAR_Windows_SplitHorizontal").PerformClick()
        Application.DoEvents()
        Check(Not page.Panel2Collapsed AndAlso page.Orientation = Orientation.Horizontal, "split top and bottom")
        Menu(ed, "MenuBAR_Windows_SplitNone").PerformClick()
        Application.DoEvents()
        Check(page.Panel2Collapsed, "no split")
        ' View ▸ Module window / Parts window / Register window hide and show the host's sub-windows.
        Dim host As IYSS_Host = mdi
        For Each w As KeyValuePair(Of String, IYSS_Host.TypeSubWindow) In {New KeyValuePair(Of String, IYSS_Host.TypeSubWindow)("MenuBAR_View_ModuleWindow", IYSS_Host.TypeSubWindow.ModuleWindow),
                                                                              New KeyValuePair(Of String, IYSS_Host.TypeSubWindow)("MenuBAR_View_PartsWindow", IYSS_Host.TypeSubWindow.PartsWindow),
                                                                              New KeyValuePair(Of String, IYSS_Host.TypeSubWindow)("MenuBAR_View_RegisterWindow", IYSS_Host.TypeSubWindow.RegisterWindow)}
            Dim item As ToolStripMenuItem = Menu(ed, w.Key)
            Dim was As Boolean = host.VisibleWindow(w.Value)
            item.Checked = was   ' as the editor's activation shows it
            ' Each item is clicked twice, so the host ends with its windows as they were.
            item.PerformClick()
            Application.DoEvents()
            Check(host.VisibleWindow(w.Value) = Not was, w.Key & " toggles the host's window")
            item.PerformClick()
            Application.DoEvents()
            Check(host.VisibleWindow(w.Value) = was, w.Key & " again restores it")
        Next
        Done(mdi)
    End Sub

    ' ---- a module program downloaded, then the module monitor against the device stand-in ----

    ''' <summary>Opens a Communication menu item as the mouse does.</summary>
    Private Shared Function Clicks(item As ToolStripMenuItem) As Action
        Return Sub()
                   ' The owner menu is opened first, so the item is clicked from an open drop-down
                   ' as a mouse would, and closed afterwards. This assumes the item sits in a
                   ' drop-down of a menu item.
                   CType(item.OwnerItem, ToolStripMenuItem).ShowDropDown()
                   item.PerformClick()
                   CType(item.OwnerItem, ToolStripMenuItem).HideDropDown()
               End Sub
    End Function

    ''' <summary>Runs a job that opens the modal communication form, answering what opens meanwhile: the form gets Exec once
    ''' connected (unless done already holds) and is closed when done holds (or after 30 s); message boxes are answered
    ''' Yes/OK and their texts kept in msgs.</summary>
    Private Shared Sub CommJob(job As Action, msgs As List(Of String), done As Func(Of Boolean))
        ' Each form is handled once, the first time it is seen visible. Later ticks skip it even
        ' if it stays open.
        Dim seen As New HashSet(Of Form)
        ' A Windows Forms timer ticks on the UI thread, so it keeps running while job's modal form
        ' pumps messages.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                                   If Not f.Visible OrElse Not seen.Add(f) Then Continue For
                                   If TypeOf f Is CommunicationForm Then
                                       Dim cf As CommunicationForm = CType(f, CommunicationForm)
                                       ' The Exec click and the waits are posted, so the tick
                                       ' handler returns at once. Exec is clicked only when it is
                                       ' enabled within 10 s and done does not yet hold. The form
                                       ' is then closed if it is still up once done holds or 30 s
                                       ' pass.
                                       cf.BeginInvoke(New MethodInvoker(Sub()
                                                                            If Not done() AndAlso Pump(Function() cf.ButtonExec.Enabled, 10) Then cf.ButtonExec.PerformClick()
                                                                            Pump(Function() cf.IsDisposed OrElse Not cf.Visible OrElse done(), 30)
                                                                            If Not cf.IsDisposed AndAlso cf.Visible Then cf.Close()
                                                                        End Sub))
                                   ElseIf f.GetType().Name = "MessageBoxForm" Then
                                       msgs.Add(MessageText(f))
                                       ' Setting DialogResult closes a modal form. Yes is chosen
                                       ' when the box has a Yes button and OK otherwise, and the
                                       ' text is kept first.
                                       f.DialogResult = If(f.Controls.OfType(Of Button).Any(Function(b) b.DialogResult = DialogResult.Yes), DialogResult.Yes, DialogResult.OK)
                                   End If
                               Next
                           End Sub
        Dialogs.Reset()
        t.Start()
        job()
        ' Messages are pumped for another 0.3 s after job returns, so forms shown at its end are
        ' still answered before the timer is disposed.
        Pump(Function() False, 0.3)
        t.Dispose()
    End Sub

    Public Sub TestModuleMonitorShowsDeviceValueAndWritesInput()
        ' The device object is given start settings as name=value strings. Every check below reads
        ' its registers or its replies.
        Dim dev As New DeviceStandIn("PNO_ETRWR=0", "PNO_COMP_VER=R2.01.01", "PNO_CTL_1700=0", "PNO_RSDISP=1")
        Dim mdi As MDIParent = NewModuleProject()
        Try
            ' Nothing is downloaded until the main window's communication workers are running.
            Check(PoolCaughtUp(60), "the main window's communication workers run")
            ' A module program X1 → ADD → Y1, kept by the host and downloaded to the stopped device.
            mdi.m_YSS_Data.Module_PartsInfo = {MakePart(1, ITELDATOR.TypePartsInfo.TypeInput, "PNO_X1", 0, {}), MakePart(2, ITELDATOR.TypePartsInfo.TypeModule, "ADD", 1, {1, 1}),
                                               MakePart(3, ITELDATOR.TypePartsInfo.TypeOutput, "PNO_Y1", 2, {2})}
            mdi.m_YSS_Data.Module_PartsInfo(1).Location = New Point(20, 200)
            mdi.m_YSS_Data.Module_PartsInfo(2).Location = New Point(20, 1600)
            ' One MAIN sheet with a single empty page title is enough for the host to download the
            ' program.
            mdi.m_YSS_Data.Module_SheetInfo = {New ITELDATOR.SheetInfo With {.SheetType = ITELDATOR.TypeSheet.TypeMAIN, .SheetNo = 1, .Title = {""}}}
            mdi.m_YSS_Data.SystemData.UserProgramName = "MODMON"
            ' The device port is part of the file name, so runs on different ports do not share a
            ' file.
            mdi.FilePath = IO.Path.Combine(IO.Path.GetTempPath(), "modmon" & dev.Port & ".xip")
            Dim msgs As New List(Of String)
            Dim success As String = Global.VELNORIA.My.Resources.MSG_DOWNLOAD_SUCCESS
            ' The job counts as done once the success message has been seen, so the communication
            ' form is closed after it.
            CommJob(Clicks(mdi.UserProgramDownloadToolStripMenuItem), msgs, Function() msgs.Contains(success))
            Check(msgs.Contains(success), "downloaded: " & String.Join("|", msgs))
            ' Flow test (TEST2, through PNO_RSCOMM), a value on X1 (a float register) and on ADD's output MM001: Module monitor opens read-only with them.
            dev.SetReg(403, 3)
            ' The float's four bytes are stored as an Int32, so the register holds the bit pattern
            ' of 0.1234F and X1 is expected to show "0.1234".
            dev.SetReg(521, BitConverter.ToInt32(BitConverter.GetBytes(0.1234F), 0))
            dev.SetReg(601, 123)
            ' done never holds, so Exec is clicked and the form is closed only when it closes
            ' itself or after 30 s.
            CommJob(Clicks(mdi.ModuleMonitorToolStripMenuItem), msgs, Function() False)
            Dim mon As Form = CType(Field(mdi.pluginMOD, "_MonitorForm"), Form)
            Check(mon IsNot Nothing, "the monitor opens: " & String.Join("|", msgs))
            Dim x1 As Control = PartControl(mon, 1)
            ' The monitor updates its values over time, so the checks wait up to 10 s for the
            ' shown text.
            Check(Pump(Function() CStr(Field(x1, "StrValue")) = "0.1234", 10), "X1 shows the device's value: " & CStr(Field(x1, "StrValue")))
            Dim addOut As Control = Ctl(PartControl(mon, 2), "Output_Label")
            ' The register set to 123 above is expected to appear as "12.3" on ADD's output label.
            Check(Pump(Function() addOut.Text = "12.3", 10), "ADD's output shows the device's MM001: " & addOut.Text)
            ' Double-click X1 → DataSetWindow → 0.25 is written to the device.
            Dim written As Func(Of Boolean) = Function() BitConverter.ToSingle(BitConverter.GetBytes(dev.Reg(521)), 0) = 0.25F
            ' The answer types 0.25 and confirms. A posted call then waits up to 5 s for the
            ' device to hold it before closing the window.
            Dialogs.Answer(Sub(f)
                               Ctl(f, "TextBoxData").Text = "0.25"
                               CType(Ctl(f, "Button1"), Button).PerformClick()
                               f.BeginInvoke(New MethodInvoker(Sub()
                                                                   Pump(written, 5)
                                                                   f.Close()
                                                               End Sub))
                           End Sub)
            ' The monitor's double-click handler is called by name with X1's control as sender, as
            ' a double-click on X1 raises it.
            CallOn(mon, "Program_Page_YSInputDoubleClick", x1, EventArgs.Empty)
            Check(written(), "DataSetWindow wrote X1")
            ' Closing a monitor opened outside RUN shows the communication form again (to set the status); it is closed.
            CommJob(AddressOf mon.Close, msgs, Function() True)
            Check(mon.IsDisposed AndAlso Not mdi.pluginMOD.IsMonitorRun, "the monitor closes: " & String.Join("|", msgs))
        Finally
            ' The device is stopped and the main window closed even when a Check above failed.
            dev.Stop()
            Done(mdi)
        End Try
    End Sub

End Class
