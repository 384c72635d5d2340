Imports System.Reflection

''' <summary>
''' Runs every public Sub whose name starts with "Test" in the public classes of this assembly, one at a time on an
''' STA thread, and closes with the line "N passed, N failed". A test still running after TestTimeoutSeconds fails,
''' and the run closes there, since the program's window is then left in an unknown state.
''' </summary>
Public Module Runner

    Const TestTimeoutSeconds As Integer = 240
    Private _running As String
    Private _started As Date
    Private _passed, _failed As Integer

    <STAThread>
    Public Function Main(args As String()) As Integer
        Dim watchdog As New Threading.Thread(AddressOf Watch) With {.IsBackground = True}
        watchdog.Start()
        For Each t As Type In GetType(Runner).Assembly.GetTypes()
            If Not t.IsClass OrElse Not t.IsPublic OrElse t Is GetType(Runner) Then Continue For
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                If Not m.Name.StartsWith("Test") OrElse m.GetParameters().Length <> 0 Then Continue For
                Dim name As String = t.Name & "." & m.Name
                If args.Length > 0 AndAlso Not name.Contains(args(0)) Then Continue For
                _running = name
                _started = Date.Now
                Try
                    m.Invoke(Activator.CreateInstance(t), Nothing)
                    _passed += 1
                    Console.WriteLine("PASS " & name)
                Catch ex As TargetInvocationException
                    _failed += 1
                    Console.WriteLine("FAIL " & name & ": " & ex.InnerException.ToString())
                End Try
            Next
        Next
        _running = Nothing
        Console.WriteLine(_passed & " passed, " & _failed & " failed")
        Return If(_failed = 0 AndAlso _passed > 0, 0, 1)
    End Function

    Private Sub Watch()
        Do
            Threading.Thread.Sleep(1000)
            Dim name As String = _running
            If name IsNot Nothing AndAlso (Date.Now - _started).TotalSeconds > TestTimeoutSeconds Then
                Console.WriteLine("FAIL " & name & ": still running after " & TestTimeoutSeconds & " s")
                Console.WriteLine(_passed & " passed, " & (_failed + 1) & " failed")
                Environment.Exit(1)
            End If
        Loop
    End Sub

    ''' <summary>Fails the running test with the message when the condition is false.</summary>
    Public Sub Check(condition As Boolean, message As String)
        If Not condition Then Throw New Exception(message)
    End Sub

End Module
