' Builds and runs a window that either edits a program of sheets and pages or, in monitor mode,
' shows it read-only while preparing key names, communication entries and a first DP request.
' ProgramData holds the sheets, pages and current selection. A sheet tab strip contains a page tab
' strip, which contains one page view, and both inner controls are re-parented into whichever tab
' is selected. Sheet and page edits change ProgramData first and then rebuild the tab strips from
' it. Two flags make the tab SelectedIndexChanged handling skip changes made in code. The title
' box, zoom controls and split menu each keep their own UI state in step with the page view.
Partial Public Class ModuleProgram

    Inherits Form

#Region "フィールド"


    ''' <summary>
    ''' Undo/redo history: DispModule pushes the freshly loaded ProgramData, and the Undo/Redo menu
    ''' items are enabled from CanUndo/CanRedo.
    ''' </summary>
    Private _EditBuffer As New EditHistory
    ''' <summary>
    ''' While False, page-tab selection changes made in code are skipped; code that rebuilds page
    ''' tabs sets it False first and back to True afterwards.
    ''' </summary>
    Private _selectedIndexChangedPage As Boolean = True
    ''' <summary>
    ''' Same guard for sheet tabs: ProgramSheets_SelectedIndexChanged exits while this is False, so
    ''' SheetTabSet and SelectSheet can run without re-selecting sheets.
    ''' </summary>
    Private _selectedIndexChangedSheet As Boolean = True
    ''' <summary>
    ''' Zoom percent in effect; Zooming returns early when asked for this value, which also ends the
    ''' re-entry caused when Zooming itself sets ToolBAR_Zoom.SelectedIndex.
    ''' </summary>
    Private _Zooming As Integer = 100
    Private _LDMAX As Integer = 0
    ''' <summary>
    ''' Monitor cycle in milliseconds; OnLoad divides it by 1000 for the status text, so the default
    ''' shows as 1 second.
    ''' </summary>
    Private _intCycleSecond As Integer = 1000

#End Region

#Region "コンストラクタ"

    ''' <summary>
    ''' InitializeComponent must run first because the lines after it use designer controls.
    ''' MaxComment is handed to ProgramData as PartsInfoCommentMax, and WindowType decides between
    ''' the editing and the read-only monitor setup.
    ''' </summary>
    Public Sub New(ByVal WindowType As YSSAddin.ITELDATOR.ModuleWindowType, ByVal moduleWindowForm As ModuleWindowForm, ByVal host As YSSAddin.IYSS_Host, ByVal MaxComment As Integer)



        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。

        Me.WindowType = WindowType
        _Host = host

        ' ProgramData is created here so it exists before OnLoad calls DispModule, which reads and
        ' selects its sheets.
        _ProgramData = New ProgramData(_Host, False)
        _ProgramData.PartsInfoCommentMax = MaxComment

        MenuBAR_Windows_SplitNone.Checked = True
        ' This raises SelectedIndexChanged, but Zooming returns at once because Program_Page is
        ' not built until DispModule, so item 0 is only displayed here, not applied.
        ToolBAR_Zoom.SelectedIndex = 0

        MsgToolStripStatusLabel.Image = My.Resources.ICON_WarningHS

        ' In monitor mode every edit command below is disabled, so the menus offer nothing that
        ' changes the program.
        If Me.WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            NewProgramToolStripMenuItem.Enabled = False
            MenuBAR_Edit_AddPage.Enabled = False
            MenuBAR_Edit_AddSheet.Enabled = False
            MenuBAR_Edit_Copy.Enabled = False
            MenuBAR_Edit_Cut.Enabled = False
            MenuBAR_Edit_Del.Enabled = False
            MenuBAR_Edit_DeletePage.Enabled = False
            MenuBAR_Edit_DeleteSheet.Enabled = False
            MenuBAR_Edit_InsPage.Enabled = False
            MenuBAR_Edit_OrderChange.Enabled = False
            MenuBAR_Edit_Paste.Enabled = False
            MenuBAR_Edit_Redo.Enabled = False
            MenuBAR_Edit_SSUB_ModSheetNO.Enabled = False
            MenuBAR_Edit_SSUB_SetSubName.Enabled = False
            MenuBAR_Edit_SUB_ModSheetNO.Enabled = False
            MenuBAR_Edit_SUB_SetSubName.Enabled = False
            MenuBAR_Edit_Undo.Enabled = False
            MenuBAR_Edit_SelectAll.Enabled = False
        End If
    End Sub


#End Region

#Region "Form イベントハンドラ"

    ''' <summary>フォームロード時のイベント処理関数</summary>
    ''' <param name="e">イベント発生オブジェクト</param>
    ''' <remarks></remarks>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' The base call raises Load before the window contents are built.
        MyBase.OnLoad(e)

        ' The wait cursor covers DispModule and the monitor-mode host queries; it is reset once
        ' both are done.
        Me.Cursor = Cursors.WaitCursor
        DispModule()

        If _WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then

            StatusBAR_CommentLabel.Visible = False
            StatusBAR_ProgressBarPerformance.Visible = False
            StatusBAR_PerformanceLabel.Visible = True
            StatusBAR_PerformanceMaxLabel.Visible = True
            StatusBar_Cycle.Visible = True
            StatusBAR_Comm.Visible = True
            StatusBAR_ModuleLabel.Visible = False

            Dim SheetInfos As YSSAddin.ITELDATOR.SheetInfo() = Me.SheetInfos
            Dim PartsInfos As YSSAddin.ITELDATOR.PartsInfo() = Me.PartsInfos

            Me.Text = My.Resources.ModuleProgramText ' "プログラム確認・モニタリング"
            ' With the default 1000 ms this yields CYCLE_CNT & "1" & SECOND.
            StatusBar_Cycle.Text = My.Resources.CYCLE_CNT _
                                        & (_intCycleSecond / 1000).ToString _
                                        & My.Resources.SECOND

            ' The sequence timer gets a 50 ms interval but is left stopped here.
            TimerSequence.Interval = 50
            TimerSequence.Stop()

            'リアルタイム変化点ソース
            DP_List = MyOwner.Host.GetDpSourceInfo(MyOwner.PARA_VER)

            'キービルドを実施
            Dim tmpKeyNamesList As Hashtable = Nothing
            ' Key names are requested only when parts exist; with none, getRegKeyNames receives
            ' Nothing for the key table.
            If PartsInfos.Length <> 0 Then
                tmpKeyNamesList = MyOwner.Host.GetModuleKeyName(PartsInfos, Nothing)
            End If
            RegKeyNames = getRegKeyNames(tmpKeyNamesList, SheetInfos, PartsInfos)

            ' RegKeyNamesが0件の可能性もある

            ' ------------------------------------------------------------------------------
            'CommType作成、通信アドレス設定
            ' ------------------------------------------------------------------------------
            CreateCommList()

            Dim i As Integer
            ' The loop ends two short of UBound, so the last two communication entries get no
            ' SetCommAdress; with UBound 5 it covers indices 0 to 3.
            For i = 0 To UBound(_CommType) - 2
                SetCommAdress(_CommType(i))
            Next


            'DP問い合わせ
            RequestCommand(CommTypes.GetDPData, 0, Nothing)

        End If

        Me.Cursor = Cursors.Default

        ' The window type is tested again after the cursor reset; in monitor mode ThisFormTitle
        ' captures Me.Text as set earlier in this method.
        If WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            '名称変更の可能性があるため、設定するごとにThisPrjNameを作成する（TitleはThisPrjName＋適当な文字列を連結）
            ThisFormTitle = Me.Text

            'ボタン設定
            ShowInsideValueToolStripMenuItem.Checked = MyOwner.MonitorvalueType
            ' Applies the owner's stored value-display mode so the view matches the menu check
            ' just set.
            ShowValueMode(ShowInsideValueToolStripMenuItem.Checked)
        Else
            ' In the editing window the Monitor menu is hidden.
            MonitorMToolStripMenuItem.Visible = False
            ' Hides the host's Monitor menu as the hidden Replace item does; Mono cannot undo the merge of a hidden item.
            MonitorMToolStripMenuItem.MergeAction = MergeAction.Remove
        End If

    End Sub

