Imports System.IO
Imports VELNORIA

''' <summary>The register monitor, tuning and control-block monitor, opened from the Communication menu
''' against the device stand-in (stubs/ys_device_tcp.py).</summary>
Public Class MonitorTests

    Private _dev As DeviceStandIn

    ''' <summary>Stops the stand-in; the closed windows are finalized now, while the display still exists.</summary>
    Private Sub StopDevice()
        _dev.Stop()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    ''' <summary>The main window's child window of this class, once it has opened (within 15 s).</summary>
    Private Shared Function Opened(mdi As MDIParent, fullName As String) As Form
        Dim found As Form = Nothing
        Check(Pump(Function()
                       found = mdi.MdiChildren.FirstOrDefault(Function(f) f.GetType.FullName = fullName)
                       Return found IsNot Nothing
                   End Function, 15), fullName & " opens")
        Return found
    End Function

    ''' <summary>Communication ▸ Register monitor with PNO_SV1 on grid row 1.</summary>
    Private Shared Function OpenRegisterMonitor(mdi As MDIParent) As Form
        WriteGridFile(mdi, "RegisterGrid.txt", "PNO_SV1")
        OpenFromCommunicationMenu(mdi, mdi.RegisterMonitorToolStripMenuItem)
        Return Opened(mdi, "SYVEVIA.RegisterMonitor")
    End Function

    ''' <summary>Closes a register monitor opened outside RUN, answering the communication form's message OK.</summary>
    Private Shared Sub CloseOutsideRun(rm As Form)
        Dialogs.Answer(Press(DialogResult.OK))
        rm.Close()
        Application.DoEvents()
        Check(rm.IsDisposed, "the register monitor closes")
    End Sub

    ''' <summary>Communication ▸ (item): answers the communication form with Connect, then — outside the answer, so
    ''' that the next queued answers can come — the execute button once the device has answered.</summary>
    Private Shared Sub OpenFromCommunicationMenu(mdi As MDIParent, item As ToolStripMenuItem, ParamArray more As Action(Of Form)())
        mdi.CommunicationToolStripMenuItem.ShowDropDown()
        Check(item.Enabled, item.Text & " is enabled")
        Dialogs.Answer({ConnectExec()}.Concat(more).ToArray())
        item.PerformClick()
        mdi.CommunicationToolStripMenuItem.HideDropDown()
    End Sub

    ''' <summary>Text of the value column of a row of the monitor's register grid.</summary>
    Private Shared Function GridValue(grid As DataGridView, row As Integer) As String
        Return CStr(grid.Rows(row).Cells(2).Value)
    End Function

    Private Shared Sub DoubleClickRow(grid As DataGridView, row As Integer)
        GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(grid, New Object() {New DataGridViewCellEventArgs(2, row)})
    End Sub

    ''' <summary>Double-clicks a grid row and, in the DataSetWindow that opens, writes the text and waits for the read-back.</summary>
    Private Shared Sub WriteFromDialog(grid As DataGridView, row As Integer, text As String)
        Dialogs.Answer(Sub(f)
                           Dim box As TextBox = CType(f.Controls.Find("TextBoxData", True)(0), TextBox)
                           Dim ok As Button = CType(f.Controls.Find("Button1", True)(0), Button)
                           Pump(Function() box.Enabled, 5)
                           box.Text = text
                           ok.PerformClick()
                           Pump(Function() ok.Enabled, 5)
                           f.Close()
                       End Sub)
        DoubleClickRow(grid, row)
    End Sub

    ''' <summary>Deletes a grid row with the grid's "Delete row" menu, then drops a register (as the register window
    ''' drags it) on another row.</summary>
    Private Shared Sub DeleteRowAndDropAgain(grid As DataGridView, row As Integer, key As String, toRow As Integer)
        grid.CurrentCell = grid.Rows(row).Cells(0)
        grid.ContextMenuStrip.Items(0).PerformClick()
        Dim reg As New YSSAddin.IYSS_Host.DRegisterInfo
        reg.KeyName = key
        Dim cell As Rectangle = grid.GetCellDisplayRectangle(2, toRow, False)
        Dim at As Point = grid.PointToScreen(New Point(cell.X + 2, cell.Y + 2))
        Dim drag As New DragEventArgs(New DataObject(CObj(reg)), 0, at.X, at.Y, DragDropEffects.All, DragDropEffects.Copy)
        For Each name As String In {"OnDragEnter", "OnDragDrop"}
            GetType(DataGridView).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {drag})
        Next
    End Sub

    Private Shared Sub WriteGridFile(mdi As MDIParent, name As String, ParamArray keys As String())
        Dim dir As String = CType(mdi, YSSAddin.IYSS_Host).GetFolderPath_VELNORIASettingDataTuning()
        Directory.CreateDirectory(dir)
        File.WriteAllLines(Path.Combine(dir, name), keys)
    End Sub

    ''' <summary>A menu item of a form, by name (an MDI child's menu is merged into the main window's menu).</summary>
    Private Shared Function MenuItem(f As Form, name As String) As ToolStripMenuItem
        Return CType(f.GetType.GetProperty(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), ToolStripMenuItem)
    End Function

    ''' <summary>An answer for the file dialog (Mono's own form): types the path and presses its OK button.</summary>
    Private Shared Function SaveAs(file As String) As Action(Of Form)
        Return Sub(f)
                   Dim box As ComboBox = Nothing
                   For Each c As Control In AllControls(f)
                       If TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown Then box = CType(c, ComboBox)
                   Next
                   box.Text = file
                   CType(f.AcceptButton, Button).PerformClick()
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

    ''' <summary>The samples of the first series (loop 1 PV) a TrendGraph holds: (time, value), in order.</summary>
    Private Shared Function Samples(trend As Object) As List(Of String())
        Dim list As New List(Of String())
        Dim gap As Integer = 0
        Dim i As Integer = 0
        While gap < 100
            Dim d As Object = trend.Graphdata(0, i)
            If d.GetTime Is Nothing OrElse d.GetTime = "" Then
                gap += 1
            Else
                gap = 0
                list.Add(New String() {CStr(d.GetTime), CStr(d.GetData)})
            End If
            i += 1
        End While
        Return list
    End Function

    ''' <summary>Tuning: the trend gets one sample of the device's loop-1 PV per read cycle, Trend clear empties it,
    ''' and File ▸ Trend data save writes the samples to the CSV file chosen.</summary>
    Public Sub TestTuningTrendSamplesClearAndCsv()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_PV1=47.5")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            OpenFromCommunicationMenu(mdi, mdi.TuningToolStripMenuItem)
            Dim tf As Form = Opened(mdi, "SYVEVIA.TuningForm")
            Dim trend As Object = AllControls(tf).First(Function(c) c.GetType.FullName = "TrendGraph.TrendGraph")
            Check(Pump(Function() Samples(trend).Count >= 3, 10), "the trend gets samples, got " & Samples(trend).Count)
            Dim s As List(Of String()) = Samples(trend)
            Check(s.All(Function(x) x(1) = "47.5"), "every sample holds the device's PV1 47.5")
            For i As Integer = 1 To s.Count - 1
                Dim gap As Double = (CDate(s(i)(0)) - CDate(s(i - 1)(0))).TotalSeconds
                Check(gap > 0.5 AndAlso gap < 1.6, "one sample per 1 s read cycle, got a gap of " & gap)
            Next

            Dim csv As String = Path.Combine(Path.GetTempPath(), "trend_" & _dev.Port & ".csv")
            Dialogs.Answer(Press(DialogResult.Yes), SaveAs(csv))
            MenuItem(tf, "TrendDataSaveToolStripMenuItem").PerformClick()
            Check(File.Exists(csv), "the trend CSV is written")
            Dim lines As String() = File.ReadAllLines(csv)
            Dim at As Integer = Array.IndexOf(lines, "[Trend Data]")
            Check(at > 0 AndAlso lines.Skip(at + 2).Count(Function(l) l.Contains("47.5")) >= s.Count, "the CSV holds the samples")

            MenuItem(tf, "TrendClearToolStripMenuItem").PerformClick()
            Check(Samples(trend).Count = 0, "Trend clear empties the trend")
            Check(Pump(Function() Samples(trend).Count = 1, 3), "sampling goes on after the clear")

            Dialogs.Answer(Press(DialogResult.No), Press(DialogResult.OK))
            tf.Close()
            Application.DoEvents()
            Check(tf.IsDisposed, "the tuning window closes")
            ' The tuning window's unused hidden RegisterMonitor (field _RegMnt) is never disposed, and Mono would finalize
            ' it at exit, after the display has gone, and abort the run.
            CType(tf.GetType.GetField("_RegMnt", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(tf), Form).Dispose()
            File.Delete(csv)
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Tuning: a grid row of a parameter that spans several registers (TAG1, three) before another row is
    ''' read with it in every poll: both rows show the device's values and the trend goes on getting samples;
    ''' text written to the TAG1 row from the dialog fills all its registers, and a number written next goes to SV1 alone.</summary>
    Public Sub TestTuningGridRowSpanningSeveralRegisters()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_PV1=47.5", "PNO_SV1=62.5")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            WriteGridFile(mdi, "TuningGrid.txt", "PNO_TAG1", "PNO_SV1")
            OpenFromCommunicationMenu(mdi, mdi.TuningToolStripMenuItem)
            Dim tf As Form = Opened(mdi, "SYVEVIA.TuningForm")
            Dim grid As DataGridView = AllControls(tf).OfType(Of DataGridView)().First()
            Dim trend As Object = AllControls(tf).First(Function(c) c.GetType.FullName = "TrendGraph.TrendGraph")
            Check(Pump(Function() GridValue(grid, 0) = "FIC-001" AndAlso GridValue(grid, 1) = "62.5" AndAlso Samples(trend).Count >= 2, 10),
                  "the rows show TAG1 and SV1 of the device and the trend gets samples, got '" & GridValue(grid, 0) & "' / '" & GridValue(grid, 1) & "' / " & Samples(trend).Count)
            DeleteRowAndDropAgain(grid, 0, "PNO_TAG1", 2)
            Check(Pump(Function() GridValue(grid, 2) = "FIC-001", 5) AndAlso GridValue(grid, 1) = "62.5",
                  "after deleting the TAG1 row and dropping TAG1 on row 3, the rows show SV1 and TAG1, got '" & GridValue(grid, 1) & "' / '" & GridValue(grid, 2) & "'")
            WriteFromDialog(grid, 2, "1234")
            Check(_dev.Reg(219) = &H31323334 AndAlso _dev.Reg(221) = 0 AndAlso _dev.Reg(223) = 0, "text written to the TAG1 row fills its three registers, got " & _dev.Reg(219) & "/" & _dev.Reg(221) & "/" & _dev.Reg(223))
            Check(Pump(Function() GridValue(grid, 2) = "1234", 5), "the row shows the new tag, got '" & GridValue(grid, 2) & "'")
            WriteFromDialog(grid, 1, "70.0")
            Check(_dev.Reg(263) = 700 AndAlso _dev.Reg(219) = &H31323334, "a number written next to the SV1 row goes to SV1 alone, got " & _dev.Reg(263) & "/" & _dev.Reg(219))

            Dialogs.Answer(Press(DialogResult.No), Press(DialogResult.OK))
            tf.Close()
            Application.DoEvents()
            Check(tf.IsDisposed, "the tuning window closes")
            CType(tf.GetType.GetField("_RegMnt", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(tf), Form).Dispose()
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Control-block monitor: the tab of the device's control function (none here: the Output tab) shows
    ''' the rows of YSControl.xml with the device's values, tags and status, and follows a change at the device
    ''' within a poll.</summary>
    Public Sub TestBlockMonitorShowsDeviceValues()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_PV1=47.5", "PNO_MV2=61.5")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            OpenFromCommunicationMenu(mdi, mdi.ControlBlockMonitorToolStripMenuItem)
            Dim bf As Form = Opened(mdi, "YSS_BLK.BlockMonitorForm")
            Dim tabs As TabControl = AllControls(bf).OfType(Of TabControl)().First()
            Check(tabs.TabPages.Count = 1 AndAlso tabs.TabPages(0).Text = "Output", "one Output tab for control function none")
            Dim rows As Func(Of String, String) =
                Function(grid) String.Join(";", CType(bf.Controls.Find(grid, True)(0), DataGridView).Rows.Cast(Of DataGridViewRow).
                                                Select(Function(r) CStr(r.Cells(0).Value) & "=" & CStr(r.Cells(1).Value)))
            Check(Pump(Function() rows("DataGridView1") = "PV1=47.5;PV2=25.0" AndAlso rows("DataGridView2") = "MV1=40.0;MV2=61.5", 5),
                  "the rows show the device's values, got " & rows("DataGridView1") & " / " & rows("DataGridView2"))
            Check(bf.Controls.Find("Label7", True)(0).Text = "FIC-001" AndAlso bf.Controls.Find("ComboBox1", True)(0).Text = "RUN",
                  "the device's tag 1 and status are shown")
            _dev.SetReg(261, 482)
            Check(Pump(Function() rows("DataGridView1").StartsWith("PV1=48.2;"), 5), "a change at the device shows within a poll, got " & rows("DataGridView1"))
            bf.Close()
            Application.DoEvents()
            Check(bf.IsDisposed, "the block monitor closes")
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Tuning: the time-scale list of the trend's toolbar (shown, not under the graph) sets the trend's shown
    ''' span, zoom in halves it, and undo and redo of the view go back and forth between the two.</summary>
    Public Sub TestTuningTimeScaleZoomUndoRedo()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_PV1=47.5")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            OpenFromCommunicationMenu(mdi, mdi.TuningToolStripMenuItem)
            Dim tf As Form = Opened(mdi, "SYVEVIA.TuningForm")
            Dim trend As Object = AllControls(tf).First(Function(c) c.GetType.FullName = "TrendGraph.TrendGraph")
            Check(Pump(Function() Samples(trend).Count >= 1, 10), "the trend gets a sample")
            Dim span As Func(Of Double) = Function() (CDate(Field(trend, "graphEndTime")) - CDate(Field(trend, "graphStartTime"))).TotalSeconds
            Dim button As Func(Of String, ToolStripButton) = Function(name) CType(Field(trend, name), ToolStripButton)

            Dim strip As ToolStrip = CType(Field(trend, "ToolStrip1"), ToolStrip)
            Dim list As ToolStripComboBox = CType(Field(trend, "cmbTimeScale"), ToolStripComboBox)
            Dim at As Point = strip.Location + New Size(list.Bounds.X + list.Width \ 2, list.Bounds.Y + list.Height \ 2)
            Check(CType(trend, Control).GetChildAtPoint(at) Is strip, "the toolbar's time-scale list is on top, where the user picks it")
            list.SelectedIndex = 2
            Check(span() = 600, "the 10-minute scale shows 600 s, got " & span())
            Check(Not button("btnUndo").Enabled, "nothing to undo after a new scale")
            button("btnZoomIn").PerformClick()
            Check(span() = 300, "zoom in halves the span, got " & span())
            button("btnUndo").PerformClick()
            Check(span() = 600 AndAlso button("btnRedo").Enabled, "undo goes back to 600 s, got " & span())
            button("btnRedo").PerformClick()
            Check(span() = 300 AndAlso Not button("btnRedo").Enabled, "redo comes back to 300 s, got " & span())

            Dialogs.Answer(Press(DialogResult.No), Press(DialogResult.OK))
            tf.Close()
            Application.DoEvents()
            Check(tf.IsDisposed, "the tuning window closes")
            CType(tf.GetType.GetField("_RegMnt", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(tf), Form).Dispose()
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Control-block monitor: the status list writes TEST2 to the device (PNO_RSCOMM); then a value typed
    ''' into the MONITOR column of the first tab is written to the device's register and shown read back.</summary>
    Public Sub TestBlockMonitorTest2WritesValue()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_PV1=47.5")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            OpenFromCommunicationMenu(mdi, mdi.ControlBlockMonitorToolStripMenuItem)
            Dim bf As Form = Opened(mdi, "YSS_BLK.BlockMonitorForm")
            Dim grid As DataGridView = CType(bf.Controls.Find("DataGridView1", True)(0), DataGridView)
            Dim status As ComboBox = CType(bf.Controls.Find("ComboBox1", True)(0), ComboBox)
            Check(Pump(Function() CStr(grid.Rows(0).Cells(1).Value) = "47.5" AndAlso status.Text = "RUN", 5), "the device's PV1 and RUN show")

            Dim raise As Action(Of String) = Sub(name) GetType(ComboBox).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(status, {EventArgs.Empty})
            raise("OnEnter")
            raise("OnDropDown")
            status.SelectedIndex = status.Items.IndexOf("TEST2")
            raise("OnDropDownClosed")
            Check(Pump(Function() _dev.Reg(403) = 3, 5), "TEST2 is written to the device (PNO_RSCOMM), got " & _dev.Reg(403))
            Check(Pump(Function() status.Enabled AndAlso status.Text = "TEST2" AndAlso Not grid.Columns(1).ReadOnly, 5), "the list shows TEST2 read back and the value column is editable")

            grid.Focus()
            grid.CurrentCell = grid.Rows(0).Cells(1)
            grid.BeginEdit(True)
            grid.EditingControl.Text = "50.0"
            grid.EndEdit()
            Check(Pump(Function() _dev.Reg(261) = 500, 5), "the typed 50.0 is written to the device's PV1 (500 at one decimal), got " & _dev.Reg(261))
            Check(Pump(Function() CStr(grid.Rows(0).Cells(1).Value) = "50.0", 5), "the row shows the value read back, got " & CStr(grid.Rows(0).Cells(1).Value))
            Dialogs.Answer(Press(DialogResult.Yes))   ' closing outside RUN asks first
            bf.Close()
            Application.DoEvents()
            Check(bf.IsDisposed, "the block monitor closes")
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Register monitor: the loop-1 panel shows the device's PV, SV and MV; View ▸ Show inside value turns the
    ''' grid's value into the internal value and back; the read cycle set in the cycle dialog is taken.</summary>
    Public Sub TestRegisterMonitorLoopPanelInsideValueAndCycle()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_PV1=47.5", "PNO_SV1=62.5", "PNO_MV1=33.3")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            Dim rm As Form = OpenRegisterMonitor(mdi)
            Dim grid As DataGridView = AllControls(rm).OfType(Of DataGridView)().First()
            Dim loop1 As Control = AllControls(rm).First(Function(c) c.GetType.Name = "Loopctrl")
            Dim texts As Func(Of String) = Function() String.Join("|", AllControls(loop1).OfType(Of Label)().Select(Function(l) l.Text))
            Check(Pump(Function() texts().StartsWith("PV|47.5|SV|62.5|MV|33.3|") AndAlso GridValue(grid, 0) = "62.5", 10), "loop 1 shows PV/SV/MV 47.5/62.5/33.3 and the grid SV1, got " & texts() & " / " & GridValue(grid, 0))

            Dim inside As ToolStripMenuItem = MenuItem(rm, "ShowInsideValueToolStripMenuItem")
            inside.PerformClick()
            Check(Pump(Function() GridValue(grid, 0) = "0.625", 5), "the grid shows the internal value 0.625 (62.5 of 0..100), got " & GridValue(grid, 0))
            inside.PerformClick()
            Check(Pump(Function() GridValue(grid, 0) = "62.5", 5), "the grid shows the scaled value again, got " & GridValue(grid, 0))

            Dialogs.Answer(Sub(f)
                               CType(f.Controls.Find("TextBoxCycle", True)(0), TextBox).Text = "3"
                               f.BeginInvoke(New MethodInvoker(Sub() CType(f.Controls.Find("OK_Button", True)(0), Button).PerformClick()))
                           End Sub)
            MenuItem(rm, "DataReadCycleToolStripMenuItem").PerformClick()
            Check(CInt(rm.GetType.GetProperty("ReadCycleSetting").GetValue(rm)) = 3000, "the read cycle is 3 s")

            CloseOutsideRun(rm)
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Register monitor: a grid row of a parameter that spans several registers (TAG1, three) before another
    ''' row is read whole, and the next row is read as well; text written to the TAG1 row from the dialog fills all
    ''' its registers, and a number written next goes to SV1 alone.</summary>
    Public Sub TestRegisterMonitorRowSpanningSeveralRegisters()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_SV1=62.5")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            WriteGridFile(mdi, "RegisterGrid.txt", "PNO_TAG1", "PNO_SV1")
            OpenFromCommunicationMenu(mdi, mdi.RegisterMonitorToolStripMenuItem)
            Dim rm As Form = Opened(mdi, "SYVEVIA.RegisterMonitor")
            Dim grid As DataGridView = AllControls(rm).OfType(Of DataGridView)().First()
            Check(Pump(Function() GridValue(grid, 0) = "FIC-001" AndAlso GridValue(grid, 1) = "62.5", 10),
                  "the rows show TAG1 and SV1 of the device, got '" & GridValue(grid, 0) & "' / '" & GridValue(grid, 1) & "'")
            DeleteRowAndDropAgain(grid, 0, "PNO_TAG1", 2)
            Check(Pump(Function() GridValue(grid, 2) = "FIC-001", 5) AndAlso GridValue(grid, 1) = "62.5",
                  "after deleting the TAG1 row and dropping TAG1 on row 3, the rows show SV1 and TAG1, got '" & GridValue(grid, 1) & "' / '" & GridValue(grid, 2) & "'")
            WriteFromDialog(grid, 2, "1234")
            Check(_dev.Reg(219) = &H31323334 AndAlso _dev.Reg(221) = 0 AndAlso _dev.Reg(223) = 0, "text written to the TAG1 row fills its three registers, got " & _dev.Reg(219) & "/" & _dev.Reg(221) & "/" & _dev.Reg(223))
            Check(Pump(Function() GridValue(grid, 2) = "1234", 5), "the row shows the new tag, got '" & GridValue(grid, 2) & "'")
            WriteFromDialog(grid, 1, "70.0")
            Check(_dev.Reg(263) = 700 AndAlso _dev.Reg(219) = &H31323334, "a number written next to the SV1 row goes to SV1 alone, got " & _dev.Reg(263) & "/" & _dev.Reg(219))
            CloseOutsideRun(rm)
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Register monitor: a register dragged from the host's register window (the boxed DRegisterInfo its
    ''' ItemDrag hands to DoDragDrop) and dropped on a grid row is read from the device in the next polls.</summary>
    Public Sub TestRegisterMonitorDropFromRegisterWindow()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_ADRS=7")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            Dim rm As Form = OpenRegisterMonitor(mdi)
            Dim grid As DataGridView = AllControls(rm).OfType(Of DataGridView)().First()
            Check(Pump(Function() GridValue(grid, 0) <> "", 10), "the grid is read")
            Check(mdi._registerwindow IsNot Nothing AndAlso mdi._registerwindow.Visible AndAlso mdi._registerwindow.TreeView1.Nodes.Count > 0, "the register window shows the registers")

            Dim regs As YSSAddin.IYSS_Host.DRegisterInfo() = CType(Field(mdi._registerwindow, "strDRegInfo"), YSSAddin.IYSS_Host.DRegisterInfo())
            Dim nodes As New List(Of TreeNode)
            Dim walk As Action(Of TreeNodeCollection) = Nothing
            walk = Sub(c)
                       For Each n As TreeNode In c
                           nodes.Add(n)
                           walk(n.Nodes)
                       Next
                   End Sub
            walk(mdi._registerwindow.TreeView1.Nodes)
            Dim node As TreeNode = nodes.First(Function(n) n.Tag IsNot Nothing AndAlso regs(CInt(n.Tag)).KeyName = "PNO_ADRS")
            Dim data As New DataObject(CObj(regs(CInt(node.Tag))))
            Dim cell As Rectangle = grid.GetCellDisplayRectangle(2, 3, False)
            Dim at As Point = grid.PointToScreen(New Point(cell.X + 2, cell.Y + 2))
            Dim drag As New DragEventArgs(data, 0, at.X, at.Y, DragDropEffects.All, DragDropEffects.Copy)
            For Each name As String In {"OnDragEnter", "OnDragDrop"}
                GetType(DataGridView).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(grid, {drag})
            Next
            Check(CStr(grid.Rows(3).Cells(1).Value) = node.Text, "row 4 names the dropped register " & node.Text & ", got " & CStr(grid.Rows(3).Cells(1).Value))
            Check(Pump(Function() GridValue(grid, 3) = "7", 5), "row 4 shows the device's station address 7, got '" & GridValue(grid, 3) & "'")

            CloseOutsideRun(rm)
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>The register monitor is for the YS1700 only: with a YS1500 the communication form says so and no
    ''' monitor opens.</summary>
    Public Sub TestRegisterMonitorRefusedForOtherModel()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_MODEL=2")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            Dim texts As New List(Of String)
            OpenFromCommunicationMenu(mdi, mdi.RegisterMonitorToolStripMenuItem,
                                      Sub(f)
                                          Note(texts, DialogResult.OK)(f)
                                          Dim cf As CommunicationForm = Application.OpenForms.OfType(Of CommunicationForm)().First()
                                          cf.BeginInvoke(New MethodInvoker(AddressOf cf.Close))
                                      End Sub)
            Check(texts.SequenceEqual({"This function is only for the YS1700."}), "the YS1700-only message shows, got " & String.Join("|", texts))
            Check(mdi.MdiChildren.Length = 0 AndAlso Not mdi.pluginMNT.IsRegisterRun, "no register monitor opens")
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Register monitor rules: while it runs, the Communication menu offers no second one and no tuning;
    ''' a mode button and the status list write the operation mode and the control status to the device; closing
    ''' outside RUN asks first, and No keeps it open.</summary>
    Public Sub TestRegisterMonitorStatusAndCloseRules()
        _dev = New DeviceStandIn("PNO_ETRWR=0")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            OpenFromCommunicationMenu(mdi, mdi.RegisterMonitorToolStripMenuItem)
            Dim rm As Form = Opened(mdi, "SYVEVIA.RegisterMonitor")
            Dim status As ComboBox = AllControls(rm).OfType(Of ComboBox)().First()
            Check(Pump(Function() status.Text = "RUN", 5), "the status list shows the device's RUN")

            mdi.CommunicationToolStripMenuItem.ShowDropDown()
            Check(Not mdi.RegisterMonitorToolStripMenuItem.Enabled AndAlso Not mdi.TuningToolStripMenuItem.Enabled, "no second monitor and no tuning are offered")
            mdi.CommunicationToolStripMenuItem.HideDropDown()
            Dim texts As New List(Of String)

            Dim man As Button = AllControls(rm).OfType(Of Button)().First(Function(b) b.Text = "MAN")
            Check(_dev.Reg(267) = 1, "loop 1 starts in AUT")
            man.PerformClick()
            Check(Pump(Function() _dev.Reg(267) = 0 AndAlso man.Enabled, 5), "the loop-1 MAN button writes MAN (PNO_LS1) to the device")

            status.SelectedIndex = 1
            GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(status, {EventArgs.Empty})
            Check(Pump(Function() _dev.Reg(403) = 1 AndAlso _dev.Reg(401) = 1, 5), "STOP is written to the device (PNO_RSCOMM) and it reports STOP")
            Check(Pump(Function() status.Enabled AndAlso status.Text = "STOP", 5), "the list shows STOP read back")

            texts.Clear()
            Dialogs.Answer(Note(texts, DialogResult.OK), Note(texts, DialogResult.No))
            rm.Close()
            Check(Not rm.IsDisposed AndAlso texts.Count = 2 AndAlso texts(1) = "The controller is not in RUN. Close the window anyway?", "No keeps the window open outside RUN, got " & String.Join("|", texts))
            Dialogs.Answer(Press(DialogResult.OK), Press(DialogResult.Yes))
            rm.Close()
            Application.DoEvents()
            Check(rm.IsDisposed AndAlso Not mdi.pluginMNT.IsRegisterRun, "Yes closes it")
        Finally
            StopDevice()
        End Try
    End Sub

    ''' <summary>Register monitor: a grid row shows the stand-in's register; DataSetWindow refuses text that is not a
    ''' number, writes a new value there and reads it back, and the grid follows; closing keeps the grid in
    ''' RegisterGrid.txt.</summary>
    Public Sub TestRegisterMonitorShowsAndWritesRegister()
        _dev = New DeviceStandIn("PNO_ETRWR=0", "PNO_SV1=62.5")
        Try
            Dim mdi As MDIParent = Host.Configuration()
            Dim rm As Form = OpenRegisterMonitor(mdi)
            Dim grid As DataGridView = AllControls(rm).OfType(Of DataGridView)().First()
            Check(Pump(Function() GridValue(grid, 0) = "62.5", 10), "row 1 shows PNO_SV1 of the device, got '" & GridValue(grid, 0) & "'")

            Dim shown As String = Nothing, rejected As String = Nothing, readBack As String = Nothing
            Dialogs.Answer(Sub(f)
                               Dim box As TextBox = CType(f.Controls.Find("TextBoxData", True)(0), TextBox)
                               Dim ok As Button = CType(f.Controls.Find("Button1", True)(0), Button)
                               Pump(Function() box.Enabled, 5)
                               shown = box.Text
                               box.Text = "7x"
                               ok.PerformClick()
                               rejected = box.Text
                               box.Text = "70.0"
                               ok.PerformClick()
                               Pump(Function() ok.Enabled, 5)
                               readBack = box.Text
                               f.Close()
                           End Sub)
            DoubleClickRow(grid, 0)
            Check(shown = "62.5", "the dialog shows the value read from the device, got '" & shown & "'")
            Check(rejected = "62.5", "text that is not a number is refused and the value restored, got '" & rejected & "'")
            Check(_dev.Reg(263) = 700, "the device holds the written 70.0 (700 at one decimal), got " & _dev.Reg(263))
            Check(readBack = "70.0", "the dialog shows the value read back, got '" & readBack & "'")
            Check(Pump(Function() GridValue(grid, 0) = "70.0", 5), "the grid shows the new value, got '" & GridValue(grid, 0) & "'")
            Dialogs.Answer(Press(DialogResult.OK))
            rm.Close()
            Application.DoEvents()
            Dim saved As String = Path.Combine(CType(mdi, YSSAddin.IYSS_Host).GetFolderPath_VELNORIASettingDataTuning(), "RegisterGrid.txt")
            Check(rm.IsDisposed AndAlso File.ReadAllLines(saved).Length = 50 AndAlso File.ReadAllLines(saved)(0) = "PNO_SV1", "closing keeps the 50 grid rows in RegisterGrid.txt")
        Finally
            StopDevice()
        End Try
    End Sub

End Class
