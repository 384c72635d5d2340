' Shows a control program split into sheets and pages, lets the user edit it, and in monitor mode
' shows live values on it. Three nested controls are used: Program_Sheets (sheet tabs),
' Program_Pages (page tabs) and one ProgramPage canvas. The canvas is moved into whichever page
' tab is selected and redrawn from _ProgramData. Menu commands and tab events first change
' _ProgramData, then rebuild or re-parent these controls. _ChangedPartsInfo is the common last
' step of an edit: it sets Modified, refreshes the counters and pushes a snapshot to the undo
' history. While tabs are rebuilt, the _selectedIndexChanged flags stop the tab handlers from
' running again. Other helpers build the address lists for communication requests and pack a
' request kind and page number into one integer.
Imports YSSAddin
Imports YSModule
Imports TELDATOR.TELDATOR

Public Class ModuleProgramCheck
    ''' <summary>
    ''' Pairs a request kind with the list of addresses it covers. CreateCommList fills AdrList with
    ''' key names or DP entries, and SetCommAdress later resolves and expands each entry into
    ''' register numbers.
    ''' </summary>
    Private Structure CommType
        Friend Type As Integer
        Friend AdrList() As YSSAddin.IYSS_Host.CommList
    End Structure
    ''' <summary>
    ''' Only the first two request kinds have fixed numbers. The slots after them use
    ''' CommTypesCycle, CommTypesWrite and CommTypesReRead, which are worked out at run time from
    ''' the number of pages.
    ''' </summary>
    Private Enum CommTypes As Integer
        GetDPData = 0
        DispParameter
    End Enum
    ''' <summary>
    ''' Stored in the single field _CtrlStatus, which both InitCtrlStatus and CtrlStatus read and
    ''' write.
    ''' </summary>
    Enum TypeCtrlStatus As Integer
        ptnRUN = 0
        ptnSTOP = 1
        ptnTEST1 = 2
        ptnTEST2 = 3
    End Enum
    '表示枠の最大
    Private _LDMAX As Integer = 0
    ''' <summary>
    ''' The first two key names, in the order PNO_RSDISP then PNO_LDMAX, head every per-page address
    ''' list that CreateCommList builds.
    ''' </summary>
    Private Const PNO_LDMAX As String = "PNO_LDMAX"
    Private Const PNO_PINIT As String = "PNO_PINIT"
    Private Const PNO_RSDISP As String = "PNO_RSDISP"
    ''' <summary>
    ''' Created on first use by ShowSearchwindow; after that the same window is only activated
    ''' again.
    ''' </summary>
    Friend _searchwindow As Search
    ''' <summary>
    ''' WithEvents makes the Handles clauses below attach as soon as DispModule assigns these
    ''' fields, so events can fire while the controls are still being built.
    ''' </summary>
    Friend WithEvents Program_Sheets As ProgramSheets
    Friend WithEvents Program_Pages As ProgramPages
    Friend WithEvents Program_Page As ProgramPage
    Private _WindowType As YSSAddin.ITELDATOR.ModuleWindowType
    Private _Modified As Boolean
    Private _Host As YSSAddin.IYSS_Host
    ''' <summary>
    ''' Undo history. It gets a snapshot of _ProgramData after the initial load and after each
    ''' change passed through _ChangedPartsInfo; setting Modified to False resets it to the current
    ''' data.
    ''' </summary>
    Private _EditBuffer As New EditHistory
    ''' <summary>
    ''' Data-point list read by CreateCommList, GetDPPlace and DataFormatInt; CreateCommList needs
    ''' it to hold at least one entry, since it sizes with UBound.
    ''' </summary>
    Private DP_List() As YSSAddin.IYSS_Host.DPList
    Private CommRequest As YSSAddin.IYSS_Host.uCommRequest
    Private _Commset As YSSAddin.IYSS_Host.uCommSet
    ''' <summary>
    ''' A sheet or page switch moves this one minute ahead while it runs, then sets it back to Now
    ''' when it finishes.
    ''' </summary>
    Private _CommRequestTime As Date
    Private _intCycleSecond As Integer = 1000
    Private CommCycleRecived As Boolean
    ''' <summary>
    ''' One key-name collection per page, over all sheets, as returned by getRegKeyNames; its length
    ''' decides how many per-page slots CreateCommList makes.
    ''' </summary>
    Private RegKeyNames() As System.Collections.Specialized.NameValueCollection
    Friend _ProgramData As ProgramData
    Private intMaxLoad As Integer
    Friend _MyOwner As TELDATOR
    Private _MonitorValue As String
    Private mblnFormClosing As Boolean
    Private _CtrlStatus As TypeCtrlStatus
    Private DataSetW As DataSetWindow
    ''' <summary>
    ''' Laid out by CreateCommList as: slot 0 for DP data, one read slot per page, one cycle slot
    ''' per page, then one write slot and one reread slot.
    ''' </summary>
    Private _CommType() As CommType
    Private CommTypesCycle As Integer
    Private CommTypesWrite As Integer
    Private CommTypesReRead As Integer
    ''' <summary>
    ''' Re-entry guards. While False, the matching SelectedIndexChanged handler returns at once, so
    ''' rebuilding the tabs does not also reload the page.
    ''' </summary>
    Private _selectedIndexChangedPage As Boolean = True
    Private _selectedIndexChangedSheet As Boolean = True
    Private _ActivateWindow As Boolean
    Private _Activate_CommunicationForm As Boolean
    ''' <summary>
    ''' True only while a sheet or page switch is in progress.
    ''' </summary>
    Private _CancelCommRequest As Boolean

    ''' <summary>
    ''' Largest byte count the page title may have in the system default encoding;
    ''' TitleBAR_TextChanged trims the text to fit.
    ''' </summary>
    Const CanInputBytes As Integer = 160
    ''' <summary>
    ''' Current zoom in percent. It starts at 100, so choosing 100% before any other zoom does
    ''' nothing.
    ''' </summary>
    Private _Zooming As Integer = 100
    ''' <summary>
    ''' Set only in monitor mode at the end of OnLoad. ShowValueMode adds a mode suffix to this base
    ''' text.
    ''' </summary>
    Private ThisFormTitle As String '2014/09/22 タイトル表示区別用

    ''' <summary>
    ''' WindowType is set before the read-only check below, because that check reads the property.
    ''' MaxComment becomes the comment limit that TotalRefresh shows, and MainFlg is passed on to
    ''' ProgramData.
    ''' </summary>
    Public Sub New(ByVal WindowType As YSSAddin.ITELDATOR.ModuleWindowType, _
                   ByVal moduleWindowForm As ModuleWindowForm, _
                   ByVal host As YSSAddin.IYSS_Host, _
                   ByVal MaxComment As Integer, _
    Optional ByVal MainFlg As Boolean = False)

        ' この呼び出しはデザイナーで必要です。
        Call InitializeComponent()
        Me.WindowType = WindowType
        _Host = host
        _ProgramData = New ProgramData(_Host, MainFlg)
        _ProgramData.PartsInfoCommentMax = MaxComment


        MenuBAR_Windows_SplitNone.Checked = True
        MsgToolStripStatusLabel.Image = My.Resources.ICON_WarningHS

        '読み込み専用
        If (Me.WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow) Then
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

    ''' <summary>
    ''' MyBase.OnLoad raises the Load event first, so ModuleProgramCheck_Load adds the file name to
    ''' the title before DispModule builds the view.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)

        ' Wait cursor while the sheet and page controls are created and filled.
        Me.Cursor = Cursors.WaitCursor

        Call DispModule()
        ' The page canvas's own shortcut menu is turned off in every window type.
        Me.Program_Page.ShortCutMenu.Enabled = False

        '読み込み専用
        If (_WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow) Then
            StatusBAR_CommentLabel.Visible = False
            StatusBAR_ProgressBarPerformance.Visible = False
            StatusBAR_ModuleLabel.Visible = False
            Dim currentSheetInfos As YSSAddin.ITELDATOR.SheetInfo() = Me.SheetInfos
            Dim currentPartsInfos As YSSAddin.ITELDATOR.PartsInfo() = PartsInfos
            ' In monitor mode this replaces the whole title, including the file name that the Load
            ' handler added.
            Me.Text = My.Resources.ModuleProgramText
        End If

        Me.Cursor = Cursors.Default

        ' The title is taken only after Text has its final monitor value, so ShowValueMode appends
        ' to the resource text.
        If Me.WindowType = ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            ThisFormTitle = Me.Text
        End If

    End Sub

    ''' <summary>
    ''' Turns a sheet index plus a page index into one running page number over all sheets. It adds
    ''' up the page counts (the length of each sheet's Title array) of the sheets before SheetIdx.
    ''' For example, with sheets of 3 and 2 pages, sheet 2 page 1 gives 3 + 2 + 1 = 6. For sheet 0
    ''' it returns PageIdx unchanged.
    ''' </summary>
    Private Function GetPageIdx(ByVal SheetIdx As Integer, ByVal PageIdx As Integer) As Integer

        GetPageIdx = 0
        Dim i As Integer
        For i = 0 To SheetIdx - 1
            GetPageIdx = GetPageIdx + SheetInfos(i).Title.Length
        Next
        GetPageIdx = GetPageIdx + PageIdx
    End Function

    ''' <summary>
    ''' Linear search by PartsID; returns Nothing when no entry has that ID.
    ''' </summary>
    Private Function GetPartsInfo(ByVal PartsInfos() As YSSAddin.ITELDATOR.PartsInfo, ByVal ID As Integer) As YSSAddin.ITELDATOR.PartsInfo

        Dim i As Integer
        For i = 0 To PartsInfos.Length - 1
            If PartsInfos(i).PartsID = ID Then
                Return PartsInfos(i)
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the three nested controls from scratch and shows the first sheet's first page. Layout
    ''' is suspended so each re-parenting does not cause its own layout pass. Needs SheetInfos to
    ''' contain at least one sheet.
    ''' </summary>
    Private Sub DispModule()

        Me.SuspendLayout()
        ViewArea.SuspendLayout()

        ' This shows the progress bar only for monitor windows, but OnLoad hides it again for that
        ' mode after this method returns.
        StatusBAR_ProgressBarPerformance.Visible = WindowType = ITELDATOR.ModuleWindowType.ModuleMonitorWindow

        'シートの設定
        Program_Sheets = New ProgramSheets
        Program_Sheets.Parent = ViewArea
        ' Selecting the first sheet in the data before the tabs are built lets SheetTabSet and
        ' PageCount describe that sheet.
        _ProgramData.SheetSelect(SheetInfos(0).SheetType, SheetInfos(0).SheetNo)
        _ProgramData.PageSelectedIndex = 0
        ' Tab events wait until the page control exists (Mono raises them while tabs are added).
        _selectedIndexChangedSheet = False
        Program_Sheets.SheetTabSet(_ProgramData)
        Program_Sheets.SelectedIndex = 0
        _selectedIndexChangedSheet = True

        'ページの設定
        Program_Pages = New ProgramPages
        Program_Pages.Parent = Program_Sheets.SelectedTab
        ' Page tab events are suppressed here too; Program_Page does not exist yet, and the page
        ' handler uses it.
        _selectedIndexChangedPage = False
        Program_Pages.PageTabSet(_ProgramData.PageCount)
        Program_Pages.SelectedIndex = 0
        _selectedIndexChangedPage = True
        TitleBAR.Text = _ProgramData.PageTitle
        'プログラムの設定
        Program_Page = New ProgramPage(_ProgramData, _Host, Me.WindowType)
        ' Double-clicking the canvas goes back to the unsplit view, by running the same code as
        ' the SplitNone menu item.
        AddHandler Program_Page.DoubleClick, AddressOf Program_Page_DoubleClick
        Program_Page.Parent = Program_Pages.SelectedTab

        Program_Page._MyOwner = _MyOwner
        ' The same value is set again each time the window is activated.
        Program_Page.CheckWindowFlg = -1

        ' Called here and after each page or sheet change, always after _ProgramData has the page
        ' to show selected.
        Program_Page.ProtAllParts()

        ViewArea.ResumeLayout(False)
        Me.ResumeLayout(False)

        TotalRefresh()
        ' The loaded program becomes the first history entry, and the Undo/Redo menu items follow
        ' the history's CanUndo and CanRedo.
        _EditBuffer.Push(_ProgramData)
        MenuBAR_Edit_Undo.Enabled = _EditBuffer.CanUndo
        MenuBAR_Edit_Redo.Enabled = _EditBuffer.CanRedo

    End Sub

    Private Sub Program_Page_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        MenuBAR_Windows_SplitNone.PerformClick()
    End Sub

    ''' <summary>
    ''' Gives each page tab the title of its page as a tooltip. The tab count check skips pages that
    ''' have no tab yet.
    ''' </summary>
    Private Sub _PageToolTipSet()
        Dim CurrentSheetType As ITELDATOR.TypeSheet = _ProgramData.SheetType
        Dim CurrentSheetNO As Integer = _ProgramData.SheetNO
        Dim i As Integer
        For i = 0 To _ProgramData.PageCount - 1
            If (i < Program_Pages.TabPages.Count) Then
                Program_Pages.TabPages(i).ToolTipText = _ProgramData.PageTitle(CurrentSheetType, CurrentSheetNO, i)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs on every activation, because other windows can change the owner's and host's window
    ''' visibility while this one is in the background.
    ''' </summary>
    Private Sub ModuleProgram_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        _ActivateWindow = True

        MyOwner.IsActive = True
        MenuBAR_View_ControlFunc.Checked = MyOwner.IsRunCtlModeWindow
        MenuBAR_View_ControlBlockWindow.Checked = MyOwner.IsRunCtlBlockWindow

        MenuBAR_View_FileWindow.Checked = MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.FileWindow)
        MenuBAR_View_PartsWindow.Checked = MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.PartsWindow)
        MenuBAR_View_ModuleWindow.Checked = MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.ModuleWindow)
        MenuBAR_View_RegisterWindow.Checked = MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.RegisterWindow)
        MenuBAR_View_ToolBar.Checked = MyOwner.Host.ToolBar_Visible
        MenuBAR_View_StatusBar.Checked = MyOwner.Host.StatusBar_Visible

        Program_Page.CheckWindowFlg = -1

    End Sub

    Private Sub ModuleProgram_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        _ActivateWindow = False
        MyOwner.IsActive = False
    End Sub

    ''' <summary>
    ''' The warning icon in the status bar is shown while the canvas reports that connector lines
    ''' could not be drawn.
    ''' </summary>
    Private Sub Program_Page_ConnectorLineStatus(ByVal bSuccess As Boolean) Handles Program_Page.ConnectorLineStatus
        MsgToolStripStatusLabel.Visible = Not bSuccess
    End Sub
    ''' <summary>
    ''' Ends title editing: makes the box read-only, clears its undo, and writes the text into the
    ''' selected page only if it differs. A change also updates the tab tooltip and counts as an
    ''' edit through _ChangedPartsInfo.
    ''' </summary>
    Private Sub _UpdateTitle()
        TitleBAR.ReadOnly = True
        TitleBAR.ClearUndo()
        If (0 <= Program_Pages.SelectedIndex) Then
            ' Concatenating with an empty string turns a Nothing Text into "", so the comparison
            ' below always has a string.
            Dim Title As String = "" & TitleBAR.Text
            ' Pages without a title are left unchanged.
            If IsNothing(_ProgramData.PageTitle) Then Exit Sub
            If (Not String.Equals(_ProgramData.PageTitle, Title)) Then
                _ProgramData.PageTitle = Title
                Program_Pages.SelectedTab.ToolTipText = Title
                Me._ChangedPartsInfo()
            End If
        End If

    End Sub


    ''' <summary>
    ''' Drops characters from the end until the text fits in CanInputBytes bytes of the default
    ''' encoding. For example, in a code page where each character takes two bytes, 81 characters
    ''' (162 bytes) are cut to 80 (160 bytes).
    ''' </summary>
    Private Sub TitleBAR_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TitleBAR.TextChanged

        Dim str As String = String.Copy(TitleBAR.Text)

        Do While (CanInputBytes < System.Text.Encoding.Default.GetByteCount(str))
            str = Strings.Left(str, Len(str) - 1)
        Loop

        ' Setting Text raises this event again, but the trimmed text already fits, so the second
        ' pass changes nothing. The caret position is put back after the assignment.
        If (Not String.Equals(str, TitleBAR.Text)) Then
            Dim p_SelectionStart As Integer = TitleBAR.SelectionStart
            TitleBAR.Text = str
            TitleBAR.SelectionStart = p_SelectionStart
        End If

    End Sub

    ''' <summary>
    ''' Leaving the title box makes it read-only again, which sends the Edit commands back to the
    ''' canvas, because they all test TitleBAR.ReadOnly.
    ''' </summary>
    Private Sub TitleBAR_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TitleBAR.LostFocus
        TitleBAR.ReadOnly = True
        TitleBAR.ImeMode = Windows.Forms.ImeMode.NoControl
        Me._UpdateTitle()
    End Sub


