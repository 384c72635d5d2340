Imports System.IO
Imports VELNORIA

''' <summary>Steps and readings that several test classes share.</summary>
Friend Module SharedSteps

    ''' <summary>The text of a message box (Mono keeps it in a field of its form), else the form's caption.</summary>
    Function MessageText(f As Form) As String
        Dim fi As Reflection.FieldInfo = f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        Return If(fi Is Nothing, f.Text, CStr(fi.GetValue(f)))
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

End Module
