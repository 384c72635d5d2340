Imports VELNORIA

''' <summary>Issue 4: the project-file jobs of the configuration tool.</summary>
Public Class FileTests

    Public Sub TestNewSystemDataOkBuildsParametersAndShowsFileWindow()
        Dim mdi As MDIParent = Host.Configuration()
        mdi.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim sdf As SystemdataForm = mdi.MdiChildren.OfType(Of SystemdataForm)().FirstOrDefault()
        Check(sdf IsNot Nothing, "New opens the System data screen")
        Console.WriteLine("mode " & sdf.FileMode.ToString())
        Dialogs.Answer()
        sdf.ButtonOK.PerformClick()
        Application.DoEvents()
        Console.WriteLine("captions: " & String.Join("|", Dialogs.Captions))
        Console.WriteLine("params " & mdi.m_YSS_Data.ParameterData.Length)
        Check(mdi._filewindow IsNot Nothing, "file window shown")
    End Sub

End Class
