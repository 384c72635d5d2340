Imports System.Reflection

''' <summary>
''' Runs every public Sub whose name starts with "Test" in the public classes of this assembly, one at a time on an
''' STA thread, and closes with the line "N passed, N failed".
''' </summary>
Public Module Runner

    <STAThread>
    Public Function Main(args As String()) As Integer
        Dim passed As Integer = 0
        Dim failed As Integer = 0
        For Each t As Type In GetType(Runner).Assembly.GetTypes()
            If Not t.IsClass OrElse Not t.IsPublic OrElse t Is GetType(Runner) Then Continue For
            For Each m As MethodInfo In t.GetMethods(BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.DeclaredOnly)
                If Not m.Name.StartsWith("Test") OrElse m.GetParameters().Length <> 0 Then Continue For
                Dim name As String = t.Name & "." & m.Name
                If args.Length > 0 AndAlso Not name.Contains(args(0)) Then Continue For
                Try
                    m.Invoke(Activator.CreateInstance(t), Nothing)
                    passed += 1
                    Console.WriteLine("PASS " & name)
                Catch ex As TargetInvocationException
                    failed += 1
                    Console.WriteLine("FAIL " & name & ": " & ex.InnerException.ToString())
                End Try
            Next
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        Return If(failed = 0 AndAlso passed > 0, 0, 1)
    End Function

    ''' <summary>Fails the running test with the message when the condition is false.</summary>
    Public Sub Check(condition As Boolean, message As String)
        If Not condition Then Throw New Exception(message)
    End Sub

End Module
