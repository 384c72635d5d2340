' Builds and drives a tree view of setting items for the host window `_mdi`, then opens the
' matching host window when a node is clicked or Enter is pressed. The root node shows the host's
' file name, or a default name when it has none. The standard folders from `sFolder` go directly
' under the root. `CreateFileTreeNode` then adds sub-items that depend on the host's model,
' controller mode, program type and password level. Clicks and Enter go through `StartProgram`,
' which picks the handler for `FileWindowType`. The Setting handler reads the node's position from
' its full path.
Imports System.Windows.Forms

Partial Public Class FileWindow
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Host form used for system data, password checks and opening windows; `MDIParentForm` must be
    ''' assigned before the form loads, because `CreateFileTreeNode` reads it during Load.
    ''' </summary>
    Private _mdi As MDIParent
    ''' <summary>
    ''' Indexes into the tree's image list: folder nodes pair `IMG_FOLDER` with `IMG_FOLDERSEL` as
    ''' normal and selected images, while file and locked nodes use one image for both states.
    ''' </summary>
    Private Const IMG_FOLDER As Integer = 0 ' フォルダImageIndex
    Private Const IMG_FOLDERSEL As Integer = 1 ' 選択フォルダImageIndex
    Private Const IMG_FILE As Integer = 2 ' ファイルImageIndex
    Private Const IMG_LOCK As Integer = 3 ' Lockファイル

    ''' <summary>
    ''' Standard folders added under the root in array order; the order matters because
    ''' `CreateFileTreeNode` drops the last child to remove the program folder.
    ''' </summary>
    Private sFolder() As String  ' 標準フォルダ名

    Public Enum FileWindowTypes
        Setting        ' システム設定ウィンドウ
        Support        ' サポートファイルウィンドウ
        YS100DataEx     ' データエクスチェンジウィンドウ
        MultiMonitor    '　マルチモニター設定用設定ウィンドウ
    End Enum
    ' --- ファイルウィンドウタイプ ---
    Private _filewindowtype As FileWindowTypes
    Public Property FileWindowType() As FileWindowTypes
        Get
            Return _filewindowtype
        End Get
        Set(ByVal value As FileWindowTypes)
            _filewindowtype = value
            ' Only Setting refills `sFolder` with four names; the other types leave the array as
            ' it already was. The constructor assigns Setting, so the array is filled before the
            ' first Load.
            Select Case _filewindowtype
                Case FileWindowTypes.Setting
                    ReDim sFolder(3)
                    sFolder(0) = My.Resources.FOLDER_SYSTEM
                    sFolder(1) = My.Resources.FOLDER_PARAMETER
                    sFolder(2) = My.Resources.FOLDER_EVENT
                    sFolder(3) = My.Resources.FOLDER_PROGRAM
                Case FileWindowTypes.Support

                Case FileWindowTypes.YS100DataEx

                Case FileWindowTypes.MultiMonitor
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Renames only the root node, so the tree must already have been built by
    ''' `CreateFileTreeNode`.
    ''' </summary>
    Public Sub RefleshFileName(ByVal FileName As String)
        TreeView1.Nodes(0).Text = FileName
    End Sub
    ' --- ホストフォーム設定プロパティ ---
    Public Property MDIParentForm() As MDIParent
        Get
            Return _mdi
        End Get
        Set(ByVal value As MDIParent)
            _mdi = value
        End Set
    End Property
    ' --- ノードテキスト ---
    Public Property SelectedNodeText() As String
        Get
            ' Needs a selected node; with no selection there is no node to read the text from.
            Return TreeView1.SelectedNode.Text
        End Get
        Set(ByVal value As String)
            Dim searchNodeText As String = value
            Dim node As TreeNode
            ' Scans depth-first with each parent before its children, selects the first node whose
            ' text matches exactly, and leaves the selection unchanged when nothing matches.
            For Each node In GetAllNodes(TreeView1.Nodes)
                If node.Text.Equals(searchNodeText) Then
                    TreeView1.SelectedNode = node
                    Exit For
                    'テキストが見つかると抜ける
                End If
            Next
        End Set
    End Property
    ''' <summary>
    ''' Returns every node in the collection and below it in pre-order: each node is followed by all
    ''' of its descendants, which recursion over child collections collects.
    ''' </summary>
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As ArrayList
        Dim allNodes As New ArrayList

        Dim parentNode As TreeNode

        '１つ１つのノードをスキャンする
        For Each parentNode In Nodes
            allNodes.Add(parentNode) 'リストに追加
            '子ノードに再帰
            If parentNode.GetNodeCount(False) > 0 Then
                allNodes.AddRange(GetAllNodes(parentNode.Nodes))
            End If
        Next
        'すべてのノードが入ったコレクションを返す
        Return allNodes
    End Function


    Public Property SelectedNodeProgramInfo() As Integer
        Get
            ' The Tag object is converted to Integer implicitly, so a node whose Tag is Nothing
            ' yields 0.
            Return TreeView1.SelectedNode.Tag
        End Get
        Set(ByVal value As Integer)
            Dim nd_idx As Integer
            For nd_idx = 0 To TreeView1.GetNodeCount(True) - 1
            Next

        End Set
    End Property
    Public Sub New()
        MyBase.new()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        FileWindowType = FileWindowTypes.Setting

    End Sub

    ''' <summary>
    ''' Rebuilds the whole tree each time the form loads.
    ''' </summary>
    Private Sub folder_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        CreateFileTreeNode()
    End Sub

    Private Sub ProgramStart_Setting(ByVal TreeNode As TreeNode)
        Dim localparent As Panel = Me.Parent
        If IsNothing(TreeNode) = True Then Exit Sub
        ' With the default path separator, an element path looks like root\folder\subfolder\page.
        ' For example, a path with the data sheet folder and its first page gives four parts, and
        ' index 3 selects the FileInformation page. Clicking the root gives one part and returns
        ' early.
        Dim SplitFullPath() As String = TreeNode.FullPath.Split("\"c)
        If SplitFullPath.Length < 2 Then Exit Sub


        Dim flag_TextProgram As Boolean
        flag_TextProgram = False
        ' Text-program nodes are checked separately from the other windows, so a node is found to
        ' be a text program only when the second part is the program folder and the third part is
        ' the text-program item.
        If SplitFullPath(1).Equals(My.Resources.FOLDER_PROGRAM) = True Then
            If SplitFullPath.Length < 3 Then Exit Sub
            If SplitFullPath(2).Equals(My.Resources.FOLDER_TEXTPRG) = True Then
                flag_TextProgram = True
            End If
        End If
        If flag_TextProgram = True Then 'テキストプログラムかチェック(すでに表示されている場合は何もしない
            If _mdi.WindowStartCheck_TextProgram() = False Then Exit Sub
        Else     'テキストプログラムでない場合はほかのウィンドウがすべて表示中か調べる
            If _mdi.WindowStartCheck_SettingWindow() = False Then Exit Sub
        End If

        ' Dispatches on the standard folder name. Deeper parts are read only after their length
        ' checks, so a click on a bare folder such as parameters does nothing.
        Select Case SplitFullPath(1)
            Case My.Resources.FOLDER_SYSTEM '           システム設定
                _mdi.ShowSystemdataForm(SystemdataForm.ShowMode.FixMode)

            Case My.Resources.FOLDER_PARAMETER '        パラメータ
                If SplitFullPath.Length < 3 Then Exit Sub
                Select Case SplitFullPath(2)
                    Case My.Resources.FOLDER_DATASHEET '    ----- データシート
                        ' データシート
                        If SplitFullPath.Length < 4 Then
                            _mdi.ActivateDataSheetForm()
                        Else
                            Select Case SplitFullPath(3)
                                Case My.Resources.FOLDER_DATASHEET1
                                    _mdi.ShowDataSheetForm(YSSAddin.IELLEZA.DataSheetDefaultPage.FileInformation)
                                Case My.Resources.FOLDER_DATASHEET2
                                    _mdi.ShowDataSheetForm(YSSAddin.IELLEZA.DataSheetDefaultPage.IOComment)
                                Case My.Resources.FOLDER_DATASHEET3
                                    _mdi.ShowDataSheetForm(YSSAddin.IELLEZA.DataSheetDefaultPage.PParameterComment)
                                Case My.Resources.FOLDER_DATASHEET4
                                    _mdi.ShowDataSheetForm(YSSAddin.IELLEZA.DataSheetDefaultPage.KParameterComment)
                            End Select
                        End If
                    Case My.Resources.FOLDER_PARAMETERSET   ' ----- パラメータセット
                        ' パラメータセット
                        _mdi.ShowParameterForm()
                    Case Else

                End Select

            Case My.Resources.FOLDER_EVENT '            イベント
                _mdi.ShowEventForm()
            Case My.Resources.FOLDER_PROGRAM '          ユーザプログラム
                If SplitFullPath.Length < 3 Then Exit Sub
                Select Case SplitFullPath(2)
                    Case My.Resources.FOLDER_TEXTPRG '          テキストプログラム
                        _mdi.ShowTextProgramForm()
                    Case My.Resources.FOLDER_MODULE
                        _mdi.ShowModuleProgramForm(YSSAddin.ITELDATOR.ModuleWindowType.ProgramSettingWindow, "", "", 0, "")
                    Case Else
                End Select
        End Select
    End Sub

    Private Sub ProgramStart_Support(ByVal TreeNode As TreeNode)

    End Sub

    Private Sub ProgramStart_YS100DataEx(ByVal TreeNode As TreeNode)

    End Sub
    Private Sub ProgramStart_Multimonitor(ByVal TreeNode As TreeNode)

    End Sub

    ''' <summary>
    ''' Enter runs the selected node the same way a click does; with no selection, `Nothing` is
    ''' passed, and the Setting handler returns at once.
    ''' </summary>
    Private Sub TreeView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeView1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Dim nd As TreeNode = Me.TreeView1.SelectedNode
            StartProgram(nd)
        End If
    End Sub

    ''' <summary>
    ''' Uses the clicked node from the event arguments rather than `SelectedNode`.
    ''' </summary>
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        Dim nd As TreeNode = e.Node
        StartProgram(nd)
    End Sub

    ''' <summary>
    ''' Routes a node to the handler for the current window type.
    ''' </summary>
    Private Sub StartProgram(ByVal Node As TreeNode)
        Select Case FileWindowType
            Case FileWindowTypes.Setting
                ProgramStart_Setting(Node)
            Case FileWindowTypes.Support
                ProgramStart_Support(Node)
            Case FileWindowTypes.YS100DataEx
                ProgramStart_YS100DataEx(Node)
            Case FileWindowTypes.MultiMonitor
                ProgramStart_Multimonitor(Node)

        End Select
    End Sub

    Friend Sub CreateFileTreeNode()
        ' ---------------------------------------------------------
        ' ディスプレイ内容設定
        '   機能    : 設定項目をツリー表示する
        ' ---------------------------------------------------------
        Dim NewNode As String = IIf(String.IsNullOrEmpty(MDIParentForm.FileName), _
                                   My.Resources.FOLDER_DEFAULT_NAME, _
                                   MDIParentForm.FileName)

        Dim Node As New TreeNode(NewNode, IMG_FOLDER, IMG_FOLDERSEL)

        ' 既存ノードを削除してから、最上位の階層にルートノードを追加
        TreeView1.Nodes.Clear()
        TreeView1.Nodes.Add(Node)

        ' ルートノードの下位階層として標準フォルダを追加
        Dim i As Integer
        ' Each folder's key equals its text, so `RefleshIcon` can find the program folder by key.
        For i = 0 To sFolder.Length - 1
            ' 標準フォルダを追加する
            TreeView1.Nodes(0).Nodes.Add( _
                          sFolder(i), _
                          sFolder(i), _
                          IMG_FOLDER, _
                          IMG_FOLDERSEL)
        Next i


        Select Case FileWindowType      ' ファイルウィンドウ状態による選択
            Case FileWindowTypes.Setting    ' システム設定ウィンドウ
                Dim nd_Root As TreeNode = TreeView1.Nodes(0)    ' Rootノードからのパス作成

                ' The program folder is the last entry of `sFolder`, so removing the last child
                ' hides it unless the model is YS1700 in programmable mode.
                If _mdi.SystemData.Model <> YSSAddin.IYSS_Host.YS_Model.YS1700 Or _
                    _mdi.SystemData.ControllerMode <> YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then
                    nd_Root.Nodes(nd_Root.Nodes.Count - 1).Remove()
                End If

                For i = 0 To nd_Root.Nodes.Count - 1
                    Dim sFolderName As String = nd_Root.Nodes(i).Text
                    Select Case sFolderName
                        Case My.Resources.FOLDER_PARAMETER
                            Dim ndds As TreeNode = nd_Root.Nodes(i).Nodes.Add(My.Resources.FOLDER_DATASHEET)
                            ndds.Nodes.Add(My.Resources.FOLDER_DATASHEET1, _
                                           My.Resources.FOLDER_DATASHEET1, _
                                           IMG_FILE, IMG_FILE)
                            ndds.Nodes.Add(My.Resources.FOLDER_DATASHEET2, _
                                            My.Resources.FOLDER_DATASHEET2, _
                                            IMG_FILE, IMG_FILE)
                            ' Pages 3 and 4 are added only for YS1700 in programmable mode,
                            ' matching the case that keeps the program folder.
                            If _mdi.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 And _
                                _mdi.SystemData.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then
                                ndds.Nodes.Add(My.Resources.FOLDER_DATASHEET3, _
                                               My.Resources.FOLDER_DATASHEET3, _
                                               IMG_FILE, IMG_FILE)
                                ndds.Nodes.Add(My.Resources.FOLDER_DATASHEET4, _
                                               My.Resources.FOLDER_DATASHEET4, _
                                               IMG_FILE, IMG_FILE)
                            End If
                            ' The parameter-set node gets an empty key and the default image
                            ' index.
                            nd_Root.Nodes(i).Nodes.Add("", My.Resources.FOLDER_PARAMETERSET)
                        Case My.Resources.FOLDER_PROGRAM
                            Dim nd As TreeNode
                            ' Only one program child is added: the text-program item for text
                            ' programs, otherwise the module item. The lock image marks a low
                            ' password level.
                            If _mdi.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Text Then
                                If _mdi.IsPasswordLowLevel(True, "") = True Then
                                    nd = nd_Root.Nodes(i).Nodes.Add(My.Resources.FOLDER_TEXTPRG, My.Resources.FOLDER_TEXTPRG, IMG_LOCK, IMG_LOCK)
                                Else
                                    nd = nd_Root.Nodes(i).Nodes.Add(My.Resources.FOLDER_TEXTPRG, My.Resources.FOLDER_TEXTPRG, IMG_FOLDER, IMG_FOLDERSEL)
                                End If
                            Else
                                If _mdi.IsPasswordLowLevel(True, "") = True Then
                                    nd = nd_Root.Nodes(i).Nodes.Add(My.Resources.FOLDER_MODULE, My.Resources.FOLDER_MODULE, IMG_LOCK, IMG_LOCK)
                                    ' A locked module node is also greyed; `LastNode` is the node
                                    ' just added.
                                    nd_Root.Nodes(i).LastNode.ForeColor = Color.Gray
                                Else
                                    nd = nd_Root.Nodes(i).Nodes.Add(My.Resources.FOLDER_MODULE, My.Resources.FOLDER_MODULE, IMG_FOLDER, IMG_FOLDERSEL)
                                    nd_Root.Nodes(i).LastNode.ForeColor = Color.Black
                                End If
                            End If
                        Case Else
                    End Select
                Next

            Case FileWindowTypes.Support
            Case FileWindowTypes.YS100DataEx
            Case FileWindowTypes.MultiMonitor


        End Select

        ' すべてのノードを展開
        TreeView1.ExpandAll()
        ' Keeps the selected node highlighted while the tree lacks focus.
        TreeView1.HideSelection = False 'フォーカスがなくても選択を表示
    End Sub
    ''' <summary>
    ''' Updates the lock icon when the password level changes without rebuilding the tree.
    ''' </summary>
    Public Sub RefleshIcon(ByVal isPasswordLowLevel As Boolean)
        Dim nodes() As TreeNode
        Dim node As TreeNode

        ' ノードを検索する
        Dim key As String = My.Resources.FOLDER_PROGRAM
        ' Searches the whole tree by key; an empty result means the program folder was removed,
        ' and nothing changes.
        nodes = TreeView1.Nodes.Find(key, True)
        If nodes.Length > 0 Then
            ' Both branches exit after the first child, so only the single program item added by
            ' `CreateFileTreeNode` is updated.
            For Each node In nodes(0).Nodes
                If isPasswordLowLevel = True Then
                    node.ImageIndex = IMG_LOCK
                    node.SelectedImageIndex = IMG_LOCK
                    Exit For
                Else
                    node.ImageIndex = IMG_FOLDER
                    node.SelectedImageIndex = IMG_FOLDERSEL
                    Exit For
                End If
            Next
        End If
    End Sub

End Class
