Imports System.Reflection
Imports VELNORIA
Imports YSSAddin

''' <summary>Issues 8 and 9: the module program editor (TELDATOR add-in) opened from the host.</summary>
Public Class ModuleTests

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

    ''' <summary>Calls a method of an add-in object by name.</summary>
    Private Shared Function CallOn(o As Object, name As String, ParamArray args As Object()) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            For Each m As MethodInfo In t.GetMethods(Any Or BindingFlags.DeclaredOnly)
                If m.Name = name AndAlso m.GetParameters().Length = args.Length Then Return m.Invoke(o, args)
            Next
            t = t.BaseType
        End While
        Throw New Exception("no method " & name & " on " & o.GetType().Name)
    End Function

    ''' <summary>New project (File ▸ New, System data OK) of a YS1700 in programmable mode with a module program.</summary>
    Private Shared Function NewModuleProject() As MDIParent
        Dim mdi As MDIParent = Host.Configuration()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().First()
        sdf.ComboBoxControllermode.SelectedIndex = IYSS_Host.ControllerModes.ProgramableMode
        sdf.ComboBoxProgType.SelectedIndex = IYSS_Host.ProgramType.Modules
        Dialogs.Answer()
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()
        Return mdi
    End Function

    ''' <summary>File window ▸ Program ▸ Module, as a click on the node does.</summary>
    Private Shared Sub ClickModuleNode(mdi As MDIParent)
        Dim node As TreeNode = mdi._filewindow.TreeView1.Nodes.Find(Global.VELNORIA.My.Resources.FOLDER_MODULE, True).First()
        GetType(FileWindow).GetMethod("StartProgram", Any).Invoke(mdi._filewindow, New Object() {node})
        Application.DoEvents()
    End Sub

    Private Shared Function Child(mdi As MDIParent, typeName As String) As Form
        Return mdi.MdiChildren.FirstOrDefault(Function(f) f.GetType().Name = typeName)
    End Function

    ''' <summary>New project → Program ▸ Module → control function chosen (OK) → the editor.</summary>
    Private Shared Function OpenEditor(mdi As MDIParent, Optional radio As String = "RadioButton5") As Form
        ClickModuleNode(mdi)
        Dim cm As Form = Child(mdi, "ControlerModeForm")
        Check(cm IsNot Nothing, "a new program asks for the control function first")
        CType(Ctl(cm, radio), RadioButton).Checked = True
        CType(Ctl(cm, "ButtonOK"), Button).PerformClick()
        Application.DoEvents()
        Dim ed As Form = Child(mdi, "ModuleProgram")
        Check(ed IsNot Nothing, "OK opens the module program editor")
        Return ed
    End Function


    ''' <summary>Drops data on the editor's page at a point of its panel, as a drag from the module or register window does.</summary>
    Private Shared Sub DropOn(ed As Form, data As Object, at As Point)
        Dim page As Object = Field(ed, "Program_Page")
        Dim panel As Control = CType(Field(page, "Page_Panel1"), Control)
        CType(panel.Parent, ScrollableControl).AutoScrollPosition = New Point(0, Math.Max(0, at.Y - 200))
        Application.DoEvents()
        Dim screen As Point = panel.PointToScreen(at)
        Cursor.Position = screen
        Application.DoEvents()
        Dim e As New DragEventArgs(New DataObject(data), 0, screen.X, screen.Y, DragDropEffects.All, DragDropEffects.Copy)
        CallOn(page, "_Panel_DragOver", panel, e)
        CallOn(page, "_Panel_DragDrop", panel, e)
        Application.DoEvents()
    End Sub

    ''' <summary>Clicks a control (a part's link label), as the mouse does.</summary>
    Private Shared Sub ClickOn(c As Control)
        GetType(Control).GetMethod("OnClick", Any).Invoke(c, New Object() {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>The control of a part on the editor's page (its Name is the PartsID).</summary>
    Private Shared Function PartControl(ed As Form, id As Integer) As Control
        Dim page As Object = Field(ed, "Program_Page")
        Return Ctl(CType(Field(page, "Page_Panel1"), Control), id.ToString())
    End Function

    Private Shared Function Part(mdi As MDIParent, key As String) As ITELDATOR.PartsInfo
        Return mdi.pluginMOD.PartsInfos.First(Function(p) p.KeyName = key)
    End Function

    ''' <summary>Places ADD, the input PV1 and the output MV1 on the MAIN page and wires PV1 → ADD input 1 → MV1.</summary>
    Private Shared Sub PlaceAndWire(mdi As MDIParent, ed As Form)
        Dim ip As IYSS_Host = mdi
        Dim ver As String = mdi.SystemData.USE_PARA_VER
        DropOn(ed, ip.GetModuleInfo("ADD"), New Point(300, 200))
        DropOn(ed, ip.GetDRegInfoByKeyname("PNO_PV1", ver), New Point(300, 30))
        DropOn(ed, ip.GetDRegInfoByKeyname("PNO_MV1", ver), New Point(300, 72 + 1500 + 40))
        Dim add As Control = PartControl(ed, Part(mdi, "ADD").PartsID)
        ClickOn(Ctl(PartControl(ed, Part(mdi, "PNO_PV1").PartsID), "Input_LinkLabel"))
        Console.WriteLine("from " & Field(Field(ed, "Program_Page"), "_ConnectFromPartsID").ToString & " " & Ctl(PartControl(ed, Part(mdi, "PNO_PV1").PartsID), "Input_LinkLabel").GetType.FullName)
        ClickOn(Ctl(add, "Input1_LinkLabel"))
        ClickOn(Ctl(add, "Output_LinkLabel"))
        ClickOn(Ctl(PartControl(ed, Part(mdi, "PNO_MV1").PartsID), "Input_LinkLabel"))
    End Sub

    Public Sub TestExplore()
        Dim mdi As MDIParent = NewModuleProject()
        Dim ed As Form = OpenEditor(mdi)
        PlaceAndWire(mdi, ed)
        For Each p As ITELDATOR.PartsInfo In mdi.pluginMOD.PartsInfos
            Console.WriteLine("part " & p.PartsID & " " & p.PartsType.ToString & " " & p.KeyName & " " & p.Location.ToString & " in " & If(p.PartsIDIn Is Nothing, "-", String.Join(",", p.PartsIDIn)))
        Next
        Dim text As String = mdi.pluginMOD.CreateTextProgram(mdi.pluginMOD.SheetInfos, mdi.pluginMOD.PartsInfos, "")
        Console.WriteLine("TEXT:" & text)
    End Sub

End Class
