''' <summary>
''' Edits controller parameters in a tree plus grid window that lives inside a host application
''' reached through MyOwner.Host. On load, SetTree builds a tree from the group array in _Parameter.
''' Selecting a parameter node runs RefleshParameter, which asks the host for that entry's values,
''' and DispParameter then fills a three-column grid with them. Typing is filtered per parameter
''' type by the KeyPress and TextChanged handlers on the grid's text editor. CellValidating converts
''' the entry and writes it to the controller through the host's LimitCheck and WriteDLL, then
''' updates the cached ParaData. For some parameters, CellEndEdit starts Timer1, whose tick reloads
''' every parameter and redraws the grid at the remembered cell.
''' </summary>
Public Class ParameterForm

#Region "Constant Value"
    Private Const Dot As Char = "."c
    Private Const Minus As Char = "-"c
#End Region

#Region "Member Value"
    ''' <summary>
    ''' Parameter version string passed to every host read, limit check and write.
    ''' </summary>
    Private _USE_PARA_VER As String
    ''' <summary>
    ''' Owner object that supplies the host interface, the model and mode, the header colour and the
    ''' byte-length check used throughout the form.
    ''' </summary>
    Private _MyOwner As Class1
    ''' <summary>
    ''' Set by CellValidating whenever a value that differs from the cached one is submitted, even
    ''' if the write later fails; cleared when the form loads.
    ''' </summary>
    Private _modified As Boolean = False
    ''' <summary>
    ''' One entry per parameter group; RefleshParameter uses a group's GroupIndex directly as its
    ''' position in this array.
    ''' </summary>
    Private _Parameter() As YSSAddin.IELLEZA.Parameter
    ''' <summary>
    ''' True from the start of CellValidating until CellValidated, so TextChanged ignores the text
    ''' that validation writes into the editor.
    ''' </summary>
    Private _blnEditing As Boolean

    ''' <summary>
    ''' True while RefleshParameter rebuilds the grid, so CellValidating ignores the validations
    ''' fired by clearing and refilling it.
    ''' </summary>
    Private blnDispFlg As Boolean
    ''' <summary>
    ''' The grid's text editing control for the cell being edited, or Nothing when no text cell is
    ''' in edit mode; the clipboard commands act only on it.
    ''' </summary>
    Private TextEditCtrl As DataGridViewTextBoxEditingControl
    ''' <summary>
    ''' Raised around every programmatic Text assignment so TextEditCtrl_TextChanged does not
    ''' process the change it caused.
    ''' </summary>
    Private blnNumCheckFlg As Boolean
    Private oldText As String
    ''' <summary>
    ''' Set by KeyDown when Ctrl is held with X, V, Z or C, so KeyPress lets the control character
    ''' those keys produce through unfiltered.
    ''' </summary>
    Private blnKeyCtrlFlg As Boolean

    ''' <summary>
    ''' Group and display index of the ParaInfo array shown in the grid; every grid handler combines
    ''' them with the row index to find that row's ParaInfo.
    ''' </summary>
    Private GroupIndex As Integer
    Private DispIndex As Integer

    Private EditRowIdx As Integer
    ''' <summary>
    ''' Set after a successful write to a parameter whose Attr is 128 or more; CellEndEdit consumes
    ''' it to schedule a full reload.
    ''' </summary>
    Private blnUpdateFlg As Boolean
    ''' <summary>
    ''' Cell that DispParameter selects after rebuilding the grid; CellEndEdit saves it before a
    ''' reload, and DispParameter resets it to the first row and value column afterwards.
    ''' </summary>
    Private CurrentRowIdx As Integer
    Private CurrentColIdx As Integer = GridCol.COL_VALUE
    ''' <summary>
    ''' Conversion applied to typed text: Narrow on double-byte systems, so full-width characters
    ''' become half-width, otherwise None.
    ''' </summary>
    Private _StrConv As VbStrConv
#End Region

    ''' <summary>
    ''' Order matches the columns DispParameter creates, so these values double as column indexes;
    ''' only COL_VALUE is editable.
    ''' </summary>
    Public Enum GridCol As Integer
        COL_NAME        '名称
        COL_VALUE       'データ
        COL_UNIT        '単位
    End Enum

    ''' <summary>
    ''' Display form for numeric values, taken from bit 2 (binary) and bit 4 (hexadecimal) of a
    ''' parameter's DispAttr.
    ''' </summary>
    Public Enum ChangeMode As Integer
        None
        BinaryNum
        HexNum
    End Enum

#Region "Property"

    Public Property USE_PARA_VER() As String
        Get
            Return _USE_PARA_VER
        End Get
        Set(ByVal value As String)
            _USE_PARA_VER = value
        End Set
    End Property

    Public Property MyOwner() As Class1
        Get
            Return _MyOwner
        End Get
        Set(ByVal value As Class1)
            _MyOwner = value
        End Set
    End Property

    ''' <summary>
    ''' Reports whether any changed value was submitted since the form loaded.
    ''' </summary>
    Friend Property Modified() As Boolean
        Get
            Return _modified
        End Get
        Set(ByVal value As Boolean)
            _modified = value
        End Set
    End Property

    Public Property ParameterData() As YSSAddin.IELLEZA.Parameter()
        Get
            Return _Parameter
        End Get
        Set(ByVal Value As YSSAddin.IELLEZA.Parameter())
            _Parameter = Value
        End Set
    End Property

    ''' <summary>
    ''' True only during cell validation.
    ''' </summary>
    Public ReadOnly Property Editing() As Boolean
        Get
            Return _blnEditing
        End Get
    End Property

#End Region

#Region "Event"

    Public Event ReloadAllParameter(ByRef Parameter() As YSSAddin.IELLEZA.Parameter, ByVal USE_PARA_VER As String)

#End Region

#Region "Form"

    ''' <summary>
    ''' Syncs the View menu with the host's sub-window, toolbar and status bar state each time the
    ''' form gains focus.
    ''' </summary>
    Private Sub ParameterForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        MyOwner.IsParameterActive = True                            'フォームがアクティブかどうか

        ' The module window item is shown only for module-type programs and then only if the host
        ' reports that window visible.
        If (MyOwner.Host.GetProgramingType() = YSSAddin.IYSS_Host.ProgramType.Modules) Then
            'モジュールプログラムの場合,メニューの表示状態を
            MenuBAR_View_ModuleWindow.Visible = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow)
        Else
            'レジスタープログラムの場合は非表示
            MenuBAR_View_ModuleWindow.Visible = False
        End If
        ' The parts window item is always hidden here, even though its Checked state is still
        ' synced below.
        MenuBAR_View_PartsWindow.Visible = False

        'メニューアイテムの表示状態の設定
        MenuBAR_View_RegisterWindow.Visible = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow)

        'メニューアイテムにチェック
        MenuBAR_View_FileWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow)
        MenuBAR_View_PartsWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.PartsWindow)
        MenuBAR_View_ModuleWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow)
        MenuBAR_View_RegisterWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow)
        MenuBAR_View_ToolBar.Checked = MyOwner.Host.ToolBar_Visible
        MenuBAR_View_StatusBar.Checked = MyOwner.Host.StatusBar_Visible

        ' The toolbar is shown and usable only while this form is active; Deactivate hides it
        ' again.
        SetToolBarEnabled(True)
    End Sub

    Private Sub ParameterForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        MyOwner.IsParameterActive = False
        SetToolBarEnabled(False)
    End Sub

    ''' <summary>
    ''' Sets both the toolbar's visibility and every item's Enabled state to the given value.
    ''' </summary>
    Private Sub SetToolBarEnabled(ByVal Enabled As Boolean)
        Dim ix As Integer
        ToolStrip1.Visible = Enabled
        For ix = 0 To ToolStrip1.Items.Count - 1
            ToolStrip1.Items(ix).Enabled = Enabled
        Next
    End Sub

    Private Sub ParameterForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Keeps the reload timer idle until CellEndEdit starts it.
        Timer1.Stop()

        ' The P and K comment buttons are shown only for the one model and controller mode tested
        ' here.
        If ((MyOwner.Model = YSSAddin.IYSS_Host.YS_Model.YS1700) And _
            (MyOwner.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode)) Then
            'Ｗタイプ、Pモードの場合
            ButtonP.Visible = True
            ButtonK.Visible = True
        End If

        ' Keeps an ampersand in a group name as literal text instead of a mnemonic marker.
        LabelGroup.UseMnemonic = False

        'DataGridView デフォルト設定
        Call DataGridViewDefaultSetting()

        'TreeView にパラメータグループ構成を設定
        Call SetTree(_Parameter)

        ' On double-byte systems typed text is narrowed to half-width, so wide digits and letters
        ' become ASCII before validation.
        If SystemInformation.DbcsEnabled Then
            _StrConv = VbStrConv.Narrow
        Else
            _StrConv = VbStrConv.None
        End If

        ' Reset last, after SetTree may already have triggered a grid display.
        _modified = False
    End Sub

    Private Sub ParameterForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        'グリッドにフォーカスを設定
        DataGridView1.Focus()
    End Sub

    ''' <summary>
    ''' Runs once per start: it stops itself, refreshes all parameter data from the host and
    ''' redisplays the selected node, which restores the cell saved by CellEndEdit.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Stop()
        'パラメーター最新値取得
        _Parameter = Nothing

        ' The cleared array is passed through the ParameterData property to GetParaDataDLL along
        ' with the version string, and the redisplay below reads from _Parameter.
        Call MyOwner.Host.GetParaDataDLL(ParameterData, _USE_PARA_VER)

        'グリッドの更新
        Call RefleshParameter(TreeView1.SelectedNode)

    End Sub

#End Region

#Region "Event Handler"

    ''' <summary>
    ''' Only parameter leaves at tree level 2 produce a grid; RefleshParameter ignores the root and
    ''' the group nodes.
    ''' </summary>
    Private Sub TreeView1_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles TreeView1.AfterSelect
        Call RefleshParameter(e.Node)
    End Sub

    Private Sub ButtonP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonP.Click
        MyOwner.ShowDataSheetForm(YSSAddin.IELLEZA.DataSheetDefaultPage.PParameterComment)
    End Sub

    Private Sub ButtonK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonK.Click
        MyOwner.ShowDataSheetForm(YSSAddin.IELLEZA.DataSheetDefaultPage.KParameterComment)
    End Sub

    '表示>パラメータウィンドウ
    Private Sub MenuBAR_View_FileWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_FileWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow) = MenuBAR_View_FileWindow.Checked
    End Sub

    '表示>パートウィンドウ
    Private Sub MenuBAR_View_PartsWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_PartsWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.PartsWindow) = MenuBAR_View_PartsWindow.Checked
    End Sub

    '表示>モジュールウィンドウ
    Private Sub MenuBAR_View_ModuleWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ModuleWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow) = MenuBAR_View_ModuleWindow.Checked
    End Sub

    '表示>レジスターウィンドウ
    Private Sub MenuBAR_View_RegisterWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_RegisterWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow) = MenuBAR_View_RegisterWindow.Checked
    End Sub

    '表示>ツールバー
    Private Sub MenuBAR_View_ToolBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuBAR_View_ToolBar.Click
        MyOwner.Host.ToolBar_Visible = MenuBAR_View_ToolBar.Checked
    End Sub

    '表示>ステータスバー
    Private Sub MenuBAR_View_StatusBar_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MenuBAR_View_StatusBar.Click
        MyOwner.Host.StatusBar_Visible = MenuBAR_View_StatusBar.Checked
    End Sub

    '右クリックメニュー「切り取り」
    Private Sub CutToolStripMenuItem_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCut.Click, ConMenuCut.Click
        Cut()
    End Sub

    '右クリックメニュー「コピー」
    Private Sub CopyToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuCopy.Click, ConMenuCopy.Click
        Copy()
    End Sub

    '右クリックメニュー「貼り付け」
    Private Sub PastToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuPaste.Click, ConMenuPaste.Click
        Paste()
    End Sub

    '右クリックメニュー「削除」
    Private Sub DeleteToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuDelete.Click, ConMenuDelete.Click, ToolStripButtonDelete.Click
        Delete()
    End Sub

    '右クリックメニュー「元に戻す」
    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ConMenuUndo.Click
        Undo()
    End Sub

#End Region

#Region "Edit Menu DropDownOpening"

    ''' <summary>
    ''' Cut, Copy and Delete need a selection in the active cell editor and Paste needs text on the
    ''' clipboard; with no text cell in edit mode all four are disabled.
    ''' </summary>
    Private Sub EditMenu_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles EditMenu.DropDownOpening
        Dim theControl As TextBox = GetActiveTextControl()

        If (IsNothing(theControl)) Then
            MenuCut.Enabled = False
            MenuCopy.Enabled = False
            MenuPaste.Enabled = False
            MenuDelete.Enabled = False
        Else
            MenuCut.Enabled = (theControl.SelectionLength > 0)
            MenuCopy.Enabled = (theControl.SelectionLength > 0)

            MenuPaste.Enabled = (Clipboard.GetDataObject.GetDataPresent(DataFormats.Text))
            MenuDelete.Enabled = (theControl.SelectionLength > 0)
        End If

    End Sub

    ''' <summary>
    ''' The items stay disabled except while the menu is open, when the opening handler recomputes
    ''' them.
    ''' </summary>
    Private Sub EditMenu_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles EditMenu.DropDownClosed
        MenuCut.Enabled = False
        MenuCopy.Enabled = False
        MenuPaste.Enabled = False
        MenuDelete.Enabled = False
    End Sub

#End Region

#Region "Context Menu Opening"

    ''' <summary>
    ''' This menu is attached only to the grid's text editor in EditingControlShowing, so its source
    ''' control is taken to be that TextBox.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Dim theControl As TextBox = sender.SourceControl

        ConMenuCut.Enabled = (theControl.SelectionLength > 0)
        ConMenuCopy.Enabled = (theControl.SelectionLength > 0)

        ConMenuPaste.Enabled = (Clipboard.GetDataObject.GetDataPresent(DataFormats.Text))
        ConMenuDelete.Enabled = (theControl.SelectionLength > 0)

        ' Undo is offered whenever the editor has something to undo, with no selection needed.
        ConMenuUndo.Enabled = theControl.CanUndo
    End Sub

