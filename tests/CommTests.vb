Imports System.IO
Imports VELNORIA
Imports YSSAddin

''' <summary>
''' Issue 5: the Communication menu's jobs, each through CommunicationForm (Connect, then Exec) against the device
''' stand-in stubs/ys_device_tcp.py, which each test starts on a free loopback port.
''' </summary>
Public Class CommTests

    ''' <summary>The running stand-in; it stops by itself after its --seconds.</summary>
    Private Class Device
        Public Port As Integer
        Public Proc As Process

        Public Sub New(ParamArray sets As String())
            Dim l As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            l.Start()
            Port = CType(l.LocalEndpoint, Net.IPEndPoint).Port
            l.Stop()
            Dim script As String = Path.Combine(RepoRoot(), "stubs", "ys_device_tcp.py")
            Dim args As String = """" & script & """ " & Port & " --seconds 60"
            If Environment.GetEnvironmentVariable("COMM_DEVICE_LOG") IsNot Nothing Then args &= " -v"
            For Each s As String In sets
                args &= " --set " & s
            Next
            Dim psi As New ProcessStartInfo("python3", args) With {.UseShellExecute = False, .RedirectStandardError = True}
            Proc = Process.Start(psi)
            ' The stand-in prints its "listening" line once the socket is bound.
            Proc.StandardError.ReadLine()
            Dim p As Process = Proc
            Dim th As New Threading.Thread(Sub()
                                               Dim line As String = p.StandardError.ReadLine()
                                               While line IsNot Nothing
                                                   Console.Error.WriteLine("device " & line)
                                                   line = p.StandardError.ReadLine()
                                               End While
                                           End Sub) With {.IsBackground = True}
            th.Start()
        End Sub

        Public Sub [Stop]()
            If Not Proc.HasExited Then Proc.Kill()
        End Sub
    End Class

    Private Shared Function RepoRoot() As String
        Dim d As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While d IsNot Nothing AndAlso Not Directory.Exists(Path.Combine(d.FullName, "stubs"))
            d = d.Parent
        End While
        Return d.FullName
    End Function

    ''' <summary>Points the program at the stand-in, as the user's saved communication settings do.</summary>
    Private Shared Sub WriteCommSetting(port As Integer)
        Dim dir As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData), "VELNORIA")
        Directory.CreateDirectory(dir)
        File.WriteAllText(Path.Combine(dir, "CommSetting.xml"),
            "<CommSetting><CommType>2</CommType><Et_IP>127.0.0.1</Et_IP><Et_lPort>" & port & "</Et_lPort><Et_ADR>1</Et_ADR>" &
            "<Rs_STP>1 bit</Rs_STP><Rs_PRI>2</Rs_PRI><Rs_BPS>38400</Rs_BPS><Rs_DLN>8 bit</Rs_DLN><Rs_ADR>1</Rs_ADR>" &
            "<Front_CommPort>x</Front_CommPort><Rs_CommPort>x</Rs_CommPort><Front_CommPort_Check>COM1</Front_CommPort_Check></CommSetting>")
    End Sub

    ''' <summary>Pumps messages until the condition holds or the seconds pass.</summary>
    Private Shared Function Pump(cond As Func(Of Boolean), seconds As Double) As Boolean
        Dim till As Date = Now.AddSeconds(seconds)
        While Now < till
            Application.DoEvents()
            If cond() Then Return True
            Threading.Thread.Sleep(5)
        End While
        Return cond()
    End Function

    ''' <summary>Answers the message boxes that open (also inside the program's own modal loops) by the rule Answer.</summary>
    Private Sub AnswerMessages(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                Dim t As String = MessageText(f)
                Messages.Add(t)
                Log("msg: " & t.Replace(vbCrLf, " "))
                Dim r As DialogResult = Answer(t)
                If r = DialogResult.OK AndAlso f.Controls.OfType(Of Button).Any(Function(b) b.DialogResult = DialogResult.Yes) Then r = DialogResult.Yes
                f.DialogResult = r
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs the job that opens the modal CommunicationForm (a menu click) and drives the form with the script once it
    ''' shows; the form is closed afterwards if the script left it open.
    ''' </summary>
    Private Sub Drive(open As Action, script As Action(Of CommunicationForm))
        Dim answerer As New Timer With {.Interval = 50}
        AddHandler answerer.Tick, AddressOf AnswerMessages
        answerer.Start()
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               Dim cf As CommunicationForm = Application.OpenForms.OfType(Of CommunicationForm)().FirstOrDefault(Function(x) x.Visible)
                               If cf Is Nothing Then Return
                               t.Stop()
                               script(cf)
                               If Not cf.IsDisposed AndAlso cf.Visible Then cf.Close()
                           End Sub
        t.Start()
        open()
        t.Stop()
        t.Dispose()
        Pump(Function() False, 0.1)
        answerer.Stop()
        answerer.Dispose()
    End Sub

    ''' <summary>Waits for the connect sequence that the form starts when it opens (or after Connect): Exec enabled.</summary>
    Private Function Connected(cf As CommunicationForm) As Boolean
        Return Pump(Function() cf.ButtonExec.Enabled, 10)
    End Function

    Private Shared Function Status(cf As CommunicationForm, row As Integer) As String
        Return cf.ListView1.Items(row).SubItems(1).Text
    End Function

    Public Sub TestExplore()
        Dim dev As New Device()
        Try
            WriteCommSetting(dev.Port)
            Dim mdi As MDIParent = Host.Configuration()
            Log("configured; data " & (mdi.m_YSS_Data IsNot Nothing))
            Drive(Sub() mdi.UploadAlldataToolStripMenuItem.PerformClick(),
                  Sub(cf)
                      Log("connected " & Connected(cf))
                      For i As Integer = 0 To cf.ListView1.Items.Count - 1
                          Log(i & " " & cf.ListView1.Items(i).Text & " = " & Status(cf, i))
                      Next
                      cf.ButtonExec.PerformClick()
                      Log("closed " & Pump(Function() cf.IsDisposed OrElse Not cf.Visible, 5))
                      Log("status " & cf.ToolStripStatusLabelMsg.Text & " exec " & cf.ButtonExec.Enabled)
                  End Sub)
            Log("params " & If(mdi.m_YSS_Data.ParameterData Is Nothing, -1, mdi.m_YSS_Data.ParameterData.Length))
        Finally
            dev.Stop()
        End Try
    End Sub

End Class
