' Shows a block-diagram image for the current control function on a tab strip whose tabs are
' rebuilt to suit that function, and mirrors the host's window and bar visibility in its View
' menu. ReadYSSetting_PNGPath must fill the image path table before DispBlockImage runs, because
' that method indexes the table directly. On each activation, ControlModeTabSetting rebuilds the
' tabs from ControlFunc. Selecting a tab then moves the one shared TableLayoutPanel1 onto that tab
' and loads the image named by the tab's Tag. SelectPage, blnTabAddFlg and ImageSizeMode carry
' state between these handlers.
Imports YSSAddin
Imports System.Xml
Imports System.IO

Public Class ControlBlockForm

    '=========================================================================================================(MOD)
#Region "Property"
    ''' <summary>
    ''' Indexes into _pngpath; the same values are stored in each tab page's Tag to pick that tab's
    ''' image.
    ''' </summary>
    Public Enum pngIdx
        BSC = 0
        CSC = 1
        SSC = 2
        IO = 3
    End Enum

    Public Delegate Sub TabSelectedIndexChangedEventHandler(ByVal SelectedIndex As Integer)
    Public Event TabSelectedIndexChanged As TabSelectedIndexChangedEventHandler
    Public Delegate Sub ControlModeFormShowEventHandler(ByVal bMenu As Boolean)
    Public Event ControlModeFormShow As ControlModeFormShowEventHandler

    ''' <summary>
    ''' Image paths indexed by pngIdx, filled by ReadYSSetting_PNGPath; a slot left Nothing makes
    ''' DispBlockImage show the not-found message.
    ''' </summary>
    Private _pngpath() As String
    Private _SizeMode As PictureBoxSizeMode = PictureBoxSizeMode.Normal

    Private XMLFile As String = ""
    ''' <summary>
    ''' Index of the last selected tab, used to reselect the same page after the tabs are rebuilt.
    ''' </summary>
    Private SelectPage As Integer = 0
    ''' <summary>
    ''' True while ControlModeTabSetting removes and adds tabs, so that
    ''' TabControl1_SelectedIndexChanged ignores the selection changes this causes.
    ''' </summary>
    Private blnTabAddFlg As Boolean

    Private nd As TreeNode
    Private nd2 As TreeNode
    Private nd3 As TreeNode

    Private _controlfunc As IYSS_Host.ControlFunction
    Public _tmpControlFunc As IYSS_Host.ControlFunction

    Const XML_PATH As String = "YSSSetting.xml"
    Const XML_NODE As String = "ControlBlock"
    ''' <summary>
    ''' Attribute name filled from resources each time ReadYSSetting_PNGPath runs.
    ''' </summary>
    Dim XML_ATTR As String
    Const BSC As String = "BSC"
    Const CSC As String = "CSC"
    Const SSC As String = "SSC"
    Const IO As String = "IO"
#End Region
    '=========================================================================================================

    Private _MyOwner As TELDATOR
    Public Property MyOwner() As TELDATOR
        Get
            Return _MyOwner
        End Get
        Set(ByVal value As TELDATOR)
            _MyOwner = value
        End Set
    End Property

    Public Property ControlFunc() As IYSS_Host.ControlFunction
        Get
            Return _controlfunc
        End Get
        Set(ByVal value As IYSS_Host.ControlFunction)
            _controlfunc = value
        End Set
    End Property
    Public Property ImageSizeMode() As PictureBoxSizeMode
        Get
            Return _SizeMode
        End Get
        Set(ByVal value As PictureBoxSizeMode)
            _SizeMode = value
        End Set
    End Property