#End Region

#Region "Function or Sub"

    ''' <summary>
    ''' For example, "10" in binary mode gives "1010" padded to "00001010", and "238" in hex mode
    ''' gives "ee" padded to "00ee"; the hex digits come out lower case. Non-numeric input to the
    ''' two converting modes throws from CInt.
    ''' </summary>
    Private Function ExchangeDataFormat(ByVal Data As String, ByVal ChangeMode As ParameterForm.ChangeMode) As String
        '数字データを指定された数字型に変換し、２進数の場合に桁数をそろえる
        If (ChangeMode = ParameterForm.ChangeMode.None) Then
            'そのままのデータを返す
            Return Data
        ElseIf (ChangeMode = ParameterForm.ChangeMode.BinaryNum) Then
            '２進数にして８桁にして返す
            Return Convert.ToString(CInt(Trim(Data)), 2).PadLeft(8, "0"c)
        ElseIf (ChangeMode = ParameterForm.ChangeMode.HexNum) Then
            '16進数にしてそのままのデータを４桁にして返す
            Return Convert.ToString(CInt(Trim(Data)), 16).PadLeft(4, "0"c)
        End If
        ' An unrecognised mode returns the data unchanged, the same as None.
        Return Data
    End Function

    ''' <summary>
    ''' The root node carries the form caption. Each group node is keyed by its GroupIndex and each
    ''' child by its DispNo, which RefleshParameter later reads back with Val.
    ''' </summary>
    Private Sub SetTree(ByVal SetData() As YSSAddin.IELLEZA.Parameter)
        Dim ix As Integer
        Dim sx As Integer
        Dim nx As Integer
        Dim Children As TreeNode
        Dim ChildrenKai As TreeNode
        Dim TopNode As New TreeNode(Me.Text)

        ChildrenKai = Nothing
        With TreeView1
            .Nodes.Clear()
            .HideSelection = False

            ' UBound of an empty array is -1, so no groups are added and the auto-selection below
            ' finds no nodes.
            For ix = 0 To UBound(SetData)
                'Indexをキー情報として追加
                ChildrenKai = TopNode.Nodes.Add(SetData(ix).GroupIndex.ToString, SetData(ix).GroupName)

                If Not IsNothing(SetData(ix).ParaDisp) Then
                    For sx = 0 To UBound(SetData(ix).ParaDisp)
                        ' Display entries with no ParaInfo get no node, so they can never be
                        ' selected.
                        If Not IsNothing(SetData(ix).ParaDisp(sx).ParaInfo) Then
                            'グループ内のパラメータ数分追加
                            With SetData(ix).ParaDisp(sx)
                                Children = ChildrenKai.Nodes.Add(.DispNo.ToString, .DispName)
                            End With
                        End If
                    Next
                End If
            Next
            'TREE全体設定
            .Nodes.Add(TopNode)
            'すべて拡張する
            .ExpandAll()

            ' The first parameter is auto-selected only when the array's upper bound is not 0, so
            ' a single-group array leaves nothing selected. Setting SelectedNode raises
            ' AfterSelect, which fills the grid.
            If UBound(SetData) <> 0 Then
                ' Picks the first child of the first group that has children.
                For nx = 0 To TopNode.Nodes.Count - 1
                    If TopNode.Nodes(nx).Nodes.Count > 0 Then
                        '第一パラメーター選択
                        .SelectedNode = TopNode.Nodes(nx).Nodes(0)
                        Exit For
                    End If
                Next nx
            End If
        End With

    End Sub

    ''' <summary>
    ''' Rebuilds the grid from scratch for one ParaInfo array: a row per parameter, with name, value
    ''' and unit columns, and the value shown according to ParaType and DispAttr.
    ''' </summary>
    Private Sub DispParameter(ByVal p() As YSSAddin.IELLEZA.ParameterInfo, ByVal GroupName As String)
        Dim strColName() As String = {My.Resources.NAME, My.Resources.VALUE, My.Resources.UNIT}     'グリッド初期カラム名
        Dim iColWidth() As Integer = {200, 100, 50}             '初期幅
        Dim ix As Integer
        Dim jx As Integer
        Dim DispData As String
        Dim Cells As DataGridViewCell
        Dim ComboCell As DataGridViewComboBoxCell
        Dim wkAttr As Integer
        Dim wkInfo As Integer
        Dim wkAnd As Integer
        Dim NewCol As DataGridViewColumn
        Dim ix2 As Integer
        Dim ix3 As Integer
        Dim ix4 As Integer

        ' Nothing to display leaves the previous grid untouched.
        If IsNothing(p) Then
            Exit Sub
        End If

        With DataGridView1
            '-----------------------------------------------------------------------
            'データグリッド初期設定
            '-----------------------------------------------------------------------
            Me.Cursor = Cursors.WaitCursor
            ' Layout is suspended while columns and rows are rebuilt and resumed after all rows
            ' are added.
            .SuspendLayout()

            'グリッドクリア
            .CurrentCell = Nothing
            ' Clearing CurrentCell first lets the grid end any edit before its columns and rows
            ' are removed.
            .Columns.Clear()

            '行のクリア
            .Rows.Clear()

            ' Shows the node's text above the grid.
            LabelGroup.Text = GroupName

            'カラムの作成
            For ix2 = 0 To strColName.Length - 1
                NewCol = New DataGridViewColumn()
                NewCol.CellTemplate = New DataGridViewTextBoxCell()
                With DataGridView1
                    'カラム追加
                    .Columns.Add(NewCol)
                    .Columns(ix2).Name = strColName(ix2)
                    ' Every column except the value column is shaded with the owner's header
                    ' colour and made read-only.
                    If ix2 <> GridCol.COL_VALUE Then
                        .Columns(ix2).DefaultCellStyle.BackColor = _MyOwner.HEADER_BACKCOLOR
                        .Columns(ix2).ReadOnly = True
                    End If
                End With
            Next

            'ラベル幅設定
            .RowHeadersWidth = 100

            ' Grid row numbers equal positions in p, which the edit handlers rely on when they
            ' index ParaInfo by CurrentRow.Index or e.RowIndex.
            For ix3 = 0 To p.Length - 1
                Cells = New DataGridViewTextBoxCell()
                ' SELECT rows get a combo-box template, so the row added below receives a combo
                ' cell in the value column.
                If p(ix3).ParaType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then
                    Cells = New DataGridViewComboBoxCell()
                End If
                ' Swapping the value column's template before each Rows.Add chooses the cell type
                ' of that row only.
                .Columns(GridCol.COL_VALUE).CellTemplate = Cells
                ' Value is left blank here and filled in by type below; the row header shows
                ' ParaMark.
                .Rows.Add(p(ix3).ParaDispName, "", p(ix3).ParaUnit)
                'パートマーク表示
                .Rows(ix3).HeaderCell.Value = p(ix3).ParaMark

                ' STRING shows ParaData as is, SELECT and BIT become a combo box, and every other
                ' type is treated as a number.
                Select Case p(ix3).ParaType
                    Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING
                        '文字列型の場合、そのまま表示
                        .Item(GridCol.COL_VALUE, ix3).Value = p(ix3).ParaData
                    ' The loop runs to ParaNumSelect inclusive, so ParaNumSelect + 1 items are
                    ' added, and ParaData is read as the zero-based index of the current item. For
                    ' example, ParaNumSelect 2 gives items 0 to 2, and ParaData "1" selects the
                    ' second.
                    Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT, _
                         YSSAddin.IYSS_Host.TE_PARA_TYPE.type_BIT
                        'コンボボックスの場合、コンボボックスにデータ追加
                        ComboCell = New DataGridViewComboBoxCell()
                        For jx = 0 To p(ix3).ParaNumSelect
                            ComboCell.Items.Add(p(ix3).ParaComboItems(jx))
                        Next
                        'コンボボックスをセル化
                        .Item(GridCol.COL_VALUE, ix3) = ComboCell
                        '現在の設定値を選択したものにする
                        .Item(GridCol.COL_VALUE, ix3).Value = ComboCell.Items(CInt(p(ix3).ParaData))

                    ' Numeric types go through the host's ExPeriodNumberToGlobalNumber before any
                    ' alignment or conversion.
                    Case Else
                        ' Trimming here lets the IsNumeric test and the base conversions see the
                        ' bare number.
                        DispData = Trim(_MyOwner.Host.ExPeriodNumberToGlobalNumber(p(ix3).ParaData))

                        '数字データの場合、右寄せ
                        If IsNumeric(DispData) Then
                            DataGridView1.Rows(ix3).Cells(GridCol.COL_VALUE).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                        End If

                        '数字データだったら２進数で表示するか、１６進数で表示するのかチェック（やや低速）
                        wkAttr = p(ix3).DispAttr

                        ' Integer division isolates one bit: a DispAttr of 6 gives (6 And 2) \ 2 =
                        ' 1 here and (6 And 4) \ 4 = 1 below.
                        wkAnd = (wkAttr And 2) \ 2
                        If (wkAnd = 1) Then
                            'マスターデータが１ならデータの表示を２進数に変更(例：１１００１１１０)
                            DispData = ExchangeDataFormat(DispData, ParameterForm.ChangeMode.BinaryNum)
                        End If

                        ' The hex test runs on whatever the binary step produced, so with both
                        ' bits set the hex step converts the binary text.
                        wkAnd = (wkAttr And 4) \ 4

                        If (wkAnd = 1) Then
                            'マスターデータが１ならデータの表示を１６進数に変更(例：００ＥＥ)
                            DispData = ExchangeDataFormat(DispData, ParameterForm.ChangeMode.HexNum)
                        End If

                        ' The cell holds the display form, while ParaData keeps the decimal form
                        ' used for comparison and writing.
                        .Item(GridCol.COL_VALUE, ix3).Value = DispData
                End Select
            Next ix3

            'グリッドの設定

            .Item(GridCol.COL_VALUE, 0).Selected = True

            ' The first value cell is selected before layout resumes.
            .ResumeLayout()
            Me.Cursor = Cursors.Default

            ' The saved row is used when it still exists; otherwise the last row is made current,
            ' in the saved column.
            If CurrentRowIdx <= .Rows.Count - 1 Then
                .CurrentCell = .Rows(CurrentRowIdx).Cells(CurrentColIdx)
            Else
                .CurrentCell = .Rows(.Rows.Count - 1).Cells(CurrentColIdx)
            End If

            ' Reset so the next display, such as choosing another node, starts at the first row's
            ' value column.
            CurrentRowIdx = 0
            CurrentColIdx = GridCol.COL_VALUE

        End With
    End Sub

    ''' <summary>
    ''' パラメータフォームの DataGridView コントロールのデフォルトプロパティを設定する
    ''' </summary>
    Private Sub DataGridViewDefaultSetting()
        With DataGridView1
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill            'カラム幅を均等割りする
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells           '行の高さを最大表示セルの高さに合わせる
            .MultiSelect = False                                                '複数のセレクト不可
            .SelectionMode = DataGridViewSelectionMode.CellSelect               '任意のセルを選択
            .AllowUserToAddRows = False                                         '行を追加させない
            .AllowUserToDeleteRows = False                                      '行を削除させない
            ' With EditOnEnter a cell enters edit mode as soon as it becomes current, so the
            ' editing-control handlers attach whenever a text cell gains focus.
            .EditMode = DataGridViewEditMode.EditOnEnter                        'Enterキーでセルの編集が可能
            ' Tab moves focus out of the grid instead of between its cells.
            .StandardTab = True
        End With
    End Sub

    ''' <summary>
    ''' Cut, Copy, Delete and Undo do nothing unless a text cell is being edited; Cut, Copy and
    ''' Delete also need a non-empty selection.
    ''' </summary>
    Friend Sub Cut()
        Dim theControl As TextBox = GetActiveTextControl()

        If (IsNothing(theControl)) Then Exit Sub

        If (theControl.SelectionLength > 0) Then
            theControl.Cut()
        End If
    End Sub

    Friend Sub Copy()
        Dim theControl As TextBox = GetActiveTextControl()

        If (IsNothing(theControl)) Then Exit Sub

        If (theControl.SelectionLength > 0) Then
            theControl.Copy()
        End If
    End Sub

    Friend Sub Paste()
        Dim theControl As TextBox = GetActiveTextControl()

        If (IsNothing(theControl)) Then Exit Sub

        ' Paste acts only when the clipboard holds text data.
        If (Clipboard.GetDataObject.GetDataPresent(DataFormats.Text)) Then
            theControl.Paste()
        End If
    End Sub

    Private Sub Delete()
        Dim theControl As TextBox = GetActiveTextControl()

        If (IsNothing(theControl)) Then Exit Sub

        If (theControl.SelectionLength > 0) Then
            ' Assigning an empty string to SelectedText removes the selection and raises
            ' TextChanged, so the type filters still apply.
            theControl.SelectedText = ""
        End If
    End Sub

    Friend Sub Undo()
        Dim theControl As TextBox = GetActiveTextControl()

        If (IsNothing(theControl)) Then Exit Sub

        ' Unlike the others, Undo needs no selection.
        theControl.Undo()
    End Sub

    ''' <summary>
    ''' Returns the editor captured in EditingControlShowing and released in CellEndEdit, so the
    ''' result is Nothing whenever no text cell is in edit mode.
    ''' </summary>
    Private Function GetActiveTextControl() As TextBox
        If Not IsNothing(TextEditCtrl) Then
            Return TextEditCtrl
        End If

        Return Nothing

    End Function

