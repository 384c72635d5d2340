Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Reflection
Imports VELNORIA

''' <summary>Issue 12: the check-support tool (LANNOMEX add-in), reached from the start screen's check choice.</summary>
Public Class CheckSupportTests

    Private _device As Process
    Private _port As Integer

    Private Sub StartDevice(ParamArray sets As String())
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        _port = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim stub As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/ys_device_tcp.py"))
        Dim args As String = """" & stub & """ " & _port & " --seconds 120"
        For Each s As String In sets
            args &= " --set " & s
        Next
        _device = Process.Start(New ProcessStartInfo("python3", args) With {.UseShellExecute = False, .RedirectStandardError = True})
        _device.StandardError.ReadLine()
        Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "VELNORIA")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "CommSetting.xml"), "<CommSetting><CommType>2</CommType><Et_IP>127.0.0.1</Et_IP><Et_lPort>" & _port &
            "</Et_lPort><Et_ADR>1</Et_ADR><Rs_STP>1 bit</Rs_STP><Rs_PRI>2</Rs_PRI><Rs_BPS>38400</Rs_BPS><Rs_DLN>8 bit</Rs_DLN><Rs_ADR>1</Rs_ADR>" &
            "<Front_CommPort>x</Front_CommPort><Rs_CommPort>x</Rs_CommPort><Front_CommPort_Check>COM1</Front_CommPort_Check></CommSetting>")
    End Sub

    Private Sub StopDevice()
        If _device IsNot Nothing AndAlso Not _device.HasExited Then _device.Kill()
        GC.Collect()
        GC.WaitForPendingFinalizers()
    End Sub

    Private Shared Function WaitFor(cond As Func(Of Boolean), seconds As Double) As Boolean
        Dim t As Date = Date.Now.AddSeconds(seconds)
        While Date.Now < t
            If cond() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return cond()
    End Function

    Private Shared Function Field(o As Object, name As String) As Object
        Return o.GetType.GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(o)
    End Function

    Private Shared Function Member(o As Object, name As String) As Object
        Dim t As Type = o.GetType
        Dim p As PropertyInfo = t.GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance)
        If p IsNot Nothing Then Return p.GetValue(o)
        Return Field(o, name)
    End Function

    Private Shared Function Messages(f As Form) As String
        Dim fi As FieldInfo = f.GetType.GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(fi Is Nothing, f.Text, CStr(fi.GetValue(f)))
    End Function

    ''' <summary>Start screen ▸ check support: the selection window.</summary>
    Private Shared Function OpenCheckSupport() As MDIParent
        Dim mdi As MDIParent = Host.Started()
        mdi._startForm.CheckToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return mdi
    End Function

    Private Shared Function ConnectExec(texts As List(Of String)) As Action(Of Form)
        Return Sub(f)
                   Dim cf As CommunicationForm = CType(f, CommunicationForm)
                   cf.ButtonConnect.PerformClick()
                   cf.BeginInvoke(New MethodInvoker(Sub()
                                                        WaitFor(Function() cf.ButtonExec.Enabled, 10)
                                                        cf.ButtonExec.PerformClick()
                                                    End Sub))
               End Sub
    End Function

    Public Sub TestExplore()
        StartDevice("PNO_ETRWR=0")
        Try
            Dim mdi As MDIParent = OpenCheckSupport()
            Dim chk As Object = mdi.pluginCHK
            Dim sel As Form = CType(Field(chk, "_selectcheckwindow"), Form)
            Console.WriteLine("sel " & (sel IsNot Nothing))
            Dim texts As New List(Of String)
            Dim keep As Action(Of Form) = Sub(f)
                                               texts.Add(f.GetType.Name & ":" & Messages(f))
                                               f.DialogResult = DialogResult.Yes
                                           End Sub
            Dialogs.Answer(ConnectExec(texts), keep, keep, keep, keep)
            CType(Member(sel, "ButtonOK"), Button).PerformClick()
            WaitFor(Function() Field(chk, "_checklistwindow") IsNot Nothing, 20)
            Console.WriteLine("list " & (Field(chk, "_checklistwindow") IsNot Nothing) & " " & String.Join("|", texts) & " " & String.Join("|", Dialogs.Captions))
        Finally
            StopDevice()
        End Try
    End Sub

End Class
