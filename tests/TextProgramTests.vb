Imports System.IO
Imports System.Reflection
Imports VELNORIA
Imports YSSAddin

''' <summary>Issue 7: the text program editor (CYVILOR) and the compiler (GARVOVEX) reached from the host.</summary>
Public Class TextProgramTests

    Private Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>A control of a form by its designer name.</summary>
    Private Shared Function Ctl(f As Control, name As String) As Control
        Dim found As Control() = f.Controls.Find(name, True)
        Check(found.Length > 0, "control " & name & " on " & f.Name)
        Return found(0)
    End Function

    ''' <summary>A field or property of an add-in object (its classes are not visible to the tests).</summary>
    Private Shared Function Field(o As Object, name As String) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            Dim fi As FieldInfo = t.GetField(name, Any Or BindingFlags.DeclaredOnly)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            Dim pi As PropertyInfo = t.GetProperty(name, Any Or BindingFlags.DeclaredOnly)
            If pi IsNot Nothing Then Return pi.GetValue(o, Nothing)
            t = t.BaseType
        End While
        Throw New Exception("no member " & name & " on " & o.GetType().Name)
    End Function

    ''' <summary>
    ''' Types text into the editor box as the keyboard does: for each character the box's KeyDown and KeyPress, then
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

    Private Shared Function AllControls(c As Control) As List(Of Control)
        Dim list As New List(Of Control)
        For Each x As Control In c.Controls
            list.Add(x)
            list.AddRange(AllControls(x))
        Next
        Return list
    End Function

    ''' <summary>The text of a message box (Mono's message box draws it, it is no control).</summary>
    Private Shared Function MessageText(f As Form) As String
        Dim fi As FieldInfo = f.GetType().GetField("msgbox_text", Any)
        Return If(fi Is Nothing, f.GetType().Name, CStr(fi.GetValue(f)))
    End Function

    Private Shared Function Child(mdi As MDIParent, typeName As String) As Form
        Return mdi.MdiChildren.FirstOrDefault(Function(f) f.GetType().Name = typeName)
    End Function

    ''' <summary>New project (File ▸ New, System data OK) of a YS1700 in programmable mode with a text program.</summary>
    Private Shared Function NewTextProject() As MDIParent
        Dim mdi As MDIParent = Host.Configuration()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().First()
        sdf.ComboBoxControllermode.SelectedIndex = IYSS_Host.ControllerModes.ProgramableMode
        sdf.ComboBoxProgType.SelectedIndex = IYSS_Host.ProgramType.Text
        Dialogs.Answer()
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()
        Return mdi
    End Function

    ''' <summary>File window ▸ Program ▸ Text, as a click on the node does.</summary>
    Private Shared Sub ClickTextNode(mdi As MDIParent)
        Dim node As TreeNode = mdi._filewindow.TreeView1.Nodes.Find(Global.VELNORIA.My.Resources.FOLDER_TEXTPRG, True).First()
        GetType(FileWindow).GetMethod("StartProgram", Any).Invoke(mdi._filewindow, New Object() {node})
        Application.DoEvents()
    End Sub

    ''' <summary>New project → Program ▸ Text → control function chosen (OK) → the editor.</summary>
    Private Shared Function OpenEditor(mdi As MDIParent, Optional radio As String = "RadioButton1") As Form
        ClickTextNode(mdi)
        Dim cm As Form = Child(mdi, "ControlerModeForm")
        Check(cm IsNot Nothing, "a new program asks for the control function first")
        CType(Ctl(cm, radio), RadioButton).Checked = True
        CType(Ctl(cm, "ButtonOK"), Button).PerformClick()
        Application.DoEvents()
        Dim ed As Form = Child(mdi, "TextProgramForm")
        Check(ed IsNot Nothing, "OK opens the text program editor")
        Return ed
    End Function

    Public Sub TestOpenEditor()
        Dim mdi As MDIParent = NewTextProject()
        Dim ed As Form = OpenEditor(mdi)
        Dim box As RichTextBox = CType(Ctl(ed, "RichTextBox2"), RichTextBox)
        Console.WriteLine("text=[" & box.Text & "] " & String.Join(",", Dialogs.Captions))
        ed.Activate() : box.Focus() : Application.DoEvents()
        box.SelectAll()
        TypeText(box, "BSC1" & vbLf & "LD X1" & vbLf & "ST Y2" & vbLf & "END")
        Application.DoEvents()
        Console.WriteLine("typed=[" & box.Text.Replace(vbLf, "|") & "] focused=" & box.Focused)
        Dim hist As Object = Field(ed, "_EditHistory")
        Console.WriteLine("canundo=" & CStr(Field(hist, "CanUndo")))
        Dim msgs As New List(Of String)
        Dialogs.Answer(Sub(f)
                           msgs.Add(MessageText(f))
                           f.DialogResult = DialogResult.OK
                       End Sub, Press(DialogResult.OK))
        CType(Field(ed, "ProgramCheckToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
        Console.WriteLine("msgs=" & String.Join(" || ", msgs) & " children=" & String.Join(",", mdi.MdiChildren.Select(Function(f) f.GetType().Name)))
        box.Select(box.Text.IndexOf("END"), 0)
        TypeText(box, "GO @NOWHERE" & vbLf)
        msgs.Clear()
        Dialogs.Answer(Sub(f)
                           msgs.Add(MessageText(f))
                           f.DialogResult = DialogResult.OK
                       End Sub, Press(DialogResult.OK))
        CType(Field(ed, "ProgramCheckToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
        Console.WriteLine("text=" & box.Text.Replace(vbLf, "|") & " msgs=" & String.Join(" || ", msgs) & " children=" & String.Join(",", mdi.MdiChildren.Select(Function(f) f.GetType().Name)))
        Dim el As CompileErrListForm = mdi.MdiChildren.OfType(Of CompileErrListForm)().FirstOrDefault()
        If el IsNot Nothing Then
            For Each it As ListViewItem In el.ListView1.Items
                Console.WriteLine("row: " & String.Join("|", it.SubItems.Cast(Of ListViewItem.ListViewSubItem).Select(Function(x) x.Text)))
            Next
        End If
        el.Close()
        CType(Field(ed, "ToolStripButtonCTLBlock"), ToolStripButton).PerformClick()
        Application.DoEvents()
        Dim cb As Form = Child(mdi, "ControlBlockForm")
        Console.WriteLine("cb=" & (cb IsNot Nothing))
        If cb IsNot Nothing Then
            Dim pb As PictureBox = CType(Ctl(cb, "PictureBox1"), PictureBox)
            Console.WriteLine("img=" & (pb.Image IsNot Nothing) & " tabs=" & String.Join(",", CType(Ctl(cb, "TabControl1"), TabControl).TabPages.Cast(Of TabPage).Select(Function(t) t.Text)))
            For Each tvn As String In {"TreeViewLD", "TreeViewST"}
                Dim tv As TreeView = CType(Ctl(cb, tvn), TreeView)
                Dim lines As New List(Of String)
                Dim walk As Action(Of TreeNodeCollection, String) = Sub(ns, ind)
                                                                       For Each n As TreeNode In ns
                                                                           lines.Add(ind & n.Text)
                                                                           walk(n.Nodes, ind & "  ")
                                                                       Next
                                                                   End Sub
                walk(tv.Nodes, "")
                Console.WriteLine(tvn & ": " & String.Join(" / ", lines))
            Next
        End If
        Dim tmp As String = CType(mdi, IYSS_Host).GetFolderPath_VELNORIA_Temp()
        Console.WriteLine(IO.File.ReadAllText(Path.Combine(tmp, "CompileError.txt")))
        Console.WriteLine(IO.File.ReadAllText(Path.Combine(tmp, "CompileData.txt")))
    End Sub

End Class
