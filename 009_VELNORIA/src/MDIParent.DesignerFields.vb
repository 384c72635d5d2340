Partial Class MDIParent
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents lets methods elsewhere in this partial class attach to these objects with Handles
    ''' clauses. Assigning a new object to one of these fields detaches those handlers from the old
    ''' object and attaches them to the new one.
    ''' </summary>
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
    ''' <summary>
    ''' A Splitter lets the user drag to resize the docked control just before it in docking order,
    ''' so its place among the form's docked controls decides what it resizes.
    ''' </summary>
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
    ''' <summary>
    ''' This file has no Imports statement, so the unqualified ToolStripMenuItem here resolves
    ''' through a namespace import to the same System.Windows.Forms type that the earlier fields
    ''' name in full.
    ''' </summary>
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

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base Form's dispose run even if disposing the component
        ' container throws.
        Try
            ' Contained components are disposed only on an explicit Dispose call, where disposing
            ' is True, and only when the container was created. On the finalizer path they are
            ' left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' The base call runs for both values of disposing, so the form's own cleanup always
            ' takes place.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents AboutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ArrangeIconsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CascadeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CloseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommunicationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CompareToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CutToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DebugToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FileMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents MenuStrip As System.Windows.Forms.MenuStrip
    Friend WithEvents MockEventDisplayToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasswordToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RedoToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents RedoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ReleaseInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveToolStripButton As System.Windows.Forms.ToolStripButton
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents TileHorizontalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TileVerticalToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolBarToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' Each of these four panels hosts tool strips along one edge of the form. With them a
    ''' ToolStrip can be dragged from one edge to another at run time.
    ''' </summary>
    Friend WithEvents ToolStripPanelBottom As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStripPanelLeft As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStripPanelRight As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStripPanelTop As System.Windows.Forms.ToolStripPanel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UndoToolStripDropDownButton As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents UndoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ViewMenu As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WindowsMenu As System.Windows.Forms.ToolStripMenuItem
End Class
