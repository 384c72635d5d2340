''' <summary>
''' Shows the available modules as a tree and lets the user drag a module's info out of it. The
''' caller supplies the ModuleInfo array and then the full tree through ModuleInfoNode, whose node
''' Tags are indexes into that array. Setting the tree or changing the debug mode rebuilds the view
''' from a clone of the stored tree, dropping debug-only modules and, on a Japanese OS, modules
''' flagged OSSkip_1041, unless debug mode is on. The rebuild indexes the array and reads IsJapan,
''' so both must be set before ModuleInfoNode.
''' </summary>
Public Class ModuleWindowForm
    Private _OriginalNode As TreeNode = Nothing
    Private _IsJapan As Boolean
    Private _DebugModule As Boolean

    Private strModInfo() As YSSAddin.ITELDATOR.ModuleInfo

    Public Property DebugModule() As Boolean
        Get
            Return _DebugModule
        End Get
        Set(ByVal value As Boolean)
            _DebugModule = value
            '初回起動時以外は表示するモジュールの種類が変更する
            If Not IsNothing(_OriginalNode) Then SetModuleTreeView(DebugModule)
        End Set
    End Property

    ''' <summary>
    ''' Linear search using String.Equals, which is ordinal and case-sensitive; returns Nothing when
    ''' no entry matches.
    ''' </summary>
    Public ReadOnly Default Property GetModuleInfo(ByVal Mark As String) As YSSAddin.ITELDATOR.ModuleInfo
        Get
            For i As Integer = 0 To strModInfo.Length - 1
                If strModInfo(i).sModuleMark.Equals(Mark) Then
                    Return strModInfo(i)
                End If
            Next

            Return Nothing
        End Get
    End Property
    Public Property ModuleInfoNode() As TreeNode
        Get
            ' Returns the root of the filtered view, not the stored original.
            Return TreeView1.Nodes(0)
        End Get
        Set(ByVal value As TreeNode)
            _OriginalNode = value
            SetModuleTreeView(DebugModule)
        End Set
    End Property
    Public Property ModuleInfoArray() As YSSAddin.ITELDATOR.ModuleInfo()
        Get
            Return strModInfo
        End Get
        Set(ByVal value As YSSAddin.ITELDATOR.ModuleInfo())
            strModInfo = value
        End Set
    End Property

    Public Property IsJapan() As Boolean
        Get
            Return _IsJapan
        End Get
        Set(ByVal value As Boolean)
            _IsJapan = value
        End Set
    End Property

    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub

    Private Sub TreeView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag

        Dim _Node As TreeView = CType(sender, TreeView)

        ' Only a leaf whose Tag is set can be dragged; the Tag is read as an index into
        ' strModInfo, and that entry becomes the drag data.
        If _Node.SelectedNode.GetNodeCount(True) = 0 AndAlso Not IsNothing(_Node.SelectedNode.Tag) Then
            Dim _Cd As Integer = CInt(_Node.SelectedNode.Tag)
            _Node.DoDragDrop(strModInfo(_Cd), DragDropEffects.All)
        End If


    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown

        Dim _Node As TreeView = CType(sender, TreeView)

        ' Selecting the node under the press makes it the SelectedNode that ItemDrag then checks;
        ' a press on empty space sets it to Nothing.
        _Node.SelectedNode = _Node.GetNodeAt(e.X, e.Y)

    End Sub

    Friend Sub ChangeDebugMode(ByVal DebugMode As Boolean)
        SetModuleTreeView(DebugMode)
    End Sub

    ''' <summary>
    ''' Flattens the tree depth-first, each parent before its children.
    ''' </summary>
    Private Function GetAllNodes(ByVal Nodes As TreeNodeCollection) As List(Of TreeNode)
        Dim myReturn As New List(Of TreeNode)

        For Each tmpNode As TreeNode In Nodes
            myReturn.Add(tmpNode)
            If tmpNode.GetNodeCount(False) > 0 Then myReturn.AddRange(GetAllNodes(tmpNode.Nodes))
        Next

        Return myReturn

    End Function

    Private Sub ExpandAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandAllToolStripMenuItem.Click

        'SCTM-1921 モジュールリスト：展開、閉じる後のスクロールの位置
        Dim _SelectedNode As TreeNode = TreeView1.SelectedNode

        TreeView1.ExpandAll()

        'SCTM-1921 モジュールリスト：展開、閉じる後のスクロールの位置
        If Not IsNothing(_SelectedNode) Then
            ' ExpandAll can scroll the view, so the previous selection is restored and scrolled to
            ' the top.
            TreeView1.SelectedNode = _SelectedNode
            TreeView1.TopNode = _SelectedNode
        End If

    End Sub

    Private Sub CollapseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseAllToolStripMenuItem.Click
        TreeView1.CollapseAll()
        ' Keeps the root's direct children listed after collapsing.
        TreeView1.Nodes(0).Expand()
    End Sub

    Private Sub SetModuleTreeView(ByVal DebugMode As Boolean)

        Dim TempNode As New TreeNode("Module")

        TreeView1.Nodes.Clear()
        ' Working on a clone leaves _OriginalNode complete, so a later mode change can bring back
        ' nodes removed here.
        TreeView1.Nodes.Add(CType(_OriginalNode.Clone, TreeNode))

        '全ノードを取得し、デバッグ用モジュールである場合削除
        Dim Md As Integer
        ' Iterating a separate list lets nodes be removed from the tree inside the loop.
        For Each TN As TreeNode In GetAllNodes(TreeView1.Nodes)
            If Not IsNothing(TN.Tag) Then
                Md = CInt(TN.Tag)
                If strModInfo(Md).Debug And (Not DebugMode) Then TN.Remove()

                '日本語OSでスキップ
                If strModInfo(Md).OSSkip_1041 And (Not DebugMode) And IsJapan Then TN.Remove()
            End If
        Next

        TreeView1.Nodes(0).Expand()

    End Sub

End Class
