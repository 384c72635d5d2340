''' <summary>
''' Loop panel and register grid of the register monitor and the tuning window (SYVEVIA):
''' model and control status, load and alarm lamp, one Loopctrl per loop, and a 50-row grid of
''' registers dropped from the host's register window. The owning form does the communication;
''' this control shows what it is given and raises events for the user's actions.
''' </summary>
Public Class PartsData
    Inherits UserControl

    Private Const GRID_ROWS As Integer = 50
    ''' <summary>Row number passed with DeleteGridItem to delete every row.</summary>
    Private Const DELETE_ALL As Integer = 99

#Region " Types "
    ''' <summary>Operation mode = selection index written to PNO_LS1/PNO_LS2.</summary>
    Public Enum MoveMode
        MAN = 0
        AUT = 1
        CAS = 2
    End Enum

    ''' <summary>Bar-graph scale of a loop: PNO_SCHn, PNO_SCLn and PNO_SCDPn as read.</summary>
    Public Structure BARGRAPH_PARAMETER_TABLE
        Public TopScale As Integer
        Public UnderScale As Integer
        Public ScaleDP As Integer
    End Structure

    ''' <summary>What is read once when the window opens, per loop.</summary>
    Public Structure Loopdata_Parameter_Open
        Public ShapecCode As String          ' model name (PNO_MODEL selection)
        Public TagName As String
        Public DataUnit As String
        Public Code As String                ' usage, type and power codes
        Public FileName As String            ' file with the grid's register keys, one line per row
        Public ControlerMode As String       ' PNO_CTL_1700 selection
        Public CModeSelect As Integer
        Public ControlFuncSelect As Integer
        Public ControlStatesSelect As Integer
        Public CommWriteSelect As Integer
    End Structure

    ''' <summary>Selection texts of the loop's parameters.</summary>
    Public Structure LoopDataStruct
        Public Cmode() As String
        Public Cnt() As String
        Public ControlStates() As String
        Public MoveMode() As String
        Public CommWrite() As String
        Public ALMLamp() As String
        Public ModelName() As String
        Public ControlerMode() As String
    End Structure

    ''' <summary>What is read every cycle: index 0 loop 1, index 1 loop 2.</summary>
    Public Structure Loopdata_Parameter_Load
        Public PVValue() As String
        Public SVValue() As String
        Public MVValue() As String
        Public MoveModeSelect() As Integer
        Public LoadFactor As String
        Public ALMModeSelect As Integer
        Public ControlStatesSelect As Integer
    End Structure

    ''' <summary>One value of the register grid.</summary>
    Public Structure GridDataStruct
        Public IsFloat As Boolean
        Public RegistorData As String
        Public FData As Single
        Public DataXY As Integer             ' grid row
    End Structure

    ''' <summary>The register of one grid row.</summary>
    Public Structure DregisterDataGrid
        Public DRegInfo As YSSAddin.IYSS_Host.DRegisterInfo
        Public SelectStr() As String
        Public DataType As YSSAddin.IYSS_Host.TE_PARA_TYPE
    End Structure
#End Region

#Region " Events "
    ''' <summary>A register was dropped on (or restored into) a grid row.</summary>
    Public Event GetPTypeNum(ByVal Dregster As YSSAddin.IYSS_Host.DRegisterInfo, ByVal index As Integer)
    Public Event DataGridView_CellDoubleClick(ByVal index As Integer)
    Public Event ControlStateChange(ByVal index As Integer)
    Public Event MoveModeChanged(ByVal ButtonIndex As MoveMode, ByVal LoopNo As Integer)
    ''' <summary>A row was deleted; DELETE_ALL (99) = every row.</summary>
    Public Event DeleteGridItem(ByVal index As Integer)