#End Region

#Region "外部プロシージャ \*\*\*\*\*"
    ''' <summary>
    ''' Converts a sheet index and a page index into one running index by adding the Title length of
    ''' every sheet before SheetIdx; with lengths 3 and 2 ahead of it, SheetIdx 2 and PageIdx 1 give
    ''' 3 + 2 + 1 = 6.
    ''' </summary>
    Private Function GetPageIdx(ByVal SheetIdx As Integer, ByVal PageIdx As Integer) As Integer
        GetPageIdx = 0

        For sI As Integer = 0 To SheetIdx - 1
            GetPageIdx += SheetInfos(sI).Title.Length
        Next

        GetPageIdx += PageIdx

    End Function

    ''' <summary>
    ''' Linear search returning the first entry whose PartsID equals ID; when no entry matches, the
    ''' loop ends and the function returns its default, Nothing.
    ''' </summary>
    Private Function GetPartsInfo(ByVal PartsInfos As YSSAddin.ITELDATOR.PartsInfo(), ByVal ID As Integer) As YSSAddin.ITELDATOR.PartsInfo

        For i As Integer = 0 To PartsInfos.Length - 1
            If PartsInfos(i).PartsID = ID Then
                Return PartsInfos(i)
            End If

        Next
    End Function

#End Region

#Region "フォーム画面を作成"

    ''' <summary>
    ''' Creates the sheet tabs, page tabs and page view, then refreshes and records the starting
    ''' undo state; called once from OnLoad.
    ''' </summary>
    Private Sub DispModule()

        ' Layout stays suspended while controls are created and parented; ResumeLayout(False)
        ' skips an immediate layout, and TotalRefresh then redraws.
        Me.SuspendLayout()
        ViewArea.SuspendLayout()

        ' The performance bar is visible only in the monitor window.
        StatusBAR_ProgressBarPerformance.Visible = (WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow)

        'シートタブを作成
        Me.Program_Sheets = New ProgramSheets()
        Program_Sheets.ContextMenuStrip = Me.ShortCutMenu_Sheet
        Program_Sheets.Parent = Me.ViewArea

        'シートコードを使って、選択されているシートを選択する
        _ProgramData.SheetSelect(YSSAddin.ITELDATOR.TypeSheet.TypeMAIN, 1)
        'ページの選択位置を取得
        _ProgramData.PageSelectedIndex = 0

        'シートタブを設定
        ' Tab events wait until the page control exists (Mono raises them while tabs are added).
        _selectedIndexChangedSheet = False
        ' Tabs are built from ProgramData while the sheet guard is False, so the handler cannot
        ' react to the tabs being added.
        Me.Program_Sheets.SheetTabSet(_ProgramData)

        ' Index 0 is still set under the guard, so the handler does not re-select the sheet chosen
        ' just above.
        Me.Program_Sheets.SelectedIndex = 0
        _selectedIndexChangedSheet = True

        'ページタブを作成
        Me.Program_Pages = New ProgramPages
        ' The page tab strip sits inside the selected sheet tab; sheet handlers later move this
        ' same instance between sheet tabs.
        Me.Program_Pages.Parent = Me.Program_Sheets.SelectedTab

        Program_Pages.ContextMenuStrip = ShortCutMenu_Page
        'ページタブを作成
        _selectedIndexChangedPage = False
        ' Page tabs are built for the page count of the selected sheet under the page guard,
        ' matching the PageSelectedIndex of 0 set above.
        Me.Program_Pages.PageTabSet(_ProgramData.PageCount)
        Me.Program_Pages.SelectedIndex = 0
        _selectedIndexChangedPage = True

        'シート名称をキーティングパネルに設定
        Me.TitleBAR.Text = Me._ProgramData.PageTitle

        ' One page view serves every page tab; it is re-parented into the selected page tab rather
        ' than one being made per page.
        Me.Program_Page = New ProgramPage(_ProgramData, _Host, WindowType)

        ' A double-click on the page runs the No Split menu item, collapsing the second pane.
        AddHandler Program_Page.DoubleClick, AddressOf Program_Page_DoubleClick


        Me.Program_Page.Parent = Me.Program_Pages.SelectedTab
        ' The owner is set after construction because the ProgramPage constructor does not receive
        ' it.
        Me.Program_Page._MyOwner = MyOwner
        '部品を使用禁止
        Me.Program_Page.ProtAllParts()

        ViewArea.ResumeLayout(False)
        Me.ResumeLayout(False)

        TotalRefresh()

        ' The loaded program is pushed after the view is built, so the history starts from this
        ' state; the Undo/Redo items then follow CanUndo/CanRedo.
        _EditBuffer.push(_ProgramData)
        MenuBAR_Edit_Undo.Enabled = _EditBuffer.CanUndo()
        MenuBAR_Edit_Redo.Enabled = _EditBuffer.CanRedo()
    End Sub

    Private Sub Program_Page_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        MenuBAR_Windows_SplitNone.PerformClick()
    End Sub
#End Region


#Region "ページのToolTipを設定"
    ''' <summary>
    ''' Copies each page title of the current sheet from ProgramData into the matching page tab's
    ''' tooltip.
    ''' </summary>
    Private Sub _PageToolTipSet()

        Dim SheetNO As Integer
        Dim SheetType As YSSAddin.ITELDATOR.TypeSheet

        SheetType = _ProgramData.SheetType
        SheetNO = _ProgramData.SheetNO

        For PageNO As Integer = 0 To _ProgramData.PageCount - 1
            ' Stops when ProgramData reports more pages than there are tabs, avoiding an
            ' out-of-range tab index.
            If PageNO >= Me.Program_Pages.TabPages.Count Then Exit For
            Me.Program_Pages.TabPages(PageNO).ToolTipText = _ProgramData.PageTitle(SheetType, SheetNO, PageNO)

        Next
    End Sub
#End Region

#Region "ツールバーEnabledを設定"
    ''' <summary>
    ''' Shows or hides the toolbar and sets every item's Enabled together; Activated passes True and
    ''' Deactivate passes False.
    ''' </summary>
    Private Sub SetToolBarEnabled(ByVal Enabled As Boolean)
        Me.ToolBAR.Visible = Enabled
        For i As Integer = 0 To ToolBAR.Items.Count - 1
            Me.ToolBAR.Items(i).Enabled = Enabled
        Next
    End Sub
#End Region

#Region "アクティブになった場合"
    ''' <summary>
    ''' On activation the owner is marked active and the View menu checks are re-read from the owner
    ''' and host, since other windows may have changed them.
    ''' </summary>
    Private Sub ModuleProgram_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        _ActivateWindow = True

        SetToolBarEnabled(True)

        MyOwner.IsActive = True

        'ボタン設定
        MenuBAR_View_ControlFunc.Checked = MyOwner.IsRunCtlModeWindow
        MenuBAR_View_ControlBlockWindow.Checked = MyOwner.IsRunCtlBlockWindow
        ' Each sub-window check mirrors the host's current visibility of that window.
        MenuBAR_View_FileWindow.Checked = Me.MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow)
        MenuBAR_View_PartsWindow.Checked = Me.MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.PartsWindow)
        MenuBAR_View_ModuleWindow.Checked = Me.MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow)
        MenuBAR_View_RegisterWindow.Checked = Me.MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow)
        MenuBAR_View_ToolBar.Checked = Me.MyOwner.Host.ToolBar_Visible
        MenuBAR_View_StatusBar.Checked = Me.MyOwner.Host.StatusBar_Visible

    End Sub
#End Region

#Region "デクティベートになった場合"
    ''' <summary>
    ''' Deactivation hides this window's toolbar and clears the owner's active flag.
    ''' </summary>
    Private Sub ModuleProgram_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        _ActivateWindow = False

        SetToolBarEnabled(False)

        MyOwner.IsActive = False

    End Sub
