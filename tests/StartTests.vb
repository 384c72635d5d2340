Imports VELNORIA

''' <summary>The program starts to the start screen, and the tool choice sets the main window up.</summary>
Public Class StartTests

    ''' <summary>
    ''' Checks the main window before and after the tool choice, so the checks that New is off must
    ''' run before the menu click below.
    ''' </summary>
    Public Sub TestStartLoadsAddinsAndConfigurationChoiceSetsUpMainWindow()
        Dim mdi As MDIParent = Host.Started()
        Check(mdi.pluginYSP IsNot Nothing, "the parameter-table add-in is loaded from addins/")
        Check(mdi._startForm IsNot Nothing AndAlso mdi._startForm.Visible, "the start screen is shown")
        Check(Not mdi.NewToolStripButton.Enabled, "New stays off until a tool is chosen")

        mdi._startForm.YS1000ConfigurationToolStripMenuItem.PerformClick()
        ' Lets the click's queued window work finish before the checks read the main window's
        ' state.
        Application.DoEvents()

        Check(mdi.VELNORIAToolType = MDIParent.TOOL_TYPE.YS1000_Setting, "tool type is the configuration tool")
        Check(mdi.Text = Global.VELNORIA.My.Resources.TOOLTYPE_SETTING, "title is the configuration tool's")
        Check(mdi.CommunicationToolStripMenuItem.Visible AndAlso mdi.NewToolStripButton.Enabled AndAlso mdi.OpenToolStripButton.Enabled, "communication menu and New/Open are on")
        ' The start screen field must be cleared to Nothing, not just hidden, once a tool is
        ' chosen.
        Check(mdi._startForm Is Nothing, "the start screen is closed")
    End Sub

End Class
