' Shows the module and output parts of the program data in Order sequence and lets the user drag
' the selected rows to a new position. A drop first rearranges the list only on screen. After a
' yes/no confirmation, the new row positions are written back as each part's Order; otherwise the
' list is rebuilt from the unchanged data. Each row carries its PartsInfo in Tag, which is how the
' confirmation step reaches the data. The closing handler reports through DialogResult whether any
' reorder was confirmed.
Imports YSSAddin

Public Class OrderChange
    Private _ProgramData As ProgramData = Nothing
    Private _IsEdited As Boolean = False

    ''' <summary>
    ''' Sorts PartsInfo ascending by Order so that ListViewSet can list the parts in their current
    ''' sequence.
    ''' </summary>
    Private Class PartsInfoSorter
        Implements System.Collections.Generic.IComparer(Of PartsInfo)

        Public Function Compare(ByVal x As PartsInfo, _
          ByVal y As PartsInfo) As Integer _
          Implements System.Collections.Generic.IComparer(Of PartsInfo).Compare

            Return x.Order - y.Order
        End Function
    End Class

    Public Sub New(ByVal programData As ProgramData)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _ProgramData = programData

        PartsOrderList.AutoArrange = True
        PartsOrderList.InsertionMark.Color = Color.Green
        PartsOrderList.Sorting = SortOrder.None
        PartsOrderList.View = View.Details

        ListViewSet()

    End Sub

    ''' <summary>
    ''' Rebuilds the rows from _ProgramData: the parts are copied to an array, sorted by Order, and
    ''' filtered to module, output and output-EN types. Each row shows the Order, the module or
    ''' D-register mark, and the page number. With no parts the array has length zero and the list
    ''' stays empty.
    ''' </summary>
    Private Sub ListViewSet()
        PartsOrderList.Items.Clear()

        Dim listPartsInfo As Collections.ObjectModel.Collection(Of PartsInfo) = _ProgramData.PartsInfoList(False)
        Dim arrayPartsInfo(listPartsInfo.Count - 1) As PartsInfo
        listPartsInfo.CopyTo(arrayPartsInfo, 0)

        Dim sorter As New PartsInfoSorter()
        Array.Sort(arrayPartsInfo, sorter)

        For Each info As PartsInfo In arrayPartsInfo
            If info.PartsType = ITELDATOR.TypePartsInfo.TypeModule Or
               info.PartsType = ITELDATOR.TypePartsInfo.TypeOutput Or
               info.PartsType = ITELDATOR.TypePartsInfo.TypeOutputEN Then
                Dim lvItem As ListViewItem = New ListViewItem(info.Order.ToString())
                lvItem.Tag = info
                If info.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                    lvItem.SubItems.Add(info.ModuleInfo.sModuleMark)
                Else
                    lvItem.SubItems.Add(info.DRegisterInfo.sDRegMark)
                End If
                ' PageIndex is zero-based, so index 0 is shown as page 1.
                lvItem.SubItems.Add((info.PageIndex + 1).ToString())
                PartsOrderList.Items.Add(lvItem)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Moves the selected rows in front of or behind the drop target, then asks for confirmation
    ''' and either commits the new order or reloads the list.
    ''' </summary>
    Private Sub PartsOrderList_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles PartsOrderList.DragDrop
        ' マウスポインタの位置の座標を、ListViewのクライアント座標に変換
        Dim p As Point = PartsOrderList.PointToClient(New Point(e.X, e.Y))

        Dim dropItem As ListViewItem = PartsOrderList.GetItemAt(p.X, p.Y)
        If dropItem Is Nothing Then
            Exit Sub
        End If
        Dim dropIndex As Integer = dropItem.Index

        Dim dragItem As ListViewItem = e.Data.GetData(GetType(ListViewItem))
        If dragItem Is Nothing Then
            Exit Sub
        End If

        Dim dragIndex As Integer = dragItem.Index

        Dim selectedIdxs As ListView.SelectedIndexCollection = PartsOrderList.SelectedIndices
        ' A drop is acted on only above both the dragged row and the first selected row, or below
        ' both the dragged row and the last selected row. Dropping inside the selection or on
        ' empty space does nothing.
        If selectedIdxs.Count = 0 OrElse Not ((dropIndex < dragIndex AndAlso dropIndex < selectedIdxs.Item(0)) OrElse _
            (dropIndex > dragIndex AndAlso selectedIdxs.Item(selectedIdxs.Count - 1) < dropIndex)) Then
            Exit Sub
        End If

        Dim count As Integer = 0
        Dim oldstr As String = ""

        Dim i As Integer
        Dim start As Integer
        Dim [end] As Integer
        ' Builds a 1-based description of the moved rows for the message. Runs of consecutive
        ' indices are joined with MSG_ORDRE_CHANGE_TO and runs are separated by commas. For
        ' example, selected indices 0,1,2,5 give "1", then MSG_ORDRE_CHANGE_TO, then "3", then
        ' ",6".
        For i = 0 To selectedIdxs.Count - 1
            start = selectedIdxs(i)
            [end] = -1

            If i < selectedIdxs.Count - 1 Then
                [end] = selectedIdxs(i + 1)
            End If

            If start + 1 = [end] Then
                If count = 0 Then
                    If oldstr <> "" Then
                        oldstr = oldstr & ","
                    End If
                    oldstr = oldstr & (start + 1).ToString()
                End If
                count = count + 1
            Else
                If count > 0 Then
                    oldstr = oldstr & My.Resources.MSG_ORDRE_CHANGE_TO
                    count = 0
                Else
                    If oldstr <> "" Then
                        oldstr = oldstr & ","
                    End If
                End If
                oldstr = oldstr & (start + 1).ToString()
            End If
        Next

        Dim msg As String = My.Resources.MSG_ORDRE_CHANGE.Replace("@CHANGE@", oldstr)
        msg = msg.Replace("@DROP@", (dropIndex + 1).ToString())

        ' Each pass takes the current first selected row, inserts a copy and removes the original,
        ' so the next selected row becomes first. Moving up, the copies land at dropIndex,
        ' dropIndex+1 and so on. Moving down, each copy is inserted at dropIndex, so dropping rows
        ' A and B on D in A B C D E gives C A B D E.
        For i = 0 To selectedIdxs.Count - 1
            Dim targetItem As ListViewItem = PartsOrderList.Items(selectedIdxs.Item(0))
            If dropIndex < dragIndex And dropIndex < selectedIdxs.Item(0) Then
                PartsOrderList.Items.Insert(dropIndex + i, CType(targetItem.Clone(), ListViewItem))
                PartsOrderList.Items.Remove(targetItem)
            End If
            If dropIndex > dragIndex And selectedIdxs.Item(selectedIdxs.Count - 1) < dropIndex Then
                PartsOrderList.Items.Insert(dropIndex, CType(targetItem.Clone(), ListViewItem))
                PartsOrderList.Items.Remove(targetItem)
            End If
        Next

        ' After the loop, i equals the original selection count. The moved rows are reselected:
        ' those just above the drop row when moving down, or those starting at the drop row when
        ' moving up.
        For j As Integer = 0 To i - 1
            If dropIndex > dragIndex Then
                PartsOrderList.Items(dropIndex - j - 1).Selected = True
            Else
                PartsOrderList.Items(dropIndex + j).Selected = True
            End If
        Next

        PartsOrderList.Invalidate()

        If MsgBox(msg, MsgBoxStyle.YesNo + MsgBoxStyle.Question, Text) = MsgBoxResult.Yes Then
            For Each item As ListViewItem In PartsOrderList.Items
                Dim info As PartsInfo = item.Tag
                ' Order is renumbered 1..n from row position for the listed parts only, so parts
                ' of other types keep their Order. Module parts then get their DRegisterInfo
                ' recomputed for the new order.
                info.Order = item.Index + 1
                If info.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                    info.DRegisterInfo = _ProgramData.ModuleDRegisterInfo(info)
                End If
                item.Text = info.Order.ToString()
            Next
            ' Owner must be a ModuleProgram, or this conversion fails.
            Dim ownerForm As ModuleProgram = Owner
            ownerForm.Program_Page.ProtAllParts()
            _IsEdited = True
        Else
            ' Answering No discards the on-screen move by rebuilding the list from the data, whose
            ' Order values were not touched.
            ListViewSet()
        End If
    End Sub

    Private Sub PartsOrderList_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles PartsOrderList.DragEnter
        ' Accepts whatever effect the source allows; ItemDrag only offers Move.
        e.Effect = e.AllowedEffect
    End Sub

    Private Sub PartsOrderList_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles PartsOrderList.DragLeave
        PartsOrderList.InsertionMark.Index = -1
    End Sub

    Private Sub PartsOrderList_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles PartsOrderList.DragOver
        ' マウスポインタの位置の座標を、ListViewのクライアント座標に変換
        Dim p As Point = PartsOrderList.PointToClient(New Point(e.X, e.Y))

        Dim targetItem As ListViewItem = PartsOrderList.GetItemAt(p.X, p.Y)
        If Not (targetItem Is Nothing) Then
            ' Scrolls the row under the pointer into view so that a long list can be scrolled
            ' during a drag.
            PartsOrderList.EnsureVisible(targetItem.Index)
        End If
    End Sub

    Private Sub PartsOrderList_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles PartsOrderList.ItemDrag
        ' ドラッグを開始
        PartsOrderList.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Yes tells the caller that at least one reorder was confirmed and the data changed; No means
    ''' nothing was written.
    ''' </summary>
    Private Sub OrderChange_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        If _IsEdited Then
            Me.DialogResult = Windows.Forms.DialogResult.Yes
        Else
            Me.DialogResult = Windows.Forms.DialogResult.No
        End If
    End Sub
End Class
