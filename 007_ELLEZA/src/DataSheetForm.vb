''' <summary>
''' Lets the user edit a data sheet in a tabbed MDI child form, made of a table of file-information
''' text boxes plus three grids for IO entries, P parameters and K parameters. Load copies the
''' DataSheetData given through the DataSheetData property into the controls, and GetWorkData with
''' SetEditData copies the controls back into newly sized arrays. MyOwner must be set before Load,
''' because load, activation, closing and every byte check call into it. Key presses and text
''' changes in the boxes and in the grid text editor pass through Chk_KeyPress and Chk_TextChanged,
''' which read the shared intMaxByte limit that the calling handler has just chosen. Edit commands
''' act on the control that GetActiveTextControl picks for the current tab, and each text change
''' sets the Modified flag that FormClosing asks about.
''' </summary>
Public Class DataSheetForm

    ''' <summary>
    ''' Fifteen rows by two columns of file-information text boxes, indexed (row, column) in the
    ''' same shape as DataSheetData.FileInfo. Rows 0, 4 and 5 use a single box for both columns, so
    ''' their column-1 slots repeat the column-0 box and are skipped when data is copied in or out.
    ''' </summary>
    Private objTxt(14, 1) As Object
    Private _owner As Class1
    ''' <summary>
    ''' Set by every text change in a box or grid editor and cleared at the end of Load or when
    ''' GetWorkData is told the file was saved; FormClosing prompts only while it is True.
    ''' </summary>
    Private _modified As Boolean
    ''' <summary>
    ''' Read only by Load for the initial values; edits are handed back through GetWorkData in a
    ''' separate structure.
    ''' </summary>
    Private _datasheetdata As YSSAddin.IELLEZA.DataSheetData
    ''' <summary>
    ''' Tab index selected at load, passed through DataSheetPage.
    ''' </summary>
    Private _defaultpage As YSSAddin.IELLEZA.DataSheetDefaultPage = YSSAddin.IELLEZA.DataSheetDefaultPage.FileInformation
    ''' <summary>
    ''' Grid text editor most recently shown by any of the three grids; its Text_* subscriptions are
    ''' removed before it is replaced, so a reused editing control is not subscribed again on each
    ''' edit.
    ''' </summary>
    Private TextEditCtrl As DataGridViewTextBoxEditingControl = Nothing
    ''' <summary>
    ''' File-information box that currently has focus, kept by TextBox_Enter and TextBox_Leave and
    ''' used by GetActiveTextControl on the first tab.
    ''' </summary>
    Private ActiveTextBox As TextBox


    ''' <summary>
    ''' Read by Text_Enter on each entry: True disables the IME, False turns it on.
    ''' </summary>
    Private _InputMode As Boolean

    ''' <summary>
    ''' IME mode last chosen by IMESetting, kept so that grid editors shown later get the same mode.
    ''' </summary>
    Private ime As Windows.Forms.ImeMode
    ''' <summary>
    ''' Byte limit for the control being edited. Each box handler and EditingControlShowing set it
    ''' just before the checks run. When a grid editor's name matches none of the name tests in
    ''' Text_KeyPress or Text_TextChanged, the value set by EditingControlShowing is kept.
    ''' </summary>
    Private intMaxByte As Integer

    ''' <summary>
    ''' Prefixes for the row headers of the P and K parameter grids.
    ''' </summary>
    Private Const P As String = "P"
    Private Const K As String = "K"

    ''' <summary>
    ''' Must be set before the form loads, since Load reads FileInfo, IO, PPara and KPara from it.
    ''' </summary>
    Public WriteOnly Property DataSheetData() As YSSAddin.IELLEZA.DataSheetData
        Set(ByVal value As YSSAddin.IELLEZA.DataSheetData)
            _datasheetdata = value
        End Set
    End Property
    Public Property MyOwner() As Class1
        Get
            Return _owner
        End Get
        Set(ByVal value As Class1)
            _owner = value
        End Set
    End Property

    Public Property DefaultPage() As YSSAddin.IELLEZA.DataSheetDefaultPage
        Get
            DefaultPage = _defaultpage
        End Get
        Set(ByVal Value As YSSAddin.IELLEZA.DataSheetDefaultPage)
            _defaultpage = Value
        End Set
    End Property

    ''' <summary>
    ''' Maps the enum straight to a tab index, so the enum values must match tab positions; after
    ''' Load removes tabs, indices past 1 refer to the tabs that remain.
    ''' </summary>
    Public Property DataSheetPage() As YSSAddin.IELLEZA.DataSheetDefaultPage
        Get
            DataSheetPage = TabDataSheet.SelectedIndex
        End Get
        Set(ByVal Value As YSSAddin.IELLEZA.DataSheetDefaultPage)
            TabDataSheet.SelectedIndex = Value
        End Set
    End Property
    Friend Property Modified() As Boolean
        Get
            Return _modified
        End Get
        Set(ByVal Value As Boolean)
            _modified = Value
        End Set
    End Property

    ''' <summary>
    ''' Setting this only stores the flag used by Text_Enter and read once by Load; ChangeInputMode
    ''' applies IME modes to controls that already exist.
    ''' </summary>
    Public Property InputMode() As Boolean
        Get
            Return _InputMode
        End Get
        Set(ByVal Value As Boolean)
            _InputMode = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds the box table, fills every control from _datasheetdata, then stacks the boxes
    ''' vertically. _modified is cleared last because assigning Text raises Text_TextChanged, which
    ''' marks the form modified.
    ''' </summary>
    Private Sub DataSheetForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load


        With Me
            Dim i, j As Integer
            Dim strParaP(29) As String
            Dim strParaK(99) As String

            '-------------------------------------------------------
            '２次元配列にフォームオブジェクト入れ
            objTxt(0, 0) = txtRow0
            objTxt(1, 0) = txtRow2_col0
            objTxt(2, 0) = txtRow3_col0
            objTxt(3, 0) = txtRow4_col0
            ' Rows 4 and 5 map to txtRow5 and txtRow6 and row 0 to txtRow0; each of these single
            ' boxes is stored again in column 1 below.
            objTxt(4, 0) = txtRow5
            objTxt(5, 0) = txtRow6
            objTxt(6, 0) = txtRow7_col0
            objTxt(7, 0) = txtRow8_col0
            objTxt(8, 0) = txtRow9_col0
            objTxt(9, 0) = txtRow10_col0
            objTxt(10, 0) = txtRow11_col0
            objTxt(11, 0) = txtRow12_col0
            objTxt(12, 0) = txtRow13_col0
            objTxt(13, 0) = txtRow14_col0
            objTxt(14, 0) = txtRow15_col0

            objTxt(0, 1) = txtRow0
            objTxt(1, 1) = txtRow2_col1
            objTxt(2, 1) = txtRow3_col1
            objTxt(3, 1) = txtRow4_col1
            objTxt(4, 1) = txtRow5
            objTxt(5, 1) = txtRow6
            objTxt(6, 1) = txtRow7_col1
            objTxt(7, 1) = txtRow8_col1
            objTxt(8, 1) = txtRow9_col1
            objTxt(9, 1) = txtRow10_col1
            objTxt(10, 1) = txtRow11_col1
            objTxt(11, 1) = txtRow12_col1
            objTxt(12, 1) = txtRow13_col1
            objTxt(13, 1) = txtRow14_col1
            objTxt(14, 1) = txtRow15_col1

            ' Addition binds tighter than concatenation, so index 0 gets "P1" and index 29 gets
            ' "P30"; the K loop below gives "K1" to "K100".
            For i = 0 To 29
                strParaP(i) = P & i + 1
            Next


            For i = 0 To 99
                strParaK(i) = K & i + 1
            Next

            ' Every slot, the repeated ones included, gets the shared context menu and the
            ' Enter/Leave handlers, so the single boxes of rows 0, 4 and 5 are subscribed once per
            ' column.
            For i = LBound(objTxt, 1) To UBound(objTxt, 1)

                For j = LBound(objTxt, 2) To UBound(objTxt, 2)

                    CType(objTxt(i, j), TextBox).ContextMenuStrip = ContextMenuStrip1

                    With CType(objTxt(i, j), TextBox)
                        AddHandler .Enter, AddressOf TextBox_Enter
                        AddHandler .Leave, AddressOf TextBox_Leave
                    End With

                    ' Column-1 slots of rows 0, 4 and 5 are skipped so the shared box keeps its
                    ' column-0 value; for example i = 4, j = 1 is skipped while i = 4, j = 0 loads
                    ' FileInfo(4, 0).
                    If Not (((i = 0 Or i = 4 Or i = 5) And j = 1)) Then
                        CType(objTxt(i, j), TextBox).Text = _datasheetdata.FileInfo(i, j)

                    End If
                Next
            Next
            ' One grid row per first-dimension entry of IO, carrying both of its columns.
            For i = LBound(_datasheetdata.IO, 1) To UBound(_datasheetdata.IO, 1)
                GrdIO.Rows.Add(_datasheetdata.IO(i, 0), _datasheetdata.IO(i, 1))
            Next
            ' Row j is the row just added only when PPara starts at index 0 and the grid starts
            ' empty; with more than 30 entries strParaP would run out of labels.
            For j = LBound(_datasheetdata.PPara) To UBound(_datasheetdata.PPara)
                GrdPPara.Rows.Add(_datasheetdata.PPara(j))
                GrdPPara.Rows(j).HeaderCell.Value = strParaP(j)

            Next
            For j = LBound(_datasheetdata.KPara) To UBound(_datasheetdata.KPara)
                GrdKPara.Rows.Add(_datasheetdata.KPara(j))
                GrdKPara.Rows(j).HeaderCell.Value = strParaK(j)
            Next

            ' Edit-menu items start disabled. EditMenu_DropDownOpening enables them from the
            ' active control's selection and the clipboard, and DropDownClosed disables them
            ' again.
            ToolStripMenuItem1.Enabled = False
            ToolStripMenuItem2.Enabled = False
            PasteToolStripMenuItem.Enabled = False
            DeleteToolStripMenuItem1.Enabled = False

            ' Changing the tab here raises TabDataSheet_SelectedIndexChanged, which needs
            ' MdiParent to be the host.
            DataSheetPage = DefaultPage

            ChangeInputMode(_InputMode)


            ' Tabs 2 and 3 stay only for model YS1700 in programmable mode. Otherwise index 2 is
            ' removed twice, because after the first removal the old tab 3 moves to index 2.
            If MyOwner.Model <> YSSAddin.IYSS_Host.YS_Model.YS1700 Or _
                MyOwner.ControllerMode <> YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then
                TabDataSheet.TabPages.RemoveAt(2)
                TabDataSheet.TabPages.RemoveAt(2)
            End If

            '---------------------------
            '画面レイアウトの初期化
            '2015.07.22 add start
            '------------------------------------
            Dim intRow As Integer
            Dim intCol As Integer
            Dim ptBase As Point

            ' Stacks each column's boxes from row 1 downward, each Top being the previous box's Y
            ' plus the height of the box at intRow. Rows 4 and 5 are skipped. For i = 6 the height
            ' comes from row 3, and intRow is set to 6 without the usual increment, so row 7 is
            ' placed under txtRow6 using txtRow6's own height.
            intRow = 0
            For intCol = 0 To 1
                ptBase = CType(objTxt(1, intCol), TextBox).Location
                intRow = 1
                For i = 2 To 14
                    If Not (i = 4) And Not (i = 5) Then
                        CType(objTxt(i, intCol), TextBox).Top = ptBase.Y + CType(objTxt(intRow, intCol), TextBox).Height
                        If i = 6 Then
                            intRow = 6
                        End If
                        ptBase = CType(objTxt(i, intCol), TextBox).Location
                        If Not i = 6 Then
                            intRow = intRow + 1
                        End If
                    End If
                Next i
            Next intCol
            ' txtRow5 goes under row 14 of column 0 and txtRow6 under it. txtRow6 is also row 6,
            ' so this placement overrides the one the loop gave it, while rows 7 to 14 keep the
            ' offsets computed from its earlier position.
            CType(objTxt(4, 0), TextBox).Top = CType(objTxt(14, 0), TextBox).Top + CType(objTxt(14, 0), TextBox).Height
            CType(objTxt(5, 0), TextBox).Top = CType(objTxt(4, 0), TextBox).Top + CType(objTxt(4, 0), TextBox).Height
            ' Stretches txtRow6 to leave 10 pixels at the bottom of Panel1; for example, a panel
            ' height of 500 and a Top of 420 give a Height of 500 - 430 = 70.
            CType(objTxt(5, 0), TextBox).Height = Me.Panel1.Height - (CType(objTxt(5, 0), TextBox).Top + 10)

            _modified = False
        End With

        '---------------------------
        '画面レイアウトの初期化
        '2015.07.22 add end
        '------------------------------------

    End Sub

    ''' <summary>
    ''' Runs on every activation: syncs the View menu with the host's sub-window and bar visibility,
    ''' shows and enables the toolbar, and selects the file-window node for the current tab.
    ''' </summary>
    Private Sub DataSheetForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        MyOwner.IsDataSheetActive = True
        If MyOwner.Host.GetProgramingType() = YSSAddin.IYSS_Host.ProgramType.Modules Then
            ' The module-window item is shown only when the host's programming type is Modules.
            MenuBAR_View_ModuleWindow.Visible = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow)
        Else
            MenuBAR_View_ModuleWindow.Visible = False
        End If

        ' The parts-window item is hidden whenever this form is active, though its Checked state
        ' is still synced below.
        MenuBAR_View_PartsWindow.Visible = False
        MenuBAR_View_RegisterWindow.Visible = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow)


        MenuBAR_View_FileWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow)
        MenuBAR_View_PartsWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.PartsWindow)
        MenuBAR_View_ModuleWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow)
        MenuBAR_View_RegisterWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow)


        MenuBAR_View_ToolBar.Checked = MyOwner.Host.ToolBar_Visible
        MenuBAR_View_StatusBar.Checked = MyOwner.Host.StatusBar_Visible

        SetToolBarEnabled(True)
        ActivateDataSheetTabFileWindow()
    End Sub

    ''' <summary>
    ''' Hides and disables the toolbar so its buttons do not act on this form while another window
    ''' is active.
    ''' </summary>
    Private Sub DataSheetForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        MyOwner.IsDataSheetActive = False
        SetToolBarEnabled(False)
    End Sub

    ''' <summary>
    ''' Prompts about unsaved changes only when Modified is True.
    ''' </summary>
    Private Sub DataSheetForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim strFileName As String
        Dim strFilePath As String
        Dim strMsg As String
        Dim strMsgFmt As String
        Dim strTitle As String

        If e.CloseReason = CloseReason.MdiFormClosing Then
            '親ウィンドウクローズ中は何もしない
            Exit Sub
        End If

        If Modified = True Then
            With Me
                strFileName = MyOwner.Host.FileName
                strFilePath = MyOwner.Host.FilePath
                ' An empty host path selects the plain save message; otherwise @FileName@ in the
                ' resource text is replaced by the host's file name.
                If strFilePath.Equals("") Then
                    strMsg = My.Resources.MSG_SAVE_DATASHEET
                Else
                    strMsgFmt = "@FileName@"
                    strMsg = My.Resources.MSG_SAVEAS_DATASHEET
                    strMsg = Replace(strMsg, strMsgFmt, strFileName)
                End If
                ' The low-password-level question replaces whichever message was chosen above.
                If MyOwner.Host.IsPasswordLowLevel(True, "") = True Then
                    strMsg = My.Resources.MSG_Q_UPDATE_DATASHEET_PASSLOWLEVEL
                End If

                strTitle = .Text
                Dim intResult As MsgBoxResult
                ' The result decides the close: Cancel keeps the form open, No clears Modified,
                ' and Yes or any other result lets the close go ahead with Modified unchanged.
                intResult = MsgBox(strMsg, MsgBoxStyle.ApplicationModal _
                        Or MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore _
                        Or MsgBoxStyle.Question, strTitle)
                Select Case intResult
                    Case MsgBoxResult.Yes
                    Case MsgBoxResult.No
                        Modified = False
                    Case MsgBoxResult.Cancel
                        e.Cancel = True
                        Exit Sub
                End Select
            End With
        End If
    End Sub

    ''' <summary>
    ''' Runs for every file-information box and, through AddHandler, for the grid text editor. Tag =
    ''' True records that the control was just entered, so the next mouse-down selects all of its
    ''' text.
    ''' </summary>
    Private Sub Text_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRow2_col0.Enter, txtRow2_col1.Enter, txtRow3_col0.Enter, txtRow3_col1.Enter, txtRow4_col0.Enter, txtRow4_col1.Enter, _
        txtRow5.Enter, txtRow6.Enter, txtRow7_col0.Enter, txtRow7_col1.Enter, txtRow8_col0.Enter, txtRow8_col1.Enter, txtRow9_col0.Enter, txtRow9_col1.Enter, txtRow10_col0.Enter, txtRow10_col1.Enter, txtRow11_col0.Enter, _
        txtRow11_col1.Enter, txtRow12_col0.Enter, txtRow12_col1.Enter, txtRow13_col0.Enter, txtRow13_col1.Enter, txtRow14_col0.Enter, txtRow14_col1.Enter, txtRow15_col0.Enter, txtRow15_col1.Enter, txtRow0.Enter
        If InputMode = False Then
            CType(sender, System.Windows.Forms.TextBox).ImeMode = Windows.Forms.ImeMode.On
        Else
            CType(sender, System.Windows.Forms.TextBox).ImeMode = Windows.Forms.ImeMode.Disable
        End If
        CType(sender, System.Windows.Forms.TextBox).Tag = True
    End Sub
    ''' <summary>
    ''' Only the first click after entering selects the whole text; Tag is then reset so later
    ''' clicks place the caret normally.
    ''' </summary>
    Private Sub Text_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtRow2_col0.MouseDown, txtRow2_col1.MouseDown, txtRow3_col0.MouseDown, txtRow3_col1.MouseDown, txtRow4_col0.MouseDown, txtRow4_col1.MouseDown, _
        txtRow5.MouseDown, txtRow6.MouseDown, txtRow7_col0.MouseDown, txtRow7_col1.MouseDown, txtRow8_col0.MouseDown, txtRow8_col1.MouseDown, txtRow9_col0.MouseDown, txtRow9_col1.MouseDown, txtRow10_col0.MouseDown, txtRow10_col1.MouseDown, txtRow11_col0.MouseDown, _
        txtRow11_col1.MouseDown, txtRow12_col0.MouseDown, txtRow12_col1.MouseDown, txtRow13_col0.MouseDown, txtRow13_col1.MouseDown, txtRow14_col0.MouseDown, txtRow14_col1.MouseDown, txtRow15_col0.MouseDown, txtRow15_col1.MouseDown, txtRow0.MouseDown
        If CType(sender, System.Windows.Forms.TextBox).Tag = True Then
            CType(sender, System.Windows.Forms.TextBox).SelectAll()
        End If
        CType(sender, System.Windows.Forms.TextBox).Tag = False
    End Sub

    ''' <summary>
    ''' Limits are 32 bytes for _col0 boxes and txtRow5, 40 for _col1 boxes and txtRow0, and 1200
    ''' for txtRow6. The key is swallowed when Chk_KeyPress reports that it would overflow.
    ''' </summary>
    Private Sub Text_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtRow2_col0.KeyPress, txtRow2_col1.KeyPress, txtRow3_col0.KeyPress, txtRow3_col1.KeyPress, txtRow4_col0.KeyPress, txtRow4_col1.KeyPress, _
             txtRow5.KeyPress, txtRow6.KeyPress, txtRow7_col0.KeyPress, txtRow7_col1.KeyPress, txtRow8_col0.KeyPress, txtRow8_col1.KeyPress, txtRow9_col0.KeyPress, txtRow9_col1.KeyPress, txtRow10_col0.KeyPress, txtRow10_col1.KeyPress, txtRow11_col0.KeyPress, _
             txtRow11_col1.KeyPress, txtRow12_col0.KeyPress, txtRow12_col1.KeyPress, txtRow13_col0.KeyPress, txtRow13_col1.KeyPress, txtRow14_col0.KeyPress, txtRow14_col1.KeyPress, txtRow15_col0.KeyPress, txtRow15_col1.KeyPress, txtRow0.KeyPress

        Dim clsTextBox As TextBox = CType(sender, System.Windows.Forms.TextBox)
        Dim flgNG As Boolean

        If (InStr(clsTextBox.Name, "_col0") <> 0) Or _
            (clsTextBox.Name = "txtRow5") Then

            intMaxByte = 32

        ElseIf (InStr(clsTextBox.Name, "_col1") <> 0) Or _
           (clsTextBox.Name = "txtRow0") Then

            intMaxByte = 40

        ElseIf (clsTextBox.Name = "txtRow6") Then
            intMaxByte = 1200
        End If
        flgNG = Chk_KeyPress(clsTextBox, e.KeyChar)
        If flgNG Then
            e.Handled = True
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the same limits as Text_KeyPress, so that text arriving without a key press, such
    ''' as a paste, is trimmed by Chk_TextChanged before the form is marked modified.
    ''' </summary>
    Private Sub Text_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRow2_col0.TextChanged, txtRow2_col1.TextChanged, txtRow3_col0.TextChanged, txtRow3_col1.TextChanged, txtRow4_col0.TextChanged, txtRow4_col1.TextChanged, _
                txtRow5.TextChanged, txtRow6.TextChanged, txtRow7_col0.TextChanged, txtRow7_col1.TextChanged, txtRow8_col0.TextChanged, txtRow8_col1.TextChanged, txtRow9_col0.TextChanged, txtRow9_col1.TextChanged, txtRow10_col0.TextChanged, txtRow10_col1.TextChanged, txtRow11_col0.TextChanged, _
                txtRow11_col1.TextChanged, txtRow12_col0.TextChanged, txtRow12_col1.TextChanged, txtRow13_col0.TextChanged, txtRow13_col1.TextChanged, txtRow14_col0.TextChanged, txtRow14_col1.TextChanged, txtRow15_col0.TextChanged, txtRow15_col1.TextChanged, txtRow0.TextChanged

        Dim clsTextBox As TextBox = CType(sender, TextBox)


        If (InStr(clsTextBox.Name, "_col0") <> 0) Or _
         (clsTextBox.Name = "txtRow5") Then
            intMaxByte = 32
        ElseIf (InStr(clsTextBox.Name, "_col1") <> 0) Or _
           (clsTextBox.Name = "txtRow0") Then
            intMaxByte = 40
        ElseIf (clsTextBox.Name = "txtRow6") Then
            intMaxByte = 1200
        End If
        Chk_TextChanged(clsTextBox)
        _modified = True
    End Sub

    ''' <summary>
    ''' DataGridView reuses its editing control, so the previous subscriptions are removed first;
    ''' without this, each new edit would add another set and the checks would run several times per
    ''' key.
    ''' </summary>
    Private Sub DataDridView_EditingControlShowing(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles GrdIO.EditingControlShowing, GrdPPara.EditingControlShowing, GrdKPara.EditingControlShowing
        Dim grdSender As DataGridView

        If Not (IsNothing(TextEditCtrl)) Then
            RemoveHandler TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
            RemoveHandler TextEditCtrl.TextChanged, AddressOf TextEditCtrl_TextChanged
            RemoveHandler TextEditCtrl.Enter, AddressOf Text_Enter
            RemoveHandler TextEditCtrl.KeyPress, AddressOf Text_KeyPress
            RemoveHandler TextEditCtrl.TextChanged, AddressOf Text_TextChanged
            TextEditCtrl = Nothing
        End If

        ' Editors that are not text boxes get no handlers and leave TextEditCtrl empty.
        If e.Control.GetType IsNot GetType(DataGridViewTextBoxEditingControl) Then Exit Sub


        grdSender = CType(sender, DataGridView)
        ' GrdIO allows 20 bytes in column 0 and 40 in other columns; both parameter grids allow
        ' 60.
        Select Case grdSender.Name
            Case "GrdIO"
                If grdSender.CurrentCell.ColumnIndex = 0 Then
                    intMaxByte = 20
                Else
                    intMaxByte = 40
                End If
            Case "GrdPPara"
                intMaxByte = 60
            Case "GrdKPara"
                intMaxByte = 60
        End Select

        ' Referencing this as a DataGridViewTextBoxEditingControl
        TextEditCtrl = CType(e.Control, DataGridViewTextBoxEditingControl)

        ' Assigned while no handlers are attached, so loading the cell value neither runs the byte
        ' check nor sets Modified.
        TextEditCtrl.Text = CStr(grdSender.CurrentCell.Value)

        ' Adding the KeyPress handler
        AddHandler TextEditCtrl.Enter, AddressOf Text_Enter
        AddHandler TextEditCtrl.KeyPress, AddressOf Text_KeyPress
        AddHandler TextEditCtrl.TextChanged, AddressOf Text_TextChanged
        TextEditCtrl.ContextMenuStrip = ContextMenuStrip1
        ' Uses the mode last chosen by IMESetting.
        TextEditCtrl.ImeMode = ime
    End Sub

    ''' <summary>
    ''' Same check as Text_KeyPress, but it uses whatever intMaxByte the last handler left without
    ''' choosing a limit itself.
    ''' </summary>
    Private Sub TextEditCtrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If Chk_KeyPress(CType(sender, System.Windows.Forms.TextBox), e.KeyChar) Then e.Handled = True
    End Sub

    ''' <summary>
    ''' Trims against the current intMaxByte and marks the form modified.
    ''' </summary>
    Private Sub TextEditCtrl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Chk_TextChanged(CType(sender, System.Windows.Forms.TextBox))
        _modified = True
    End Sub

    ''' <summary>
    ''' Keeps the host's file-window selection in step with the visible tab.
    ''' </summary>
    Private Sub TabDataSheet_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabDataSheet.SelectedIndexChanged
        ActivateDataSheetTabFileWindow()
    End Sub
    ''' <summary>
    ''' Each View item writes its Checked state to the host; Activated reads these values back into
    ''' the menu.
    ''' </summary>
    Private Sub MenuBAR_View_FileWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_FileWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow) = MenuBAR_View_FileWindow.Checked
    End Sub

    Private Sub MenuBAR_View_PartsWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_PartsWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.PartsWindow) = MenuBAR_View_PartsWindow.Checked
    End Sub
    Private Sub MenuBAR_View_ModuleWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ModuleWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow) = MenuBAR_View_ModuleWindow.Checked
    End Sub

    Private Sub MenuBAR_View_RegisterWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_RegisterWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow) = MenuBAR_View_RegisterWindow.Checked
    End Sub

    Private Sub MenuBAR_View_ToolBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ToolBar.Click
        MyOwner.Host.ToolBar_Visible = MenuBAR_View_ToolBar.Checked
    End Sub

    Private Sub MenuBAR_View_StatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_StatusBar.Click
        MyOwner.Host.StatusBar_Visible = MenuBAR_View_StatusBar.Checked
    End Sub

    ''' <summary>
    ''' SourceControl is the control the menu opened on; only the boxes and the grid editor are
    ''' given ContextMenuStrip1, and it is read late-bound from sender.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim objText As TextBox
        objText = sender.SourceControl


        CutToolStripMenuItem.Enabled = objText.SelectionLength > 0
        CopyToolStripMenuItem.Enabled = objText.SelectionLength > 0
        ' Paste is offered only when the clipboard holds text.
        PastToolStripMenuItem.Enabled = Windows.Forms.Clipboard.GetDataObject.GetDataPresent(DataFormats.Text)
        DeleteToolStripMenuItem.Enabled = objText.SelectionLength > 0

        UndoToolStripMenuItem.Enabled = objText.CanUndo

    End Sub

    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        Undo()
    End Sub

    ''' <summary>
    ''' The context-menu items and the Edit-menu items share these handlers and the Friend methods
    ''' below.
    ''' </summary>
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click, ToolStripMenuItem1.Click
        Cut()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click, ToolStripMenuItem2.Click
        Copy()
    End Sub

    Private Sub PastToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PastToolStripMenuItem.Click, PasteToolStripMenuItem.Click
        Paste()
    End Sub

    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteToolStripMenuItem.Click, DeleteToolStripMenuItem1.Click, ToolStripButtonDelete.Click
        Delete()
    End Sub
    ''' <summary>
    ''' Each edit command acts on GetActiveTextControl's choice and does nothing when that is
    ''' Nothing; Cut and Copy also need a non-empty selection.
    ''' </summary>
    Friend Sub Cut()
        Dim selectControl As TextBox

        selectControl = GetActiveTextControl()
        If IsNothing(selectControl) = True Then
            Exit Sub
        End If

        If selectControl.SelectionLength > 0 Then
            selectControl.Cut()
        End If
    End Sub
    Friend Sub Copy()
        Dim selectControl As TextBox

        selectControl = GetActiveTextControl()
        If IsNothing(selectControl) = True Then
            Exit Sub
        End If

        If selectControl.SelectionLength > 0 Then
            selectControl.Copy()

        End If
    End Sub
    ''' <summary>
    ''' Pasting raises TextChanged, so Chk_TextChanged trims text that goes past the limit.
    ''' </summary>
    Friend Sub Paste()
        Dim selectControl As TextBox

        selectControl = GetActiveTextControl()
        If IsNothing(selectControl) = True Then
            Exit Sub
        End If

        If Windows.Forms.Clipboard.GetDataObject.GetDataPresent(DataFormats.Text) Then
            selectControl.Paste()
        End If
    End Sub
    ''' <summary>
    ''' Clearing the selection raises TextChanged, which marks the form modified.
    ''' </summary>
    Private Sub Delete()
        Dim selectControl As TextBox

        selectControl = GetActiveTextControl()
        If IsNothing(selectControl) = True Then
            Exit Sub
        End If
        If selectControl.SelectionLength > 0 Then
            selectControl.SelectedText = ""
        End If
    End Sub
    ''' <summary>
    ''' After Chk_TextChanged trims text it clears the undo buffer, so Undo cannot bring back text
    ''' removed by a trim.
    ''' </summary>
    Friend Sub Undo()
        Dim selectControl As TextBox

        selectControl = GetActiveTextControl()
        If IsNothing(selectControl) = True Then
            Exit Sub
        End If
        selectControl.Undo()
    End Sub
    ''' <summary>
    ''' On the first tab returns the focused file-information box. On any other tab it returns the
    ''' grid editor most recently shown, which stays set until the next EditingControlShowing, or
    ''' Nothing when no grid editor has been shown.
    ''' </summary>
    Private Function GetActiveTextControl() As TextBox
        If TabDataSheet.SelectedIndex = 0 Then
            If Not (IsNothing(ActiveTextBox)) Then
                Return ActiveTextBox
            End If
        Else
            If Not (IsNothing(TextEditCtrl)) Then
                Return TextEditCtrl
            End If
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Keeps the items disabled until the next opening recomputes them.
    ''' </summary>
    Private Sub EditMenu_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditMenu.DropDownClosed
        ToolStripMenuItem1.Enabled = False
        ToolStripMenuItem2.Enabled = False
        PasteToolStripMenuItem.Enabled = False
        DeleteToolStripMenuItem1.Enabled = False
    End Sub

    ''' <summary>
    ''' When no control is active the items keep the disabled state set by Load or DropDownClosed.
    ''' </summary>
    Private Sub EditMenu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles EditMenu.DropDownOpening
        Dim selectControl As TextBox

        selectControl = GetActiveTextControl()
        If IsNothing(selectControl) = True Then
            Exit Sub
        End If

        ToolStripMenuItem1.Enabled = selectControl.SelectionLength > 0
        ToolStripMenuItem2.Enabled = selectControl.SelectionLength > 0
        PasteToolStripMenuItem.Enabled = Windows.Forms.Clipboard.GetDataObject.GetDataPresent(DataFormats.Text)
        DeleteToolStripMenuItem1.Enabled = selectControl.SelectionLength > 0

    End Sub

    Private Sub TextBox_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ActiveTextBox = CType(sender, TextBox)
    End Sub
    Private Sub TextBox_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ActiveTextBox = Nothing
    End Sub


    ''' <summary>
    ''' Turning off automatic scaling after InitializeComponent keeps the designer's pixel sizes,
    ''' which the layout arithmetic in Load works from.
    ''' </summary>
    Public Sub New()
        '初期化
        MyBase.New()
        InitializeComponent()
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    End Sub

    ''' <summary>
    ''' CommitEdit first pushes any edit in progress into its cell, so Value below holds the typed
    ''' text. The arrays in datasheet must already be allocated with room for every box and grid
    ''' row; GetWorkData sizes them.
    ''' </summary>
    Public Sub SetEditData(ByRef datasheet As YSSAddin.IELLEZA.DataSheetData)
        GrdIO.CommitEdit(DataGridViewDataErrorContexts.Commit)
        GrdPPara.CommitEdit(DataGridViewDataErrorContexts.Commit)
        GrdKPara.CommitEdit(DataGridViewDataErrorContexts.Commit)

        Dim i, j As Integer
        For i = LBound(objTxt, 1) To UBound(objTxt, 1)
            For j = LBound(objTxt, 2) To UBound(objTxt, 2)

                If Not (((i = 0 Or i = 4 Or i = 5) And j = 1)) Then
                    datasheet.FileInfo(i, j) = CType(objTxt(i, j), TextBox).Text

                End If
            Next
        Next
        For i = 0 To GrdIO.RowCount - 1
            For j = 0 To GrdIO.Rows(i).Cells.Count - 1
                ' Cells with no value leave the array entry as it was, which is Nothing in the
                ' arrays GetWorkData creates.
                If Not IsNothing(GrdIO.Rows(i).Cells(j).Value) Then
                    datasheet.IO(i, j) = GrdIO.Rows(i).Cells(j).Value.ToString
                End If
            Next
        Next
        For i = 0 To GrdPPara.RowCount - 1
            If Not IsNothing(GrdPPara.Rows(i).Cells(0).Value) Then
                datasheet.PPara(i) = GrdPPara.Rows(i).Cells(0).Value.ToString
            End If
        Next
        For i = 0 To GrdKPara.RowCount - 1
            If Not IsNothing(GrdKPara.Rows(i).Cells(0).Value) Then
                datasheet.KPara(i) = GrdKPara.Rows(i).Cells(0).Value.ToString
            End If
        Next


    End Sub
    ''' <summary>
    ''' Returns a structure built from the current controls, not the one set at load. FileSaved =
    ''' True also clears Modified so that closing does not prompt.
    ''' </summary>
    Public Function GetWorkData(ByRef FileSaved As Boolean) As YSSAddin.IELLEZA.DataSheetData

        ' When no data was ever set, that value is returned as it is and nothing is read from the
        ' controls.
        If IsNothing(_datasheetdata) = True Then
            Return _datasheetdata
        End If

        Dim datasheet As YSSAddin.IELLEZA.DataSheetData

        ' 15 by 2 matches objTxt, and 30 and 100 match the P and K header labels; IO gets 56 rows
        ' of 2 columns.
        datasheet.FileInfo = New String(14, 1) {}
        datasheet.IO = New String(55, 1) {}
        datasheet.PPara = New String(29) {}
        datasheet.KPara = New String(99) {}

        SetEditData(datasheet)

        If FileSaved = True Then
            Modified = False
        End If

        Return datasheet
    End Function

    ''' <summary>
    ''' Applies the mode to the controls but does not store it in _InputMode.
    ''' </summary>
    Public Sub ChangeInputMode(ByVal InputMode As Boolean)
        IMESetting(InputMode)

    End Sub

    ''' <summary>
    ''' True disables the IME and False turns it off on every box, the current grid editor and all
    ''' three grids; ime is kept for editors shown later.
    ''' </summary>
    Private Sub IMESetting(ByVal InputMode As Boolean)
        Dim r, c As Integer
        Dim TextObj As TextBox

        Me.ime = Nothing
        If InputMode = True Then
            ime = Windows.Forms.ImeMode.Disable
        Else
            ime = Windows.Forms.ImeMode.Off
        End If

        For r = LBound(objTxt, 1) To UBound(objTxt, 1)
            For c = LBound(objTxt, 2) To UBound(objTxt, 2)
                TextObj = CType(objTxt(r, c), TextBox)
                TextObj.ImeMode = ime
            Next
        Next
        If Not (IsNothing(TextEditCtrl)) Then
            TextEditCtrl.ImeMode = ime
        End If
        GrdIO.ImeMode = ime
        GrdKPara.ImeMode = ime
        GrdPPara.ImeMode = ime
    End Sub

    ''' <summary>
    ''' Shows or hides the toolbar and enables or disables each of its items with it.
    ''' </summary>
    Private Sub SetToolBarEnabled(ByVal Enabled As Boolean)
        ToolStrip1.Visible = Enabled
        Dim intIndex As Integer
        For intIndex = 0 To ToolStrip1.Items.Count - 1
            ToolStrip1.Items(intIndex).Enabled = Enabled
        Next
    End Sub

    ''' <summary>
    ''' Returns True, meaning reject the key, only when the current text with the new character
    ''' appended at the end fails MaxBytes for intMaxByte. The key is accepted whenever some text is
    ''' selected or it is backspace (code 8), leaving the resulting length to Chk_TextChanged.
    ''' </summary>
    Private Function Chk_KeyPress(ByRef TBox As TextBox, ByVal InputChar As Char) As Boolean
        Const KeyCodeBS As Integer = 8
        Dim strZen As String
        Dim flgCutZen As Boolean

        strZen = TBox.Text & InputChar
        '選択されている文字があるか　(真の時OK)
        If CType(TBox, System.Windows.Forms.TextBox).SelectionLength > 0 Then
            Return False
        End If
        'バックスペースはOK	
        If Asc(InputChar) = KeyCodeBS Then
            Return False
        End If

        '入力後のバイト数チェック
        If MyOwner.MaxBytes(strZen, intMaxByte) = False Then
            Return True
        End If
        Return flgCutZen
    End Function

    ''' <summary>
    ''' Returns at once when the text fits. Otherwise it removes characters from the end until
    ''' MaxBytes accepts the text and moves the caret back by the number removed.
    ''' </summary>
    Private Function Chk_TextChanged(ByRef TBox As TextBox) As Boolean
        Dim intDelete As Integer
        Dim strText As String
        Dim flgCutZen As Boolean

        '入力後のバイト数チェック
        If MyOwner.MaxBytes(TBox.Text, intMaxByte) = True Then
            Return False
        End If
        strText = TBox.Text
        ' Example: a caret at 35 with 3 characters removed gives 34 - 3 = 31, then 32 after the
        ' adjustment below; a caret at 2 with 3 removed gives -2, which is clamped to 0.
        intDelete = TBox.SelectionStart - 1
        Do Until MyOwner.MaxBytes(strText, intMaxByte)
            strText = strText.Remove(strText.Length - 1)
            intDelete = intDelete - 1
            flgCutZen = True
        Loop
        If intDelete < 0 Then
            intDelete = 0
        Else
            intDelete = intDelete + 1
        End If
        If flgCutZen Then
            ' Assigning Text raises TextChanged again; that nested call passes the first MaxBytes
            ' check and returns at once.
            TBox.Text = strText
            TBox.SelectionStart = intDelete
        End If
        ' Reached only after a trim, so Undo cannot restore the over-long text.
        TBox.ClearUndo()
    End Function

    ''' <summary>
    ''' MdiParent is cast to the host interface, so the form must be an MDI child of an IYSS_Host;
    ''' the selected tab's caption names the node to select.
    ''' </summary>
    Private Sub ActivateDataSheetTabFileWindow()
        Dim clsHost As YSSAddin.IYSS_Host

        clsHost = MdiParent
        clsHost.SelectFileWindowNode(TabDataSheet.SelectedTab.Text)
    End Sub
End Class