#End Region

    Private ReadOnly _model As New Label
    Private ReadOnly _facility As New Label
    Private ReadOnly _load As New Label
    Private ReadOnly _alarm As New Label
    Private ReadOnly _status As New ComboBox
    Private ReadOnly _loops(1) As Loopctrl
    Private ReadOnly _loopPanel As New TableLayoutPanel
    Private ReadOnly _grid As New DataGridView
    Private ReadOnly _gridMenu As New ContextMenuStrip

    Private _selectStruct() As LoopDataStruct
    Private _param() As Loopdata_Parameter_Open
    Private _barGraph() As BARGRAPH_PARAMETER_TABLE
    Private _loop2 As Boolean = True
    Private _gridLoaded As Boolean
    Private _settingStatus As Boolean
    Private _statusDropped As Boolean
    Private _WritingMoveMode As Boolean
    Private _WritingDataGrid As Boolean
    Private _WritingCStatusFlg As Boolean
    Private _DragDropFlg As Boolean

    Public Sub New()
        Me.Size = New Size(760, 270)

        Dim head As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 28, .WrapContents = False}
        _model.AutoSize = True
        _facility.AutoSize = True
        _load.AutoSize = True
        _alarm.AutoSize = True
        _alarm.BorderStyle = BorderStyle.FixedSingle
        _status.DropDownStyle = ComboBoxStyle.DropDownList
        _status.Width = 90
        head.Controls.AddRange(New Control() {_model, _facility, New Label With {.Text = "Status", .AutoSize = True}, _status, _load, _alarm})

        ' Loops on the left, the register grid on the right.
        Dim body As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 1}
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 55))
        body.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 45))
        body.RowStyles.Add(New RowStyle(SizeType.Percent, 100))

        _loopPanel.Dock = DockStyle.Fill
        _loopPanel.ColumnCount = 2
        _loopPanel.RowCount = 1
        _loopPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        _loopPanel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 50))
        _loopPanel.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        For i As Integer = 0 To 1
            _loops(i) = New Loopctrl With {.Dock = DockStyle.Fill, .Title = "LOOP" & (i + 1).ToString}
            _loopPanel.Controls.Add(_loops(i), i, 0)
        Next
        AddHandler _loops(0).ModeButtonClick, AddressOf Loop1_ModeButtonClick
        AddHandler _loops(1).ModeButtonClick, AddressOf Loop2_ModeButtonClick

        With _grid
            .Dock = DockStyle.Fill
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .ReadOnly = True
            .RowHeadersVisible = False
            .SelectionMode = DataGridViewSelectionMode.FullRowSelect
            .MultiSelect = False
            .AllowDrop = True
            .Columns.Add("No", "No.")
            .Columns.Add("Register", "Register")
            .Columns.Add("Value", "Value")
            .Columns(0).Width = 36
            .Columns(1).Width = 110
            .Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
            For i As Integer = 0 To GRID_ROWS - 1
                .Rows.Add((i + 1).ToString, "", "")
            Next
            .ContextMenuStrip = _gridMenu
        End With
        _gridMenu.Items.Add("Delete row", Nothing, AddressOf DeleteRow_Click)
        _gridMenu.Items.Add("Delete all rows", Nothing, AddressOf DeleteAll_Click)

        body.Controls.Add(_loopPanel, 0, 0)
        body.Controls.Add(_grid, 1, 0)
        Me.Controls.Add(body)
        Me.Controls.Add(head)

        AddHandler _status.SelectionChangeCommitted, AddressOf Status_SelectionChangeCommitted
        AddHandler _status.DropDown, Sub(s, e) _statusDropped = True
        AddHandler _status.DropDownClosed, Sub(s, e) _statusDropped = False
        AddHandler _grid.CellDoubleClick, AddressOf Grid_CellDoubleClick
        AddHandler _grid.KeyDown, AddressOf Grid_KeyDown
        AddHandler _grid.DragEnter, AddressOf Grid_DragEnter
        AddHandler _grid.DragLeave, AddressOf Grid_DragLeave
        AddHandler _grid.DragDrop, AddressOf Grid_DragDrop
        AddHandler _grid.CellMouseDown, AddressOf Grid_CellMouseDown
    End Sub