#End Region

#Region "閉じる前"
    Private Sub ModuleProgram_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' When the MDI parent is closing, this returns before mblnFormClosing is set and without
        ' any prompt.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            Return
        End If

        mblnFormClosing = True

        Dim MSG As String
        Dim Msg_Answer As MsgBoxResult

        Dim sPath As String
        Dim sFileName As String

        ' The monitor window never prompts; it only stops the sequence timer.
        If Me.WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            'MことDアドレスモニタ・プログラム確認（完全読み取り専用）
            TimerSequence.Stop()
        Else

            ' Only a modified program triggers the save question.
            If Me.Modified = True Then
                MSG = ""

                sPath = MyOwner.Host.FilePath
                sFileName = MyOwner.Host.FileName

                ' With no file path the save-as text is used; otherwise the @Name@ placeholder is
                ' filled with the host's file name.
                If String.IsNullOrEmpty(sPath) Then
                    MSG = My.Resources.MSG_SAVEAS '"名前を付けて保存しますか？"
                Else
                    MSG = My.Resources.MSG_SAVE.Replace("@Name@", sFileName)
                End If


                ' OkCancel (1) Or YesNoCancel (3) gives 3, so Yes, No and Cancel buttons are
                ' shown.
                Msg_Answer = MsgBox(MSG, MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNoCancel _
                                                        Or MsgBoxStyle.Question, Me.Text)

                ' Yes leaves Modified True and No sets it False, and in both the close goes ahead;
                ' only Cancel stops it through e.Cancel.
                Select Case Msg_Answer
                    Case MsgBoxResult.Yes
                        '保存あり
                        Modified = True
                    Case MsgBoxResult.No
                        '保存なし
                        Modified = False
                    Case MsgBoxResult.Cancel
                        '継続
                        e.Cancel = True
                End Select
            End If
        End If
    End Sub
