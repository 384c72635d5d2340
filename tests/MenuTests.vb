Imports VELNORIA

Public Class MenuTests

    Private Shared Sub Raise(target As Object, method As String, e As EventArgs)
        target.GetType().GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(target, New Object() {e})
    End Sub

    Public Sub TestExploreDebug()
        Dim mdi As MDIParent = Host.Configuration()
        Console.WriteLine("debug visible at start " & mdi.DebugToolStripMenuItem.Visible)
        Raise(mdi, "OnKeyDown", New KeyEventArgs(Keys.ShiftKey Or Keys.Control Or Keys.Alt Or Keys.Shift))
        Console.WriteLine("_DebugMode " & mdi._DebugMode)
        Dialogs.Answer(Sub(f)
                           Console.WriteLine("pw form " & f.GetType().Name & " " & f.Text)
                           CType(f, PasswordForm).TextBoxPassword.Text = "Y"
                           CType(f, PasswordForm).OK_Button.PerformClick()
                       End Sub)
        Raise(mdi.MenuStrip, "OnMouseUp", New MouseEventArgs(MouseButtons.Right, 1, 5, 5, 0))
        Console.WriteLine("captions " & String.Join("|", Dialogs.Captions))
        Console.WriteLine("debug visible " & mdi.DebugToolStripMenuItem.Visible & " DebugMode " & mdi.DebugMode)
        Try
            mdi.DebugToolStripMenuItem.ShowDropDown()
            Application.DoEvents()
            Console.WriteLine("pw item visible " & mdi.PasswordToolStripMenuItem.Visible)
        Catch ex As Exception
            Console.WriteLine("dropdown: " & ex.ToString())
        End Try
    End Sub

    Public Sub TestExploreNewEventUndo()
        Dim mdi As MDIParent = Host.Configuration()
        Dialogs.Answer()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().FirstOrDefault()
        Console.WriteLine("sdf " & (sdf IsNot Nothing))
        Dialogs.Answer()
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()
        Console.WriteLine("captions: " & String.Join("|", Dialogs.Captions))
        Console.WriteLine("params " & mdi.m_YSS_Data.ParameterData.Length & " fw " & (mdi._filewindow IsNot Nothing) & " dreg " & If(mdi.strDRegInfo Is Nothing, -1, mdi.strDRegInfo.Length))
        mdi.ShowEventForm()
        Application.DoEvents()
        For Each f As Form In mdi.MdiChildren
            Console.WriteLine("child " & f.GetType.FullName & " " & f.Text & " active " & (mdi.ActiveMdiChild Is f))
        Next
        Console.WriteLine("undo btn " & mdi.UndoToolStripDropDownButton.Enabled)
        Dim rw As RegisterWindowForm = mdi._registerwindow
        Console.WriteLine("regwin " & (rw IsNot Nothing) & " visible " & mdi.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow))
        Dim map = mdi.GetDregMapInfo(mdi.SystemData.USE_PARA_VER, True)
        For Each m In map
            Console.WriteLine("map " & m.Reg_Start & "-" & m.Reg_End & " " & m.ClassName(0) & "/" & m.ClassName(1) & " vis " & m.Visible)
        Next
        Dim dump As Action(Of TreeNode, String) = Nothing
        dump = Sub(n, ind)
                   Console.WriteLine(ind & n.Text & " tag=" & If(n.Tag Is Nothing, "", n.Tag.ToString()) & " " & n.ForeColor.Name)
                   For Each c As TreeNode In n.Nodes
                       dump(c, ind & "  ")
                   Next
               End Sub
        dump(rw.TreeView1.Nodes(0), "")
        Dim cnt = mdi.strDRegInfo.Where(Function(d) d.nGroup1 >= 0).Count()
        Console.WriteLine("dreg with group " & cnt & " debug " & mdi.strDRegInfo.Where(Function(d) d.FLG_Debug = "1").Count())
        Dim ef As Form = mdi.ActiveMdiChild
        Dim riches = New List(Of RichTextBox)
        Dim stack As New Stack(Of Control)
        stack.Push(ef)
        While stack.Count > 0
            Dim c = stack.Pop()
            If TypeOf c Is RichTextBox Then riches.Add(CType(c, RichTextBox))
            For Each cc As Control In c.Controls
                stack.Push(cc)
            Next
        End While
        Console.WriteLine("riches " & riches.Count & " " & String.Join(",", riches.Select(Function(r) r.Name & ":" & r.Visible)))
        Dim rich = riches.Where(Function(r) r.Visible AndAlso r.Name.ToLower().Contains("top")).FirstOrDefault()
        If rich Is Nothing Then rich = riches.First(Function(r) r.Visible)
        Console.WriteLine("rich " & rich.Name & " focus " & rich.Focus() & " focused " & rich.Focused & " text [" & rich.Text & "]")
        rich.SelectedText = "ABC"
        Application.DoEvents()
        Console.WriteLine("after type [" & rich.Text & "] canundo " & rich.CanUndo & " undo btn " & mdi.UndoToolStripDropDownButton.Enabled)
        mdi.UndoToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Console.WriteLine("after undo [" & rich.Text & "] canundo " & rich.CanUndo & " undo btn " & mdi.UndoToolStripDropDownButton.Enabled & " redo " & mdi.RedoToolStripDropDownButton.Enabled)
    End Sub

End Class