#End Region

#Region "Refresh Parameter"
    ''' <summary>
    ''' Uses the group node's key as GroupIndex and the leaf's key as the display number, asks the
    ''' host for the matching DispIndex, then displays that entry.
    ''' </summary>
    Private Sub RefleshParameter(ByVal Node As TreeNode)
        Dim ParaNo As Integer

        ' Raised for the whole refresh so validations fired while the grid is rebuilt are ignored.
        blnDispFlg = True
        ' Only leaves at level 2, a parameter under a group under the root, are displayed; the
        ' root and groups return with no change.
        If Node.Nodes.Count = 0 AndAlso Node.Level = 2 Then
            ' Val reads the numeric key strings SetTree stored in the node names.
            GroupIndex = Val(Node.Parent.Name)
            ParaNo = Val(Node.Name)

            ' GroupIndex and DispIndex are kept in fields because the edit and validation handlers
            ' need them to find the rows shown.
            DispIndex = _
                    MyOwner.Host.SearchInfoData(_Parameter, GroupIndex, ParaNo)
            ' The entry's ParaInfo is passed to GetParameterData with ParaNo and the version, then
            ' shown with the node text as the heading.
            If Not IsNothing(_Parameter(GroupIndex).ParaDisp) Then
                '選択されたノードのグループとインデックス番号から該当するパラメータを求める
                _MyOwner.Host.GetParameterData(ParaNo, _
                                               _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo, _
                                               _USE_PARA_VER)
                'グリッドにパラメータを表示
                Call DispParameter(_Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo, Node.Text)
            End If
        End If
        ' Cleared so edits after the display are validated again.
        blnDispFlg = False

    End Sub

