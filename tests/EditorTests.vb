Imports System.IO
Imports VELNORIA
Imports Res = VELNORIA.My.Resources.Resources

''' <summary>
''' The data sheet, parameter and event editors (add-ins ELLEZA and SOLRELIX) opened from the File
''' window of a project made by File > New, and the mock event against the device stand-in.
''' </summary>
Public Class EditorTests

    ''' <summary>File > New, OK on the System data screen (No to the compile-version question if asked), then Save As.</summary>
    Private Shared Function SavedProject(file As String) As MDIParent
        ' Host.Configuration gives a main window with no project. DoEvents after New lets the
        ' System data screen open as an MDI child before the Single lookup below. That lookup
        ' throws unless exactly one such screen is open.
        Dim mdi As MDIParent = Host.Configuration()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        ' The pair checked is the last compile version of the last entry in the
        ' version-combination list. An empty compile path means OK will ask a question, so No is
        ' queued before the click. Otherwise nothing is queued for that step.
        Dim paired As String = mdi.pluginYSP.GetVersionCombinationList().Last().COMP_VER.Last()
        If mdi.GetCompilePath(YSSAddin.IYSS_Host.GetFile.CompFile, paired, "", False) = "" Then Dialogs.Answer(Press(DialogResult.No))
        mdi.MdiChildren.OfType(Of SystemdataForm)().Single().ButtonOK.PerformClick()
        Application.DoEvents()
        ' ChooseFile is queued before the click because PerformClick does not return while the
        ' modal save dialog is up. The Dialogs timer must already hold the answer that fills in
        ' the path and presses Save.
        Dialogs.Answer(ChooseFile(file))
        mdi.SaveAsToolStripMenuItem.PerformClick()
        Return mdi
    End Function

    ''' <summary>A mouse click on the File window's node with this text, as the tree raises it; returns the new MDI child.</summary>
    Private Shared Function OpenNode(mdi As MDIParent, text As String) As Form
        ' The editor is taken as whichever MDI child is active after the click. The caller
        ' therefore gets an editor that is already open if clicking the node only activates it.
        ClickNode(mdi, Node(mdi, text))
        Return mdi.ActiveMdiChild
    End Function

    Public Sub TestDataSheetEditedAndSavedComesBackFromProjectFile()
        Dim file As String = Path.Combine(TempFolder(), "plant.xip")
        Dim mdi As MDIParent = SavedProject(file)
        ' The type is compared by name, and a Nothing result is reported in the message instead of
        ' throwing.
        Dim ds As Form = OpenNode(mdi, Res.FOLDER_DATASHEET1)
        Check(ds IsNot Nothing AndAlso ds.GetType().Name = "DataSheetForm", "Data sheet 1 opens the data sheet editor: " & If(ds Is Nothing, "nothing", ds.GetType().Name))
        Ctl(ds, "txtRow2_col0").Text = "Boiler 1"
        ' Fifty characters are typed into a field that the next check expects to keep 40, so the
        ' field itself drops the extra 10.
        Ctl(ds, "txtRow0").Text = New String("x"c, 50)
        Check(Ctl(ds, "txtRow0").Text.Length = 40, "a field keeps to its byte limit (40): " & Ctl(ds, "txtRow0").Text.Length)
        ' Close with unsaved changes raises a modal save question. Yes is queued first, and
        ' Captions.Count = 1 in the check proves exactly one form was answered.
        Dialogs.Answer(Press(DialogResult.Yes))
        ds.Close()
        ' DoEvents lets the close and disposal finish before IsDisposed is read.
        Application.DoEvents()
        Check(ds.IsDisposed AndAlso Dialogs.Captions.Count = 1, "closing with changes asks to save, and Yes saves and closes")
        ' A separate YSS_Data is filled from the file, so the check reads what is on disk rather
        ' than the open project's memory.
        Dim reread As New YSS_Data
        Check(mdi.Decompression_All(file, reread, False), "the project file is read back")
        Check(reread.DataSheetData.FileInfo(1, 0) = "Boiler 1" AndAlso reread.DataSheetData.FileInfo(0, 0) = New String("x"c, 40), "the saved project file holds the data sheet as edited")
        ' Reopening through the File window shows the edited value came back from the saved data.
        ds = OpenNode(mdi, Res.FOLDER_DATASHEET1)
        Check(Ctl(ds, "txtRow2_col0").Text = "Boiler 1", "the reopened data sheet shows it")
    End Sub

    ''' <summary>
    ''' The P and K comment tabs of a programmable YS1700, opened by the parameter editor's P and K buttons, and only
    ''' there; the host's Edit menu reaches the active data sheet field.
    ''' </summary>
    Public Sub TestDataSheetPKCommentTabsAndEditMenu()
        Dim mdi As MDIParent = SavedProject(Path.Combine(TempFolder(), "plant.xip"))
        Dim pf As Form = OpenNode(mdi, Res.FOLDER_PARAMETERSET)
        ' P in the parameter editor opens the data sheet. Child finds it among the MDI children by
        ' type name.
        CType(Ctl(pf, "ButtonP"), Button).PerformClick()
        Application.DoEvents()
        Dim ds As Form = Child(mdi, "DataSheetForm")
        ' tabs stays Nothing when no data sheet opened, so the next Check reports a failure with
        ' its message.
        Dim tabs As TabControl = If(ds Is Nothing, Nothing, CType(Ctl(ds, "TabDataSheet"), TabControl))
        ' Four tabs are expected here against two in single mode at the end of this test. P
        ' selects index 2, and K, clicked next, selects index 3.
        Check(tabs IsNot Nothing AndAlso tabs.TabPages.Count = 4 AndAlso tabs.SelectedIndex = 2, "P opens the data sheet on the P comment tab of a programmable YS1700")
        CType(Ctl(pf, "ButtonK"), Button).PerformClick()
        Application.DoEvents()
        Check(tabs.SelectedIndex = 3 AndAlso mdi.ActiveMdiChild Is ds, "K turns it to the K comment tab: " & tabs.SelectedIndex)

        tabs.SelectedIndex = 0
        Dim src As TextBox = Ctl(ds, "txtRow2_col0"), dst As TextBox = Ctl(ds, "txtRow3_col0")
        ' The field gets focus and all its text is selected, so Edit > Cut acts on the active
        ' field and its whole content. Afterward the field should be empty and the clipboard
        ' should hold "Boiler 1".
        src.Focus()
        src.Text = "Boiler 1"
        src.SelectAll()
        mdi.CutToolStripMenuItem.PerformClick()
        Check(src.Text = "" AndAlso Clipboard.GetText() = "Boiler 1", "Edit > Cut moves the selected text to the clipboard: " & src.Text)
        ' The destination's old text is kept, so Undo can be checked against what was there before
        ' the paste.
        Dim before As String = dst.Text
        dst.Focus()
        mdi.PasteToolStripMenuItem.PerformClick()
        Check(dst.Text = "Boiler 1", "Edit > Paste puts it into the active field: " & dst.Text)
        mdi.UndoToolStripMenuItem.PerformClick()
        Check(dst.Text = before, "Edit > Undo takes the paste back: " & dst.Text)

        ' A fresh main window is set to single controller mode to check that the P/K tabs do not
        ' appear there.
        mdi = Host.Configuration()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().First()
        ' SelectedIndex is set from the SingleMode enum value, so the combo's item order has to
        ' follow the enum's order.
        sdf.ComboBoxControllermode.SelectedIndex = YSSAddin.IYSS_Host.ControllerModes.SingleMode
        Dialogs.Answer(CompileVersionAnswer(mdi))
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()
        ds = OpenNode(mdi, Res.FOLDER_DATASHEET1)
        Check(CType(Ctl(ds, "TabDataSheet"), TabControl).TabPages.Count = 2, "no P/K comment tabs in single mode")
    End Sub

    ''' <summary>The value of a parameter in the host's parameter table.</summary>
    Private Shared Function TableValue(mdi As MDIParent, key As String) As String
        ' Both calls fill their first or second argument by reference, and their return codes are
        ' not checked here. value starts as an empty string.
        Dim pno As Integer, value As String = ""
        mdi.GetParmNoByName(pno, key)
        mdi.GetReadPara(pno, value)
        Return value
    End Function

    ''' <summary>The parameter editor opened from the File window, on its "Loop 1" screen.</summary>
    Private Shared Function ParameterEditorOnLoop1(mdi As MDIParent) As Form
        Dim pf As Form = OpenNode(mdi, Res.FOLDER_PARAMETERSET)
        Check(pf IsNot Nothing AndAlso pf.GetType().Name = "ParameterForm", "Parameters opens the parameter editor")
        Dim tree As TreeView = Ctl(pf, "TreeView1")
        ' The search walks two levels under the first root node: each group, then each group's
        ' children. It takes the first node titled "Loop 1", and First throws if none exists.
        ' Selecting the node switches the editor's screen, and DoEvents lets the grid fill for it.
        tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).SelectMany(Function(g) g.Nodes.Cast(Of TreeNode)).First(Function(n) n.Text = "Loop 1")
        Application.DoEvents()
        Return pf
    End Function

    ''' <summary>Types a value into a row's value cell of the parameter grid and leaves the cell, as a user does.</summary>
    Private Shared Sub EditCell(grid As DataGridView, row As Integer, value As String)
        ' Column 1 holds the value. BeginEdit(True) opens the editing control, and its Text is
        ' replaced as if typed.
        grid.CurrentCell = grid(1, row)
        grid.BeginEdit(True)
        grid.EditingControl.Text = value
        Try
            ' Moving to the next row's cell commits the edit, as leaving the cell does. A refused
            ' value keeps the cell in edit mode and the move throws, which the Catch absorbs. row
            ' + 1 must exist in the grid.
            grid.CurrentCell = grid(1, row + 1)
        Catch ex As InvalidOperationException
            ' A refused value keeps the cell in edit mode.
        End Try
        Application.DoEvents()
    End Sub

    Public Sub TestParameterEditInLimitsIsWrittenAndSavedOutOfLimitsRefusedAndCloseWithoutSaveRestores()
        Dim file As String = Path.Combine(TempFolder(), "plant.xip")
        Dim mdi As MDIParent = SavedProject(file)
        Dim pf As Form = ParameterEditorOnLoop1(mdi)
        Dim grid As DataGridView = Ctl(pf, "DataGridView1")
        ' The row is found by the name in column 0, so the test does not depend on row order.
        ' First throws if the name is absent.
        Dim row As Integer = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "Loop 1 scale high").Index
        ' "100.0" is the table default for PNO_SCH1, which is the same default checked after File
        ' > New.
        Check(CStr(grid(1, row).Value) = "100.0", "the grid shows the table's value: " & CStr(grid(1, row).Value))

        EditCell(grid, row, "250.0")
        Check(TableValue(mdi, "PNO_SCH1") = "250.0", "a value within its limits is written to the parameter table: " & TableValue(mdi, "PNO_SCH1"))

        ' OK is queued for the message that a refused value raises. Captions.Count = 1 then proves
        ' one message appeared, and the table still holds 250.0.
        Dialogs.Answer(Press(DialogResult.OK))
        EditCell(grid, row, "123456")
        Check(Dialogs.Captions.Count = 1 AndAlso TableValue(mdi, "PNO_SCH1") = "250.0", "a value out of its limits is refused with a message and the table unchanged")
        Dim hi, lo As Double
        ' GetParamRangeByName returns 0 when it finds the name and fills hi and lo by reference.
        ' Any nonzero result counts as the error for an unknown name.
        Check(mdi.GetParamRangeByName("PNO_SCH1", hi, lo) = 0 AndAlso mdi.GetParamRangeByName("PNO_NOSUCH", hi, lo) <> 0, "the host gives the limits of a table parameter, and an error for a name the table lacks")
        ' The refused text is still in the cell. CancelEdit drops it, and EndEdit leaves edit mode
        ' so the form can close.
        grid.CancelEdit()
        grid.EndEdit()

        Dialogs.Answer(Press(DialogResult.Yes))
        pf.Close()
        Application.DoEvents()
        Check(pf.IsDisposed, "Yes on closing saves and closes the editor")
        ' With the fourth argument, Decompression_All fills par with parameter names in row 0 and
        ' values in row 1, one column per parameter. The loop scans every column for PNO_SCH1.
        Dim par(,) As String = Nothing
        mdi.Decompression_All(file, New YSS_Data, False, par)
        Dim saved As Boolean = False
        For i As Integer = 0 To par.GetUpperBound(1)
            ' If the key appeared more than once, the last occurrence decides saved.
            If par(0, i) = "PNO_SCH1" Then saved = par(1, i) = "250.0"
        Next
        Check(saved, "the saved project file holds the new value")

        ' Edited again, then closed with No: the value from before the edit is written back.
        pf = ParameterEditorOnLoop1(mdi)
        EditCell(Ctl(pf, "DataGridView1"), row, "300.0")
        Check(TableValue(mdi, "PNO_SCH1") = "300.0", "the second edit is written")
        ' No on the close question makes the editor write back 250.0, the value from before this
        ' second edit. The table and the project's parameter list are both checked.
        Dialogs.Answer(Press(DialogResult.No))
        pf.Close()
        Application.DoEvents()
        Check(pf.IsDisposed AndAlso TableValue(mdi, "PNO_SCH1") = "250.0", "No on closing restores the value from before the edit: " & TableValue(mdi, "PNO_SCH1"))
        ' ParameterValues gives "key=value" strings, so this checks the project's parameter data
        ' as well as the table.
        Check(ParameterValues(mdi.m_YSS_Data).Contains("PNO_SCH1=250.0"), "and the project's parameters")
    End Sub

    Public Sub TestParameterSelectTypeIsAComboAndTheChosenItemIsWritten()
        Dim mdi As MDIParent = SavedProject(Path.Combine(TempFolder(), "plant.xip"))
        Dim pf As Form = ParameterEditorOnLoop1(mdi)
        Dim grid As DataGridView = Ctl(pf, "DataGridView1")
        Dim row As Integer = grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CStr(r.Cells(0).Value) = "Loop 1 control type").Index
        Dim cell As DataGridViewComboBoxCell = TryCast(grid(1, row), DataGridViewComboBoxCell)
        ' The items are compared as strings in this order. Index 2 is "BATCH", which is why the
        ' selection below expects "2" in the table.
        Check(cell IsNot Nothing AndAlso cell.Items.Cast(Of Object).Select(Function(o) CStr(o)).SequenceEqual({"PID", "S-PI", "BATCH", "PD"}) AndAlso CStr(cell.Value) = "PID", "a select-type parameter shows its choices in a combo, on the table's item")
        grid.CurrentCell = grid(1, row)
        grid.BeginEdit(True)
        ' A combo cell's editing control is a ComboBox. Choosing index 2 and moving to the next
        ' row commits the choice like a user would.
        CType(grid.EditingControl, ComboBox).SelectedIndex = 2
        grid.CurrentCell = grid(1, row + 1)
        Application.DoEvents()
        ' The table stores the item's index, "2", while the grid shows the item's text.
        Check(TableValue(mdi, "PNO_CNT1") = "2" AndAlso CStr(grid(1, row).Value) = "BATCH", "the chosen item's index is written to the parameter table: " & TableValue(mdi, "PNO_CNT1"))
    End Sub

    ''' <summary>Drops a D register from the register window on an event's flag box, as a user sets the flag.</summary>
    Private Shared Sub DropFlag(mdi As MDIParent, box As Control, key As String)
        ' The register information is looked up for the key under the project's parameter version.
        Dim reg As YSSAddin.IYSS_Host.DRegisterInfo = mdi.GetDRegInfoByKeyname(key, mdi.SystemData.USE_PARA_VER)
        ' The object is stored under the full type name of DRegisterInfo, so a drop handler asking
        ' for that format gets it back.
        Dim data As New DataObject(GetType(YSSAddin.IYSS_Host.DRegisterInfo).FullName, reg)
        Dim args As New DragEventArgs(data, 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy)
        ' OnDragDrop is not public on Control, so reflection reaches it. Invoking it raises the
        ' box's DragDrop event with these arguments without a mouse drag.
        Dim raise As Reflection.MethodInfo = GetType(Control).GetMethod("OnDragDrop", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        raise.Invoke(box, {args})
    End Sub

    Public Sub TestEventsEditedAndSavedComeBackAfterReopen()
        Dim file As String = Path.Combine(TempFolder(), "plant.xip")
        Dim mdi As MDIParent = SavedProject(file)
        Dim ef As Form = OpenNode(mdi, Res.FOLDER_EVENT)
        Check(ef IsNot Nothing AndAlso ef.GetType().Name = "EventForm", "Event opens the event editor")
        ' Event 1 gets trigger 1 and PNO_SV1, and event 3 gets trigger 2 and PNO_SCH1. Event 2
        ' stays untriggered. After reopening, these are read as Events(0), Events(2) and
        ' Events(1).
        CType(Ctl(ef, "Trigger_Combo1"), ComboBox).SelectedIndex = 1
        DropFlag(mdi, Ctl(ef, "Event_Text1"), "PNO_SV1")
        Ctl(ef, "Top_rich1").Text = "Pump 1 trip"
        CType(Ctl(ef, "Trigger_Combo3"), ComboBox).SelectedIndex = 2
        DropFlag(mdi, Ctl(ef, "Event_Text3"), "PNO_SCH1")
        Ctl(ef, "Top_rich3").Text = "Level low"
        ' Language combo index 2 is expected to come back as EventLanguage.Chinese and as index 2
        ' again.
        CType(Ctl(ef, "LangCombo"), ComboBox).SelectedIndex = 2
        ' The flag box shows the key without its "PNO_" prefix, so PNO_SV1 shows as SV1 and
        ' PNO_SCH1 as SCH1.
        Check(Ctl(ef, "Event_Text1").Text = "SV1", "the dropped register is the event's flag: " & Ctl(ef, "Event_Text1").Text)

        Dialogs.Answer(Press(DialogResult.Yes))
        ef.Close()
        Application.DoEvents()
        Check(ef.IsDisposed, "Yes on closing saves and closes the editor: " & String.Join("/", Dialogs.Captions))

        ' Close, then Open on the same file, makes m_YSS_Data.EventsData come from the file rather
        ' than from memory.
        mdi.CloseToolStripMenuItem.PerformClick()
        Dialogs.Answer(ChooseFile(file))
        mdi.OpenToolStripMenuItem.PerformClick()
        Dim ev As YSSAddin.ISOLRELIX.EventData = mdi.m_YSS_Data.EventsData
        Check(ev.Events(0).Trigger = 1 AndAlso ev.Events(0).FlagKey = "PNO_SV1" AndAlso ev.Events(2).Trigger = 2 AndAlso ev.Events(2).FlagKey = "PNO_SCH1" AndAlso ev.Events(1).Trigger = 0, "the reopened project holds the triggers and flags")
        Check(ev.Language = YSSAddin.ISOLRELIX.EventLanguage.Chinese, "and the language: " & ev.Language.ToString())
        ef = OpenNode(mdi, Res.FOLDER_EVENT)
        ' Trailing whitespace of the reopened rich text boxes is ignored in the comparison.
        Check(CType(Ctl(ef, "Trigger_Combo1"), ComboBox).SelectedIndex = 1 AndAlso Ctl(ef, "Top_rich1").Text.TrimEnd() = "Pump 1 trip" AndAlso Ctl(ef, "Top_rich3").Text.TrimEnd() = "Level low" AndAlso Ctl(ef, "Event_Text3").Text = "SCH1", "the editor shows the saved events: " & String.Join("|", {"Top_rich1", "Top_rich3", "Event_Text3"}.Select(Function(n) Ctl(ef, n).Text)))
        Check(CType(Ctl(ef, "LangCombo"), ComboBox).SelectedIndex = 2, "and language")
    End Sub

    Public Sub TestEventsOverSizeLimitAreRefused()
        Dim file As String = Path.Combine(TempFolder(), "plant.xip")
        Dim mdi As MDIParent = SavedProject(file)
        Dim ef As Form = OpenNode(mdi, Res.FOLDER_EVENT)
        ' A fixed seed gives the same text on every run. rnd.Next(90) returns 0 to 89, so each of
        ' the 1500 characters lies between "!" and 89 code points above it.
        Dim rnd As New Random(1)
        ' All five events are filled this way so that together they go over the size limit.
        For i As Integer = 1 To 5
            CType(Ctl(ef, "Trigger_Combo" & i), ComboBox).SelectedIndex = 1
            DropFlag(mdi, Ctl(ef, "Event_Text" & i), "PNO_SV1")
            Ctl(ef, "Top_rich" & i).Text = New String(Enumerable.Range(0, 1500).Select(Function(n) ChrW(AscW("!"c) + rnd.Next(90))).ToArray())
        Next
        ' Yes to save, then OK to the size message and to the host's "event data not saved".
        Dialogs.Answer(Press(DialogResult.Yes), Press(DialogResult.OK), Press(DialogResult.OK))
        ef.Close()
        Application.DoEvents()
        Dim reread As New YSS_Data
        mdi.Decompression_All(file, reread, False)
        ' Three captions show the save question, the size message and the host's message were all
        ' shown. Event 1 having trigger 0 in the file shows the events were not saved.
        Check(Dialogs.Captions.Count = 3 AndAlso reread.EventsData.Events(0).Trigger = 0, "the events over the size limit are refused with a message and not saved: " & String.Join("/", Dialogs.Captions))
    End Sub

    ''' <summary>
    ''' Event pictures: the editor's preview of a triggered event is its message drawn in an outline of the border colour
    ''' (an event without trigger is plain white), and the host makes an 80 x 150 picture of each triggered event for
    ''' the download, none for the others.
    ''' </summary>
    Public Sub TestEventPicturesForPreviewAndDownload()
        Dim mdi As MDIParent = SavedProject(Path.Combine(TempFolder(), "plant.xip"))
        Dim ef As Form = OpenNode(mdi, Res.FOLDER_EVENT)
        ' Only event 1 gets a trigger. Event 2 is left untriggered for the plain-white check.
        Ctl(ef, "Top_rich1").Text = "TRIP"
        CType(Ctl(ef, "Trigger_Combo1"), ComboBox).SelectedIndex = 1
        Application.DoEvents()
        ' The border colour is read from Under_Pict1 and the message back colour from Top_Pict1.
        Dim border As Color = Ctl(ef, "Under_Pict1").BackColor, back As Color = Ctl(ef, "Top_Pict1").BackColor
        Dim shot As Bitmap = TryCast(CType(Ctl(ef, "Under_pic1"), PictureBox).Image, Bitmap)
        ' Pixels (0, 0) and (79, 149) are the opposite corners of an 80 x 150 image, and both must
        ' be the border colour.
        Check(shot IsNot Nothing AndAlso shot.GetPixel(0, 0).ToArgb() = border.ToArgb() AndAlso shot.GetPixel(79, 149).ToArgb() = border.ToArgb(), "the preview is outlined in the border colour " & border.ToString())
        ' This samples a 60 x 30 block from (5, 3) to (64, 32). n Mod 60 is the column offset and
        ' n \ 60 the row offset, so n = 125 maps to pixel (10, 5). The block must hold both the
        ' back colour and some other colour, meaning text was drawn on the background.
        Dim inside As IEnumerable(Of Integer) = Enumerable.Range(0, 60 * 30).Select(Function(n) shot.GetPixel(5 + n Mod 60, 3 + n \ 60).ToArgb())
        Check(inside.Any(Function(c) c <> back.ToArgb()) AndAlso inside.Any(Function(c) c = back.ToArgb()), "it shows the message on the back colour " & back.ToString())
        Dim plain As Bitmap = TryCast(CType(Ctl(ef, "Under_pic2"), PictureBox).Image, Bitmap)
        ' All 80 x 150 pixels are checked, using the same index split with width 80.
        Check(plain IsNot Nothing AndAlso Enumerable.Range(0, 80 * 150).All(Function(n) plain.GetPixel(n Mod 80, n \ 80).ToArgb() = Color.White.ToArgb()), "an event without trigger previews plain white")

        ' There is one path per event. Only the first should name an existing file, and the other
        ' four must be empty strings.
        Dim paths As String() = mdi.GetEventBMPPath(mdi.pluginEVT.GetWorkData(False))
        Check(paths.Length = 5 AndAlso paths(0) <> "" AndAlso File.Exists(paths(0)) AndAlso paths.Skip(1).All(Function(p) p = ""), "the host makes a picture of the triggered event only: " & String.Join("|", paths))
        ' Using releases the bitmap, which is loaded from the file.
        Using bmp As New Bitmap(paths(0))
            Check(bmp.Width = 80 AndAlso bmp.Height = 150 AndAlso bmp.GetPixel(0, 0).ToArgb() = border.ToArgb(), "80 x 150, outlined in the border colour")
        End Using
    End Sub

    ' ---- Mock event against the device stand-in (stubs/ys_device_tcp.py) ----

    ''' <summary>
    ''' A Communication menu item: on the communication form, Connect, Stop the controller (both jobs need it stopped)
    ''' and Execute; a download leaves the form open, so it is closed once the controller has been written.
    ''' </summary>
    Private Shared Sub RunCommunication(mdi As MDIParent, item As ToolStripMenuItem, dev As DeviceStandIn, closeAfter As Boolean)
        ' Reset drops answers left by the earlier step and disposes closed modal forms before the
        ' new sequence is queued.
        Dialogs.Reset()
        ' The first answer clicks Connect at once. The rest is posted with BeginInvoke so it runs
        ' after the answer returns, leaving the Dialogs timer free to answer the three OK messages
        ' queued behind it.
        Dialogs.Answer(Sub(f)
                           Dim cf As CommunicationForm = CType(f, CommunicationForm)
                           cf.ButtonConnect.PerformClick()
                           cf.BeginInvoke(New MethodInvoker(Sub()
                                                                Pump(Function() cf.ButtonExec.Enabled, 10)
                                                                cf.ButtonSTOP.PerformClick()
                                                                ' After STOP, the code waits for device register 401
                                                                ' to read 1. The always-false Pump that follows only
                                                                ' pauses for its whole limit before Execute.
                                                                Pump(Function() dev.Reg(401) = 1, 10)
                                                                Pump(Function() False, 2.5)
                                                                cf.ButtonExec.PerformClick()
                                                                If closeAfter Then
                                                                    ' With closeAfter set, the code waits until two
                                                                    ' queued OK answers have been used, pauses, then
                                                                    ' closes the form. The Reset on the next call drops
                                                                    ' an unused third OK.
                                                                    Pump(Function() Dialogs.Captions.Count >= 2, 20)
                                                                    Pump(Function() False, 1)
                                                                    cf.Close()
                                                                End If
                                                            End Sub))
                       End Sub, Press(DialogResult.OK), Press(DialogResult.OK), Press(DialogResult.OK))
        ' The drop-down is shown before the item's click and hidden after it.
        mdi.CommunicationToolStripMenuItem.ShowDropDown()
        item.PerformClick()
        mdi.CommunicationToolStripMenuItem.HideDropDown()
    End Sub

    ''' <summary>
    ''' Events 1 and 3 with an ON trigger are saved and downloaded (Communication > Event download, a picture of each,
    ''' event 1's showing its message inside the border in flash sector 9); then Communication > Mock event display reads
    ''' the events back and opens the mock event panel, whose closing brings the communication window back.
    ''' </summary>
    Public Sub TestMockEventButtonWritesEventNumberAndCloseWritesZero()
        Dim dev As New DeviceStandIn("PNO_ETRWR=0")
        Try
            Dim mdi As MDIParent = SavedProject(Path.Combine(TempFolder(), "plant.xip"))
            Dim ef As Form = OpenNode(mdi, Res.FOLDER_EVENT)
            ' Events 1 and 3 get the ON trigger. Event 2 stays untriggered, so its mock button is
            ' expected disabled.
            For Each n As String In {"1", "3"}
                CType(Ctl(ef, "Trigger_Combo" & n), ComboBox).SelectedIndex = 1
                DropFlag(mdi, Ctl(ef, "Event_Text" & n), "PNO_SV1")
                Ctl(ef, "Top_rich" & n).Text = "Test"
            Next
            Dialogs.Answer(Press(DialogResult.Yes))
            ef.Close()
            Application.DoEvents()
            RunCommunication(mdi, mdi.EventDownloadToolStripMenuItem, dev, True)
            ' 12000 bytes is 80 columns times 150 colour codes, read from 16 bytes past the
            ' sector's start.
            Dim pic As Byte() = dev.Mem(&H260000 + 16, 12000)   ' sector 9 after its 16-byte header: event 1's 80 columns of 150 colour codes
            ' Index n is column n \ 150, row n Mod 150. The range starts at 150 and covers 78
            ' columns, which are columns 1 to 78. The filter drops rows 0 and 149, leaving only
            ' the inside of the border; for example, n = 151 is column 1, row 1. More than one
            ' distinct code means the message was drawn.
            Check(Enumerable.Range(150, 78 * 150).Where(Function(n) n Mod 150 > 0 AndAlso n Mod 150 < 149).Select(Function(n) pic(n)).Distinct().Count() > 1, "event 1's picture is not one colour inside its border")

            ' closeAfter is False because the communication form must stay for the mock event
            ' panel to open.
            RunCommunication(mdi, mdi.MockEventDisplayToolStripMenuItem, dev, False)
            Dim mock As Form = Nothing
            ' The closure assigns mock as it polls, so mock holds the panel once Pump succeeds.
            Check(Pump(Function()
                           mock = mdi.MdiChildren.FirstOrDefault(Function(f) f.GetType().Name = "MockEvent")
                           Return mock IsNot Nothing
                       End Function, 20), "the mock event panel opens after connecting")
            Check(Ctl(mock, "Button1").Enabled AndAlso Ctl(mock, "Button3").Enabled AndAlso Not Ctl(mock, "Button2").Enabled, "only the triggered events' buttons can be pressed")
            CType(Ctl(mock, "Button3"), Button).PerformClick()
            ' Register 429 is reported as PNO_EV_TEST. Button 3 should write 3 there, and closing
            ' the panel should write 0.
            Check(Pump(Function() dev.Reg(429) = 3, 10), "button 3 writes 3 to PNO_EV_TEST: " & dev.Reg(429))
            ' the communication window comes back after the panel; Execute there leaves its controls usable
            Dim after As CommunicationForm = Nothing, usable As Boolean
            ' These answers are queued before mock.Close because closing the panel brings the
            ' communication form back as a modal form. The answer runs Execute, records usable,
            ' and then closes that form.
            Dialogs.Reset()
            Dialogs.Answer(Sub(f)
                               after = CType(f, CommunicationForm)
                               after.ButtonConnect.PerformClick()
                               after.BeginInvoke(New MethodInvoker(Sub()
                                                                      Pump(Function() after.ButtonExec.Enabled, 10)
                                                                      after.ButtonExec.PerformClick()
                                                                      Pump(Function() False, 1)
                                                                      usable = after.ButtonExec.Enabled AndAlso after.GroupBoxController_Status.Enabled
                                                                      after.Close()
                                                                  End Sub))
                           End Sub, Press(DialogResult.OK))
            mock.Close()
            Check(Pump(Function() dev.Reg(429) = 0, 10), "closing writes 0: " & dev.Reg(429))
            Check(Pump(Function() after IsNot Nothing AndAlso after.IsDisposed, 20) AndAlso usable, "the window after the panel keeps Execute and RUN/STOP usable after Execute")
        Finally
            ' The Finally stops dev even when a Check throws. Collecting and waiting for pending
            ' finalizers runs finalizers inside this test.
            dev.Stop()
            GC.Collect()
            GC.WaitForPendingFinalizers()
        End Try
    End Sub

End Class