#Region "フォームイベント"

    Private Sub ControlBlockForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _tmpControlFunc = IYSS_Host.ControlFunction.NoUseControl
    End Sub

    ''' <summary>
    ''' Any size mode other than StretchImage, including the initial Normal, becomes AutoSize here,
    ''' so the picture box only ever uses those two modes.
    ''' </summary>
    Private Sub ControlBlockForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If ImageSizeMode = PictureBoxSizeMode.StretchImage Then
            PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        Else
            ImageSizeMode = PictureBoxSizeMode.AutoSize
        End If
        PictureBox1.SizeMode = ImageSizeMode

        MenuBAR_View_ControlFunc.Checked = MyOwner.IsRunCtlModeWindow
        MenuBAR_View_FileWindow.Checked = MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.FileWindow)
        MenuBAR_View_PartsWindow.Checked = MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.PartsWindow)
        MenuBAR_View_ModuleWindow.Checked = MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.ModuleWindow)
        MenuBAR_View_RegisterWindow.Checked = MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.RegisterWindow)
        MenuBAR_View_ToolBar.Checked = MyOwner.Host.ToolBar_Visible
        MenuBAR_View_StatusBar.Checked = MyOwner.Host.StatusBar_Visible

        ControlModeTabSetting()
    End Sub

    ''' <summary>
    ''' Records the control function that was in effect when the form lost activation.
    ''' </summary>
    Private Sub ControlBlockForm_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        _tmpControlFunc = ControlFunc
    End Sub

    ''' <summary>
    ''' A Tag that is Nothing leaves any current tooltip in place, while a Tag of any other type
    ''' clears all tooltips.
    ''' </summary>
    Private Sub TreeView_NodeMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseHoverEventArgs) Handles TreeViewLD.NodeMouseHover, TreeViewST.NodeMouseHover

        Dim tv As TreeView = CType(sender, TreeView)

        If IsNothing(e.Node.Tag) Then Exit Sub

        Dim reginfo As IYSS_Host.DRegisterInfo
        Dim tip As String
        If e.Node.Tag.GetType.Equals(GetType(IYSS_Host.DRegisterInfo)) Then
            reginfo = e.Node.Tag

            tip = reginfo.sDRegName

            ' The tooltip is switched off while its title, icon and text are replaced, then
            ' switched back on.
            ToolTip1.Active = False
            ToolTip1.ToolTipTitle = reginfo.sDRegMark
            ToolTip1.ToolTipIcon = ToolTipIcon.Info
            ToolTip1.SetToolTip(tv, tip)
            ToolTip1.Active = True
        Else
            ToolTip1.RemoveAll()
        End If

    End Sub
    ''' <summary>
    ''' Reloads the image so that the new size mode is applied to it.
    ''' </summary>
    Private Sub CheckBox1_CheckedChanged(sender As Object, e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked Then
            ImageSizeMode = PictureBoxSizeMode.StretchImage
        Else
            ImageSizeMode = PictureBoxSizeMode.AutoSize
        End If
        DispBlockImage()
    End Sub

    ''' <summary>
    ''' Stretch fills the panel; in any other mode the box is undocked and reset to the panel's
    ''' size.
    ''' </summary>
    Private Sub PictureBox1_SizeModeChanged(sender As Object, e As System.EventArgs) Handles PictureBox1.SizeModeChanged
        If PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage Then
            PictureBox1.Dock = DockStyle.Fill
        Else
            PictureBox1.Dock = DockStyle.None
            PictureBox1.Size = Panel1.Size
        End If
    End Sub
    ''' <summary>
    ''' TableLayoutPanel1 holds the picture for every tab, so it is moved onto whichever tab is
    ''' selected.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If blnTabAddFlg Then Exit Sub
        TableLayoutPanel1.Parent = TabControl1.SelectedTab
        TableLayoutPanel1.Dock = DockStyle.Fill
        RaiseEvent TabSelectedIndexChanged(TabControl1.SelectedIndex)
        DispBlockImage()
        SelectPage = TabControl1.SelectedIndex
    End Sub

    ''' <summary>
    ''' The previous image is disposed before the next one loads, so the old bitmap's resources are
    ''' released.
    ''' </summary>
    Public Sub DispBlockImage()
        Dim selectidx As Integer
        Dim selectPath As String = ""

        If Not IsNothing(PictureBox1.Image) Then
            PictureBox1.Image.Dispose()
            PictureBox1.Image = Nothing
        End If
        ' The Tag holds a pngIdx value set by ControlModeTabSetting; a Tag of Nothing converts to
        ' 0 and gives the BSC image. For TwoLoopControl, tabs 1 and 2 both carry 0, so both show
        ' the BSC image.
        selectidx = CInt(TabControl1.SelectedTab.Tag)

        Select Case selectidx
            Case 0
                selectPath = _pngpath(pngIdx.BSC)
            Case 1
                selectPath = _pngpath(pngIdx.CSC)
            Case 2
                selectPath = _pngpath(pngIdx.SSC)
            Case 3
                selectPath = _pngpath(pngIdx.IO)
            Case Else
                Exit Sub
        End Select

        ' File.Exists returns False for a Nothing path, so an unfilled slot gives the message
        ' rather than an exception.
        If File.Exists(selectPath) Then
            PictureBox1.Load(selectPath)
            PictureBox1.SizeMode = ImageSizeMode
        Else
            MsgBox(My.Resources.MSG_NOTFOUND_BMP, MsgBoxStyle.Exclamation, Me.Text)
        End If
    End Sub

    ''' <summary>
    ''' Tab 0 is always the output tab with tag IO, and further tabs follow for the loop type. For
    ''' example, TwoLoopControl gives three tabs tagged 3, 0 and 0. The arrays hold at most three
    ''' entries.
    ''' </summary>
    Public Sub ControlModeTabSetting()

        Dim tcnt As Integer = 1 'タブページ数
        Dim tabmei(2) As String
        Dim tabid(2) As Integer

        Select Case ControlFunc

            Case IYSS_Host.ControlFunction.SingleLoopControl
                tcnt = 2
                tabmei(1) = My.Resources.CONTROLBLOCK_TAB_BSC1
                tabmei(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                tabid(1) = pngIdx.BSC
                tabid(0) = pngIdx.IO

            Case IYSS_Host.ControlFunction.TwoLoopControl
                tcnt = 3
                tabmei(1) = My.Resources.CONTROLBLOCK_TAB_BSC1
                tabmei(2) = My.Resources.CONTROLBLOCK_TAB_BSC2
                tabmei(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                tabid(1) = pngIdx.BSC
                tabid(2) = pngIdx.BSC
                tabid(0) = pngIdx.IO

            Case IYSS_Host.ControlFunction.CascadeControl
                tcnt = 2
                tabmei(1) = My.Resources.CONTROLBLOCK_TAB_CSC
                tabmei(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                tabid(1) = pngIdx.CSC
                tabid(0) = pngIdx.IO

            Case IYSS_Host.ControlFunction.SelectorControl
                tcnt = 2
                tabmei(1) = My.Resources.CONTROLBLOCK_TAB_SSC
                tabmei(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                ' These literals equal pngIdx.SSC and pngIdx.IO.
                tabid(1) = 2 ' SSC
                tabid(0) = 3 'IOX

            Case IYSS_Host.ControlFunction.NoUseControl
                tcnt = 1
                tabmei(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                tabid(0) = pngIdx.IO

            ' For an unlisted control function, the existing tabs are left unchanged.
            Case Else
                Exit Sub
        End Select

        blnTabAddFlg = True

        ' The shared panel is detached first, so that it is not disposed along with the tab pages
        ' removed below.
        TableLayoutPanel1.Parent = Nothing
        ' Pages are removed from the last one down to index 1. Page 0 is kept and relabelled, so
        ' at least one tab always exists.
        For i As Integer = TabControl1.TabCount - 1 To 1 Step -1
            TabControl1.TabPages(i).Dispose()
        Next

        TabControl1.TabPages(0).Text = tabmei(0)
        TabControl1.TabPages(0).Tag = tabid(0)
        For i As Integer = 1 To tcnt - 1
            TabControl1.TabPages.Add((tabmei(i)))
            TabControl1.TabPages(i).Tag = tabid(i)
        Next
        blnTabAddFlg = False

        ' If the remembered page no longer exists, for example page 2 after switching from two
        ' loops to one, the panel goes to the output tab.
        If TabControl1.TabPages.Count - 1 >= SelectPage Then
            TableLayoutPanel1.Parent = TabControl1.TabPages(SelectPage)
        Else
            TableLayoutPanel1.Parent = TabControl1.TabPages(0)
        End If
        TableLayoutPanel1.Dock = DockStyle.Fill

        If ImageSizeMode = PictureBoxSizeMode.StretchImage Then
            PictureBox1.Dock = DockStyle.Fill
        Else
            PictureBox1.Dock = DockStyle.None
        End If

        ' Changing the selection here raises TabControl1_SelectedIndexChanged, now that
        ' blnTabAddFlg is False, and that handler loads the image.
        TabControl1.SelectedIndex = SelectPage
    End Sub

    ''' <summary>
    ''' Reads ControlBlock elements from YSSSetting.xml in the application folder. Each element's
    ''' attribute value names an image slot, and its text is a file name under the Table subfolder.
    ''' </summary>
    Public Sub ReadYSSetting_PNGPath()

        Dim xmlDoc As XmlDocument
        Dim Nodes As XmlNodeList
        Dim dir As String

        dir = My.Application.Info.DirectoryPath & Path.DirectorySeparatorChar & "Table" & Path.DirectorySeparatorChar

        Dim Attrs() As String
        Dim Vals() As String
        Dim cnt As Integer
        Dim tmpPath As String = My.Application.Info.DirectoryPath & Path.DirectorySeparatorChar & XML_PATH
        Dim member As XmlElement

        xmlDoc = New XmlDocument
        ' With no resolver set, the document does not fetch external resources referenced in the
        ' XML.
        xmlDoc.XmlResolver = Nothing
        xmlDoc.Load(tmpPath)

        member = xmlDoc.DocumentElement
        Nodes = member.GetElementsByTagName(XML_NODE)

        ReDim Attrs(Nodes.Count - 1)
        ReDim Vals(Nodes.Count - 1)

        XML_ATTR = My.Resources.XML_ATTR    'XML内の属性名

        cnt = 0
        For i As Integer = 0 To Nodes.Count - 1
            ' Only elements whose first attribute has the configured name are kept; cnt counts
            ' them and packs them at the front of Attrs and Vals.
            If Nodes(i).Attributes(0).LocalName.Equals(XML_ATTR) Then
                Attrs(cnt) = Nodes(i).Attributes(XML_ATTR).InnerText
                Vals(cnt) = Nodes(i).InnerText
                cnt = cnt + 1
            End If

        Next
        ' Always sized for all four slots, so a slot with no element stays Nothing.
        ' Unmatched entries stay Nothing and fill no slot, and a repeated value overwrites
        ' the earlier path.
        ReDim _pngpath(pngIdx.IO)
        ' Example: an attribute value "CSC" with text "csc.png" sets slot 1 to the application
        ' folder followed by Table and csc.png. Values other than the four names are ignored.
        For idx As Integer = 0 To Attrs.Length - 1
            Select Case Attrs(idx)
                Case BSC
                    _pngpath(0) = dir & Vals(idx)
                Case CSC
                    _pngpath(1) = dir & Vals(idx)
                Case SSC
                    _pngpath(2) = dir & Vals(idx)
                Case IO
                    _pngpath(3) = dir & Vals(idx)
            End Select
        Next

    End Sub

    ''' <summary>
    ''' Asks the listener to show the control-mode window and marks the item checked; Activated
    ''' later resyncs it from MyOwner.IsRunCtlModeWindow.
    ''' </summary>
    Private Sub MenuBAR_View_ControlFunc_Click(sender As Object, e As EventArgs) Handles MenuBAR_View_ControlFunc.Click
        RaiseEvent ControlModeFormShow(True)
        MenuBAR_View_ControlFunc.Checked = True
    End Sub
    ''' <summary>
    ''' Closing this window is how this menu item is handled.
    ''' </summary>
    Private Sub MenuBAR_View_ControlBlockWindow_Click(sender As Object, e As EventArgs) Handles MenuBAR_View_ControlBlockWindow.Click
        Me.Close()
    End Sub

    Private Sub NewProgramToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles NewProgramToolStripMenuItem.Click
        MyOwner.NewProgram()
    End Sub

    ''' <summary>
    ''' These handlers copy each item's current Checked state to the host, and Activated reads the
    ''' state back from the host.
    ''' </summary>
    Private Sub MenuBAR_View_FileWindow_Click(sender As Object, e As EventArgs) Handles MenuBAR_View_FileWindow.Click
        MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.FileWindow) = MenuBAR_View_FileWindow.Checked
    End Sub

    Private Sub MenuBAR_View_PartsWindow_Click(sender As Object, e As EventArgs) Handles MenuBAR_View_PartsWindow.Click
        MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.PartsWindow) = MenuBAR_View_PartsWindow.Checked
    End Sub

    Private Sub MenuBAR_View_ModuleWindow_Click(sender As Object, e As EventArgs) Handles MenuBAR_View_ModuleWindow.Click
        MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.ModuleWindow) = MenuBAR_View_ModuleWindow.Checked
    End Sub

    Private Sub MenuBAR_View_RegisterWindow_Click(sender As Object, e As EventArgs) Handles MenuBAR_View_RegisterWindow.Click
        MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.RegisterWindow) = MenuBAR_View_RegisterWindow.Checked
    End Sub

    Private Sub MenuBAR_View_ToolBar_Click(sender As Object, e As EventArgs) Handles MenuBAR_View_ToolBar.Click
        MyOwner.Host.ToolBar_Visible = MenuBAR_View_ToolBar.Checked
    End Sub

    Private Sub MenuBAR_View_StatusBar_Click(sender As Object, e As EventArgs) Handles MenuBAR_View_StatusBar.Click
        MyOwner.Host.StatusBar_Visible = MenuBAR_View_StatusBar.Checked
    End Sub

#End Region

End Class
