' Handles the edit, view and context menus of the module program window, and runs its periodic
' register monitoring. Edit commands go to the title text box while it is editable (TitleBAR not
' ReadOnly), and otherwise to the one Program_Page control, which is re-parented onto whichever
' page tab is selected and refilled on each page switch. Page deletion, reordering, sub-name edits
' and the ChangedPartsInfo event of Program_Page all end in _ChangedPartsInfo, which marks the
' program modified and pushes an undo snapshot. Monitoring is a chain: a mode 0 scaling read leads
' to a mode 1 page read, whose reply starts TimerSequence; each tick then sends a cycle read for
' the current page. Replies are matched to requests by the mode and page packed into SourceId_Kbn,
' and _CommRequestTime, _CancelCommRequest and CommCycleRecived are shared so that a new cycle
' read is sent only after the previous one has been answered.
Imports System.Text.RegularExpressions

Partial Public Class ModuleProgram
    Inherits System.Windows.Forms.Form

    'シーケンスページ顔ボタン＝＞ページ削除
    Private Sub Handler_DeletePage(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_DeletePage.Click, ShortCutMenu_Page_DeletePage.Click
        ' The selected page tab is focused first. A program keeps at least one page, so with a
        ' single page the command does nothing.
        Program_Pages.SelectedTab.Select()
        If _ProgramData.PageCount = 1 Then Exit Sub
        ' On SUB and SSUB sheets deletion is refused while PartsInfoList(True) holds any SUBOUT
        ' part; the message is shown and nothing is removed.
        If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB Or _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB Then
            Dim pInfo As PartsInfo
            For Each pInfo In _ProgramData.PartsInfoList(True)
                If pInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT Then
                    MsgBox(My.Resources.MSG_CANT_DELETE_SUBOUT_SHEET, MsgBoxStyle.Exclamation, Me.Text)
                    Exit Sub
                End If
            Next
        End If

        ' If the pending paste target is this very page (same sheet type, sheet number and page
        ' index), the clip is reset so that a later paste cannot point at the removed page.
        If _ProgramData.ClipPasteSheetType = _ProgramData.SheetType And _
            _ProgramData.ClipPasteSheetNO = _ProgramData.SheetNO And _
            _ProgramData.ClipPastePageIndex = Me.Program_Pages.SelectedIndex Then
            _ProgramData.ClipReset()
        End If
        ' PageSelectedIndex is set from the tab control before PageRemove and read back after it
        ' to choose which tab to show.
        _ProgramData.PageSelectedIndex = Me.Program_Pages.SelectedIndex
        _ProgramData.PageRemove()

        ' Clearing the selection makes ProgramPages_SelectedIndexChanged stop at its
        ' negative-index guard, so removing the tab does not reload parts. Restoring the index two
        ' lines below triggers the single reload.
        Program_Pages.SelectedIndex = -1
        Program_Pages.PageDelete()
        Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex
        Program_Page.Parent = Program_Pages.SelectedTab
        ' Marks the program modified and records the deletion as an undo step.
        Me._ChangedPartsInfo()
    End Sub

    Private Sub ProgramPages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program_Pages.SelectedIndexChanged
        ' Nothing is reloaded while the index is -1 (as during page deletion) or while
        ' _selectedIndexChangedPage is False.
        If Program_Pages.SelectedIndex < 0 Or Not _selectedIndexChangedPage Then
            Exit Sub
        End If
        '通信をキャンセル
        _CancelCommRequest = True

        ' Moving the next due time a minute ahead, together with _CancelCommRequest, keeps
        ' TimerSequence_Tick from sending a cycle read while the parts are rebuilt. Both are
        ' restored at the end of this method.
        _CommRequestTime = _CommRequestTime.AddMinutes(1)

        ' Layout is suspended from the outermost control inward and resumed in reverse order
        ' below, so the rebuild causes no intermediate layouts.
        Me.SuspendLayout()
        Program_Sheets.SuspendLayout()
        Program_Pages.SuspendLayout()
        Program_Page.Page_Panel1.SuspendLayout()
        Program_Page.Page_Panel2.SuspendLayout()

        Me.Cursor = Cursors.WaitCursor
        ' The same Program_Page control serves every page tab. It is detached while its parts are
        ' cleared and placed again, then attached to the newly selected tab.
        Program_Page.Parent = Nothing

        Program_Page.ClearParts()
        ' The data model is switched to the new page before the parts are placed and before the
        ' title is read.
        _ProgramData.PageSelectedIndex = Me.Program_Pages.SelectedIndex
        Program_Page.ProtAllParts()
        Me.TitleBAR.Text = _ProgramData.PageTitle
        _PageToolTipSet()

        Program_Page.Parent = Program_Pages.SelectedTab
        Me.Cursor = Cursors.Default

        Program_Page.Page_Panel2.ResumeLayout(False)
        Program_Page.Page_Panel1.ResumeLayout(False)
        Program_Pages.ResumeLayout(False)
        Program_Sheets.ResumeLayout(False)
        Me.ResumeLayout(False)

        '通信を有効にする
        _CancelCommRequest = False
        ' Resetting the due time to Now lets the next tick request the new page's values at once.
        _CommRequestTime = Now
    End Sub

    ''' <summary>
    ''' Called after page deletion, reordering and sub-name edits, and whenever Program_Page raises
    ''' ChangedPartsInfo. It marks the program modified, refreshes, and pushes the whole
    ''' _ProgramData onto _EditBuffer so each change becomes one undo step. The Undo/Redo menu items
    ''' and the ChangedUndoRedo listeners are then synced with the buffer.
    ''' </summary>
    Private Sub _ChangedPartsInfo() Handles Program_Page.ChangedPartsInfo
        Me.Modified = True
        Me.TotalRefresh()
        Me._EditBuffer.push(Me._ProgramData)
        MenuBAR_Edit_Undo.Enabled = _EditBuffer.CanUndo
        MenuBAR_Edit_Redo.Enabled = _EditBuffer.CanRedo
        RaiseEvent ChangedUndoRedo(_EditBuffer.CanUndo, _EditBuffer.CanRedo)
    End Sub
    Private Sub _PageConnectorClick(ByVal iPartsID As Integer) Handles Program_Page.PageConnectorClick
        Me.FocusParts(iPartsID)
    End Sub
    ''' <summary>
    ''' Jumps to a part by ID. It finds the sheet tab whose type and number match the part, selects
    ''' it, then the part's page, then focuses the part. An unknown ID does nothing.
    ''' </summary>
    Public Sub FocusParts(ByVal iPartsID As Integer)
        Dim pInfo As PartsInfo
        pInfo = _ProgramData.PartsInfoByID(iPartsID)
        Dim i As Integer
        Dim sheet As ProgramSheet
        If Not (pInfo Is Nothing) Then
            ' If no tab matches, the loop ends with i = TabCount and the check below skips the
            ' jump.
            For i = 0 To Program_Sheets.TabCount - 1
                sheet = Program_Sheets.TabPages.Item(i)
                If sheet.SheetType = pInfo.SheetType And sheet.SheetNo = pInfo.SheetNO Then
                    Exit For
                End If
            Next
            If i < Program_Sheets.TabCount Then
                ' PageIndex is applied after the sheet switch because it refers to a page of the
                ' part's own sheet.
                Program_Sheets.SelectedIndex = i
                Program_Pages.SelectedIndex = pInfo.PageIndex
                Program_Page.FocusParts(pInfo.PartsID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reordering is not offered in a monitor window. The dialog receives _ProgramData, and only a
    ''' Yes result is treated as a change and recorded for undo.
    ''' </summary>
    Private Sub ToolBAR_OrderChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_OrderChange.Click, ToolBAR_OrderChange.Click
        If Me.WindowType() = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            Exit Sub
        End If
        Dim fm As New OrderChange(_ProgramData)
        fm.Owner = Me
        If fm.ShowDialog() = DialogResult.Yes Then
            _ChangedPartsInfo()
        End If
        fm.Dispose()
    End Sub

    Private Sub ToolBAR_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBAR_Search.Click
        Me.ShowSearchwindow()
    End Sub

    ''' <summary>
    ''' Edit commands follow one rule: while TitleBAR is editable they act on the title text,
    ''' otherwise on the parts of Program_Page.
    ''' </summary>
    Private Sub MenuBAR_Edit_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_SelectAll.Click
        If Not TitleBAR.ReadOnly Then
            TitleBAR.SelectAll()
        Else
            Me.Program_Page.FocusAll()
        End If
    End Sub
    ''' <summary>
    ''' Puts the toolbar into comment mode. Program_Page raises AddCommentFine when done, which
    ''' returns the toolbar to edit mode whatever the result.
    ''' </summary>
    Private Sub ToolBAR_Comment_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBAR_Comment.Click
        If Me.WindowType() = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            Exit Sub
        End If
        Me.ToolBAR_Edit.Checked = False
        Me.ToolBAR_Comment.Checked = True
        Me.Program_Page.EditCommentAdd()
    End Sub
    Private Sub Program_Page_AddCommentFine(ByVal result As Boolean) Handles Program_Page.AddCommentFine
        Me.ToolBAR_Edit_Click(Me, EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Makes ToolBAR_Edit the only checked button. The exact type test skips separators and other
    ''' item kinds, and also any subclass of ToolStripButton.
    ''' </summary>
    Private Sub ToolBAR_Edit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBAR_Edit.Click
        Dim obj As Object
        For Each obj In Me.ToolBAR.Items
            If obj.GetType.Equals(GetType(System.Windows.Forms.ToolStripButton)) Then
                If obj Is ToolBAR_Edit Then
                    CType(obj, System.Windows.Forms.ToolStripButton).Checked = True
                Else
                    CType(obj, System.Windows.Forms.ToolStripButton).Checked = False
                End If
            End If
        Next

    End Sub

    Private Sub ToolBAR_Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBAR_Color.Click
        Me.Program_Page.EditFillColor()
    End Sub

    Private Sub MenuBAR_Edit_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Del.Click
        If Not TitleBAR.ReadOnly Then
            TitleBAR.SelectedText = ""
        Else
            Me.Program_Page.EditPartsDelete()
        End If
    End Sub

    Private Sub MenuBAR_Edit_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Find.Click
        Me.ShowSearchwindow()
    End Sub
    ''' <summary>
    ''' Keeps a single search window. It is created on first use with the host and the parameter
    ''' version, and afterwards only brought to the front.
    ''' </summary>
    Private Sub ShowSearchwindow()
        If IsNothing(_searchwindow) Then
            _searchwindow = New Search()
            _searchwindow.Owner = Me
            _searchwindow.Host = Me._Host
            _searchwindow.USE_PARA_VER = Me.MyOwner.PARA_VER
            _searchwindow.Show()
        Else
            _searchwindow.Activate()
        End If
    End Sub

    Private Sub MenuBAR_Edit_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Copy.Click
        If Not TitleBAR.ReadOnly Then
            TitleBAR.Copy()
        Else
            Me.Program_Page.EditCopy()
        End If
    End Sub

    Private Sub MenuBAR_Edit_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Cut.Click
        If Not TitleBAR.ReadOnly Then
            TitleBAR.Cut()
        Else
            Me.Program_Page.EditCut()
        End If
    End Sub

    Private Sub MenuBAR_Edit_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Paste.Click
        If Not TitleBAR.ReadOnly Then
            TitleBAR.Paste()
        Else
            Me.Program_Page.EditPaste()
        End If
    End Sub

    ''' <summary>
    ''' The title's undo is guarded by CanUndo; page undo goes through Edit_Undo.
    ''' </summary>
    Private Sub MenuBAR_Edit_Undo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Undo.Click
        If Not TitleBAR.ReadOnly Then
            If TitleBAR.CanUndo Then
                TitleBAR.Undo()
            End If
        Else
            Me.Edit_Undo()
        End If
    End Sub

    ''' <summary>
    ''' Redo has no title branch. The Edit menu disables it while the title is editable.
    ''' </summary>
    Private Sub MenuBAR_Edit_Redo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Redo.Click
        Me.Edit_Redo()
    End Sub


    Private Sub ToolBAR_Block_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBAR_Block.Click
        ShowControlBlockWindow()
    End Sub
    Private Sub MenuBAR_View_ControlBlockWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ControlBlockWindow.Click
        ShowControlBlockWindow()
    End Sub
    ''' <summary>
    ''' Renumbering applies only when exactly one part is focused in the focused panel and that part
    ''' is a module whose mark passes CheckSubProgram. Focused controls of the four listed types are
    ''' counted; other controls are ignored.
    ''' </summary>
    Private Sub MenuBAR_Edit_SUB_ModSheetNO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_SUB_ModSheetNO.Click, MenuBAR_Edit_SSUB_ModSheetNO.Click
        Dim pnl As ProgramPanel
        If Program_Page.Page_Panel1.ContainsFocus Then
            pnl = Program_Page.Page_Panel1
        ElseIf Program_Page.Page_Panel2.ContainsFocus Then
            pnl = Program_Page.Page_Panel2
        Else
            Exit Sub
        End If
        Dim selectedCount As Integer = 0
        Dim selectedCompo As YSModule.YSModule = Nothing
        For Each ctrl As Control In pnl.Controls
            If ctrl.GetType.Equals(GetType(YSInput.YSInput)) Then
                If CType(ctrl, YSInput.YSInput).Focused Then
                    selectedCount += 1
                End If
            ElseIf ctrl.GetType.Equals(GetType(BrisaFen.BrisaFen)) Then
                If CType(ctrl, BrisaFen.BrisaFen).Focused Then
                    selectedCount += 1
                End If
            ElseIf ctrl.GetType.Equals(GetType(YSModule.YSModule)) Then
                If CType(ctrl, YSModule.YSModule).Focused Then
                    selectedCount += 1
                    selectedCompo = CType(ctrl, YSModule.YSModule)
                End If
            ElseIf ctrl.GetType.Equals(GetType(YSOutput.YSOutput)) Then
                If CType(ctrl, YSOutput.YSOutput).Focused Then
                    selectedCount += 1
                End If
            End If
        Next
        ' selectedCompo is set only for modules, so with a count of 1 it is the sole focused part.
        ' Example: one module plus one input gives a count of 2, and nothing happens.
        If selectedCount = 1 And Not selectedCompo Is Nothing Then
            If ProgramData.CheckSubProgram(selectedCompo.ModuleInfo.sModuleMark).Success Then
                'サブプログラムの箇所を選択していして、少なくともサブプログラムのモジュールを1つ選択してれば、
                'プログラム番号を変更する
                Program_Page.EditChangeProgramNO(selectedCompo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits the sub names of SUB sheets (numbers 1 to 200) or SSUB sheets (201 to 256) through
    ''' SelectSubprogram. The dialog is filled with the names of existing sheets. Afterwards each
    ''' number in the range is compared: a changed name on an existing sheet renames it in the data
    ''' and on its tab, and a non-empty name on a missing number creates that sheet through
    ''' _AddingSheet.
    ''' </summary>
    Private Sub _SetSubName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_SUB_SetSubName.Click, MenuBAR_Edit_SSUB_SetSubName.Click
        Dim sheetType As YSSAddin.ITELDATOR.TypeSheet
        Dim strMode As SelectSubprogram.TypeMode
        Dim fm As SelectSubprogram
        Dim iStart As Integer, iEnd As Integer

        If sender Is MenuBAR_Edit_SUB_SetSubName Then
            sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB
            iStart = 1
            iEnd = 200
            If sender Is MenuBAR_Edit_SUB_SetSubName Then
                strMode = SelectSubprogram.TypeMode.SUBSetSubName
            Else
                strMode = SelectSubprogram.TypeMode.SUBModSheetNO
            End If
        ElseIf sender Is MenuBAR_Edit_SSUB_SetSubName Then
            sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
            iStart = 201
            iEnd = 256
            If sender Is MenuBAR_Edit_SSUB_SetSubName Then
                strMode = SelectSubprogram.TypeMode.SSUBSetSubName
            Else
                strMode = SelectSubprogram.TypeMode.SSUBModSheetNO
            End If
        Else
            Return
        End If

        fm = New SelectSubprogram(strMode, iStart, iEnd)
        Dim i As Integer
        Dim j As Integer
        Dim strSubName As String
        Dim sheet As ProgramSheet
        ' Only numbers with an existing sheet are passed to the dialog, each flagged True with its
        ' current name.
        For i = iStart To iEnd
            If _ProgramData.SheetExists(sheetType, i) Then
                strSubName = _ProgramData.SheetSubName(sheetType, i)
                fm.SetSheetInfo(i, True, strSubName)
            End If
        Next
        ' The dialog result is not read. Names are taken back from fm however the dialog closed.
        fm.ShowDialog()

        Dim changed As Boolean = False
        For j = iStart To iEnd
            strSubName = fm(j)
            If _ProgramData.SheetExists(sheetType, j) Then
                ' Clearing the name of an existing sheet stores the empty name; it does not delete
                ' the sheet.
                If String.Equals(strSubName, _ProgramData.SheetSubName(sheetType, j)) = False Then
                    _ProgramData.SheetSubName(sheetType, j) = strSubName
                    ' Program_Sheets(sheetType, j) can return Nothing. The data is renamed even
                    ' then.
                    sheet = Program_Sheets(sheetType, j)
                    If Not sheet Is Nothing Then
                        sheet.SheetSubName = strSubName
                    End If
                    changed = True
                End If
            Else
                ' Example: for SSUB, if sheet 205 does not exist and MIX was entered for it,
                ' _AddingSheet(True, TypeSSUB, 205, "MIX") adds it.
                If Not String.IsNullOrEmpty(strSubName) Then
                    _AddingSheet(True, sheetType, j, strSubName)
                    changed = True
                End If
            End If
        Next
        fm.Dispose()

        ' Parts are placed again once, after all renames and additions, and the whole batch
        ' becomes one undo step.
        If changed Then
            Program_Page.ProtAllParts()
            _ChangedPartsInfo()
        End If

    End Sub

    Private Sub ShowControlBlockWindow()
        MyOwner.ShowControlBlockWindow()
    End Sub

    Private Sub MenuBAR_View_ControlFunc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ControlFunc.Click
        MyOwner.ShowControlerModeWindow(True)
    End Sub

    Private Sub NewProgramToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewProgramToolStripMenuItem.Click
        MyOwner.NewProgram()
    End Sub

    Private Sub MenuBAR_View_FileWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_View_FileWindow.Click
        ' Each View toggle passes the item's Checked state to the host, which controls the
        ' sub-windows and bars.
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow) = MenuBAR_View_FileWindow.Checked
    End Sub
    Private Sub MenuBAR_View_PartsWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_View_PartsWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.PartsWindow) = MenuBAR_View_PartsWindow.Checked
    End Sub
    Private Sub MenuBAR_View_ModuleWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ModuleWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow) = MenuBAR_View_ModuleWindow.Checked
    End Sub
    Private Sub MenuBAR_View_RegisterWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_View_RegisterWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow) = MenuBAR_View_RegisterWindow.Checked
    End Sub
    Private Sub MenuBAR_View_ToolBar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ToolBar.Click
        MyOwner.Host.ToolBar_Visible = MenuBAR_View_ToolBar.Checked
    End Sub
    Private Sub MenuBAR_View_StatusBar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_View_StatusBar.Click
        MyOwner.Host.StatusBar_Visible = MenuBAR_View_StatusBar.Checked
    End Sub
    ''' <summary>
    ''' Sets item enablement just before the Edit menu opens. In a monitor window the items are left
    ''' as they are.
    ''' </summary>
    Private Sub MenuBAR_Edit_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit.DropDownOpening
        If Me.WindowType() = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            Exit Sub
        End If
        ' In title editing, Cut, Copy and Delete follow the text selection, Paste needs text on
        ' the clipboard, and Redo is unavailable.
        If Not TitleBAR.ReadOnly Then
            MenuBAR_Edit_Undo.Enabled = TitleBAR.CanUndo
            MenuBAR_Edit_Redo.Enabled = False
            MenuBAR_Edit_Cut.Enabled = TitleBAR.SelectionLength > 0
            MenuBAR_Edit_Copy.Enabled = TitleBAR.SelectionLength > 0
            MenuBAR_Edit_Paste.Enabled = Clipboard.GetDataObject.GetDataPresent(DataFormats.Text)
            MenuBAR_Edit_Del.Enabled = TitleBAR.SelectionLength > 0
        Else
            MenuBAR_Edit_Undo.Enabled = Program_Page.Edit_Undo_Enabled
            MenuBAR_Edit_Redo.Enabled = Program_Page.Edit_Redo_Enabled
            MenuBAR_Edit_Cut.Enabled = Program_Page.Edit_Cut_Enabled
            MenuBAR_Edit_Copy.Enabled = Program_Page.Edit_Copy_Enabled
            MenuBAR_Edit_Paste.Enabled = Program_Page.Edit_Paste_Enabled
            MenuBAR_Edit_Del.Enabled = Program_Page.Edit_Delete_Enabled
        End If
        ' Only CSCPR sheets 1 and 2 and SIMPR sheet 1 are checked, so each add item is disabled
        ' once those sheets exist.
        If _ProgramData.SheetExists(YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR, 1) And _
            _ProgramData.SheetExists(YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR, 2) Then
            MenuBAR_Edit_AddSheet_CSCPR.Enabled = False
        Else
            MenuBAR_Edit_AddSheet_CSCPR.Enabled = True
        End If
        If _ProgramData.SheetExists(YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR, 1) Then
            MenuBAR_Edit_AddSheet_SIMPR.Enabled = False
        Else
            MenuBAR_Edit_AddSheet_SIMPR.Enabled = True
        End If
        ' A program keeps at least one page, and a sheet can be deleted only when the current
        ' SheetType is not None.
        If _ProgramData.PageCount = 1 Then
            MenuBAR_Edit_DeletePage.Enabled = False
        Else
            MenuBAR_Edit_DeletePage.Enabled = True
        End If
        If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.None Then
            MenuBAR_Edit_DeleteSheet.Enabled = False
        Else
            MenuBAR_Edit_DeleteSheet.Enabled = True
        End If
        ' Both renumber items start disabled, and at most one is enabled. With exactly one focused
        ' module whose mark passes CheckSubProgram, a SheetType group equal to "SUB" enables the
        ' SUB item and any other value enables the SSUB item. The scan repeats the one in
        ' MenuBAR_Edit_SUB_ModSheetNO_Click, so the item is enabled when a click on it would act.
        MenuBAR_Edit_SUB_ModSheetNO.Enabled = False
        MenuBAR_Edit_SSUB_ModSheetNO.Enabled = False
        Dim pnl As ProgramPanel = Nothing
        If Program_Page.Page_Panel1.ContainsFocus Then
            pnl = Program_Page.Page_Panel1
        ElseIf Program_Page.Page_Panel2.ContainsFocus Then
            pnl = Program_Page.Page_Panel2
        End If
        If Not pnl Is Nothing Then
            Dim selectedCount As Integer = 0
            Dim selectedCompo As YSModule.YSModule = Nothing
            For Each ctrl As Control In pnl.Controls
                If ctrl.GetType.Equals(GetType(YSInput.YSInput)) Then
                    If CType(ctrl, YSInput.YSInput).Focused Then
                        selectedCount += 1
                    End If
                ElseIf ctrl.GetType.Equals(GetType(BrisaFen.BrisaFen)) Then
                    If CType(ctrl, BrisaFen.BrisaFen).Focused Then
                        selectedCount += 1
                    End If
                ElseIf ctrl.GetType.Equals(GetType(YSModule.YSModule)) Then
                    If CType(ctrl, YSModule.YSModule).Focused Then
                        selectedCount += 1
                        selectedCompo = CType(ctrl, YSModule.YSModule)
                    End If
                ElseIf ctrl.GetType.Equals(GetType(YSOutput.YSOutput)) Then
                    If CType(ctrl, YSOutput.YSOutput).Focused Then
                        selectedCount += 1
                    End If
                End If
            Next
            If selectedCount = 1 And Not selectedCompo Is Nothing Then
                Dim matchNO As Match = ProgramData.CheckSubProgram(selectedCompo.ModuleInfo.sModuleMark)
                If matchNO.Success Then
                    If matchNO.Groups.Item("SheetType").Value.Equals("SUB") Then
                        MenuBAR_Edit_SUB_ModSheetNO.Enabled = True
                    Else
                        MenuBAR_Edit_SSUB_ModSheetNO.Enabled = True
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Context menus are cancelled entirely in a monitor window. The add and delete rules match the
    ''' Edit menu, and the selected sheet tab is focused first.
    ''' </summary>
    Private Sub ShortCutMenu_Sheet_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ShortCutMenu_Sheet.Opening
        If Me.WindowType() = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            e.Cancel = True
        Else
            Program_Sheets.SelectedTab.Select()

            If _ProgramData.SheetExists(YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR, 1) And _
                _ProgramData.SheetExists(YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR, 2) Then
                ShortCutMenu_Sheet_AddSheet_CSCPR.Enabled = False
            Else
                ShortCutMenu_Sheet_AddSheet_CSCPR.Enabled = True
            End If
            If _ProgramData.SheetExists(YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR, 1) Then
                ShortCutMenu_Sheet_AddSheet_SIMPR.Enabled = False
            Else
                ShortCutMenu_Sheet_AddSheet_SIMPR.Enabled = True
            End If

            If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.None Then
                ShortCutMenu_Sheet_DeleteSheet.Enabled = False
            Else
                ShortCutMenu_Sheet_DeleteSheet.Enabled = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' In a monitor window the page menu is cancelled; otherwise Delete Page is disabled only when
    ''' a single page is left.
    ''' </summary>
    Private Sub ShortCutMenu_Page_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ShortCutMenu_Page.Opening
        If Me.WindowType() = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            e.Cancel = True
        ElseIf _ProgramData.PageCount = 1 Then
            ShortCutMenu_Page_DeletePage.Enabled = False
        Else
            ShortCutMenu_Page_DeletePage.Enabled = True
        End If

    End Sub

    ''' <summary>
    ''' The title menu opens only while the title is editable. Its items follow the same rules as
    ''' the Edit menu in title mode.
    ''' </summary>
    Private Sub ShortCutMenu_Title_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ShortCutMenu_Title.Opening
        If TitleBAR.ReadOnly Then
            e.Cancel = True
            Exit Sub
        End If
        ShortCutMenu_TitleUndo.Enabled = TitleBAR.CanUndo
        ShortCutMenu_TitleCut.Enabled = TitleBAR.SelectionLength > 0
        ShortCutMenu_TitleCopy.Enabled = TitleBAR.SelectionLength > 0
        ShortCutMenu_TitlePaste.Enabled = Clipboard.GetDataObject.GetDataPresent(DataFormats.Text)
        ShortCutMenu_TitleDelete.Enabled = TitleBAR.SelectionLength > 0
    End Sub
    Private Sub ShortCutMenu_TitleCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitleCopy.Click
        TitleBAR.Copy()
    End Sub

    Private Sub ShortCutMenu_TitleCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitleCut.Click
        TitleBAR.Cut()
    End Sub

    Private Sub ShortCutMenu_TitleDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitleDelete.Click
        TitleBAR.SelectedText = ""
    End Sub

    Private Sub ShortCutMenu_TitlePaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitlePaste.Click
        TitleBAR.Paste()
    End Sub

    Private Sub ShortCutMenu_TitleUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitleUndo.Click
        If TitleBAR.CanUndo Then
            TitleBAR.Undo()
        End If
    End Sub

    ''' <summary>
    ''' If the module's mark names a sub program, the SUB or SSUB sheet whose number is in group
    ''' SheetNO is selected, and its first page is shown when SelectSheet reports success. Otherwise
    ''' a mark that maps to a control function opens the control block window.
    ''' </summary>
    Private Sub Program_Page_YSModuleJumpClick(ByVal sender As YSModule.YSModule) Handles Program_Page.YSModuleJumpClick
        Dim mchSubProgNO As Text.RegularExpressions.Match
        mchSubProgNO = ProgramData.CheckSubProgram(sender.ModuleInfo.sModuleMark)
        If mchSubProgNO.Success Then
            Dim bSelSheet As Boolean = False
            If mchSubProgNO.Groups.Item("SheetType").Value.Equals("SUB") Then
                bSelSheet = Program_Sheets.SelectSheet(YSSAddin.ITELDATOR.TypeSheet.TypeSUB, CInt(mchSubProgNO.Groups.Item("SheetNO").Value))
            Else
                bSelSheet = Program_Sheets.SelectSheet(YSSAddin.ITELDATOR.TypeSheet.TypeSSUB, CInt(mchSubProgNO.Groups.Item("SheetNO").Value))
            End If
            If bSelSheet Then
                Program_Pages.SelectedIndex = 0
            End If
        Else
            Dim eKinou As YSSAddin.IYSS_Host.ControlFunction = ProgramData.CheckControlBlock(sender.ModuleInfo.sModuleMark)
            If eKinou <> YSSAddin.IYSS_Host.ControlFunction.NoUseControl Then
                _MyOwner.ShowControlBlockWindow()
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right-click selects the sheet tab under the pointer, so the context menu that follows acts
    ''' on that sheet. The index is assigned only when it differs.
    ''' </summary>
    Private Sub Program_Sheets_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Program_Sheets.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim i As Integer
            For i = 0 To Program_Sheets.TabCount - 1
                If Program_Sheets.GetTabRect(i).Contains(e.Location) Then
                    If Not Program_Sheets.SelectedIndex = i Then
                        Program_Sheets.SelectedIndex = i
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' As with sheet tabs, a right-click selects the page tab under the pointer before the page
    ''' context menu opens.
    ''' </summary>
    Private Sub Program_Pages_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Program_Pages.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim i As Integer
            For i = 0 To Program_Pages.TabCount - 1
                If Program_Pages.GetTabRect(i).Contains(e.Location) Then
                    If Not Program_Pages.SelectedIndex = i Then
                        Program_Pages.SelectedIndex = i
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

#Region "通信："
    Public Property InitCtrlStatus() As TypeCtrlStatus
        Get
            Return _CtrlStatus
        End Get
        Set(ByVal Value As TypeCtrlStatus)
            _CtrlStatus = Value
        End Set
    End Property

    ''' <summary>
    ''' Sends the periodic read. Nothing happens until _CommRequestTime is reached. If the previous
    ''' cycle reply has not arrived by then, the delay icon is shown instead and the due time stays,
    ''' so the next tick checks again.
    ''' </summary>
    Private Sub TimerSequence_Tick(sender As Object, e As EventArgs) Handles TimerSequence.Tick
        If _CommRequestTime <= Now Then
            If CommCycleRecived Then
                ' タイミングを1回毎に設定

                _CommRequestTime = _CommRequestTime.AddMilliseconds(_intCycleSecond)
                If _CommType(CommTypesCycle).AdrList.Length = 0 Then
                    Exit Sub
                End If

                If _ActivateWindow = False Then
                    Exit Sub
                End If
                '通信ウィンドウがアクティブな場合　通信要求を行わない
                If _Activate_CommunicationForm = True Then
                    Exit Sub
                End If
                '通信キャンセル　ページの切り替え時通信をキャンセルする
                If _CancelCommRequest = True Then
                    Exit Sub
                End If
                '通信された
                CommCycleRecived = False
                ' The current sheet and page choose the address list at CommTypesCycle + iPage.
                ' CreateHexNum packs the mode and page into SourceId_Kbn, and ReadHexNum unpacks
                ' them when the reply comes back.
                Dim iPage As Integer = GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex)
                Dim iHexNum As Integer = CreateHexNum(CommTypesCycle, iPage)
                RequestCommand(CommTypesCycle + iPage, iHexNum)
            Else
                MyOwner.Host.SetCommStatusICON(StatusBAR_Comm, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_Delay)
            End If
        End If
    End Sub
    ''' <summary>
    ''' CommRequest is a field reused by every call. A write or a read lists every address.
    ''' </summary>
    Private Sub RequestCommand(ByVal CommMode As ModuleProgram.CommTypes, Optional ByVal Source_IDKbn As Integer = 0, Optional ByVal byteData() As Byte = Nothing)

        ' CommMode indexes _CommType, and that entry's Type alone picks write or read. Register
        ' numbers are copied from its AdrList in order, and an empty list gives zero-length
        ' arrays.
        Dim tmpCommType As ModuleProgram.CommType = _CommType(CommMode)

        CommRequest.SourceId = 5 'ModuleWin.EventModuleAdrWin.ValueType.VT_HOST_PROG
        CommRequest.SourceId_Kbn = Source_IDKbn
        Select Case tmpCommType.Type
            Case CommTypesWrite
                CommRequest.FuncCode = &H67
                CommRequest.uDRWrite.lDataCnt = tmpCommType.AdrList.Length
                ReDim CommRequest.uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                For i As Integer = 0 To tmpCommType.AdrList.Length - 1
                    CommRequest.uDRWrite.lDRNo(i) = tmpCommType.AdrList(i).DRegNum
                Next
                ' The write branch leaves TimeOutVal and CommSet untouched, so they keep the
                ' values from the last read sent through the shared CommRequest.
                CommRequest.uDRWrite.byteDRData = byteData
            Case Else
                CommRequest.FuncCode = &H66
                CommRequest.uDRRead.lDataCnt = tmpCommType.AdrList.Length
                ReDim CommRequest.uDRRead.lDRNo(CommRequest.uDRRead.lDataCnt - 1)
                Dim i As Integer
                For i = 0 To tmpCommType.AdrList.Length - 1
                    CommRequest.uDRRead.lDRNo(i) = tmpCommType.AdrList(i).DRegNum
                Next
                CommRequest.TimeOutVal = YSSAddin.IYSS_Host.uCommRequest.COMM_DEFAULT_TIMEOUT

                CommRequest.CommSet = CommSet

        End Select
        MyOwner.CommRequested(CommRequest)
    End Sub
    ''' <summary>
    ''' Handles every reply. SourceId_Kbn is unpacked into mode and page. Mode 0 replies go to
    ''' Recived_GetDP, and a CommTypesWrite reply triggers a CommTypesReRead of the same page. Other
    ''' modes are page reads whose address list sits at index mode + page.
    ''' </summary>
    Public Sub ModuleMonitorForm_CommReturn(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        'フォームが閉じるのを防ぐ
        If mblnFormClosing Then
            Exit Sub
        End If

        'YSSHost.TypeErrCd.ERR_NONE:通信成功の場合
        '通信エラーの場合
        If CommReceive.Errcd <> YSSAddin.IYSS_Host.RSSEQ_ERR.ERR_NOTHING Then
            ' While the timer has not been started, during the initial reads, an error closes the
            ' form. Once cycling has started, the error is absorbed and the next tick may retry at
            ' once.
            If Not TimerSequence.Enabled Then
                MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)
                Me.Close()
                Exit Sub
            End If
            If Not IsNothing(DataSetW) Then
                DataSetW.UpBtnEnabled = True
            End If

            _CommRequestTime = Now

            '再要求を許可
            CommCycleRecived = True

            Exit Sub
        End If

        '再要求を許可
        CommCycleRecived = True

        '通信確立のアイコンを表示
        MyOwner.Host.SetCommStatusICON(StatusBAR_Comm, YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON)

        Dim iCommMode As Integer
        Dim iPage As Integer
        ReadHexNum(CommReceive.SourceId_Kbn, iCommMode, iPage)

        If iCommMode = 0 Then
            Recived_GetDP(CommReceive)
        ElseIf iCommMode = CommTypesWrite Then

            DataSetW.UpBtnEnabled = True
            ' Replies for a page that is no longer shown are dropped.
            If iPage <> GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex) Then
                Exit Sub

            End If
            '通信成功の場合
            Dim RecivedPage As Integer = GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex)
            Dim iHexNum As Integer = CreateHexNum(CommTypesReRead, RecivedPage)
            RequestCommand(CommTypesReRead, iHexNum)

        ElseIf iCommMode = CommTypesReRead Then
            If Not iPage = GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex) Then
                Exit Sub
            End If
            ' ExchangeRecieveData converts the raw bytes into the address entries, and
            ' SetMonitorValue then shows them; True marks the re-read after a write.
            MyOwner.Host.ExchangeRecieveData(_CommType(iCommMode).AdrList, CommReceive.byteRecvData)
            'アナログモニタを表示
            SetMonitorValue(_CommType(iCommMode).AdrList, iPage, True)
        Else
            If Not iPage = GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex) Then
                '何もしていない
            Else
                MyOwner.Host.ExchangeRecieveData(_CommType(iCommMode + iPage).AdrList, CommReceive.byteRecvData)
                'アナログモニタを表示
                SetMonitorValue(_CommType(iCommMode + iPage).AdrList, iPage, False)
            End If
            ' A mode 1 reply answers the first page read requested by Recived_GetDP. It starts the
            ' cycle timer, and from then on TimerSequence_Tick drives the reads.
            If iCommMode = 1 Then
                CommCycleRecived = True

                _CommRequestTime = Now

                'サイクル通信
                TimerSequence.Enabled = True
                TimerSequence.Start()
            ElseIf iCommMode = CommTypesCycle Then
                CommCycleRecived = True
            ElseIf iCommMode = CommTypesReRead Then

            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores the scaling data of the display points, applies scaling to every address, then starts
    ''' the first page read.
    ''' </summary>
    Private Sub Recived_GetDP(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive)
        MyOwner.Host.ExchangeRecieveData(_CommType(CommReceive.SourceId_Kbn).AdrList, CommReceive.byteRecvData)

        Dim i As Integer
        Dim j As Integer
        Dim n As Integer = 0

        ' _CommType(0).AdrList holds three entries per DP_List item, in the order DP number,
        ' scaling high, scaling low. Example: item 1 uses entries 3, 4 and 5. Each scaling value
        ' comes from fData or nData according to IsFloat. The list must have at least 3 ×
        ' DP_List.Length entries.
        For i = 0 To DP_List.Length - 1
            DP_List(i).DPNum = _CommType(0).AdrList(n).nData

            If Not _CommType(0).AdrList((n + 1)).IsFloat Then
                DP_List(i).ScalingHi.Value = _CommType(0).AdrList((n + 1)).nData
            Else
                DP_List(i).ScalingHi.Value = _CommType(0).AdrList((n + 1)).fData
            End If

            If Not _CommType(0).AdrList((n + 2)).IsFloat Then
                DP_List(i).ScalingLo.Value = _CommType(0).AdrList((n + 2)).nData
            Else
                DP_List(i).ScalingLo.Value = _CommType(0).AdrList((n + 2)).fData
            End If
            n = n + 3
        Next

        ' After DP_List is filled, each address of each comm type gets its scaling type from the
        ' host for its PNo and parameter version. Its high, low and decimal place come from its
        ' TE_PARA_DP.
        For i = 0 To UBound(_CommType)
            For j = 0 To UBound(_CommType(i).AdrList)
                With _CommType(i).AdrList(j)
                    .ScalingType = MyOwner.Host.GetScaling(.PNo, MyOwner.PARA_VER)
                    .ScalingHi = GetScalingHiValue(.TE_PARA_DP)
                    .ScalingLo = GetScalingLoValue(.TE_PARA_DP)
                    .DP = GetDPPlace(.TE_PARA_DP)
                End With
            Next
        Next
        ' Requests mode 1 for the current page; its reply starts TimerSequence.
        Dim iPage As Integer = GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex)
        Dim iHexNum As Integer = CreateHexNum(1, iPage)

        RequestCommand(1 + iPage, iHexNum)
    End Sub


#End Region


End Class
