Imports System.IO
Imports VELNORIA
Imports YSSAddin

''' <summary>The main window's remaining menus (Help, Debug, Edit, View, Window), the register window and
''' the main window's keyboard and child-activation events, each driven from the configuration tool.</summary>
Public Class MenuTests

    ' ---- helpers -------------------------------------------------------------------------------------------------

    ''' <summary>File ▸ New, then OK on the System data screen: a new project of the stand-in parameter table.</summary>
    Private Shared Function NewProject() As MDIParent
        Dim mdi As MDIParent = Host.Configuration()
        Dialogs.Answer()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        ' File ▸ New opens the System data screen as an MDI child. First throws if no such screen
        ' opened, so a failed New shows up here and not in a later check.
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().First()
        Dialogs.Answer()
        ' Pressing OK on the System data screen creates the project that the tests built on
        ' NewProject then edit, such as its SystemData and the File window's folders.
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()
        Return mdi
    End Function

    ''' <summary>Raises a protected On* event method as Windows would (key press on the main window, mouse on the bar).</summary>
    Private Shared Sub Raise(target As Control, method As String, e As EventArgs)
        ' GetMethod asks for a non-public instance method whose single parameter is the runtime
        ' type of e, so inherited protected members such as Control.OnKeyDown are found. If none
        ' matches, GetMethod returns Nothing and the Invoke call throws NullReferenceException.
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing,
                                   New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    ''' <summary>
    ''' Calls OnKeyDown on the form itself, so the key reaches the main window whichever control has
    ''' focus.
    ''' </summary>
    Private Shared Sub KeyDown(mdi As MDIParent, keys As Keys)
        Raise(mdi, "OnKeyDown", New KeyEventArgs(keys))
    End Sub

    Private Shared Sub ClickMenuBar(mdi As MDIParent, button As MouseButtons)
        ' The mouse-up point is 5 pixels in from the bar's right edge and 5 down from its top,
        ' with one click and no wheel delta. The message loop then runs so that any form the click
        ' opens gets handled before the caller's next check.
        Raise(mdi.MenuStrip, "OnMouseUp", New MouseEventArgs(button, 1, mdi.MenuStrip.Width - 5, 5, 0))
        Application.DoEvents()
    End Sub

    ''' <summary>Ctrl+Alt+Shift held (the last key down is Shift with the other two held).</summary>
    Private Const DebugKeys As Keys = Keys.ShiftKey Or Keys.Shift Or Keys.Control Or Keys.Alt

    ''' <summary>
    ''' Builds an answer for a queued dialog. The cast throws InvalidCastException if some form
    ''' other than the password box gets this answer.
    ''' </summary>
    Private Shared Function TypePassword(text As String) As Action(Of Form)
        Return Sub(f)
                   Dim pw As PasswordForm = CType(f, PasswordForm)
                   pw.TextBoxPassword.Text = text
                   ' After the answering tick has returned, so a message box the click opens is answered in turn.
                   pw.BeginInvoke(New Action(AddressOf pw.OK_Button.PerformClick))
               End Sub
    End Function

    ''' <summary>
    ''' The order matters: the three keys must be down before the right click, and the answer is
    ''' queued before the click because the click is what opens the password box.
    ''' </summary>
    Private Shared Sub UnlockDebugMenu(mdi As MDIParent)
        KeyDown(mdi, DebugKeys)
        Dialogs.Answer(TypePassword(Global.VELNORIA.My.Resources.PASS_DEBUGMENU))
        ClickMenuBar(mdi, MouseButtons.Right)
    End Sub

    ''' <summary>
    ''' Searches depth-first, down through the drop-down items of every menu item, so it also finds
    ''' items merged in from an MDI child's menu. It returns Nothing when no item has the name, and
    ''' the cast throws if the named item is not a menu item.
    ''' </summary>
    Private Shared Function FindItem(items As ToolStripItemCollection, name As String) As ToolStripMenuItem
        For Each it As ToolStripItem In items
            If it.Name = name Then Return CType(it, ToolStripMenuItem)
            If TypeOf it Is ToolStripMenuItem Then
                Dim found As ToolStripMenuItem = FindItem(CType(it, ToolStripMenuItem).DropDownItems, name)
                If found IsNot Nothing Then Return found
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Flattens the tree in pre-order, each node before its descendants. For a root with children A
    ''' (holding A1) and B, the list is root, A, A1, B.
    ''' </summary>
    Private Shared Function AllNodes(nodes As TreeNodeCollection) As List(Of TreeNode)
        Dim list As New List(Of TreeNode)
        For Each n As TreeNode In nodes
            list.Add(n)
            list.AddRange(AllNodes(n.Nodes))
        Next
        Return list
    End Function

    ''' <summary>Clicks the File window's node of that text, as the user opens an editor.</summary>
    Private Shared Sub OpenFromFileWindow(mdi As MDIParent, nodeText As String)
        Dim tree As TreeView = mdi._filewindow.TreeView1
        ' First throws when no node has this text. If two nodes share the text, the one earlier in
        ' pre-order is used.
        Dim node As TreeNode = AllNodes(tree.Nodes).First(Function(n) n.Text = nodeText)
        ' Raises the node click with the left button, one click, at point 0,0, the same path a
        ' user's click on the node takes.
        Raise(tree, "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Left, 1, 0, 0))
        Application.DoEvents()
    End Sub

    Private Shared Sub OpenEventEditor(mdi As MDIParent)
        OpenFromFileWindow(mdi, Global.VELNORIA.My.Resources.FOLDER_EVENT)
    End Sub

    Private Shared Sub OpenParameterEditor(mdi As MDIParent)
        OpenFromFileWindow(mdi, Global.VELNORIA.My.Resources.FOLDER_PARAMETERSET)
    End Sub

    ''' <summary>Closes the edited event editor answering No to its save question (the next main window starts clean).</summary>
    Private Shared Sub CloseEditorDiscarding(editor As Form)
        ' The answer is queued before Close, because Close asks its save question before it
        ' returns.
        Dialogs.Answer(Dialogs.Press(DialogResult.No))
        editor.Close()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Includes c itself as well as every nested control, in pre-order.
    ''' </summary>
    Private Shared Function RichBoxes(c As Control) As List(Of RichTextBox)
        Dim list As New List(Of RichTextBox)
        If TypeOf c Is RichTextBox Then list.Add(CType(c, RichTextBox))
        For Each child As Control In c.Controls
            list.AddRange(RichBoxes(child))
        Next
        Return list
    End Function

    ' ---- Help ▸ About, toolbar Help -------------------------------------------------------------------------

    Public Sub TestHelpAboutListsProgramAndEveryAddinWithVersion()
        Dim mdi As MDIParent = Host.Configuration()
        Dim rows As New List(Of String())
        ' The handler clears rows first, so if the box shows again only its last contents are
        ' kept. It then closes the box so PerformClick can return.
        Dim read As Action(Of Form) = Sub(f)
                                          rows.Clear()
                                          ' Each row keeps its sub-item texts in column order. The
                                          ' checks below read column 0 as the file name, column 1
                                          ' as the version and column 2 as the description.
                                          For Each it As ListViewItem In CType(f, AboutBox1).ListViewInfo.Items
                                              rows.Add(it.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(s) s.Text).ToArray())
                                          Next
                                          f.Close()
                                      End Sub
        Dialogs.Answer(read)
        mdi.AboutToolStripMenuItem.PerformClick()

        ' Only the .dll files directly in the addins folder next to the executable are counted.
        Dim addins As String() = Directory.GetFiles(Path.Combine(Application.StartupPath, "addins"), "*.dll")
        ' The box must hold exactly one row for the program plus one per add-in. With three DLLs
        ' it must hold 4 rows, and with no DLLs the check fails outright.
        Check(addins.Length > 0 AndAlso rows.Count = 1 + addins.Length, "About has the program row and one row per add-in: " & rows.Count)
        Check(rows(0)(0) = Global.VELNORIA.My.Application.Info.AssemblyName & ".exe", "first row is the program")
        For Each dll As String In addins
            Dim v As Version = Reflection.AssemblyName.GetAssemblyName(dll).Version
            Dim row As String() = rows.FirstOrDefault(Function(r) r(0) = Path.GetFileName(dll))
            Check(row IsNot Nothing, "About lists " & Path.GetFileName(dll))
            Check(row(1) = v.Major & "." & v.Minor.ToString("00") & "." & v.Build.ToString("00"), Path.GetFileName(dll) & " version " & row(1))
            Check(row(2) <> "", Path.GetFileName(dll) & " has a description")
        Next

        ' The toolbar's Help button opens the same box again. The box is kept and shown again, so it is closed here by
        ' a timer of its own (Dialogs answers each form once).
        Dim shownAgain As Boolean = False
        ' A Windows Forms timer ticks on the UI thread through the message loop that runs while
        ' the box is up, so PerformClick below returns only after a tick has closed the box.
        Using closer As New Timer With {.Interval = 50}
            AddHandler closer.Tick, Sub()
                                        ' Only a visible box counts, so a kept but hidden instance
                                        ' is passed over until the toolbar shows it.
                                        Dim box As AboutBox1 = Application.OpenForms.OfType(Of AboutBox1)().FirstOrDefault(Function(f) f.Visible)
                                        If box Is Nothing Then Exit Sub
                                        ' The timer stops before it closes the box, so no later
                                        ' tick closes the box again or sets the flag twice.
                                        closer.Stop()
                                        shownAgain = True
                                        box.Close()
                                    End Sub
            closer.Start()
            mdi.HelpToolStripButton.PerformClick()
        End Using
        Check(shownAgain, "toolbar Help shows About")
    End Sub

    ' ---- Help ▸ Release information --------------------------------------------------------------------------

    Public Sub TestHelpReleaseInfoShowsRevisionTextOfProjectParameterVersion()
        Dim mdi As MDIParent = NewProject()
        ' This check ties the project to the table file read below. If it fails, the expected
        ' revision text comes from a file the project does not use.
        Check(mdi.SystemData.USE_PARA_VER = "R2.01.01", "project uses parameter table R2.01.01")
        Dim shown As String = Nothing
        Dialogs.Answer(Sub(f)
                           shown = CType(f, ReleaseInfo).TextBoxReleaseInfo.Text
                           f.Close()
                       End Sub)
        mdi.ReleaseInfoToolStripMenuItem.PerformClick()

        ' The revision rows (R) of the parameter table R2.01.01, each on its own line.
        Dim expected As String = String.Concat(File.ReadAllLines(Path.Combine(Application.StartupPath, "Table", "YSPAR020101.txt")) _
            .Where(Function(l) l.StartsWith("R" & vbTab)).Select(Function(l) l.Substring(2) & vbCrLf))
        ' The expected text is each line starting with "R" and a tab, with those 2 characters
        ' dropped and CRLF added. The line "R<tab>first" becomes "first" plus CRLF. If the table
        ' has no such lines, the expected text is empty.
        Check(expected <> "", "the table has revision rows")
        ' The whole text is compared exactly, trailing CRLF included, so a lost or reordered
        ' revision row fails.
        Check(shown = expected, "Release information shows the table's revision text: [" & shown & "]")
    End Sub

    ' ---- Help ▸ Table list -----------------------------------------------------------------------------------

    Public Sub TestHelpTableListListsTableFilesWithSizeAndIcon()
        Dim mdi As MDIParent = Host.Configuration()
        Dim rows As New Dictionary(Of String, String)
        Dim icons As Integer = -1
        Dialogs.Answer(Sub(f)
                           Dim tl As TableList = CType(f, TableList)
                           For Each it As ListViewItem In tl.ListViewTableInfo.Items
                               ' Rows are keyed by file name in column 0, mapped to the size text
                               ' in column 1. A repeated name overwrites the earlier row, so the
                               ' count check below would fail.
                               rows(it.SubItems(0).Text) = it.SubItems(1).Text
                           Next
                           icons = tl.ImageList1.Images.Count
                           f.Close()
                       End Sub)
        mdi.TableListToolStripMenuItem.PerformClick()

        ' GetFiles lists only the top level of Table, without subfolders, which is the set the
        ' list must match.
        Dim files As String() = Directory.GetFiles(Path.Combine(Application.StartupPath, "Table"))
        Check(files.Length > 0 AndAlso rows.Count = files.Length, "one row per file in Table/: " & rows.Count & " of " & files.Length)
        Check(icons = files.Length, "one icon per row")
        For Each f As String In files
            ' Size in units of 1000 bytes, rounded; anything under 500 bytes shows as 1 KB.
            Dim kb As Long = CLng(New FileInfo(f).Length / 1000)
            ' CLng rounds half to even. 1500 bytes gives 1.5, which shows as 2 KB. 2500 bytes also
            ' gives 2 KB. 499 or 500 bytes rounds to 0 and is raised here to 1 KB.
            If kb = 0 Then kb = 1
            Check(rows.ContainsKey(Path.GetFileName(f)) AndAlso rows(Path.GetFileName(f)) = kb & " KB",
                  Path.GetFileName(f) & " listed with " & kb & " KB")
        Next
    End Sub

    ' ---- Debug menu unlock (Ctrl+Alt+Shift on the main window, right click on the menu bar, password) -

    Public Sub TestDebugMenuUnlocksOnlyWithKeysRightClickAndPassword()
        Dim mdi As MDIParent = Host.Configuration()
        Check(Not mdi.DebugToolStripMenuItem.Visible AndAlso Not mdi.DebugMode, "Debug menu hidden at start")

        ' The answer is queued first. The three attempts below must leave it unused, and only the
        ' last sequence may take it.
        Dialogs.Answer(TypePassword(Global.VELNORIA.My.Resources.PASS_DEBUGMENU))
        ' Without the three keys, and with a left click, no password is asked (the queued answer stays unused).
        ClickMenuBar(mdi, MouseButtons.Right)
        KeyDown(mdi, DebugKeys)
        ' The keys are held but the click is a left click, so again there must be no prompt.
        ClickMenuBar(mdi, MouseButtons.Left)
        ' Releasing into another key press ends debug mode again.
        KeyDown(mdi, Keys.A)
        ClickMenuBar(mdi, MouseButtons.Right)
        ' AllAnswered is still false, which means the queued password answer is still waiting.
        Check(Not Dialogs.AllAnswered AndAlso Not mdi.DebugToolStripMenuItem.Visible, "no password asked without Ctrl+Alt+Shift and a right click")

        KeyDown(mdi, DebugKeys)
        ClickMenuBar(mdi, MouseButtons.Right)
        ' Keys and then a right click use up the queued answer, and exactly one dialog caption is
        ' recorded.
        Check(Dialogs.AllAnswered AndAlso Dialogs.Captions.Count = 1, "password asked once")
        Check(mdi.DebugToolStripMenuItem.Visible AndAlso mdi.DebugMode, "the debug password shows the Debug menu")
    End Sub

    Public Sub TestWrongOrCancelledDebugPasswordKeepsMenuHidden()
        Dim mdi As MDIParent = Host.Configuration()
        KeyDown(mdi, DebugKeys)
        ' A wrong password: the password box reports the error and closes with Cancel.
        Dim shown As New List(Of Form)
        ' Two answers in order. The first types the password with an extra character and presses
        ' OK. The second gets the error message the password box then shows and closes it with OK.
        Dialogs.Answer(Sub(f)
                           shown.Add(f)
                           TypePassword(Global.VELNORIA.My.Resources.PASS_DEBUGMENU & "x")(f)
                       End Sub,
                       Sub(f)
                           shown.Add(f)
                           f.DialogResult = DialogResult.OK
                       End Sub)
        ClickMenuBar(mdi, MouseButtons.Right)
        ' Two captions recorded means the password box and its error message both appeared, in
        ' that order.
        Check(Dialogs.AllAnswered AndAlso Dialogs.Captions.Count = 2, "wrong password reported: " & String.Join("|", Dialogs.Captions))
        Check(Not mdi.DebugToolStripMenuItem.Visible, "a wrong password leaves the Debug menu hidden")
        ' Mono: a message box owned by a form that is left to the finalizer crashes the process at exit; dispose both now.
        shown(1).Dispose()
        shown(0).Dispose()

        ' The right password with Cancel pressed.
        Dialogs.Answer(Sub(f)
                           ' The correct password is typed, but Cancel is pressed instead of OK,
                           ' so the menu must stay hidden.
                           CType(f, PasswordForm).TextBoxPassword.Text = Global.VELNORIA.My.Resources.PASS_DEBUGMENU
                           CType(f, PasswordForm).Cancel_Button.PerformClick()
                       End Sub)
        ClickMenuBar(mdi, MouseButtons.Right)
        Check(Dialogs.AllAnswered AndAlso Not mdi.DebugToolStripMenuItem.Visible, "Cancel leaves the Debug menu hidden")
    End Sub

    ' ---- Debug menu items ----------------------------------------------------------------------------------

    Public Sub TestDebugPasswordCancelAndHiddenModulesFollowProjectData()
        Dim mdi As MDIParent = NewProject()
        UnlockDebugMenu(mdi)
        ' A ToolStripItem reports Visible as false while its drop-down is closed, so the drop-down
        ' is opened before the items are checked.
        mdi.DebugToolStripMenuItem.ShowDropDown()
        Application.DoEvents()
        Check(mdi.PasswordToolStripMenuItem.Visible AndAlso mdi.SecretModuleToolStripMenuItem.Visible AndAlso
              mdi.SecretRegisterToolStripMenuItem.Visible, "configuration tool shows the password and hidden-item entries")
        mdi.DebugToolStripMenuItem.HideDropDown()

        ' Each click toggles the item's check mark and the matching main-window property, and both
        ' must agree.
        mdi.PasswordToolStripMenuItem.PerformClick()
        Check(mdi.PasswordToolStripMenuItem.Checked AndAlso mdi.DebugPasswordCancel, "Password cancels the file passwords")
        mdi.SecretModuleToolStripMenuItem.PerformClick()
        Check(mdi.SecretModuleToolStripMenuItem.Checked AndAlso mdi.DebugModule, "Hidden modules on for the module editor")

        ' The check marks are reloaded from the project data each time the menu opens.
        mdi.m_YSS_Data.DebugModule = False
        ' Opening the menu again reloads the check marks from m_YSS_Data. The module mark clears
        ' because its data was just set to False, and the password mark stays checked because its
        ' data was left alone.
        mdi.DebugToolStripMenuItem.ShowDropDown()
        Application.DoEvents()
        Check(Not mdi.SecretModuleToolStripMenuItem.Checked AndAlso mdi.PasswordToolStripMenuItem.Checked, "menu follows the project data")
        mdi.DebugToolStripMenuItem.HideDropDown()
    End Sub

    Public Sub TestDebugOtherRomTypesAreOneChoice()
        Dim mdi As MDIParent = Host.Configuration()
        UnlockDebugMenu(mdi)
        ' The three ROM-type items act as one choice, with at most one checked at a time.
        mdi.SLMCToolStripMenuItem.PerformClick()
        Check(mdi.SLMCToolStripMenuItem.Checked, "SLMC chosen")
        mdi.SCMSToolStripMenuItem.PerformClick()
        Check(mdi.SCMSToolStripMenuItem.Checked AndAlso Not mdi.SLMCToolStripMenuItem.Checked AndAlso Not mdi.SPLSToolStripMenuItem.Checked,
              "SCMS replaces SLMC")
        ' Clicking the checked type again clears all three, which the test reads as the SLPC
        ' default.
        mdi.SCMSToolStripMenuItem.PerformClick()
        Check(Not mdi.SCMSToolStripMenuItem.Checked AndAlso Not mdi.SLMCToolStripMenuItem.Checked AndAlso Not mdi.SPLSToolStripMenuItem.Checked,
              "clicking the chosen type again goes back to SLPC (none checked)")
    End Sub

    Public Sub TestDebugRomTypeIsTheOneTheYs80RomReadChecksAndPasses()
        Dim mdi As MDIParent = Host.Configuration()
        ' An SLMC-A image: header 0 0, ID 4 at 200, 4096 bytes (no SLPC ROM size).
        Dim rom(4095) As Byte
        rom(200) = 4
        ' The image is written to a file so the read command can be pointed at it through the file
        ' dialog.
        Dim file As String = Path.Combine(TempFolder(), "slmc.bin")
        IO.File.WriteAllBytes(file, rom)

        Dim texts As New List(Of String)
        ' Three answers in order: the file dialog picks the image, then two message boxes have
        ' their texts noted and are closed with OK.
        Dialogs.Answer(ChooseFile(file), Note(texts, DialogResult.OK), Note(texts, DialogResult.OK))
        mdi.YS80ROMReadToolStripMenuItem.PerformClick()
        Application.DoEvents()
        ' Exactly two messages are expected. The first is the type-error resource with @ROMTYPE@
        ' replaced by "SLPC ROM".
        Check(texts.Count = 2 AndAlso texts(0) = Replace(Global.VELNORIA.My.Resources.MSG_ROM_TYPE_ERR, "@ROMTYPE@", "SLPC ROM"),
              "without a debug ROM type the image is checked as an SLPC ROM and refused: " & String.Join(" / ", texts))

        UnlockDebugMenu(mdi)
        mdi.SLMCToolStripMenuItem.PerformClick()
        ' Starting at -1 means that if the version dialog never opens, shown cannot equal SLMCA.
        Dim shown As ITELDATEC.Rom_Type = CType(-1, ITELDATEC.Rom_Type)
        Dialogs.Answer(ChooseFile(file), Sub(f)
                                             shown = CType(f, SetUpVersion).RomType
                                             ' The close is posted with BeginInvoke so the answer
                                             ' returns before the dialog closes. The third queued
                                             ' answer then answers the next box.
                                             f.BeginInvoke(New Action(AddressOf f.Close))
                                         End Sub, Press(DialogResult.OK))
        mdi.YS80ROMReadToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Check(shown = ITELDATEC.Rom_Type.SLMCA, "Debug ▸ SLMC: the image passes as SLMC-A and the version dialog gets that type: " & shown.ToString())
        ' Clears any answers the read left unused, so they cannot answer forms in a later test.
        Dialogs.Reset()
    End Sub

    ' ---- register window -----------------------------------------------------------------------------------

    Public Sub TestRegisterWindowTreeHoldsMapClassesAndRegistersSorted()
        Dim mdi As MDIParent = NewProject()
        ' The register window does not exist until an editor asks the host for it.
        Check(mdi._registerwindow Is Nothing, "no register window before an editor asks for it")
        OpenEventEditor(mdi)          ' the event editor shows the register window through the host
        Application.DoEvents()
        Check(mdi._registerwindow IsNot Nothing AndAlso mdi.VisibleWindow(IYSS_Host.TypeSubWindow.RegisterWindow), "register window shown")

        Dim root As TreeNode = mdi._registerwindow.TreeView1.Nodes(0)
        ' The class map is taken for the project's parameter version, the same version the
        ' register tree was built from.
        Dim map As MDIParent.DregMapInfo() = mdi.GetDregMapInfo(mdi.SystemData.USE_PARA_VER, True)
        For Each m As MDIParent.DregMapInfo In map
            ' Each map entry's first class name must be a direct child of the root. A non-empty
            ' second name must be a child of that class node, and an empty second name means the
            ' entry has no sub-class.
            Dim cls As TreeNode = root.Nodes.Cast(Of TreeNode).FirstOrDefault(Function(n) n.Text = m.ClassName(0))
            Check(cls IsNot Nothing, "class " & m.ClassName(0))
            If m.ClassName(1) <> "" Then Check(cls.Nodes.Cast(Of TreeNode).Any(Function(n) n.Text = m.ClassName(1)), "class " & m.ClassName(0) & "/" & m.ClassName(1))
        Next

        ' Registers: those of a class with a monitor/event/program flag, not the debug-only ones; each under its class.
        Dim regs As List(Of TreeNode) = AllNodes(root.Nodes).Where(Function(n) n.Tag IsNot Nothing).ToList()
        Dim info As IYSS_Host.DRegisterInfo() = mdi.strDRegInfo
        ' A register is expected when nGroup1 is at least 0, it is not debug-only, and at least
        ' one of its four flags is "1". With FLG_Event "1" and FLG_Debug "0" a register is listed.
        ' With FLG_Debug "1" it is left out.
        Dim expected As List(Of Integer) = Enumerable.Range(0, info.Length).Where(Function(i) info(i).nGroup1 >= 0 AndAlso info(i).FLG_Debug <> "1" AndAlso
            (info(i).FLG_Monitor = "1" OrElse info(i).FLG_Event = "1" OrElse info(i).FLG_LDPRG = "1" OrElse info(i).FLG_STPRG = "1")).ToList()
        Check(expected.Count > 0 AndAlso regs.Count = expected.Count, "registers shown " & regs.Count & " of " & expected.Count)
        For Each n As TreeNode In regs
            ' A register node's Tag holds its index into strDRegInfo. Class nodes have no Tag, and
            ' that is how the two kinds are told apart.
            Dim d As IYSS_Host.DRegisterInfo = info(CInt(n.Tag))
            Check(expected.Contains(CInt(n.Tag)) AndAlso n.Text = d.sDRegMark AndAlso n.ToolTipText = d.sDRegName, "register " & n.Text)
            ' A register's class is the first map entry whose inclusive range from Reg_Start to
            ' Reg_End contains its number. First throws if no range covers it.
            Dim cls As MDIParent.DregMapInfo = map.First(Function(m) d.DRegNum >= m.Reg_Start AndAlso d.DRegNum <= m.Reg_End)
            Dim path As String = If(cls.ClassName(1) <> "", cls.ClassName(0) & "\" & cls.ClassName(1), cls.ClassName(0))
            ' The expected path is joined with a backslash, the default TreeView path separator.
            ' For a root text R, class A and sub-class B, the parent's FullPath must be "R\A\B".
            Check(n.Parent.FullPath = root.Text & "\" & path, n.Text & " under " & path & ", not " & n.Parent.FullPath)
            Check(n.ForeColor = Color.Black, n.Text & " drawn black")
        Next
        ' Sorted by D-register number within each class.
        For Each cls As TreeNode In AllNodes(root.Nodes).Where(Function(n) n.Tag Is Nothing)
            ' Only Tag-carrying children are compared, in tree order, against their ascending
            ' register numbers. Sub-class nodes in between are skipped.
            Dim nums As List(Of Integer) = cls.Nodes.Cast(Of TreeNode).Where(Function(n) n.Tag IsNot Nothing).Select(Function(n) info(CInt(n.Tag)).DRegNum).ToList()
            Check(nums.SequenceEqual(nums.OrderBy(Function(x) x)), cls.Text & " sorted by register number")
        Next

        ' An editor's View ▸ Register window hides and shows it through the host.
        OpenParameterEditor(mdi)
        Application.DoEvents()
        ' The editor's menu is merged into the main window's menu bar.
        Dim view As ToolStripMenuItem = FindItem(mdi.MenuStrip.Items, "MenuBAR_View_RegisterWindow")
        ' The item is checked because the event editor above already showed the register window.
        Check(view.Checked, "parameter editor's View ▸ Register window is checked")
        view.PerformClick()
        Application.DoEvents()
        Check(Not mdi.VisibleWindow(IYSS_Host.TypeSubWindow.RegisterWindow), "View ▸ Register window hides it")
        view.PerformClick()
        Application.DoEvents()
        Check(mdi.VisibleWindow(IYSS_Host.TypeSubWindow.RegisterWindow), "and shows it again")
    End Sub

    Public Sub TestDebugHiddenRegistersAddsDebugRegistersToRegisterWindow()
        Dim mdi As MDIParent = NewProject()
        OpenEventEditor(mdi)
        Application.DoEvents()
        Dim info As IYSS_Host.DRegisterInfo() = mdi.strDRegInfo
        ' Debug-only registers are counted with no condition on the monitor, event or program
        ' flags, so every debug register with nGroup1 of at least 0 must appear.
        Dim debugOnly As Integer = info.Where(Function(d) d.nGroup1 >= 0 AndAlso d.FLG_Debug = "1").Count()
        Check(debugOnly > 0, "the table has debug registers")
        ' The count of register nodes before the switch is the baseline for adding and removing
        ' debug registers.
        Dim before As Integer = AllNodes(mdi._registerwindow.TreeView1.Nodes).Where(Function(n) n.Tag IsNot Nothing).Count()

        UnlockDebugMenu(mdi)
        mdi.SecretRegisterToolStripMenuItem.PerformClick()
        Check(mdi.SecretRegisterToolStripMenuItem.Checked AndAlso mdi.DebugRegister, "Hidden registers on")
        Dim shown As List(Of TreeNode) = AllNodes(mdi._registerwindow.TreeView1.Nodes).Where(Function(n) n.Tag IsNot Nothing).ToList()
        Dim blue As List(Of TreeNode) = shown.Where(Function(n) info(CInt(n.Tag)).FLG_Debug = "1").ToList()
        ' The tree must grow by exactly the debug count, and the debug nodes must be exactly the
        ' added ones.
        Check(blue.Count = debugOnly AndAlso shown.Count = before + debugOnly, "debug registers added: " & blue.Count & " of " & debugOnly)
        Check(blue.All(Function(n) n.ForeColor = Color.Blue), "debug registers drawn blue")

        mdi.SecretRegisterToolStripMenuItem.PerformClick()
        ' A second click turns the option off, and the tree drops back to the baseline count.
        Check(AllNodes(mdi._registerwindow.TreeView1.Nodes).Where(Function(n) n.Tag IsNot Nothing).Count() = before, "Hidden registers off removes them")
    End Sub

    ' ---- Edit menu and toolbar ----------------------------------------------------------------------------

    Public Sub TestEditUndoRedoReachActiveEditorAndButtonsFollow()
        Dim mdi As MDIParent = NewProject()
        OpenEventEditor(mdi)
        Application.DoEvents()
        ' The first visible RichTextBox anywhere inside the active editor is the text the Edit
        ' commands are expected to act on.
        Dim rich As RichTextBox = RichBoxes(mdi.ActiveMdiChild).First(Function(r) r.Visible)
        ' Focus is set as a user typing would set it, before any edit is made.
        rich.Focus()
        Dim before As String = rich.Text
        Check(Not mdi.UndoToolStripDropDownButton.Enabled, "nothing to undo yet")
        ' Setting SelectedText inserts at the caret as one edit, which gives Undo a single step.
        rich.SelectedText = "ABC"
        Application.DoEvents()
        Check(rich.Text.Contains("ABC") AndAlso mdi.UndoToolStripDropDownButton.Enabled, "typing enables the Undo button")

        mdi.UndoToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Check(rich.Text = before, "Edit ▸ Undo undoes the typing in the event editor")
        ' After one undo there is nothing left to undo, so Undo turns off and Redo turns on.
        Check(Not mdi.UndoToolStripDropDownButton.Enabled AndAlso mdi.RedoToolStripDropDownButton.Enabled, "buttons: Undo off, Redo on")

        mdi.RedoToolStripDropDownButton.PerformClick()
        Application.DoEvents()
        Check(rich.Text.Contains("ABC"), "toolbar Redo redoes it")
        mdi.UndoToolStripDropDownButton.PerformClick()
        Application.DoEvents()
        Check(rich.Text = before, "toolbar Undo undoes it")
        ' The edited editor is closed and its changes discarded, so the next main window starts
        ' without a pending save question.
        CloseEditorDiscarding(rich.FindForm())
    End Sub

    Public Sub TestEditCutCopyPasteReachActiveEditor()
        Dim mdi As MDIParent = NewProject()
        OpenEventEditor(mdi)
        Application.DoEvents()
        Dim rich As RichTextBox = RichBoxes(mdi.ActiveMdiChild).First(Function(r) r.Visible)
        rich.Focus()
        rich.SelectedText = "XYZ"
        ' Selects the text just inserted. IndexOf finds the first occurrence.
        rich.Select(rich.Text.IndexOf("XYZ"), 3)
        mdi.CutToolStripButton.PerformClick()
        Application.DoEvents()
        Check(Not rich.Text.Contains("XYZ"), "toolbar Cut removes the selection")
        mdi.PasteToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Check(rich.Text.Contains("XYZ"), "Edit ▸ Paste puts it back")
        rich.Select(rich.Text.IndexOf("XYZ"), 3)
        mdi.CopyToolStripMenuItem.PerformClick()
        ' The caret moves to the end with nothing selected, so the paste adds text and replaces
        ' nothing.
        rich.Select(rich.TextLength, 0)
        mdi.PasteToolStripButton.PerformClick()
        Application.DoEvents()
        ' Removing every "XYZ" must shorten the text by 6 characters, which means two copies. A
        ' third copy, from a paste that did not take the selection away, would shorten it by 9.
        Check(rich.Text.Replace("XYZ", "").Length = rich.Text.Length - 6, "Edit ▸ Copy and toolbar Paste add a second copy: [" & rich.Text & "]")
        CloseEditorDiscarding(rich.FindForm())
    End Sub

    ' ---- View and Window menus ----------------------------------------------------------------------------

    Public Sub TestViewShowsAndHidesToolbarStatusBarAndFileWindow()
        Dim mdi As MDIParent = NewProject()
        ' The View ▸ File window check follows the window when a child window becomes active.
        OpenEventEditor(mdi)
        Application.DoEvents()
        ' Activating the event editor updates the View ▸ File window item, which is then both
        ' enabled and checked.
        Check(mdi.VisibleWindow(IYSS_Host.TypeSubWindow.FileWindow) AndAlso mdi.FileWindowToolStripMenuItem.Enabled AndAlso
              mdi.FileWindowToolStripMenuItem.Checked, "file window shown for the project")
        ' Each click toggles the File window, and both clicks are checked.
        mdi.FileWindowToolStripMenuItem.PerformClick()
        Check(Not mdi.VisibleWindow(IYSS_Host.TypeSubWindow.FileWindow), "View ▸ File window hides it")
        mdi.FileWindowToolStripMenuItem.PerformClick()
        Check(mdi.VisibleWindow(IYSS_Host.TypeSubWindow.FileWindow), "and shows it")

        ' The Toolbar and Status bar items toggle the bar's visibility and their own check mark
        ' together.
        mdi.ToolBarToolStripMenuItem.PerformClick()
        Check(Not mdi.ToolStrip.Visible AndAlso Not mdi.ToolBarToolStripMenuItem.Checked, "View ▸ Toolbar hides the toolbar")
        mdi.ToolBarToolStripMenuItem.PerformClick()
        Check(mdi.ToolStrip.Visible, "and shows it")
        mdi.StatusBarToolStripMenuItem.PerformClick()
        Check(Not mdi.StatusStrip1.Visible AndAlso Not mdi.StatusBarToolStripMenuItem.Checked, "View ▸ Status bar hides the status bar")
        mdi.StatusBarToolStripMenuItem.PerformClick()
        Check(mdi.StatusStrip1.Visible, "and shows it")
        ' The Input mode item must be visible exactly when the system has double-byte character
        ' support.
        Check(mdi.InputModeToolStripMenuItem.Visible = SystemInformation.DbcsEnabled, "Tool ▸ Input mode only where double-byte input exists")
    End Sub

    Public Sub TestWindowMenuTilesAndCascadesEditors()
        Dim mdi As MDIParent = NewProject()
        OpenEventEditor(mdi)
        OpenParameterEditor(mdi)
        Application.DoEvents()
        ' Only visible children are counted, and the order follows MdiChildren.
        Dim editors As Form() = mdi.MdiChildren.Where(Function(f) f.Visible).ToArray()
        Check(editors.Length = 2, "two editors open")
        ' The menu is opened so its items are updated and enabled before they are read.
        mdi.WindowsMenu.ShowDropDown()
        Check(mdi.TileVerticalToolStripMenuItem.Enabled AndAlso mdi.CascadeToolStripMenuItem.Enabled, "Window items on with children open")
        mdi.WindowsMenu.HideDropDown()

        mdi.TileVerticalToolStripMenuItem.PerformClick()
        Application.DoEvents()
        ' Tile vertical gives both editors the same top and height but different left edges.
        Check(editors(0).Top = editors(1).Top AndAlso editors(0).Left <> editors(1).Left AndAlso editors(0).Height = editors(1).Height,
              "Tile vertical puts them side by side")
        mdi.TileHorizontalToolStripMenuItem.PerformClick()
        Application.DoEvents()
        ' Tile horizontal gives both the same left edge but different tops.
        Check(editors(0).Left = editors(1).Left AndAlso editors(0).Top <> editors(1).Top, "Tile horizontal stacks them")
        mdi.CascadeToolStripMenuItem.PerformClick()
        Application.DoEvents()
        ' Cascade moves the editors by equal amounts across and down. A shift of 20 across and 20
        ' down passes, and 20 across with 0 down fails.
        Check(Math.Abs(editors(0).Left - editors(1).Left) = Math.Abs(editors(0).Top - editors(1).Top) AndAlso editors(0).Left <> editors(1).Left,
              "Cascade offsets them diagonally")
    End Sub

    ' ---- child activation ---------------------------------------------------------------------------------

    Public Sub TestActivatingAnEditorSelectsItInFileWindow()
        Dim mdi As MDIParent = NewProject()
        OpenEventEditor(mdi)
        OpenParameterEditor(mdi)
        Application.DoEvents()
        ' Editors are found by the simple name of their type, so the two editors must be of these
        ' two types.
        Dim evt As Form = mdi.MdiChildren.First(Function(f) f.GetType().Name = "EventForm")
        Dim par As Form = mdi.MdiChildren.First(Function(f) f.GetType().Name = "ParameterForm")
        ' Activate raises child activation, and DoEvents lets the main window's handler select the
        ' matching File window node before the check.
        evt.Activate()
        Application.DoEvents()
        Check(mdi._filewindow.SelectedNodeText = Global.VELNORIA.My.Resources.FOLDER_EVENT, "event editor active: file window on Event")
        par.Activate()
        Application.DoEvents()
        Check(mdi._filewindow.SelectedNodeText = Global.VELNORIA.My.Resources.FOLDER_PARAMETERSET, "parameter editor active: file window on " &
              Global.VELNORIA.My.Resources.FOLDER_PARAMETERSET & ", not " & mdi._filewindow.SelectedNodeText)
        ' Child activation also keeps the View ▸ File window item enabled and checked.
        Check(mdi.FileWindowToolStripMenuItem.Enabled AndAlso mdi.FileWindowToolStripMenuItem.Checked, "View ▸ File window follows")
    End Sub

End Class