#End Region

#Region "接続ラインの状態を通知"

    Private Sub Program_Page_ConnectorLineStatus(ByVal bSuccess As Boolean) _
                                                           Handles Program_Page.ConnectorLineStatus

        ' The warning label is shown only when the page reports a failed connector line.
        MsgToolStripStatusLabel.Visible = Not bSuccess

    End Sub

#End Region

#Region "ページのタイトル変更"

    ''' <summary>
    ''' Locks the title box again and writes its text to the current page title only when it
    ''' differs, updating the tab tooltip and calling _ChangedPartsInfo.
    ''' </summary>
    Private Sub _UpdateTitle()
        TitleBAR.ReadOnly = True
        TitleBAR.ClearUndo()

        If Program_Pages.SelectedIndex >= 0 Then
            ' Concatenating with "" turns a Nothing Text into an empty string before comparing.
            Dim newTitle As String = "" & TitleBAR.Text

            ' When ProgramData has no page title, nothing is written back.
            If IsNothing(_ProgramData.PageTitle) Then
                Return
            End If

            If Not String.Equals(_ProgramData.PageTitle, newTitle) Then
                _ProgramData.PageTitle = newTitle
                'ページのToolTipを設定
                Me.Program_Pages.SelectedTab.ToolTipText = newTitle
                _ChangedPartsInfo()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Double-click toggles editing: the first unlocks the box, the next commits through
    ''' _UpdateTitle; ignored in the monitor window.
    ''' </summary>
    Private Sub TitleBAR_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles TitleBAR.DoubleClick
        If WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Return
        If TitleBAR.ReadOnly Then
            TitleBAR.ReadOnly = False
            ' The IME is disabled while the host's InputMode is set, otherwise left to the system.
            If _Host.InputMode Then
                TitleBAR.ImeMode = Windows.Forms.ImeMode.Disable
            Else
                TitleBAR.ImeMode = Windows.Forms.ImeMode.NoControl
            End If
        Else
            _UpdateTitle()
        End If
    End Sub

    ''' <summary>
    ''' While the box is read-only, any key unlocks it; once editable, Enter commits the title.
    ''' </summary>
    Private Sub TitleBAR_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
                                                           Handles TitleBAR.KeyDown

        If WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Return
        If TitleBAR.ReadOnly Then
            TitleBAR.ReadOnly = False
            If _Host.InputMode Then
                TitleBAR.ImeMode = Windows.Forms.ImeMode.Disable
            Else
                TitleBAR.ImeMode = Windows.Forms.ImeMode.NoControl
            End If
        ElseIf e.KeyCode = Keys.Enter Then
            _UpdateTitle()
        End If
    End Sub

    ''' <summary>
    ''' Drops characters from the end until the byte count in the system default encoding fits
    ''' CanInputBytes; with a limit of 4 and one byte per character, "ABCDE" becomes "ABCD".
    ''' </summary>
    Private Sub TitleBAR_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles TitleBAR.TextChanged

        Dim newTitle As String = String.Copy(TitleBAR.Text)
        While CanInputBytes < System.Text.Encoding.Default.GetByteCount(newTitle)
            newTitle = Microsoft.VisualBasic.Strings.Left(newTitle, Len(newTitle) - 1)
        End While

        ' Assigning Text raises this handler again, but the text now fits so it returns unchanged;
        ' the caret position is restored after the assignment.
        If Not String.Equals(newTitle, TitleBAR.Text) Then
            Dim start As Integer = TitleBAR.SelectionStart
            TitleBAR.Text = newTitle
            TitleBAR.SelectionStart = start
        End If

    End Sub

    ''' <summary>
    ''' Leaving the box always relocks it, resets the IME mode and commits any change.
    ''' </summary>
    Private Sub TitleBAR_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles TitleBAR.LostFocus
        TitleBAR.ReadOnly = True
        TitleBAR.ImeMode = Windows.Forms.ImeMode.NoControl
        _UpdateTitle()
    End Sub

#End Region

