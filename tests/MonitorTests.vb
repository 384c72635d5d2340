Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports VELNORIA

''' <summary>Issue 11: the register monitor, tuning and control-block monitor, against the device stand-in.</summary>
Public Class MonitorTests

    ''' <summary>Starts stubs/ys_device_tcp.py on a free port for at most 60 s and points CommSetting.xml at it.</summary>
    Private Shared Function StartDevice(ParamArray sets As String()) As Integer
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim port As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Dim stub As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../../../stubs/ys_device_tcp.py"))
        Dim args As String = """" & stub & """ " & port & " --seconds 60"
        For Each s As String In sets
            args &= " --set " & s
        Next
        Process.Start(New ProcessStartInfo("python3", args) With {.UseShellExecute = False})
        Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "VELNORIA")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "CommSetting.xml"), "<CommSetting><CommType>2</CommType><Et_IP>127.0.0.1</Et_IP><Et_lPort>" & port &
            "</Et_lPort><Et_ADR>1</Et_ADR><Rs_STP>1 bit</Rs_STP><Rs_PRI>2</Rs_PRI><Rs_BPS>38400</Rs_BPS><Rs_DLN>8 bit</Rs_DLN><Rs_ADR>1</Rs_ADR>" &
            "<Front_CommPort>x</Front_CommPort><Rs_CommPort>x</Rs_CommPort><Front_CommPort_Check>COM1</Front_CommPort_Check></CommSetting>")
        Dim t As Date = Date.Now.AddSeconds(5)
        While Date.Now < t
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Exit While
            Catch ex As SocketException
                Threading.Thread.Sleep(50)
            End Try
        End While
        Return port
    End Function

    ''' <summary>Pumps the message loop until the condition holds or the seconds pass.</summary>
    Private Shared Function WaitFor(cond As Func(Of Boolean), seconds As Double) As Boolean
        Dim t As Date = Date.Now.AddSeconds(seconds)
        While Date.Now < t
            If cond() Then Return True
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
        Return cond()
    End Function

    ''' <summary>The answer for the communication form: Connect, then (outside this answer, so that the next answers can
    ''' come) the execute button once the device has answered.</summary>
    Private Shared Function ConnectAndExec() As Action(Of Form)
        Return Sub(f)
                   Dim cf As CommunicationForm = CType(f, CommunicationForm)
                   cf.ButtonConnect.PerformClick()
                   cf.BeginInvoke(New MethodInvoker(Sub()
                                                        WaitFor(Function() cf.ButtonExec.Enabled, 10)
                                                        cf.ButtonExec.PerformClick()
                                                    End Sub))
               End Sub
    End Function

    Public Sub TestExploreRegisterMonitor()
        StartDevice()
        Dim mdi As MDIParent = Host.Configuration()
        mdi.CommunicationToolStripMenuItem.ShowDropDown()
        Console.WriteLine("menu enabled " & mdi.RegisterMonitorToolStripMenuItem.Enabled)
        For Each f As Form In mdi.MdiChildren
            Console.WriteLine("child0 " & f.GetType.FullName & " " & f.Text & " " & f.Visible)
        Next
        Dialogs.Answer(ConnectAndExec(), Press(DialogResult.OK))
        mdi.RegisterMonitorToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Console.WriteLine("captions: " & String.Join("|", Dialogs.Captions))
        For Each f As Form In mdi.MdiChildren
            Console.WriteLine("child " & f.GetType.FullName & " " & f.Text)
        Next
        WaitFor(Function() False, 3)
    End Sub

End Class
