' Edits a controller's system data in a dialog. The dialog has a one-row DataGridView plus combo
' and text boxes, and it shows a parameter table that the host MDI parent fills with parameter
' numbers, ranges, selection texts and values. Every user edit goes into that table first, while
' the _InitSetting flag keeps the change handlers quiet whenever the form itself is setting
' values. Handlers ask before changes that discard data, and they rebuild the grid when the
' parameter version changes. OK copies the table and controls into a working YSS_SystemData,
' validates it through the host, and only then commits it to the host and its modules.
Imports YSSAddin
Imports Microsoft.Win32
Imports Microsoft.VisualBasic.Devices
Imports System.Windows.Forms

Partial Public Class SystemdataForm
    ''' <summary>
    ''' Host form taken from Owner when shown as a dialog, or from MdiParent otherwise. Every data
    ''' call goes through it, and it is only set in Load, so nothing that uses it may run before
    ''' Load.
    ''' </summary>
    Private _mdi As MDIParent
#Region "データ定義"
#Region "公開列挙体"
    ''' <summary>
    ''' Recorded in PressedButton alongside DialogResult. Load sets it to CANCEL, so any close other
    ''' than a completed OK reports CANCEL.
    ''' </summary>
    Public Enum PButton
        OK = 0
        CANCEL
    End Enum
    ''' <summary>
    ''' NewMode seeds defaults and lets the version pickers change. FixMode edits existing data,
    ''' asks before destructive changes and compares against the original on OK. The constructor
    ''' defaults to FixMode.
    ''' </summary>
    Public Enum ShowMode
        NewMode = 0
        FixMode
    End Enum
    ''' <summary>
    ''' Set by CellValidating through isChangeEnhance and consumed once by CellValueChanged for
    ''' column 1, which then rebuilds the PARA_VER list.
    ''' </summary>
    Private Enum ChangeUSAGE                        'USAGE変更の種類 "なし","試用から拡張機能利用","拡張機能利用から試用"のみあり
        none = 0
        Ver1toEnhance = 1
        EnhancetoVer1 = 2
    End Enum
#End Region
#Region "フィールド"
    ''' <summary>
    ''' While True, the grid and combo handlers return early so programmatic changes are not written
    ''' back. Every block that raises it must lower it again, or later user edits are ignored.
    ''' </summary>
    Private _InitSetting As Boolean = True
    ''' <summary>
    ''' Computed only when SetSystemData runs with CheckMode True. It is True when the program type
    ''' or controller mode combo differs from _systemdata, and in FixMode it makes OK reinitialise
    ''' module and text data.
    ''' </summary>
    Private _ChangePgType As Boolean = False
    ''' <summary>
    ''' Committed data exchanged through the SystemData property. It is replaced only at the end of
    ''' a successful OK, and set to Nothing on Cancel in NewMode.
    ''' </summary>
    Private _systemdata As New YSS_SystemData
    ''' <summary>
    ''' Working copy. Load clones it and then clears HMAN so that NewMode builds HMAN from its
    ''' parts; OK reinitialises it and refills it from the controls.
    ''' </summary>
    Private _tmpSysData As New YSS_SystemData
    Private _FileMode As ShowMode
    ''' <summary>
    ''' Filtered list whose entries line up position for position with ComboBoxPARA_VER items; code
    ''' indexes it with that combo's SelectedIndex, so setComboBoxPARA_VER always rebuilds both
    ''' together.
    ''' </summary>
    Private _versionCombinationList As List(Of IYSS_YSP.VersionCombination)
    Private _isChangeUSAGE As ChangeUSAGE
#End Region
#Region "プロパティ"
    Public Property SystemData() As YSS_SystemData
        Get
            Return _systemdata
        End Get
        Set(ByVal Value As YSS_SystemData)
            _systemdata = Value
        End Set
    End Property
    Public Property PressedButton() As PButton
        Get
            Return _PressedButton
        End Get
        Set(ByVal Value As PButton)
            _PressedButton = Value
        End Set
    End Property
    Private _PressedButton As PButton
    Public Property FileMode() As ShowMode
        Get
            Return _FileMode
        End Get
        Set(ByVal Value As ShowMode)
            _FileMode = Value
        End Set
    End Property
#End Region
#Region "構造体"
    ''' <summary>
    ''' One entry per parameter, with values kept as strings. For ParaType 7, ParamData holds the
    ''' numeric value and ParamContents_Select holds the texts for values from lower upward, so item
    ''' index equals value minus lower.
    ''' </summary>
    Friend Structure TS_PARAMETER_TABLE
        Const INDEX_A As Integer = 0       '添え字開始(0)
        Dim PNO_Name As String                 'パラメータNo名称
        Dim ParamNo As Integer                 'パラメータNo
        Dim ParamDisplayName As String         'パラメータ表示名称
        Dim ParamDetailedName As String        'パラメータ表示名称(詳細)	   -- 08/03/24
        Dim ParamData As String                'パラメータデータ
        Dim ParamContents_String As String     'パラメータ内容（文字列）
        Dim ParamUnit As String                'パラメータ単位名称
        Dim upper As String                    '上限値
        Dim lower As String                    '下限値
        Dim ParaType As Integer                'パラメータタイプ
        Dim ParamContents_Select() As String '	パラメータ内容（選択）
        Dim numSelect As Integer               '	パラメータ選択数
    End Structure
    ''' <summary>
    ''' Pairs a parameter key name with its number; a _No of 0 means the host returned no number and
    ''' refleshParameterSelection skips that entry.
    ''' </summary>
    Friend Structure _ParaInfos
        Friend _Name As String
        Friend _No As Integer
    End Structure
    ''' <summary>
    ''' Parallel arrays: the same index is the same parameter. The code relies on fixed positions: 0
    ''' to 8 are grid columns, 9 to 12 are the HMAN parts, 13 MCU, 14 DCU, 15 PARA_VER, 16 COMP_VER,
    ''' 17 controller mode and 18 the user program name.
    ''' </summary>
    Private _ParaInfo() As _ParaInfos
    Private _Parameter() As TS_PARAMETER_TABLE

#End Region
#End Region
#Region "イベント"
    Public Event OKButton_Click As EventHandler 'OK
    Public Event SystemDataUpload_Click As EventHandler    '通信画面ｵｰﾌﾟﾝイベント
#End Region  '

