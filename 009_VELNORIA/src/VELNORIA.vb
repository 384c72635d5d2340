' Provides a start screen that puts the MDI main window into a tool mode, and a left-docked panel
' that holds docked sub-window forms in two stacked split containers. The start form sets the
' parent window's caption, tool type and toolbar state, then closes itself, and clears the
' parent's reference to it on close. The panel keeps an add count and a stored form for each
' sub-window type. Adding, removing or showing a form always ends in RefleshDisp. RefleshDisp
' reads the Enabled flag of the first child in each slot and rebuilds the collapse states,
' heights, visibility and docking from those flags.
Imports YSSAddin

''' <summary>
''' Every handler casts MdiParent to MDIParent, so this form must be shown as an MDI child of an
''' MDIParent window.
''' </summary>
Public Class StartForm

    Private Sub lnkSetting_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSetting.LinkClicked
        StartYS1000Configuration()
    End Sub

    Private Sub StartForm_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Dim oMDIParent As MDIParent = CType(Me.MdiParent, MDIParent)
        ' Clearing the parent's field on every close tells the parent the start form is gone,
        ' whichever path closed it.
        oMDIParent._startForm = Nothing
    End Sub

    Private Sub YS1000ConfigurationToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YS1000ConfigurationToolStripMenuItem.Click
        StartYS1000Configuration()
    End Sub

    ''' <summary>
    ''' Shared by the link and the menu item. It switches the main window to the setting tool, shows
    ''' its Communication menu and enables New and Open. Closing the form then raises FormClosed,
    ''' which clears the parent's reference.
    ''' </summary>
    Private Sub StartYS1000Configuration()
        Dim oMDIParent As MDIParent = CType(Me.MdiParent, MDIParent)
        oMDIParent.Text = My.Resources.TOOLTYPE_SETTING
        oMDIParent.VELNORIAToolType = VELNORIA.MDIParent.TOOL_TYPE.YS1000_Setting
        oMDIParent.CommunicationToolStripMenuItem.Visible = True
        oMDIParent.NewToolStripButton.Enabled = True
        oMDIParent.OpenToolStripButton.Enabled = True
        Me.Close()
    End Sub

    Private Sub ExitVELNORIAXToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitVELNORIAXToolStripMenuItem.Click
        Dim oMDIParent As MDIParent = CType(Me.MdiParent, MDIParent)
        ' The main window's own Exit item is clicked so that its exit handling runs, and the start
        ' form is closed after it.
        oMDIParent.ExitToolStripMenuItem.PerformClick()
        Me.Close()
    End Sub

    Private Sub lnkSupport_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lnkSupport.LinkClicked
        StartYS1000CheckSupport()
    End Sub

    Private Sub CheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckToolStripMenuItem.Click
        StartYS1000CheckSupport()
    End Sub

    ''' <summary>
    ''' Unlike the setting path, only Open is enabled here, and the parent is asked to show its
    ''' check view before the start form closes.
    ''' </summary>
    Private Sub StartYS1000CheckSupport()
        Dim oMDIParent As MDIParent = CType(Me.MdiParent, MDIParent)
        oMDIParent.Text = My.Resources.TOOLTYPE_CHECK
        oMDIParent.VELNORIAToolType = VELNORIA.MDIParent.TOOL_TYPE.YS1000_Support
        oMDIParent.OpenToolStripButton.Enabled = True
        oMDIParent.ShowCheckSupport()
        Me.Close()
    End Sub

    Private Sub StartForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim oMDIParent As MDIParent = CType(Me.MdiParent, MDIParent)
        ' While the start form is open, the caption shows the assembly name instead of a tool
        ' type.
        oMDIParent.Text = My.Application.Info.AssemblyName
    End Sub
End Class

''' <summary>
''' The two horizontal SplitContainers give four slots stacked top to bottom: the top container's
''' Panel1 and Panel2, then the bottom container's Panel1 and Panel2.
''' </summary>
Public Class SubWindowPanel : Inherits Panel
    Private _SplitPanel(1) As SplitContainer
    Private _Splitter As Splitter
    ''' <summary>
    ''' Add count per sub-window type, indexed by the type's value, so every type value used must
    ''' lie in 0 to 4.
    ''' </summary>
    Private _FormCoount(4) As Integer
    ''' <summary>
    ''' Holds the first form added for each type; a later add of the same type does not replace it.
    ''' </summary>
    Private _FormCollection(4) As Form

    Sub New()
        Dim nCheck As Integer
        _SplitPanel(0) = New SplitContainer
        _Splitter = New Splitter
        _SplitPanel(1) = New SplitContainer

        _SplitPanel(0).SuspendLayout()
        _SplitPanel(1).SuspendLayout()
        Me.SuspendLayout()

        '_SplitPanel(0)
        _SplitPanel(0).Dock = DockStyle.Top
        _SplitPanel(0).Location = New Point(0, 0)
        _SplitPanel(0).Name = "SplitContainer1"
        _SplitPanel(0).Orientation = Orientation.Horizontal
        ' Me.Height here is the panel's height before its Size is set below, so this size is only
        ' provisional; SetHeight sets the real heights later.
        _SplitPanel(0).Size = New Size(200, Me.Height \ 2)
        _SplitPanel(0).SplitterDistance = 61
        _SplitPanel(0).TabIndex = 0
        _SplitPanel(0).Visible = True

        'Panel1
        Me.Controls.Add(_SplitPanel(1))
        Me.Controls.Add(_Splitter)
        Me.Controls.Add(_SplitPanel(0))

        Me.Dock = System.Windows.Forms.DockStyle.Left
        Me.Location = New Point(0, 0)
        Me.Name = "Panel1"
        Me.Size = New Size(200, 266)
        Me.TabIndex = 1
        '_Splitter
        _Splitter.Dock = System.Windows.Forms.DockStyle.Top
        _Splitter.Location = New System.Drawing.Point(0, 128)
        _Splitter.Name = "Splitter1"
        _Splitter.Size = New System.Drawing.Size(200, 3)
        _Splitter.TabIndex = 1
        _Splitter.TabStop = False
        _Splitter.Visible = True
        '_SplitPanel(1)
        _SplitPanel(1).Dock = DockStyle.Fill
        _SplitPanel(1).Location = New Point(0, 131)
        _SplitPanel(1).Name = "SplitContainer2"
        _SplitPanel(1).Orientation = Orientation.Horizontal
        _SplitPanel(1).Size = New Size(200, Me.Height \ 2)
        _SplitPanel(1).SplitterDistance = 65
        _SplitPanel(1).TabIndex = 2
        _SplitPanel(1).Visible = True

        _SplitPanel(0).ResumeLayout(False)
        _SplitPanel(1).ResumeLayout(False)
        Me.ResumeLayout(False)

        ' Marks all five types as having no form.
        For nCheck = 0 To _FormCoount.Length - 1
            _FormCoount(nCheck) = 0
        Next

    End Sub

    ''' <summary>
    ''' Docks AddForm into the slot of its type on the first add, and only counts any later add, so
    ''' RemoveWindow must be called as many times before the form closes.
    ''' </summary>
    Public Sub AddSubWindow(ByVal WindowType As IYSS_Host.TypeSubWindow, ByVal AddForm As Form)
        ' For a type already present, AddForm is neither stored nor shown; only the count rises.
        If _FormCoount(WindowType) = 0 Then
            _FormCollection(WindowType) = AddForm
            Select Case WindowType
                Case TypeSubWindow.FileWindow
                    _SplitPanel(0).Panel1.Controls.Add(AddForm)
                Case TypeSubWindow.ModuleWindow
                    _SplitPanel(1).Panel1.Controls.Add(AddForm)
                Case TypeSubWindow.PartsWindow
                    _SplitPanel(0).Panel2.Controls.Add(AddForm)
                Case TypeSubWindow.RegisterWindow
                    _SplitPanel(1).Panel2.Controls.Add(AddForm)
                Case TypeSubWindow.SelectItemWindow
                    ' SelectItemWindow shares the top-left panel with FileWindow and also widens this panel to
                    ' 290.
                    _SplitPanel(0).Panel1.Controls.Add(AddForm)
                    Me.Size = New Size(290, 266)
            End Select
            ' Removing the border and filling the slot makes the form look like part of the panel.
            AddForm.FormBorderStyle = Windows.Forms.FormBorderStyle.None
            AddForm.Dock = System.Windows.Forms.DockStyle.Fill
            AddForm.Visible = True
            ' Under Mono a modal dialog sets Enabled of every open form (and so, through the main window, of every
            ' docked one) to False, and back after it.
            AddHandler AddForm.EnabledChanged, AddressOf SubWindow_EnabledChanged
            RefleshDisp()
        ElseIf WindowType = TypeSubWindow.FileWindow Then
            ' A second FileWindow add is dropped without counting, so a single RemoveWindow closes it.
            Exit Sub
        End If
        ' Example: adding ModuleWindow twice gives a count of 2. The first RemoveWindow returns
        ' False, and the second closes the form and returns True.
        _FormCoount(WindowType) += 1
    End Sub

    ''' <summary>
    ''' Returns True only when this call drops the count to zero and closes the form. It returns
    ''' False for a type that was never added or is already at zero.
    ''' </summary>
    Public Function RemoveWindow(ByVal WindowType As IYSS_Host.TypeSubWindow) As Boolean
        If (_FormCoount(WindowType) <= 0) Then
            Return False
        End If
        _FormCoount(WindowType) -= 1
        If _FormCoount(WindowType) = 0 Then
            _FormCollection(WindowType).Close()
            Select Case WindowType
                Case TypeSubWindow.FileWindow
                    _SplitPanel(0).Panel1Collapsed = False
                Case TypeSubWindow.ModuleWindow
                    _SplitPanel(0).Panel2Collapsed = False
                Case TypeSubWindow.PartsWindow
                    _SplitPanel(1).Panel1Collapsed = False
                Case TypeSubWindow.RegisterWindow
                    _SplitPanel(1).Panel2Collapsed = False
            End Select
            ' RefleshDisp recomputes every Collapsed flag from the children's Enabled flags, so
            ' the values set just above are replaced there.
            RefleshDisp()
            Return True
        End If
        Return False
    End Function

    Public Property VisibleWindow(ByVal WindowType As IYSS_Host.TypeSubWindow) As Boolean
        Get
            ' FileWindow and SelectItemWindow share the top slot, so they report the same state; a
            ' type not listed returns False.
            Select Case WindowType
                Case TypeSubWindow.FileWindow, TypeSubWindow.SelectItemWindow
                    Return Not GetCollapsed(_SplitPanel(0).Panel1)
                Case TypeSubWindow.ModuleWindow
                    Return Not GetCollapsed(_SplitPanel(1).Panel1)
                Case TypeSubWindow.PartsWindow
                    Return Not GetCollapsed(_SplitPanel(0).Panel2)
                Case TypeSubWindow.RegisterWindow
                    Return Not GetCollapsed(_SplitPanel(1).Panel2)
            End Select
        End Get
        Set(ByVal value As Boolean)
            ' RefleshDisp recomputes the Collapsed flags set here from the children's Enabled
            ' flags, so the child's Enabled decides the final layout.
            Select Case WindowType
                Case TypeSubWindow.FileWindow, TypeSubWindow.SelectItemWindow
                    _SplitPanel(0).Panel1Collapsed = value
                    SetChildVisible(_SplitPanel(0).Panel1, value)
                Case TypeSubWindow.ModuleWindow
                    _SplitPanel(0).Panel2Collapsed = value
                    SetChildVisible(_SplitPanel(1).Panel1, value)
                Case TypeSubWindow.PartsWindow
                    _SplitPanel(1).Panel1Collapsed = value
                    SetChildVisible(_SplitPanel(0).Panel2, value)
                Case TypeSubWindow.RegisterWindow
                    _SplitPanel(1).Panel2Collapsed = value
                    SetChildVisible(_SplitPanel(1).Panel2, value)
            End Select
            RefleshDisp()
        End Set
    End Property
    ''' <summary>
    ''' Stores the shown flag as the Enabled state of the slot's first child, which GetCollapsed
    ''' reads back; an empty slot is left unchanged.
    ''' </summary>
    Private Sub SetChildVisible(ByVal SplitterPanel As SplitterPanel, _
                    ByVal Visibled As Boolean)
        If SplitterPanel.HasChildren Then
            SplitterPanel.Controls(0).Enabled = Visibled
        End If
    End Sub

    ''' <summary>
    ''' Splits the panel height evenly among the shown slots and gives each container the share of
    ''' its own two slots.
    ''' </summary>
    Private Sub SetHeight(ByVal Enabled() As Boolean)
        Dim nCnt As Integer
        Dim nHeigth As Integer = Me.Height
        Dim nHeigth11 As Integer = 0
        Dim nItemCount As Integer = 0
        For nCnt = 0 To Enabled.Length - 1
            If Enabled(nCnt) Then nItemCount += 1
        Next
        If nItemCount > 0 Then
            ' Integer division: a height of 266 with three shown slots gives 88 each. The top
            ' container then gets 176 with its splitter at 88, and the bottom container gets 88.
            nHeigth \= nItemCount
            For nCnt = 0 To 1
                If Enabled(nCnt) Then nHeigth11 = nHeigth11 + nHeigth
            Next
            _SplitPanel(0).Height = nHeigth11
            ' With only the top container's Panel1 shown, the splitter goes to the full height so
            ' Panel1 fills it. With only Panel2 shown, the splitter is left where it is.
            If Enabled(0) And Enabled(1) Then
                _SplitPanel(0).SplitterDistance = _SplitPanel(0).Height \ 2
            ElseIf Enabled(0) And Not Enabled(1) Then
                _SplitPanel(0).SplitterDistance = _SplitPanel(0).Height
            End If

            nHeigth11 = 0
            For nCnt = 2 To 3
                If Enabled(nCnt) Then nHeigth11 = nHeigth11 + nHeigth
            Next
            _SplitPanel(1).Height = nHeigth11
            ' The bottom container's splitter is moved only when both of its slots are shown.
            If Enabled(2) And Enabled(3) Then
                _SplitPanel(1).SplitterDistance = _SplitPanel(1).Height \ 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' The whole panel hides when no slot is shown. With only the upper pair shown, the upper
    ''' container fills the panel; when a lower slot is shown it docks at the top above the splitter
    ''' and the lower container fills the rest. With no slot shown the docking stays: under Mono a
    ''' dock change resets a hidden container to its first size (200 wide), which a later layout of
    ''' the same size does not undo.
    ''' </summary>
    Private Sub SetVisible(ByVal Enabled() As Boolean)
        Me.Visible = Enabled(0) Or Enabled(1) Or Enabled(2) Or Enabled(3)
        _SplitPanel(0).Visible = Enabled(0) Or Enabled(1)
        _SplitPanel(1).Visible = Enabled(2) Or Enabled(3)
        ' When both containers have a shown slot, this block and the ElseIf below set the same
        ' docking.
        If (Enabled(0) Or Enabled(1)) And (Enabled(2) Or Enabled(3)) Then
            _SplitPanel(0).Dock = DockStyle.Top
            _Splitter.Dock = DockStyle.Top
            _SplitPanel(1).Dock = DockStyle.Fill
        End If
        If (Enabled(0) Or Enabled(1)) And Not (Enabled(2) Or Enabled(3)) Then
            _SplitPanel(0).Dock = DockStyle.Fill
        ElseIf Enabled(2) Or Enabled(3) Then
            _SplitPanel(0).Dock = DockStyle.Top
            _Splitter.Dock = DockStyle.Top
            _SplitPanel(1).Dock = DockStyle.Fill
        End If

    End Sub
    ''' <summary>
    ''' Layout is suspended on the panel and on all three child controls, so the height and dock
    ''' changes take effect together when layout resumes in reverse order.
    ''' </summary>
    Private Sub RefleshDisp()
        Dim Enabled() As Boolean = {False, False, False, False}

        Me.SuspendLayout()
        _SplitPanel(0).SuspendLayout()
        _Splitter.SuspendLayout()
        _SplitPanel(1).SuspendLayout()
        ' Indexes 0 to 3 follow the slots from top to bottom, and SetHeight and SetVisible depend
        ' on this order.
        Enabled(0) = Not GetCollapsed(_SplitPanel(0).Panel1)
        Enabled(1) = Not GetCollapsed(_SplitPanel(0).Panel2)
        Enabled(2) = Not GetCollapsed(_SplitPanel(1).Panel1)
        Enabled(3) = Not GetCollapsed(_SplitPanel(1).Panel2)
        _SplitPanel(0).Panel1Collapsed = Not Enabled(0)
        _SplitPanel(0).Panel2Collapsed = Not Enabled(1)
        _SplitPanel(1).Panel1Collapsed = Not Enabled(2)
        _SplitPanel(1).Panel2Collapsed = Not Enabled(3)
        SetHeight(Enabled)
        SetVisible(Enabled)
        _SplitPanel(1).ResumeLayout()
        _Splitter.ResumeLayout()
        _SplitPanel(0).ResumeLayout()
        Me.ResumeLayout()
    End Sub
    ''' <summary>
    ''' An empty slot counts as collapsed; otherwise the first child's Enabled flag, used as the
    ''' shown flag, decides.
    ''' </summary>
    Private Function GetCollapsed(ByVal SplitterPanel As SplitterPanel) As Boolean
        If SplitterPanel.HasChildren = False Then Return True
        Return Not SplitterPanel.Controls(0).Enabled
    End Function
    ''' <summary>
    ''' A docked form's Enabled is its shown flag. While the main window is disabled (a modal dialog is open) the
    ''' flags say nothing, so the layout is built again only when they are back.
    ''' </summary>
    Private Sub SubWindow_EnabledChanged(ByVal sender As Object, ByVal e As EventArgs)
        If Me.Enabled Then RefleshDisp()
    End Sub
    ''' <summary>
    ''' Returns 1 when the slot's first child is enabled, and 0 for a disabled child or an empty
    ''' slot.
    ''' </summary>
    Private Function GetEnabledPanelCount(ByVal SplitterPanel As SplitterPanel) As Integer
        If SplitterPanel.HasChildren = False Then Return 0
        If SplitterPanel.Controls(0).Enabled = True Then
            Return 1
        Else
            Return 0
        End If
    End Function
End Class
