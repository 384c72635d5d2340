Imports System.IO
Imports VELNORIA
Imports Res = VELNORIA.My.Resources.Resources

''' <summary>
''' The project-file jobs of the configuration tool, driven through the main window's File and View menus,
''' its toolbar, the System data screen and the File window, with the parameter-table add-in over its stand-in.
''' </summary>
Public Class FileTests

    ''' <summary>A new project saved with File > Save As under the given path.</summary>
    Private Shared Function SavedProject(file As String) As MDIParent
        ' The save dialog's answer is queued before Save As, because the click blocks while that
        ' modal dialog is shown.
        Dim mdi As MDIParent = NewProject()
        Dialogs.Answer(ChooseFile(file))
        mdi.SaveAsToolStripMenuItem.PerformClick()
        Return mdi
    End Function

    ''' <summary>Sets one parameter of the open project in the parameter table, as the parameter editor does.</summary>
    Private Shared Sub SetParameter(mdi As MDIParent, key As String, value As String)
        Dim pno As Integer
        ' Both calls return 0 on success. A failure is reported with the key and value instead of
        ' throwing.
        Check(mdi.GetParmNoByName(pno, key) = 0 AndAlso mdi.SetWritePara(pno, value) = 0, "the table takes " & key & "=" & value)
    End Sub

    ''' <summary>An answer for a password form: types the password (and its confirmation) and presses OK.</summary>
    Private Shared Function EnterPassword(password As String, Optional confirm As String = Nothing) As Action(Of Form)
        ' The confirmation defaults to the password itself, so passing a different confirm gives a
        ' mismatch. OK is posted with BeginInvoke so a message it raises is answered by the next
        ' queued answer.
        Return Sub(f)
                   Dim pf As PasswordForm = CType(f, PasswordForm)
                   pf.TextBoxPassword.Text = password
                   pf.TextBoxChkPwd.Text = If(confirm, password)
                   pf.BeginInvoke(Sub() pf.OK_Button.PerformClick())
               End Sub
    End Function

    ' ---- 1. File > New and the toolbar New ----

    Public Sub TestNewOpensSystemDataInNewModeAndOkBuildsParametersAndFileWindow()
        Dim mdi As MDIParent = Host.Configuration()
        mdi.NewToolStripButton.PerformClick()
        Application.DoEvents()
        ' SingleOrDefault gives Nothing when no System data screen opened, so the check fails with
        ' its message. It throws only if several are open.
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().SingleOrDefault()
        Check(sdf IsNot Nothing AndAlso sdf.FileMode = SystemdataForm.ShowMode.NewMode, "the toolbar New opens the System data screen in New mode")
        ' Throughout these tests, a parameter array of length 1 or less means no project is
        ' loaded.
        Check(mdi.m_YSS_Data.ParameterData.Length <= 1, "no parameters before OK")

        Dialogs.Answer(CompileVersionAnswer(mdi))
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()

        Check(sdf.IsDisposed, "OK closes the System data screen")
        Check(mdi.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 AndAlso mdi.SystemData.USE_PARA_VER = "R2.01.01", "the project is a YS1700 on the table's parameter version")
        Dim values As List(Of String) = ParameterValues(mdi.m_YSS_Data)
        ' ParameterValues gives "key=value" strings. These two are the table's defaults.
        Check(values.Contains("PNO_ADRS=1") AndAlso values.Contains("PNO_SCH1=100.0"), "the parameters are built from the parameter table's defaults")
        Check(mdi._filewindow IsNot Nothing AndAlso mdi._filewindow.Visible, "the File window is shown")
        Check(mdi.SaveToolStripMenuItem.Enabled AndAlso mdi.CloseToolStripMenuItem.Enabled, "Save and Close are on with a project")
    End Sub

    Public Sub TestNewCancelledOnSystemDataBuildsNoProject()
        Dim mdi As MDIParent = Host.Configuration()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        ' Cancel on the New screen must leave the main window as it was, with no File window and
        ' Save disabled.
        mdi.MdiChildren.OfType(Of SystemdataForm)().Single().ButtonCancel.PerformClick()
        Application.DoEvents()
        Check(mdi.m_YSS_Data.ParameterData.Length <= 1 AndAlso mdi._filewindow Is Nothing, "Cancel leaves no project and no File window")
        Check(Not mdi.SaveToolStripMenuItem.Enabled, "Save stays off")
    End Sub

    Public Sub TestNewAsksToSaveUploadedProjectFirst()
        Dim mdi As MDIParent = NewProject()
        ' The Upload flag is what makes New ask to save first.
        mdi.m_YSS_Data.Upload = True

        ' Cancel answers the save question, and OK answers the form that follows. Captions.Count =
        ' 2 expects both to have shown.
        Dialogs.Answer(Press(DialogResult.Cancel), Press(DialogResult.OK))
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Check(Dialogs.Captions.Count = 2 AndAlso mdi.m_YSS_Data.ParameterData.Length > 1 AndAlso Not mdi.MdiChildren.OfType(Of SystemdataForm).Any(), "Cancel on the save question stops New and keeps the project")

        ' No to the save question discards the uploaded project and opens the System data screen
        ' in New mode.
        Dialogs.Answer(Press(DialogResult.No))
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Check(mdi.m_YSS_Data.ParameterData.Length <= 1 AndAlso mdi.MdiChildren.OfType(Of SystemdataForm).Single().FileMode = SystemdataForm.ShowMode.NewMode, "No drops the project and starts the new one")
    End Sub

    ' ---- 2. System data from the File window's System node ----

    Public Sub TestSystemDataFromFileWindowChangesOptionAndSavesRebuiltProject()
        Dim dir As String = TempFolder()
        Dim file As String = Path.Combine(dir, "plant.xip")
        Dim mdi As MDIParent = SavedProject(file)
        ' The edited value is set first to check that rebuilding the parameters keeps it.
        SetParameter(mdi, "PNO_SCH1", "250.0")

        ' From the System node, the screen opens in FixMode, unlike File > New.
        ClickNode(mdi, Node(mdi, Res.FOLDER_SYSTEM))
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().SingleOrDefault()
        Check(sdf IsNot Nothing AndAlso sdf.FileMode = SystemdataForm.ShowMode.FixMode, "the System node opens the System data screen to change it")

        ' Power supply: AC -> DC (the grid's fourth column), then leave the cell as a user does.
        sdf.DataGridView1.CurrentCell = sdf.DataGridView1.Item(3, 0)
        ' Selecting the cell in column 3 opens its combo editor. Moving to column 4 commits "DC"
        ' as leaving the cell does.
        CType(sdf.DataGridView1.EditingControl, ComboBox).SelectedItem = "DC"
        sdf.DataGridView1.CurrentCell = sdf.DataGridView1.Item(4, 0)
        ' Then "change the system data and save the file?" Yes, the save dialog, and Yes to replace the file.
        Dialogs.Answer(CompileVersionAnswer(mdi))
        Dialogs.Answer(Press(DialogResult.Yes), ChooseFile(file), Press(DialogResult.Yes))
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()

        ' Power = 1 is the value expected after choosing DC.
        Check(mdi.SystemData.Power = 1, "the changed option is taken")
        Check(ParameterValues(mdi.m_YSS_Data).Contains("PNO_SCH1=250.0"), "the parameters are rebuilt from the table, keeping their values")
        Dim reread As New YSS_Data
        Dim values(,) As String = Nothing
        ' values receives names in row 0 and values in row 1. GetLength(1) is the number of
        ' parameters.
        Check(mdi.Decompression_All(file, reread, False, values), "the project file is read back")
        Check(reread.SystemData.Power = 1 AndAlso Enumerable.Range(0, values.GetLength(1)).Any(Function(i) values(0, i) = "PNO_SCH1" AndAlso values(1, i) = "250.0"), "the change is saved in the project file with the parameters")
    End Sub

    ' ---- 3. View > File window ----

    Public Sub TestFileWindowShowsProjectTreeAndNodeOpensItsScreen()
        Dim mdi As MDIParent = NewProject()
        Dim root As TreeNode = mdi._filewindow.TreeView1.Nodes(0)
        Dim folders As String() = root.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
        ' SequenceEqual checks the folder order as well as the names.
        Check(folders.SequenceEqual({Res.FOLDER_SYSTEM, Res.FOLDER_PARAMETER, Res.FOLDER_EVENT, Res.FOLDER_PROGRAM}), "System, Parameter, Event, Program: " & String.Join(",", folders))
        Check(Node(mdi, Res.FOLDER_DATASHEET4) IsNot Nothing AndAlso Node(mdi, Res.FOLDER_PARAMETERSET) IsNot Nothing, "data sheets 1-4 and the parameter set")
        ' The expected program node depends on the project's program type, either text or module.
        Dim program As String = If(mdi.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Text, Res.FOLDER_TEXTPRG, Res.FOLDER_MODULE)
        Check(Node(mdi, Res.FOLDER_PROGRAM).Nodes.Cast(Of TreeNode).Single().Text = program, "the program of the project's type under Program")

        Dim item As ToolStripMenuItem = mdi.FileWindowToolStripMenuItem
        ' shown reads whether the File window is visible in the sub-window panel.
        Dim shown As Func(Of Boolean) = Function() mdi.SubWindowPanel1.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow)
        item.PerformClick()
        ' The starting state is not assumed. The first click's check mark is recorded, and the
        ' second click must invert it.
        Dim first As Boolean = item.Checked
        Check(shown() = first, "View > File window shows or hides it as its check mark says")
        item.PerformClick()
        Check(shown() = item.Checked AndAlso item.Checked <> first, "and the next click does the other")
        ' The File window is left shown so the node click below can reach the tree.
        If Not item.Checked Then item.PerformClick()

        ClickNode(mdi, Node(mdi, Res.FOLDER_DATASHEET1))
        ' Exactly one MDI child must be open, and it must not be the System data screen.
        Check(mdi.MdiChildren.Length = 1 AndAlso TypeOf mdi.MdiChildren(0) IsNot SystemdataForm, "Data sheet 1 opens the data sheet editor")
    End Sub

    ' ---- 4. Save, Save As, toolbar Save ----

    Public Sub TestSaveWritesProjectPartsIntoTheXip()
        Dim dir As String = TempFolder()
        Dim file As String = Path.Combine(dir, "plant.xip")
        Dim mdi As MDIParent = SavedProject(file)
        SetParameter(mdi, "PNO_ADRS", "7")
        ' The file is deleted so its existence afterward proves the toolbar Save wrote it. No
        ' answer is queued because Save must not show a dialog.
        IO.File.Delete(file)
        mdi.SaveToolStripButton.PerformClick()
        Check(IO.File.Exists(file), "the toolbar Save writes the project under its path, without a dialog")

        Dim zip As New ZipFile(file)
        Dim parts As String() = {".sys", ".dat", ".par", ".evt", If(mdi.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Text, ".txt", ".mod")}
        ' CheckFileExists is called with "x" plus each extension and True. A result of 0 or more
        ' counts as found.
        Dim found As Boolean() = parts.Select(Function(ext) zip.CheckFileExists("x" & ext, True) >= 0).ToArray()
        ' The index of plant.par in the archive is used to extract that one entry.
        Dim index As Integer = zip.CheckFileExists("plant.par")
        Dim out As String = TempFolder()
        zip.Extract(index, out)
        zip.Close()
        Check(found.All(Function(b) b), "the .xip holds .sys .dat .par .evt and the program")
        Check(IO.File.ReadAllLines(Path.Combine(out, "plant.par")).Contains("PNO_ADRS,7"), "the .par holds the parameter values")
        ' No part file may be left beside the .xip after packing.
        Check(Not IO.File.Exists(Path.Combine(dir, "plant.sys")), "the part files are removed after packing")
    End Sub

    ' ---- 5, 6. Close and Open (menu, toolbar, sample) ----

    Public Sub TestNewSaveAsCloseOpenGivesSameProject()
        Dim dir As String = TempFolder()
        Dim file As String = Path.Combine(dir, "plant.xip")
        Dim mdi As MDIParent = NewProject()
        SetParameter(mdi, "PNO_SCH1", "250.0")

        Dialogs.Answer(ChooseFile(file))
        mdi.SaveAsToolStripMenuItem.PerformClick()
        Check(IO.File.Exists(file) AndAlso mdi.FileName = "plant.xip", "Save As writes the .xip and names the project")
        ' A clone of the system data is kept before Close, so the later comparison does not read
        ' the closed project.
        Dim sys As YSS_SystemData = mdi.SystemData.Clone()
        Dim values As List(Of String) = ParameterValues(mdi.m_YSS_Data)
        Check(values.Contains("PNO_SCH1=250.0"), "the saved project holds the edited value")

        ' Nothing is queued because a project just saved is expected to close without asking.
        mdi.CloseToolStripMenuItem.PerformClick()
        Check(mdi.m_YSS_Data.ParameterData.Length <= 1 AndAlso mdi.FileName = "" AndAlso mdi._filewindow Is Nothing, "Close drops the project and its File window")

        Dialogs.Answer(ChooseFile(file))
        mdi.OpenToolStripButton.PerformClick()
        Check(mdi.FileName = "plant.xip" AndAlso mdi.FilePath = file, "the toolbar Open opens the file")
        Check(mdi.SystemData.Model = sys.Model AndAlso mdi.SystemData.USE_PARA_VER = sys.USE_PARA_VER AndAlso mdi.SystemData.USE_COMP_VER = sys.USE_COMP_VER AndAlso mdi.SystemData.ControllerMode = sys.ControllerMode, "same system data")
        Dim reopened As List(Of String) = ParameterValues(mdi.m_YSS_Data)
        ' SequenceEqual is order-sensitive. The message lists the differences in both directions.
        Check(reopened.SequenceEqual(values), "same parameter values: " & String.Join(",", reopened.Except(values)) & " / " & String.Join(",", values.Except(reopened)))
        ' Both the opened data and its clone must report Modified as False.
        Check(Not mdi.m_YSS_Data.Modified AndAlso Not mdi.m_YSS_Data.Clone().Modified, "the opened project, and a copy of it, are unmodified")
        Dim pno As Integer, sch1 As String = ""
        mdi.GetParmNoByName(pno, "PNO_SCH1")
        mdi.GetReadPara(pno, sch1)
        Check(sch1 = "250.0", "the parameter values are written into the parameter table: " & sch1)
        Check(mdi._filewindow IsNot Nothing, "the File window is shown")
    End Sub

    Public Sub TestOpenSampleOpensFromSampleFolderWithoutPath()
        ' The Sample folder under My Documents is created so that Save As can write there.
        Dim sample As String = Path.Combine(New OSCheck().GetMyDocumentsFolder(), "Sample")
        Directory.CreateDirectory(sample)
        Dim file As String = Path.Combine(sample, "sample1.xip")
        Dim mdi As MDIParent = SavedProject(file)
        mdi.CloseToolStripMenuItem.PerformClick()

        Dialogs.Answer(ChooseFile(file))
        mdi.OpenSampleFileToolStripMenuItem.PerformClick()
        Check(mdi.FileName = "sample1.xip" AndAlso mdi.FilePath = "", "the sample opens under its name but keeps no path")
        Check(mdi.m_YSS_Data.ParameterData.Length > 1, "with its parameters")
    End Sub

    Public Sub TestCloseAsksToSaveUploadedData()
        Dim dir As String = TempFolder()
        Dim file As String = Path.Combine(dir, "uploaded.xip")
        Dim mdi As MDIParent = NewProject()
        mdi.m_YSS_Data.Upload = True

        ' Cancel must keep the project. Captions.Count = 1 proves the save question was shown.
        Dialogs.Answer(Press(DialogResult.Cancel))
        mdi.CloseToolStripMenuItem.PerformClick()
        Check(Dialogs.Captions.Count = 1 AndAlso mdi.m_YSS_Data.ParameterData.Length > 1, "Cancel on the save question keeps the project open")

        ' Yes to the save question is followed by the save dialog's path, and the project then
        ' closes.
        Dialogs.Answer(Press(DialogResult.Yes), ChooseFile(file))
        mdi.CloseToolStripMenuItem.PerformClick()
        Check(IO.File.Exists(file), "Yes saves the data first")
        Check(mdi.m_YSS_Data.ParameterData.Length <= 1, "then closes")
    End Sub

    Public Sub TestOpenOfFileWithUninstalledParameterVersionAsksAndYesRefusesIt()
        Dim dir As String = TempFolder()
        Dim file As String = Path.Combine(dir, "newer.xip")
        Dim mdi As MDIParent = SavedProject(file)
        ' The installed parameter version is taken before Close so it can be found in the .sys
        ' text.
        Dim installed As String = mdi.SystemData.PARA_VER
        mdi.CloseToolStripMenuItem.PerformClick()
        ' The file's .sys names a parameter version that is not installed (its first version line).
        Dim zip As New ZipFile(file)
        Dim index As Integer = zip.CheckFileExists("newer.sys")
        zip.Extract(index, dir)
        Dim sysFile As String = Path.Combine(dir, "newer.sys")
        ' Code page 28591 maps each byte to one character and back, so rewriting the text leaves
        ' all other bytes unchanged.
        Dim latin As Text.Encoding = Text.Encoding.GetEncoding(28591)
        Dim sys As String = IO.File.ReadAllText(sysFile, latin)
        Dim at As Integer = sys.IndexOf(installed)
        ' Only the first occurrence of the installed version is replaced.
        IO.File.WriteAllText(sysFile, sys.Substring(0, at) & "R2.09.01" & sys.Substring(at + installed.Length), latin)
        ' The old entry is removed before the edited .sys is added, and then the extracted copy is
        ' deleted.
        zip.Remove(index)
        zip.Add(sysFile)
        zip.Close()
        IO.File.Delete(sysFile)

        Dim texts As New List(Of String)
        ' Note records each answered form's text in texts. The first recorded text must name
        ' R2.09.01.
        Dialogs.Answer(ChooseFile(file), Note(texts, DialogResult.Yes), Note(texts, DialogResult.OK))
        mdi.OpenToolStripMenuItem.PerformClick()
        Check(texts.Count > 0 AndAlso texts(0).Contains("R2.09.01"), "Open names the file's missing parameter version: " & String.Join(" / ", texts))
        ' Yes keeps the file's uninstalled version, so nothing opens.
        Check(mdi.m_YSS_Data.ParameterData.Length <= 1 AndAlso mdi.FileName = "", "Yes (keep the file's version) opens nothing")

        ' No opens the file on the installed version, which USE_PARA_VER then shows.
        Dialogs.Answer(ChooseFile(file), Press(DialogResult.No))
        mdi.OpenToolStripMenuItem.PerformClick()
        Check(mdi.FileName = "newer.xip" AndAlso mdi.SystemData.USE_PARA_VER = installed AndAlso mdi.m_YSS_Data.ParameterData.Length > 1, "No opens it on the installed version")
        ' Reset drops any answer the second Open left unused.
        Dialogs.Reset()
    End Sub

    ' ---- 7. User-file password ----

    Public Sub TestUserFilePasswordIsAskedOnOpenAndWrongOneRefused()
        Dim dir As String = TempFolder()
        Dim file As String = Path.Combine(dir, "locked.xip")
        Dim mdi As MDIParent = SavedProject(file)
        mdi.CloseToolStripMenuItem.PerformClick()

        ' Set: no password yet -> "set one?" Yes -> new password twice -> done.
        Dialogs.Answer(ChooseFile(file), Press(DialogResult.Yes), EnterPassword("abc123"), Press(DialogResult.OK))
        mdi.UserfilePasswordToolStripMenuItem.PerformClick()
        Dim sys As New YSS_Data
        mdi.Decompression_All(file, sys, False)
        ' The .sys stores the MD5 hash of the password, so it is compared with getMd5Hash of the
        ' same text.
        Check(sys.SystemData.Password = New md5().getMd5Hash("abc123"), "the MD5 of the password is stored in the .sys")

        ' A wrong password on Open is refused, and the project stays closed.
        Dialogs.Answer(ChooseFile(file), EnterPassword("wrong"), Press(DialogResult.OK), Press(DialogResult.OK))
        mdi.OpenToolStripMenuItem.PerformClick()
        Check(Dialogs.Captions.Count = 4 AndAlso mdi.m_YSS_Data.ParameterData.Length <= 1 AndAlso mdi.FileName = "", "a wrong password is refused")

        ' The right one opens it.
        Dialogs.Answer(ChooseFile(file), EnterPassword("abc123"))
        mdi.OpenToolStripMenuItem.PerformClick()
        Check(mdi.FileName = "locked.xip" AndAlso mdi.m_YSS_Data.ParameterData.Length > 1, "the right password opens the file")
    End Sub

    Public Sub TestUserFilePasswordChangeNeedsOldOneAndEmptyClearsIt()
        Dim dir As String = TempFolder()
        Dim file As String = Path.Combine(dir, "locked.xip")
        Dim mdi As MDIParent = SavedProject(file)
        mdi.CloseToolStripMenuItem.PerformClick()
        Dialogs.Answer(ChooseFile(file), Press(DialogResult.Yes), EnterPassword("first"), Press(DialogResult.OK))
        mdi.UserfilePasswordToolStripMenuItem.PerformClick()

        ' Mismatched confirmation: refused, password unchanged.
        Dialogs.Answer(ChooseFile(file), EnterPassword("first"), Press(DialogResult.Yes), EnterPassword("second", "other"), Press(DialogResult.OK), Press(DialogResult.OK))
        mdi.UserfilePasswordToolStripMenuItem.PerformClick()
        Dim data As New YSS_Data
        mdi.Decompression_All(file, data, False)
        Check(data.SystemData.Password = New md5().getMd5Hash("first"), "a confirmation that differs is refused: " & String.Join("|", Dialogs.Captions))

        ' Wrong old password: refused.
        Dialogs.Answer(ChooseFile(file), EnterPassword("nope"), Press(DialogResult.OK), Press(DialogResult.OK))
        mdi.UserfilePasswordToolStripMenuItem.PerformClick()
        data = New YSS_Data
        mdi.Decompression_All(file, data, False)
        Check(data.SystemData.Password = New md5().getMd5Hash("first"), "the old password is needed to change it")

        ' Right old password, empty new one: cleared; Open then asks nothing.
        Dialogs.Answer(ChooseFile(file), EnterPassword("first"), Press(DialogResult.Yes), EnterPassword(""), Press(DialogResult.OK))
        mdi.UserfilePasswordToolStripMenuItem.PerformClick()
        data = New YSS_Data
        mdi.Decompression_All(file, data, False)
        Check(data.SystemData.Password = "", "an empty password clears it")
        ' Cancel is queued but must stay unused. AllAnswered being False proves Open showed no
        ' password form, and the Reset at the end drops the leftover answer.
        Dialogs.Answer(ChooseFile(file), Press(DialogResult.Cancel))
        mdi.OpenToolStripMenuItem.PerformClick()
        Check(Not Dialogs.AllAnswered AndAlso mdi.FileName = "locked.xip", "Open asks no password then")
        Dialogs.Reset()
    End Sub

    ' ---- 8. Compare ----

    ''' <summary>Answers Compare's dialogs: compare with a file, that file chosen, then the list's rows collected and
    ''' finish run on the list.</summary>
    Private Shared Sub AnswerCompareWithFile(file As String, rows As List(Of String), finish As Action(Of CompareList))
        ' RadioButton1 chooses comparing with a file. OK is posted, so the file dialog that
        ' follows is answered by ChooseFile.
        Dialogs.Answer(Sub(f)
                           Dim cf As CompareForm = CType(f, CompareForm)
                           cf.RadioButton1.Checked = True
                           cf.BeginInvoke(Sub() cf.OK_Button.PerformClick())
                       End Sub,
                       ChooseFile(file),
                       Sub(f)
                           Dim list As CompareList = CType(f, CompareList)
                           For Each r As DataGridViewRow In list.DataGridView1.Rows
                               rows.Add(String.Join("|", r.Cells.Cast(Of DataGridViewCell).Select(Function(c) CStr(c.Value))))
                           Next
                           list.BeginInvoke(Sub() finish(list))
                       End Sub)
    End Sub

    Public Sub TestCompareListsTheOneChangedParameterAndSavesItAsCsv()
        Dim dir As String = TempFolder()
        Dim first As String = Path.Combine(dir, "first.xip")
        Dim csv As String = Path.Combine(dir, "diff.csv")
        Dim mdi As MDIParent = SavedProject(first)
        SetParameter(mdi, "PNO_SCH1", "250.0")
        Dialogs.Answer(ChooseFile(Path.Combine(dir, "second.xip")))
        mdi.SaveAsToolStripMenuItem.PerformClick()

        Dim rows As New List(Of String)
        ' CSV is clicked before OK. Its save dialog is answered by the ChooseFile queued next,
        ' which is the fourth answer in the queue.
        AnswerCompareWithFile(first, rows, Sub(list)
                                               list.BtnCSV.PerformClick()
                                               list.BtnOK.PerformClick()
                                           End Sub)
        Dialogs.Answer(ChooseFile(csv))
        mdi.CompareToolStripMenuItem.PerformClick()

        ' Exactly one row must come back, naming SCH1 with both 250.0 and 100.0.
        Check(rows.Count = 1 AndAlso rows(0).Contains("SCH1") AndAlso rows(0).Contains("250.0") AndAlso rows(0).Contains("100.0"), "exactly the changed parameter is listed: " & String.Join(" / ", rows))
        Dim lines As String() = IO.File.ReadAllLines(csv)
        Check(lines.Any(Function(l) l.Contains("SCH1") AndAlso l.Contains("250.0") AndAlso l.Contains("100.0")), "the CSV holds it")
    End Sub

    Public Sub TestCompareListsParametersThatOnlyTheComparedFileHas()
        Dim dir As String = TempFolder()
        Dim plain As String = Path.Combine(dir, "plain.xip")
        Dim ethernet As String = Path.Combine(dir, "ethernet.xip")
        Dim mdi As MDIParent = SavedProject(plain)
        ' System data: Communication 2 NONE -> ETHERNET, saved as a second file that then holds the Ethernet parameters.
        ClickNode(mdi, Node(mdi, Res.FOLDER_SYSTEM))
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().Single()
        ' Column 6 is edited and column 7 then selected to commit it. The Yes and ChooseFile
        ' answers then save the result as a second file.
        sdf.DataGridView1.CurrentCell = sdf.DataGridView1.Item(6, 0)
        CType(sdf.DataGridView1.EditingControl, ComboBox).SelectedItem = "ETHERNET"
        sdf.DataGridView1.CurrentCell = sdf.DataGridView1.Item(7, 0)
        Dialogs.Answer(CompileVersionAnswer(mdi))
        Dialogs.Answer(Press(DialogResult.Yes), ChooseFile(ethernet))
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()
        ' The Ethernet project's IPAD1 parameter is expected to hold 192.
        Check(ParameterValues(mdi.m_YSS_Data).Contains("PNO_IPAD1=192"), "the Ethernet project has the IP address parameters")

        ' The project without Ethernet, compared with the Ethernet file.
        Dialogs.Answer(ChooseFile(plain))
        mdi.OpenToolStripMenuItem.PerformClick()
        Check(Not ParameterValues(mdi.m_YSS_Data).Any(Function(v) v.StartsWith("PNO_IPAD1=")), "the plain project has none")
        Dim rows As New List(Of String)
        AnswerCompareWithFile(ethernet, rows, Sub(list) list.BtnOK.PerformClick())
        mdi.CompareToolStripMenuItem.PerformClick()
        ' The row's cells are joined by "|". IPAD1 with 192 only on the compared file's side gives
        ' empty cells around that value.
        Check(rows.Any(Function(r) r.EndsWith("|IPAD1|||192|")), "a parameter only the compared file has is listed with its value on that side: " & String.Join(" / ", rows))
    End Sub

    ' ---- 9. Option > Path ----

    Public Sub TestPathWritesDirSettingAndCreatesPartsFolders()
        Dim mdi As MDIParent = Host.Configuration()
        Dim users As String = TempFolder()
        Dim parts As String = TempFolder()
        ' The check-support and convert folders set elsewhere before.
        Dim checkDir As String = TempFolder()
        Dim convert As String = TempFolder()
        ' A DirSetting with its defaults is saved along with separate convert and check folders,
        ' so the test can check that the Path dialog keeps folders it does not show.
        Dim defaults As New XMLIO.DirSetting
        Call New XMLIO().SaveSetting(defaults.UsrFileDirPath, defaults.PartsPGFileDirPath, convert, defaults.ComponentsDirPath, checkDir)

        ' A folder that does not exist is refused and the dialog stays; then the two real folders are taken.
        Dialogs.Answer(Sub(f)
                           ' Both OK clicks run in one posted delegate. The first, with a missing
                           ' folder, raises a message that the queued OK answers, and the dialog
                           ' stays. The second, with a real folder, is accepted.
                           Dim pf As PathForm = CType(f, PathForm)
                           pf.TextBoxUserfilePath.Text = Path.Combine(users, "missing")
                           pf.TextBoxParts.Text = parts
                           pf.BeginInvoke(Sub()
                                              pf.OK_Button.PerformClick()
                                              pf.TextBoxUserfilePath.Text = users
                                              pf.OK_Button.PerformClick()
                                          End Sub)
                       End Sub, Press(DialogResult.OK))
        mdi.PathToolStripMenuItem.PerformClick()

        Dim after As New XMLIO.DirSetting
        ' RoadSetting fills after from the saved setting.
        Call New XMLIO().RoadSetting(after)
        Check(Dialogs.Captions.Count = 2, "the missing folder was refused with a message")
        Check(after.UsrFileDirPath = users AndAlso after.ComponentsDirPath = parts, "DirSetting.xml holds the two folders")
        Check(after.CheckDirPath = checkDir AndAlso after.ConvertFileDirPath = convert, "the other folders are kept")
        ' OK on the Path dialog also creates these folders under the parts and user file paths.
        Check(Directory.Exists(Path.Combine(parts, "Sheet", "CSCPR2")) AndAlso Directory.Exists(Path.Combine(parts, "Page")) AndAlso Directory.Exists(Path.Combine(users, "Tuning")), "the parts and tuning folders are created")
    End Sub

End Class