#Region "内部関数"
    ''' <summary>
    ''' Order matters. Parameter numbers must exist before the host fills the table, and combo cells
    ''' must be built by SettingWindow before DispALLParameter selects items in them. _InitSetting
    ''' stays True through the display, so the resulting SelectedIndexChanged events do not write
    ''' back into the table.
    ''' </summary>
    Private Sub SystemdataForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        '初期設定中はframe_changeを実行しないためのフラグ。
        _InitSetting = True
        ' With an Owner, the form acts as a modal dialog, so it gets a fixed border and no
        ' minimize or maximize boxes.
        If IsNothing(Me.Owner) Then
            _mdi = CType(Me.MdiParent, MDIParent)
        Else
            Me.MinimizeBox = False
            Me.MaximizeBox = False
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
            _mdi = CType(Me.Owner, MDIParent)
        End If
        _mdi.setParaInfo(_ParaInfo)

        ' Cloning first keeps _systemdata.HMAN intact; the empty working HMAN lets the NewMode
        ' display build the text from parameters 9 to 12.
        _tmpSysData = _systemdata.Clone
        _tmpSysData.HMAN = String.Empty

        'パラメータNo更新
        refleshParmeterNo(_ParaInfo, _systemdata.USE_PARA_VER)
        'dataGridView初期設定
        DataGridViewDefaultSetting()
        'システムデータセット
        _mdi.GetSystemData(_Parameter, _ParaInfo, _systemdata.USE_PARA_VER)
        'YS1700を対象としたパラメータを初期設定（新規作成のみ）
        InitYS1700(_systemdata.USE_PARA_VER)
        'USAGEを特殊設定
        spacialUSAGESelection(_Parameter(1), _FileMode)
        '設定変更時に書き替える書き替えパラメータをセット
        SettingWindow(_Parameter, False, PARA_VER_R10202Later(_Parameter(15).ParamData))
        'パラメータを初期化
        _PressedButton = PButton.CANCEL
        DispALLParameter(False, String.Empty)
        _InitSetting = False
        ' These run after _InitSetting is cleared, so any selection change they make reaches the
        ' handlers normally.
        ShowModeSetting()
        SetControlEnabled()
    End Sub
    ''' <summary>
    ''' Each failed check exits with the dialog still open and focus on the offending control; data
    ''' reaches the host only after every check and prompt has passed.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim i As Integer
        Dim strERR_Message As String

        ' The working copy is reinitialised before being refilled from the controls, and the
        ' low-level password flag is then copied back from the committed data.
        _tmpSysData.Initialize()
        '複数ウィンドウの場合、現在の設定値を引き継ぐ
        _tmpSysData.IsLowLevelPassword = _systemdata.IsLowLevelPassword

        'データ設定
        SetSystemData(_tmpSysData)
        ' In FixMode, when ChkEdit finds no field that differs, OK behaves like Cancel and closes
        ' without saving or prompting.
        If _FileMode = ShowMode.FixMode Then
            If Not ChkEdit(_systemdata, _tmpSysData) Then
                _PressedButton = PButton.CANCEL
                Call Me.Close()
                Exit Sub
            End If
        End If

        Dim _comp As String = Me.ComboBoxCOMP.Text

        'ユーザープログラム名の入力チェック
        If Not String.IsNullOrEmpty(Me.TextBoxUserProgName.Text) Then
            ' Only a non-empty name is checked with the host; an empty name passes this step.
            If Not _mdi.CheckUserProgramData(Me.TextBoxUserProgName.Text) Then
                '不正なユーザープログラムデータが選択されました。
                MsgBox(My.Resources.MSG_ERR_USERPROGRAM, MsgBoxStyle.Exclamation, Me.Text)
                TextBoxUserProgName.SelectAll()
                TextBoxUserProgName.Focus()
                Exit Sub
            End If
        End If

        strERR_Message = ""
        '入力値チェック
        Select Case _mdi.CheckSystemData(_tmpSysData, IYSS_Host.PARA_VERMode.SystemDataWindow, strERR_Message)
            Case CheckErrType.ErrCtrl
                Me.ComboBoxControllermode.Focus()
                Exit Sub
            Case CheckErrType.ErrKihonCd
                Me.DataGridView1.Rows(0).Cells(2).Selected = True
                Me.DataGridView1.Focus()
                Exit Sub
            Case CheckErrType.ErrParaVer
                Me.ComboBoxPARA_VER.Focus()
                Exit Sub
            Case CheckErrType.ErrCompVer
                Me.ComboBoxCOMP.Focus()
                Exit Sub
            Case CheckErrType.ErrUsage
                Me.DataGridView1.Rows(0).Cells(1).Selected = True
                Me.DataGridView1.Focus()
                Exit Sub
            Case CheckErrType.NoErr
        End Select
        ' FixMode only: the change is blocked while another child window is open, and the question
        ' shown depends on whether the current password is low level.
        If _FileMode = ShowMode.FixMode Then
            'ウィンドウオープンチェック
            If Me._mdi.IsOpenMDIChild() Then
                'アクティブなウィンドウが存在するため変更ができません。'メッセージ２７９７
                MsgBox(My.Resources.MSG_I_WINDOW_CLOSE, MsgBoxStyle.Information, Me.Text)
                Exit Sub
            End If
            'メッセージ２７９６
            'Q_UPDATE_SYSDATA_SAVE システムデータが変更されます。現在のファイルを上書き保存しますか?
            'MSG_Q_UPDATE_SYSTEMDATA_PASSLOWLEVEL [%s] は low level パスワードで変更する事はできません
            Dim strQ_UPDATE_SYSDATA As String = ""
            If Not Me._mdi.IsPasswordLowLevel(True, "") Then
                strQ_UPDATE_SYSDATA = My.Resources.MSG_Q_UPDATE_SYSDATA_SAVE
            Else
                strQ_UPDATE_SYSDATA = My.Resources.MSG_Q_UPDATE_SYSTEMDATA_PASSLOWLEVEL
            End If
            ' Yes continues, No reports the stop and closes as CANCEL, and Cancel returns to the
            ' dialog with the edits intact.
            Select Case MsgBox(strQ_UPDATE_SYSDATA, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Me.Text)
                Case vbYes
                    'Do Nothing
                Case vbNo
                    MsgBox(My.Resources.MSG_I_STOP_UPDATE, MsgBoxStyle.Information, Me.Text)
                    _PressedButton = PButton.CANCEL
                    Call Me.Close()
                    Exit Sub
                Case vbCancel
                    Exit Sub
            End Select
            If _FileMode = ShowMode.FixMode Then
                Dim strOldFileName As String = ""
                ' Keeps the previous file name so that cancelling the Save dialog can restore it.
                If IsNothing(_mdi.FilePath) OrElse _mdi.FilePath.Equals(String.Empty) Then
                Else
                    strOldFileName = _mdi.FileName
                End If
                'レベルひくいならやらない。
                If Not Me._mdi.IsPasswordLowLevel(True, "") Then
                    If Not Me._mdi.ShowSaveFileDialog(".xip", My.Resources.VELNORIAUserFileExtention, My.Resources.MSG_FILE_TYPE_ERR, Me._mdi.FilePath, Me._mdi.FileName()) Then
                        Me._mdi.FileName = strOldFileName
                        Exit Sub
                    End If
                End If
                ' Path.GetFileName drops any directory part, so FileName keeps only the name.
                Me._mdi.FileName = System.IO.Path.GetFileName(Me._mdi.FileName)
            End If
        End If

        'OKボタンimportant!!!
        _systemdata = _tmpSysData
        ' Commit point. SetSystemData is applied again with CheckMode False, so the _ChangePgType
        ' value computed on the first pass is kept.
        SetSystemData(_systemdata, False)

        ' Parameter numbers are looked up again by key name for the committed USE_PARA_VER,
        ' because the version may have changed since Load.
        For i = 0 To (_ParaInfo.Length - 1)
            _mdi.GetParameterNoByKeyname(_Parameter(i).PNO_Name, _Parameter(i).ParamNo, _systemdata.USE_PARA_VER)
        Next

        ' Positions 13 to 18 are refreshed from the controls and the committed data before the
        ' whole table is handed to the host.
        _Parameter(13).ParamData = TextBoxMCU.Text
        _Parameter(14).ParamData = TextBoxDCU.Text
        _Parameter(15).ParamData = _systemdata.PARA_VER
        _Parameter(16).ParamData = _systemdata.COMP_VER
        _Parameter(17).ParamData = CInt(Me.ComboBoxControllermode.SelectedIndex).ToString
        _Parameter(18).ParamData = Me.TextBoxUserProgName.Text
        '設定値をDLLのシステムデータに反映
        '新規作成かどうかで処理を分ける。
        Dim isNew As Boolean = False
        If FileMode = ShowMode.FixMode Then
            isNew = True
        Else
            isNew = False
        End If

        ' The host receives the full table, the committed version and the isNew flag derived from
        ' FileMode above.
        _mdi.FixedParameterDLL(_Parameter, _systemdata.USE_PARA_VER, isNew)

        _mdi.SystemData = _systemdata
        'システムデータをYSモジュールに反映
        If (_systemdata.Model = IYSS_Host.YS_Model.YS1700 And _systemdata.ControllerMode = IYSS_Host.ControllerModes.ProgramableMode) Then
            _mdi.ReadYSModules(strERR_Message)  'YS1700であれば
        End If

        ' NewMode registers data and opens the file window. FixMode resets module and text data
        ' and switches program mode only when program type or controller mode changed.
        If FileMode = ShowMode.NewMode Then
            _mdi.GetRegisterInformation(_mdi.SystemData.USE_PARA_VER)
            _mdi.ShowFileWindow()
        Else
            If _ChangePgType Then
                _mdi.InitializeModuleData()
                _mdi.InitializeTextData()
                _mdi.ChangeProgramMode()
            End If
        End If

        ' Set only after every commit step has run.
        _PressedButton = PButton.OK
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    ''' <summary>
    ''' In NewMode the caller finds SystemData as Nothing after Cancel; in FixMode the committed
    ''' data is left untouched.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        If FileMode = ShowMode.NewMode Then
            Me.SystemData = Nothing
        End If
        _PressedButton = PButton.CANCEL
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    '運転モード設定
    Private Sub ComboBoxControllermode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxControllermode.SelectedIndexChanged
        ' In FixMode, leaving mode 0 or entering any other stored mode requires confirmation.
        ' Declining resets the combo, which fires this handler again; v then equals the stored
        ' value, so there is no prompt and the same value is written back. Example: stored "0",
        ' user picks 1 and says No, the combo returns to 0, and the re-entry stores "0".
        Dim v As Integer = ComboBoxControllermode.SelectedIndex
        If _InitSetting Then Exit Sub

        '新規作成以外での処理
        If Me.FileMode = ShowMode.FixMode Then
            If _Parameter(17).ParamData.Equals("0") Then
                If Not v = 0 Then
                    '運転モードをプログラムモード以外に切り替えるとユーザープログラムのデータは消去されます。
                    '運転モードを切り替えますか？
                    If MsgBox(My.Resources.MSG_CHANGE_CNTMODE_PROG_TO_OTHER, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) <> MsgBoxResult.Yes Then
                        Me.ComboBoxControllermode.SelectedIndex = "0"
                        Exit Sub
                    End If
                End If
            Else
                If Not v = CInt(Val(_Parameter(17).ParamData)) Then
                    '運転モードをプログラムモードに切り替えるとシステムデータと作成済みデータは消去されます。
                    '運転モードを切り替えますか？
                    If MsgBox(My.Resources.MSG_CHANGE_CNTMODE_OTHER_TO_PROG, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) <> MsgBoxResult.Yes Then
                        Me.ComboBoxControllermode.SelectedIndex = Val(_Parameter(17).ParamData)
                        Exit Sub
                    End If
                End If
            End If
        End If
        ' Only an accepted choice is stored, as text, in parameter 17; SetControlEnabled then
        ' re-evaluates the controls that depend on mode 0.
        _Parameter(17).ParamData = v.ToString
        SetControlEnabled()
    End Sub
    '通信画面ｵｰﾌﾟﾝ
    Private Sub ButtonUpload_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonUpload.Click
        Dim Result As Integer
        ' Opens the communication form for the host's current USE_PARA_VER.
        Result = Me._mdi.ShowCommunicationForm(IYSS_Host.CommunicationFormOopenType.ParameterDataUserProgram, _mdi.SystemData.USE_PARA_VER)
        If Result = 1 Then
        End If
    End Sub
    Private Sub DataGridView1_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
        ' When the mouse enters column 8 while the column 1 cell is being edited, an Enter key is
        ' sent so that the open edit is committed.
        If e.ColumnIndex = 8 Then
            If Me.DataGridView1.CurrentCellAddress.X = 1 And Me.DataGridView1.IsCurrentCellInEditMode Then
                SendKeys.Send("{ENTER}")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs before the new value is committed to the cell, so _Parameter still holds the old value
    ''' here; that is what lets the USAGE transition be detected.
    ''' </summary>
    Private Sub DataGridView1_CellValidating(ByVal sender As Object, _
    ByVal e As DataGridViewCellValidatingEventArgs) _
    Handles DataGridView1.CellValidating

        Dim intIndex As Integer = 0
        Dim valueAsString As String
        ' Reset on every validation, so only a validation that has just seen a USAGE transition
        ' leaves a value for CellValueChanged to act on.
        _isChangeUSAGE = ChangeUSAGE.none
        ' The column 9 text check runs even during initialisation; a rejected text cancels
        ' validation and keeps the cell in edit.
        If e.ColumnIndex = 9 Then
            valueAsString = e.FormattedValue.ToString
            If CheckTextBox(valueAsString) Then
            Else
                e.Cancel = True
                Return
            End If
        End If
        If _InitSetting Then
            Exit Sub
        End If
        '共通６
        If e.ColumnIndex = 9 Then
            _tmpSysData.HMAN = e.FormattedValue.ToString
        Else
            Dim c As DataGridViewComboBoxCell
            ' Grid columns 0 to 8 map directly to table entries 0 to 8, so the column index
            ' selects the entry.
            Select Case _Parameter(e.ColumnIndex).ParaType
                Case 7 'comboBox
                    c = DataGridView1.Item(e.ColumnIndex, e.RowIndex)
                    intIndex = c.Items.IndexOf(CType((e).FormattedValue, System.Object))
                    If intIndex < 0 Then
                        Exit Sub
                    End If
                    ' Example: with lower "1", the first item (index 0) stores "1". An IndexOf of
                    ' -1, meaning the text is not in the list, leaves the value unchanged.
                    intIndex = intIndex + CInt(_Parameter(e.ColumnIndex).lower)  '選択の最小値分ずらして設定
                    ' Compares against the old USAGE before it is overwritten on the next step.
                    If e.ColumnIndex = 1 Then
                        _isChangeUSAGE = isChangeEnhance(_Parameter(1).ParamData, intIndex.ToString)
                    End If
                    _Parameter(e.ColumnIndex).ParamData = intIndex.ToString
                Case Else
                    _Parameter(e.ColumnIndex).ParamData = e.FormattedValue.ToString
            End Select
        End If
        SetControlEnabled()
    End Sub
    ''' <summary>
    ''' Accepts text that IsHankaku approves and that is at most 30 characters long; otherwise it
    ''' shows a message and returns False.
    ''' </summary>
    Private Function CheckTextBox(ByVal Data As String) As Boolean
        If _mdi.IsHankaku(Data) And Data.Length <= 30 Then
            'in
        Else
            '半角英数字で全角30文字以内で入力してください。
            MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, Me.Text)
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Acts only on row 0 and only outside initialisation, with follow-up work for the model, USAGE
    ''' and Comm1 columns.
    ''' </summary>
    Private Sub DataGridView1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellValueChanged
        Dim ind_Row As Integer
        Dim ind_Col As Integer
        Dim index As Integer = 0

        ind_Col = e.ColumnIndex
        ind_Row = e.RowIndex
        
        If _InitSetting Then
            Return
        End If
        If ind_Row <> 0 Then
            Return
        End If
        Select Case ind_Col
            Case 5
                If _FileMode = ShowMode.FixMode Then
                    index = GetDataGridViewComboBoxCellIndex(e.ColumnIndex, e.RowIndex)
                    'コンピュータリンク => 標準シリアル  or 標準シリアル => コピースーパーか？
                    If (Not _tmpSysData.Comm1 = index) And (index = 1 Or index = 2) Then
                        If MsgBox(My.Resources.MSG_CHANGE_COMM1, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                            _tmpSysData.Comm1 = index
                        Else
                            DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value = _Parameter(5).ParamContents_Select(_tmpSysData.Comm1)
                            Exit Sub
                        End If
                    End If
                End If
            Case 0      '機種
                ' Example: model "2" with mode "0" sets the combo to 1, which runs the controller
                ' mode handler; model "1" leaves it as is. The model cell is read-only in FixMode,
                ' so this mostly happens in NewMode.
                If Not (_Parameter(0).ParamData = 1.ToString) And (_Parameter(17).ParamData = 0.ToString) Then
                    Me.ComboBoxControllermode.SelectedIndex = 1
                End If
            Case 1      'USAGE
                ' The PARA_VER list is rebuilt for the new USAGE while the flag is raised, so
                ' clearing the combo does not refresh anything. Picking the last entry with the
                ' flag lowered then runs the full version refresh, and focus returns to the USAGE
                ' cell.
                If _isChangeUSAGE <> ChangeUSAGE.none Then
                    _isChangeUSAGE = ChangeUSAGE.none
                    _InitSetting = True
                    setComboBoxPARA_VER(_Parameter(1).ParamData)
                    _InitSetting = False
                    ComboBoxPARA_VER.SelectedIndex = ComboBoxPARA_VER.Items.Count - 1
                    DataGridView1.CurrentCell = DataGridView1.Item(1, 0)
                    DataGridView1.Focus()
                End If
            Case 2 'Type
            Case 3 'Power
            Case 4 'SCARD
            Case Else
        End Select
    End Sub
    ''' <summary>
    ''' In FixMode, a program type change must be confirmed, and declining restores the working
    ''' value. An accepted choice is read from the combo by SetSystemData at OK.
    ''' </summary>
    Private Sub ComboBoxProgType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxProgType.SelectedIndexChanged
        If _InitSetting Then
            Exit Sub

        End If
        If FileMode = ShowMode.FixMode Then
            If Me.ComboBoxProgType.SelectedIndex <> _tmpSysData.Program_Type Then
                If MsgBox(My.Resources.MSG_CHANGE_PROGTYPE, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                Else
                    ComboBoxProgType.SelectedIndex = _tmpSysData.Program_Type
                    Exit Sub
                End If
            End If
        End If
    End Sub
    'パラメータ表示
    Private Sub ComboBoxPARA_VER_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxPARA_VER.SelectedIndexChanged
        ' Both bounds are checked because clearing the combo's items yields a SelectedIndex of -1.
        If _versionCombinationList.Count > Me.ComboBoxPARA_VER.SelectedIndex And Me.ComboBoxPARA_VER.SelectedIndex >= 0 Then
            Me.ComboBoxCOMP.Items.Clear()
            Dim i As Integer = Me.ComboBoxPARA_VER.SelectedIndex
            'COMP_VERの設定
            If _versionCombinationList.Count > i Then
                For Each compver As String In _versionCombinationList(i).COMP_VER
                    Me.ComboBoxCOMP.Items.Add(compver)
                Next
                ' Selects the last COMP_VER entry; an empty list gives an index of -1, meaning no
                ' selection.
                Me.ComboBoxCOMP.SelectedIndex = _versionCombinationList(i).COMP_VER.Count - 1
            End If
            ' The full refresh runs only outside initialisation. It renumbers the parameters,
            ' re-reads ranges and selections, rebuilds only the grid cells and redisplays columns
            ' 0 to 9. The flag is raised meanwhile so the rebuilt cells do not write back.
            If Not _InitSetting Then
                _InitSetting = True
                Me.Cursor = Cursors.WaitCursor
                Dim para_ver As String = Me.ComboBoxPARA_VER.Text
                Call refleshParmeterNo(_ParaInfo, para_ver)
                Call refleshParameterSelection(_ParaInfo, _Parameter, para_ver)
                SettingWindow(_Parameter, True, PARA_VER_R10202Later(para_ver))
                For i = 0 To 9
                    Call DispParameterWorkData(i)
                Next
                _InitSetting = False
                Me.Cursor = Cursors.Default
                ComboBoxPARA_VER.Focus()
            End If
        End If
    End Sub
#End Region
#Region "パブリック関数"
    ''' <summary>
    ''' FileMode must be set before MyBase.Show, because Load reads it.
    ''' </summary>
    Public Overloads Sub Show(ByVal Mode As ShowMode)
        'パラメータの初期化
        Me.FileMode = Mode

        MyBase.Show()
    End Sub
#End Region
#Region "プライベート関数"
    ''' <summary>
    ''' EditOnEnter starts editing as soon as a cell is entered, so combo cells open for input at
    ''' once.
    ''' </summary>
    Private Sub DataGridViewDefaultSetting()
        '列幅の自動調整機能OFF
        Me.DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        '行の高さの自動調整機能ON
        Me.DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
        '複数行の選択を許可しない
        Me.DataGridView1.MultiSelect = False
        'セル単位で選択
        Me.DataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect
        '行追加を許可しない
        Me.DataGridView1.AllowUserToAddRows = False
        '行削除を許可しない
        Me.DataGridView1.AllowUserToDeleteRows = False

        'カラムの並び替えモード ＝ ソート不可  
        For i As Integer = 0 To Me.DataGridView1.Columns.Count - 1
            Me.DataGridView1.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
        Next
        Me.DataGridView1.EditMode = DataGridViewEditMode.EditOnEnter
    End Sub

    ''' <summary>
    ''' Fills SysData from table entries 0 to 8, the displayed HMAN cell and the controls; SysData
    ''' is passed ByRef.
    ''' </summary>
    Private Sub SetSystemData(ByRef SysData As YSS_SystemData, Optional ByVal CheckMode As Boolean = True)
        With SysData
            .Model = CType(CInt(_Parameter(0).ParamData), IYSS_Host.YS_Model)            'PNO_MODEL
            .Usage = CInt(_Parameter(1).ParamData)            'PNO_USAGE
            .Type = CType(CInt(_Parameter(2).ParamData), IYSS_Host.YS_TYPE)             'PNO_TYPE
            .Power = CInt(_Parameter(3).ParamData)            'PNO_POWER
            .Scard = CInt(_Parameter(4).ParamData)            'PNO_SCARD 
            .Comm1 = CInt(_Parameter(5).ParamData)            'PNO_COMM1 
            .Comm2 = CInt(_Parameter(6).ParamData)            'PNO_COMM2
            .FM = CInt(_Parameter(7).ParamData)               'PNO_FM
            ' Takes the displayed text, which convertNHMOption may already have altered.
            .HMAN = CType(Me.DataGridView1.Item(9, 0).FormattedValue, String)              'PNO_HMAN PNO_CASE PNO_COAT PNO_TOKU
            .MCU_VER = (Me.TextBoxMCU.Text)       'PNO_MCU_VER
            .DCU_VER = (Me.TextBoxDCU.Text)       'PNO_DCU_VER
            ' PARA_VER and COMP_VER are taken from the combos only when they are blank; values
            ' already present are kept.
            If .PARA_VER.Trim.Equals("") Then       'PNO_PARA_VER
                .PARA_VER = Me.ComboBoxPARA_VER.Text
            End If
            If .COMP_VER.Trim.Equals("") Then       'PNO_COMP_VER
                .COMP_VER = Me.ComboBoxCOMP.Text
            End If
            ' Only the first pass in OK uses CheckMode True; other callers pass False so the flag
            ' is kept.
            If CheckMode Then
                _ChangePgType = Not (CInt(_systemdata.Program_Type) = Me.ComboBoxProgType.SelectedIndex And CInt(_systemdata.ControllerMode) = Me.ComboBoxControllermode.SelectedIndex)
            End If
            ' When the combo is disabled (any model other than 1 or 2), the controller mode is
            ' forced to SingleMode.
            If Me.ComboBoxControllermode.Enabled Then
                .ControllerMode = Me.ComboBoxControllermode.SelectedIndex   '運転モード
            Else
                .ControllerMode = IYSS_Host.ControllerModes.SingleMode
            End If
            ' COMP_VER is kept only for the YS1700 model in programmable mode, and UserProgramName
            ' only in programmable mode.
            If Not .Model = IYSS_Host.YS_Model.YS1700 Or Not .ControllerMode = IYSS_Host.ControllerModes.ProgramableMode Then
                .COMP_VER = ""
            End If

            .Program_Type = CType(Me.ComboBoxProgType.SelectedIndex, IYSS_Host.ProgramType)   'ユーザープログラムか標準プログラム
            If .ControllerMode = IYSS_Host.ControllerModes.ProgramableMode Then
                .UserProgramName = Me.TextBoxUserProgName.Text
            Else
                .UserProgramName = ""
            End If

            ' LCID comes from the operating system's installed UI culture, not from the edited
            ' data.
            .LCID = (My.Computer.Info.InstalledUICulture.LCID)  'region
            ' CSA is taken from column 8 only for versions where PARA_VER_R10202Later is True;
            ' otherwise it is 0, which matches the hidden column.
            If PARA_VER_R10202Later(.PARA_VER) Then
                .CSA = _Parameter(8).ParamData
            Else
                .CSA = 0
            End If
        End With
    End Sub
    ''' <summary>
    ''' Returns the position of the cell's current value in its item list, or -1 if it is absent;
    ''' the cell must be a combo box cell.
    ''' </summary>
    Private Function GetDataGridViewComboBoxCellIndex(ByVal ColIndex As Integer, ByVal RowIndex As Integer) As Integer
        Dim c As DataGridViewComboBoxCell
        c = DataGridView1.Item(ColIndex, RowIndex)
        Return c.Items.IndexOf(CType(DataGridView1.Item(ColIndex, RowIndex).Value, System.Object))
    End Function
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _FileMode = ShowMode.FixMode
    End Sub
    ''' <summary>
    ''' Rebuilds the single grid row from the table. Only ParaType 7 entries among columns 0 to 8
    ''' get new combo cells; column 9 shows the committed HMAN, and entries 10 onward have no grid
    ''' column.
    ''' </summary>
    Private Sub SettingWindow(ByVal p() As TS_PARAMETER_TABLE, ByVal onlyDataGridView As Boolean, ByVal VisibleCSA As Boolean)
        Dim i As Integer
        Dim c As DataGridViewComboBoxCell
        Dim j As Integer

        '全データを再表示
        Me.DataGridView1.Rows.Clear()
        Me.DataGridView1.Rows.Add(1)
        For i = 0 To p.Length - 1
            If i < 9 Then
                Select Case p(i).ParaType

                    Case 7  'comboBox
                        c = New DataGridViewComboBoxCell
                        For j = 0 To p(i).numSelect - 1
                            c.Items.Add(CType(p(i).ParamContents_Select(j), System.Object))
                        Next
                        Me.DataGridView1.Item(i, 0) = c
                End Select
            ElseIf i = 9 Then
                DataGridView1.Rows(0).Cells(9).Value = _systemdata.HMAN
            End If
        Next
        ' Column 8's visibility is left unchanged while it holds the current cell.
        If Not Me.DataGridView1.CurrentCellAddress.X = 8 Then
            Me.DataGridView1.Columns(8).Visible = VisibleCSA
        End If
        ' The version refresh passes True, which keeps the combo and text box setup and redoes
        ' only the grid.
        If onlyDataGridView Then
            Return
        End If
        '運転モード
        Me.ComboBoxControllermode.Items.Clear()
        For j = 0 To p(17).numSelect - 1
            Me.ComboBoxControllermode.Items.Add(CType(p(17).ParamContents_Select(j), System.Object))
        Next
        Me.ComboBoxProgType.Items.Clear()
        Me.ComboBoxProgType.Items.Add(My.Resources.PRGTYPE_TEXT)
        Me.ComboBoxProgType.Items.Add(My.Resources.PRGTYPE_MODULE)
        'PNO_MCU_VER
        Me.TextBoxMCU.ImeMode = Windows.Forms.ImeMode.Disable
        Me.TextBoxMCU.MaxLength = 8

        'PNO_DCU_VER 
        Me.TextBoxDCU.ImeMode = Windows.Forms.ImeMode.Disable
        Me.TextBoxDCU.MaxLength = 8

        ' The PARA_VER choices depend on the USAGE value held in parameter 1.
        setComboBoxPARA_VER(p(1).ParamData)
        Me.TextBoxUserProgName.ImeMode = Windows.Forms.ImeMode.Close
        Me.TextBoxUserProgName.MaxLength = 8

    End Sub

    Private Sub ShowModeSetting()
        ' In FixMode the model cell is read-only and both version combos are disabled; upload is
        ' offered only in NewMode.
        Me.ButtonUpload.Enabled = (_FileMode = ShowMode.NewMode)
        Me.DataGridView1.Item(0, 0).ReadOnly = (_FileMode = ShowMode.FixMode)
        Me.ComboBoxPARA_VER.Enabled = Not (_FileMode = ShowMode.FixMode)
        Me.ComboBoxCOMP.Enabled = Not (_FileMode = ShowMode.FixMode)

    End Sub
    '#######################################################################################################
    '	FNC_NAME:パラメータ設定関数
    '
    '　設定値を範囲チェックして　設定が可能であればDLLのシステムデータに反映する。
    '
    '#######################################################################################################
    Private Sub InputParameterFunction(ByVal Index As Integer, ByVal CheckData As String)
        ' Each host call returns 0 on success. Any non-zero result stops the method and leaves
        ' ParamData unchanged, and the stored value is the one read back from the host, not
        ' CheckData.
        Dim DataWork As String = ""
        'リミットチェックエラー
        If Me._mdi.LimitCheck(_Parameter(Index).ParamNo, CheckData, False, "") <> 0 Then
            Exit Sub
        End If

        'ワークエリアにセット
        If Me._mdi.SetWritePara(_Parameter(Index).ParamNo, CheckData, False, "") <> 0 Then
            Exit Sub
        End If

        'セットしたWORKエリアから内容取得
        If Me._mdi.GetReadPara(_Parameter(Index).ParamNo, DataWork, "") <> 0 Then
            Exit Sub
        End If

        'パラメータテーブルに保持
        _Parameter(Index).ParamData = DataWork
        '初期設定中かどうかを受け取るフラグの切り替え
        If _InitSetting Then
            Exit Sub
        End If
        'パラメータワークデータの表示
        DispParameterWorkData(Index)
    End Sub

    ''' <summary>
    ''' Shows one table entry in its control; indexes 10 to 12 are shown only as part of HMAN in
    ''' case 9, and anything above 18 is ignored.
    ''' </summary>
    Private Sub DispParameterWorkData(ByVal index As Integer)
        Select Case index
            Case 0, 1, 2, 3, 4, 5, 6, 7, 8
                Select Case _Parameter(index).ParaType
                    Case 6
                        Me.DataGridView1.Item(index, 0).Value = CType((_Parameter(index).ParamData), System.Object)
                    Case 7  'combo-box
                        Dim c As DataGridViewComboBoxCell = Me.DataGridView1.Item(index, 0)
                        ' Example: ParamData "3" with lower "1" selects item 2; a result outside
                        ' the item list leaves the cell untouched.
                        Dim selectedMeta As Integer = CType(_Parameter(index).ParamData, System.Int32)
                        Dim selected = selectedMeta - CType(_Parameter(index).lower, System.Int32)
                        If Not ((selected < 0) Or (selected >= c.Items.Count)) Then
                            Me.DataGridView1.Item(index, 0).Value = CType(c.Items(selected), System.Object)
                        End If
                    Case Else
                        Me.DataGridView1.Item(index, 0).Value = CType((_Parameter(index).ParamData), System.Object)

                End Select
            Case 9
                'CASE
                Dim strTmpHMan As String = ""
                ' In NewMode, an empty working HMAN is built from parameters 9 to 12. Combo
                ' entries add their selected text when the value is a valid index, and other
                ' entries add ParamData as is.
                If _FileMode = ShowMode.NewMode Then
                    If String.IsNullOrEmpty(_tmpSysData.HMAN) Then
                        Dim i As Integer = 9
                        For i = 9 To 12
                            If _Parameter(i).ParaType = 7 Then
                                If (0 <= CInt(_Parameter(i).ParamData)) And CInt(_Parameter(i).ParamData) <= _Parameter(i).ParamContents_Select.Length - 1 Then
                                    strTmpHMan += _Parameter(i).ParamContents_Select(CInt(_Parameter(i).ParamData))
                                End If
                            Else
                                strTmpHMan += _Parameter(i).ParamData
                            End If
                        Next
                    Else
                        strTmpHMan = _tmpSysData.HMAN
                    End If
                Else
                    ' In FixMode the committed HMAN itself is rewritten with the converted form,
                    ' and the same converted text is displayed.
                    strTmpHMan = _systemdata.HMAN
                    _systemdata.HMAN = convertNHMOption(strTmpHMan, _Parameter(0).ParamData, _Parameter(1).ParamData)
                End If
                Me.DataGridView1.Item(9, 0).Value = convertNHMOption(strTmpHMan, _Parameter(0).ParamData, _Parameter(1).ParamData)
            Case 13             'PNO_MCU_VER
                If _FileMode = ShowMode.NewMode Then
                    Me.TextBoxMCU.Text = _Parameter(13).ParamData
                Else
                    Me.TextBoxMCU.Text = _systemdata.MCU_VER
                End If
            Case 14             'PNO_DCU_VER
                If _FileMode = ShowMode.NewMode Then
                    Me.TextBoxDCU.Text = _Parameter(14).ParamData
                Else
                    Me.TextBoxDCU.Text = _systemdata.DCU_VER
                End If
            Case 15             'PNO_PARA_VER
                If _FileMode = ShowMode.NewMode Then
                    Me.ComboBoxPARA_VER.Text = _Parameter(15).ParamData
                Else
                    Me.ComboBoxPARA_VER.Text = _systemdata.PARA_VER
                End If
            Case 16             'PNO_COMP_VER
                If _FileMode = ShowMode.NewMode Then
                    Me.ComboBoxCOMP.Text = _Parameter(16).ParamData
                Else
                    ' COMP_VER is shown only in programmable mode; otherwise the selection is
                    ' cleared.
                    If _systemdata.ControllerMode = IYSS_Host.ControllerModes.ProgramableMode Then
                        Me.ComboBoxCOMP.Text = _systemdata.COMP_VER
                    Else
                        Me.ComboBoxCOMP.SelectedIndex = -1
                    End If
                End If
            Case 17             '制御程式
                ' The controller mode is selected only when its value fits within the combo's item
                ' count.
                If CInt(_Parameter(17).ParamData) <= Me.ComboBoxControllermode.Items.Count - 1 Then
                    Me.ComboBoxControllermode.SelectedIndex = CInt(_Parameter(17).ParamData)
                End If
            Case 18             'PNO_PROG
                Me.TextBoxUserProgName.Text = _systemdata.UserProgramName
            Case Else
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Shows entries 0 to 18 in order. When FromUpdateSystemdata is True, the given HMAN text is
    ''' put into the working copy first, so case 9 in NewMode shows it instead of rebuilding it.
    ''' </summary>
    Private Sub DispALLParameter(ByVal FromUpdateSystemdata As Boolean, ByVal HMAN_CASE_COAT_TOKU As String)
        Dim loop_i As Integer

        If FromUpdateSystemdata Then
            _tmpSysData.HMAN = HMAN_CASE_COAT_TOKU
        End If
        For loop_i = 0 To 18
            DispParameterWorkData(loop_i)
        Next
        ComboBoxProgType.SelectedIndex = _systemdata.Program_Type
    End Sub
    ''' <summary>
    ''' Only in NewMode: the host's RSDISPRunStop is called with _RUN, defaults are pushed through
    ''' the limit-checked path, and the table is read back.
    ''' </summary>
    Private Sub InitYS1700(ByVal USE_PARA_VER As String)
        Dim strRETCOMP As String = ""
        If Me.FileMode = ShowMode.NewMode Then
            _mdi.pluginYSP.RSDISPRunStop(IYSS_YSP.RSDISP_Status._RUN, USE_PARA_VER)
            '新規作成時にSystemDataFormで初期化されるデータ
            InputParameterFunction(0, "1")   'PNO_MODEL
            InputParameterFunction(1, "1")   'PNO_USAGE
            InputParameterFunction(2, "0")   'PNO_TYPE
            InputParameterFunction(3, "0")   'PNO_POWER
            InputParameterFunction(4, "0")   'PNO_SCARD
            InputParameterFunction(5, "0")   'PNO_COMM1
            InputParameterFunction(6, "0")   'PNO_COMM2
            InputParameterFunction(7, "0")   'PNO_FM
            InputParameterFunction(9, "")   'PNO_HMAN
            InputParameterFunction(10, "")   'PNO_CASE
            InputParameterFunction(11, "")   'PNO_COAT
            InputParameterFunction(12, "")  'PNO_TOKU
            InputParameterFunction(8, "0") 'PNO_CSA
            InputParameterFunction(17, "0") 'PNO_CTL_1700

            ' Re-reads the whole table after seeding, so it holds the host's stored values.
            _mdi.GetSystemData(_Parameter, _ParaInfo, USE_PARA_VER)

            ' The COMP_VER entry (16) takes the string returned by GetCompilePath.
            Call _mdi.GetCompilePath(IYSS_Host.GetFile.InstalledFilePath, "", strRETCOMP, True)
            _Parameter(16).ParamData = strRETCOMP
        Else
            'set except data.
            _Parameter(9).ParamData = _systemdata.HMAN
        End If
    End Sub

    ''' <summary>
    ''' Example: model "3" disables the controller combo, forces mode "1" and selects it. With i =
    ''' 1, the COMP combo, the program type combo and the user program name box are all disabled.
    ''' Integer.Parse requires numeric text in entries 0 and 17.
    ''' </summary>
    Private Sub SetControlEnabled()


        '機種が1・2ならば制御モジュール有効
        Dim m As Integer = Integer.Parse(_Parameter(0).ParamData)
        Me.ComboBoxControllermode.Enabled = (m = 1 Or m = 2)   '1700:1,1700A:2
        If m > 2 Then   '1700-EX3:3,1700-EX4:4
            _Parameter(17).ParamData = "1"
            Me.ComboBoxControllermode.SelectedIndex = Integer.Parse(_Parameter(17).ParamData)
        End If


        Dim i As Integer = Integer.Parse(_Parameter(17).ParamData)
        Me.ComboBoxCOMP.Enabled = ((i = 0) And _FileMode = ShowMode.NewMode)
        ' With mode 0 and an empty COMP text, the last COMP_VER entry for the current PARA_VER
        ' position is selected.
        If (i = 0) And (String.IsNullOrEmpty(Me.ComboBoxCOMP.Text)) Then
            Me.ComboBoxCOMP.SelectedIndex = _versionCombinationList(Me.ComboBoxPARA_VER.SelectedIndex).COMP_VER.Count - 1
        End If
        Me.ComboBoxProgType.Enabled = (i = 0)
        Me.TextBoxUserProgName.Enabled = (i = 0)
    End Sub

#End Region
#Region "Module1.vb"
    ''' <summary>
    ''' Loads host system data into the form, matching entries by key name rather than position so
    ''' that table order does not matter; names with no branch keep their values.
    ''' </summary>
    Friend Sub UpdateSystemData(ByVal SystemData As IYSS_Host.SysData)
        Dim loop_i As Integer
        Dim strKeyName As String

        For loop_i = 0 To (_Parameter.Length - 1)
            strKeyName = _Parameter(loop_i).PNO_Name
            If strKeyName = "PNO_MODEL" Then        'PNO_MODEL
                _Parameter(loop_i).ParamData = SystemData.Model.ToString
            ElseIf strKeyName = "PNO_USAGE" Then    'PNO_USAGE
                _Parameter(loop_i).ParamData = SystemData.Usage.ToString
            ElseIf strKeyName = "PNO_TYPE" Then    'PNO_TYPE YS1300 付加仕様
                _Parameter(loop_i).ParamData = SystemData.Type.ToString
            ElseIf strKeyName = "PNO_POWER" Then    'PNO_POWER YS1300 付加仕様
                _Parameter(loop_i).ParamData = SystemData.Power.ToString
            ElseIf strKeyName = "PNO_SCARD" Then    'PNO_SCARD YS1300 付加仕様
                _Parameter(loop_i).ParamData = SystemData.Scard.ToString
            ElseIf strKeyName = "PNO_COMM1" Then    'PNO_COMM1
                _Parameter(loop_i).ParamData = SystemData.Comm1.ToString
            ElseIf strKeyName = "PNO_COMM2" Then    'PNO_COMM2
                _Parameter(loop_i).ParamData = SystemData.Comm2.ToString
            ElseIf strKeyName = "PNO_FM" Then       'PNO_FM
                _Parameter(loop_i).ParamData = SystemData.FM.ToString
            ElseIf strKeyName = "PNO_HMAN" Then     'PNO_HMAN
                _Parameter(loop_i).ParamData = SystemData.HMAN_CASE_COAT_TOKU
            ElseIf strKeyName = "PNO_CASE" Then     'PNO_CASE
                _Parameter(loop_i).ParamData = SystemData.CASEOPT.ToString
            ElseIf strKeyName = "PNO_COAT" Then     'PNO_COAT
                _Parameter(loop_i).ParamData = SystemData.COATOPT.ToString
            ElseIf strKeyName = "PNO_TOKU" Then     'PNO_TOKU
                _Parameter(loop_i).ParamData = SystemData.TOKU.ToString
            ElseIf strKeyName = "PNO_MCU_VER" Then  'PNO_MCU_VER
                _Parameter(loop_i).ParamData = SystemData.MCU_VER
            ElseIf strKeyName = "PNO_DCU_VER" Then  'PNO_DCU_VER
                _Parameter(loop_i).ParamData = SystemData.DCU_VER
            ElseIf strKeyName = "PNO_PARA_VER" Then 'PNO_PARA_VER
                _Parameter(loop_i).ParamData = SystemData.PARA_VER
            ElseIf strKeyName = "PNO_COMP_VER" Then 'PNO_COMP_VER
                _Parameter(loop_i).ParamData = SystemData.COMP_VER
            ElseIf strKeyName = "PNO_CTL_1700" Then
                _Parameter(loop_i).ParamData = SystemData.ContMode.ToString
            ElseIf strKeyName = "PNO_PROG" Then
                _Parameter(loop_i).ParamData = SystemData.UserprgName
            ElseIf strKeyName = "PNO_CSA" Then      'PNO_CSA     
                _Parameter(loop_i).ParamData = SystemData.CSA.ToString
            End If
        Next
        ' Program type and user program name go straight into _systemdata, and the name is cleared
        ' unless the mode is programmable.
        _systemdata.Program_Type = CType(SystemData.PRGType, IYSS_Host.ProgramType)
        _systemdata.UserProgramName = SystemData.UserprgName
        If Not SystemData.ContMode = IYSS_Host.ControllerModes.ProgramableMode Then
            _systemdata.UserProgramName = ""
        End If

        '   ＨＭＡＮのコンボが選択項目の場合、その項目
        setComboBoxPARA_VER(_Parameter(1).ParamData)
        DispALLParameter(True, SystemData.HMAN_CASE_COAT_TOKU)
        ' The working copy is refreshed with CheckMode False, so _ChangePgType is left alone.
        SetSystemData(_tmpSysData, False)
        Me.TextBoxUserProgName.Text = _systemdata.UserProgramName
        SetControlEnabled()
    End Sub
    ''' <summary>
    ''' Returns True at the first field that differs. LCID and IsLowLevelPassword are not compared,
    ''' so a difference only there counts as no change.
    ''' </summary>
    Private Function ChkEdit(ByVal SourceSysdata As YSS_SystemData, ByVal EditedSysdata As YSS_SystemData) As Boolean
        With SourceSysdata
            If .Model <> EditedSysdata.Model Then
                Return True 'system-data has been changed.
            End If
            If .Usage <> EditedSysdata.Usage Then
                Return True 'system-data has been changed.
            End If
            If .Type <> EditedSysdata.Type Then
                Return True 'system-data has been changed.
            End If
            If .Power <> EditedSysdata.Power Then
                Return True 'system-data has been changed.
            End If
            If .Scard <> EditedSysdata.Scard Then
                Return True 'system-data has been changed.
            End If
            If .Comm1 <> EditedSysdata.Comm1 Then
                Return True 'system-data has been changed.
            End If
            If .Comm2 <> EditedSysdata.Comm2 Then
                Return True 'system-data has been changed.
            End If
            If .FM <> EditedSysdata.FM Then
                Return True 'system-data has been changed.
            End If
            If .CSA <> EditedSysdata.CSA Then
                Return True 'system-data has been changed.
            End If
            If Not .HMAN = EditedSysdata.HMAN Then
                Return True 'system-data has been changed.
            End If

            If Not .MCU_VER = EditedSysdata.MCU_VER Then
                Return True 'system-data has been changed.
            End If
            If Not .DCU_VER = EditedSysdata.DCU_VER Then
                Return True 'system-data has been changed.
            End If
            If Not .PARA_VER = EditedSysdata.PARA_VER Then
                Return True 'system-data has been changed.
            End If
            If Not .COMP_VER = EditedSysdata.COMP_VER Then
                Return True 'system-data has been changed.
            End If
            If .ControllerMode <> EditedSysdata.ControllerMode Then
                Return True 'system-data has been changed.
            End If
            If .Program_Type <> EditedSysdata.Program_Type Then
                Return True 'system-data has been changed.
            End If
            If Not .UserProgramName = EditedSysdata.UserProgramName Then
                Return True 'system-data has been changed.
            End If

            Return False
        End With
    End Function
#End Region
    ''' <summary>
    ''' パラメータNoを名称から取得し直す
    ''' </summary>
    ''' <param name="ParaInfo"></param>
    Private Sub refleshParmeterNo(ByRef ParaInfo() As _ParaInfos, ByVal DLLVersion As String)
        ' Every _No is cleared before the host fills numbers by name, so an entry the host does
        ' not resolve ends with 0.
        Dim i As Integer
        For i = 0 To ParaInfo.Length - 1
            ParaInfo(i)._No = 0
        Next
        Call Me._mdi.GetParaNoByName(ParaInfo, DLLVersion)
    End Sub
    ''' <summary>
    ''' For each resolved ParaType 7 entry, rebuilds the range, the selection texts and the item
    ''' count for the given version, and pulls an out-of-range value back to lower.
    ''' </summary>
    Private Sub refleshParameterSelection(ByVal ParaInfo() As _ParaInfos, ByRef _Parameter() As TS_PARAMETER_TABLE, ByVal DLLVersion As String)
        Dim ii As Integer           'パラメータインデックス番号
        Dim iii As Integer          '項目ループ
        Dim lower As Integer        '項目ループ下限
        Dim upper As Integer        '項目ループ上限

        For ii = 0 To ParaInfo.Length - 1
            'キー設定
            _Parameter(ii).ParamNo = ParaInfo(ii)._No    'パラメータNo
            If Not (ParaInfo(ii)._No = 0) Then
                If _Parameter(ii).ParaType = 7 Then
                    Dim _upper As Double = 0
                    Dim _lower As Double = 0
                    Dim _v As Integer = 0
                    ' A non-numeric value skips the rest of the entry; the parameter number has
                    ' already been copied.
                    If Integer.TryParse(_Parameter(ii).ParamData, _v) = False Then
                        Continue For
                    End If
                    ' A failed range query leaves _lower and _upper at 0, so the list gets one
                    ' entry, while the stored upper and lower strings keep their previous values.
                    If Me._mdi.GetParamRangeByName(ParaInfo(ii)._Name, _upper, _lower, DLLVersion) = 0 Then
                        ' The model's lower bound is forced to 1 whatever the host reports.
                        If ParaInfo(ii)._Name = "PNO_MODEL" Then
                            _lower = 1
                        End If
                        _Parameter(ii).upper = CInt(_upper).ToString        '上限値
                        _Parameter(ii).lower = CInt(_lower).ToString        '下限値
                    End If
                    Dim tupleinfo() As String = Me._mdi.GetParaSelectionByName(ParaInfo(ii)._Name, DLLVersion)

                    lower = CInt(_lower)
                    upper = CInt(_upper)
                    ' Example: lower 1 and upper 3 give an array of 3 slots, where slots 0 to 2
                    ' hold the texts for values 1 to 3.
                    _Parameter(ii).ParamContents_Select = New String(upper - lower) {}
                    Dim contarRange As Integer = 0
                    For iii = lower To upper
                        Dim tuple_info As String = String.Empty
                        ' A failed name lookup leaves that slot as Nothing, but the slot counter
                        ' still advances.
                        If Me._mdi.GetSelectionName(ParaInfo(ii)._No, iii, tuple_info, DLLVersion) = 0 Then
                            _Parameter(ii).ParamContents_Select(contarRange) = tuple_info
                        End If
                        contarRange += 1
                    Next
                    _Parameter(ii).numSelect = _Parameter(ii).ParamContents_Select.Length
                    ' Example: with range 0 to 2, a value "5" is reset to lower "0". Entry 9 is
                    ' never reset.
                    If Not (ii = 9) And (CInt(_v) < CInt(_lower) Or CInt(_v) > CInt(_upper)) Then
                        _Parameter(ii).ParamData = _Parameter(ii).lower
                    End If
                End If
            End If
        Next
        ' Applies the USAGE override again, because the loop may have rebuilt entry 1's list.
        spacialUSAGESelection(_Parameter(1), _FileMode)
    End Sub

    '	機能:	文字列の中に変換対象の文字が含まれれば置き換える
    Private Function convertNHMOption(ByVal NHMOptionString As String, ByVal Model As String, ByVal Usage As String) As String
        '/NHMオプションが存在すれば、変換を行う。
        Dim isConvert As Boolean = False
        ' Empty or Nothing input is returned unchanged.
        Dim hmanCaseCaatToku As String = NHMOptionString
        If String.IsNullOrEmpty(NHMOptionString) Then
            Return hmanCaseCaatToku
        End If
        ' Converts when Usage is "2" or the model is "3" or "4". Example: "A/NHMB" becomes "A-B";
        ' any other case returns the input unchanged.
        If Usage.Equals("2") Then
            isConvert = True
        Else
            Select Case Model
                Case "3", "4"
                    isConvert = True
                Case Else
            End Select
        End If
        If isConvert Then
            hmanCaseCaatToku = NHMOptionString.Replace("/NHM", "-")
        End If
        Return hmanCaseCaatToku
    End Function

    ''' <summary>
    ''' Drops the first character of PARA_VER and parses the rest as a Version. Example: "x2.1"
    ''' becomes 2.1 with Major 2, which goes to the enhanced list; "x1.5" has Major 1 and goes to
    ''' the other list.
    ''' </summary>
    Private Function getVertionList(ByVal VersionCombinationList As List(Of IYSS_YSP.VersionCombination),
                                    ByVal IsEnhance As Boolean) As List(Of IYSS_YSP.VersionCombination)
        Dim result As New List(Of IYSS_YSP.VersionCombination)
        For Each vc As IYSS_YSP.VersionCombination In VersionCombinationList
            Dim tmpVer = New System.Version(vc.PARA_VER.Substring(1))
            If IsEnhance Then
                If tmpVer.Major >= 2 Then
                    result.Add(vc)
                End If
            Else
                If tmpVer.Major <= 1 Then
                    result.Add(vc)
                End If
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Example: "0" to "1" gives Ver1toEnhance, "2" to "0" gives EnhancetoVer1, and "1" to "2" or
    ''' "0" to "0" gives none.
    ''' </summary>
    Private Function isChangeEnhance(ByVal beforeUSAGE As String, ByVal afterUSAGE As String) As ChangeUSAGE
        Dim result As ChangeUSAGE = ChangeUSAGE.none
        If (beforeUSAGE = "0") And Not (afterUSAGE = "0") Then
            result = ChangeUSAGE.Ver1toEnhance
        End If
        If Not (beforeUSAGE = "0") And (afterUSAGE = "0") Then
            result = ChangeUSAGE.EnhancetoVer1
        End If
        Return result
    End Function
    Private Sub setComboBoxPARA_VER(ByVal USAGE As String)
        ' A USAGE of "0" lists versions with Major up to 1; any other USAGE lists versions with
        ' Major 2 or higher.
        Dim isEnhance As Boolean = Not (USAGE = "0")
        _versionCombinationList = Me.getVertionList(_mdi.GetVersionCombinationList(), isEnhance)
        Me.ComboBoxPARA_VER.Items.Clear()
        For Each vc As IYSS_YSP.VersionCombination In _versionCombinationList
            Me.ComboBoxPARA_VER.Items.Add(vc.PARA_VER)
        Next
    End Sub
    ''' <summary>
    ''' NewMode only: lower becomes "0" with the items "0", "1" and "2", so the item index equals
    ''' the value; for example, choosing "2" stores "2". The ByRef parameter shadows the _Parameter
    ''' field inside this method.
    ''' </summary>
    Private Sub spacialUSAGESelection(ByRef _Parameter As TS_PARAMETER_TABLE, ByVal FileMode As ShowMode)
        If FileMode = ShowMode.NewMode Then
            _Parameter.lower = "0"
            _Parameter.ParamContents_Select = New String() {"0", "1", "2"}
            _Parameter.numSelect = _Parameter.ParamContents_Select.Length
        End If
    End Sub

    ''' <summary>
    ''' Returned by the host's CheckSystemData; ButtonOK_Click maps each kind to the control that
    ''' receives focus.
    ''' </summary>
    Friend Enum CheckErrType
        NoErr = 0
        ErrCtrl
        ErrKihonCd
        ErrParaVer
        ErrCompVer
        ErrUsage
    End Enum
End Class