#Region " Menu_Windows "
    Private Sub Menu_Windows_SplitNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Windows_SplitNone.Click
        ' Collapsing the second panel leaves a single view; the three split items are kept
        ' mutually exclusive by hand.
        Program_Page.Panel2Collapsed = True
        MenuBAR_Windows_SplitNone.Checked = True
        MenuBAR_Windows_SplitHorizontal.Checked = False
        MenuBAR_Windows_SplitVertical.Checked = False
    End Sub

    Private Sub Menu_Windows_SplitVertical_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Windows_SplitVertical.Click
        Program_Page.Orientation = Orientation.Vertical
        ' The splitter starts in the middle; for example, an 801-pixel-wide canvas gets 400
        ' because of integer division.
        Program_Page.SplitterDistance = Program_Page.Size.Width \ 2
        Program_Page.Panel2Collapsed = False
        MenuBAR_Windows_SplitNone.Checked = False
        MenuBAR_Windows_SplitHorizontal.Checked = False
        MenuBAR_Windows_SplitVertical.Checked = True
    End Sub

    Private Sub Menu_Windows_SplitHorizontal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Windows_SplitHorizontal.Click
        Program_Page.Orientation = Orientation.Horizontal
        Program_Page.SplitterDistance = Program_Page.Size.Height \ 2
        Program_Page.Panel2Collapsed = False
        MenuBAR_Windows_SplitNone.Checked = False
        MenuBAR_Windows_SplitHorizontal.Checked = True
        MenuBAR_Windows_SplitVertical.Checked = False
    End Sub