#Region "分割なし"
    ''' <summary>
    ''' Collapsing Panel2 leaves one pane; the three split items act as one exclusive choice.
    ''' </summary>
    Private Sub Menu_Windows_SplitNone_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles MenuBAR_Windows_SplitNone.Click

        Me.Program_Page.Panel2Collapsed = True
        MenuBAR_Windows_SplitNone.Checked = True
        MenuBAR_Windows_SplitHorizontal.Checked = False
        MenuBAR_Windows_SplitVertical.Checked = False

    End Sub
#End Region

#Region "左右に分割"
    ''' <summary>
    ''' Orientation is set before SplitterDistance so the distance is measured along the new axis;
    ''' integer division halves the width, e.g. 801 becomes 400.
    ''' </summary>
    Private Sub Menu_Windows_SplitVertical_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles MenuBAR_Windows_SplitVertical.Click

        Me.Program_Page.Orientation = Orientation.Vertical
        Me.Program_Page.SplitterDistance = Me.Program_Page.Size.Width \ 2
        Me.Program_Page.Panel2Collapsed = False
        MenuBAR_Windows_SplitNone.Checked = False
        MenuBAR_Windows_SplitHorizontal.Checked = False
        MenuBAR_Windows_SplitVertical.Checked = True

    End Sub
#End Region

#Region "上下に分割"
    ''' <summary>
    ''' Same as the vertical split but halves the height, e.g. 601 becomes 300.
    ''' </summary>
    Private Sub Menu_Windows_SplitHorizontal_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles MenuBAR_Windows_SplitHorizontal.Click

        Me.Program_Page.Orientation = Orientation.Horizontal
        Me.Program_Page.SplitterDistance = Me.Program_Page.Size.Height \ 2
        Me.Program_Page.Panel2Collapsed = False
        MenuBAR_Windows_SplitNone.Checked = False
        MenuBAR_Windows_SplitHorizontal.Checked = True
        MenuBAR_Windows_SplitVertical.Checked = False

    End Sub
#End Region

#Region "AD割り付け情報を表示"
    ''' <summary>
    ''' ModifiedCheck runs the program error check and fills result; the OK message appears only
    ''' when the call returns True and result stays True.
    ''' </summary>
    Private Sub ProgramCheckToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles ProgramCheckToolStripMenuItem.Click
        Dim result As Boolean = True

        If MyOwner.ModifiedCheck(YSSAddin.ITELDATOR.ModiChkType.PgErrChk, result) Then
            If result Then
                MsgBox(My.Resources.MSG_PROGRAMCHECK_OK, MsgBoxStyle.Information, Me.Text)
            End If
        End If
    End Sub
#End Region

#Region "ページの拡大縮小"

#Region "拡大縮小"

    ''' <summary>
    ''' Takes text such as "80%": the pattern wants one to three digits followed by exactly one
    ''' character, so "80%" gives 80 while "80" or "80 %" is ignored.
    ''' </summary>
    Private Sub Zooming(ByVal sZoom As String)
        Dim pattern As String = "^(?<Zoom>\d{1,3}).$"

        ' Returns while the page view is not yet built, as happens during construction.
        If Me.Program_Page Is Nothing Then Exit Sub

        Dim m As System.Text.RegularExpressions.Match = _
        System.Text.RegularExpressions.Regex.Match(sZoom, pattern)
        If m.Success = False Then Exit Sub

        Dim zoomValue As Integer = CInt(m.Groups("Zoom").Value)

        ' Recording the new value before touching the combo box means the SelectedIndexChanged it
        ' raises comes back here and exits at this check.
        If _Zooming = zoomValue Then Exit Sub
        _Zooming = zoomValue

        ' Finds the combo item whose text gives the same number and selects it, so menu clicks
        ' keep the toolbar in step.
        For ic As Integer = 0 To ToolBAR_Zoom.Items.Count - 1
            m = System.Text.RegularExpressions.Regex.Match(ToolBAR_Zoom.Items(ic).ToString, pattern)
            If m.Success = False Then Continue For
            If zoomValue = CInt(m.Groups("Zoom").Value) Then
                ToolBAR_Zoom.SelectedIndex = ic
                Exit For
            End If
        Next

        ' Exactly one menu item is checked for 50 to 100 in tens; any other value leaves them all
        ' unchecked.
        MenuBAR_View_Zoom_50.Checked = (zoomValue = 50)
        MenuBAR_View_Zoom_60.Checked = (zoomValue = 60)
        MenuBAR_View_Zoom_70.Checked = (zoomValue = 70)
        MenuBAR_View_Zoom_80.Checked = (zoomValue = 80)
        MenuBAR_View_Zoom_90.Checked = (zoomValue = 90)
        MenuBAR_View_Zoom_100.Checked = (zoomValue = 100)

        ' Percent becomes a scale factor, e.g. 80 gives 0.8 in both directions.
        Dim fZoom As Single = zoomValue / 100.0F
        Program_Page.MyScale(New SizeF(fZoom, fZoom))
    End Sub