#Region " Flags set by the form "
    ''' <summary>True when the reply to an operation-mode write arrived: the mode buttons work again.</summary>
    Public Property WritingMoveMode() As Boolean
        Get
            Return _WritingMoveMode
        End Get
        Set(ByVal value As Boolean)
            _WritingMoveMode = value
            If value Then
                _loops(0).ModesEnabled = True
                _loops(1).ModesEnabled = True
            End If
        End Set
    End Property

    ''' <summary>True when the reply to a grid register write arrived.</summary>
    Public Property WritingDataGrid() As Boolean
        Get
            Return _WritingDataGrid
        End Get
        Set(ByVal value As Boolean)
            _WritingDataGrid = value
        End Set
    End Property

    ''' <summary>True when the control status was read back after a write: the status list works again.</summary>
    Public Property WritingCStatusFlg() As Boolean
        Get
            Return _WritingCStatusFlg
        End Get
        Set(ByVal value As Boolean)
            _WritingCStatusFlg = value
            If value Then _status.Enabled = True
        End Set
    End Property

    ''' <summary>True while a register is being dragged over the grid.</summary>
    Public Property DragDropFlg() As Boolean
        Get
            Return _DragDropFlg
        End Get
        Set(ByVal value As Boolean)
            _DragDropFlg = value
        End Set
    End Property
#End Region

