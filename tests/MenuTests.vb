Imports VELNORIA

''' <summary>Issue 15: the main window's remaining menus.</summary>
Public Class MenuTests

    Public Sub TestHelpAboutShowsVersionBox()
        Dim mdi As MDIParent = Host.Configuration()
        Dim shown As Form = Nothing
        Dialogs.Answer(Sub(f)
                           shown = f
                           f.Close()
                       End Sub)
        mdi.AboutToolStripMenuItem.PerformClick()
        Check(TypeOf shown Is AboutBox1, "Help > About opens the version box")
    End Sub

End Class
