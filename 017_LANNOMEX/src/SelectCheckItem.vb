Imports YSSAddin

''' <summary>
''' Item selection sub window of a started check. It lists the visible check items enabled for the
''' model, lets the user select them and the 25/75 % points of the X and Y items, shows each item's
''' state, and asks the owner to open the guide at an item. Pages are 0-based support file rows.
''' </summary>
Public Class SelectCheckItem

    Private CheckItems() As CheckItems                  'チェック支援ファイルの内容
    Private YSInfo As ILANNOMEX.YSInfo                  '機器情報
    Private _myOwner As LANNOMEX
    Private _FirstFlg As Boolean                        '初回チェック
    Private Selected() As Boolean                       '行ごとの選択状態（可視項目の行のみ意味を持つ）
    Private Loading As Boolean = False

    ''' <summary>CheckNo is the 0-based support file row of the item to show in the guide.</summary>
    Public Event SetGuideWindowData(ByVal CheckNo As Integer)

    Public WriteOnly Property SetFirstFlg() As Boolean
        Set(ByVal value As Boolean)
            _FirstFlg = value
        End Set
    End Property

    Public WriteOnly Property SetSupportFileData() As CheckItems()
        Set(ByVal value As CheckItems())
            CheckItems = value
        End Set
    End Property

    Public WriteOnly Property SetYSInfo() As ILANNOMEX.YSInfo
        Set(ByVal value As ILANNOMEX.YSInfo)
            YSInfo = value
        End Set
    End Property

    ''' <summary>
    ''' The host's main window. The window is not an MDI child: the host docks it in its sub
    ''' window panel (AddSubWindow), which takes only forms without an MDI parent.
    ''' </summary>
    Public Shadows Property MdiParent() As Form

    Public Property MyOwner() As LANNOMEX
        Get
            Return _myOwner
        End Get
        Set(ByVal value As LANNOMEX)
            _myOwner = value
        End Set
    End Property

    ''' <summary>
    ''' True when the item the page belongs to is selected and enabled for the model.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Page As Integer) As Boolean
        Get
            Dim Row As Integer = GetItemRow(Page)
            If Row = -1 Then
                Return False
            End If
            Return Selected(Row) And CheckItems(Page).TypeEnabled(ModelType())
        End Get
    End Property

    ''' <summary>
    ''' Marks the row of the visible item CheckNo: -1 is the step now shown, 0 not judged, 1 OK,
    ''' 2 NG.
    ''' </summary>
    Public WriteOnly Property SetCheckComp(ByVal Result As Integer) As Integer
        Set(ByVal CheckNo As Integer)
            For Each GridRow As DataGridViewRow In DataGridItems.Rows
                If CInt(GridRow.Tag) = CheckNo Then
                    Select Case Result
                        Case -1
                            GridRow.Cells(ColState.Index).Value = My.Resources.CheckNow
                            DataGridItems.CurrentCell = GridRow.Cells(ColItem.Index)
                        Case 0
                            GridRow.Cells(ColState.Index).Value = String.Empty
                        Case 1
                            GridRow.Cells(ColState.Index).Value = My.Resources.CheckOK
                        Case Else
                            GridRow.Cells(ColState.Index).Value = _myOwner.ChangeStrResult(Result)
                    End Select
                    Exit For
                End If
            Next
        End Set
    End Property

    ''' <summary>The next page to show after Page; Page itself when there is none.</summary>
    Public Function GetNextPage(ByVal Page As Integer) As Integer
        For p As Integer = Page + 1 To CheckItems.Length - 1
            If IsShowPage(p) Then
                Return p
            End If
        Next
        Return Page
    End Function

    ''' <summary>The page to show before Page; Page itself when there is none.</summary>
    Public Function GetBackPage(ByVal Page As Integer) As Integer
        For p As Integer = Page - 1 To 0 Step -1
            If IsShowPage(p) Then
                Return p
            End If
        Next
        Return Page
    End Function

    ''' <summary>
    ''' A page is shown when its item is selected and enabled for the model. The 25 % and 75 % steps
    ''' (rows 1 and 3 after an X or Y item) are shown only when their option is on.
    ''' </summary>
    Private Function IsShowPage(ByVal Page As Integer) As Boolean
        If Not Item(Page) Then
            Return False
        End If
        Dim Row As Integer = GetItemRow(Page)
        Dim Offset As Integer = Page - Row
        If Offset = 1 Or Offset = 3 Then
            If CheckItems(Row).GroupID.Equals("GRP_X") Then
                Return ChkXPoint.Checked
            ElseIf CheckItems(Row).GroupID.Equals("GRP_Y") Then
                Return ChkYPoint.Checked
            End If
        End If
        Return True
    End Function

    ''' <summary>The row of the visible item a page belongs to: the page or the last visible row before it.</summary>
    Private Function GetItemRow(ByVal Page As Integer) As Integer
        If IsNothing(CheckItems) Or Page < 0 Or Page >= CheckItems.Length Then
            Return -1
        End If
        For Row As Integer = Page To 0 Step -1
            If CheckItems(Row).VisibleItem Then
                Return Row
            End If
        Next
        Return -1
    End Function

    Private Function ModelType() As Integer
        Return _myOwner.SetModelType(YSInfo)
    End Function

    ''' <summary>
    ''' The selection starts from the device's last selection (one 0/1 character per result index).
    ''' Items the model does not have are deselected.
    ''' </summary>
    Private Sub SelectCheckItem_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = My.Resources.CheckItem
        ColSelect.HeaderText = My.Resources.CheckOK
        ColGroup.HeaderText = My.Resources.CheckGroup
        ColItem.HeaderText = My.Resources.CheckItem
        ColState.HeaderText = My.Resources.CheckState
        Loading = True
        ReDim Selected(CheckItems.Length - 1)
        Dim Last As String = YSInfo.LastSelectItems
        If IsNothing(Last) Then
            Last = String.Empty
        End If
        For Row As Integer = 0 To CheckItems.Length - 1
            If CheckItems(Row).VisibleItem = False Then
                Continue For
            End If
            Dim CheckNo As Integer = Row
            Dim ResultNo As Integer = _myOwner.GetCheckNoToResultNo(CheckNo, 0)
            Selected(Row) = (0 <= ResultNo And ResultNo < Last.Length AndAlso Last(ResultNo) = "1"c)
            If CheckItems(Row).TypeEnabled(ModelType()) = False Then
                If Selected(Row) Then
                    Selected(Row) = False
                    _myOwner.SetSelectionValue(Row, False)
                End If
                Continue For
            End If
            Dim Index As Integer = DataGridItems.Rows.Add(Selected(Row), _
                            My.Resources.ResourceManager.GetString(CheckItems(Row).GroupID), _
                            My.Resources.ResourceManager.GetString(CheckItems(Row).CheckID), String.Empty)
            DataGridItems.Rows(Index).Tag = Row
        Next
        ChkXPoint.Checked = (XRadioSelectIndex < Last.Length AndAlso Last(XRadioSelectIndex) = "1"c)
        ChkYPoint.Checked = (YRadioSelectIndex < Last.Length AndAlso Last(YRadioSelectIndex) = "1"c)
        Loading = False
    End Sub

    ''' <summary>Commits a checkbox click at once, so CellValueChanged follows the click.</summary>
    Private Sub DataGridItems_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridItems.CurrentCellDirtyStateChanged
        If DataGridItems.IsCurrentCellDirty Then
            DataGridItems.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    Private Sub DataGridItems_CellValueChanged(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridItems.CellValueChanged
        If Loading Or e.RowIndex < 0 Or e.ColumnIndex <> ColSelect.Index Then
            Return
        End If
        Dim Row As Integer = CInt(DataGridItems.Rows(e.RowIndex).Tag)
        Selected(Row) = CBool(DataGridItems.Rows(e.RowIndex).Cells(ColSelect.Index).Value)
        _myOwner.SetSelectionValue(Row, Selected(Row))
    End Sub

    Private Sub ChkXPoint_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkXPoint.CheckedChanged
        If Not Loading Then
            _myOwner.SetSelectionValue(XRadioSelectIndex, ChkXPoint.Checked, True)
        End If
    End Sub

    Private Sub ChkYPoint_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkYPoint.CheckedChanged
        If Not Loading Then
            _myOwner.SetSelectionValue(YRadioSelectIndex, ChkYPoint.Checked, True)
        End If
    End Sub

    ''' <summary>A double click on an item opens the guide at it.</summary>
    Private Sub DataGridItems_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridItems.CellDoubleClick
        If e.RowIndex < 0 Or e.ColumnIndex = ColSelect.Index Then
            Return
        End If
        RaiseEvent SetGuideWindowData(CInt(DataGridItems.Rows(e.RowIndex).Tag))
    End Sub

    ''' <summary>Opens the guide at the current item.</summary>
    Private Sub BtnCheckSelect_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCheckSelect.Click
        If IsNothing(DataGridItems.CurrentRow) Then
            Return
        End If
        RaiseEvent SetGuideWindowData(CInt(DataGridItems.CurrentRow.Tag))
    End Sub

End Class
