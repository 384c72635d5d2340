<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MDIParent
    Inherits System.Windows.Forms.Form

    Friend WithEvents SecretRegisterToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SecretModuleToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ControlBlockMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AllDownloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ParameterDownloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EventDownloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UserProgramDownloadToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RegisterMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TuningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ModuleMonitorToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents InitializeIToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InitializeYS1000ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageListCommStatus As System.Windows.Forms.ImageList
    Friend WithEvents OpenSampleFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SubWindowPanel1 As VELNORIA.SubWindowPanel
    Friend WithEvents Splitter1 As System.Windows.Forms.Splitter
    Friend WithEvents FileWindowToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TableListToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator16 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UserfilePasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InputModeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadEventdataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumLockToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents CapsLockToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents InsertToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents UploadAlldataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadParameterDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents UploadUserProgramDataToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents OptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PathToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents ToolStripStatusLabelMsg As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents MonitorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CommunicationCycleCToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents CommunicationLOGToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ConvertToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents YS80ROMReadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents YSS20FileReadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents YS100AllApploadToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents OtherROMToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SLMCToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SPLSToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents SCMSToolStripMenuItem As ToolStripMenuItem
End Class