#End Region

    ''' <summary>
    ''' Runs the owner's program error check. The OK message appears only when ModifiedCheck returns
    ''' True and References is still True when read after the call; in every other case nothing is
    ''' shown here.
    ''' </summary>
    Private Sub ProgramCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgramCheckToolStripMenuItem.Click
        Dim MSG As String
        Dim References As Boolean = True
        If MyOwner.ModifiedCheck(ITELDATOR.ModiChkType.PgErrChk, References) Then
            If (References) Then
                MSG = My.Resources.MSG_PROGRAMCHECK_OK
                MsgBox(MSG, MsgBoxStyle.Information, Me.Text)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Reads a zoom percentage from a menu item's text and rescales the canvas. The pattern takes
    ''' one to three digits followed by exactly one more character, so a text such as "80%" gives
    ''' Zoom 80 and a scale of 0.8. Text with no trailing character, or with more than one, does not
    ''' match and leaves the zoom unchanged.
    ''' </summary>
    Private Sub Zooming(ByVal sZoom As String)
        '拡大率の計算

        If (Program_Page Is Nothing) Then
            Exit Sub
        End If

        Dim pattern As String = "^(?<Zoom>\d{1,3}).$"
        Dim m1 As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(sZoom, pattern)
        If Not m1.Success Then
            Exit Sub
        End If
        Dim Zoom As Integer = CType(m1.Groups("Zoom").Value, Integer)
        If (_Zooming = Zoom) Then
            Exit Sub
        End If

        _Zooming = Zoom
        ' Only the six preset items can be checked; a value outside them unchecks all six.
        MenuBAR_View_Zoom_50.Checked = (Zoom = 50)
        MenuBAR_View_Zoom_60.Checked = (Zoom = 60)
        MenuBAR_View_Zoom_70.Checked = (Zoom = 70)
        MenuBAR_View_Zoom_80.Checked = (Zoom = 80)
        MenuBAR_View_Zoom_90.Checked = (Zoom = 90)
        MenuBAR_View_Zoom_100.Checked = (Zoom = 100)

        Dim zoomScale As Single = Zoom / 100.0F

        ' The same factor is used for width and height, so parts keep their proportions.
        Program_Page.MyScale(New SizeF(zoomScale, zoomScale))
    End Sub

    Private Sub MenuBAR_View_Zoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_Zoom_100.Click, MenuBAR_View_Zoom_50.Click, MenuBAR_View_Zoom_60.Click, MenuBAR_View_Zoom_70.Click, MenuBAR_View_Zoom_80.Click, MenuBAR_View_Zoom_90.Click
        Zooming(CType(sender, ToolStripMenuItem).Text)
    End Sub

    ''' <summary>
    ''' Sheets added from the canvas get no sub name.
    ''' </summary>
    Private Sub _AddingSheetHandler(ByVal bTabChange As Boolean, ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer) Handles Program_Page.AddingSheet
        _AddingSheet(bTabChange, sheetType, sheetNO, "")
    End Sub

    ''' <summary>
    ''' シートを追加する。bTabChange が False のときは元のシートを選択したままにする。
    ''' </summary>
    Private Sub _AddingSheet(ByVal bTabChange As Boolean, ByVal sheetType As YSSAddin.ITELDATOR.TypeSheet, ByVal sheetNO As Integer, ByVal subName As String)
        Dim prevType As YSSAddin.ITELDATOR.TypeSheet = _ProgramData.SheetType
        Dim prevNO As Integer = _ProgramData.SheetNO

        _ProgramData.SheetAdd(sheetType, sheetNO)
        ' A sub name is set only when one was given, so an empty name leaves ProgramData's
        ' default.
        If Not String.IsNullOrEmpty(subName) Then _ProgramData.SheetSubName(sheetType, sheetNO) = subName
        If Not bTabChange Then _ProgramData.SheetSelect(prevType, prevNO)

        ' The sheet tabs are rebuilt with the sheet handler suppressed, so the rebuild does not
        ' also run the full page reload; this method does that work itself below when it is
        ' needed.
        _selectedIndexChangedSheet = False
        Me.Program_Sheets.SheetTabSet(_ProgramData)
        Me.Program_Sheets.SelectSheet(_ProgramData.SheetType, _ProgramData.SheetNO)
        _selectedIndexChangedSheet = True

        ' When the view moves to the selected sheet, its page tabs, canvas content and title are
        ' reloaded. Otherwise only the page tab control is moved under whichever sheet tab is now
        ' selected.
        If bTabChange Then
            _selectedIndexChangedPage = False
            Me.Program_Pages.PageTabSet(_ProgramData.PageCount)
            Me.Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex
            _selectedIndexChangedPage = True
            Me.Program_Page.ClearParts()
            Me.Program_Page.ProtAllParts()
            Me.TitleBAR.Text = _ProgramData.PageTitle
        Else
            Me.Program_Pages.Parent = Me.Program_Sheets.SelectedTab
        End If
    End Sub

    ''' <summary>
    ''' Switches the page area to the selected sheet. Index -1 (no selection) and switches started
    ''' by the code's own tab rebuilds are ignored. The page tab control is detached while its tabs
    ''' are rebuilt for the new sheet, then attached under the new sheet tab.
    ''' </summary>
    Private Sub ProgramSheets_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program_Sheets.SelectedIndexChanged

        If (Program_Sheets.SelectedIndex < 0) Then Exit Sub
        If Not _selectedIndexChangedSheet Then Exit Sub
        _CancelCommRequest = True
        _CommRequestTime = _CommRequestTime.AddMinutes(1)


        Dim SelectedProgramSheet As ProgramSheet = CType(Program_Sheets.SelectedTab, ProgramSheet)
        Me.SuspendLayout()
        Program_Sheets.SuspendLayout()
        Program_Pages.SuspendLayout()
        Program_Page.Page_Panel1.SuspendLayout()
        Program_Page.Page_Panel2.SuspendLayout()

        Me.Cursor = Cursors.WaitCursor
        _ProgramData.SheetSelect(SelectedProgramSheet.SheetType, SelectedProgramSheet.SheetNo)
        Program_Pages.Parent = Nothing
        _selectedIndexChangedPage = False
        ' The tabs are rebuilt with the page handler off, but the handler is turned back on before
        ' the two assignments below. Setting -1 first makes the next assignment raise
        ' SelectedIndexChanged even when the index is the same as before, so the canvas is
        ' reloaded for the new sheet.
        Program_Pages.PageTabSet(_ProgramData.PageCount)
        _selectedIndexChangedPage = True
        Program_Pages.SelectedIndex = -1
        Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex
        Program_Pages.Parent = SelectedProgramSheet
        Me.Cursor = Cursors.Default

        Program_Page.Page_Panel2.ResumeLayout(False)
        Program_Page.Page_Panel1.ResumeLayout(False)
        Program_Pages.ResumeLayout(False)
        Program_Sheets.ResumeLayout(False)
        Me.ResumeLayout(False)

        ' The status counters are refreshed after the switch; nothing is pushed to the undo
        ' history, because the program did not change.
        Call TotalRefresh()

        _CancelCommRequest = False
        _CommRequestTime = Now

    End Sub

    ''' <summary>
    ''' The main sheet can never be deleted. If the clipboard's paste source is the sheet being
    ''' removed, the clipboard is reset first.
    ''' </summary>
    Private Sub Handler_DeleteSheet(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_DeleteSheet.Click
        Program_Sheets.SelectedTab.Select()
        If (_ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeMAIN) Then
            MsgBox(My.Resources.MSG_CANT_DELETE_MAIN, MsgBoxStyle.Information, Me.Text)
        Else
            If (_ProgramData.ClipPasteSheetType = _ProgramData.SheetType) And (_ProgramData.ClipPasteSheetNO = _ProgramData.SheetNO) Then
                _ProgramData.ClipReset()
            End If
            Me.SuspendLayout()
            Program_Sheets.SuspendLayout()
            Program_Pages.SuspendLayout()
            Program_Page.Page_Panel1.SuspendLayout()
            Program_Page.Page_Panel2.SuspendLayout()

            ' Both nested controls are detached before the sheet tabs are rebuilt, so neither
            ' stays inside a tab page that is being removed.
            Program_Pages.Parent = Nothing
            Program_Page.Parent = Nothing

            Dim CurrentIndex As Integer = Program_Sheets.SelectedIndex
            _ProgramData.SheetRemove(False)
            Program_Sheets.SheetTabSet(_ProgramData)
            ' The same position is kept, limited to the last tab. For example, deleting the fourth
            ' of four sheets (index 3) leaves three tabs and selects index 2.
            CurrentIndex = Math.Min(CurrentIndex, Program_Sheets.TabCount - 1)

            Dim CurrentSheetType As ITELDATOR.TypeSheet = CType(Program_Sheets.TabPages(CurrentIndex), ProgramSheet).SheetType
            Dim CurrentSheetNo As Integer = CType(Program_Sheets.TabPages(CurrentIndex), ProgramSheet).SheetNo
            _ProgramData.SheetSelect(CurrentSheetType, CurrentSheetNo)
            Program_Sheets.SelectedIndex = CurrentIndex
            ' Clearing and then setting the page index forces the page handler to reload the
            ' canvas for the sheet now selected.
            Program_Pages.SelectedIndex = -1
            Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex
            Program_Page.Parent = Program_Pages.SelectedTab
            Program_Pages.Parent = Program_Sheets.SelectedTab
            Program_Page.Page_Panel2.ResumeLayout(False)
            Program_Page.Page_Panel1.ResumeLayout(False)
            Program_Pages.ResumeLayout(False)
            Program_Sheets.ResumeLayout(False)
            Me.ResumeLayout(False)

            ' A sheet removal is recorded in the undo history like any other edit.
            _ChangedPartsInfo()
        End If
    End Sub

    ''' <summary>
    ''' PageAdd on the data returns False when no page can be added; the user then gets a message.
    ''' Otherwise a tab is added at the end and selected, and the data's selected index is set from
    ''' the tab.
    ''' </summary>
    Private Sub Handler_AddPage(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_AddPage.Click
        If (_ProgramData.PageAdd) Then
            Me.SuspendLayout()
            Program_Sheets.SuspendLayout()
            Program_Pages.SuspendLayout()
            Program_Page.Page_Panel1.SuspendLayout()
            Program_Page.Page_Panel2.SuspendLayout()
            Program_Pages.PageAdd()
            ' Selecting the new tab raises the page handler, which loads the new page into the
            ' canvas.
            Program_Pages.SelectedIndex = Program_Pages.TabCount - 1
            Program_Page.Parent = Program_Pages.SelectedTab
            _ProgramData.PageSelectedIndex = Program_Pages.SelectedIndex
            _ChangedPartsInfo()
            Program_Page.Page_Panel2.ResumeLayout(False)
            Program_Page.Page_Panel1.ResumeLayout(False)
            Program_Pages.ResumeLayout(False)
            Program_Sheets.ResumeLayout(False)
            Me.ResumeLayout(False)
        Else
            MsgBox(My.Resources.MSG_CANT_ADD_PAGE, MsgBoxStyle.Exclamation, Me.Text)
        End If
    End Sub

    Private Sub Handler_InstPage(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_InsPage.Click
        ' PageInsert works from the data's selected page, so that index is first copied from the
        ' visible tab.
        _ProgramData.PageSelectedIndex = Program_Pages.SelectedIndex
        If (_ProgramData.PageInsert) Then
            Me.SuspendLayout()
            Program_Sheets.SuspendLayout()
            Program_Pages.SuspendLayout()
            Program_Page.Page_Panel1.SuspendLayout()
            Program_Page.Page_Panel2.SuspendLayout()
            ' Only one extra tab is needed. Clearing and then setting the index reloads the canvas
            ' from the data at the index PageInsert left selected.
            Program_Pages.PageAdd()
            Program_Pages.SelectedIndex = -1
            Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex
            _ChangedPartsInfo()
            Program_Page.Page_Panel2.ResumeLayout(False)
            Program_Page.Page_Panel1.ResumeLayout(False)
            Program_Pages.ResumeLayout(False)
            Program_Sheets.ResumeLayout(False)
            Me.ResumeLayout(False)
        Else
            MsgBox(My.Resources.MSG_CANT_ADD_PAGE, MsgBoxStyle.Exclamation, Me.Text)
        End If
    End Sub

    ''' <summary>
    ''' The last page of a sheet is never deleted. On SUB and SSUB sheets, the deletion is refused
    ''' if any part in PartsInfoList(True) is a SUBOUT part.
    ''' </summary>
    Private Sub Handler_DeletePage(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_DeletePage.Click
        Program_Pages.SelectedTab.Select()
        If (_ProgramData.PageCount = 1) Then
            Return
        End If
        If _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB _
            Or _ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB Then
            For Each pi As PartsInfo In _ProgramData.PartsInfoList(True)
                If pi.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT Then
                    MsgBox(My.Resources.MSG_CANT_DELETE_SUBOUT_SHEET, MsgBoxStyle.Exclamation, Me.Text)
                    Exit Sub
                End If
            Next
        End If

        ' Resets the clipboard when its paste source is the page being deleted.
        If (_ProgramData.ClipPasteSheetType = _ProgramData.SheetType) And (_ProgramData.ClipPasteSheetNO = _ProgramData.SheetNO) And _
        (_ProgramData.ClipPastePageIndex = Program_Pages.SelectedIndex) Then
            _ProgramData.ClipReset()
        End If

        _ProgramData.PageSelectedIndex = Program_Pages.SelectedIndex
        ' The data removes the page first and chooses the next selected index. The tab selection
        ' is cleared before a tab is removed, then set to that index, which raises the page
        ' handler to reload the canvas.
        _ProgramData.PageRemove()
        Program_Pages.SelectedIndex = -1
        Program_Pages.PageDelete()
        Program_Pages.SelectedIndex = _ProgramData.PageSelectedIndex
        Program_Page.Parent = Program_Pages.SelectedTab
        _ChangedPartsInfo()
    End Sub


    ''' <summary>
    ''' Shows the selected page in the one shared canvas. The canvas is detached, cleared, filled
    ''' from the data for the new index, then attached under the newly selected tab. The title bar
    ''' and tab tooltips are refreshed on the way.
    ''' </summary>
    Private Sub ProgramPages_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Program_Pages.SelectedIndexChanged

        If (Program_Pages.SelectedIndex < 0) Then Exit Sub
        If Not _selectedIndexChangedPage Then Exit Sub

        _CancelCommRequest = True
        ' Same communication pause as the sheet switch; both values are restored at the end of
        ' this handler.
        _CommRequestTime = _CommRequestTime.AddMinutes(1)

        Me.SuspendLayout()
        Program_Sheets.SuspendLayout()
        Program_Pages.SuspendLayout()
        Program_Page.Page_Panel1.SuspendLayout()
        Program_Page.Page_Panel2.SuspendLayout()

        Me.Cursor = Cursors.WaitCursor
        Program_Page.Parent = Nothing
        Program_Page.ClearParts()
        _ProgramData.PageSelectedIndex = Program_Pages.SelectedIndex
        Program_Page.ProtAllParts()
        TitleBAR.Text = _ProgramData.PageTitle
        Call _PageToolTipSet()
        Program_Page.Parent = Program_Pages.SelectedTab
        Me.Cursor = Cursors.Default

        Program_Page.Page_Panel2.ResumeLayout(False)
        Program_Page.Page_Panel1.ResumeLayout(False)
        Program_Pages.ResumeLayout(False)
        Program_Sheets.ResumeLayout(False)
        Me.ResumeLayout(False)

        _CancelCommRequest = False
        _CommRequestTime = Now

    End Sub

    ''' <summary>
    ''' Common last step after any edit: sets Modified, refreshes the counts, pushes a snapshot and
    ''' updates Undo/Redo. It is also called when the canvas raises ChangedPartsInfo.
    ''' </summary>
    Private Sub _ChangedPartsInfo() Handles Program_Page.ChangedPartsInfo
        Me.Modified = True
        Call TotalRefresh()
        _EditBuffer.Push(_ProgramData)
        MenuBAR_Edit_Undo.Enabled = _EditBuffer.CanUndo
        MenuBAR_Edit_Redo.Enabled = _EditBuffer.CanRedo
    End Sub

    Private Sub _PageConnectorClick(ByVal iPartsID As Integer) Handles Program_Page.PageConnectorClick
        FocusParts(iPartsID)
    End Sub

    ''' <summary>
    ''' Moves the view to a part by ID: finds the sheet tab with the part's sheet type and number,
    ''' selects it and the part's page (these selections raise the handlers that reload the canvas),
    ''' then focuses the part. Unknown IDs do nothing.
    ''' </summary>
    Public Sub FocusParts(ByVal iPartsID As Integer)
        Dim PartsInfo As PartsInfo = _ProgramData.PartsInfoByID(iPartsID)
        If Not (PartsInfo Is Nothing) Then
            Dim iSheetIndex As Integer
            For iSheetIndex = 0 To Program_Sheets.TabCount - 1
                Dim Sheet As ProgramSheet = CType(Program_Sheets.TabPages(iSheetIndex), ProgramSheet)
                If Sheet.SheetType = PartsInfo.SheetType And Sheet.SheetNo = PartsInfo.SheetNO Then
                    Exit For
                End If
            Next
            ' When no tab matches, the For loop ends with iSheetIndex equal to TabCount, so this
            ' test skips the navigation.
            If (iSheetIndex < Program_Sheets.TabCount) Then
                Program_Sheets.SelectedIndex = iSheetIndex
                Program_Pages.SelectedIndex = PartsInfo.PageIndex
                Program_Page.FocusParts(PartsInfo.PartsID)
            End If
        End If
    End Sub

    Private Sub ToolBAR_OrderChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_OrderChange.Click
        If WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            Exit Sub
        End If
        Dim OrderChangeForm As New OrderChange(_ProgramData)
        OrderChangeForm.Owner = Me
        ' Only a Yes result from the dialog counts as a change; the dialog is disposed in both
        ' cases.
        If OrderChangeForm.ShowDialog() = Windows.Forms.DialogResult.Yes Then
            _ChangedPartsInfo()
        End If
        OrderChangeForm.Dispose()
    End Sub

    Private Sub ToolBAR_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowSearchwindow()
    End Sub

#Region " Menu_Edit_Page"
    'チェック済み
    Private Sub MenuBAR_Edit_SelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_SelectAll.Click
        ' Every Edit command branches like this: an editable title box (ReadOnly False) gets the
        ' text operation, otherwise the canvas gets the parts operation.
        If TitleBAR.ReadOnly Then
            Program_Page.FocusAll()
        Else
            TitleBAR.SelectAll()
        End If
    End Sub

    Private Sub ToolBAR_Color_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Program_Page.EditFillColor()
    End Sub

    Private Sub MenuBAR_Edit_Del_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Del.Click
        If TitleBAR.ReadOnly Then
            Program_Page.EditPartsDelete()
        Else
            TitleBAR.SelectedText = ""
        End If
    End Sub


    Private Sub MenuBAR_Edit_Find_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Find.Click
        ShowSearchwindow()
    End Sub

    ''' <summary>
    ''' The parameter version is copied from the owner only when the window is created; later calls
    ''' just bring the existing window to the front.
    ''' </summary>
    Private Sub ShowSearchwindow()
        If IsNothing(_searchwindow) Then
            _searchwindow = New Search()
            _searchwindow.Owner = Me
            _searchwindow.Host = _Host
            _searchwindow.USE_PARA_VER = MyOwner.PARA_VER
            _searchwindow.Show()
        Else
            _searchwindow.Activate()
        End If
    End Sub

    Private Sub MenuBAR_Edit_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Copy.Click
        If TitleBAR.ReadOnly Then
            Program_Page.EditCopy()
        Else
            TitleBAR.Copy()
        End If
    End Sub


    Private Sub MenuBAR_Edit_Cut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Cut.Click
        If TitleBAR.ReadOnly Then
            Program_Page.EditCut()
        Else
            TitleBAR.Cut()
        End If
    End Sub

    Private Sub MenuBAR_Edit_Paste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_Paste.Click
        If TitleBAR.ReadOnly Then
            Program_Page.EditPaste()
        Else
            TitleBAR.Paste()
        End If
    End Sub

    Private Sub ToolBAR_Block_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Call ShowControlBlockWindow()
    End Sub

    Private Sub MenuBAR_View_ControlBlockWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ControlBlockWindow.Click
        Call ShowControlBlockWindow()
    End Sub

    ''' <summary>
    ''' Changes the sheet number of a sub-program module. It acts only when exactly one of the four
    ''' part types is focused on the focused panel, that part is a YSModule, and its mark matches
    ''' CheckSubProgram. For example, a focused module together with a focused input gives a count
    ''' of 2, so nothing happens.
    ''' </summary>
    Private Sub MenuBAR_Edit_SUB_ModSheetNO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_SUB_ModSheetNO.Click, MenuBAR_Edit_SSUB_ModSheetNO.Click
        Dim PageEditPanel As ProgramPanel
        If Program_Page.Page_Panel1.ContainsFocus Then
            PageEditPanel = Program_Page.Page_Panel1
        ElseIf Program_Page.Page_Panel2.ContainsFocus Then
            PageEditPanel = Program_Page.Page_Panel2
        Else
            Exit Sub
        End If

        Dim i As Integer = 0
        Dim ChangeSub As YSModule.YSModule = Nothing
        For Each cYctlbl As Control In PageEditPanel.Controls
            ' GetType.Equals matches only these exact types, so controls of derived types are not
            ' counted.
            If cYctlbl.GetType.Equals(GetType(YSInput.YSInput)) Then
                If CType(cYctlbl, YSInput.YSInput).Focused Then
                    i += 1
                End If
            ElseIf cYctlbl.GetType.Equals(GetType(BrisaFen.BrisaFen)) Then
                If CType(cYctlbl, BrisaFen.BrisaFen).Focused Then
                    i += 1
                End If
            ElseIf cYctlbl.GetType.Equals(GetType(YSModule.YSModule)) Then
                If CType(cYctlbl, YSModule.YSModule).Focused Then
                    i += 1
                    ChangeSub = CType(cYctlbl, YSModule.YSModule)
                End If
            ElseIf cYctlbl.GetType.Equals(GetType(YSOutput.YSOutput)) Then
                If CType(cYctlbl, YSOutput.YSOutput).Focused Then
                    i += 1
                End If
            End If
        Next

        If i = 1 And Not ChangeSub Is Nothing Then
            If ProgramData.CheckSubProgram(ChangeSub.ModuleInfo.sModuleMark).Success Then
                Program_Page.EditChangeProgramNO(ChangeSub)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits sub names for a whole range of sheet numbers at once: 1 to 200 for SUB, 201 to 256 for
    ''' SSUB. The dialog is filled with the names of existing sheets. After it closes, changed names
    ''' are written back to the data and tab labels, and a number with no sheet but a non-empty name
    ''' becomes a new sheet.
    ''' </summary>
    Private Sub _SetSubName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit_SSUB_SetSubName.Click, MenuBAR_Edit_SUB_SetSubName.Click

        Dim _Mode As SelectSubprogram.TypeMode
        Dim _SubProgramForm As SelectSubprogram
        Dim i As Integer
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim strSheetSubName As String

        Dim SheetType_ As ITELDATOR.TypeSheet

        If sender Is MenuBAR_Edit_SUB_SetSubName Then
            SheetType_ = YSSAddin.ITELDATOR.TypeSheet.TypeSUB
            iStart = 1
            iEnd = 200
            If sender Is MenuBAR_Edit_SUB_SetSubName Then
                _Mode = SelectSubprogram.TypeMode.SUBSetSubName
            Else
                _Mode = SelectSubprogram.TypeMode.SUBModSheetNO
            End If
        ElseIf sender Is MenuBAR_Edit_SSUB_SetSubName Then
            SheetType_ = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
            iStart = 201
            iEnd = 256
            If sender Is MenuBAR_Edit_SSUB_SetSubName Then
                _Mode = SelectSubprogram.TypeMode.SSUBSetSubName
            Else
                _Mode = SelectSubprogram.TypeMode.SSUBModSheetNO
            End If
        Else
            Exit Sub
        End If

        _SubProgramForm = New SelectSubprogram(_Mode, iStart, iEnd)
        For i = iStart To iEnd
            If _ProgramData.SheetExists(SheetType_, i) Then
                strSheetSubName = _ProgramData.SheetSubName(SheetType_, i)
                _SubProgramForm.SetSheetInfo(i, True, strSheetSubName)
            End If
        Next

        Dim PartsChanged As Boolean
        _SubProgramForm.ShowDialog()
        PartsChanged = False
        For i = iStart To iEnd
            ' Reads the name the dialog now holds for sheet number i.
            strSheetSubName = _SubProgramForm(i)
            If _ProgramData.SheetExists(SheetType_, i) Then
                If Not String.Equals(strSheetSubName, _ProgramData.SheetSubName(SheetType_, i)) Then
                    _ProgramData.SheetSubName(SheetType_, i) = strSheetSubName
                    Dim SheetTab As ProgramSheet = Program_Sheets(SheetType_, i)
                    If Not SheetTab Is Nothing Then
                        SheetTab.SheetSubName = strSheetSubName
                    End If
                    PartsChanged = True
                End If
            Else
                If Not String.IsNullOrEmpty(strSheetSubName) Then
                    ' New sheets are added with the tab change on, so the page area follows each
                    ' added sheet; the highest new number is shown last.
                    _AddingSheet(True, SheetType_, i, strSheetSubName)
                    PartsChanged = True
                End If
            End If
        Next
        _SubProgramForm.Dispose()
        ' All renames and additions from one dialog produce a single redraw and a single undo
        ' snapshot.
        If PartsChanged Then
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

    Private Sub NewProgramToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles NewProgramToolStripMenuItem.Click
        MyOwner.NewProgram()
    End Sub

    Private Sub MenuBAR_View_FileWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_FileWindow.Click
        ' The item's Checked state, as it is when the click is handled, is passed to the host as
        ' the window's visibility.
        MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.FileWindow) = MenuBAR_View_FileWindow.Checked
    End Sub

    Private Sub MenuBAR_View_PartsWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_PartsWindow.Click
        MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.PartsWindow) = MenuBAR_View_PartsWindow.Checked
    End Sub

    Private Sub MenuBAR_View_ModuleWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ModuleWindow.Click
        MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.ModuleWindow) = MenuBAR_View_ModuleWindow.Checked
    End Sub

    Private Sub MenuBAR_View_RegisterWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_RegisterWindow.Click
        MyOwner.Host.VisibleWindow(IYSS_Host.TypeSubWindow.RegisterWindow) = MenuBAR_View_RegisterWindow.Checked
    End Sub

    Private Sub MenuBAR_View_ToolBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ToolBar.Click
        MyOwner.Host.ToolBar_Visible = MenuBAR_View_ToolBar.Checked
    End Sub

    Private Sub MenuBAR_View_StatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_StatusBar.Click
        MyOwner.Host.StatusBar_Visible = MenuBAR_View_StatusBar.Checked
    End Sub

    ''' <summary>
    ''' Works out which Edit items are enabled each time the menu opens. In monitor mode it returns
    ''' at once, so the items disabled in the constructor stay disabled.
    ''' </summary>
    Private Sub MenuBAR_Edit_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_Edit.DropDownOpening

        If WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            Exit Sub
        End If

        If TitleBAR.ReadOnly Then
            MenuBAR_Edit_Undo.Enabled = Program_Page.Edit_Undo_Enabled
            MenuBAR_Edit_Redo.Enabled = Program_Page.Edit_Redo_Enabled
            MenuBAR_Edit_Cut.Enabled = Program_Page.Edit_Cut_Enabled
            MenuBAR_Edit_Copy.Enabled = Program_Page.Edit_Copy_Enabled
            MenuBAR_Edit_Paste.Enabled = Program_Page.Edit_Paste_Enabled
            MenuBAR_Edit_Del.Enabled = Program_Page.Edit_Delete_Enabled
        Else
            MenuBAR_Edit_Undo.Enabled = TitleBAR.CanUndo
            MenuBAR_Edit_Redo.Enabled = False
            MenuBAR_Edit_Cut.Enabled = (0 < TitleBAR.SelectionLength)
            MenuBAR_Edit_Copy.Enabled = (0 < TitleBAR.SelectionLength)
            ' Paste is offered for the title only when the clipboard holds text.
            MenuBAR_Edit_Paste.Enabled = (System.Windows.Forms.Clipboard.GetDataObject.GetDataPresent(DataFormats.Text))
            MenuBAR_Edit_Del.Enabled = (0 < TitleBAR.SelectionLength)
        End If

        ' Only sheet numbers 1 and 2 of this type are checked, so adding is disabled once both
        ' exist. The next type is disabled once sheet 1 exists.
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

        If _ProgramData.PageCount = 1 Then
            MenuBAR_Edit_DeletePage.Enabled = False
        Else
            MenuBAR_Edit_DeletePage.Enabled = True
        End If

        If (_ProgramData.SheetType = YSSAddin.ITELDATOR.TypeSheet.TypeMAIN) Then
            MenuBAR_Edit_DeleteSheet.Enabled = False
        Else
            MenuBAR_Edit_DeleteSheet.Enabled = True
        End If

        '子プログラムサブメニューを有効にするか判定する

        MenuBAR_Edit_SUB_ModSheetNO.Enabled = False
        MenuBAR_Edit_SSUB_ModSheetNO.Enabled = False

        Dim PageEditPanel As ProgramPanel = Nothing

        If Program_Page.Page_Panel1.ContainsFocus Then
            PageEditPanel = Program_Page.Page_Panel1
        ElseIf Program_Page.Page_Panel2.ContainsFocus Then
            PageEditPanel = Program_Page.Page_Panel2
        End If

        If Not PageEditPanel Is Nothing Then
            Dim i As Integer = 0
            Dim ChangeSub As YSModule.YSModule = Nothing
            For Each cYctlbl As Control In PageEditPanel.Controls
                If cYctlbl.GetType.Equals(GetType(YSInput.YSInput)) Then
                    If CType(cYctlbl, YSInput.YSInput).Focused Then
                        i += 1
                    End If
                ElseIf cYctlbl.GetType.Equals(GetType(BrisaFen.BrisaFen)) Then
                    If CType(cYctlbl, BrisaFen.BrisaFen).Focused Then
                        i += 1
                    End If
                ElseIf cYctlbl.GetType.Equals(GetType(YSModule.YSModule)) Then
                    If CType(cYctlbl, YSModule.YSModule).Focused Then
                        i += 1
                        ChangeSub = CType(cYctlbl, YSModule.YSModule)
                    End If
                ElseIf cYctlbl.GetType.Equals(GetType(YSOutput.YSOutput)) Then
                    If CType(cYctlbl, YSOutput.YSOutput).Focused Then
                        i += 1
                    End If
                End If
            Next

            If i = 1 And Not ChangeSub Is Nothing Then
                Dim SubProgramMatch As System.Text.RegularExpressions.Match = ProgramData.CheckSubProgram(ChangeSub.ModuleInfo.sModuleMark)
                If SubProgramMatch.Success Then
                    If SubProgramMatch.Groups("SheetType").Value.Equals("SUB") Then
                        MenuBAR_Edit_SUB_ModSheetNO.Enabled = True
                    Else
                        MenuBAR_Edit_SSUB_ModSheetNO.Enabled = True
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub ShortCutMenu_Page_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs)
        If WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            e.Cancel = True
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The title's context menu opens only while the title is being edited; each item is enabled
    ''' from the current selection and the clipboard.
    ''' </summary>
    Private Sub ShortCutMenu_Title_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ShortCutMenu_Title.Opening
        If TitleBAR.ReadOnly Then
            e.Cancel = True
            Exit Sub
        End If
        ShortCutMenu_TitleUndo.Enabled = TitleBAR.CanUndo
        ShortCutMenu_TitleCut.Enabled = (0 < TitleBAR.SelectionLength)
        ShortCutMenu_TitleCopy.Enabled = (0 < TitleBAR.SelectionLength)
        ShortCutMenu_TitlePaste.Enabled = (System.Windows.Forms.Clipboard.GetDataObject.GetDataPresent(DataFormats.Text))
        ShortCutMenu_TitleDelete.Enabled = (0 < TitleBAR.SelectionLength)
    End Sub

    Private Sub ShortCutMenu_TitleCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitleCopy.Click
        TitleBAR.Copy()

    End Sub

    Private Sub ShortCutMenu_TitleCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitleCut.Click
        TitleBAR.Cut()
    End Sub

    Private Sub ShortCutMenu_TitleDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitleDelete.Click
        TitleBAR.SelectedText = ""
    End Sub

    Private Sub ShortCutMenu_TitlePaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitlePaste.Click
        TitleBAR.Paste()

    End Sub

    Private Sub ShortCutMenu_TitleUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShortCutMenu_TitleUndo.Click
        If TitleBAR.CanUndo Then
            TitleBAR.Undo()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Jumps to the sheet a sub-program module refers to. It takes the type from the "SheetType"
    ''' group and the number from the "SheetNO" group, and shows page 0 only if SelectSheet found
    ''' that sheet.
    ''' </summary>
    Private Sub Program_Page_YSModuleJumpClick(ByVal sender As YSModule.YSModule) Handles Program_Page.YSModuleJumpClick
        Dim SubProgramMatch As System.Text.RegularExpressions.Match = ProgramData.CheckSubProgram(sender.ModuleInfo.sModuleMark)
        If SubProgramMatch.Success Then
            Dim bSuccess As Boolean = False
            If SubProgramMatch.Groups("SheetType").Value.Equals("SUB") Then
                bSuccess = Program_Sheets.SelectSheet(YSSAddin.ITELDATOR.TypeSheet.TypeSUB, CInt(SubProgramMatch.Groups("SheetNO").Value))
            Else
                bSuccess = Program_Sheets.SelectSheet(YSSAddin.ITELDATOR.TypeSheet.TypeSSUB, CInt(SubProgramMatch.Groups("SheetNO").Value))
            End If
            If bSuccess Then
                Program_Pages.SelectedIndex = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' A right-click on a tab header selects that tab first; the hit test uses GetTabRect and stops
    ''' at the first tab that contains the point.
    ''' </summary>
    Private Sub Program_Sheets_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Program_Sheets.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            For i As Integer = 0 To Program_Sheets.TabCount - 1
                If Program_Sheets.GetTabRect(i).Contains(e.Location) Then
                    If Program_Sheets.SelectedIndex <> i Then
                        Program_Sheets.SelectedIndex = i
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub
    Private Sub Program_Pages_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Program_Pages.MouseDown
        If e.Button = Windows.Forms.MouseButtons.Right Then
            For i As Integer = 0 To Program_Pages.TabCount - 1
                If Program_Pages.GetTabRect(i).Contains(e.Location) Then
                    If Program_Pages.SelectedIndex <> i Then
                        Program_Pages.SelectedIndex = i
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    Public Property InitCtrlStatus() As TypeCtrlStatus
        Get
            Return _CtrlStatus
        End Get
        Set(ByVal value As TypeCtrlStatus)
            _CtrlStatus = value
        End Set
    End Property

    Private Sub StatusBar_Cycle_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ProgramSettingWindow Then
            Exit Sub
        End If
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub StatusBar_Cycle_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If Me.WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ProgramSettingWindow Then
            Exit Sub
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds one NameValueCollection per page, over all sheets in order, so entry n is the running
    ''' page number GetPageIdx gives. For example, sheets of 3 and 2 pages give 5 entries. Each
    ''' collection maps the key names of that page's parts, and of the parts they take as inputs or
    ''' parameters, to the part ID as text. A page with no part that passes the filters keeps a
    ''' Nothing entry, and no sheets at all returns Nothing.
    ''' </summary>
    Private Function getRegKeyNames(ByVal ModuleKeyName As Hashtable, ByVal SheetInfos() As YSSAddin.ITELDATOR.SheetInfo, _
                                    ByVal PartsInfos() As YSSAddin.ITELDATOR.PartsInfo) As System.Collections.Specialized.NameValueCollection()
        Dim Index As Integer
        Dim Ret() As System.Collections.Specialized.NameValueCollection = Nothing

        For i As Integer = 0 To SheetInfos.Length - 1
            For i2 As Integer = 0 To SheetInfos(i).Title.Length - 1
                ' The result grows by one entry per page; ReDim Preserve keeps the collections
                ' already built.
                ReDim Preserve Ret(Index)

                For i3 As Integer = 0 To PartsInfos.Length - 1
                    With PartsInfos(i3)

                        If SheetInfos(i).SheetType <> .SheetType Then
                            Continue For
                        ElseIf SheetInfos(i).SheetNo <> .SheetNO Then
                            Continue For
                        ElseIf i2 <> .PageIndex Then
                            Continue For
                        ' Comment parts and the page-link parts are never collected, nor are keys
                        ' that IsSARG accepts.
                        ElseIf .PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeComment Or _
                            .PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypePagePrev Or _
                            .PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypePageNext Then
                            Continue For
                        ElseIf IsSARG(.KeyName) Then
                            Continue For
                        Else
                            If IsNothing(Ret(Index)) Then
                                Ret(Index) = New System.Collections.Specialized.NameValueCollection
                            End If

                            ' A part with an empty key still creates the page's collection but
                            ' adds no name to it. Adding a key that is already present keeps both
                            ' part IDs under that one name.
                            If .KeyName <> "" Then
                                Ret(Index).Add(GetKeyName(.KeyName, .PartsType, .PartsID, ModuleKeyName), .PartsID.ToString)
                            End If

                            ' Connected parts are looked up among all parts by ID and go through
                            ' the same empty-key and SARG checks before their names are added.
                            If Not IsNothing(.PartsIDIn) Then
                                For i4 As Integer = 0 To .PartsIDIn.Length - 1
                                    If IsNothing(.PartsIDIn(i4)) Then Continue For
                                    Dim _PartsInfo As YSSAddin.ITELDATOR.PartsInfo = GetPartsInfo(PartsInfos, .PartsIDIn(i4))
                                    If IsNothing(_PartsInfo) Then Continue For
                                    If _PartsInfo.KeyName = "" Then Continue For
                                    If IsSARG(_PartsInfo.KeyName) Then Continue For
                                    Ret(Index).Add(GetKeyName(_PartsInfo.KeyName, _PartsInfo.PartsType, _PartsInfo.PartsID, ModuleKeyName), _PartsInfo.PartsID.ToString)
                                Next
                            End If
                            If Not IsNothing(.PartsIDPara) Then
                                For i4 As Integer = 0 To .PartsIDPara.Length - 1
                                    If IsNothing(.PartsIDPara(i4)) Then Continue For
                                    Dim _PartsInfo As YSSAddin.ITELDATOR.PartsInfo = GetPartsInfo(PartsInfos, .PartsIDPara(i4))
                                    If IsNothing(_PartsInfo) Then Continue For
                                    If _PartsInfo.KeyName = "" Then Continue For
                                    If IsSARG(_PartsInfo.KeyName) Then Continue For
                                    Ret(Index).Add(GetKeyName(_PartsInfo.KeyName, _PartsInfo.PartsType, _PartsInfo.PartsID, ModuleKeyName), _PartsInfo.PartsID.ToString)
                                Next
                            End If
                        End If
                    End With

                Next
                Index += 1
            Next
        Next
        Return Ret
    End Function

    ''' <summary>
    ''' The first two cases (Nothing, or shorter than four characters) have no body, so they fall
    ''' through to False. In the third case AndAlso binds tighter than Or, so the test is true
    ''' whenever the key contains "SARG" anywhere; for example, "XSARG1" returns True.
    ''' </summary>
    Private Function IsSARG(ByVal KeyName As String) As Boolean

        Select Case True
            Case IsNothing(KeyName)
            Case KeyName.Length < 4
            Case InStr(KeyName, "SARG") <> 0 Or InStr(KeyName, "SSARG") <> 0 _
            AndAlso Mid(KeyName, 5, 4).Equals("SARG") Or Mid(KeyName, 5, 5).Equals("SSARG")
                Return True
            Case Else
        End Select

        Return False
    End Function
    ''' <summary>
    ''' Module parts take their name from ModuleKeyName, keyed by part ID; a missing entry comes
    ''' back as Nothing and CStr turns it into "". All other part types keep their own key name.
    ''' </summary>
    Private Function GetKeyName(ByVal KeyName As String, ByVal PartsType As YSSAddin.ITELDATOR.TypePartsInfo, ByVal PartsID As Integer, ByVal ModuleKeyName As Hashtable) As String
        If PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule Then
            Dim Ret As String = CStr(ModuleKeyName(PartsID))
            Return Ret
        Else
            Return KeyName
        End If
    End Function

    ''' <summary>
    ''' Sets out the request slots for M pages. Slot 0 holds DP data; slots 1 to M are read slots;
    ''' slots M+1 to 2M are cycle slots; then come one write slot and one reread slot. For example,
    ''' M = 3 gives CommTypesCycle 4, CommTypesWrite 7, CommTypesReRead 8, and nine slots.
    ''' RegKeyNames and DP_List must be set first.
    ''' </summary>
    Private Sub CreateCommList()
        Dim ModuleCount As Integer = RegKeyNames.Length 'モジュール枚数
        CommTypesCycle = 1 + ModuleCount
        CommTypesWrite = CommTypesCycle + ModuleCount
        CommTypesReRead = CommTypesWrite + 1
        ReDim _CommType(CommTypesReRead)

        'DPデバイスコメント
        With _CommType(0)
            ' Slot 0 keeps Type 0 (GetDPData); it gets one address per DP_List entry, with the
            ' parameter and register numbers taken as they are.
            ReDim .AdrList(UBound(DP_List))

            For i2 As Integer = 0 To UBound(DP_List)
                .AdrList(i2).PNo = DP_List(i2).PNo
                .AdrList(i2).DRegNum = DP_List(i2).DRegNo
                .AdrList(i2).IsFloat = _MyOwner.Host.IsFloat(DP_List(i2).DRegNo)
            Next
        End With
        For i As Integer = 0 To ModuleCount - 1 'モジュール読込数

            With _CommType(1 + i)
                .Type = CommTypes.DispParameter
                ' Each page slot starts with the two fixed keys. The page's key names are then
                ' added from index 2 on, and a page without a collection keeps only the two fixed
                ' keys.
                ReDim .AdrList(1)
                .AdrList(0).KeyName = PNO_RSDISP
                .AdrList(1).KeyName = PNO_LDMAX


                If ModuleCount = 0 Then
                ElseIf IsNothing(RegKeyNames(i)) Then
                    Continue For
                Else
                    ReDim Preserve .AdrList(RegKeyNames(i).Count + 1)

                    For i2 As Integer = 0 To RegKeyNames(i).Count - 1
                        .AdrList(i2 + 2).KeyName = RegKeyNames(i).Keys(i2)
                    Next
                End If
            End With
        Next

        For i As Integer = 0 To ModuleCount - 1 'モジュール書込数

            With _CommType(CommTypesCycle + i)
                ' Every cycle slot stores the number CommTypesCycle as its Type, which
                ' CreateHexNum maps back through its Case Else branch.
                .Type = CommTypesCycle
                ReDim .AdrList(1)
                .AdrList(0).KeyName = PNO_RSDISP
                .AdrList(1).KeyName = PNO_LDMAX


                If ModuleCount = 0 Then
                ElseIf IsNothing(RegKeyNames(i)) Then
                    Continue For
                Else
                    ReDim Preserve .AdrList(RegKeyNames(i).Count + 1)

                    For i2 As Integer = 0 To RegKeyNames(i).Count - 1
                        .AdrList(i2 + 2).KeyName = RegKeyNames(i).Keys(i2)
                    Next
                End If
            End With
        Next

        ' The write and reread slots get a single empty address each.
        ReDim _CommType(CommTypesWrite).AdrList(0)
        _CommType(CommTypesWrite).Type = CommTypesWrite

        ReDim _CommType(CommTypesReRead).AdrList(0)
        _CommType(CommTypesReRead).Type = CommTypesReRead

        ' Clears Data in every address so that no earlier value is carried into the new lists.
        For i As Integer = 0 To _CommType.Length - 1

            If Not IsNothing(_CommType(i).AdrList) Then
                For i2 As Integer = 0 To _CommType(i).AdrList.Length - 1
                    _CommType(i).AdrList(i2).Data = ""
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Turns each entry into register addresses. For every kind except GetDPData, the parameter
    ''' number and DP are looked up by key name first. Each entry then gets its first register,
    ''' float flag and data type. A parameter that spans several two-register words is expanded in
    ''' place. The struct is passed ByRef, so the caller's slot gets the enlarged array.
    ''' </summary>
    Private Sub SetCommAdress(ByRef _CommType As CommType)
        If IsNothing(_CommType.AdrList) Then Exit Sub
        If _CommType.AdrList.Length = 0 Then Exit Sub
        Dim icount As Integer
        Dim iStart As Integer
        Dim iEnd As Integer
        Dim iAddr As Integer

        Dim i As Integer = 0
        Do
            If _CommType.Type <> CommTypes.GetDPData Then
                MyOwner.Host.GetParameterNoByKeyname(_CommType.AdrList(i).KeyName, _CommType.AdrList(i).PNo, MyOwner.PARA_VER)
                _CommType.AdrList(i).TE_PARA_DP = MyOwner.Host.GetDP(_CommType.AdrList(i).KeyName, MyOwner.PARA_VER)

            End If
            MyOwner.Host.GetDRegNo(_CommType.AdrList(i).PNo, iStart, iEnd, MyOwner.PARA_VER)
            ' Number of extra two-register words after the first; for example, iStart 100 and iEnd
            ' 104 give 2.
            icount = (iEnd - iStart) \ 2

            _CommType.AdrList(i).DRegNum = iStart
            _CommType.AdrList(i).IsFloat = _MyOwner.Host.IsFloat(_CommType.AdrList(i).DRegNum)

            _CommType.AdrList(i).DataType = MyOwner.Host.GetPType(_CommType.AdrList(i).PNo, MyOwner.PARA_VER)

            ' The array grows by icount, later entries are shifted toward the end, and the new
            ' gaps are filled with copies of entry i whose register number goes up by 2 each time.
            ' For the example above this gives registers 100, 102 and 104. The index then skips
            ' past the copies so they are not expanded again.
            If icount > 0 Then
                ReDim Preserve _CommType.AdrList(UBound(_CommType.AdrList) + icount)
                For i2 As Integer = UBound(_CommType.AdrList) To i + 1 Step -1
                    iAddr = i2 - icount
                    If iAddr > 0 Then
                        _CommType.AdrList(i2) = _CommType.AdrList(iAddr)
                    Else
                        Exit For
                    End If
                Next
                For i2 As Integer = i + 1 To i + icount
                    _CommType.AdrList(i2) = _CommType.AdrList(i)
                    _CommType.AdrList(i2).DRegNum = _CommType.AdrList(i2 - 1).DRegNum + 2
                    _CommType.AdrList(i2).IsFloat = _MyOwner.Host.IsFloat(_CommType.AdrList(i2).DRegNum)
                Next
                i = i + icount
            End If
            i = i + 1
            ' The loop ends after the last entry, including entries that expansion added.
            If i > UBound(_CommType.AdrList) Then
                i = 0
                Exit Do
            End If
        Loop
    End Sub


    ''' <summary>
    ''' Values 0 to 5 are returned as they are. Any other DP type is looked up in DP_List and its
    ''' DPNum returned, or 0 if there is no match.
    ''' </summary>
    Private Function GetDPPlace(ByVal DPType As YSSAddin.IYSS_Host.TE_PARA_DP) As Integer
        Select Case DPType
            Case 0, 1, 2, 3, 4, 5
                Return DPType
            Case Else

                For i As Integer = 0 To DP_List.Length - 1
                    If DPType = DP_List(i).DPType Then
                        Return DP_List(i).DPNum
                    End If
                Next
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Converts decimal text to an integer scaled by 10 to the power of the decimal places,
    ''' rounding with the "F0" format. The places come from the matching DP_List entry if there is
    ''' one. If not, dp_0 to dp_4 give 0 to 4 places and any other type gives 5. For example,
    ''' "12.34" with 2 places gives 1234. False is returned, and RetData left unchanged, when the
    ''' scaled value does not fit in an Integer. CDbl throws on text that is not numeric.
    ''' </summary>
    Private Function DataFormatInt(ByVal DPType As YSSAddin.IYSS_Host.TE_PARA_DP, ByVal FData As String, ByRef RetData As Integer) As Boolean
        Dim ModuleDP As Integer = -1
        For i As Integer = 0 To UBound(DP_List)
            If DP_List(i).DPType = DPType Then
                ModuleDP = DP_List(i).DPNum
                Exit For
            End If
        Next

        Dim TmpData As Integer

        Select Case ModuleDP
            Case -1
                Select Case DPType
                    Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_0
                        If Integer.TryParse(CDbl(FData).ToString("F0"), TmpData) = True Then
                            RetData = TmpData
                        Else
                            Return False
                        End If

                    Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_1
                        If Integer.TryParse((CDbl(FData) * 10).ToString("F0"), TmpData) = True Then
                            RetData = TmpData
                        Else
                            Return False
                        End If

                    Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_2
                        If Integer.TryParse((CDbl(FData) * 100).ToString("F0"), TmpData) = True Then
                            RetData = TmpData
                        Else
                            Return False
                        End If

                    Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_3
                        If Integer.TryParse((CDbl(FData) * 1000).ToString("F0"), TmpData) = True Then
                            RetData = TmpData
                        Else
                            Return False
                        End If

                    Case YSSAddin.IYSS_Host.TE_PARA_DP.dp_4
                        If Integer.TryParse((CDbl(FData) * 10000).ToString("F0"), TmpData) = True Then
                            RetData = TmpData
                        Else
                            Return False
                        End If

                    Case Else
                        If Integer.TryParse((CDbl(FData) * 100000).ToString("F0"), TmpData) = True Then
                            RetData = TmpData
                        Else
                            Return False
                        End If

                End Select

            Case 0
                If Integer.TryParse(CDbl(FData).ToString("F0"), TmpData) = True Then
                    RetData = TmpData
                Else
                    Return False
                End If

            Case Else
                ' 10 ^ ModuleDP is a Double, so the product is rounded only by the "F0"
                ' formatting.
                If Integer.TryParse((CDbl(FData) * (10 ^ ModuleDP)).ToString("F0"), TmpData) = True Then
                    RetData = TmpData
                Else
                    Return False
                End If
        End Select
        Return True
    End Function

    ''' <summary>
    ''' The same scaling as the Boolean overload, but the result stays text and is not
    ''' range-checked; for example, DP 2 and "1.5" give "150".
    ''' </summary>
    Private Function DataFormatInt(ByVal DP As Integer, ByVal FData As String) As String
        Dim Ret As String
        Select Case DP
            Case 0
                Ret = CDbl(FData).ToString("F0")
            Case Else
                Ret = (CDbl(FData) * (10 ^ DP)).ToString("F0")
        End Select
        Return Ret
    End Function

    ''' <summary>
    ''' Packs a request kind into the upper four hex digits and a page index into the lower four.
    ''' For example, kind 1 and page 3 give "00010003", which is 65539. Kinds other than 0, 1, write
    ''' and reread are all stored as CommTypesCycle. Each part must fit in four hex digits for the
    ''' eight-digit result to parse.
    ''' </summary>
    Private Function CreateHexNum(ByVal ComType As Integer, ByVal SelectedPageIdx As Integer) As Integer
        Dim PageIdx As String
        Dim [CType] As Integer

        Select Case ComType
            Case CommTypes.GetDPData
                [CType] = 0
            Case CommTypes.DispParameter
                [CType] = 1
            Case CommTypesReRead
                [CType] = CommTypesReRead
            Case CommTypesWrite
                [CType] = CommTypesWrite
            Case Else
                [CType] = CommTypesCycle
        End Select
        PageIdx = [CType].ToString("X4")

        Dim Page As String = SelectedPageIdx.ToString("X4")

        Dim str As String = PageIdx + Page
        Return Convert.ToInt32(str, 16)
    End Function

    ''' <summary>
    ''' Reverses CreateHexNum: 65539 is formatted as "00010003" and split into kind 1 and page 3.
    ''' </summary>
    Private Sub ReadHexNum(ByVal SID As Integer, ByRef ComType As Integer, ByRef SelectedPageIdx As Integer)
        Dim str As String = SID.ToString("X8")
        ComType = Convert.ToInt32((str.Substring(0, 4)), 16)
        SelectedPageIdx = Convert.ToInt32(str.Substring(4, 4), 16)
    End Sub

    ''' <summary>
    ''' Shows the module and comment-box counts against their limits in the status bar; called after
    ''' loads, switches and edits.
    ''' </summary>
    Public Sub TotalRefresh()
        StatusBAR_ModuleLabel.Text = My.Resources.MSG_TOTAL_MODULES & _ProgramData.PartsInfoModuleCount.ToString & "/" & _ProgramData.PartsInfoModuleMax.ToString
        StatusBAR_CommentLabel.Text = My.Resources.MSG_TOTAL_COMMENTBOX & _ProgramData.PartsInfoCommentCount.ToString & "/" & _ProgramData.PartsInfoCommentMax.ToString
    End Sub

    Public Property MyOwner() As TELDATOR
        Get
            Return _MyOwner
        End Get
        Set(ByVal value As TELDATOR)
            _MyOwner = value
        End Set
    End Property
    ''' <summary>
    ''' Setting False marks the current data as the new baseline: the history is reset to it and
    ''' Undo/Redo are updated. Setting True leaves the history as it is.
    ''' </summary>
    Public Property Modified() As Boolean
        Get
            Return _Modified
        End Get
        Set(ByVal value As Boolean)
            _Modified = value
            If (Not value) Then
                _EditBuffer.UndoReset(_ProgramData)
                MenuBAR_Edit_Undo.Enabled = _EditBuffer.CanUndo
                MenuBAR_Edit_Redo.Enabled = _EditBuffer.CanRedo
            End If
        End Set
    End Property

    ''' <summary>
    ''' Passes the flag on to the canvas and turns off the IME on the title box while input mode is
    ''' on.
    ''' </summary>
    Public WriteOnly Property InputMode() As Boolean
        Set(ByVal value As Boolean)
            Program_Page.InputMode = value
            If value Then
                TitleBAR.ImeMode = Windows.Forms.ImeMode.Disable
            Else
                TitleBAR.ImeMode = Windows.Forms.ImeMode.NoControl
            End If
        End Set
    End Property

    Public Property WindowType() As YSSAddin.ITELDATOR.ModuleWindowType
        Get
            Return _WindowType
        End Get
        Set(ByVal value As YSSAddin.ITELDATOR.ModuleWindowType)
            _WindowType = value
        End Set
    End Property

    ''' <summary>
    ''' Direct pass-through to _ProgramData; reads return Nothing and writes are ignored while it
    ''' has not been created.
    ''' </summary>
    Public Property SheetInfos() As YSSAddin.ITELDATOR.SheetInfo()
        Get
            If (_ProgramData Is Nothing) Then Return Nothing
            Return _ProgramData.SheetInfos
        End Get
        Set(ByVal value As YSSAddin.ITELDATOR.SheetInfo())
            If (_ProgramData Is Nothing) Then Exit Property
            _ProgramData.SheetInfos = value
        End Set
    End Property

    Public Property PartsInfos() As YSSAddin.ITELDATOR.PartsInfo()
        Get
            If (_ProgramData Is Nothing) Then Return Nothing
            Return _ProgramData.PartsInfos
        End Get
        Set(ByVal value As YSSAddin.ITELDATOR.PartsInfo())
            If (_ProgramData Is Nothing) Then Exit Property
            _ProgramData.PartsInfos = value
        End Set
    End Property

    Public Property CommSet() As YSSAddin.IYSS_Host.uCommSet
        Get
            Return _Commset
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.uCommSet)
            _Commset = value
        End Set
    End Property

    Public Property Activate_CommunicationForm() As Boolean
        Get
            Return _Activate_CommunicationForm
        End Get
        Set(ByVal value As Boolean)
            _Activate_CommunicationForm = value
        End Set
    End Property

    ''' <summary>
    ''' Puts monitored values into the controls of the parts on the canvas. An input part gets the
    ''' value whose KeyName matches its D register key. A module part gets, as its output, the value
    ''' with its part ID. Then each input port up to intPortMax shows the value of the part wired to
    ''' it, looked up by key for inputs and by part ID otherwise. A port with no source, or no value
    ''' for its source, shows "".
    ''' </summary>
    Friend Sub DisplayMonitorValue(ByVal aValue() As MonitorValue)
        Dim cCtls() As Control

        For Each PartsInfo As PartsInfo In _ProgramData.PartsInfoList(True)

            ' Left at -1 for any other part type, so the port loop below runs zero times; modules
            ' use ports 0 to 7, outputs and SUBOUT port 0, OutputEN ports 0 to 1.
            Dim intPortMax As Integer = -1
            If (PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput) Then
                For Each str As MonitorValue In aValue
                    If (String.Equals(str.KeyName, PartsInfo.DRegisterInfo.KeyName)) Then
                        cCtls = Program_Page.Page_Panel1.Controls.Find(PartsInfo.Name, False)
                        If (0 < cCtls.Length) Then
                            Dim cYINP As YSInput.YSInput = CType(cCtls(0), YSInput.YSInput)
                            cYINP.StrValue = str.MValue
                        End If
                        cCtls = Program_Page.Page_Panel2.Controls.Find(PartsInfo.Name, False)
                        If (0 < cCtls.Length) Then
                            Dim cYINP As YSInput.YSInput = CType(cCtls(0), YSInput.YSInput)
                            cYINP.StrValue = str.MValue
                        End If
                        Exit For
                    End If
                Next
            ElseIf (PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule) Then
                For Each str As MonitorValue In aValue
                    If (str.PartsID = PartsInfo.PartsID) Then
                        cCtls = Program_Page.Page_Panel1.Controls.Find(PartsInfo.Name, False)
                        If (0 < cCtls.Length) Then
                            Dim cYMOD As YSModule.YSModule = CType(cCtls(0), YSModule.YSModule)
                            cYMOD.IOValue(YSModule.YSModule.ModuleIO.Output) = str.MValue
                        End If
                        cCtls = Program_Page.Page_Panel2.Controls.Find(PartsInfo.Name, False)
                        If (0 < cCtls.Length) Then
                            Dim cYMOD As YSModule.YSModule = CType(cCtls(0), YSModule.YSModule)
                            cYMOD.IOValue(YSModule.YSModule.ModuleIO.Output) = str.MValue
                        End If
                        Exit For
                    End If
                Next
                intPortMax = 7
            ElseIf (PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutput) _
            Or (PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeSUBOUT) Then
                intPortMax = 0
            ElseIf (PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutputEN) Then
                intPortMax = 1
            End If

            For k As Integer = 0 To intPortMax
                Dim str As String = ""
                Dim piIN As PartsInfo = PartsInfo.PartsInfoIn(k)

                If (piIN IsNot Nothing) Then
                    If (piIN.PartsType = ITELDATOR.TypePartsInfo.TypeInput) Then
                        For Each val As TELDATOR.MonitorValue In aValue
                            If (String.Equals(val.KeyName, piIN.DRegisterInfo.KeyName)) Then
                                str = val.MValue
                                Exit For
                            End If
                        Next
                    Else
                        For Each val As TELDATOR.MonitorValue In aValue
                            If (val.PartsID = piIN.PartsID) Then
                                str = val.MValue
                                Exit For
                            End If
                        Next
                    End If
                End If

                ' Both panels are updated because a split view can show the same part twice; Find
                ' searches only each panel's direct children.
                cCtls = Program_Page.Page_Panel1.Controls.Find(PartsInfo.Name, False)
                If (0 < cCtls.Length) Then
                    If PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                        Dim cYMOD As YSModule.YSModule = CType(cCtls(0), YSModule.YSModule)
                        cYMOD.IOValue(CType(k, YSModule.YSModule.ModuleIO)) = str
                    Else
                        Dim cYOUT As YSOutput.YSOutput = CType(cCtls(0), YSOutput.YSOutput)
                        cYOUT.IOValue(CType(k, YSOutput.YSOutput.OutputIO)) = str
                    End If
                End If

                cCtls = Program_Page.Page_Panel2.Controls.Find(PartsInfo.Name, False)
                If (0 < cCtls.Length) Then
                    If PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                        Dim cYMOD As YSModule.YSModule = CType(cCtls(0), YSModule.YSModule)
                        cYMOD.IOValue(CType(k, YSModule.YSModule.ModuleIO)) = str
                    Else
                        Dim cYOUT As YSOutput.YSOutput = CType(cCtls(0), YSOutput.YSOutput)
                        cYOUT.IOValue(CType(k, YSOutput.YSOutput.OutputIO)) = str
                    End If
                End If
            Next k
        Next PartsInfo
    End Sub

    Public Property CtrlStatus As TypeCtrlStatus
        Get
            Return _CtrlStatus
        End Get
        Set(value As TypeCtrlStatus)
            _CtrlStatus = value
        End Set
    End Property

    ''' <summary>
    ''' コメント表示
    ''' </summary>
    ''' <param name="FileName">シーケンス図ファイル名</param>
    ''' <param name="Comment">コメント内容</param>
    ''' <remarks>親(TELDATOR)にわたすイベントハンドラー</remarks>
    Public Event ShowPartsCommentForm(ByVal FileName As String, ByVal Comment As String)

    ''' <summary>
    ''' Added to the title by the Load handler and sent with the comment when the comment label is
    ''' clicked, so it must be set before the form loads.
    ''' </summary>
    Private _partsfilename As String
    Private _CommentText As String

    ''' <summary>
    ''' パーツコメントのファイル名
    ''' </summary>
    ''' <value>シーケンス図ファイル名</value>
    ''' <returns>シーケンス図ファイル名</returns>
    Public Property SetPartsFileName As String
        Get
            Return _partsfilename
        End Get
        Set(value As String)
            _partsfilename = value
        End Set
    End Property

    ''' <summary>
    ''' パーツコメント内容
    ''' </summary>
    ''' <value>コメント内容</value>
    ''' <returns>コメント内容</returns>
    Public Property SetPartsComment As String
        Get
            Return _CommentText
        End Get
        Set(value As String)
            _CommentText = value
        End Set
    End Property

    ''' <summary>
    ''' コメント未設定の警告を抑制する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ExclusionWarningToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExclusionWarningToolStripMenuItem.Click
        ' The menu item's check state decides whether the owner skips the program warning check.
        _MyOwner.CancelProgramWarningCheck = Me.ExclusionWarningToolStripMenuItem.Checked
    End Sub

    Private Sub OptionToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.ExclusionWarningToolStripMenuItem.Checked = _MyOwner.CancelProgramWarningCheck
    End Sub

    ''' <summary>
    ''' Adds the inside or scaling mode text to the title that was saved in monitor mode at load
    ''' time.
    ''' </summary>
    Public Sub ShowValueMode(value As Boolean)
        If value Then
            Me.Text = ThisFormTitle + My.Resources.ShowModeMsg_Inside
        Else
            Me.Text = ThisFormTitle + My.Resources.ShowModeMsg_Scaling
        End If
    End Sub

    ''' <summary>
    ''' Runs inside MyBase.OnLoad, before DispModule, and adds " : " and the file name to the title.
    ''' </summary>
    Private Sub ModuleProgramCheck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text + " : " + Me._partsfilename
    End Sub


    ''' <summary>
    ''' Hands the stored file name and comment to the owner through the event; this form does not
    ''' show them itself.
    ''' </summary>
    Private Sub BtnPartsCommentCheckOpen_Click(sender As System.Object, e As System.EventArgs) Handles ToolStripStatusCommentOpenLabel.Click

        'コメント表示
        RaiseEvent ShowPartsCommentForm(SetPartsFileName, SetPartsComment)

    End Sub


    ''' <summary>
    ''' Hand cursor while the pointer is over the clickable comment label, back to default when it
    ''' leaves.
    ''' </summary>
    Private Sub ToolStripStatusCommentOpenLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusCommentOpenLabel.MouseEnter
        Me.Cursor = Cursors.Hand
    End Sub

    Private Sub ToolStripStatusCommentOpenLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripStatusCommentOpenLabel.MouseLeave
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' モジュールウィンドウＯＰＥＮ完了時にマウスカーソルの変更
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ModuleProgramCheck_Shown(sender As System.Object, e As System.EventArgs) Handles MyBase.Shown
        ' Puts the host's cursor back to the default once this window has been shown for the first
        ' time.
        _Host.CursorSet = Cursors.Default
    End Sub

End Class
