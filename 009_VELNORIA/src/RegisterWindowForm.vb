' Shows register definitions as a tree that the user can drag entries from. SetRegisterInfo stores
' the register array and a template root node, then SetDRegisterInfo rebuilds TreeView1 from a
' clone of that template. The rebuild adds a leaf under the template's group nodes for each
' qualifying register and tags the leaf with its array index. Changing DebugRegister after that
' point rebuilds the tree with or without debug registers. NodeSorter orders leaves by DRegNum
' through the tags, and dragging a leaf hands over the matching DRegisterInfo.
Imports YSSAddin.IYSS_Host.DRegisterInfo
Partial Public Class RegisterWindowForm

    Public Sub New()
        MyBase.New()

        ' この呼び出しは Windows フォーム デザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

    End Sub
    ''' <summary>
    ''' Node tags hold indexes into this array, so NodeSorter and the drag handler depend on it
    ''' matching the current tree.
    ''' </summary>
    Private strDRegInfo() As YSSAddin.IYSS_Host.DRegisterInfo = Nothing
    Private _OriginalNode As System.Windows.Forms.TreeNode  ' デバック変数のツリー

    Private _DebugRegister As Boolean
    ''' <summary>
    ''' Set before SetRegisterInfo, the value is only stored; it takes effect on the first rebuild.
    ''' </summary>
    Public Property DebugRegister() As Boolean
        Get
            Return _DebugRegister
        End Get
        Set(ByVal Value As Boolean)
            _DebugRegister = Value
            '元のデバイス情報が定まっている場合のみ
            If IsNothing(_OriginalNode) = False Then
                '元のデータからデバック変数の削除を行ってデータを更新
                SetDRegisterInfo(DebugRegister)
            End If
        End Set
    End Property


    ''' <summary>
    ''' Must be called before the form can show anything. It also rebuilds immediately with the
    ''' current DebugRegister value.
    ''' </summary>
    Public Sub SetRegisterInfo(ByVal DregInfo() As YSSAddin.IYSS_Host.DRegisterInfo, ByVal TV As System.Windows.Forms.TreeNode)
        strDRegInfo = DregInfo
        _OriginalNode = TV
        SetDRegisterInfo(DebugRegister)
    End Sub

    ''' <summary>
    ''' A row is listed when nGroup1 &gt;= 0 and any of the Monitor, Event, LDPRG or STPRG flags is
    ''' "1". In debug mode, a Debug flag of "1" also qualifies. Outside debug mode, a Debug "1" row
    ''' is dropped even if other flags are set; for example, Monitor "1" with Debug "1" appears only
    ''' in debug mode.
    ''' </summary>
    Private Sub SetDRegisterInfo(ByVal DebugMode As Boolean)
        Dim preGroup As Integer = -2    '前のループキーのチェック用
        Dim preGroup2 As Integer = -2    '前のループキーのチェック用
        Dim wBuff2 As Boolean = False

        TreeView1.Nodes.Clear()
        ' Cloning keeps the template untouched across rebuilds. Its group nodes must already exist
        ' at positions nGroup1 (and nGroup2), because leaves are added by child position.
        TreeView1.Nodes.Add(CType(_OriginalNode.Clone, System.Windows.Forms.TreeNode))


        TreeView1.Nodes(0).Expand()

        For wRow As Integer = 0 To strDRegInfo.Length - 1
            If strDRegInfo(wRow).nGroup1 >= 0 Then
                wBuff2 = strDRegInfo(wRow).FLG_Monitor.Equals("1") _
                Or strDRegInfo(wRow).FLG_Event.Equals("1") _
                Or strDRegInfo(wRow).FLG_LDPRG.Equals("1") _
                Or strDRegInfo(wRow).FLG_STPRG.Equals("1")

                If DebugMode = True Then
                    wBuff2 = wBuff2 Or strDRegInfo(wRow).FLG_Debug.Equals("1")
                ElseIf strDRegInfo(wRow).FLG_Debug.Equals("1") Then
                    wBuff2 = False
                End If

                If wBuff2 = True Then
                    If preGroup <> strDRegInfo(wRow).nGroup1 Then
                        preGroup = strDRegInfo(wRow).nGroup1
                    End If

                    Dim aNode As System.Windows.Forms.TreeNode
                    ' A negative nGroup2 puts the leaf directly under its group; otherwise it goes
                    ' under subgroup nGroup2 of that group.
                    If strDRegInfo(wRow).nGroup2 < 0 Then
                        '一階層のみの場合 
                        'treeview登録
                        aNode = TreeView1.Nodes(0).Nodes(strDRegInfo(wRow).nGroup1).Nodes.Add(strDRegInfo(wRow).sDRegMark)
                        ' The row index in the tag links the node back to strDRegInfo for sorting
                        ' and dragging.
                        TreeView1.Nodes(0).Nodes(strDRegInfo(wRow).nGroup1).Nodes(aNode.Index).Tag = CObj(wRow)
                        TreeView1.Nodes(0).Nodes(strDRegInfo(wRow).nGroup1).Nodes(aNode.Index).ToolTipText = strDRegInfo(wRow).sDRegName

                    Else
                        '2階層の場合 
                        'ツールチップ付加用追加
                        If preGroup2 <> strDRegInfo(wRow).nGroup2 Then
                            preGroup2 = strDRegInfo(wRow).nGroup2
                        End If
                        'treeview登録
                        aNode = TreeView1.Nodes(0).Nodes(strDRegInfo(wRow).nGroup1).Nodes(strDRegInfo(wRow).nGroup2).Nodes.Add(strDRegInfo(wRow).sDRegMark)
                        TreeView1.Nodes(0).Nodes(strDRegInfo(wRow).nGroup1).Nodes(strDRegInfo(wRow).nGroup2).Nodes(aNode.Index).Tag = CObj(wRow)
                        TreeView1.Nodes(0).Nodes(strDRegInfo(wRow).nGroup1).Nodes(strDRegInfo(wRow).nGroup2).Nodes(aNode.Index).ToolTipText = strDRegInfo(wRow).sDRegName
                    End If
                    ' Rows with Debug "0" are drawn black; any other Debug value is drawn blue.
                    If strDRegInfo(wRow).FLG_Debug.Equals("0") Then
                        aNode.ForeColor = Color.Black
                    Else : aNode.ForeColor = Color.Blue
                    End If
                End If
            End If
        Next

        ' Assigning a sorter sorts the tree. A new sorter is built on each rebuild so it reads the
        ' current array.
        TreeView1.TreeViewNodeSorter = New NodeSorter(strDRegInfo)

    End Sub

    Public Class NodeSorter
        Implements System.Collections.IComparer
        Private _strDRegInfo() As YSSAddin.IYSS_Host.DRegisterInfo

        ''' <summary>
        ''' Orders register nodes by DRegNum. Untagged group nodes sort after tagged nodes and
        ''' compare equal to each other.
        ''' </summary>
        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements System.Collections.IComparer.Compare
            ' Returns the DRegNum difference. For example, 5 and 12 give -7, so register 5 comes
            ' first.
            Dim TV1 As System.Windows.Forms.TreeNode = CType(x, System.Windows.Forms.TreeNode)
            Dim TV2 As System.Windows.Forms.TreeNode = CType(y, System.Windows.Forms.TreeNode)
            Dim DRegInfo1 As YSSAddin.IYSS_Host.DRegisterInfo
            Dim DRegInfo2 As YSSAddin.IYSS_Host.DRegisterInfo
            If IsNothing(TV1.Tag) Then
                If IsNothing(TV2.Tag) Then
                    Return 0
                End If
                Return 1
            End If
            If IsNothing(TV2.Tag) Then
                Return -1
            End If
            DRegInfo1 = _strDRegInfo(CInt(TV1.Tag))
            DRegInfo2 = _strDRegInfo(CInt(TV2.Tag))
            Return DRegInfo1.DRegNum - DRegInfo2.DRegNum
        End Function

        Public Sub New(ByVal strDRegInfo() As YSSAddin.IYSS_Host.DRegisterInfo)
            _strDRegInfo = strDRegInfo
        End Sub
    End Class
    Private Sub TreeView1_ItemDrag(ByVal sender As Object, ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles TreeView1.ItemDrag
        Dim s As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
        'ノードにデータがある場合にドラッグ開始
        If s.SelectedNode.GetNodeCount(True) = 0 Then
            Dim dbg As Object = s.SelectedNode.Tag
            If IsNumeric((dbg)) Then
                Dim wD As Integer = CInt(s.SelectedNode.Tag)
                ' The drag data is the register's DRegisterInfo entry itself, not the node.
                s.DoDragDrop(strDRegInfo(wD), DragDropEffects.All)
            End If
        End If
    End Sub

    Private Sub TreeView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TreeView1.MouseDown
        '右クリックされた場所のNodeを選択
        Dim s As System.Windows.Forms.TreeView = CType(sender, System.Windows.Forms.TreeView)
        ' Selects whatever is under the pointer for any button, or Nothing over empty space, so
        ' the drag and the context menu act on that node.
        s.SelectedNode = s.GetNodeAt(e.X, e.Y)
    End Sub

    Private Sub ExpandAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandAllToolStripMenuItem.Click
        '全てのノードを展開する
        Dim ti As System.Windows.Forms.TreeNode = TreeView1.SelectedNode
        TreeView1.ExpandAll()
        If IsNothing(ti) = False Then
            'スクロールにより元のノード位置に戻す
            TreeView1.SelectedNode = ti
            ' Scrolls the previously selected node back to the top after the expansion moved it.
            TreeView1.TopNode = ti
        End If
    End Sub

    Private Sub CollapseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseAllToolStripMenuItem.Click
        '全てのノードを折りたたむ
        TreeView1.CollapseAll()
        ' Re-expands the root so the top-level groups stay visible.
        TreeView1.Nodes(0).Expand()
    End Sub
End Class