#End Region

#Region "CellEditCtrl"

    ''' <summary>
    ''' Fires each time the grid shows an editor; only the text editor is wired, and combo cells are
    ''' skipped.
    ''' </summary>
    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing

        If e.Control.GetType IsNot GetType(DataGridViewTextBoxEditingControl) Then Exit Sub

        TextEditCtrl = e.Control

        ' The input method is turned off, so keystrokes reach the KeyPress filter as single
        ' characters.
        TextEditCtrl.ImeMode = ImeMode.Disable

        ' These handlers are removed again in CellEndEdit, so a reused editor does not gather
        ' duplicate subscriptions.
        AddHandler TextEditCtrl.KeyDown, AddressOf Me.TextEditCtrl_Keydown
        AddHandler TextEditCtrl.KeyPress, AddressOf Me.TextEditCtrl_KeyPress
        AddHandler TextEditCtrl.TextChanged, AddressOf Me.TextEditCtrl_TextChanged
        ' Gives the editor this form's context menu, whose Opening handler assumes its source is a
        ' TextBox.
        TextEditCtrl.ContextMenuStrip = ContextMenuStrip1

        oldText = TextEditCtrl.Text

    End Sub

    ''' <summary>
    ''' Detaches the editor handlers. If validation asked for a reload, it saves the edited cell and
    ''' schedules the reload on Timer1.
    ''' </summary>
    Private Sub DataGridView1_CellEndEdit(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit
        'EventControlに設定したイベントを解除
        If Not IsNothing(TextEditCtrl) Then
            ' RemoveHandler with the same AddressOf targets matches the delegates added in
            ' EditingControlShowing.
            RemoveHandler TextEditCtrl.KeyDown, AddressOf Me.TextEditCtrl_Keydown
            RemoveHandler TextEditCtrl.KeyPress, AddressOf Me.TextEditCtrl_KeyPress
            RemoveHandler TextEditCtrl.TextChanged, AddressOf Me.TextEditCtrl_TextChanged
            TextEditCtrl = Nothing
        End If

        ' The flag is consumed here so each successful write schedules at most one reload.
        If blnUpdateFlg = True Then
            blnUpdateFlg = False

            CurrentColIdx = e.ColumnIndex
            CurrentRowIdx = e.RowIndex

            ' The 50 ms timer runs the reload after this end-edit event has returned, instead of
            ' clearing the grid inside its own event.
            Timer1.Interval = 50
            Timer1.Start()
        End If
    End Sub

    '***************************************************************************************************************
    '   TextBoxEditingControls のキーダウンイベント
    '***************************************************************************************************************
    Private Sub TextEditCtrl_Keydown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Any other key clears the flag, so filtering resumes on the next ordinary keystroke.
        Select Case e.KeyCode
            Case Keys.X, Keys.V, Keys.Z, Keys.C
                'Ctrl + X, Ctrl + V, Ctrl + Z, Ctrl + Cの時
                blnKeyCtrlFlg = (e.Control = True)
            Case Else
                blnKeyCtrlFlg = False
        End Select
    End Sub

    '***************************************************************************************************************
    '   TextBoxEditingControls のキープレスイベント
    '***************************************************************************************************************
    Private Sub TextEditCtrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim CellTextBox As DataGridViewTextBoxEditingControl
        Dim TE_FormatInfo As Integer
        Dim DecimalPoint As Integer
        Dim Result As Integer
        Dim Sign As Integer
        Dim DispData As Integer
        Dim wkAnd As Integer

        'Ctrl + X or Ctrl + V or Ctrl + ZでEDITBOXにフォーカスがある時は以降の処理を行わない
        If blnKeyCtrlFlg = True Then Exit Sub

        ' Looks up the current row's ParaInfo through GroupIndex and DispIndex and filters the key
        ' by its ParaType; setting e.Handled drops the key.
        CellTextBox = sender

        Dim GridInfo As YSSAddin.IELLEZA.ParameterInfo() = _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo
        Dim GridRowIdx As Integer = DataGridView1.CurrentRow.Index

        ' SELECT and BIT rows edit through a combo box, so no key filtering is done for them.
        Select Case GridInfo(GridRowIdx).ParaType
            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT, _
                 YSSAddin.IYSS_Host.TE_PARA_TYPE.type_BIT
                'コンボボックスの場合、処理しない
            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING
                'ASCIIデータの場合、キー入力をチェック
                If Not ((Asc(e.KeyChar) >= 32 And Asc(e.KeyChar) <= 126) Or _
                        Asc(e.KeyChar) = 8) Then   '8:Back Space
                    'Windowsの制約に無い文字が入力されたのでそれ以上先には行かせない
                    e.Handled = True
                End If
            ' Numeric types first go through the host's NumKeyPressCheck for digits, backspace,
            ' minus and period, with the sign argument fixed at 0.
            Case Else
                'TE_FORMATを取得
                '暫定対応！データグリッドでは照準点が常にSign=0なのでここで決め打ち
                Sign = 0
                TE_FormatInfo = _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo(DataGridView1.CurrentRow.Index).DispAttr
                '小数点以下の桁数を求める
                DecimalPoint = GridInfo(GridRowIdx).ParaDecimalPoint
                '入力データのチェック
                Result = MyOwner.Host.NumKeyPressCheck(Asc(e.KeyChar), YSSAddin.IYSS_Host.InputType.Num_BS_Minus_Piriod, CellTextBox.Text, CellTextBox.SelectionStart, CellTextBox.SelectionLength, Sign, DecimalPoint)
                ' A result of 0 rejects the key, unless bit 4 of DispAttr is set and the key is a
                ' hex letter A to F in either case; those letters are then allowed through.
                If Result = 0 Then
                    wkAnd = (TE_FormatInfo And 4) \ 4
                    'HEXチェックorマスクかどうかのチェック
                    '（データビジョン等でHex型のデータにマスクをかけている場合、
                    'マスク部分の設定値を無視するため）
                    If wkAnd = 1 Then
                        DispData = AscW(e.KeyChar)
                        Select Case DispData
                            Case Asc("A"c) To Asc("F"c), Asc("a"c) To Asc("f"c)
                            Case Else
                                e.Handled = True
                                Exit Sub
                        End Select
                    Else
                        e.Handled = True
                    End If
                End If

                'BITチェックを行う
                wkAnd = (TE_FormatInfo And 2) \ 2
                ' When bit 2 of DispAttr is set, only 0, 1 and Backspace pass, whatever the host
                ' check returned.
                If wkAnd = 1 Then
                    Select Case e.KeyChar
                        Case "0"c, "1"c, ChrW(Keys.Back)
                        Case Else
                            e.Handled = True
                            Exit Sub
                    End Select
                End If

        End Select

    End Sub

    ''' <summary>
    ''' Called from TextChanged for STRING rows. It first trims the text to the parameter's byte
    ''' limit, then keeps only ASCII characters 32 to 126 passed through _StrConv, and restores the
    ''' caret each time.
    ''' </summary>
    Private Sub Check_TypeString(ByVal sender As Object, ByVal ParaInfo As YSSAddin.IELLEZA.ParameterInfo)
        Dim wkPos As Integer
        Dim wkCh As Char
        Dim wkStr As New System.Text.StringBuilder

        '文字列データの場合
        If ParaInfo.ParaMaxByteLength > 0 Then
            '最大バイト数を超えているか調査
            If MyOwner.MaxBytes(TextEditCtrl.Text, ParaInfo.ParaMaxByteLength) = False Then
                '大きい場合、大きい分をけずる
                Do Until MyOwner.MaxBytes(TextEditCtrl.Text, ParaInfo.ParaMaxByteLength)
                    ' Removes the character before the caret, or the first one when the caret is
                    ' at 0, until the owner's MaxBytes check passes. For example, limit 4 and
                    ' "ABCDE" with the caret at 5 removes the "E".
                    wkPos = TextEditCtrl.SelectionStart - 1
                    If wkPos < 0 Then wkPos = 0
                    ' Each programmatic Text assignment is wrapped in blnNumCheckFlg so it does
                    ' not re-enter TextChanged.
                    blnNumCheckFlg = True
                    TextEditCtrl.Text = TextEditCtrl.Text.Remove(wkPos, 1)
                    blnNumCheckFlg = False
                    TextEditCtrl.SelectionStart = wkPos
                Loop
            End If

            '半角英数記号のみ入力可とする
            If TextEditCtrl.Text <> "" Then
                ' Characters outside codes 32 to 126 are dropped; the rest go through _StrConv and
                ' are rebuilt into the new text.
                For Each wkCh In TextEditCtrl.Text
                    If Asc(wkCh) >= 32 And Asc(wkCh) <= 126 Then
                        wkStr.Append(StrConv(CStr(wkCh), _StrConv))
                    End If
                Next
                ' The caret position is saved before replacing the text and put back afterwards,
                ' so typing continues where it was.
                wkPos = TextEditCtrl.SelectionStart
                blnNumCheckFlg = True
                CType(sender, DataGridViewTextBoxEditingControl).Text = wkStr.ToString
                blnNumCheckFlg = False
                TextEditCtrl.SelectionStart = wkPos
            End If
        End If
    End Sub

    ''' <summary>
    ''' Cleans the editor text after each change by ParaType: STRING rows go through
    ''' Check_TypeString, numeric rows through _StrConv, and combo rows are left alone.
    ''' </summary>
    Private Sub TextEditCtrl_TextChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim wkStr As System.Text.StringBuilder
        Dim wkPos As Integer

        ' Skips the changes this form makes itself, both here and in Check_TypeString.
        If blnNumCheckFlg = True Then Exit Sub

        '編集モード設定中の場合は処理しない
        If _blnEditing = True Then Exit Sub

        ' The current row indexes the displayed ParaInfo array, since grid rows match its
        ' positions.
        Dim GridInfo As YSSAddin.IELLEZA.ParameterInfo() = _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo
        Dim GridRowIdx As Integer = DataGridView1.CurrentRow.Index

        wkStr = New System.Text.StringBuilder

        Select Case GridInfo(GridRowIdx).ParaType
            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT, _
                 YSSAddin.IYSS_Host.TE_PARA_TYPE.type_BIT
                'コンボボックスの場合、処理しない
            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING
                'ASCIIデータの場合、キー入力をチェック
                Call Check_TypeString(sender, _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo(DataGridView1.CurrentRow.Index))
            ' Numeric text is converted as a whole with _StrConv and written back, so wide digits
            ' typed on a double-byte system become narrow.
            Case Else

                'フィルター通過後
                wkStr.Append(TextEditCtrl.Text)

                wkPos = TextEditCtrl.SelectionStart
                blnNumCheckFlg = True

                ' Empty text is not rewritten, though the caret is still restored.
                If wkStr.Length <> 0 Then
                    CType(sender, DataGridViewTextBoxEditingControl).Text = StrConv(wkStr.ToString, _StrConv)
                End If
                blnNumCheckFlg = False
                TextEditCtrl.SelectionStart = wkPos

        End Select

    End Sub

#End Region

#Region "validate"

    ''' <summary>
    ''' Converts the edited value to the form the host expects and skips unchanged values. A changed
    ''' value goes through LimitCheck and WriteDLL; the edit is accepted only if both succeed, and
    ''' otherwise the editor is reset to the cached value.
    ''' </summary>
    Private Sub DataGridView1_CellValidating(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        Dim KeyErr As Boolean = False

        ' A cell that was never put in edit mode has nothing to validate.
        If IsNothing(CType(sender, DataGridView).EditingControl) Then Exit Sub

        ' Set before the early exits below; CellValidated clears it in every case.
        _blnEditing = True

        Dim KeyBase As Integer
        Dim ChangeMode As ParameterForm.ChangeMode
        Dim TE_FormatInfo As Integer
        Dim wkAnd As Integer
        Dim DispData As String
        Dim ComboCell As DataGridViewComboBoxCell
        Dim FrmCombo As ComboBox
        Dim GrdCombo As ComboBox

        Dim GridInfo As YSSAddin.IELLEZA.ParameterInfo() = _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo
        Dim GridRowIdx As Integer = e.RowIndex

        TE_FormatInfo = GridInfo(GridRowIdx).DispAttr
        ChangeMode = ParameterForm.ChangeMode.None

        'キー入力の基数を10(10進数)へ
        KeyBase = 10

        ' Ignores validations raised while RefleshParameter rebuilds the grid.
        If blnDispFlg = True Then Exit Sub
        DataGridView1.Rows(e.RowIndex).ErrorText = ""

        DispData = ""

        ' Only the value column is editable, so other columns need no checks.
        If e.ColumnIndex <> GridCol.COL_VALUE Then Exit Sub

        EditRowIdx = e.RowIndex

        Select Case GridInfo(GridRowIdx).ParaType
            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT, _
                 YSSAddin.IYSS_Host.TE_PARA_TYPE.type_BIT
                ' A combo edit becomes the chosen item's zero-based index as a string, the form
                ' ParaData stores; a value not in the list gives "-1".
                ComboCell = DataGridView1(e.ColumnIndex, e.RowIndex)
                ComboCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                DispData = ComboCell.Items.IndexOf(e.FormattedValue).ToString
            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING
                ' Text is padded with spaces to ParaMaxByteLength before it is compared and
                ' written; for example, "AB" with a limit of 8 becomes "AB" followed by six
                ' spaces.
                DispData = e.FormattedValue.ToString.PadRight(GridInfo(GridRowIdx).ParaMaxByteLength, " "c)
            Case Else
                DispData = e.FormattedValue.ToString
                'BITチェックを行う
                wkAnd = (TE_FormatInfo And 2) \ 2
                If wkAnd = 1 Then
                    KeyBase = 2
                    ChangeMode = ParameterForm.ChangeMode.BinaryNum
                End If

                ' Hex is tested after binary, so with both DispAttr bits set the entry is read as
                ' hexadecimal.
                wkAnd = (TE_FormatInfo And 4) \ 4
                If wkAnd = 1 Then
                    KeyBase = 16
                    ChangeMode = ParameterForm.ChangeMode.HexNum
                End If

                ' Binary and hex entries are parsed into a decimal string; for example, "ff" in
                ' base 16 gives "255" and "101" in base 2 gives "5". A parse failure marks the
                ' entry as invalid.
                If KeyBase = 2 Or KeyBase = 16 Then
                    Try
                        DispData = CStr(Convert.ToInt32(e.FormattedValue.ToString, KeyBase))
                    Catch ex As Exception
                        KeyErr = True
                    End Try
                End If

        End Select

        ' An unchanged value is accepted without writing to the controller. For text values the
        ' comparison ignores the trailing padding.
        If Trim(Me._MyOwner.Host.ExPeriodNumberToGlobalNumber(GridInfo(GridRowIdx).ParaData)).Equals(RTrim(DispData)) Then
            Exit Sub
        End If

        ' Text values skip the number check; any other type must be numeric, and a bad entry shows
        ' the input error message.
        If GridInfo(GridRowIdx).ParaType <> YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
            '数字型
            If Not IsNumeric(DispData) Then
                KeyErr = True
            End If
            If KeyErr = True Then
                MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation, Me.Text)
            End If
        End If

        _modified = True

        ' The edit stays cancelled unless both the limit check and the write succeed below.
        e.Cancel = True

        If KeyErr = False Then
            'スレーブへ値設定:
            'パラメータダイアログからのデータなのでコントローラへの直接書き込み
            'マスクなし エラーならe.Cancel=Trueのまま
            If MyOwner.Host.LimitCheck(GridInfo(GridRowIdx).ParaNo, DispData, False, _USE_PARA_VER) = 0 Then
                ' LimitCheck must return 0 and WriteDLL must return True before the value counts
                ' as written.
                If MyOwner.Host.WriteDLL(GridInfo(GridRowIdx).ParaNo, DispData, False, _USE_PARA_VER) = True Then

                    e.Cancel = False

                    If GridInfo(GridRowIdx).ParaType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Or _
                        GridInfo(GridRowIdx).ParaType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_BIT Then

                        ' For combo rows the editor's selection is set to the written index, and
                        ' the cache keeps the trimmed index string.
                        FrmCombo = DataGridView1.EditingControl
                        FrmCombo.SelectedIndex = Integer.Parse(DispData)
                        _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo(e.RowIndex).ParaData = Trim(DispData)

                    ElseIf GridInfo(GridRowIdx).ParaType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
                        CType(sender, DataGridView).EditingControl.Text = DispData
                        _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo(e.RowIndex).ParaData = DispData
                    Else

                        ' The written number goes back through ExPeriodNumberToGlobalNumber before
                        ' it is cached. It is then shown again in binary or hex, so "255" in hex
                        ' mode appears as "00ff".
                        DispData = _MyOwner.Host.ExPeriodNumberToGlobalNumber(DispData.Trim)
                        _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo(e.RowIndex).ParaData = Trim(DispData)
                        'Ｗiで指定された表示形式の場合、
                        'Validate直後、編集モードになった時に再設定するデータ
                        If ChangeMode = ParameterForm.ChangeMode.BinaryNum Then
                            'マスターデータが「２」ならデータの表示を２進数に変更(例：１１００１１１０)
                            DispData = ExchangeDataFormat(DispData, ParameterForm.ChangeMode.BinaryNum)
                        ElseIf ChangeMode = ParameterForm.ChangeMode.HexNum Then
                            'マスターデータが「１６」ならデータの表示を１６進数に変更(例：００ＥＥ) 
                            DispData = ExchangeDataFormat(DispData, ParameterForm.ChangeMode.HexNum)
                        End If

                        CType(sender, DataGridView).EditingControl.Text = DispData

                    End If

                    ' Commits the reformatted editor text to the cell while the grid is still in
                    ' edit mode.
                    CType(sender, DataGridView).CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If
            End If
        End If

        ' On rejection the editor is reset from the cached ParaData, which was not changed here.
        If e.Cancel = True Then
            'データをグリッドに戻す。
            If GridInfo(GridRowIdx).ParaType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Or _
                GridInfo(GridRowIdx).ParaType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_BIT Then
                ' Combo rows restore the cached index as the selected item.
                CType(sender, DataGridView).EditingControl.Text = GridInfo(GridRowIdx).ParaData
                GrdCombo = DataGridView1.EditingControl
                GrdCombo.SelectedIndex = Integer.Parse(GridInfo(GridRowIdx).ParaData)
            Else
                '表示形式をW仕様に合わせる
                CType(sender, DataGridView).EditingControl.Text = ExchangeDataFormat(GridInfo(GridRowIdx).ParaData, ChangeMode)
                'テキストボックスへのフォーカス、文字の全選択処理
                CType(CType(sender, DataGridView).EditingControl, DataGridViewTextBoxEditingControl).Select(0, CType(sender, DataGridView).EditingControl.Text.Length)
            End If
        Else
            ' After a successful write, a row whose Attr is 128 or more requests a full reload,
            ' which CellEndEdit then schedules.
            If Not IsNothing(_Parameter(GroupIndex).ParaDisp) Then
                If _Parameter(GroupIndex).ParaDisp(DispIndex).ParaInfo(e.RowIndex).Attr >= 128 Then
                    '数字キーでもエディタへ遷移してしまう
                    blnUpdateFlg = True
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Ends the editing window opened at the start of CellValidating, so TextChanged filtering
    ''' applies again.
    ''' </summary>
    Private Sub DataGridView1_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValidated
        _blnEditing = False
    End Sub

#End Region

End Class