#Region " Data set by the form "
    ''' <summary>False hides loop 2.</summary>
    Public WriteOnly Property SetLoop2Flg() As Boolean
        Set(ByVal value As Boolean)
            _loop2 = value
            _loops(1).Visible = value
            _loopPanel.ColumnStyles(1).Width = If(value, 50, 0)
        End Set
    End Property

    ''' <summary>Selection texts per loop: status list, operation-mode buttons, alarm texts.</summary>
    Public Property LoopDataSelectStruct() As LoopDataStruct()
        Get
            Return _selectStruct
        End Get
        Set(ByVal value As LoopDataStruct())
            _selectStruct = value
            If IsNothing(value) Then Exit Property
            _settingStatus = True
            _status.Items.Clear()
            If value.Length > 0 AndAlso Not IsNothing(value(0).ControlStates) Then
                _status.Items.AddRange(value(0).ControlStates)
            End If
            _settingStatus = False
            For i As Integer = 0 To Math.Min(1, value.Length - 1)
                _loops(i).SetModes(value(i).MoveMode)
            Next
            ShowLoopTexts()
        End Set
    End Property

    ''' <summary>What was read on opening: tags, units, model, status; restores the grid's registers from FileName once.</summary>
    Public Property LoopDataParam() As Loopdata_Parameter_Open()
        Get
            Return _param
        End Get
        Set(ByVal value As Loopdata_Parameter_Open())
            _param = value
            If IsNothing(value) OrElse value.Length = 0 Then Exit Property
            _model.Text = value(0).ShapecCode & " " & value(0).ControlerMode & " " & value(0).Code
            SetStatusIndex(value(0).ControlStatesSelect)
            _status.Enabled = True
            ShowLoopTexts()
            If Not _gridLoaded Then
                _gridLoaded = True
                LoadGridFile(value(0).FileName)
            End If
        End Set
    End Property

    Public Property BarGraphParameterData() As BARGRAPH_PARAMETER_TABLE()
        Get
            Return _barGraph
        End Get
        Set(ByVal value As BARGRAPH_PARAMETER_TABLE())
            _barGraph = value
            If IsNothing(value) Then Exit Property
            For i As Integer = 0 To Math.Min(1, value.Length - 1)
                _loops(i).SetScale(value(i).TopScale, value(i).UnderScale, value(i).ScaleDP)
            Next
        End Set
    End Property

    ''' <summary>The values read every cycle.</summary>
    Public WriteOnly Property LoopDataParamLoad() As Loopdata_Parameter_Load
        Set(ByVal value As Loopdata_Parameter_Load)
            For i As Integer = 0 To 1
                _loops(i).SetValues(Item(value.PVValue, i), Item(value.SVValue, i), Item(value.MVValue, i))
                If Not IsNothing(value.MoveModeSelect) AndAlso i < value.MoveModeSelect.Length Then
                    _loops(i).SelectedMode = value.MoveModeSelect(i)
                End If
            Next
            _load.Text = "Load " & value.LoadFactor & " %"
            Dim alarms() As String = Nothing
            If Not IsNothing(_selectStruct) AndAlso _selectStruct.Length > 0 Then alarms = _selectStruct(0).ALMLamp
            _alarm.Text = "ALM " & Item(alarms, value.ALMModeSelect, value.ALMModeSelect.ToString)
            _alarm.BackColor = If(value.ALMModeSelect <> 0, Color.Red, SystemColors.Control)
            ' The polled status is shown unless the user is choosing or a status write is pending.
            If Not _statusDropped AndAlso _status.Enabled Then SetStatusIndex(value.ControlStatesSelect)
        End Set
    End Property

    ''' <summary>One grid value (row DataXY).</summary>
    Public WriteOnly Property DataSetting() As GridDataStruct
        Set(ByVal value As GridDataStruct)
            If value.DataXY < 0 OrElse value.DataXY >= GRID_ROWS Then Exit Property
            _grid.Rows(value.DataXY).Cells(2).Value = value.RegistorData
        End Set
    End Property

    ''' <summary>Register mark shown in a grid row.</summary>
    Public WriteOnly Property SetRegisterName(ByVal index As Integer) As String
        Set(ByVal value As String)
            If index < 0 OrElse index >= GRID_ROWS Then Exit Property
            _grid.Rows(index).Cells(1).Value = value
            _grid.Rows(index).Cells(2).Value = ""
        End Set
    End Property

    ''' <summary>Control status read back from the controller.</summary>
    Public WriteOnly Property SetControlerStatus() As Integer
        Set(ByVal value As Integer)
            SetStatusIndex(value)
        End Set
    End Property

    ''' <summary>Control facility read from monitor memory: 0 none, 1 BSC1, 2 BSC2, 3 CSC, 4 SSC.</summary>
    Public WriteOnly Property SetControlFacilit() As Integer
        Set(ByVal value As Integer)
            Dim names() As String = {"none", "BSC1", "BSC2", "CSC", "SSC"}
            _facility.Text = "Control " & Item(names, value, value.ToString)
        End Set
    End Property

    Public ReadOnly Property GetComboControlStatusIndex() As Integer
        Get
            Return _status.SelectedIndex
        End Get
    End Property

    ''' <summary>Names the value column after the display mode (internal or scaled values).</summary>
    Public Sub ShowValueMode(ByVal insideValue As Boolean)
        _grid.Columns(2).HeaderText = If(insideValue, "Value (internal)", "Value")
    End Sub
#End Region

#Region " Internals "
    Private Shared Function Item(ByVal list() As String, ByVal index As Integer, Optional ByVal def As String = "") As String
        If IsNothing(list) OrElse index < 0 OrElse index >= list.Length Then Return def
        Return list(index)
    End Function

    Private Sub SetStatusIndex(ByVal index As Integer)
        If index < 0 OrElse index >= _status.Items.Count Then Exit Sub
        If _status.SelectedIndex = index Then Exit Sub
        _settingStatus = True
        _status.SelectedIndex = index
        _settingStatus = False
    End Sub

    Private Sub ShowLoopTexts()
        If IsNothing(_param) Then Exit Sub
        For i As Integer = 0 To Math.Min(1, _param.Length - 1)
            _loops(i).SetTag(_param(i).TagName, _param(i).DataUnit)
            If Not IsNothing(_selectStruct) AndAlso i < _selectStruct.Length Then
                _loops(i).SetModeText(Item(_selectStruct(i).Cmode, _param(i).CModeSelect) & " " & Item(_selectStruct(i).Cnt, _param(i).ControlFuncSelect))
            End If
        Next
    End Sub

    ''' <summary>Raises GetPTypeNum for each register key saved in the file (line n = row n).</summary>
    Private Sub LoadGridFile(ByVal fileName As String)
        If String.IsNullOrEmpty(fileName) OrElse Not System.IO.File.Exists(fileName) Then Exit Sub
        Dim lines() As String = System.IO.File.ReadAllLines(fileName)
        For i As Integer = 0 To Math.Min(GRID_ROWS, lines.Length) - 1
            Dim key As String = lines(i).Trim
            If key.Length > 0 Then
                Dim reg As New YSSAddin.IYSS_Host.DRegisterInfo
                reg.KeyName = key
                RaiseEvent GetPTypeNum(reg, i)
            End If
        Next
    End Sub

    Private Sub Status_SelectionChangeCommitted(ByVal sender As Object, ByVal e As EventArgs)
        If _settingStatus Then Exit Sub
        ' The list stays disabled until the status has been read back (WritingCStatusFlg).
        _WritingCStatusFlg = False
        _status.Enabled = False
        RaiseEvent ControlStateChange(_status.SelectedIndex)
    End Sub

    Private Sub Loop1_ModeButtonClick(ByVal index As Integer)
        ModeButtonClick(index, 1)
    End Sub

    Private Sub Loop2_ModeButtonClick(ByVal index As Integer)
        ModeButtonClick(index, 2)
    End Sub

    Private Sub ModeButtonClick(ByVal index As Integer, ByVal loopNo As Integer)
        ' The buttons stay disabled until the write has been answered (WritingMoveMode).
        _WritingMoveMode = False
        _loops(0).ModesEnabled = False
        _loops(1).ModesEnabled = False
        RaiseEvent MoveModeChanged(CType(index, MoveMode), loopNo)
    End Sub

    Private Function RowHasRegister(ByVal row As Integer) As Boolean
        Return row >= 0 AndAlso row < GRID_ROWS AndAlso Not String.IsNullOrEmpty(CStr(_grid.Rows(row).Cells(1).Value))
    End Function

    Private Sub Grid_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
        If RowHasRegister(e.RowIndex) Then
            _WritingDataGrid = False
            RaiseEvent DataGridView_CellDoubleClick(e.RowIndex)
        End If
    End Sub

    Private Sub Grid_CellMouseDown(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs)
        ' A right click selects the row the context menu acts on.
        If e.Button = MouseButtons.Right AndAlso e.RowIndex >= 0 Then
            _grid.ClearSelection()
            _grid.Rows(e.RowIndex).Selected = True
            _grid.CurrentCell = _grid.Rows(e.RowIndex).Cells(0)
        End If
    End Sub

    Private Sub Grid_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Delete Then
            DeleteRow_Click(sender, e)
            e.Handled = True
        End If
    End Sub

    Private Sub DeleteRow_Click(ByVal sender As Object, ByVal e As EventArgs)
        If IsNothing(_grid.CurrentRow) Then Exit Sub
        DeleteRow(_grid.CurrentRow.Index)
    End Sub

    Private Sub DeleteRow(ByVal row As Integer)
        If Not RowHasRegister(row) Then Exit Sub
        _grid.Rows(row).Cells(1).Value = ""
        _grid.Rows(row).Cells(2).Value = ""
        RaiseEvent DeleteGridItem(row)
    End Sub

    Private Sub DeleteAll_Click(ByVal sender As Object, ByVal e As EventArgs)
        For i As Integer = 0 To GRID_ROWS - 1
            _grid.Rows(i).Cells(1).Value = ""
            _grid.Rows(i).Cells(2).Value = ""
        Next
        RaiseEvent DeleteGridItem(DELETE_ALL)
    End Sub

    Private Sub Grid_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs)
        If e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo)) Then
            _DragDropFlg = True
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    Private Sub Grid_DragLeave(ByVal sender As Object, ByVal e As EventArgs)
        _DragDropFlg = False
    End Sub

    ''' <summary>The host's register window drags a boxed DRegisterInfo; it goes to the row under the mouse (else the first empty row).</summary>
    Private Sub Grid_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs)
        _DragDropFlg = False
        If Not e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo)) Then Exit Sub
        Dim reg As YSSAddin.IYSS_Host.DRegisterInfo = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)
        Dim pt As Point = _grid.PointToClient(New Point(e.X, e.Y))
        Dim row As Integer = _grid.HitTest(pt.X, pt.Y).RowIndex
        If row < 0 Then
            For i As Integer = 0 To GRID_ROWS - 1
                If Not RowHasRegister(i) Then
                    row = i
                    Exit For
                End If
            Next
        End If
        If row < 0 Then Exit Sub
        DropRegister(reg, row)
    End Sub

    ''' <summary>Puts a register into a row: a register already there is deleted first.</summary>
    Private Sub DropRegister(ByVal reg As YSSAddin.IYSS_Host.DRegisterInfo, ByVal row As Integer)
        If row < 0 OrElse row >= GRID_ROWS Then Exit Sub
        DeleteRow(row)
        RaiseEvent GetPTypeNum(reg, row)
    End Sub
#End Region

End Class