#End Region

    Private Sub ToolStrip_Zoom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                           Handles ToolBAR_Zoom.SelectedIndexChanged

        Zooming(CStr(Me.ToolBAR_Zoom.SelectedItem))

    End Sub

    ''' <summary>
    ''' All six zoom menu items share this handler, passing their own Text through the same pattern.
    ''' </summary>
    Private Sub MenuBAR_View_Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                           Handles MenuBAR_View_Zoom_50.Click, _
                                                           MenuBAR_View_Zoom_60.Click, _
                                                           MenuBAR_View_Zoom_70.Click, _
                                                           MenuBAR_View_Zoom_80.Click, _
                                                           MenuBAR_View_Zoom_90.Click, _
                                                           MenuBAR_View_Zoom_100.Click

        Dim menu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)

        Zooming(menu.Text)

    End Sub

#End Region

#Region "シートの追加"

    ''' <summary>
    ''' Sheets added from the page view arrive here without a sub name.
    ''' </summary>
    Private Sub _AddingSheetHandler(ByVal bTabChange As Boolean, ByVal sheetType As YSSAddin.ITELDATOR.TypeSheet, ByVal sheetNO As Integer) _
                                                           Handles Program_Page.AddingSheet
        _AddingSheet(bTabChange, sheetType, sheetNO, "")
    End Sub

    ''' <summary>
    ''' シートを追加する。bTabChange が False のときは元のシートを選択したままにする。
    ''' </summary>
    Private Sub _AddingSheet(ByVal bTabChange As Boolean, ByVal sheetType As YSSAddin.ITELDATOR.TypeSheet, ByVal sheetNO As Integer, ByVal subName As String)
        ' The current selection is saved because it is restored below when bTabChange is False.
        Dim prevType As YSSAddin.ITELDATOR.TypeSheet = _ProgramData.SheetType
        Dim prevNO As Integer = _ProgramData.SheetNO

        _ProgramData.SheetAdd(sheetType, sheetNO)
        ' A sub name is stored only when one was given.
        If Not String.IsNullOrEmpty(subName) Then _ProgramData.SheetSubName(sheetType, sheetNO) = subName
        If Not bTabChange Then _ProgramData.SheetSelect(prevType, prevNO)

        ' Sheet tabs are rebuilt under the guard and the tab is found by type and number, since
        ' indices shift when a sheet is inserted.
        _selectedIndexChangedSheet = False
        Me.Program_Sheets.SheetTabSet(_ProgramData)
        Me.Program_Sheets.SelectSheet(_ProgramData.SheetType, _ProgramData.SheetNO)
        _selectedIndexChangedSheet = True

        ' When switching to the new sheet, its page tabs are rebuilt, the shared page view is
        ' cleared and re-protected, and the title box shows its page title.
        If bTabChange Then
            _selectedIndexChangedPage = False
            Me.Program_Pages.PageTabSet(_ProgramData.PageCount)
            Me.Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex
            _selectedIndexChangedPage = True
            Me.Program_Page.ClearParts()
            Me.Program_Page.ProtAllParts()
            Me.TitleBAR.Text = _ProgramData.PageTitle
        Else
            ' Without a switch, the page tabs are only re-attached to the selected sheet tab
            ' because SheetTabSet rebuilt the tabs.
            Me.Program_Pages.Parent = Me.Program_Sheets.SelectedTab
        End If
    End Sub

#End Region

#Region "シートの追加サブ"
    ''' <summary>
    ''' Which of the eight menu items sent the click picks the sheet type and the allowed number
    ''' range: SUB 1–200, SSUB 201–256, CSCPR 1–2, SIMPR only 1.
    ''' </summary>
    Private Sub Handler_AddSheet(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles MenuBAR_Edit_AddSheet_CSCPR.Click, _
                                                           MenuBAR_Edit_AddSheet_SIMPR.Click, _
                                                           ShortCutMenu_Sheet_AddSheet_Sub.Click, _
                                                           MenuBAR_Edit_AddSheet_Sub.Click, _
                                                           ShortCutMenu_Sheet_AddSheet_SSub.Click, _
                                                           MenuBAR_Edit_AddSheet_SSub.Click, _
                                                           ShortCutMenu_Sheet_AddSheet_CSCPR.Click, _
                                                           ShortCutMenu_Sheet_AddSheet_SIMPR.Click
        Dim sheetType As YSSAddin.ITELDATOR.TypeSheet
        Dim minNumber As Integer = 0
        Dim maxNumber As Integer = 0
        Dim number As Integer
        Dim sSubName As String

        If (System.Object.ReferenceEquals(sender, MenuBAR_Edit_AddSheet_Sub) _
                                                           Or System.Object.ReferenceEquals(sender, ShortCutMenu_Sheet_AddSheet_Sub)) Then

            sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB
            minNumber = 1
            maxNumber = 200
        ElseIf (System.Object.ReferenceEquals(sender, MenuBAR_Edit_AddSheet_SSub) _
                                                           Or System.Object.ReferenceEquals(sender, ShortCutMenu_Sheet_AddSheet_SSub)) Then

            sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
            minNumber = 201
            maxNumber = 256
        ElseIf (System.Object.ReferenceEquals(sender, MenuBAR_Edit_AddSheet_CSCPR) _
                                                           Or System.Object.ReferenceEquals(sender, ShortCutMenu_Sheet_AddSheet_CSCPR)) Then

            sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR
            minNumber = 1
            maxNumber = 2
        ElseIf (System.Object.ReferenceEquals(sender, MenuBAR_Edit_AddSheet_SIMPR) _
                                                           Or System.Object.ReferenceEquals(sender, ShortCutMenu_Sheet_AddSheet_SIMPR)) Then

            sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR
            minNumber = 1
            maxNumber = 1
        Else
            ' Any other sender is ignored.
            Exit Sub
        End If

        'シート選択
        Me.Program_Sheets.SelectedTab.Select()

        ' CSCPR and SIMPR sheets take the default number directly; only SUB and SSUB ask the user.
        number = _ProgramData.DefaultSheetNo(sheetType)
        sSubName = ""

        If (sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB Or sheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB) Then
            'シート番号入力ダイアログを表示
            Dim SDBox As New SheetNumberDialog(sheetType, minNumber, maxNumber)
            SDBox.Host = MyOwner.Host
            SDBox.SheetNO = number
            ' Number and sub name are read only on OK, and the dialog is disposed before the
            ' result is acted on.
            Dim returnCode As System.Windows.Forms.DialogResult = SDBox.ShowDialog()
            If returnCode = System.Windows.Forms.DialogResult.OK Then
                number = SDBox.SheetNO
                sSubName = SDBox.SheetSubName
            End If
            SDBox.Dispose()

            'キーCANCELの場合
            If returnCode <> Windows.Forms.DialogResult.OK Then Exit Sub

        End If

        'シートが存在している場合
        If _ProgramData.SheetExists(sheetType, number) Then
            '既にシートが存在している旨を表示
            MsgBox(My.Resources.MSG_ERR_ExistsSheet, MsgBoxStyle.Information, Me.Text)
            Exit Sub
        End If

        ' The page controls are detached while sheets are rebuilt and re-attached afterwards;
        ' layouts resume in reverse order of suspension.
        Me.SuspendLayout()
        ViewArea.SuspendLayout()
        Me.Program_Sheets.SuspendLayout()
        Me.Program_Pages.SuspendLayout()
        Me.Program_Page.SuspendLayout()
        Me.Program_Page.Page_Panel1.SuspendLayout()
        Me.Program_Page.Page_Panel2.SuspendLayout()

        Me.Program_Pages.Parent = Nothing
        Me.Program_Page.Parent = Nothing

        _AddingSheet(True, sheetType, number, sSubName)

        Me.Program_Page.Parent = Me.Program_Pages.SelectedTab
        Me.Program_Pages.Parent = Me.Program_Sheets.SelectedTab

        Me.Program_Page.Page_Panel2.ResumeLayout(False)
        Me.Program_Page.Page_Panel1.ResumeLayout(False)
        Me.Program_Page.ResumeLayout(False)
        Me.Program_Pages.ResumeLayout(False)
        Me.Program_Sheets.ResumeLayout(False)
        ViewArea.ResumeLayout(False)
        Me.ResumeLayout(False)

        ' Notifies that the program changed after the new sheet is in place.
        _ChangedPartsInfo()

    End Sub
#End Region

#Region "シートの選択"

    Private Sub ProgramSheets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles Program_Sheets.SelectedIndexChanged

        ' Selections made in code under the guard, or with nothing selected, are skipped;
        ' otherwise pending communication reads are cancelled and the request time moved a minute
        ' ahead, both restored at the end.
        If (Me.Program_Sheets.SelectedIndex < 0 Or _selectedIndexChangedSheet = False) Then Exit Sub

        '読み込み待ちをキャンセル
        _CancelCommRequest = True
        'DP監視開始処理時間
        _CommRequestTime = _CommRequestTime.AddMinutes(1)

        'プログラムシート取得
        Dim SheetTab As ProgramSheet = CType(Me.Program_Sheets.SelectedTab, ProgramSheet)

        Me.SuspendLayout()
        Me.Program_Sheets.SuspendLayout()
        Me.Program_Pages.SuspendLayout()
        Me.Program_Page.Page_Panel1.SuspendLayout()
        Me.Program_Page.Page_Panel2.SuspendLayout()

        Me.Cursor = Cursors.WaitCursor

        ' ProgramData's selection follows the tab first, so the page count and page index read
        ' below belong to the new sheet.
        _ProgramData.SheetSelect(SheetTab.SheetType, SheetTab.SheetNo)

        Me.Program_Pages.Parent = Nothing

        ' Page tabs are rebuilt under the guard, which is then restored so setting -1 and then the
        ' stored index forces a real page change even if the index is the same.
        _selectedIndexChangedPage = False
        Me.Program_Pages.PageTabSet(_ProgramData.PageCount)
        _selectedIndexChangedPage = True
        Me.Program_Pages.SelectedIndex = -1
        Me.Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex

        ' The page tab strip moves into the newly selected sheet tab.
        Me.Program_Pages.Parent = SheetTab

        Me.Cursor = Cursors.Default

        Me.Program_Page.Page_Panel2.ResumeLayout(False)
        Me.Program_Page.Page_Panel1.ResumeLayout(False)
        Me.Program_Pages.ResumeLayout(False)
        Me.Program_Sheets.ResumeLayout(False)

        Me.ResumeLayout(False)

        TotalRefresh()

        '読み込み待ちを解除
        _CancelCommRequest = False

        'DP監視開始処理時間
        _CommRequestTime = Now
    End Sub
#End Region

#Region "シートの削除"

    ''' <summary>
    ''' Deletes the current sheet, except MAIN, then selects the sheet now at the same tab position.
    ''' </summary>
    Private Sub Handler_DeleteSheet(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_DeleteSheet.Click, ShortCutMenu_Sheet_DeleteSheet.Click

        'シート選択
        Me.Program_Sheets.SelectedTab.Select()

        If (_ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeMAIN) Then
            MsgBox(My.Resources.MSG_CANT_DELETE_MAIN, MsgBoxStyle.Information, Me.Text)
            Exit Sub
        End If

        '切り取り・コピー元クラス確認(削除対象と切り取り・コピー元が同じ)
        If _ProgramData.ClipPasteSheetType = _ProgramData.SheetType And _
           _ProgramData.ClipPasteSheetNO = _ProgramData.SheetNO Then
            ' Clears the clipboard when the cut or copy came from the sheet being deleted.
            _ProgramData.ClipReset()
        End If

        Me.SuspendLayout()

        Me.Program_Sheets.SuspendLayout()
        Me.Program_Pages.SuspendLayout()
        Me.Program_Page.Page_Panel1.SuspendLayout()
        Me.Program_Page.Page_Panel2.SuspendLayout()

        ' Both page controls are detached so they do not go away with the removed sheet tab.
        Me.Program_Pages.Parent = Nothing
        Me.Program_Page.Parent = Nothing


        'シートの削除を実行
        Dim selectedIndex As Integer = Me.Program_Sheets.SelectedIndex
        ' SheetRemove acts on the sheet currently selected in ProgramData.
        _ProgramData.SheetRemove(False)

        Me.Program_Sheets.SheetTabSet(_ProgramData)

        ' The old index is clamped to the new tab count: deleting tab 3 of 4 leaves 3 tabs, so
        ' index 2 is used.
        selectedIndex = Math.Min(selectedIndex, Me.Program_Sheets.TabCount - 1)

        Dim sheetType As YSSAddin.ITELDATOR.TypeSheet = CType(Me.Program_Sheets.TabPages(selectedIndex), ProgramSheet).SheetType
        Dim sheetNumber As Integer = CType(Me.Program_Sheets.TabPages(selectedIndex), ProgramSheet).SheetNo

        ' ProgramData is pointed at the surviving sheet before the tab and page indices are set
        ' from it.
        _ProgramData.SheetSelect(sheetType, sheetNumber)

        Me.Program_Sheets.SelectedIndex = selectedIndex
        ' Going through -1 forces a page change even when PageSelectedIndex equals the current
        ' index.
        Me.Program_Pages.SelectedIndex = -1
        Me.Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex

        ' The page view and page tabs are re-attached to the newly selected tabs.
        Me.Program_Page.Parent = Me.Program_Pages.SelectedTab
        Me.Program_Pages.Parent = Me.Program_Sheets.SelectedTab

        Me.Program_Page.Page_Panel2.ResumeLayout(False)
        Me.Program_Page.Page_Panel1.ResumeLayout(False)
        Me.Program_Pages.ResumeLayout(False)
        Me.Program_Sheets.ResumeLayout(False)

        Me.ResumeLayout(False)

        _ChangedPartsInfo()

    End Sub
#End Region

#Region "ページの追加"
    Private Sub Handler_AddPage(ByVal sender As Object, ByVal e As System.EventArgs) _
                                                           Handles MenuBAR_Edit_AddPage.Click, ShortCutMenu_Page_AddPage.Click

        ' PageAdd on ProgramData returns False when no page can be added, and a message is shown
        ' instead.
        If (_ProgramData.PageAdd()) Then
            Me.SuspendLayout()
            Me.Program_Sheets.SuspendLayout()
            Me.Program_Pages.SuspendLayout()
            Me.Program_Page.Page_Panel1.SuspendLayout()
            Me.Program_Page.Page_Panel2.SuspendLayout()

            ' A tab is appended and selected as the last one, and the page view moves into it.
            Me.Program_Pages.PageAdd()

            Me.Program_Pages.SelectedIndex = Me.Program_Pages.TabCount - 1



            Me.Program_Page.Parent = Me.Program_Pages.SelectedTab

            ' ProgramData's selected page is synced to the new tab before change notification.
            _ProgramData.PageSelectedIndex = Me.Program_Pages.SelectedIndex

            _ChangedPartsInfo()

            Me.Program_Page.Page_Panel2.ResumeLayout(False)
            Me.Program_Page.Page_Panel1.ResumeLayout(False)
            Me.Program_Pages.ResumeLayout(False)
            Me.Program_Sheets.ResumeLayout(False)
            Me.ResumeLayout(False)
        Else
            'ページを追加できませんでした。
            MsgBox(My.Resources.MSG_CANT_ADD_PAGE, MsgBoxStyle.Exclamation, Me.Text)
        End If

    End Sub
#End Region

#Region "ページの挿入"
    Private Sub Handler_InstPage(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_InsPage.Click, ShortCutMenu_Page_InstPage.Click
        ' The selected tab index is copied to ProgramData first because PageInsert uses
        ' PageSelectedIndex.
        _ProgramData.PageSelectedIndex = Me.Program_Pages.SelectedIndex
        If (_ProgramData.PageInsert()) Then

            Me.SuspendLayout()
            Me.Program_Sheets.SuspendLayout()
            Me.Program_Pages.SuspendLayout()
            Me.Program_Page.Page_Panel1.SuspendLayout()
            Me.Program_Page.Page_Panel2.SuspendLayout()

            ' Only the tab count grows here; going through -1 then forces the page at
            ' PageSelectedIndex to load.
            Me.Program_Pages.PageAdd()

            Me.Program_Pages.SelectedIndex = -1
            Me.Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex

            _ChangedPartsInfo()

            Me.Program_Page.Page_Panel2.ResumeLayout(False)
            Me.Program_Page.Page_Panel1.ResumeLayout(False)
            Me.Program_Pages.ResumeLayout(False)
            Me.Program_Sheets.ResumeLayout(False)

            Me.ResumeLayout(False)

        Else
            'ページを追加できませんでした。
            MsgBox(My.Resources.MSG_CANT_ADD_PAGE, MsgBoxStyle.Exclamation, Me.Text)
        End If

    End Sub
#End Region

End Class
