Imports System.IO
Imports System.Reflection
Imports VELNORIA
Imports YSSAddin

''' <summary>Steps and readings that several test classes share.</summary>
Friend Module SharedSteps

    ''' <summary>Public and non-public instance members, for the add-ins' classes that the tests cannot see.</summary>
    Public Const Any As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>A control of a form by its designer name.</summary>
    Function Ctl(f As Control, name As String) As Control
        Dim found As Control() = f.Controls.Find(name, True)
        Check(found.Length > 0, "control " & name & " on " & f.Name)
        Return found(0)
    End Function

    ''' <summary>A field or property of an add-in object (its classes are not visible to the tests).</summary>
    Function Field(o As Object, name As String) As Object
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
    Function CallOn(o As Object, name As String, ParamArray args As Object()) As Object
        Dim t As Type = o.GetType()
        While t IsNot Nothing
            For Each m As MethodInfo In t.GetMethods(Any Or BindingFlags.DeclaredOnly)
                If m.Name = name AndAlso m.GetParameters().Length = args.Length Then Return m.Invoke(o, args)
            Next
            t = t.BaseType
        End While
        Throw New Exception("no method " & name & " on " & o.GetType().Name)
    End Function

    ''' <summary>The main window's open child window of a class name (the add-ins' forms), or Nothing.</summary>
    Function Child(mdi As MDIParent, typeName As String) As Form
        Return mdi.MdiChildren.FirstOrDefault(Function(f) f.GetType().Name = typeName)
    End Function

    ''' <summary>The text of a message box (Mono keeps it in a private text field of its form), else the form's caption.</summary>
    Function MessageText(f As Form) As String
        For Each fi As FieldInfo In f.GetType().GetFields(BindingFlags.NonPublic Or BindingFlags.Instance)
            If fi.FieldType Is GetType(String) AndAlso fi.Name.ToLower().Contains("text") Then Return CStr(fi.GetValue(f))
        Next
        Return f.Text
    End Function

    ''' <summary>An answer that keeps the message box's text in the list and presses the button.</summary>
    Function Note(texts As List(Of String), result As DialogResult) As Action(Of Form)
        Return Sub(f)
                   texts.Add(MessageText(f))
                   f.DialogResult = result
               End Sub
    End Function

    ''' <summary>A string of an add-in's own resources (the add-ins are loaded from addins/, not referenced).</summary>
    Function AddinText(addin As Object, key As String) As String
        Dim asm As Assembly = addin.GetType().Assembly
        Return New Resources.ResourceManager(asm.GetName().Name & ".Resources", asm).GetString(key)
    End Function

    ''' <summary>A new empty folder under the temporary folder.</summary>
    Function TempFolder() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "VELNORIA.Tests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>Every parameter of the project as "key=value".</summary>
    Function ParameterValues(data As YSS_Data) As List(Of String)
        Dim list As New List(Of String)
        For Each group As IELLEZA.Parameter In data.ParameterData
            If group.ParaDisp Is Nothing Then Continue For
            For Each disp As IELLEZA.DParameter In group.ParaDisp
                If disp.ParaInfo Is Nothing Then Continue For
                For Each info As IELLEZA.ParameterInfo In disp.ParaInfo
                    list.Add(info.ParaKeyName & "=" & CStr(info.ParaData).Trim())
                Next
            Next
        Next
        Return list
    End Function

    ''' <summary>The repository's root (the folder that holds stubs/), found upward from the program's folder.</summary>
    Function RepoRoot() As String
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While d IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(d.FullName, "stubs"))
            d = d.Parent
        End While
        Return d.FullName
    End Function

    ''' <summary>
    ''' The answers to the System data screen's OK for the compile version: when the version that the parameter table
    ''' pairs with its parameter version has no compile table installed, the program asks, and No takes the installed one.
    ''' </summary>
    Function CompileVersionAnswer(mdi As MDIParent) As Action(Of Form)()
        Dim paired As String = mdi.pluginYSP.GetVersionCombinationList().Last().COMP_VER.Last()
        Dim found As String = ""
        If mdi.GetCompilePath(IYSS_Host.GetFile.CompFile, paired, found, False) <> "" Then Return {}
        Return {Press(DialogResult.No)}
    End Function

    ''' <summary>File > New, then OK on the System data screen.</summary>
    Function NewProject() As MDIParent
        Dim mdi As MDIParent = Host.Configuration()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dialogs.Answer(CompileVersionAnswer(mdi))
        mdi.MdiChildren.OfType(Of SystemdataForm)().Single().ButtonOK.PerformClick()
        Application.DoEvents()
        Return mdi
    End Function

    ''' <summary>New project (File ▸ New, System data OK) of a YS1700 in programmable mode with a module program.</summary>
    Function NewModuleProject(Optional programName As String = "") As MDIParent
        Return NewProgrammableProject(IYSS_Host.ProgramType.Modules, programName)
    End Function

    ''' <summary>New project (File ▸ New, System data OK) of a YS1700 in programmable mode with a program of this type (and the user program name typed).</summary>
    Function NewProgrammableProject(programType As IYSS_Host.ProgramType, Optional programName As String = "") As MDIParent
        Dim mdi As MDIParent = Host.Configuration()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().First()
        sdf.ComboBoxControllermode.SelectedIndex = IYSS_Host.ControllerModes.ProgramableMode
        sdf.ComboBoxProgType.SelectedIndex = programType
        sdf.TextBoxUserProgName.Text = programName
        Dialogs.Answer()
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()
        Return mdi
    End Function

    ''' <summary>The File window's node with this text (or the tree's, when one is given), or Nothing.</summary>
    Function Node(mdi As MDIParent, text As String, Optional tree As TreeView = Nothing) As TreeNode
        Dim all As New List(Of TreeNode)
        Dim walk As Action(Of TreeNodeCollection) = Sub(nodes)
                                                        For Each n As TreeNode In nodes
                                                            all.Add(n)
                                                            walk(n.Nodes)
                                                        Next
                                                    End Sub
        walk(If(tree, mdi._filewindow.TreeView1).Nodes)
        Return all.FirstOrDefault(Function(n) n.Text = text)
    End Function

    ''' <summary>A mouse click on a File window node, as the tree raises it.</summary>
    Sub ClickNode(mdi As MDIParent, n As TreeNode)
        GetType(TreeView).GetMethod("OnNodeMouseClick", BindingFlags.NonPublic Or BindingFlags.Instance) _
            .Invoke(mdi._filewindow.TreeView1, {New TreeNodeMouseClickEventArgs(n, MouseButtons.Left, 1, 0, 0)})
        Application.DoEvents()
    End Sub

    ''' <summary>The communication form: Connect, then (outside the answer) its execute button once enabled.</summary>
    Function ConnectExec() As Action(Of Form)
        Return Sub(f)
                   Dim cf As CommunicationForm = CType(f, CommunicationForm)
                   cf.ButtonConnect.PerformClick()
                   cf.BeginInvoke(New MethodInvoker(Sub()
                                                        Pump(Function() cf.ButtonExec.Enabled, 10)
                                                        cf.ButtonExec.PerformClick()
                                                    End Sub))
               End Sub
    End Function

    ''' <summary>Exactly count bytes from the stream, or Nothing when it closes first.</summary>
    Function ReadExact(s As Net.Sockets.NetworkStream, count As Integer) As Byte()
        Dim buf(count - 1) As Byte
        Dim n As Integer = 0
        While n < count
            Dim got As Integer = s.Read(buf, n, count - n)
            If got = 0 Then Return Nothing
            n += got
        End While
        Return buf
    End Function

    ''' <summary>Pumps the message loop until the condition holds or the seconds pass.</summary>
    Function Pump(cond As Func(Of Boolean), seconds As Double) As Boolean
        Dim till As Date = Now.AddSeconds(seconds)
        While Now < till
            Application.DoEvents()
            If cond() Then Return True
            Threading.Thread.Sleep(5)
        End While
        Return cond()
    End Function

    ''' <summary>
    ''' True once the thread pool has started the work queued before this call. Each main window a test starts keeps
    ''' two pool threads for the rest of the process (its Communication's workers loop for the program's life), and
    ''' Mono adds pool threads only about two a second, so after a class's earlier windows the newest window's
    ''' workers, and with them its communication, can start many seconds late.
    ''' </summary>
    Function PoolCaughtUp(seconds As Double) As Boolean
        Dim started As New Threading.ManualResetEvent(False)
        Threading.ThreadPool.QueueUserWorkItem(Sub(o) started.Set())
        Return Pump(Function() started.WaitOne(0), seconds)
    End Function

End Module

''' <summary>
''' The controller stand-in stubs/ys_device_tcp.py on a free loopback port (it stops by itself after 120 s), with
''' CommSetting.xml pointing the program at it, and its registers and memory as another master reads and writes them.
''' With COMM_DEVICE_LOG set, the stand-in's frames are printed (its -v).
''' </summary>
Friend Class DeviceStandIn
    Public ReadOnly Port As Integer
    Private ReadOnly _proc As Process

    ''' <param name="sets">start values, KEY=VALUE (the stand-in's --set)</param>
    Public Sub New(ParamArray sets As String())
        Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        l.Start()
        Port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
        l.Stop()
        Dim log As Boolean = Environment.GetEnvironmentVariable("COMM_DEVICE_LOG") IsNot Nothing
        Dim args As String = """" & Path.Combine(RepoRoot(), "stubs", "ys_device_tcp.py") & """ " & Port & " --seconds 120" & If(log, " -v", "")
        For Each s As String In sets
            args &= " --set " & s
        Next
        _proc = Process.Start(New ProcessStartInfo("python3", args) With {.UseShellExecute = False, .RedirectStandardError = True})
        _proc.StandardError.ReadLine()   ' its "listening" line
        If log Then
            Dim th As New Threading.Thread(Sub()
                                               Dim line As String = _proc.StandardError.ReadLine()
                                               While line IsNot Nothing
                                                   Console.Error.WriteLine("device " & line)
                                                   line = _proc.StandardError.ReadLine()
                                               End While
                                           End Sub) With {.IsBackground = True}
            th.Start()
        End If
        WriteCommSetting(Port)
    End Sub

    ''' <summary>Points the program at the port, as the user's saved communication settings do.</summary>
    Public Shared Sub WriteCommSetting(port As Integer)
        Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "VELNORIA")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "CommSetting.xml"), "<CommSetting><CommType>2</CommType><Et_IP>127.0.0.1</Et_IP><Et_lPort>" & port &
            "</Et_lPort><Et_ADR>1</Et_ADR><Rs_STP>1 bit</Rs_STP><Rs_PRI>2</Rs_PRI><Rs_BPS>38400</Rs_BPS><Rs_DLN>8 bit</Rs_DLN><Rs_ADR>1</Rs_ADR>" &
            "<Front_CommPort>x</Front_CommPort><Rs_CommPort>x</Rs_CommPort><Front_CommPort_Check>COM1</Front_CommPort_Check></CommSetting>")
    End Sub

    ''' <summary>One frame (Modbus/TCP header, unit 1); the reply's payload after the function code.</summary>
    Private Function Frame(func As Byte, ParamArray payload As Byte()) As Byte()
        Using c As New Net.Sockets.TcpClient("127.0.0.1", Port)
            Dim s As Net.Sockets.NetworkStream = c.GetStream()
            Dim req As Byte() = New Byte() {0, 0, 0, 0, 0, CByte(payload.Length + 2), 1, func}.Concat(payload).ToArray()
            s.Write(req, 0, req.Length)
            Dim head As Byte() = ReadExact(s, 6)
            Return ReadExact(s, head(4) * 256 + head(5)).Skip(2).ToArray()
        End Using
    End Function

    ''' <summary>The 32-bit value at table register number r (wire words r-1 and r).</summary>
    Public Function Reg(r As Integer) As Integer
        Dim b As Byte() = Frame(&H66, 0, 2, 4, CByte((r - 1) >> 8), CByte((r - 1) And 255), CByte(r >> 8), CByte(r And 255))
        Return CInt(b(1)) << 24 Or CInt(b(2)) << 16 Or CInt(b(3)) << 8 Or CInt(b(4))
    End Function

    ''' <summary>Sets the 32-bit value at table register number r.</summary>
    Public Sub SetReg(r As Integer, v As Integer)
        Frame(&H67, 0, 2, 0, 8, CByte((r - 1) >> 8), CByte((r - 1) And 255), CByte((v >> 24) And 255), CByte((v >> 16) And 255),
              CByte(r >> 8), CByte(r And 255), CByte((v >> 8) And 255), CByte(v And 255))
    End Sub

    ''' <summary>count bytes of the memory from address (function 0x68), read in pieces of at most 1024 bytes.</summary>
    Public Function Mem(address As Integer, count As Integer) As Byte()
        Dim all As New List(Of Byte)
        While all.Count < count
            Dim n As Integer = Math.Min(1024, count - all.Count)
            Dim a As Integer = address + all.Count
            all.AddRange(Frame(&H68, 0, 0, 0, 0, CByte(a >> 24), CByte((a >> 16) And 255), CByte((a >> 8) And 255), CByte(a And 255), 0, 2, CByte(n >> 8), CByte(n And 255)).Skip(2))
        End While
        Return all.ToArray()
    End Function

    Public Sub [Stop]()
        If Not _proc.HasExited Then _proc.Kill()
    End Sub
End Class
