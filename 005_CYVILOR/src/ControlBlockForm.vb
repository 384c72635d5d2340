' Shows control-block diagram images in tabs that follow the current control mode.
' ReadYSSetting_PNGPath reads the image paths from the XML settings file in the application folder
' into a four-slot array. ControlModeTabSetting rebuilds the tabs for ControlFunc and tags each
' tab with a slot index. Selecting a tab moves the shared TableLayoutPanel1 into that tab, and
' DispBlockImage then loads the tagged slot's image. ReadYSSetting_PNGPath must run before any
' image is shown, because _pngpath is Nothing until then.
Imports YSSAddin

Public Class ControlBlockForm
    Public Delegate Sub ControlBlockFormActivateEventHandler()
    ''' <summary>
    ''' ControlBlockFormをActivatedされた時に発生します。
    ''' </summary>
    ''' <remarks></remarks>
    Event ControlBlockFormActivate As ControlBlockFormActivateEventHandler
    Public Delegate Sub TabSelectedIndexChangedEventHandler(ByVal SelectedIndex As Integer)
    ''' <summary>
    ''' ControlModeFormのタブが切り替わった時に発生します。
    ''' </summary>
    ''' <remarks></remarks>
    Event TabSelectedIndexChanged As TabSelectedIndexChangedEventHandler

    Private Const XML_PATH As String = "YSSSetting.xml" '設定ファイル
    Private Const XML_NODE As String = "ControlBlock" 'XMLのデータノード
    ''' <summary>
    ''' Filled from the XML_ATTR resource at the start of ReadYSSetting_PNGPath and compared against
    ''' each element's first attribute name.
    ''' </summary>
    Private XML_ATTR As String

    ''' <summary>
    ''' Sized to four slots (indices 0 to 3) by ReadYSSetting_PNGPath. A slot is Nothing when the
    ''' XML names no image for that type.
    ''' </summary>
    Private _pngpath() As String 'png file パス
    ''' <summary>
    ''' These constants are both indices into _pngpath and the Tag values put on tab pages.
    ''' DispBlockImage maps a tab's Tag back to a slot through them.
    ''' </summary>
    Private Const _pngIndex_BSC As Integer = 0 'png file パスインデックス(BSC)
    Private Const _pngIndex_CSC As Integer = 1 'png file パスインデックス(CSC)
    Private Const _pngIndex_SSC As Integer = 2 'png file パスインデックス(SSC)
    Private Const _pngIndex_IO As Integer = 3 'png file パスインデックス(IO)


    Private _SizeMode As PictureBoxSizeMode = PictureBoxSizeMode.Normal
    Private XMLFile As String = ""

    Private nd As TreeNode
    Private nd2 As TreeNode
    Private nd3 As TreeNode
    ''' <summary>
    ''' 現在の制御方式モードを取得・指定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ControlFunc() As IYSS_Host.ControlFunction
        Get
            Return _controlfunc
        End Get
        Set(ByVal value As IYSS_Host.ControlFunction)
            _controlfunc = value
        End Set
    End Property
    Private _controlfunc As IYSS_Host.ControlFunction
    ''' <summary>
    ''' ヒストリー処理(タブ選択)用変数
    ''' </summary>
    ''' <remarks></remarks>
    Public _tmpControlFunc As IYSS_Host.ControlFunction
    ''' <summary>
    ''' ブロック図画像の表示サイズモードを取得・指定します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ImageSizeMode() As PictureBoxSizeMode
        Get
            Return _SizeMode
        End Get
        Set(ByVal value As PictureBoxSizeMode)
            _SizeMode = value
        End Set
    End Property
    ''' <summary>
    ''' ControlModeFormが表示する（Checked の）場合 True を返します。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property ControlModeFormChecked() As Boolean
        Get
            Return (ControlFuncToolStripMenuItem.Checked)
        End Get
        Set(ByVal value As Boolean)
            ControlFuncToolStripMenuItem.Checked = value
        End Set
    End Property

    Private Sub ControlBlockForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        RaiseEvent ControlBlockFormActivate()

        ControlFuncToolStripMenuItem.Checked = ControlModeFormChecked
    End Sub

    Private Sub ControlBlockForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Keeps the mode that was in effect when the window lost focus.
        _tmpControlFunc = Me.ControlFunc
    End Sub

    Private Sub ControlBlockForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        _tmpControlFunc = 0
    End Sub

    Private Sub ControlBlockForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If Me.ImageSizeMode = PictureBoxSizeMode.AutoSize Then
            PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage
        Else
            Me.ImageSizeMode = PictureBoxSizeMode.AutoSize
        End If
        PictureBox1.SizeMode = ImageSizeMode
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' A control has only one parent, so the single layout panel is moved into whichever page
        ' is now selected.
        TableLayoutPanel1.Parent = TabControl1.SelectedTab
        TableLayoutPanel1.Dock = DockStyle.Fill

        ' Listeners hear about the new index before the image for that tab is reloaded.
        RaiseEvent TabSelectedIndexChanged(TabControl1.SelectedIndex)
        DispBlockImage()
    End Sub

    '-- method
    Public Sub DispBlockImage()
        Dim pngPath As String = ""

        '---画像表示
        If IsNothing(PictureBox1.Image) = False Then PictureBox1.Image.Dispose()
        PictureBox1.Image = Nothing
        ' The Tag is set by ControlModeTabSetting. A tag outside 0 to 3 returns early and leaves
        ' the box empty.
        Select Case CInt(TabControl1.SelectedTab.Tag)
            Case _pngIndex_BSC
                pngPath = _pngpath(_pngIndex_BSC)
            Case _pngIndex_CSC
                pngPath = _pngpath(_pngIndex_CSC)
            Case _pngIndex_SSC
                pngPath = _pngpath(_pngIndex_SSC)
            Case _pngIndex_IO
                pngPath = _pngpath(_pngIndex_IO)
            Case Else
                Return
        End Select
        ' A slot the XML never filled holds Nothing, which also fails this check and shows the
        ' not-found warning.
        If IO.File.Exists(pngPath) Then
            PictureBox1.Load(pngPath)
            ' The size mode is applied again after loading so the new image follows the checkbox
            ' choice.
            PictureBox1.SizeMode = ImageSizeMode
        Else
            MsgBox(My.Resources.MSG_NOTFOUND_BMP, MsgBoxStyle.Exclamation, Me.Text)
        End If
    End Sub

    ''' <summary>
    ''' 現在の制御モードに応じてタブの設定を行います。
    ''' </summary>
    '''<remarks></remarks>
    Public Sub ControlModeTabSetting()
        ' Index 0 always describes the first, reused page (output/IO). Indices 1 and 2 describe
        ' added pages, and tabCnt says how many entries are used.
        Dim tabCnt As Integer = 1
        Dim tabText(2) As String
        Dim tabTag(2) As Integer

        Dim selIndex As Integer = TabControl1.SelectedIndex

        '---タブページテキスト設定
        Select Case ControlFunc
            Case IYSS_Host.ControlFunction.SingleLoopControl
                tabCnt = 2
                tabText(1) = My.Resources.CONTROLBLOCK_TAB_BSC1
                tabText(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                tabTag(1) = _pngIndex_BSC
                tabTag(0) = _pngIndex_IO

            ' Both loop tabs carry the BSC tag, so they show the same diagram.
            Case IYSS_Host.ControlFunction.TwoLoopControl
                tabCnt = 3
                tabText(1) = My.Resources.CONTROLBLOCK_TAB_BSC1
                tabText(2) = My.Resources.CONTROLBLOCK_TAB_BSC2
                tabText(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                tabTag(1) = _pngIndex_BSC
                tabTag(2) = _pngIndex_BSC
                tabTag(0) = _pngIndex_IO

            Case IYSS_Host.ControlFunction.CascadeControl
                tabCnt = 2
                tabText(1) = My.Resources.CONTROLBLOCK_TAB_CSC
                tabText(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                tabTag(1) = _pngIndex_CSC
                tabTag(0) = _pngIndex_IO

            Case IYSS_Host.ControlFunction.SelectorControl
                tabCnt = 2
                tabText(1) = My.Resources.CONTROLBLOCK_TAB_SSC
                tabText(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                tabTag(1) = _pngIndex_SSC
                tabTag(0) = _pngIndex_IO

            Case IYSS_Host.ControlFunction.NoUseControl
                tabCnt = 1
                tabText(0) = My.Resources.CONTROLBLOCK_TAB_OUTPUT
                tabTag(0) = _pngIndex_IO

            ' For an unknown mode the method returns early and the existing tabs stay as they are.
            Case Else
                Return
        End Select

        'タブ削除
        TableLayoutPanel1.Parent = TabControl1.TabPages(0)
        TableLayoutPanel1.Dock = DockStyle.Fill
        ' Pages are removed from the last one down to index 1, so removing one does not shift the
        ' pages still to be visited. Page 0 is kept and relabelled.
        For i As Integer = TabControl1.TabCount - 1 To 1 Step -1
            TabControl1.TabPages(i).Dispose()
        Next
        TabControl1.TabPages(0).Text = tabText(0)
        TabControl1.TabPages(0).Tag = tabTag(0)
        'タブ追加
        For i As Integer = 1 To tabCnt - 1
            TabControl1.TabPages.Add(tabText(i))
            TabControl1.TabPages(i).Tag = tabTag(i)
        Next
    End Sub

    Private Sub ControlFuncToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlFuncToolStripMenuItem.Click
        ' The menu item's Checked state after the click decides which event is raised: checked
        ' raises ControlModeFormShow, unchecked raises ControlModeFormClose.
        If ControlFuncToolStripMenuItem.Checked = True Then
            RaiseEvent ControlModeFormShow()
        Else
            RaiseEvent ControlModeFormClose()
        End If
    End Sub

    ''' <summary>
    ''' ControlModeFormが表示された時に発生します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ControlModeFormShow()
    ''' <summary>
    ''' ControlModeFormが閉じられたときに発生します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Event ControlModeFormClose()
    ''' <summary>
    ''' Text Info Programが閉じられるときに発生します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Event TextProgramFormShow()

    ''' <summary>
    ''' Looks for ControlBlock elements in the settings file. Each one whose first attribute is
    ''' named XML_ATTR gives a type name (the attribute value) and a file name (the element text).
    ''' The file name is prefixed with the application's Table folder. Example: value "CSC" with
    ''' text "a.png" fills slot 1 with the application folder, then "Table", then "a.png".
    ''' </summary>
    Public Sub ReadYSSetting_PNGPath()
        '-- XMLに記述されたパスを取得.
        Dim tablePath As String = My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "Table" & IO.Path.DirectorySeparatorChar

        Dim xmlFile As String = My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & XML_PATH
        Dim doc As New Xml.XmlDocument
        doc.Load(xmlFile)
        Dim root As Xml.XmlElement = doc.DocumentElement
        Dim list As Xml.XmlNodeList = root.GetElementsByTagName(XML_NODE)
        ' Both arrays are sized to every ControlBlock element. Entries for skipped elements stay
        ' Nothing and match no case below.
        Dim typeName(list.Count - 1) As String
        Dim path(list.Count - 1) As String
        Dim actioncnt As Integer

        XML_ATTR = My.Resources.XML_ATTR

        actioncnt = 0
        For i As Integer = 0 To list.Count - 1
            ' Only the first attribute is checked, so an element whose matching attribute is not
            ' listed first is skipped.
            If list(i).Attributes(0).LocalName.Equals(XML_ATTR) Then
                typeName(actioncnt) = list(i).Attributes(XML_ATTR).InnerText
                path(actioncnt) = list(i).InnerText
                actioncnt += 1
            End If
        Next

        '---resize array
        ReDim _pngpath(_pngIndex_IO)

        ' If a type name appears more than once, the later element overwrites the earlier path.
        For i As Integer = 0 To typeName.Length - 1
            Select Case typeName(i)
                Case "BSC"
                    _pngpath(_pngIndex_BSC) = tablePath & path(i)
                Case "CSC"
                    _pngpath(_pngIndex_CSC) = tablePath & path(i)
                Case "SSC"
                    _pngpath(_pngIndex_SSC) = tablePath & path(i)
                Case "IO"
                    _pngpath(_pngIndex_IO) = tablePath & path(i)
            End Select
        Next
    End Sub

    Public Sub New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Serves both tree views. A tooltip appears only when the node's Tag is exactly DRegisterInfo
    ''' (compared with GetType.Equals, so derived types do not match). Any other Tag removes all
    ''' tooltips, and a Tag of Nothing leaves them unchanged.
    ''' </summary>
    Private Sub TreeViewLD_NodeMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseHoverEventArgs) Handles TreeViewLD.NodeMouseHover, TreeViewST.NodeMouseHover
        Dim tv As TreeView = CType(sender, TreeView)
        If IsNothing(e.Node.Tag) Then Exit Sub

        Dim message As String
        Dim info As IYSS_Host.DRegisterInfo
        If e.Node.Tag.GetType.Equals(GetType(IYSS_Host.DRegisterInfo)) Then
            info = CType(e.Node.Tag, IYSS_Host.DRegisterInfo)
            message = info.sDRegName

            ' Active is turned off while the title, icon and text are changed and turned on again
            ' afterwards.
            ToolTip1.Active = False
            ToolTip1.ToolTipTitle = info.sDRegMark
            ToolTip1.ToolTipIcon = ToolTipIcon.Info
            ToolTip1.SetToolTip(tv, message)
            ToolTip1.Active = True
        Else
            ToolTip1.RemoveAll()
        End If
    End Sub

''' <summary>
''' Checked means stretch to the panel, unchecked means the image's natural size. Either way the
''' image is reloaded from disk.
''' </summary>
Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
    If CheckBox1.Checked Then
        ImageSizeMode = PictureBoxSizeMode.StretchImage
    Else
        ImageSizeMode = PictureBoxSizeMode.AutoSize
    End If
    DispBlockImage()
End Sub

''' <summary>
''' A stretched image fills the panel by docking. Otherwise the box is undocked and given Panel1's
''' current size as a starting point.
''' </summary>
Private Sub PictureBox1_SizeModeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.SizeModeChanged
    If PictureBox1.SizeMode = PictureBoxSizeMode.StretchImage Then
        PictureBox1.Dock = DockStyle.Fill
    Else
        PictureBox1.Dock = DockStyle.None
        PictureBox1.Size = Panel1.Size
    End If
End Sub

''' <summary>
''' Clearing the menu check closes this window. Checking it does nothing here.
''' </summary>
Private Sub ControlBlockWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlBlockWindowToolStripMenuItem.Click
    If Not ControlBlockWindowToolStripMenuItem.Checked Then
        Me.Close()
    End If
End Sub
End Class
