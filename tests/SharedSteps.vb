Imports System.IO
Imports VELNORIA

''' <summary>Steps and readings that several test classes share.</summary>
Friend Module SharedSteps

    ''' <summary>The text of a message box (Mono keeps it in a private text field of its form), else the form's caption.</summary>
    Function MessageText(f As Form) As String
        For Each fi As Reflection.FieldInfo In f.GetType().GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            If fi.FieldType Is GetType(String) AndAlso fi.Name.ToLower().Contains("text") Then Return CStr(fi.GetValue(f))
        Next
        Return f.Text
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
        For Each group As YSSAddin.IELLEZA.Parameter In data.ParameterData
            If group.ParaDisp Is Nothing Then Continue For
            For Each disp As YSSAddin.IELLEZA.DParameter In group.ParaDisp
                If disp.ParaInfo Is Nothing Then Continue For
                For Each info As YSSAddin.IELLEZA.ParameterInfo In disp.ParaInfo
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
        If mdi.GetCompilePath(YSSAddin.IYSS_Host.GetFile.CompFile, paired, found, False) <> "" Then Return {}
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

End Module
