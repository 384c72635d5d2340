Imports VELNORIA

''' <summary>Starts the program's main window as My.MyApplication does: its default instance, shown.</summary>
Public Module Host

    ''' <summary>A freshly started main window (the one a test had before is closed first), with the start screen.</summary>
    Public Function Started() As MDIParent
        Dim old As MDIParent = Global.VELNORIA.My.MyProject.Forms.m_MDIParent
        If old IsNot Nothing AndAlso Not old.IsDisposed Then
            ' Whatever the old window asks while closing (save? close the editors?) is answered No.
            Dialogs.Reset()
            Dialogs.Answer(Press(DialogResult.No), Press(DialogResult.No), Press(DialogResult.No))
            old.Close()
            old.Dispose()
        End If
        Global.VELNORIA.My.MyProject.Forms.MDIParent = Nothing
        Dialogs.Reset()
        Dim mdi As MDIParent = Global.VELNORIA.My.MyProject.Forms.MDIParent
        mdi.Show()
        Application.DoEvents()
        Return mdi
    End Function

    ''' <summary>A started main window with the configuration tool chosen on the start screen.</summary>
    Public Function Configuration() As MDIParent
        Dim mdi As MDIParent = Started()
        mdi._startForm.YS1000ConfigurationToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return mdi
    End Function

End Module
