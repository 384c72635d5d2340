' Runs the check support add-in in the host. It holds one check record being edited (CheckData),
' history records (pastData) and 40 device data areas (CommAllCheckData), and shows them in MDI
' windows. The support window acts as a menu: handlers set its RadioSelect and close it, and
' SelectCheckWindow_FormClosing carries out the choice. GetCheckSupportData must load the Table
' folder's item definitions first, because result mapping and the X, Y and custom ranges depend on
' them. Records move as CSV files or as a 32768-byte image whose second half backs up the first.
' Every close or replace passes CheckFormCheckClosing, which offers saving and then drops the
' data.
Imports YSSAddin
Imports System.IO
Imports System.Text
Imports System.Drawing.Printing

Partial Public Class LANNOMEX
    Implements YSSAddin.ILANNOMEX
    ''' <summary>
    ''' Host form and service object; every window created here gets it as MdiParent, and
    ''' CheckGuideWindow_Shown also uses it as a Form to tile the MDI children.
    ''' </summary>
    Private _host As IYSS_Host
    ''' <summary>
    ''' Becomes True in ShowCheckSupportWindow and returns to False only when the support window
    ''' closes with RadioSelect 0; the IsRun property reports it to the host.
    ''' </summary>
    Private _isRun As Boolean = False
    Private _USE_PARA_VER As String              '制御データのバージョン

    Public Property USE_PARA_VER As String Implements ILANNOMEX.USE_PARA_VER
        Get
            Return _USE_PARA_VER
        End Get
        Set(value As String)
            _USE_PARA_VER = value
        End Set
    End Property

    ''' <summary>
    ''' CheckStart lists are validated before saving and closing (author, date, completeness and the
    ''' date bound); FileOpen lists skip those checks.
    ''' </summary>
    Public Enum CheckListOpenType
        CheckStart
        FileOpen
    End Enum

    Private Structure CommType
        Friend Type As CommTypes                '要求種類
        Friend AdrList() As IYSS_Host.CommList  'アドレス一覧へのポインタ
        Friend MMStartAdr As Integer              'アドレス番地
        Friend MMSize As Integer                '読み込みデータ数
    End Structure
    Private Enum CommTypes                             '要求コマンドの種類
        CheckStart                        'グループ設定表ファイル
    End Enum

    ''' <summary>
    ''' The 66 names fix the row order of the result block in check files (file row 18 plus the
    ''' index), become the row labels when writing, and size Results (66) and SelectionItems (66
    ''' plus 3 flags) in InitCheckData.
    ''' </summary>
    Public Enum FileItem
        KeyC
        KeyA
        KeyM
        KeyUp
        KeyDown
        KeyPF
        KeyPage
        Key000
        KeySHIFT
        Key111
        LCD
        LampALM
        LampC
        LampA
        LampM
        LampPF
        Power
        DI1
        DI2
        DI3
        DI4
        DI5
        DI6
        DI7
        DI8
        DI9
        DI10
        DO1
        DO2
        DO3
        DO4
        DO5
        DO6
        DO7
        DO8
        DO9
        DO10
        X1
        X2
        X3
        X4
        X5
        X6
        X7
        X8
        Y1
        Y2
        Y3
        Y4
        Balance
        Volume
        FAIL_MCU
        FAIL_DCU
        PowerDown
        Exteria
        Terminal
        CUSTOM1
        CUSTOM2
        CUSTOM3
        CUSTOM4
        CUSTOM5
        CUSTOM6
        CUSTOM7
        CUSTOM8
        CUSTOM9
        CUSTOM10
    End Enum

    ''' <summary>
    ''' One heading row of the list, history and print layouts, filled from columns 0-2 and 51-65 of
    ''' a support file row by DataSetSupportData, plus the fixed rows from AddHederDataSetting.
    ''' </summary>
    Public Structure ShowHeadDataSetting                                  ' グループ名,チェック項目見出し内容
        Friend CheckNo As Integer
        Friend GroupID As String
        Friend CheckID As String
        Friend GroupPlace As Integer  '配置0=垂直中央　1=上寄せ 2=下寄せ
        Friend GroupRightMarge As Boolean  '罫線
        Friend GroupDownMarge As Boolean  '罫線
        Friend CheckPlace As Integer  '配置0=垂直中央　1=上寄せ 2=下寄せ
        Friend CheckDownMarge As Boolean '罫線
        Friend DataPlace As Integer  '配置0=垂直中央　1=上寄せ 2=下寄せ
        Friend DataRightMarge As Boolean  '罫線
        Friend Data1DownMarge As Boolean  '罫線
        Friend Data2DownMarge As Boolean  '罫線
        Friend Data3DownMarge As Boolean  '罫線
        Friend Data4DownMarge As Boolean  '罫線
        Friend Data5DownMarge As Boolean  '罫線
        Friend Data6DownMarge As Boolean  '罫線
        ''' <summary>
        ''' OrderHeadSettingData drops rows with value 2; SpecialConvHeadData also accepts 6 and 7,
        ''' which show like 4 and 5.
        ''' </summary>
        Friend headSpecial As Integer    '見出し内容0=通常表示 1=チェック項目のみ表示 
        '　　　　　　　　　　　　　　　　　　　　　　　　2=不可視 3=グループ項目のみ表示
        '           　　　　　　　　　　　　　　　　　　　4=チェックNo、チェック項目表示
        '         　　　　　　　　　　　　　　　　　　　　5=dataNo単位（%）
        Friend DataSpecial As Integer  'データ内容 1=旧 ECMパラメータ　2=高性能 ECMパラメータ　3= ECMパラメータ（機種依存）
    End Structure

#Region "フィールド"
    ''' <summary>
    ''' One entry per support file row. Print_CheckData indexes it by CheckNo - 1, so the file's
    ''' numbers are expected to run 1, 2, 3 in row order.
    ''' </summary>
    Private CheckItem() As CheckItems                   'CheckSupportFileの内容を保存するフィールド
    ''' <summary>
    ''' Rebuilt by every GetCheckSupportData call; it starts with four fixed rows when headers were
    ''' requested and one blank row otherwise.
    ''' </summary>
    Private HeadDataSetting() As ShowHeadDataSetting    '各ウィンドウ出力のためのフィールド
    ''' <summary>
    ''' Records of the history window, loaded from a .2ck file or copied from chosen data areas by
    ''' UploadPastData; cleared when that window closes and in CheckFormCheckClosing.
    ''' </summary>
    Private pastData() As CheckResult                   '履歴データのフィールド
    ''' <summary>
    ''' The record that the list and guide windows edit; Nothing until a check starts or a .1ck file
    ''' opens, and reset to Nothing once CheckFormCheckClosing lets the windows go.
    ''' </summary>
    Private CheckData As CheckResult = Nothing          'チェックデータのフィールド
    ''' <summary>
    ''' Forty slots that match the forty 352-byte records after the 2304-byte header: 2304 + 40 *
    ''' 352 = 16384, half of the 32768-byte image. Empty slots are Nothing.
    ''' </summary>
    Private CommAllCheckData(39) As CheckResult          '全てのデータを持つフィールド
    Private tmpCheckData As CheckResult                 '一時データ保存

    Private _YSInfos As ILANNOMEX.YSInfo                     '機種情報を保存するフィールド

    Private _selectcheckwindow As SelectCheckWindow          'チェック支援画面 SelectCheckList
    Private _selectitemwindow As SelectCheckItem             '項目選択画面 SelectCheckItem
    Private _checkguidewindow As CheckGuideWindow           'チェック項目ガイド画面 CheckGuide
    Private _ShowPastDataWindow As ShowPastDataWindow       '履歴データ画面 ShowPastData
    Private _checklistwindow As CheckListWindow             'チェック結果画面 CheckList
    Private _DataAreaWindow As DataAreaSelect               'データエリア選択
    Private _HelpWindow As HelpWindow                       'HELP画面
#End Region

#Region "フィールド（）"
    ''' <summary>
    ''' Name of the support file that ReadCheck_SupportFile opens in the application's Table folder.
    ''' </summary>
    Public Const test As String = "Check_Support.csv"

    ''' <summary>
    ''' Path of the open .1ck file; it stays empty for a check that has not been saved, so
    ''' SaveCheakData(True) falls back to the save dialog.
    ''' </summary>
    Private CheckFileName As String = String.Empty       '1ckデータファイル名
    ''' <summary>
    ''' Path of the open .2ck file; it is empty for uploaded history, which is why closing the
    ''' history window then offers to save.
    ''' </summary>
    Private PastFileName As String = String.Empty       '2ckデータファイル名
    Private CommRequestData As IYSS_Host.uCommRequest     '通信データ
    Private _CommType(0) As CommType                   '通信メソッド格納
    Private _CommSet As IYSS_Host.uCommSet              '通信パラメータフィールド
    ''' <summary>
    ''' These five hold 0-based support rows (CheckNo - 1) of the first and last X and Y items and
    ''' of the first custom item; they are -1 until SetIndex_XYCUS finds them.
    ''' </summary>
    Private XStartNo As Integer = -1
    Private XEndNo As Integer = -1
    Private YStartNo As Integer = -1
    Private YEndNo As Integer = -1
    Private CUSTOMStartNo As Integer = -1
    Private _DataAreaNo As Integer                     'チェック履歴領域データフィールド
    Private _UpLoadAreaNo As Byte()                     '通信時に使用するデフラグデータ領域番号
    ''' <summary>
    ''' Filled from the serial of loaded files and by CheckCommSerialNo; it is compared with the
    ''' device's serial and starts the name of each backup file.
    ''' </summary>
    Private CommSerialCode As String = String.Empty     '通信時に使用するシリアルNo
    ''' <summary>
    ''' Custom names that CheckResult_ByteChange compresses into the image header and
    ''' SetSpecialValue writes into the custom rows of saved files.
    ''' </summary>
    Private CommCustomName(9) As String                '通信時に使用するカスタム名格納
    ''' <summary>
    ''' One flag per custom name that the user agreed to change in CheckCommCustomName;
    ''' CheckResult_ClassChange then clears those custom items in every decoded record.
    ''' </summary>
    Private ChgCustom(9) As Boolean                     'カスタム名が変更されたか判定する配列
    ''' <summary>
    ''' Copied to each new item selection window as SetFirstFlg.
    ''' </summary>
    Private _FirstFlg As Boolean                          'スタートトグルを押されるとTrue
    ''' <summary>
    ''' Header bytes supplied by the host through SetCommonData; CheckResult_ByteChange copies their
    ''' first 2304 bytes when it builds an erase image.
    ''' </summary>
    Private CommonData() As Byte = Nothing              '初期化データ格納
    ''' <summary>
    ''' Lower bound for the check date tested by Check_CheckDate; while unset it is Date.MinValue,
    ''' so any date passes.
    ''' </summary>
    Private _NewCheckDate As Date                       '新しいチェックリストのBaseDate
#End Region

#Region "プロパティ"
    Public Property CommSet() As IYSS_Host.uCommSet Implements ILANNOMEX.CommSet
        Get
            Return _CommSet
        End Get
        Set(ByVal value As IYSS_Host.uCommSet)
            _CommSet = value
        End Set
    End Property
    Public Property YSInfos() As ILANNOMEX.YSInfo Implements ILANNOMEX.YSInfos
        Get
            Return _YSInfos
        End Get
        Set(ByVal value As ILANNOMEX.YSInfo)
            _YSInfos = value
        End Set
    End Property

#End Region

#Region "イベント"
    Public Event CheckEnd(ByVal AppEnd As Boolean) Implements ILANNOMEX.CheckEnd
    Public Event CommRequest As ILANNOMEX.CommRequestEventHandler Implements ILANNOMEX.CommRequest
    Public Event ToolBar_ToolTipEdit(ByVal ToolStripTooltip As String) Implements ILANNOMEX.ToolBar_ToolTipEdit
    Public Event ChangeSave_PrintToolButton As ILANNOMEX.ChangeSave_PrintToolButtonEventHandler Implements ILANNOMEX.ChangeSave_PrintToolButton
    'メニューからのイベント
    Public Event CommLog_Setting(ByVal sender As Object, ByVal e As System.EventArgs) Implements ILANNOMEX.CommLog_Setting
    Public Event ShowCheckPathForm(ByVal sender As Object, ByVal e As System.EventArgs) Implements ILANNOMEX.ShowCheckPathForm
    Public Event ChangeWindowMenu_Enabled(ByVal Enabled As Boolean) Implements ILANNOMEX.ChangeWindowMenu_Enabled

    Private Sub PathSettingToolStripMenuItem_click(sender As Object, e As EventArgs)
        RaiseEvent ShowCheckPathForm(sender, e)
    End Sub

    ''' <summary>
    ''' Disposes the tool strip that ShowCheckSupportWindow joined to the host toolbar and forgets
    ''' the window, so the next ShowCheckSupportWindow builds a new one.
    ''' </summary>
    Private Sub SelectCheckWindow_FormClosed(sender As Object, e As FormClosedEventArgs)
        If IsNothing(_selectcheckwindow) = True Then
            Return
        End If
        _selectcheckwindow.ToolStripCheck.Dispose()
        _selectcheckwindow = Nothing
    End Sub

    ''' <summary>
    ''' The menu handlers set RadioSelect and call Close, so this handler performs the chosen
    ''' action; setting e.Cancel keeps the support window open, and each path resets RadioSelect so
    ''' a later close is a plain exit.
    ''' </summary>
    Private Sub SelectCheckWindow_FormClosing(sender As Object, e As FormClosingEventArgs)
        ' When the MDI parent is closing, nothing is run and no questions are asked.
        If e.CloseReason = CloseReason.MdiFormClosing Then
            _selectcheckwindow.RadioSelect = 0
            Return
        End If

        If IsNothing(_selectcheckwindow) = False Then
            Select Case _selectcheckwindow.RadioSelect
                ' Plain close: leaves check support and tells the host with CheckEnd(False).
                Case 0
                    _selectcheckwindow.ToolStripCheck.Dispose()
                    _selectcheckwindow = Nothing
                    _isRun = False
                    RaiseEvent CheckEnd(False)

                ' The host's communication form is expected to open the list window through
                ' ShowCheckStartWindow; if no list window exists afterwards, the start did not
                ' happen and the support window stays.
                Case 1
                    Host.ShowCommunicationForm(IYSS_Host.CommunicationFormOopenType.Check_Start, "")
                    If IsNothing(_checklistwindow) Then
                        e.Cancel = True
                    Else
                        ' Under Mono the main window is still disabled while the communication dialog
                        ' closes, so the host's side panel took the item window added then for hidden.
                        _host.VisibleWindow(IYSS_Host.TypeSubWindow.SelectItemWindow) = True
                    End If

                ' Upload of history: headings with the four fixed rows are loaded, open windows
                ' are closed after their save questions, and the close is cancelled if no history
                ' window came out of the communication form.
                Case 2
                    GetCheckSupportData(True)
                    If CheckFormCheckClosing() = False Then
                        e.Cancel = True
                        _selectcheckwindow.RadioSelect = 0
                        Return
                    End If
                    Host.ShowCommunicationForm(IYSS_Host.CommunicationFormOopenType.Check_Upload, "")
                    If IsNothing(_ShowPastDataWindow) Then
                        e.Cancel = True
                    End If

                ' Opening a .1ck file: GetCheckData works on arrays, so the single record travels
                ' in a one-element array and is taken back from it on success.
                Case 3
                    GetCheckSupportData(False)
                    Dim CheckDats(0) As CheckResult
                    CheckDats(0) = CheckData
                    Dim ErrEv As String = ""
                    If GetCheckData(CheckDats, HeadDataSetting, My.Resources.WINDOW_TEXT_CHECK_FILE, My.Resources.EXTENTION_CHECKDATA, ".1ck", ErrEv) = False Then
                        If String.IsNullOrEmpty(ErrEv) = False Then
                            Dim MsgTxt As String = My.Resources.MSG_ABORT_DO
                            MsgTxt = MsgTxt.Replace("@EVENT@", ErrEv)
                            MsgBox(MsgTxt, MsgBoxStyle.Information, ErrEv)
                        End If
                        e.Cancel = True
                        _selectcheckwindow.RadioSelect = 0
                        Return
                    End If

                    ' SetCheckDataToYSInfo runs before ShowCheckListWindow because the new window
                    ' receives YSInfos, and SetCheckDataAll runs after it because it writes into
                    ' that window's grids.
                    CheckData = CheckDats(0)
                    SetCheckDataToYSInfo()
                    ShowCheckListWindow(CheckListOpenType.FileOpen)
                    SetCheckDataAll(CheckData)

                ' Opening a .2ck file: headings with the four fixed rows are loaded, the records
                ' replace pastData, and the history window shows them.
                Case 4
                    GetCheckSupportData(True)
                    Dim ErrEv As String = ""
                    If GetCheckData(pastData, HeadDataSetting, My.Resources.WINDOW_TEXT_PAST_FILE, My.Resources.EXTENTION_PASTDATA, ".2ck", ErrEv) = False Then
                        If String.IsNullOrEmpty(ErrEv) = False Then
                            Dim MsgTxt As String = My.Resources.MSG_ABORT_DO
                            MsgTxt = MsgTxt.Replace("@EVENT@", ErrEv)
                            MsgBox(MsgTxt, MsgBoxStyle.Information, ErrEv)
                        End If
                        e.Cancel = True
                        _selectcheckwindow.RadioSelect = 0
                        Return
                    End If
                    ShowShowPastDataWindow()

            End Select
            If Not IsNothing(_selectcheckwindow) Then
                _selectcheckwindow.RadioSelect = 0
            End If

        End If
    End Sub
    Private Sub HelpWindow_FormClosed(sender As Object, e As FormClosedEventArgs)
        _HelpWindow = Nothing
    End Sub
    ''' <summary>
    ''' Shared FormClosing handler of the list, guide and history windows. Closing any one runs the
    ''' save questions for all of them, and unless the whole MDI form is closing the support window
    ''' comes back.
    ''' </summary>
    Private Sub CheckWindow_FormClosing(sender As Object, e As FormClosingEventArgs)
        e.Cancel = (Not CheckFormCheckClosing())
        If e.Cancel = True Then
            Return
        End If
        If e.CloseReason <> CloseReason.MdiFormClosing Then
            ShowCheckSupportWindow()
        End If
    End Sub

    ''' <summary>
    ''' Returns False to keep the list window open and True once its data is saved, discarded or
    ''' unchanged; on True it also closes the guide window and removes the item window.
    ''' </summary>
    Private Function CheckDataWindow_FormClosing() As Boolean
        If IsNothing(_checklistwindow) = False Then
            ' Moving focus off DataGridView1 ends the edit of its current cell, so the last edit reaches
            ' CheckData and Modified before they are read.
            _checklistwindow.DataGridView2.Focus()
            If _checklistwindow.Modified Then
                ' MsgBoxStyle.OkCancel Or AbortRetryIgnore is 1 Or 2 = 3, the YesNoCancel style,
                ' so the answers are Yes (check and save), No (discard) and Cancel (stay).
                Dim Result As MsgBoxResult = MsgBox(My.Resources.MSG_SAVE_CHECKDATA, MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, _checklistwindow.Text)
                If Result = MsgBoxResult.Yes Then
                    If CheckResultData_Check() = False Then
                        Return False
                    End If
                    If SaveCheakData() = False Then
                        Return False
                    End If
                    _checklistwindow.Modified = False
                Else
                    If Result = MsgBoxResult.Cancel Then
                        Return False
                    End If

                End If
            Else
                ' An unchanged CheckStart list with unjudged items asks whether to go on checking;
                ' Yes keeps the list open.
                If GetCheckCompAll() = False And _
             _checklistwindow.OpenType = CheckListOpenType.CheckStart Then
                    If MsgBox(My.Resources.Msg_ReCheck, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _checklistwindow.Text) = MsgBoxResult.Yes Then
                        Return False
                    End If
                End If
            End If
            If _checklistwindow.OpenType = CheckListOpenType.CheckStart Then
                MsgBox(My.Resources.MSG_ESCAPE_CHECK, _
                     MsgBoxStyle.Information, _checklistwindow.Text)
            End If
            ' The item window lives in the host's side panel, so the host removes it rather than
            ' this code closing it.
            _host.RemoveWindow(IYSS_Host.TypeSubWindow.SelectItemWindow)

            ' Each FormClosing handler is removed before Close, so closing these windows does not
            ' come back through CheckWindow_FormClosing to ask again and reopen the support
            ' window.
            If IsNothing(_checkguidewindow) = False Then
                _checkguidewindow.ToolStripCheck.Dispose()
                RemoveHandler _checkguidewindow.FormClosing, AddressOf CheckWindow_FormClosing
                _checkguidewindow.Close()
            End If
            If IsNothing(_checklistwindow) = False Then
                RemoveHandler _checklistwindow.FormClosing, AddressOf CheckWindow_FormClosing
                _checklistwindow.Close()
            End If
        End If
        ' Also True when no list window is open, so callers can go on.
        Return True
    End Function

    ''' <summary>
    ''' Only CheckStart lists are checked; an open FileOpen list, or no list, passes. Any False
    ''' means the user chose to go back and edit.
    ''' </summary>
    Private Function CheckResultData_Check() As Boolean
        If IsNothing(_checklistwindow) = False Then
            If _checklistwindow.OpenType = CheckListOpenType.CheckStart Then
                ' #12:00:00 AM# is the default Date (Date.MinValue). An entry the grid could not
                ' parse also leaves this value, since DateTime.TryParse stores MinValue on
                ' failure.
                If String.IsNullOrEmpty(CheckData.Author) = True Or CheckData.Date = #12:00:00 AM# Then
                    MsgBox(My.Resources.Msg_CheckManCheckDate, MsgBoxStyle.Information, _checklistwindow.Text)
                    Return False
                End If

                ' The Yes answer to the re-check question means go back, so saving stops.
                If GetCheckCompAll() = False Then
                    If MsgBox(My.Resources.Msg_ReCheck, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _checklistwindow.Text) = MsgBoxResult.Yes Then
                        Return False
                    End If
                End If

                ' A date before _NewCheckDate asks for confirmation; Yes again means go back and
                ' fix it.
                If Check_CheckDate() = False Then
                    Dim MsgText As String = My.Resources.Msg_Check_CheckDate
                    MsgText = Replace(MsgText, "@CRLF@", vbCrLf)
                    If MsgBox(MsgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _checklistwindow.Text) = MsgBoxResult.Yes Then
                        Return False
                    End If
                End If

            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Shared Load handler of the list and history windows: the first argument of
    ''' ChangeSave_PrintToolButton is True only for the list window, and an open history window
    ''' disables the host's window menu.
    ''' </summary>
    Private Sub CheckResultWindow_Load(sender As Object, e As EventArgs)
        If sender.Equals(_checklistwindow) = True Then
            RaiseEvent ChangeSave_PrintToolButton(True, True)
        Else
            RaiseEvent ChangeSave_PrintToolButton(False, True)
        End If
        If IsNothing(_ShowPastDataWindow) = False Then
            RaiseEvent ChangeWindowMenu_Enabled(False)
        End If
    End Sub

    ''' <summary>
    ''' Clearing the name before handing it to the host leaves the host's file path empty, and the
    ''' later save of a new list asks for a path.
    ''' </summary>
    Private Sub CheckListWindow_FormClosed(sender As Object, e As FormClosedEventArgs)
        CheckFileName = String.Empty
        _checklistwindow = Nothing
        _host.FilePath = CheckFileName
        RaiseEvent ChangeSave_PrintToolButton(False, False)
    End Sub

    ''' <summary>
    ''' Copies column 0 of DataGridView1 into CheckData by row: 0 date, 1 author, 2 temperature, 3
    ''' humidity, 7 memo. Other rows are not copied. It runs when an edit ends (under Mono CellValidated
    ''' comes before the new value is in the cell).
    ''' </summary>
    Private Sub Checklistwindow_DataGridView1_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        ' Only column 0 of DataGridView1 holds editable header values.
        If e.ColumnIndex <> 0 Then
            Return
        End If
        If IsNothing(_checklistwindow.DataGridView1.Item(e.ColumnIndex, e.RowIndex)) Then
            Return
        End If
        ' A cleared cell is turned into an empty string so the ToString calls below never see
        ' Nothing.
        If IsNothing(_checklistwindow.DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value) Then
            _checklistwindow.DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value = String.Empty
        End If
        If IsNothing(CheckData) Then
            Return
        End If

        Select Case e.RowIndex
            Case 0
                ' DateTime.TryParse stores Date.MinValue on failure, so unreadable text leaves a
                ' date that CheckResultData_Check treats as missing.
                DateTime.TryParse(_checklistwindow.DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value.ToString(), CheckData.Date)
            Case 1
                CheckData.Author = _checklistwindow.DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value.ToString()
            Case 2
                CheckData.Temperature = _checklistwindow.DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value.ToString()
            Case 3
                CheckData.Humidity = _checklistwindow.DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value.ToString()
            Case 7
                CheckData.Memo = _checklistwindow.DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value.ToString()
        End Select

        ' Modified is set only while the window's ValidatFlg is True; edits made while it is False
        ' still reach CheckData but do not cause a save question.
        If _checklistwindow.ValidatFlg = True Then
            _checklistwindow.Modified = True
        End If

    End Sub

    ''' <summary>
    ''' Raised by the guide window; it expects the item selection window to be open.
    ''' </summary>
    Private Sub BtnCheckSelectEnabled(ByVal Enabled As Boolean)
        _selectitemwindow.BtnCheckSelect.Enabled = Enabled
    End Sub

    Private Sub CheckGuideWindow_FormClosed(sender As Object, e As FormClosedEventArgs)
        _checkguidewindow = Nothing
    End Sub

    Private Sub SelectCheckItemWindow_FormClosed(sender As Object, e As FormClosedEventArgs)
        _selectitemwindow = Nothing
    End Sub

    ''' <summary>
    ''' Dropping pastData together with the name means a later save or print no longer sees the
    ''' closed history.
    ''' </summary>
    Private Sub ShowPastDataWindow_FormClosed(sender As Object, e As FormClosedEventArgs)
        PastFileName = String.Empty
        _host.FilePath = PastFileName
        pastData = Nothing
        _ShowPastDataWindow = Nothing
        RaiseEvent ChangeSave_PrintToolButton(False, False)
    End Sub

    ''' <summary>
    ''' Brings the guide window forward and tiles the MDI children horizontally, so the guide sits
    ''' next to the list window; the host's window menu is then enabled.
    ''' </summary>
    Private Sub CheckGuideWindow_Shown(Sender As Object, e As EventArgs)
        Dim _mdiform As System.Windows.Forms.Form
        _mdiform = _host
        If IsNothing(_checkguidewindow) = False Then
            _checkguidewindow.Activate()
            _mdiform.LayoutMdi(MdiLayout.TileHorizontal)
        End If
        RaiseEvent ChangeWindowMenu_Enabled(True)
    End Sub

    ''' <summary>
    ''' False when the check date lies before the bound the host set through SetCheckNewDate.
    ''' </summary>
    Private Function Check_CheckDate() As Boolean
        'チェックの日付は退避した新しいBaseDateを超えていないか？
        If CheckData.Date < _NewCheckDate Then
            Return False
        End If
        Return True
    End Function

#End Region

#Region "メソッド_CheckStart"
    Public Sub ShowCheckStartWindow() Implements ILANNOMEX.ShowCheckStartWindow
        ' CheckData has to exist first, because SetYSInfoToCheckData writes the device information
        ' into it.
        InitCheckData(CheckData)
        SetYSInfoToCheckData()
        ' False loads headings with only the blank fixed row, the layout of a new check list.
        GetCheckSupportData(False)
        ShowCheckListWindow(CheckListOpenType.CheckStart)                       'チェック結果表を表示する
        ' The date that the list fills in when it opens is the check's date until it is edited.
        Checklistwindow_DataGridView1_CellEndEdit(_checklistwindow.DataGridView1, New DataGridViewCellEventArgs(0, 0))
        ShowSelectCheckItemWindow()                                             'スタートしたとき項目選択画面表示
    End Sub
#End Region

#Region "メソッド_Checksupport"
    ''' <summary>
    ''' Only one support window exists: a second call brings it forward. Handlers are added only
    ''' when a new window is built, and the tool strip is joined to the host toolbar until
    ''' SelectCheckWindow_FormClosed disposes it.
    ''' </summary>
    Public Sub ShowCheckSupportWindow() Implements ILANNOMEX.ShowCheckSupportWindow
        _isRun = True
        If IsNothing(_selectcheckwindow) Then
            _selectcheckwindow = New SelectCheckWindow()
            _selectcheckwindow.MdiParent = _host
            _selectcheckwindow.MyOwner = Me
            AddHandler _selectcheckwindow.FormClosing, AddressOf SelectCheckWindow_FormClosing
            AddHandler _selectcheckwindow.FormClosed, AddressOf SelectCheckWindow_FormClosed
            AddHandler _selectcheckwindow.CheckFileOpenToolStripMenuItem.Click, AddressOf CheckFileOpenToolStripMenuItem_Click
            AddHandler _selectcheckwindow.CheckHistoryFileOpenToolStripMenuItem.Click, AddressOf CheckHistoryFileOpenToolStripMenuItem_Click
            AddHandler _selectcheckwindow.UploadCheckHistoryDataToolStripMenuItem.Click, AddressOf UploadCheckHistoryDataToolStripMenuItem_Click
            AddHandler _selectcheckwindow.EraseCheckDataToolStripMenuItem.Click, AddressOf EraseCheckDataToolStripMenuItem_Click
            AddHandler _selectcheckwindow.CheckSupport_Close, AddressOf CheckSupport_Close
            AddHandler _selectcheckwindow.ExitCheckToolStripMenuItem.Click, AddressOf ExitCheckToolStripMenuItem_Click

            AddHandler _selectcheckwindow.PathSettingToolStripMenuItem.Click, AddressOf PathSettingToolStripMenuItem_click
            AddHandler _selectcheckwindow.CommLogToolStripMenuItem.Click, AddressOf CommLogToolStripMenuItem_Click
            AddHandler _selectcheckwindow.SettingToolStripMenuItem.DropDownOpening, AddressOf SettingToolStripMenuItem_DropDownOpening
            AddHandler _selectcheckwindow.CheckStartToolStripMenuItem.Click, AddressOf CheckStartToolStripMenuItem_Click
            AddHandler _selectcheckwindow.Load, AddressOf SelectCheckWindow_Load
            AddHandler _selectcheckwindow.HelpFileOpen, AddressOf ShowHelpWindow     'MDIのHelp→機能起動
            _host.JoinToolBar(_selectcheckwindow.ToolStripCheck)
            _selectcheckwindow.RBtnCheckStart.Checked = True
            _selectcheckwindow.Show()
            RaiseEvent ToolBar_ToolTipEdit(My.Resources.WINDOW_TEXT_CHECK_FILE)
        Else
            _selectcheckwindow.Activate()
        End If
    End Sub

    Private Sub SelectCheckWindow_Load(sender As Object, e As EventArgs)
        RaiseEvent ChangeWindowMenu_Enabled(False)

    End Sub

    ''' <summary>
    ''' Rereads and parses the support file on every call, so a changed file takes effect at the
    ''' next action. HedderFlg True puts four fixed heading rows first (date, author, operation
    ''' time, blank), False only the blank one. A missing file raises an exception that is not
    ''' caught here.
    ''' </summary>
    Public Sub GetCheckSupportData(HedderFlg As Boolean)
        Dim tmpData() As String = ReadCheck_SupportFile(test)
        DataSetSupportData(tmpData)
        If IsNothing(HeadDataSetting) = False Then
            HeadDataSetting = OrderHeadSettingData(HeadDataSetting, HedderFlg)
        End If
        If IsNothing(CheckItem) = False Then
            ' Recomputes the X, Y and custom row ranges that SetCheckData, printing and the custom
            ' name handling rely on.
            SetIndex_XYCUS(CheckItem)
        End If
    End Sub

    ''' <summary>
    ''' Raised by the item selection window: the first request creates the guide window at CheckNo;
    ''' later ones switch the open guide to that item.
    ''' </summary>
    Private Sub SetGuideWindowData(ByVal CheckNo As Integer)
        Dim checkGuideWin As CheckGuideWindow = _checkguidewindow
        If IsNothing(_checkguidewindow) = True Then
            ShowCheckGuideWindow(CheckNo)
            _host.FilePath = My.Resources.FOLDER_DEFAULT_NAME
        Else
            'ウインドウのデータを変える
            checkGuideWin.SetCheckNo = CheckNo
            checkGuideWin.Activate()
        End If
        checkGuideWin = Nothing
    End Sub

    ''' <summary>
    ''' Fills CheckItem and HeadDataSetting from the support file lines, one entry per line, with
    ''' the same index in both arrays.
    ''' </summary>
    Public Sub DataSetSupportData(tmpData() As String)
        Dim cnt As Integer
        Dim cnt2 As Integer
        Dim tmpStringS As String
        Dim checknoIndex As Integer = 1
        ' Takes the last line without its first character and last three, and removes the commas;
        ' if nothing is left, the line held only separators and is left out.
        tmpStringS = Mid(tmpData(tmpData.Length - 1), 2, Len(tmpData(tmpData.Length - 1)) - 4)
        tmpStringS = Replace(tmpStringS, ",", "")
        If tmpStringS.Equals("") = True Then   'csvファイルの最後に空白の行が1つあるかないか
            checknoIndex = 2
        End If
        ' The upper bound is Length - checknoIndex: 80 lines ending with such an empty line give
        ' 79 entries (0 to 78), otherwise 80.
        ReDim CheckItem(tmpData.Length - checknoIndex)
        ReDim HeadDataSetting(tmpData.Length - checknoIndex)
        Dim Strings() As String
        Dim tmpString As String
        Dim tmpInteger As Integer
        Dim tmpfloat As Single
        For cnt2 = 0 To tmpData.Length - checknoIndex
            CheckItem(cnt2) = New CheckItems()
            tmpString = tmpData(cnt2)
            ' Drops the first and last character of the line, then splits at every comma with no
            ' quote handling, so no field may contain a comma.
            tmpData(cnt2) = Mid(tmpData(cnt2), 2, Len(tmpData(cnt2)) - 2)
            '半角カンマで区切る
            Strings = Split(tmpData(cnt2), ",")
            ' Fields past 65 are ignored; a shorter line leaves the remaining fields at their
            ' defaults.
            For cnt = 0 To Strings.Length - 1
                Select Case cnt
                    Case 0
                        ' HeadDataSetting.CheckNo is an Integer, so the text is converted and a
                        ' non-numeric first field raises an exception.
                        CheckItem(cnt2).CheckNo = Strings(cnt)
                        HeadDataSetting(cnt2).CheckNo = Strings(cnt)
                    Case 1
                        CheckItem(cnt2).GroupID = Strings(cnt)
                        HeadDataSetting(cnt2).GroupID = Strings(cnt)
                    Case 2
                        CheckItem(cnt2).CheckID = Strings(cnt)
                        HeadDataSetting(cnt2).CheckID = Strings(cnt)
                    Case 3
                        ' An empty field 3 makes the item visible; any text hides it.
                        If Strings(cnt).Equals("") = True Then
                            CheckItem(cnt2).VisibleItem = True
                        Else
                            CheckItem(cnt2).VisibleItem = False
                        End If
                    Case 4
                        CheckItem(cnt2).CheckID_Guide = Strings(cnt)
                    Case 5
                        ' Fields 5 to 10 enable TypeEnabled(0) to (5) when empty, the same rule as
                        ' visibility.
                        If Strings(cnt).Equals("") = True Then
                            CheckItem(cnt2).TypeEnabled(0) = True
                        Else
                            CheckItem(cnt2).TypeEnabled(0) = False
                        End If
                    Case 6
                        If Strings(cnt).Equals("") = True Then
                            CheckItem(cnt2).TypeEnabled(1) = True
                        Else
                            CheckItem(cnt2).TypeEnabled(1) = False
                        End If
                    Case 7
                        If Strings(cnt).Equals("") = True Then
                            CheckItem(cnt2).TypeEnabled(2) = True
                        Else
                            CheckItem(cnt2).TypeEnabled(2) = False
                        End If
                    Case 8
                        If Strings(cnt).Equals("") = True Then
                            CheckItem(cnt2).TypeEnabled(3) = True
                        Else
                            CheckItem(cnt2).TypeEnabled(3) = False
                        End If
                    Case 9
                        If Strings(cnt).Equals("") = True Then
                            CheckItem(cnt2).TypeEnabled(4) = True
                        Else
                            CheckItem(cnt2).TypeEnabled(4) = False
                        End If
                    Case 10
                        If Strings(cnt).Equals("") = True Then
                            CheckItem(cnt2).TypeEnabled(5) = True
                        Else
                            CheckItem(cnt2).TypeEnabled(5) = False
                        End If
                    Case 11
                        CheckItem(cnt2).Proc_RES_ID = Strings(cnt)
                    Case 12
                        CheckItem(cnt2).Check_RES_ID = Strings(cnt)
                    Case 13
                        CheckItem(cnt2).CheckGroup = Strings(cnt)
                    Case 14
                        ' Fields 14 to 49 describe six buttons, six fields each: name,
                        ' before-function, comm type, parameter name, value, after-function.
                        ' Button n uses fields 14 + 6n to 19 + 6n.
                        CheckItem(cnt2).ButtonFuntions(0).NameID = Strings(cnt)
                    Case 15
                        ' A before-function that is not an integer becomes 0.
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(0).BeforeCommFunc = Integer.Parse(Strings(cnt))
                        Else
                            CheckItem(cnt2).ButtonFuntions(0).BeforeCommFunc = 0
                        End If
                    Case 16
                        CheckItem(cnt2).ButtonFuntions(0).CommFunction.Type = ChangeCommProsessStringToInt(Strings(cnt))
                    Case 17
                        CheckItem(cnt2).ButtonFuntions(0).CommFunction.PNO_Name = Strings(cnt)
                    Case 18
                        ' A value that is not an integer becomes -1.
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(0).CommFunction.Value = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(0).CommFunction.Value = -1
                        End If
                    Case 19
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(0).AfterCommFunc = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(0).AfterCommFunc = 0
                        End If
                    Case 20
                        CheckItem(cnt2).ButtonFuntions(1).NameID = Strings(cnt)
                    Case 21
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(1).BeforeCommFunc = Integer.Parse(Strings(cnt))
                        Else
                            CheckItem(cnt2).ButtonFuntions(1).BeforeCommFunc = 0
                        End If
                    Case 22
                        CheckItem(cnt2).ButtonFuntions(1).CommFunction.Type = ChangeCommProsessStringToInt(Strings(cnt))
                    Case 23
                        CheckItem(cnt2).ButtonFuntions(1).CommFunction.PNO_Name = Strings(cnt)
                    Case 24
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(1).CommFunction.Value = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(1).CommFunction.Value = -1
                        End If
                    Case 25
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(1).AfterCommFunc = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(1).AfterCommFunc = 0
                        End If
                    Case 26
                        CheckItem(cnt2).ButtonFuntions(2).NameID = Strings(cnt)
                    Case 27
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(2).BeforeCommFunc = Integer.Parse(Strings(cnt))
                        Else
                            CheckItem(cnt2).ButtonFuntions(2).BeforeCommFunc = 0
                        End If
                    Case 28
                        CheckItem(cnt2).ButtonFuntions(2).CommFunction.Type = ChangeCommProsessStringToInt(Strings(cnt))
                    Case 29
                        CheckItem(cnt2).ButtonFuntions(2).CommFunction.PNO_Name = Strings(cnt)
                    Case 30
                        ' Button 2 alone takes decimal values and keeps the text as YValue too;
                        ' non-numeric text gives -1 and an empty YValue.
                        If Single.TryParse(Strings(cnt), tmpfloat) = True Then
                            CheckItem(cnt2).ButtonFuntions(2).CommFunction.Value = Strings(cnt)
                            CheckItem(cnt2).ButtonFuntions(2).CommFunction.YValue = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(2).CommFunction.Value = -1
                            CheckItem(cnt2).ButtonFuntions(2).CommFunction.YValue = String.Empty
                        End If
                    Case 31
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(2).AfterCommFunc = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(2).AfterCommFunc = 0
                        End If
                    Case 32
                        CheckItem(cnt2).ButtonFuntions(3).NameID = Strings(cnt)
                    Case 33
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(3).BeforeCommFunc = Integer.Parse(Strings(cnt))
                        Else
                            CheckItem(cnt2).ButtonFuntions(3).BeforeCommFunc = 0
                        End If
                    Case 34
                        CheckItem(cnt2).ButtonFuntions(3).CommFunction.Type = ChangeCommProsessStringToInt(Strings(cnt))
                    Case 35
                        CheckItem(cnt2).ButtonFuntions(3).CommFunction.PNO_Name = Strings(cnt)
                    Case 36
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(3).CommFunction.Value = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(3).CommFunction.Value = -1
                        End If
                    Case 37
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(3).AfterCommFunc = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(3).AfterCommFunc = 0
                        End If
                    Case 38
                        CheckItem(cnt2).ButtonFuntions(4).NameID = Strings(cnt)
                    Case 39
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(4).BeforeCommFunc = Integer.Parse(Strings(cnt))
                        Else
                            CheckItem(cnt2).ButtonFuntions(4).BeforeCommFunc = 0
                        End If
                    Case 40
                        CheckItem(cnt2).ButtonFuntions(4).CommFunction.Type = ChangeCommProsessStringToInt(Strings(cnt))
                    Case 41
                        CheckItem(cnt2).ButtonFuntions(4).CommFunction.PNO_Name = Strings(cnt)
                    Case 42
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(4).CommFunction.Value = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(4).CommFunction.Value = -1
                        End If
                    Case 43
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(4).AfterCommFunc = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(4).AfterCommFunc = 0
                        End If
                    Case 44
                        CheckItem(cnt2).ButtonFuntions(5).NameID = Strings(cnt)
                    Case 45
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(5).BeforeCommFunc = Integer.Parse(Strings(cnt))
                        Else
                            CheckItem(cnt2).ButtonFuntions(5).BeforeCommFunc = 0
                        End If
                    Case 46
                        CheckItem(cnt2).ButtonFuntions(5).CommFunction.Type = ChangeCommProsessStringToInt(Strings(cnt))
                    Case 47
                        CheckItem(cnt2).ButtonFuntions(5).CommFunction.PNO_Name = Strings(cnt)
                    Case 48
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(5).CommFunction.Value = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(5).CommFunction.Value = -1
                        End If
                    Case 49
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).ButtonFuntions(5).AfterCommFunc = Strings(cnt)
                        Else
                            CheckItem(cnt2).ButtonFuntions(5).AfterCommFunc = 0
                        End If
                    ' The help page defaults to 1 when the field is not an integer.
                    Case 50
                        If Integer.TryParse(Strings(cnt), tmpInteger) = True Then
                            CheckItem(cnt2).HelpPage = Strings(cnt)
                        Else
                            CheckItem(cnt2).HelpPage = 1
                        End If
                    Case 51
                        ' Placement 0, 1 or 2 is converted from text, so a non-numeric field
                        ' raises an exception.
                        HeadDataSetting(cnt2).GroupPlace = Strings(cnt)
                    Case 52
                        ' Only "0" (after trimming) turns a line off; any other text, empty
                        ' included, turns it on.
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).GroupRightMarge = False
                        Else
                            HeadDataSetting(cnt2).GroupRightMarge = True
                        End If
                    Case 53
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).GroupDownMarge = False
                        Else
                            HeadDataSetting(cnt2).GroupDownMarge = True
                        End If
                    Case 54
                        HeadDataSetting(cnt2).CheckPlace = Strings(cnt)
                    Case 55
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).CheckDownMarge = False
                        Else
                            HeadDataSetting(cnt2).CheckDownMarge = True
                        End If
                    Case 56
                        HeadDataSetting(cnt2).DataPlace = Strings(cnt)
                    Case 57
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).DataRightMarge = False
                        Else
                            HeadDataSetting(cnt2).DataRightMarge = True
                        End If
                    Case 58
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).Data1DownMarge = False
                        Else
                            HeadDataSetting(cnt2).Data1DownMarge = True
                        End If
                    Case 59
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).Data2DownMarge = False
                        Else
                            HeadDataSetting(cnt2).Data2DownMarge = True
                        End If
                    Case 60
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).Data3DownMarge = False
                        Else
                            HeadDataSetting(cnt2).Data3DownMarge = True
                        End If
                    Case 61
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).Data4DownMarge = False
                        Else
                            HeadDataSetting(cnt2).Data4DownMarge = True
                        End If
                    Case 62
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).Data5DownMarge = False
                        Else
                            HeadDataSetting(cnt2).Data5DownMarge = True
                        End If
                    Case 63
                        If Strings(cnt).Trim().Equals("0") = True Then
                            HeadDataSetting(cnt2).Data6DownMarge = False
                        Else
                            HeadDataSetting(cnt2).Data6DownMarge = True
                        End If
                    Case 64
                        ' headSpecial and DataSpecial are converted from text in the same way as
                        ' the placements.
                        HeadDataSetting(cnt2).headSpecial = Strings(cnt)
                    Case 65
                        HeadDataSetting(cnt2).DataSpecial = Strings(cnt)
                End Select
            Next
        Next
    End Sub

    ''' <summary>
    ''' Keeps one help window; later requests only move it to OpenPage and bring it forward.
    ''' </summary>
    Private Sub ShowHelpWindow(ByVal OpenPage As Integer)
        If IsNothing(_HelpWindow) Then
            ' SearchNewPdf returns "" when nothing matches; Path.Combine then yields the folder
            ' itself, File.Exists is False for it, and the error message is shown.
            Dim strHelp As String = SearchNewPdf(_host.GetFolderPath_VELNORIA_Table)
            strHelp = Path.Combine(_host.GetFolderPath_VELNORIA_Table, strHelp)
            If File.Exists(strHelp) Then
                _HelpWindow = New HelpWindow
                AddHandler _HelpWindow.FormClosed, AddressOf HelpWindow_FormClosed
                _HelpWindow.Show(strHelp, OpenPage)
                ' HelpWindow_FormClosed sets the field to Nothing, so the window may already be
                ' gone after Show.
                If IsNothing(_HelpWindow) = False Then
                    _HelpWindow.Activate()
                End If
            Else
                If IsNothing(_checkguidewindow) Then
                    ' The message takes the guide window's title when it is open, otherwise the
                    ' support window's.
                    MsgBox(My.Resources.Msg_ErrHelpFile, MsgBoxStyle.Critical, _selectcheckwindow.Text)
                Else
                    MsgBox(My.Resources.Msg_ErrHelpFile, MsgBoxStyle.Critical, _checkguidewindow.Text)
                End If
            End If
        Else
            _HelpWindow.setCurrentPage(OpenPage)
            _HelpWindow.Activate()
        End If
    End Sub

    ''' <summary>
    ''' Returns the path of the help file whose name ends in the highest two-digit number, or ""
    ''' when none does.
    ''' </summary>
    Private Function SearchNewPdf(ByVal DirPath As String) As String
        Dim NewPath As String = ""
        Dim strHelpFile As String = My.Resources.SupportFileName
        Dim fns As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(
            DirPath, FileIO.SearchOption.SearchTopLevelOnly, strHelpFile)

        Dim MaxCnt As Integer = -1
        Dim NewCnt As Integer = 0
        Dim fn As String
        Dim strTmpFilePath As String
        For Each fn In fns
            strTmpFilePath = Path.GetFileNameWithoutExtension(fn)
            ' The last two characters of the name must parse as a number: of names ending in 03
            ' and 12, the one ending in 12 wins.
            If Integer.TryParse(Path.GetFileNameWithoutExtension(fn).Substring(strTmpFilePath.Length - 2), NewCnt) Then
                ' With <= a later file in the listing wins ties.
                If MaxCnt <= NewCnt Then
                    NewPath = fn
                    MaxCnt = NewCnt
                End If
            End If
        Next fn
        Return NewPath
    End Function

    ''' <summary>
    ''' The gate run before any action that replaces the open windows: False keeps everything as is;
    ''' True means the list and history windows were saved or dropped, closed, and their data
    ''' cleared.
    ''' </summary>
    Private Function CheckFormCheckClosing() As Boolean
        If CheckDataWindow_FormClosing() = False Then
            If Not IsNothing(_checklistwindow) Then
                _checklistwindow.Activate()
            End If
            Return False
        Else
            If Not IsNothing(_ShowPastDataWindow) Then
                ' Only history that has never been saved, such as an upload, gets the save
                ' question.
                If String.IsNullOrEmpty(_ShowPastDataWindow.PastFileName) Then
                    ' The same YesNoCancel style as for the list: Yes saves, No discards, Cancel
                    ' keeps the window.
                    Dim msg As MsgBoxResult = MsgBox(My.Resources.MSG_SAVE_PASTDATA, MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, _ShowPastDataWindow.Text)
                    If MsgBoxResult.Yes = msg Then
                        If SavePastData() = False Then
                            Return False
                        End If
                    Else
                        If msg = MsgBoxResult.Cancel Then
                            Return False
                        End If
                    End If
                End If
                ' The handler is removed first, so closing this window does not run these
                ' questions again or reopen the support window.
                RemoveHandler _ShowPastDataWindow.FormClosing, AddressOf CheckWindow_FormClosing
                _ShowPastDataWindow.Close()
            End If
            ' Both records are cleared even when no window was open.
            CheckData = Nothing
            pastData = Nothing
        End If
        Return True
    End Function

    ''' <summary>
    ''' Does nothing when a list window is already open, so that window keeps its earlier OpenType
    ''' and data.
    ''' </summary>
    Private Sub ShowCheckListWindow(ByVal OpenType As CheckListOpenType)
        If IsNothing(_checklistwindow) Then
            _checklistwindow = New CheckListWindow
            _checklistwindow.MdiParent = _host
            ' All data is set before Show, because the window's Load and Shown handlers use it.
            _checklistwindow.SetCheckItem = CheckItem
            _checklistwindow.SetYSInfo = YSInfos
            _checklistwindow.ShowHeadDataSetting = HeadDataSetting
            _checklistwindow.MyOwner = Me
            _checklistwindow.OpenType = OpenType
            _checklistwindow.Modified = False
            AddHandler _checklistwindow.FormClosing, AddressOf CheckWindow_FormClosing
            AddHandler _checklistwindow.FormClosed, AddressOf CheckListWindow_FormClosed
            ' Moves header edits into CheckData when a cell's edit ends.
            AddHandler _checklistwindow.DataGridView1.CellEndEdit, AddressOf Checklistwindow_DataGridView1_CellEndEdit
            AddHandler _checklistwindow.DownloadCheckDataToolStripMenuItem.Click, AddressOf DownloadCheckDataToolStripMenuItem_Click
            AddHandler _checklistwindow.SaveToolStripMenuItem.Click, AddressOf SaveToolStripMenuItem_Click
            AddHandler _checklistwindow.SaveAsToolStripMenuItem.Click, AddressOf SaveAsToolStripMenuItem_Click
            AddHandler _checklistwindow.CheckFileOpenToolStripMenuItem.Click, AddressOf CheckFileOpenToolStripMenuItem_Click
            AddHandler _checklistwindow.CheckHistoryFileOpenToolStripMenuItem.Click, AddressOf CheckHistoryFileOpenToolStripMenuItem_Click
            AddHandler _checklistwindow.UploadCheckHistoryDataToolStripMenuItem.Click, AddressOf UploadCheckHistoryDataToolStripMenuItem_Click
            AddHandler _checklistwindow.EraseCheckDataToolStripMenuItem.Click, AddressOf EraseCheckDataToolStripMenuItem_Click
            AddHandler _checklistwindow.CloseToolStripMenuItem.Click, AddressOf CloseToolStripMenuItem_Click
            AddHandler _checklistwindow.ExitCheckToolStripMenuItem.Click, AddressOf ExitCheckToolStripMenuItem_Click
            AddHandler _checklistwindow.PrintToolStripMenuItem.Click, AddressOf PrintToolStripMenuItem_Click
            AddHandler _checklistwindow.PrintPreviewToolStripMenuItem.Click, AddressOf PrintPreview_Click
            AddHandler _checklistwindow.CheckSelectWindowToolStripMenuItem.Click, AddressOf CheckSelectWindowToolStripMenuItem_Click
            AddHandler _checklistwindow.ViewMenu.DropDownOpening, AddressOf ViewMenu_DropDownOpening_ListWindow
            AddHandler _checklistwindow.Shown, AddressOf CheckListWindow_Shown
            AddHandler _checklistwindow.Load, AddressOf CheckResultWindow_Load

            AddHandler _checklistwindow.ToolStripButtonPreview.Click, AddressOf PrintPreview_Click
            _host.JoinToolBar(_checklistwindow.ToolStripCheck)
            _checklistwindow.Show()
        End If
    End Sub
    ''' <summary>
    ''' Always builds a new guide window; SetGuideWindowData calls it only when none is open.
    ''' </summary>
    Private Sub ShowCheckGuideWindow(ByVal CheckNo As Integer)
        _checkguidewindow = New CheckGuideWindow
        _checkguidewindow.MdiParent = _host
        _checkguidewindow.USE_PARA_VER = USE_PARA_VER
        _checkguidewindow.SetSupportFileData = CheckItem
        _checkguidewindow.SetYSInfo = YSInfos
        _checkguidewindow.MyOwner = Me
        _checkguidewindow.SetCheckNo = CheckNo
        AddHandler _checkguidewindow.FormClosed, AddressOf CheckGuideWindow_FormClosed
        AddHandler _checkguidewindow.SearchBackPage, AddressOf SearchBackPage             '前のページを検索してもらう
        AddHandler _checkguidewindow.SearchNextPage, AddressOf SearchNextPage             '次のページを検索してもらう
        AddHandler _checkguidewindow.HelpFileOpen, AddressOf ShowHelpWindow     'HELPから起動時
        AddHandler _checkguidewindow.SaveToolStripMenuItem.Click, AddressOf SaveToolStripMenuItem_Click
        AddHandler _checkguidewindow.SaveAsToolStripMenuItem.Click, AddressOf SaveAsToolStripMenuItem_Click
        AddHandler _checkguidewindow.DownloadCheckDataToolStripMenuItem.Click, AddressOf DownloadCheckDataToolStripMenuItem_Click
        AddHandler _checkguidewindow.CheckFileOpenToolStripMenuItem.Click, AddressOf CheckFileOpenToolStripMenuItem_Click
        AddHandler _checkguidewindow.CheckHistoryFileOpenToolStripMenuItem.Click, AddressOf CheckHistoryFileOpenToolStripMenuItem_Click
        AddHandler _checkguidewindow.UploadCheckHistoryDataToolStripMenuItem.Click, AddressOf UploadCheckHistoryDataToolStripMenuItem_Click
        AddHandler _checkguidewindow.EraseCheckDataToolStripMenuItem.Click, AddressOf EraseCheckDataToolStripMenuItem_Click
        AddHandler _checkguidewindow.CloseToolStripMenuItem.Click, AddressOf CloseToolStripMenuItem_Click
        AddHandler _checkguidewindow.ExitCheckToolStripMenuItem.Click, AddressOf ExitCheckToolStripMenuItem_Click
        AddHandler _checkguidewindow.FormClosing, AddressOf CheckWindow_FormClosing
        AddHandler _checkguidewindow.SetCheckResult_CheckItemWindow, AddressOf SetCheckResult_CheckItemWindow       '項目選択画面にチェック結果をセットしてもらう
        AddHandler _checkguidewindow.PrintToolStripMenuItem.Click, AddressOf PrintToolStripMenuItem_Click
        AddHandler _checkguidewindow.PrintPreviewToolStripMenuItem.Click, AddressOf PrintPreview_Click
        AddHandler _checkguidewindow.BtnCheckSelectEnabled, AddressOf BtnCheckSelectEnabled        '項目選択画面に対し「■項目選択」ボタンの活性／不活性指定と表示をしてもらう
        AddHandler _checkguidewindow.CheckSelectWindowToolStripMenuItem.Click, AddressOf CheckSelectWindowToolStripMenuItem_Click
        AddHandler _checkguidewindow.ViewMenu.DropDownOpening, AddressOf ViewMenu_DropDownOpening_GuideWindow
        AddHandler _checkguidewindow.Shown, AddressOf CheckGuideWindow_Shown
        ' Lets the guide window ask whether a page is ticked in the item window.
        AddHandler _checkguidewindow.Check_NowPageChecked, AddressOf Check_NowPageChecked
        _host.JoinToolBar(_checkguidewindow.ToolStripCheck)
        _checkguidewindow.Show()
    End Sub
    Private Sub Check_NowPageChecked(NowPage As Integer, ByRef Checked As Boolean)
        ' Uses the item window's default indexer with the page number; the window must be open.
        Checked = _selectitemwindow(NowPage)
    End Sub
    Private Sub SearchBackPage(ByRef BackPage As Integer)              '前のページを検索してもらう
        If Not IsNothing(_selectitemwindow) Then
            ' BackPage goes in as the current page and comes back as the previous one; with no
            ' item window it stays unchanged.
            BackPage = _selectitemwindow.GetBackPage(BackPage)
        End If
    End Sub
    Private Sub SearchNextPage(ByRef NextPage As Integer)              '次のページを検索してもらう
        If Not IsNothing(_selectitemwindow) Then
            NextPage = _selectitemwindow.GetNextPage(NextPage)
        End If
    End Sub
    ''' <summary>
    ''' The item window is handed to the host's side panel with AddSubWindow instead of being shown
    ''' directly; an open one is left as it is.
    ''' </summary>
    Public Sub ShowSelectCheckItemWindow()
        If IsNothing(_selectitemwindow) Then
            _selectitemwindow = New SelectCheckItem
            _selectitemwindow.MdiParent = _host
            _selectitemwindow.SetFirstFlg = _FirstFlg
            _selectitemwindow.SetSupportFileData = CheckItem
            _selectitemwindow.SetYSInfo = YSInfos
            _selectitemwindow.MyOwner = Me
            AddHandler _selectitemwindow.SetGuideWindowData, AddressOf SetGuideWindowData
            AddHandler _selectitemwindow.FormClosed, AddressOf SelectCheckItemWindow_FormClosed
            _host.AddSubWindow(IYSS_Host.TypeSubWindow.SelectItemWindow, _selectitemwindow)
        End If
    End Sub
#End Region

#Region "メソッド_ファイル関係"
    ''' <summary>
    ''' Lets the user pick a check file and loads it into ResultDataClass. ErrEvent is set only
    ''' after a file is chosen, so cancelling the dialog returns False with ErrEvent empty and the
    ''' caller shows no message. Only .1ck and .2ck are accepted; any other extension fails. The
    ''' first header field, with its quotes removed, must be exactly "VELNORIA Rev" or "VELNORIA
    ''' RevH". The LCID on the second line must pass CheckLCID. The file name is recorded only when
    ''' everything succeeds.
    ''' </summary>
    Public Function GetCheckData(ByRef ResultDataClass() As CheckResult, HeadDataSetting() As ShowHeadDataSetting, Title As String, _
                                Filter As String, Extention As String, ByRef ErrEvent As String) As Boolean
        Dim strFilePath As String = ""         'ファイルパス
        Dim strStrings() As String = Nothing              'csvファイルのコンテンツ
        Dim tmpData As String = Nothing         'ファイルの中身１ckか２ckかの判定に使用する
        Dim tmpMsg As String = ""            'エラーメッセージ
        ' The dialog starts in the host's check folder.
        Dim strpath As String = _host.GetFolderPath_VELNORIACheck()
        Try
            strFilePath = _host.ShowOpenFileDialog(Title, strpath, Filter, Extention)
            ' An empty path means the dialog was cancelled; ErrEvent is still empty, so the caller
            ' shows no message.
            If strFilePath.Equals("") = True Then
                Return False
            End If

            strStrings = ReadCheckData(strFilePath)

            ' The expected header, its error message and the caller's title are chosen by
            ' extension; with any other extension tmpData stays Nothing and the comparison below
            ' throws into the catch.
            If Extention.Equals(".1ck") = True Then
                tmpData = "VELNORIA Rev"
                tmpMsg = My.Resources.MSG_FILE_TYPE_ERR_1ck
                ErrEvent = My.Resources.WINDOW_TEXT_CHECK_FILE
            ElseIf Extention.Equals(".2ck") = True Then
                tmpData = "VELNORIA RevH"
                tmpMsg = My.Resources.MSG_FILE_TYPE_ERR_2ck
                ErrEvent = My.Resources.WINDOW_TEXT_PAST_FILE
            End If

            Dim HederStrings() As String = Split(strStrings(0), ",")
            ' Mid from 2 with length - 2 strips the first and last character, the quotes around
            ' the header field.
            If tmpData.Equals(Mid(HederStrings(0), 2, HederStrings(0).Length - 2)) = False Then
                MsgBox(tmpMsg, MsgBoxStyle.Information, Title)
                Return False
            End If
            ' The second line holds the LCID in field 1; a shorter line or a non-number stops
            ' without a message.
            Dim tmpStrings() As String = Split(strStrings(1), ",")
            Dim LCID As Integer = -1
            If tmpStrings.Length < 2 Then
                Return False
            End If
            If Integer.TryParse(tmpStrings(1), LCID) = False Then
                Return False
            End If
            If _host.CheckLCID(LCID, IYSS_Host.COMP_VERMode.FileOpen) = False Then
                Return False
            End If
            ' SetCheckResultData replaces the caller's array only when the whole file parses.
            If SetCheckResultData(ResultDataClass, strStrings, HeadDataSetting) = False Then
                Return False
            End If
            ' Host file path and stored name change only after every check has passed.
            If Extention.Equals(".1ck") = True Then
                CheckFileName = strFilePath              '1ckファイル名更新
                _host.FilePath = CheckFileName
            ElseIf Extention.Equals(".2ck") = True Then
                PastFileName = strFilePath
                _host.FilePath = PastFileName
            End If
            Return True

        Catch ex As Exception
            ' Any exception, for example an unreadable file or a short line, ends as False.
            Return False
        End Try

    End Function

    Public Function ReadCheckData(ByVal FilePath As String) As String()
        Dim strDate As String()
        ' Encoding.Default matches WriteCheckFile, so files written here read back with the same
        ' characters.
        strDate = IO.File.ReadAllLines(FilePath, Encoding.Default)
        Return strDate
    End Function

    ''' <summary>
    ''' Always builds a new history window; callers close the old one first through
    ''' CheckFormCheckClosing.
    ''' </summary>
    Public Sub ShowShowPastDataWindow() Implements ILANNOMEX.ShowShowPastDataWindow
        _ShowPastDataWindow = New ShowPastDataWindow
        _ShowPastDataWindow.MdiParent = _host
        _ShowPastDataWindow.MyOwner = Me
        _ShowPastDataWindow.ShowHeadDataSetting = HeadDataSetting
        _ShowPastDataWindow.ShowPastData = pastData
        _ShowPastDataWindow.PastFileName = PastFileName
        ' Uploaded history has no file yet, so the host shows the default folder name instead.
        If String.IsNullOrEmpty(PastFileName) Then
            _host.FilePath = My.Resources.FOLDER_DEFAULT_NAME
        End If
        AddHandler _ShowPastDataWindow.CheckStartToolStripMenuItem.Click, AddressOf CheckStartToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.CheckFileOpenToolStripMenuItem.Click, AddressOf CheckFileOpenToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.CheckHistoryFileOpenToolStripMenuItem.Click, AddressOf CheckHistoryFileOpenToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.UploadCheckHistoryDataToolStripMenuItem.Click, AddressOf UploadCheckHistoryDataToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.EraseCheckDataToolStripMenuItem.Click, AddressOf EraseCheckDataToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.CloseToolStripMenuItem.Click, AddressOf CloseToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.ExitCheckToolStripMenuItem.Click, AddressOf ExitCheckToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.FormClosing, AddressOf CheckWindow_FormClosing
        AddHandler _ShowPastDataWindow.FormClosed, AddressOf ShowPastDataWindow_FormClosed
        AddHandler _ShowPastDataWindow.SaveToolStripMenuItem.Click, AddressOf SaveToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.SaveAsToolStripMenuItem.Click, AddressOf SaveAsToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.PrintToolStripMenuItem.Click, AddressOf PrintToolStripMenuItem_Click
        AddHandler _ShowPastDataWindow.PrintPreviewToolStripMenuItem.Click, AddressOf PrintPreview_Click
        AddHandler _ShowPastDataWindow.Load, AddressOf CheckResultWindow_Load
        AddHandler _ShowPastDataWindow.ToolStripButtonPreview.Click, AddressOf PrintPreview_Click
        _host.JoinToolBar(_ShowPastDataWindow.ToolStripCheck)
        _ShowPastDataWindow.Show()
    End Sub

    Public Function SetCheckResultData(ByRef ResultDataClass() As CheckResult, CheckFileData() As String, _
                                        ByVal HeadDataSetting() As ShowHeadDataSetting) As Boolean
        Dim MaxCount As Integer = 0
        Try
            Dim tmpData()() As String
            tmpData = ChangeCSV(CheckFileData)
            MaxCount = (tmpData(20).Length - 1) / 6
            ReDim ResultDataClass(MaxCount - 1)
            Dim PlusCnt As Double = 0
            Dim Digits As Integer = 0
            Dim Custom10 As Integer = 0
            Dim LowPlusCnt As Double = 0
            Dim DataCnt As Integer = 0
            For i = 0 To MaxCount - 1
                ResultDataClass(i) = New CheckResult()
                ' DataCnt restarts for each record, so every record reads the same shared header
                ' lines.
                DataCnt = 0
                DataCnt += 1
                ResultDataClass(i).LCID = tmpData(DataCnt)(1)
                DataCnt += 1
                ResultDataClass(i).Model = tmpData(DataCnt)(1)
                DataCnt += 1
                ResultDataClass(i).SerialCode = tmpData(DataCnt)(1)
                DataCnt += 1
                ' After the loop CommSerialCode holds the serial of the last record.
                CommSerialCode = ResultDataClass(i).SerialCode
                ResultDataClass(i).YSRev = tmpData(DataCnt)(1)
                DataCnt += 1
                ResultDataClass(i).MCU = tmpData(DataCnt)(1)
                DataCnt += 1
                ResultDataClass(i).DCU = tmpData(DataCnt)(1)
                DataCnt += 1
                ResultDataClass(i).CTL = tmpData(DataCnt)(1)
                DataCnt += 1
                DataCnt += 1
                ResultDataClass(i).SelectionItems = ChengeStringToSelectionItems(tmpData(DataCnt)(1 + 6 * i))
                DataCnt += 1

                If ResultDataClass(i).SelectionItems(ResultDataClass(i).SelectionItems.Length - 1) = True Then
                    ResultDataClass(i).Y3TP = 1
                Else
                    ResultDataClass(i).Y3TP = 0
                End If
                DateTime.TryParse(tmpData(DataCnt)(1 + 6 * i), ResultDataClass(i).Date)
                DataCnt += 1
                ResultDataClass(i).Author = tmpData(DataCnt)(1 + 6 * i)
                DataCnt += 1
                ResultDataClass(i).Temperature = tmpData(DataCnt)(1 + 6 * i)
                DataCnt += 1
                ResultDataClass(i).Humidity = tmpData(DataCnt)(1 + 6 * i)
                DataCnt += 1
                ResultDataClass(i).TAG1 = tmpData(DataCnt)(1 + 6 * i)
                DataCnt += 1
                ResultDataClass(i).TAG2 = tmpData(DataCnt)(1 + 6 * i)
                DataCnt += 1
                ' The text goes through the host's ExPeriodNumberToGlobalNumber before parsing,
                ' the reverse of the ExGlobalNumberToPeriodNumber used when writing.
                Single.TryParse(_host.ExPeriodNumberToGlobalNumber(tmpData(DataCnt)(1 + 6 * i)), ResultDataClass(i).OperationTime)
                ReDim ResultDataClass(i).X(7, 4)
                For k = 0 To 7
                    For cnt2 = 0 To 4
                        If Double.TryParse(_host.ExPeriodNumberToGlobalNumber(tmpData(55 + k)(2 + cnt2 + 6 * i)), ResultDataClass(i).X(k, cnt2)) = False Then
                            ResultDataClass(i).X(k, cnt2) = Double.NaN
                        End If
                    Next
                Next
                ReDim ResultDataClass(i).Y(3, 4)
                ReDim ResultDataClass(i).YPercent(3, 4)
                ' Heading rows come in pairs for each Y item, so HeadYIndex + k * 2 + 1 is the
                ' second row of item k, the one whose DataSpecial sets the range.
                Dim HeadYIndex As Integer = GetHeadYIndex(HeadDataSetting)
                For k = 0 To 3
                    For cnt2 = 0 To 4
                        If Double.TryParse(_host.ExPeriodNumberToGlobalNumber(tmpData(63 + k)(2 + cnt2 + 6 * i)), ResultDataClass(i).Y(k, cnt2)) = True Then
                            GetPerMaxMin(PlusCnt, LowPlusCnt, Digits, HeadDataSetting(HeadYIndex + k * 2 + 1).DataSpecial, _
                                                                ResultDataClass(i).Y3TP)
                            ' The value is rounded before the percent is taken: with range 4 to
                            ' 20, Y = 12 gives (12 - 4) * 100 / 16 = 50; with range 1 to 5, Y = 3
                            ' gives 50.
                            ResultDataClass(i).Y(k, cnt2) = ToHalfAdjust(ResultDataClass(i).Y(k, cnt2), Digits)
                            ResultDataClass(i).YPercent(k, cnt2) = GetYPercent(ResultDataClass(i).Y(k, cnt2), PlusCnt, LowPlusCnt)
                        Else
                            ResultDataClass(i).Y(k, cnt2) = Double.NaN
                            ResultDataClass(i).YPercent(k, cnt2) = Double.NaN
                        End If
                    Next
                Next
                ResultDataClass(i).Custom = New String(9) {}
                ReDim CommCustomName(9)
                For cnt2 = 0 To 9
                    ResultDataClass(i).Custom(cnt2) = tmpData(74 + cnt2)(2 + 6 * i)
                    CommCustomName(cnt2) = tmpData(74 + cnt2)(2 + 6 * i)
                Next
                ReDim ResultDataClass(i).Results(CheckFileData.Length - 2 - 18)
                For cnt2 = 18 To CheckFileData.Length - 2
                    Custom10 = ChangeIntResult(tmpData(cnt2)(1 + 6 * i))
                    ResultDataClass(i).Results(cnt2 - 18) = Custom10
                Next
                ' REP_CRLF in the stored memo turns back into line breaks.
                ResultDataClass(i).Memo = Replace(tmpData(CheckFileData.Length - 1)(1 + 6 * i), LANNOMEX_Const.REP_CRLF, vbCrLf)
            Next
            Return True
        Catch ex As Exception
            ' A missing line or column raises an exception that ends here as False, so a short
            ' file is rejected as a whole.
            Return False
        End Try
    End Function
#End Region

#Region "メソッド_データ整形"
    ''' <summary>
    ''' Reads &lt;application folder&gt;/Table/&lt;FileName&gt; with ReadAllLines' default UTF-8
    ''' decoding; exceptions reach the caller.
    ''' </summary>
    Public Function ReadCheck_SupportFile(ByVal FileName As String) As String()
        Dim strDate As String()
        Dim strFilePath As String = My.Application.Info.DirectoryPath + IO.Path.DirectorySeparatorChar + "Table"
        strDate = IO.File.ReadAllLines(strFilePath + IO.Path.DirectorySeparatorChar + FileName)
        Return strDate
    End Function

    ''' <summary>
    ''' Builds a heading array with the fixed rows first and the support rows after them, minus rows
    ''' with headSpecial 2. Example: 70 support rows, 2 of them hidden, with headers: 4 + 68 = 72
    ''' rows.
    ''' </summary>
    Public Function OrderHeadSettingData(tmpHeadDataSetting() As ShowHeadDataSetting, ByVal HedderFlg As Boolean) As ShowHeadDataSetting()
        Dim No As Integer = 4
        If HedderFlg = True Then
            No = 4
        Else
            No = 1
        End If
        Dim HeadDataSetting(tmpHeadDataSetting.Length - 1 + No) As ShowHeadDataSetting
        HeadDataSetting = AddHederDataSetting(HeadDataSetting, HedderFlg)
        For cnt = 0 To tmpHeadDataSetting.Length - 1
            ' Hidden rows are left out entirely, so they get no line in the grids or in print.
            If tmpHeadDataSetting(cnt).headSpecial = 2 Then
            Else
                HeadDataSetting(No) = tmpHeadDataSetting(cnt)
                No += 1
            End If
        Next
        ' Trims the slots left over by the hidden rows.
        ReDim Preserve HeadDataSetting(No - 1)
        Return HeadDataSetting
    End Function
    ''' <summary>
    ''' True only when the first line has a comma and its first field, with the quotes the writer
    ''' puts around it removed, equals "VELNORIA Rev". A missing file or any read error gives False.
    ''' </summary>
    Public Function FileCheck_Support(ByVal FilePath As String) As Boolean
        If File.Exists(FilePath) Then
            Try
                Using sr As New StreamReader(FilePath)
                    Dim tmpData As String = sr.ReadLine
                    Dim tmpStrings As String() = Split(tmpData, ",")
                    If tmpStrings.Length > 1 Then
                        If Mid(tmpStrings(0), 2, tmpStrings(0).Length - 2).Equals("VELNORIA Rev") = True Then
                            Return True
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                End Using

            Catch ex As Exception

            End Try
        End If
        Return False
    End Function

    ''' <summary>
    ''' Trims the text; "DregRead" and "DregWrite" map to Read and Write, any other text to
    ''' GuideCommFunc.Nothing.
    ''' </summary>
    Public Function ChangeCommProsessStringToInt(ByVal StrCommProcess As String) As GuideCommFunc
        Dim tmpStrCommProcess As String = StrCommProcess.Trim()
        Select Case tmpStrCommProcess
            Case "DregRead"
                Return GuideCommFunc.Read
            Case "DregWrite"
                Return GuideCommFunc.Write
            Case Else
                Exit Select
        End Select
        Return GuideCommFunc.Nothing
    End Function

#End Region

#Region "ILANNOMEX"
    ''' <summary>
    ''' Opens the data area dialog modally and, once it closes, acts on the area it left in
    ''' GetDataAreaNo (-1 for none): a download returns an image holding CheckData, an upload
    ''' returns the chosen area numbers, and an erase returns an image without the cleared area.
    ''' </summary>
    Private Function ShowDataAreaSelect(ByVal OpenType As ILANNOMEX.DataAreaWindowOpenType, ByVal sender As Form) As Byte() Implements ILANNOMEX.ShowDataAreaSelect
        Dim DownLoadData As Byte() = Nothing
        _DataAreaWindow = New DataAreaSelect
        _DataAreaWindow.SetCommAllCheckData = CommAllCheckData
        _DataAreaWindow.SetOpenType = OpenType
        _DataAreaWindow.MyOwner = Me
        _DataAreaWindow.Owner = sender
        AddHandler _DataAreaWindow.FormClosed, AddressOf DataAreaSelect_FormClosed
        _DataAreaWindow.ShowDialog()
        If OpenType = ILANNOMEX.DataAreaWindowOpenType.download Then
            If GetDataAreaNo <> -1 Then
                ' The chosen slot now holds CheckData itself, which goes into the image.
                CommAllCheckData(GetDataAreaNo) = CheckData
                ' For a download the backup is written before the image is built; a failed save
                ' returns Nothing and nothing is sent.
                If SaveCommAllCheckData() = False Then
                    Return Nothing
                End If
                ' False builds the image header from CheckData (selection flags, LCID, custom
                ' names).
                DownLoadData = CheckResult_ByteChange(GetDataAreaNo, False)
                Return DownLoadData
            End If
            Return Nothing
        ElseIf OpenType = ILANNOMEX.DataAreaWindowOpenType.upload Then
            Return GetUpLoadAreaNo
        Else
            If GetDataAreaNo <> -1 Then
                CommAllCheckData(GetDataAreaNo) = Nothing
                ' True takes the image header from CommonData; for an erase the image is built
                ' before the backup is written.
                DownLoadData = CheckResult_ByteChange(GetDataAreaNo, True)
                If SaveCommAllCheckData() = False Then
                    Return Nothing
                End If
                Return DownLoadData
            End If
            Return Nothing
        End If

    End Function
    Private Sub DataAreaSelect_FormClosed(sender As Object, e As FormClosedEventArgs)
        _DataAreaWindow = Nothing
    End Sub
    ''' <summary>
    ''' Fills pastData from the data areas the user picked and recomputes the rounded Y values and
    ''' percents. Every entry of ShowDataNo must name a filled slot, since an empty one is Nothing.
    ''' </summary>
    Private Sub UploadPastData(ByVal ShowDataNo() As Integer) Implements ILANNOMEX.UploadPastData
        Dim Cnt As Integer
        ReDim pastData(ShowDataNo.Length - 1)
        Dim HeadYIndex As Integer = GetHeadYIndex(HeadDataSetting)
        ' These start at -1, and GetPerMaxMin replaces them only for DataSpecial 1 to 3.
        Dim PlusCnt As Double = -1
        Dim LowPlusCnt As Double = -1
        Dim Digits As Integer = 0
        For Cnt = 0 To ShowDataNo.Length - 1
            pastData(Cnt) = CommAllCheckData(ShowDataNo(Cnt))
            For k = 0 To 3
                For cnt2 = 0 To 4
                    If Double.IsNaN(pastData(Cnt).Y(k, cnt2)) = False Then
                        GetPerMaxMin(PlusCnt, LowPlusCnt, Digits, HeadDataSetting(HeadYIndex + k * 2 + 1).DataSpecial, _
                                                         pastData(Cnt).Y3TP)
                        pastData(Cnt).Y(k, cnt2) = ToHalfAdjust(pastData(Cnt).Y(k, cnt2), Digits)
                        pastData(Cnt).YPercent(k, cnt2) = GetYPercent(pastData(Cnt).Y(k, cnt2), PlusCnt, LowPlusCnt)
                    Else
                        pastData(Cnt).YPercent(k, cnt2) = Double.NaN
                    End If
                Next
            Next
        Next
    End Sub

    ''' <summary>
    ''' Clears the DI and DO selections that the device's DIO values rule out and returns the new
    ''' selection string; it returns "" without changes when CHK_DI_1 or CHK_DO_1 is missing.
    ''' </summary>
    Private Function SetDIOToSelectionItems(ByRef SelectionItems() As Boolean, ByVal DIO() As Integer) As String
        Dim tmpString As String = String.Empty
        Dim Index_DI As Integer = -1
        Dim Index_DO As Integer = -1
        ' CheckItem is needed to find the DI and DO rows.
        If IsNothing(CheckItem) Then
            GetCheckSupportData(False)
        End If
        For i = 0 To CheckItem.Length - 1
            If CheckItem(i).CheckID.Equals("CHK_DI_1") Then
                Index_DI = GetCheckNoToResultNo(i, 0)
            ElseIf CheckItem(i).CheckID.Equals("CHK_DO_1") Then
                Index_DO = GetCheckNoToResultNo(i, 0)
            End If
        Next
        If Index_DI = -1 Or Index_DO = -1 Then

            Return tmpString
        End If
        For i = 0 To DIO.Length - 1
            ' An entry of 0 clears a DO item counted back from the sixth; any other value clears
            ' the DI item at the same position. DIO = {0, 1} clears DO item 6 and DI item 2.
            If DIO(i) = 0 Then
                SelectionItems(Index_DO + (5 - i)) = False
            Else

                SelectionItems(Index_DI + i) = False

            End If
        Next
        tmpString = ChengeSelectionItemsToString(SelectionItems)

        Return tmpString
    End Function
    ''' <summary>
    ''' Gives every history record the device data in PastInfos and rebuilds its model text as
    ''' SetYSInfoToCheckData does; pastData must not be Nothing.
    ''' </summary>
    Private Sub SetYSInfoToPastData(ByVal PastInfos As ILANNOMEX.YSInfo) Implements ILANNOMEX.SetYSInfoToPastData
        Dim Cnt As Integer
        For Cnt = 0 To pastData.Length - 1
            pastData(Cnt).Model = [Enum].GetName(GetType(IYSS_Host.YS_Model), PastInfos.Model) + "-" + PastInfos.Usage.ToString()
            pastData(Cnt).Model = pastData(Cnt).Model + PastInfos.Type.ToString()
            pastData(Cnt).Model = pastData(Cnt).Model + PastInfos.Power.ToString()
            pastData(Cnt).Model = pastData(Cnt).Model + GetParameterSelectData("PNO_SCARD", PastInfos.SCard)
            pastData(Cnt).Model = pastData(Cnt).Model + GetParameterSelectData("PNO_COMM1", PastInfos.COMM1)
            pastData(Cnt).Model = pastData(Cnt).Model + GetParameterSelectData("PNO_COMM2", PastInfos.COMM2)
            pastData(Cnt).Model = pastData(Cnt).Model + GetStrHMN(PastInfos.HMAN)

            pastData(Cnt).SerialCode = PastInfos.SerialCode
            pastData(Cnt).YSRev = PastInfos.YSRev
            pastData(Cnt).MCU = PastInfos.MCU
            pastData(Cnt).DCU = PastInfos.DCU
            pastData(Cnt).Custom = PastInfos.Custom
        Next
    End Sub
    ''' <summary>
    ''' Stamps the device data on every filled area; empty slots stay Nothing.
    ''' </summary>
    Private Sub SetYSInfoToCommAllCheckData(ByVal YSInfos As ILANNOMEX.YSInfo) Implements ILANNOMEX.SetYSInfoToCommAllCheckData
        Dim Cnt As Integer
        For Cnt = 0 To CommAllCheckData.Length - 1
            If IsNothing(CommAllCheckData(Cnt)) Then
                Continue For
            End If
            CommAllCheckData(Cnt).Model = [Enum].GetName(GetType(IYSS_Host.YS_Model), YSInfos.Model) + "-" + YSInfos.Usage.ToString()
            CommAllCheckData(Cnt).Model = CommAllCheckData(Cnt).Model + YSInfos.Type.ToString()
            CommAllCheckData(Cnt).Model = CommAllCheckData(Cnt).Model + YSInfos.Power.ToString()
            CommAllCheckData(Cnt).Model = CommAllCheckData(Cnt).Model + GetParameterSelectData("PNO_SCARD", YSInfos.SCard)
            CommAllCheckData(Cnt).Model = CommAllCheckData(Cnt).Model + GetParameterSelectData("PNO_COMM1", YSInfos.COMM1)
            CommAllCheckData(Cnt).Model = CommAllCheckData(Cnt).Model + GetParameterSelectData("PNO_COMM2", YSInfos.COMM2)
            CommAllCheckData(Cnt).Model = CommAllCheckData(Cnt).Model + GetStrHMN(YSInfos.HMAN)
            CommAllCheckData(Cnt).SerialCode = YSInfos.SerialCode
            CommAllCheckData(Cnt).YSRev = YSInfos.YSRev
            CommAllCheckData(Cnt).MCU = YSInfos.MCU
            CommAllCheckData(Cnt).DCU = YSInfos.DCU
            CommAllCheckData(Cnt).TAG1 = YSInfos.TAG1
            CommAllCheckData(Cnt).TAG2 = YSInfos.TAG2
            CommAllCheckData(Cnt).Custom = YSInfos.Custom
            CommAllCheckData(Cnt).CTL = [Enum].GetName(GetType(IYSS_Host.ControllerModes), YSInfos.CTL)
        Next
    End Sub
    Public Sub GetDownLoadFileData(ByRef ChkLocalID As Integer, ByRef LastSelectItems As String, ByRef Custom() As String) _
                                                                                         Implements ILANNOMEX.GetDownLoadFileData
        ' Provides the LCID, selection string and custom names of the current record to the host;
        ' CheckData must exist.
        ChkLocalID = CheckData.LCID
        LastSelectItems = ChengeSelectionItemsToString(CheckData.SelectionItems)
        Custom = CheckData.Custom
    End Sub
    Public Sub SetFirstFlg(ByVal FirstFlg As Boolean) Implements ILANNOMEX.SetFirstFlg
        _FirstFlg = FirstFlg
    End Sub

#End Region

#Region "CHEKRESULTデータチェック"
    ''' <summary>
    ''' True only when at least one item is selected and every selected item has a result:
    ''' selections {T, F, T} with results {1, 0, 0} give False, results {1, 0, 2} give True.
    ''' </summary>
    Private Function GetCheckCompAll() As Boolean
        '結果が入力されているか判定後入力されていないデータがあるならFalse
        Dim ChekedFalg As Boolean = False
        ChekedFalg = False
        For i = 0 To CheckData.Results.Length - 1
            If CheckData.SelectionItems(i) Then
                ChekedFalg = True
                If CheckData.Results(i) = 0 Then
                    Return False
                End If
            End If
        Next
        If ChekedFalg = False Then
            Return False
        End If
        Return True
    End Function
#End Region
#Region "CheckResult_HexChange"
    ''' <summary>
    ''' True when the model starts with YS1700 and the controller text starts with PROG in any case;
    ''' SaveCheckFile writes the Y3TP header value only then.
    ''' </summary>
    Public Function IsShowY3TP(pastOneData As CheckResult) As Boolean
        If "YS1700".Equals(Left(pastOneData.Model, 6)) AndAlso _
            "PROG".Equals(UCase(Left(pastOneData.CTL, 4))) Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Builds the 32768-byte device image: a 2304-byte header, the filled areas as 352-byte records
    ''' from 2304, then a copy of the first 16384 bytes as the second half. Each header is taken
    ''' from CommonData when IsUseCommonData is True and built from CheckData otherwise.
    ''' </summary>
    Public Function CheckResult_ByteChange(ByVal No As Integer, ByVal IsUseCommonData As Boolean) As Byte()
        Dim ByteDataArray(32767) As Byte        '設定データエリアの合計バイト数
        Dim MaxData As Integer                 'データ数のカウント
        ' Filling with &HFF makes unused space read as empty, because an area only decodes when
        ' its marker and checksum match.
        For i = 0 To ByteDataArray.Length - 1
            ByteDataArray(i) = &HFF             '配列すべてに&HFFでinit
        Next
        If IsUseCommonData Then
            ' Only the first 2304 bytes of CommonData are used; the host must have set it before
            ' an erase.
            Array.ConstrainedCopy(CommonData, 0, ByteDataArray, 0, 2304)
        Else
            ' The header starts with the marker UC1 and a zero byte, the same form the record
            ' decoder checks.
            ByteDataArray(0) = &H55             'UC1
            ByteDataArray(1) = &H43
            ByteDataArray(2) = &H31
            ByteDataArray(3) = &H0
            ' Selection flags are packed from &H10, eight per byte with the first flag as the
            ' highest bit.
            MaxData = &H10                      'データ数の格納
            Dim Stringfixu As String = ""       '2進数を文字列として一旦格納するための変数
            Dim CharCnt As Integer = 0          '文字列の桁数をカウント
            For i = 0 To CheckData.SelectionItems.Length - 1 '選択項目を１ビットづつビットシフトしていき文字列に追加
                ' A byte is flushed before the ninth bit is added, so 69 flags give eight full
                ' bytes at &H10 to &H17.
                If CharCnt = 8 Then                     '8まで到達したら8ビット目の前に追加
                    ByteDataArray(MaxData) = Convert.ToInt32(Stringfixu, 2)
                    MaxData = MaxData + 1
                    CharCnt = 0
                    Stringfixu = ""
                End If
                If CheckData.SelectionItems(i) = True Then
                    Stringfixu = Stringfixu & "1"
                Else
                    Stringfixu = Stringfixu & "0"       '選択された項目IDは「１」、それ以外は「０」を入れる
                End If
                CharCnt = CharCnt + 1
            Next
            ' The remaining bits are padded with zeros on the right: the last five flags go into
            ' byte &H18 followed by three zero bits.
            Dim StringLength As Integer       '桁数が8に満たない場合は「０」を入れる
            StringLength = 8 - Stringfixu.Length
            For i = 0 To StringLength - 1
                Stringfixu = Stringfixu & "0"
            Next
            If Not Stringfixu.Equals("") Then               'その２進数を10進数に変換
                ByteDataArray(MaxData) = Convert.ToInt32(Stringfixu, 2)
                MaxData = MaxData + 1
                CharCnt = 0
                Stringfixu = ""
            End If
            ' The LCID takes four bytes at &H20 in BitConverter's order.
            MaxData = &H20
            Dim TmpByteArray() As Byte = BitConverter.GetBytes(CheckData.LCID)
            ByteDataArray(MaxData) = TmpByteArray(0)
            ByteDataArray(MaxData + 1) = TmpByteArray(1)
            ByteDataArray(MaxData + 2) = TmpByteArray(2)
            ByteDataArray(MaxData + 3) = TmpByteArray(3)
            ' Compressed custom names start at &H30.
            MaxData = &H30
            'カスタム名格納
            Dim ByteCustomName() As Byte = _host.GetCompressedBinaryData(CommCustomName)
            ' When the host cannot compress the names, the whole image is Nothing, and callers
            ' send nothing.
            If IsNothing(ByteCustomName) Then Return ByteCustomName
            Array.ConstrainedCopy(ByteCustomName, 0, ByteDataArray, MaxData, ByteCustomName.Length)
            ' The checksum covers bytes 4 to 2299, which are 2296 bytes.
            Dim TmpReadData(2295) As Byte
            Array.ConstrainedCopy(ByteDataArray, 4, TmpReadData, 0, TmpReadData.Length)
            'チェックサム取得
            MaxData = 2300
            Dim TmpDataLength As UInt32
            TmpDataLength = CalcSum4(TmpReadData)
            Dim ByteTmp As Byte() = BitConverter.GetBytes(TmpDataLength)
            ' The sum is stored at 2300 to 2303 in the reverse of BitConverter's byte order, as
            ' the record checksums are.
            For cnt = 3 To 0 Step -1
                ByteDataArray(MaxData) = ByteTmp(cnt)
                MaxData = MaxData + 1
            Next
        End If
        For cnt = 0 To CommAllCheckData.Length - 1
            If IsNothing(CommAllCheckData(cnt)) Then
            Else
                ' &H900 is 2304, so area n starts at 2304 + 352n.
                MaxData = &H900 + (352 * cnt)
                ByteChange_CheckData(cnt, MaxData, ByteDataArray)
            End If
        Next
        ' TmpAddress is 2304 + 40 * 352 = 16384; the first half is copied onto the second.
        Dim TmpAddress As Integer = 2304 + (352 * CommAllCheckData.Length)
        Array.ConstrainedCopy(ByteDataArray, 0, ByteDataArray, TmpAddress, TmpAddress)
        ' Byte 2 of the copied header is set to &H32.
        ByteDataArray(TmpAddress + 2) = &H32   'ID高
        For cnt = 0 To CommAllCheckData.Length - 1
            If IsNothing(CommAllCheckData(cnt)) Then
            Else
                ' In each filled record's copy the marker's third byte becomes &H32, which turns
                ' UC1 into the UC2 that Change_ByteToCheckResult expects in the second half. The
                ' checksum starts at byte 4, so it still matches.
                ByteDataArray(TmpAddress + 2304 + (352 * cnt) + 2) = &H32   'ID低
            End If
        Next
        Return ByteDataArray
    End Function

    ''' <summary>
    ''' Decodes all 40 areas of an image into CommAllCheckData, optionally clears changed custom
    ''' items, and writes a backup when FileWriteFlg is set. Input of any length other than 32768 is
    ''' rejected.
    ''' </summary>
    Public Function CheckResult_ClassChange(ByVal byteData() As Byte, _
                        ByVal FileWriteFlg As Boolean, ByVal isUseCustomName As Boolean) As Boolean Implements ILANNOMEX.CheckResult_ClassChange
        Dim StartIndex As Integer = 0
        If IsNothing(byteData) Then Return False
        If byteData.Length <> 32768 Then Return False
        Try
            For cnt As Integer = 0 To 39
                ' Area n starts at 2304 + 352n.
                StartIndex = (cnt * 352) + 2304
                ' Nothing when neither copy of the area is valid.
                CommAllCheckData(cnt) = Change_ByteToCheckResult(byteData, StartIndex)
                If IsNothing(CommAllCheckData(cnt)) Then
                Else
                    ' The custom items the user agreed to rename in CheckCommCustomName lose their
                    ' selection and result.
                    If isUseCustomName = True Then
                        For i = 0 To ChgCustom.Length - 1
                            If ChgCustom(i) = True Then
                                CommAllCheckData(cnt).SelectionItems(GetCheckNoToResultNo(CUSTOMStartNo + i, 0)) = False
                                CommAllCheckData(cnt).Results(GetCheckNoToResultNo(CUSTOMStartNo + i, 0)) = 0
                            End If
                        Next
                    End If
                End If
            Next
            If FileWriteFlg Then
                ' The backup's own result is not checked; the decode still reports True.
                SaveCommAllCheckData()
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Writes CommAllCheckData(no) as a 352-byte record. Index arrives as the record start
    ''' (&amp;H900 + 352 * no = StartIndex), and each section below is placed at a fixed offset from
    ''' StartIndex.
    ''' </summary>
    Private Sub ByteChange_CheckData(ByVal no As Integer, ByVal Index As Integer, ByRef ChData() As Byte)
        Dim StartIndex As Integer = 2304 + (352 * no)
        Dim CheckSumData() As Byte = Nothing
        Dim Enc_Unicode As Encoding = Encoding.Unicode

        ChData(Index) = &H55
        Index += 1
        ChData(Index) = &H43
        Index += 1
        ChData(Index) = &H31
        Index += 1
        ChData(Index) = &H0
        Index += 1
        For cnt = 0 To 7
            ' The date goes to +4 to +11 as eight ASCII digits yyyyMMdd; a default Date gives
            ' 00010101.
            ChData(Index) = CByte(AscW(Format(CommAllCheckData(no).Date, "yyyyMMdd")(cnt)))
            Index += 1
        Next
        ' Byte +12 is set to zero.
        ChData(Index) = 0
        If IsNothing(CommAllCheckData(no).Author) Then
            CommAllCheckData(no).Author = ""
        End If
        Index = StartIndex + 16
        ' +16 holds the author's byte count as UInt16, and its UTF-16 text starts at +18; the
        ' selection bits start at +64.
        Dim tmpBD() As Byte = BitConverter.GetBytes(CType(Enc_Unicode.GetBytes(CommAllCheckData(no).Author).Length, UInt16))
        For i = 0 To tmpBD.Length - 1
            ChData(Index) = tmpBD(i)
            Index += 1
        Next
        Index = StartIndex + 16 + 2
        If IsNothing(CommAllCheckData(no).Author) Then
            CommAllCheckData(no).Author = ""
        End If
        Array.ConstrainedCopy(Enc_Unicode.GetBytes(CommAllCheckData(no).Author), 0, _
            ChData, Index, Enc_Unicode.GetBytes(CommAllCheckData(no).Author).Length)
        ' Selection flags are packed as in the header: 69 flags fill +64 to +72.
        Index = StartIndex + 64
        Dim Stringfixu As String = ""       '2進数を文字列として一旦格納するための変数
        Dim CharCnt As Integer = 0          '文字列の桁数をカウント
        For i = 0 To CommAllCheckData(no).SelectionItems.Length - 1 '選択項目を１ビットづつビットシフトしていき文字列に追加
            If CharCnt = 8 Then                     '8まで到達したら8ビット目の前に追加
                ChData(Index) = Convert.ToInt32(Stringfixu, 2)
                Index = Index + 1
                CharCnt = 0
                Stringfixu = ""
            End If
            If CommAllCheckData(no).SelectionItems(i) = False Then
                Stringfixu = Stringfixu & "0"
            Else
                Stringfixu = Stringfixu & "1" '選択された項目IDは「１」、それ以外は「０」を入れる
            End If
            CharCnt = CharCnt + 1
        Next
        Dim StringLength As Integer       '桁数が8に満たない場合は「０」を入れる
        StringLength = 8 - Stringfixu.Length
        For i = 0 To StringLength - 1
            Stringfixu = Stringfixu & "0"
        Next
        If Not Stringfixu.Equals("") Then               'その２進数を10進数に変換
            ChData(Index) = Convert.ToInt32(Stringfixu, 2)
            Index = Index + 1
        End If

        ' Results use two bits each from +74: 0 as 00, 1 as 11, any other as 10. Results {1, 0, 2,
        ' 1} give 11001011 = &HCB, and 66 results fill 17 bytes, +74 to +90.
        Index = StartIndex + 74
        Stringfixu = ""
        Dim CharCnt2 As Integer = 0
        For i = 0 To CommAllCheckData(no).Results.Length - 1
            If CharCnt2 = 8 Then
                ChData(Index) = Convert.ToInt32(Stringfixu, 2)
                Index = Index + 1
                CharCnt2 = 0
                Stringfixu = ""
            End If
            If CommAllCheckData(no).Results(i) = 0 Then
                Stringfixu = Stringfixu & "00"
            ElseIf CommAllCheckData(no).Results(i) = 1 Then
                Stringfixu = Stringfixu & "11"
            Else
                Stringfixu = Stringfixu & "10"
            End If
            CharCnt2 = CharCnt2 + 2
        Next
        Dim StringLength2 As Integer       '桁数が8に満たない場合は「０」を入れる
        StringLength2 = 8 - Stringfixu.Length
        For i = 0 To StringLength2 - 1
            Stringfixu = Stringfixu & "0"
        Next
        If Not Stringfixu.Equals("") Then               'その２進数を10進数に変換
            ChData(Index) = Convert.ToInt32(Stringfixu, 2)
            Index = Index + 1
        End If

        ' X: 8 items by 5 points as Single, 4 bytes each, +96 to +255.
        Index = StartIndex + 96

        For cnt2 = 0 To 7
            For cnt3 = 0 To 4
                Array.ConstrainedCopy(BitConverter.GetBytes(CType(CommAllCheckData(no).X(cnt2, cnt3), Single)), 0, _
                   ChData, Index, BitConverter.GetBytes(CType(CommAllCheckData(no).X(cnt2, cnt3), Single)).Length)
                Index = Index + 4
            Next
        Next

        ' Y: 4 items by 5 points as Single, +256 to +335; percents are not stored and are
        ' recomputed after reading.
        Index = StartIndex + 256

        For cnt2 = 0 To 3
            For cnt3 = 0 To 4
                Array.ConstrainedCopy(BitConverter.GetBytes(CType(CommAllCheckData(no).Y(cnt2, cnt3), Single)), 0, _
                       ChData, Index, BitConverter.GetBytes(CType(CommAllCheckData(no).Y(cnt2, cnt3), Single)).Length)
                Index = Index + 4
            Next
        Next
        ' Operation time as a Single at +336.
        Index = StartIndex + 336
        Array.ConstrainedCopy(BitConverter.GetBytes(CommAllCheckData(no).OperationTime), 0, _
                  ChData, Index, BitConverter.GetBytes(CommAllCheckData(no).OperationTime).Length)
        ' The checksum covers +4 to +347 (344 bytes) and is stored at +348 in reverse BitConverter
        ' order.
        Index = StartIndex + 348
        ReDim CheckSumData(343)
        Array.ConstrainedCopy(ChData, StartIndex + 4, CheckSumData, 0, CheckSumData.Length)
        Dim TmpDataLength As UInt32
        TmpDataLength = CalcSum4(CheckSumData)
        Dim ByteTmp As Byte() = BitConverter.GetBytes(TmpDataLength)
        For cnt = 3 To 0 Step -1
            ChData(Index) = ByteTmp(cnt)
            Index = Index + 1
        Next
    End Sub

    ''' <summary>
    ''' 4Byte単位でのチェックサムを計算する
    ''' </summary>
    Private Function CalcSum4(ByVal b() As Byte) As UInt32
        ' Adds the bytes as four-byte words read highest byte first on little-endian platforms,
        ' wrapping at 2^32: the bytes 00 00 01 02 add 258. Callers pass lengths that are multiples
        ' of 4 (344 and 2296).
        Dim Tmp As Long = 0
        Dim TmpByte(3) As Byte
        For cnt As Integer = 0 To b.Length - 1 Step 4
            Array.Copy(b, cnt, TmpByte, 0, 4)
            Array.Reverse(TmpByte)
            Tmp += BitConverter.ToUInt32(TmpByte, 0)
            ' Subtracting 2^32 keeps the running total in UInt32 range, so the sum wraps instead
            ' of overflowing.
            If Tmp > &HFFFFFFFFL Then Tmp -= (&HFFFFFFFFL + 1)
        Next
        Return CType(Tmp, UInt32)
    End Function

    ''' <summary>
    ''' Decodes the area at StartIndex, using the first half when its marker UC1 and checksum match
    ''' and otherwise the UC2 copy 16384 bytes later; returns Nothing when neither is valid.
    ''' </summary>
    Private Function Change_ByteToCheckResult(ByVal byteData As Byte(), ByVal StartIndex As Integer) As CheckResult
        Dim tmpInt As Integer
        Dim ConstantString As String = ""
        Dim ConstantString2 As String = ""
        'チェック
        Dim ResultData As CheckResult = Nothing
        Dim CheckSum() As Byte = Nothing   'チェックサム
        Dim ConstantCnt As Integer = -1
        CheckSum = New Byte(343) {}
        ' The markers of both copies are read first; each becomes a three-character string.
        For cnt = 0 To 2
            ConstantString = ConstantString & Chr(byteData(StartIndex + cnt))
            ConstantString2 = ConstantString2 & Chr(byteData(16384 + StartIndex + cnt))
        Next
        If ConstantString.Equals("UC1") = True And byteData(StartIndex + 3) = &H0 Then
            ReDim CheckSum(343)
            Array.ConstrainedCopy(byteData, StartIndex + 4, CheckSum, 0, CheckSum.Length)
            Dim TmpCheckSum As UInt32 = CalcSum4(CheckSum)
            Dim TmpCheckSumByte() As Byte = BitConverter.GetBytes(TmpCheckSum)
            ' The computed sum is reversed so it can be compared with the bytes that the writer
            ' stored reversed.
            Array.Reverse(TmpCheckSumByte)
            'チェックサム確認
            If BitConverter.ToUInt32(TmpCheckSumByte, 0) = _
                       BitConverter.ToUInt32(byteData, StartIndex + 348) Then
                ConstantCnt = 0
            End If
        End If

        ' The copy is tried only when the first half failed.
        If ConstantCnt = -1 AndAlso (ConstantString2.Equals("UC2") = True And byteData(16384 + StartIndex + 3) = &H0) Then

            ReDim CheckSum(343)
            Array.ConstrainedCopy(byteData, 16384 + StartIndex + 4, CheckSum, 0, CheckSum.Length)
            Dim TmpCheckSum As UInt32 = CalcSum4(CheckSum)
            Dim TmpCheckSumByte() As Byte = BitConverter.GetBytes(TmpCheckSum)
            Array.Reverse(TmpCheckSumByte)
            'チェックサム確認
            If BitConverter.ToUInt32(TmpCheckSumByte, 0) = _
                       BitConverter.ToUInt32(byteData, 16384 + StartIndex + 348) Then
                ConstantCnt = 16384
            End If
        End If
        ' A blank (&HFF) or damaged area yields Nothing, which callers treat as empty.
        If ConstantCnt = -1 Then
            Return Nothing
        End If
        ' InitCheckData sizes the arrays; the LCID comes from this machine's culture, because
        ' records do not store it.
        InitCheckData(ResultData)       '初期データをセット
        ' The ASCII digits become yyyy/MM/dd before parsing; text that does not parse gives
        ' Nothing, the default Date.
        Dim DateString As String = System.Text.Encoding.ASCII.GetString(byteData, ConstantCnt + StartIndex + 4, 8)
        DateString = DateString.Insert(4, "/")
        DateString = DateString.Insert(7, "/")
        If Date.TryParse(DateString, ResultData.Date) = False Then
            ResultData.Date = Nothing
        End If

        ' The stored byte count decides how much UTF-16 text is read.
        tmpInt = BitConverter.ToInt16(byteData, ConstantCnt + StartIndex + (16))
        ResultData.Author = System.Text.Encoding.Unicode.GetString(byteData, ConstantCnt + StartIndex + (16) + 2, tmpInt)
        Dim SLcnt As Integer = 0
        Dim BitCnt As Integer = 0
        Dim BitLine As String = ""
        Dim ConstantCnt4 As Integer = 0
        Dim CheckItemCnt As Integer = 0
        ' Reads 69 flags, eight per byte; the last one also sets Y3TP, and the loop ends there.
        While CheckItemCnt < 69
            ' 選択項目
            BitLine = Format(CInt(Convert.ToString(byteData(ConstantCnt + StartIndex + 64 + ConstantCnt4), 2)), "00000000")
            For cnt = 0 To 7
                If BitLine(cnt).ToString.Equals("0") Then
                    ResultData.SelectionItems(CheckItemCnt) = False
                Else
                    ResultData.SelectionItems(CheckItemCnt) = True
                End If
                If CheckItemCnt >= (ResultData.SelectionItems.Length - 1) Then
                    If BitLine(cnt).ToString.Equals("0") Then
                        ResultData.Y3TP = 0
                    Else
                        ResultData.Y3TP = 1
                    End If
                    Exit While
                End If
                CheckItemCnt = CheckItemCnt + 1
            Next
            ConstantCnt4 = ConstantCnt4 + 1
        End While
        ' 判定結果項目
        ConstantCnt4 = 0
        CheckItemCnt = 0
        Dim CheckItemStr As String
        ' Results are read four per byte, two bits each, with 00 as 0, 11 as 1 and anything else
        ' as 2, stopping after the 66th.
        While CheckItemCnt < 66
            BitLine = Format(CInt(Convert.ToString(byteData(ConstantCnt + StartIndex + (74) + ConstantCnt4), 2)), "00000000")
            For ResCnt = 0 To 3
                CheckItemStr = BitLine.Substring(ResCnt * 2, 2)
                If CheckItemStr.Equals("00") = True Then
                    ResultData.Results(CheckItemCnt) = 0
                ElseIf CheckItemStr.Equals("11") = True Then
                    ResultData.Results(CheckItemCnt) = 1
                Else
                    ResultData.Results(CheckItemCnt) = 2
                End If
                If CheckItemCnt >= (ResultData.Results.Length - 1) Then Exit While
                CheckItemCnt = CheckItemCnt + 1
            Next
            ConstantCnt4 = ConstantCnt4 + 1
        End While

        For cnt = 0 To 7                                                            'x 1 - 8
            ' Each X item takes 5 Singles, 20 bytes, so item cnt starts at +96 + 20 * cnt.
            SLcnt = (cnt * 4) * 5
            For cnt2 = 0 To 4
                ResultData.X(cnt, cnt2) = BitConverter.ToSingle(byteData, ConstantCnt + StartIndex + (96) + SLcnt + (cnt2 * 4))
            Next
        Next

        For cnt = 0 To 3                                                            'Y 1 - 4
            SLcnt = (cnt * 4) * 5
            For cnt2 = 0 To 4
                ResultData.Y(cnt, cnt2) = BitConverter.ToSingle(byteData, ConstantCnt + StartIndex + (256) + SLcnt + (cnt2 * 4))
            Next
        Next

        ResultData.OperationTime = BitConverter.ToSingle(byteData, ConstantCnt + StartIndex + (336))
        Return ResultData
    End Function

    ''' <summary>
    ''' Writes the fixed heading rows into the start of the given array and returns it. Their
    ''' CheckNo stays 0, which is how Print_CheckData recognises and skips them.
    ''' </summary>
    Public Function AddHederDataSetting(ByVal tmpHeadDataSetting() As ShowHeadDataSetting, ByVal HedderFlg As Boolean) As ShowHeadDataSetting()
        Dim Count As Integer
        Dim AddHeadDataSetting As ShowHeadDataSetting
        AddHeadDataSetting = Nothing
        Count = 0
        Dim No As Integer
        ' Starting at 3 writes only the blank row; starting at 0 writes date, author, operation
        ' time and blank.
        If HedderFlg = True Then
            No = 0
        Else
            No = 3
        End If
        For cnt = No To 3
            AddHeadDataSetting.GroupID = ""
            Select Case cnt
                Case 0
                    AddHeadDataSetting.CheckID = "CheckDate"
                Case 1
                    AddHeadDataSetting.CheckID = "CheckMan"
                Case 2
                    AddHeadDataSetting.CheckID = "OperationTime"
                Case 3
                    AddHeadDataSetting.CheckID = String.Empty
            End Select
            If cnt = 0 Or cnt = 1 Or cnt = 2 Then
                AddHeadDataSetting.GroupDownMarge = True
                AddHeadDataSetting.DataRightMarge = True
            ElseIf cnt = 3 Then
                AddHeadDataSetting.GroupDownMarge = False
                AddHeadDataSetting.DataRightMarge = False
            End If
            AddHeadDataSetting.GroupPlace = 0
            AddHeadDataSetting.GroupRightMarge = False
            AddHeadDataSetting.CheckPlace = 0
            AddHeadDataSetting.CheckDownMarge = False
            AddHeadDataSetting.DataPlace = 0
            AddHeadDataSetting.Data1DownMarge = False
            AddHeadDataSetting.Data2DownMarge = False
            AddHeadDataSetting.Data3DownMarge = False
            AddHeadDataSetting.Data4DownMarge = False
            AddHeadDataSetting.Data5DownMarge = False
            AddHeadDataSetting.Data6DownMarge = False
            AddHeadDataSetting.headSpecial = 0
            AddHeadDataSetting.DataSpecial = 0
            tmpHeadDataSetting(Count) = AddHeadDataSetting
            Count = Count + 1
        Next
        Return tmpHeadDataSetting
    End Function

    ''' <summary>
    ''' Turns result text back into codes: "-" or empty gives 0, "OK" gives 1, anything else (such
    ''' as "NG") gives 2.
    ''' </summary>
    Public Function ChangeIntResult(ByVal result As String) As Integer
        Dim tmpstring As String = result
        Select Case tmpstring
            Case "-", ""
                Return 0
            Case "OK"
                Return 1
            Case Else
        End Select
        Return 2
    End Function

    ''' <summary>
    ''' Model 1 maps to 0 when Type is 1 and to 1 otherwise, models 2 to 5 map to themselves, and
    ''' any other model gives 0.
    ''' </summary>
    Public Function SetModelType(Info As ILANNOMEX.YSInfo) As ILANNOMEX.EnumYSType
        Dim mt As Integer
        Select Case Info.Model
            Case 1  ' IYSS_Host.YS_Model.YS1700
                If Info.Type = 1 Then
                    mt = 0
                Else
                    mt = 1
                End If
            Case 2
                mt = 2
            Case 3
                mt = 3
            Case 4
                mt = 4
            Case 5
                mt = 5
        End Select
        Return CType(mt, ILANNOMEX.EnumYSType)
    End Function

    ''' <summary>
    ''' DataSpecial 1 gives range 4 to 20 with 3 digits, 2 gives 1 to 5 with 4 digits, and 3 chooses
    ''' between them by Y3TP (0 gives the first). Other codes leave all three ByRef values
    ''' unchanged.
    ''' </summary>
    Public Sub GetPerMaxMin(ByRef UpperValue As Double, ByRef LowerValue As Double, ByRef Digits As Integer, _
                                                           DataSpecial As Integer, Y3TP As Integer)
        Select Case DataSpecial
            Case 1
                UpperValue = 20
                LowerValue = 4
                Digits = 3
            Case 2
                UpperValue = 5
                LowerValue = 1
                Digits = 4
            Case 3
                If Y3TP = 0 Then
                    UpperValue = 20
                    LowerValue = 4
                    Digits = 3
                Else
                    UpperValue = 5
                    LowerValue = 1
                    Digits = 4
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Percent of YValue within lowPerValue to highPerValue: range 4 to 20 and Y = 8 give (8 - 4) *
    ''' 100 / 16 = 25. The math is done in Decimal, so equal bounds raise DivideByZeroException.
    ''' </summary>
    Public Function GetYPercent(ByVal YValue As Decimal, ByVal highPerValue As Decimal, ByVal lowPerValue As Decimal) As Double
        Dim Value0 As Decimal
        Dim Value1 As Decimal
        Value0 = 100 / (highPerValue - lowPerValue)
        Value1 = (YValue - lowPerValue) * Value0
        Return Value1
    End Function
#End Region

#Region "チェック用データ処理"
    ''' <summary>
    ''' Records whether an item is selected and clears its result to match. With RadioFlg, CheckNo
    ''' is a selection index (66 for the X flag, any other for Y) and the 25 % and 75 % points of
    ''' the selected X or Y items are reset.
    ''' </summary>
    Public Sub SetSelectionValue(ByVal CheckNo As Integer, ByVal Check As Boolean, Optional ByVal RadioFlg As Boolean = False)
        Dim ResultNo As Integer                 'SelectionItem への格納Noインデックス格納
        If IsNothing(CheckData) Then
            InitCheckData(CheckData)
            SetYSInfoToCheckData()
        End If
        If RadioFlg = False Then
            ' Without RadioFlg, CheckNo is a 0-based support row and is mapped to its result
            ' index.
            ResultNo = GetCheckNoToResultNo(CheckNo, 0)
        Else
            ResultNo = CheckNo
        End If
        CheckData.SelectionItems(ResultNo) = Check
        ' Deselecting stores result 0, shown as "-"; selecting stores -1, which SetCheckData keeps
        ' as 0 but shows as an empty cell.
        If Check = False And RadioFlg = False Then
            SetCheckData(CheckNo, 0)
        ElseIf Check = True And RadioFlg = False Then
            SetCheckData(CheckNo, -1)
        End If
        If RadioFlg Then

            Dim PerResultNo As Integer = -1
            Dim ResultCheck As Boolean = False  '日計や定期点検回数で明細が消されている
            Dim GetStart As Integer = -1
            Dim EndCnt As Integer = -1
            Dim Cnt As Integer = -1
            If CheckNo = 66 Then
                GetStart = XStartNo
                EndCnt = 8
                Cnt = 5
            Else
                GetStart = YStartNo
                EndCnt = 4
                Cnt = 5
            End If
            ' Items are six support rows apart, so item i starts at GetStart + 6i.
            For i = 0 To EndCnt - 1
                PerResultNo = GetCheckNoToResultNo(GetStart + (i * 6), 0)
                If CheckData.SelectionItems(PerResultNo) = True Then
                    If Check = True Then
                        ResultCheck = False
                    Else
                        ResultCheck = True
                    End If
                    ' Rows +1 and +3 of an item are its 25 % and 75 % points; they become NaN and
                    ' show "-" while the flag is off.
                    SetCheckData(GetStart + (i * 6) + 1, Double.NaN, Double.NaN, ResultCheck)
                    SetCheckData(GetStart + (i * 6) + 3, Double.NaN, Double.NaN, ResultCheck)
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Stores the result of the item of CheckNo (a 0-based support file row): 1 OK, 2 NG, 0 not
    ''' selected, -1 selected but not judged (stored as 0). The list window shows it in column 2.
    ''' </summary>
    Public Sub SetCheckData(ByVal CheckNo As Integer, ByVal Result As Integer)
        ' GridNo counts the list rows before the item, so it gives the grid row too.
        Dim GridNo As Integer = 0
        Dim ResultNo As Integer = GetCheckNoToResultNo(CheckNo, GridNo)
        ' Rows not in the support file are ignored.
        If ResultNo = -1 Then
            Return
        End If
        If Result = -1 Then
            CheckData.Results(ResultNo) = 0
        Else
            CheckData.Results(ResultNo) = Result
        End If
        If IsNothing(_checklistwindow) = False Then
            ' Row 1 + GridNo, column 2 of the list window's indexer is the item's result cell.
            _checklistwindow(1 + GridNo, 2) = ChangeStrResult(Result)
        End If
    End Sub

    ''' <summary>
    ''' Stores a point of an X or Y step: the step's offset from its item's first row is the point
    ''' (0/25/50/75/100 %). Y steps also store the percent. NaN shows "-" with Dash, else blank.
    ''' </summary>
    Public Sub SetCheckData(ByVal CheckNo As Integer, ByVal Value As Double, ByVal Percent As Double, ByVal Dash As Boolean)
        Dim Index As Integer
        Dim Point As Integer
        Dim NaNText As String = Nothing
        If Dash Then
            NaNText = "-"
        End If
        ' The item and point are taken from the offset within the X block, six rows per item.
        If XStartNo <= CheckNo And CheckNo <= XEndNo Then
            Index = (CheckNo - XStartNo) \ 6
            Point = (CheckNo - XStartNo) Mod 6
            ' Offset 5 of each six is not a point and is ignored.
            If Point > 4 Then
                Return
            End If
            CheckData.X(Index, Point) = Value
            If IsNothing(_checklistwindow) = False Then
                ' X values show two decimals in row XRowIndex + item, columns 3 to 7.
                _checklistwindow(_checklistwindow.XRowIndex + Index, 3 + Point) = If(Double.IsNaN(Value), NaNText, Value.ToString("0.00"))
            End If
        ElseIf YStartNo <= CheckNo And CheckNo <= YEndNo Then
            Index = (CheckNo - YStartNo) \ 6
            Point = (CheckNo - YStartNo) Mod 6
            If Point > 4 Then
                Return
            End If
            CheckData.Y(Index, Point) = Value
            CheckData.YPercent(Index, Point) = Percent
            If IsNothing(_checklistwindow) = False Then
                ' Each Y item has two grid rows, the value with the item's format and below it the
                ' percent.
                _checklistwindow(_checklistwindow.YRowIndex + Index * 2, 3 + Point) = If(Double.IsNaN(Value), NaNText, Value.ToString(GetYDataFormat(Index * 2, CheckData.Y3TP)))
                If Double.IsNaN(Value) Then
                    _checklistwindow(_checklistwindow.YRowIndex + Index * 2 + 1, 3 + Point) = NaNText
                ElseIf Double.IsNaN(Percent) Then
                    _checklistwindow(_checklistwindow.YRowIndex + Index * 2 + 1, 3 + Point) = "-"
                Else
                    _checklistwindow(_checklistwindow.YRowIndex + Index * 2 + 1, 3 + Point) = Percent.ToString("0.00")
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies a whole record into the open list window: header cells, the result column, then X and
    ''' Y points with their percents. The list window must exist.
    ''' </summary>
    Public Sub SetCheckDataAll(ByVal CheckListData As CheckResult)

        Dim CheckItemIndex As Integer = 0
        Dim Jcnt As Integer = 0
        Dim cntAll As Integer = 0
        Dim YRowStart As Integer
        YRowStart = _checklistwindow.YRowIndex
        _checklistwindow.DataGridView1.Item(0, 0).Value = _host.ChangeDateFormat(CheckListData.Date)
        _checklistwindow.DataGridView1.Item(0, 1).Value = CheckListData.Author
        _checklistwindow.DataGridView1.Item(0, 6).Value = CheckListData.OperationTime.ToString("0.000")
        Dim XStartRow As Integer
        XStartRow = _checklistwindow.YRowIndex
        CheckItemIndex = 0
        For cnt = 0 To CheckListData.Results.Length - 1
            ' Result indexes from YRowIndex to YRowIndex + 3 move the grid row one extra step
            ' each, which leaves a second row for each of those items.
            If XStartRow <= cnt And cnt < XStartRow + 4 Then
                CheckItemIndex = CheckItemIndex + 1
            End If
            ' An unjudged selected item shows an empty cell; an unselected one shows "-".
            If CheckListData.Results(cnt) = 0 Then
                If CheckListData.SelectionItems(cnt) = True Then
                    _checklistwindow.DataGridView2.Item(2, 1 + CheckItemIndex).Value = Nothing
                Else
                    _checklistwindow.DataGridView2.Item(2, 1 + CheckItemIndex).Value = ChangeStrResult(CheckListData.Results(cnt))
                End If
            Else
                _checklistwindow.DataGridView2.Item(2, 1 + CheckItemIndex).Value = ChangeStrResult(CheckListData.Results(cnt))
            End If
            CheckItemIndex = CheckItemIndex + 1
        Next
        Dim KeyCnt As Integer = _checklistwindow.XRowIndex ' 指定の行にするために必要
        For cnt = 0 To 7
            For cnt2 = 0 To 4
                ' With flag 66 off the 25 % and 75 % X points show "-".
                If CheckListData.SelectionItems(66) = False And (cnt2 = 1 Or cnt2 = 3) Then
                    _checklistwindow.DataGridView2.Item(3 + cnt2, KeyCnt + cnt).Value = "-"
                ElseIf Double.IsNaN(CheckListData.X(cnt, cnt2)) = True Then
                    ' A missing point follows its result cell: "-" for an unselected item, empty
                    ' otherwise.
                    If _checklistwindow.DataGridView2.Item(2, KeyCnt + cnt).Value = Nothing Then
                        _checklistwindow.DataGridView2.Item(3 + cnt2, KeyCnt + cnt).Value = Nothing
                    ElseIf _checklistwindow.DataGridView2.Item(2, KeyCnt + cnt).Value.Equals("-") Then
                        _checklistwindow.DataGridView2.Item(3 + cnt2, KeyCnt + cnt).Value = "-"
                    Else
                        _checklistwindow.DataGridView2.Item(3 + cnt2, KeyCnt + cnt).Value = Nothing
                    End If
                Else
                    _checklistwindow.DataGridView2.Item(3 + cnt2, KeyCnt + cnt).Value = CheckListData.X(cnt, cnt2).ToString("0.00")
                End If
            Next
        Next
        ' cnt steps by 2 over the paired Y rows, so cnt / 2 is the Y item.
        For cnt = 0 To 7 Step 2
            For cnt2 = 0 To 4
                Dim tmpYString As String
                If CheckListData.SelectionItems(67) = False And (cnt2 = 1 Or cnt2 = 3) Then
                    _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt).Value = "-"
                    _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt + 1).Value = "-"
                ElseIf Double.IsNaN(CheckListData.Y(cnt / 2, cnt2)) = True Then
                    If _checklistwindow.DataGridView2.Item(2, YRowStart + cnt).Value = Nothing Then
                        _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt).Value = Nothing
                        _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt + 1).Value = Nothing
                    ElseIf _checklistwindow.DataGridView2.Item(2, YRowStart + cnt).Value.Equals("-") Then
                        _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt).Value = "-"
                        _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt + 1).Value = "-"
                    Else
                        _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt).Value = Nothing
                        _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt + 1).Value = Nothing
                    End If
                Else
                    tmpYString = String.Empty
                    tmpYString = GetYDataFormat(cnt, CheckListData.Y3TP)

                    _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt).Value = CheckListData.Y(cnt / 2, cnt2).ToString(tmpYString)
                    If Double.IsNaN(CheckListData.YPercent(cnt / 2, cnt2)) = True Then
                        _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt + 1).Value = "-"
                    Else
                        _checklistwindow.DataGridView2.Item(3 + cnt2, YRowStart + cnt + 1).Value = CheckListData.YPercent(cnt / 2, cnt2).ToString("0.00")
                    End If
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Gives the record fresh arrays: 66 results, 66 + 3 selection flags (66 and 67 for the X and Y
    ''' point flags, the last one for Y3TP), all points and percents NaN, and 10 empty custom names.
    ''' </summary>
    Public Sub InitCheckData(ByRef InitCheckData As CheckResult)
        InitCheckData = New CheckResult()
        ReDim InitCheckData.Results([Enum].GetNames(GetType(FileItem)).Length - 1)
        ReDim InitCheckData.SelectionItems([Enum].GetNames(GetType(FileItem)).Length - 1 + 3)
        ReDim InitCheckData.X(7, 4)
        For cntX = 0 To 7
            For cnt3 = 0 To 4
                InitCheckData.X(cntX, cnt3) = Double.NaN
            Next
        Next
        ReDim InitCheckData.Y(3, 4)
        For cntY = 0 To 3
            For cnt3 = 0 To 4
                InitCheckData.Y(cntY, cnt3) = Double.NaN
            Next
        Next

        ReDim InitCheckData.YPercent(3, 4)
        For cntY = 0 To 3
            For cnt3 = 0 To 4
                InitCheckData.YPercent(cntY, cnt3) = Double.NaN
            Next
        Next
        InitCheckData.Custom = New String(9) {}
        ' The LCID comes from this machine's installed UI culture.
        InitCheckData.LCID = My.Computer.Info.InstalledUICulture.LCID
    End Sub
    ''' <summary>
    ''' Fills CheckData from YSInfos and builds the model text: enum name, "-", usage, type, power,
    ''' the selection names of three parameters, and "/NHM" when GetStrHMN gives it.
    ''' </summary>
    Private Sub SetYSInfoToCheckData()
        Dim Info As ILANNOMEX.YSInfo = YSInfos
        CheckData.Model = [Enum].GetName(GetType(IYSS_Host.YS_Model), YSInfos.Model) + "-" + YSInfos.Usage.ToString()
        CheckData.Model = CheckData.Model + YSInfos.Type.ToString()
        CheckData.Model = CheckData.Model + YSInfos.Power.ToString()
        CheckData.Model = CheckData.Model + GetParameterSelectData("PNO_SCARD", YSInfos.SCard)
        CheckData.Model = CheckData.Model + GetParameterSelectData("PNO_COMM1", YSInfos.COMM1)
        CheckData.Model = CheckData.Model + GetParameterSelectData("PNO_COMM2", YSInfos.COMM2)
        CheckData.Model = CheckData.Model + GetStrHMN(YSInfos.HMAN)
        CheckData.Y3TP = YSInfos.Y3TP
        CheckData.SerialCode = YSInfos.SerialCode
        CheckData.YSRev = YSInfos.YSRev
        CheckData.MCU = YSInfos.MCU
        CheckData.DCU = YSInfos.DCU
        CheckData.TAG1 = YSInfos.TAG1
        CheckData.TAG2 = YSInfos.TAG2
        CheckData.OperationTime = YSInfos.OperationTime
        CheckData.Custom = YSInfos.Custom
        ' The custom names go into both CheckData and CommCustomName.
        CommCustomName = YSInfos.Custom
        CheckData.CTL = [Enum].GetName(GetType(IYSS_Host.ControllerModes), YSInfos.CTL)
        ' The last character of the stored selection string is replaced by the Y3TP digit: "0110"
        ' with Y3TP 1 becomes "0111".
        Info.LastSelectItems = Left(YSInfos.LastSelectItems, YSInfos.LastSelectItems.Length - 1) + YSInfos.Y3TP.ToString()
        CheckData.SelectionItems = ChengeStringToSelectionItems(Info.LastSelectItems)
        ' For YS1700 devices the DIO values also clear DI and DO selections, and the new string
        ' goes back into YSInfos.
        If YSInfos.Model = IYSS_Host.YS_Model.YS1700 Then
            Info.LastSelectItems = SetDIOToSelectionItems(CheckData.SelectionItems, YSInfos.DIO)
            YSInfos = Info
        End If
        ' The model text is also kept in YSInfos for the windows.
        _YSInfos.strModel = CheckData.Model
    End Sub

    ''' <summary>
    ''' Replaces YSInfos with values from the opened record; fields not set here keep the defaults
    ''' of a new YSInfo.
    ''' </summary>
    Private Sub SetCheckDataToYSInfo()
        Dim Info As New ILANNOMEX.YSInfo
        Dim selectitem As String = ""

        Info.Y3TP = CheckData.Y3TP
        Info.SerialCode = CheckData.SerialCode
        Info.YSRev = CheckData.YSRev
        Info.MCU = CheckData.MCU
        Info.DCU = CheckData.DCU
        Info.Date = CheckData.Date
        Info.Author = CheckData.Author
        Info.Temperature = CheckData.Temperature
        Info.Humidity = CheckData.Humidity
        Info.TAG1 = CheckData.TAG1
        Info.TAG2 = CheckData.TAG2
        Info.OperationTime = CheckData.OperationTime
        Info.Custom = CheckData.Custom
        Info.strModel = CheckData.Model
        Info.Memo = CheckData.Memo
        For cnt = 0 To CheckData.SelectionItems.Length - 1
            If CheckData.SelectionItems(cnt) = True Then
                selectitem = selectitem + "1"
            Else
                selectitem = selectitem + "0"
            End If
        Next
        Info.LastSelectItems = selectitem
        YSInfos = Info
    End Sub

    ''' <summary>
    ''' Maps a 0-based support row to its result index, which counts only visible rows. GridNo comes
    ''' back as the number of grid rows before the item (two for each Y item), and -1 means the row
    ''' is unknown.
    ''' </summary>
    Public Function GetCheckNoToResultNo(ByRef CheckNo As Integer, Optional ByRef GridNo As Integer = 0, Optional ToSelectCheckItem As Boolean = False) As Integer
        Dim ResultNo As Integer = 0
        Dim InvisibleCount As Integer = 0
        For cnt = 0 To CheckItem.Length - 1
            ' InvisibleCount counts the hidden rows in a row before the current one.
            If ToSelectCheckItem Then
                If CheckItem(cnt).VisibleItem = False Then
                    InvisibleCount = InvisibleCount + 1
                Else
                    InvisibleCount = 0
                End If
            End If
            ' Example: rows 0 visible, 1 hidden, 2 visible. Row 2 gives 1; row 1 gives 0, the
            ' result of the visible row before it.
            If CheckNo = CheckItem(cnt).CheckNo - 1 Then
                If CheckItem(cnt).VisibleItem = False Then
                    ' With ToSelectCheckItem the caller's CheckNo moves back past the hidden run
                    ' to that visible row: row 1 becomes 0.
                    If ToSelectCheckItem Then
                        CheckNo -= InvisibleCount
                    End If
                    ' A hidden row shares its grid row with the visible item before it, so one row
                    ' (two for Y) is taken back.
                    GridNo -= 1
                    If CheckItem(cnt).GroupID.Equals("GRP_Y") = True Then   'y軸タイトルを埋める行があるので
                        GridNo -= 1
                    End If
                    Return ResultNo - 1
                Else
                    Return ResultNo
                End If
            Else
                If CheckItem(cnt).VisibleItem = True Then
                    If CheckItem(cnt).GroupID.Equals("GRP_Y") = True Then   'y軸タイトルを埋める行があるので
                        GridNo += 2
                        ResultNo = ResultNo + 1
                    Else
                        GridNo += 1
                        ResultNo = ResultNo + 1
                    End If
                End If
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Shows -1 as empty, 0 as "-", 1 as "OK" and any other value as "NG"; ChangeIntResult reads
    ''' them back.
    ''' </summary>
    Public Function ChangeStrResult(ByVal result As Integer) As String
        Select Case result
            Case -1
                Return ""
            Case 0
                Return "-"
            Case 1
                Return "OK"
            Case Else
                Return "NG"
        End Select
    End Function

    ''' <summary>
    ''' Records the first and last GRP_X and GRP_Y rows and the first GRP_CUS row, all as CheckNo -
    ''' 1. False when any of them is missing; the fields are still updated.
    ''' </summary>
    Public Function SetIndex_XYCUS(ByVal CheckItem() As CheckItems) As Boolean
        Dim XStartFlg As Boolean = False
        Dim YStartFlg As Boolean = False
        XStartNo = -1
        XEndNo = -1
        YStartNo = -1
        YEndNo = -1
        CUSTOMStartNo = -1
        For cnt = 0 To CheckItem.Length - 1
            If CheckItem(cnt).GroupID.Equals("GRP_X") Then
                If XStartFlg = True Then
                    XEndNo = CheckItem(cnt).CheckNo - 1
                Else
                    XStartNo = CheckItem(cnt).CheckNo - 1
                    XStartFlg = True
                End If
            End If
            If CheckItem(cnt).GroupID.Equals("GRP_Y") Then
                If YStartFlg = True Then
                    YEndNo = CheckItem(cnt).CheckNo - 1
                Else
                    YStartNo = CheckItem(cnt).CheckNo - 1
                    YStartFlg = True
                End If
            End If
            If CheckItem(cnt).GroupID.Equals("GRP_CUS") Then
                If CUSTOMStartNo = -1 Then
                    CUSTOMStartNo = CheckItem(cnt).CheckNo - 1
                End If
            End If
        Next
        If XStartNo = -1 Or XEndNo = -1 Or YStartNo = -1 Or YEndNo = -1 Or CUSTOMStartNo = -1 Then
            Return False
        Else
            Return True
        End If
    End Function

#Region "チェック支援描画"
    ''' <summary>
    ''' Sets the group and item cell texts from resources by the row's headSpecial; codes 6 and 7
    ''' act like 4 and 5, and an unknown code leaves both ByRef cells unchanged. Always returns
    ''' True.
    ''' </summary>
    Public Function SpecialConvHeadData(ByRef GroupCell As Object, ByRef CheckCell As Object, HeadData As ShowHeadDataSetting) As Boolean
        'strから見出しへ変換する処理
        Select Case HeadData.headSpecial
            Case 0
                GroupCell = My.Resources.ResourceManager.GetString(HeadData.GroupID)
                CheckCell = My.Resources.ResourceManager.GetString(HeadData.CheckID)
            Case 1
                GroupCell = My.Resources.ResourceManager.GetString(HeadData.CheckID)
                CheckCell = Nothing
            Case 2
                GroupCell = Nothing
                CheckCell = Nothing
            Case 3
                GroupCell = My.Resources.ResourceManager.GetString(HeadData.CheckID)
                CheckCell = Nothing
            Case 4
                GroupCell = Nothing
                CheckCell = My.Resources.ResourceManager.GetString(HeadData.CheckID)
            Case 5
                GroupCell = Nothing
                CheckCell = "(%)"
            Case 6
                GroupCell = Nothing
                CheckCell = My.Resources.ResourceManager.GetString(HeadData.CheckID)
            Case 7
                GroupCell = Nothing
                CheckCell = "(%)"
        End Select

        Return True
    End Function

    ''' <summary>
    ''' The group and item columns never get this line; the other columns follow DataRightMarge.
    ''' </summary>
    Public Function IsRowLine(ByVal HeadDataSetting() As ShowHeadDataSetting, rowIndex As Integer, Optional colIndex As Integer = 99) As Boolean
        If (colIndex <= 1) Then
            Return False
        End If
        Return HeadDataSetting(rowIndex).DataRightMarge
    End Function

    ''' <summary>
    ''' Column 0 uses GroupPlace, column 1 CheckPlace; in data columns, every sixth from column 2
    ''' (the result column) is always 2, so column 8 gives (8 - 2) Mod 6 = 0 and returns 2.
    ''' </summary>
    Public Function IsShowPlace(ByVal HeadDataSetting() As ShowHeadDataSetting, rowIndex As Integer, colIndex As Integer) As Integer
        Dim DataIndex As Integer = (colIndex - 2) Mod 6
        If colIndex = 0 Then
            Return HeadDataSetting(rowIndex).GroupPlace
        ElseIf colIndex = 1 Then
            Return HeadDataSetting(rowIndex).CheckPlace
        Else
            If DataIndex = 0 Then
                Return 2
            Else
                Return HeadDataSetting(rowIndex).DataPlace
            End If
        End If
    End Function

    ''' <summary>
    ''' Columns 0 and 1 use the group and item flags; data columns use (col - 2) Mod 6 to pick Data1
    ''' to Data6, so column 9 uses Data2DownMarge. Bold is always False.
    ''' </summary>
    Public Function IsHorizontalMarge(ByVal HeadDataSetting() As ShowHeadDataSetting, rowIndex As Integer, colIndex As Integer, ByRef Bold As Boolean) As Boolean
        Bold = False
        If colIndex = 0 Then
            Return HeadDataSetting(rowIndex).GroupDownMarge      '罫線
        ElseIf colIndex = 1 Then
            Return HeadDataSetting(rowIndex).CheckDownMarge      '罫線
        End If

        Dim DataIndex As Integer = (colIndex - 2) Mod 6
        Select Case DataIndex
            Case 0
                Return HeadDataSetting(rowIndex).Data1DownMarge      '罫線
            Case 1
                Return HeadDataSetting(rowIndex).Data2DownMarge      '罫線
            Case 2
                Return HeadDataSetting(rowIndex).Data3DownMarge      '罫線
            Case 3
                Return HeadDataSetting(rowIndex).Data4DownMarge      '罫線
            Case 4
                Return HeadDataSetting(rowIndex).Data5DownMarge      '罫線
            Case 5
                Return HeadDataSetting(rowIndex).Data6DownMarge      '罫線
        End Select
    End Function

    ''' <summary>
    ''' Column 1 and the last of each six data columns get a bold divider: column 7 gives (7 - 2 +
    ''' 1) Mod 6 = 0. Other data columns follow DataRightMarge.
    ''' </summary>
    Public Function IsVerticalMarge(ByVal HeadDataSetting() As ShowHeadDataSetting, rowIndex As Integer, colIndex As Integer, ByRef Bold As Boolean) As Boolean
        Bold = False
        If colIndex = 0 Then
            Return HeadDataSetting(rowIndex).GroupRightMarge      '罫線
        ElseIf colIndex = 1 Then
            Bold = True
            Return False
        End If

        Dim DataIndex As Integer = (colIndex - 2 + 1) Mod 6
        If DataIndex = 0 Then
            Bold = True
            Return False
        End If
        If HeadDataSetting(rowIndex).DataRightMarge = False Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Bold lines are 3 wide, others 1.
    ''' </summary>
    Public Function GetgridPen(ByVal LineBruch As SolidBrush, ByVal bold As Boolean) As Pen
        Dim gridPen As Pen
        Dim bassicpen As Single = 0.0
        If bold = True Then
            bassicpen = 3.0
        Else
            bassicpen = 1.0
        End If
        gridPen = New Pen(LineBruch, bassicpen)
        Return gridPen
    End Function
#End Region

    ''' <summary>
    ''' Creates CheckData from YSInfos when needed, then replaces its custom names.
    ''' </summary>
    Public Sub SetCustomName(CustomName() As String)
        If IsNothing(CheckData) Then
            InitCheckData(CheckData)
            SetYSInfoToCheckData()
        End If
        CheckData.Custom = CustomName
    End Sub
#End Region

#Region "通信"
    Public Sub CommReturn(ByVal CommReceive As IYSS_Host.uCommReceive) Implements ILANNOMEX.CommReturn
        ' Only receipts with SourceId &H7 are passed on, and only while the guide window is open.
        If CommReceive.SourceId = &H7 Then  'VSSからの配信
            If IsNothing(_checkguidewindow) = False Then
                _checkguidewindow.CommReturn(CommReceive)
            End If
        End If
    End Sub

    Public Sub CommRequested(CommRequest As IYSS_Host.uCommRequest)
        RaiseEvent CommRequest(CommRequest)
    End Sub

    ''' <summary>
    ''' With CheckFlg, True only when the trimmed serial equals the stored one; without it the
    ''' serial is stored and accepted.
    ''' </summary>
    Public Function CheckCommSerialNo(ByVal CommSerialNo As String, Optional ByVal CheckFlg As Boolean = True) As Boolean Implements ILANNOMEX.CheckCommSerialNo
        If CheckFlg Then
            If CommSerialCode.Equals(CommSerialNo.Trim) Then
                CommSerialCode = CommSerialNo.Trim
                Return True
            Else
                Return False
            End If
        Else
            CommSerialCode = CommSerialNo.Trim
            Return True
        End If
    End Function

    ''' <summary>
    ''' Compares the device's custom names with those of CheckData. Matching or unchecked names are
    ''' adopted; each changed one needs the user's Yes, which clears that custom item in all areas
    ''' and flags it in ChgCustom. No returns False, leaving earlier slots already updated.
    ''' </summary>
    Public Function CheckCommCustomName(ByVal CustomName As String(), ByVal isCheck As Boolean, ByVal MsgTitle As String) As Boolean Implements ILANNOMEX.CheckCommCustomName
        Dim CutomNameCnt As Integer
        Dim tmpMsg As String
        Dim CommAllCheckDataCnt As Integer
        For CutomNameCnt = 0 To ChgCustom.Length - 1
            ChgCustom(CutomNameCnt) = False
        Next
        If IsNothing(CheckData) Then
            InitCheckData(CheckData)
        End If
        If IsNothing(CheckData.Custom) Then
            CheckData.Custom = New String(9) {}
        End If
        ' Nothing from the device clears the record's names and is accepted.
        If IsNothing(CustomName) Then
            CheckData.Custom = Nothing
            Return True
        ElseIf isCheck = False Then
            CheckData.Custom = CustomName
            CommCustomName = CustomName
            Return True
        End If
        ' CustomName must hold at least ten names.
        For CutomNameCnt = 0 To 9
            ' String = treats an empty slot (Nothing) as an empty name.
            If CheckData.Custom(CutomNameCnt) = CustomName(CutomNameCnt) Then
                CommCustomName(CutomNameCnt) = CustomName(CutomNameCnt)
                CheckData.Custom(CutomNameCnt) = CustomName(CutomNameCnt)
            Else
                tmpMsg = My.Resources.MSG_CHANGE_CUSTOM_NAME
                tmpMsg = Replace(Replace(tmpMsg, "@NAMEINDEX@", (CutomNameCnt + 1).ToString()), LANNOMEX_Const.CRLF, vbCrLf)
                If MsgBox(tmpMsg, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, MsgTitle) = MsgBoxResult.Yes Then
                    If IsNothing(CommAllCheckData) = False Then
                        For CommAllCheckDataCnt = 0 To CommAllCheckData.Length - 1
                            If IsNothing(CommAllCheckData(CommAllCheckDataCnt)) = False Then
                                CommAllCheckData(CommAllCheckDataCnt).SelectionItems(GetCheckNoToResultNo(CUSTOMStartNo + CutomNameCnt, 0)) = False
                                CommAllCheckData(CommAllCheckDataCnt).Results(GetCheckNoToResultNo(CUSTOMStartNo + CutomNameCnt, 0)) = 0
                            End If
                        Next
                    End If
                    ChgCustom(CutomNameCnt) = True
                Else
                    Return False
                End If
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Default names from resources, used when the device has none.
    ''' </summary>
    Public Function InitCustomName() As String() Implements ILANNOMEX.InitCustomName
        Dim CustomName(9) As String
        CustomName(0) = My.Resources.CHK_CUS_1
        CustomName(1) = My.Resources.CHK_CUS_2
        CustomName(2) = My.Resources.CHK_CUS_3
        CustomName(3) = My.Resources.CHK_CUS_4
        CustomName(4) = My.Resources.CHK_CUS_5
        CustomName(5) = My.Resources.CHK_CUS_6
        CustomName(6) = My.Resources.CHK_CUS_7
        CustomName(7) = My.Resources.CHK_CUS_8
        CustomName(8) = My.Resources.CHK_CUS_9
        CustomName(9) = My.Resources.CHK_CUS_10
        Return CustomName
    End Function

    ''' <summary>
    ''' True when there is no history window or when CheckFormCheckClosing let everything close.
    ''' </summary>
    Public Function CheckClosePastDataWindow() As Boolean Implements ILANNOMEX.CheckClosePastDataWindow
        If IsNothing(_ShowPastDataWindow) Then
            Return True
        ElseIf CheckFormCheckClosing() = True Then
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Format for Y grid row pairs: item 0 three decimals, items 1 and 3 four, item 2 three when
    ''' Y3TP is 0 and four otherwise. Callers pass even rows, so the division is exact.
    ''' </summary>
    Public Function GetYDataFormat(ByVal YGridIndex As Integer, ByVal pastY3TP As Integer) As String
        Dim YHeadNo As Integer = YGridIndex / 2           '２行ごとに１項目なので２で割った値で判定する
        Dim tmpYString As String = String.Empty
        Select Case YHeadNo
            Case 0
                tmpYString = "0.000"
            Case 1, 3
                tmpYString = "0.0000"
            Case 2
                ' 選択要素にY3TPがあればよし
                If pastY3TP = 0 Then
                    tmpYString = "0.000"
                Else
                    tmpYString = "0.0000"
                End If
        End Select
        Return tmpYString
    End Function

    ''' <summary>
    ''' With IsWrite and a known name it saves in place; otherwise the save dialog chooses the path.
    ''' On success the name is remembered and handed to the host.
    ''' </summary>
    Public Function SaveCheakData(Optional IsWrite As Boolean = False) As Boolean
        Dim FilePath As String = String.Empty
        Dim CheckDatas(0) As CheckResult
        CheckDatas(0) = CheckData
        FilePath = _host.GetFolderPath_VELNORIACheck()
        If IsWrite = True And (String.IsNullOrEmpty(CheckFileName) = False) Then
            FilePath = CheckFileName
        Else
            If _host.ShowSaveFileDialog(".1ck", My.Resources.EXTENTION_CHECKDATA, My.Resources.MSG_FILE_TYPE_ERR_1ck, FilePath, "") = False Then
                Return False
            End If
        End If
        If SaveCheckFile(CheckDatas, FilePath, True) Then
            CheckFileName = FilePath
            _host.FilePath = CheckFileName
        Else
            Return False
        End If
        Return True
    End Function
    ''' <summary>
    ''' Same as SaveCheakData for the history records; the history window also gets the new name, so
    ''' closing it no longer offers to save.
    ''' </summary>
    Public Function SavePastData(Optional IsWrite As Boolean = False) As Boolean
        Dim FilePath As String = String.Empty
        FilePath = _host.GetFolderPath_VELNORIACheck()
        ' The empty branch keeps the current PastFileName for an in-place save.
        If IsWrite = True And (String.IsNullOrEmpty(PastFileName) = False) Then
        Else
            If _host.ShowSaveFileDialog(".2ck", My.Resources.EXTENTION_PASTDATA, My.Resources.MSG_FILE_TYPE_ERR_2ck, FilePath, "") = False Then
                Return False
            End If
            PastFileName = FilePath
        End If
        If SaveCheckFile(pastData, PastFileName, False) Then
            _host.FilePath = PastFileName
            If IsNothing(_ShowPastDataWindow) = False Then
                _ShowPastDataWindow.PastFileName = PastFileName
            End If
        Else
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' チェックデータをcsvファイルとして書き出す
    ''' </summary>
    ''' <param name="ResultData"></param>
    ''' <returns></returns>
    Private Function SaveCheckFile(ByVal ResultData() As CheckResult, ByVal SaveFilePath As String, ByVal IsCheckData As Boolean) As Boolean
        ' Empty records or path fail at once; the support rows are loaded when missing.
        If IsNothing(ResultData) Or String.IsNullOrEmpty(SaveFilePath) Then Return False
        If IsNothing(CheckItem) Then
            GetCheckSupportData(False)
        End If
        Try
            Dim ChekedId As Integer = -1
            Dim FileHeaderData(8, 1) As String
            ' The shared header values come from the first filled record.
            For cnt = 0 To ResultData.Length - 1
                If IsNothing(ResultData(cnt)) = False Then
                    ChekedId = cnt
                    Exit For
                End If
            Next
            'ヘッダー前半の書き込み
            If IsCheckData Then
                ' The header text tells check files from history files; GetCheckData compares it
                ' on opening.
                FileHeaderData(0, 0) = "VELNORIA Rev"
            Else
                FileHeaderData(0, 0) = "VELNORIA RevH"
            End If
            FileHeaderData(1, 0) = "LCID"
            FileHeaderData(2, 0) = "Model"
            FileHeaderData(3, 0) = "Serial Number"
            FileHeaderData(4, 0) = "Rev"
            FileHeaderData(5, 0) = "MCU"
            FileHeaderData(6, 0) = "DCU"
            FileHeaderData(7, 0) = "CTL"
            FileHeaderData(8, 0) = "Y3TP"
            ' When every record is Nothing the header values stay empty.
            If ChekedId <> -1 Then
                ' Version is this assembly's version.
                FileHeaderData(0, 1) = Version
                FileHeaderData(1, 1) = ResultData(ChekedId).LCID.ToString()
                FileHeaderData(2, 1) = ResultData(ChekedId).Model
                FileHeaderData(3, 1) = ResultData(ChekedId).SerialCode
                FileHeaderData(4, 1) = ResultData(ChekedId).YSRev
                FileHeaderData(5, 1) = ResultData(ChekedId).MCU
                FileHeaderData(6, 1) = ResultData(ChekedId).DCU
                FileHeaderData(7, 1) = ResultData(ChekedId).CTL
                ' Y3TP is written only in check files and only for models where IsShowY3TP holds.
                If IsCheckData AndAlso IsShowY3TP(ResultData(ChekedId)) Then
                    FileHeaderData(8, 1) = ResultData(ChekedId).Y3TP.ToString()
                End If
            End If
            'ヘッダー後のデータ整形　日付、名前、業務温度、湿度、TAG情報
            Dim FileHeaderDataHead(8, 6 * ResultData.Length) As String
            FileHeaderDataHead(0, 0) = "SelectInfo"
            FileHeaderDataHead(1, 0) = "Date"
            FileHeaderDataHead(2, 0) = "Name"
            FileHeaderDataHead(3, 0) = "Temperature"
            FileHeaderDataHead(4, 0) = "Humidity"
            FileHeaderDataHead(5, 0) = "TAG1"
            FileHeaderDataHead(6, 0) = "TAG2"
            FileHeaderDataHead(7, 0) = "Time"
            Dim tmpString As String = String.Empty
            For cntData = 0 To ResultData.Length - 1
                If IsNothing(ResultData(cntData)) Then
                Else
                    tmpString = String.Empty                                                '選択された項目を“１”で追加していく文字列を初期化
                    For cntSelectItem = 0 To ResultData(cntData).SelectionItems.Length - 1       '選択されたIDか判定
                        If ResultData(cntData).SelectionItems(cntSelectItem) = True Then
                            tmpString = tmpString & "1"
                        Else
                            tmpString = tmpString & "0"
                        End If
                    Next
                    ' Record n's values go into column 1 + 6n, matching what SetCheckResultData
                    ' reads.
                    FileHeaderDataHead(0, 1 + (cntData * 6)) = tmpString
                    FileHeaderDataHead(1, 1 + (cntData * 6)) = _host.ChangeDateFormat(ResultData(cntData).Date)
                    FileHeaderDataHead(2, 1 + (cntData * 6)) = ResultData(cntData).Author
                    FileHeaderDataHead(3, 1 + (cntData * 6)) = ResultData(cntData).Temperature
                    FileHeaderDataHead(4, 1 + (cntData * 6)) = ResultData(cntData).Humidity
                    If IsCheckData Then
                        FileHeaderDataHead(5, 1 + (cntData * 6)) = ResultData(cntData).TAG1
                        FileHeaderDataHead(6, 1 + (cntData * 6)) = ResultData(cntData).TAG2
                    End If
                    ' Times are written with three decimals through the host's
                    ' ExGlobalNumberToPeriodNumber.
                    FileHeaderDataHead(7, 1 + (cntData * 6)) = _host.ExGlobalNumberToPeriodNumber(ResultData(cntData).OperationTime.ToString("0.000"))
                    FileHeaderDataHead(8, 1 + (cntData * 6)) = "Result"
                    FileHeaderDataHead(8, 2 + (cntData * 6)) = My.Resources.CheckResult_0
                    FileHeaderDataHead(8, 3 + (cntData * 6)) = My.Resources.CheckResult_25
                    FileHeaderDataHead(8, 4 + (cntData * 6)) = My.Resources.CheckResult_50
                    FileHeaderDataHead(8, 5 + (cntData * 6)) = My.Resources.CheckResult_75
                    FileHeaderDataHead(8, 6 + (cntData * 6)) = My.Resources.CheckResult_100
                End If
            Next
            ' MaxCnt is 66, so FileHead has 67 rows, the last for the memo.
            Dim MaxCnt As Integer = System.Enum.GetNames(GetType(FileItem)).Length
            Dim FileHead(MaxCnt, (6 * ResultData.Length)) As String
            Dim SpecialX As Integer = -1                'チェック項目選択欄（「Select」か「None」の部分）
            Dim SpecialY As Integer = -1
            Dim SpecialCUSTOM As Integer = -1
            Dim FileProList As String
            For cntItem = 0 To MaxCnt - 1
                'チェック項目
                FileProList = System.Enum.GetName(GetType(FileItem), cntItem)
                ' Row labels are the FileItem names with 000 as <, 111 as > and _ as a space:
                ' Key000 becomes "Key<", FAIL_MCU "FAIL MCU".
                FileProList = Replace(FileProList, "000", "<")
                FileProList = Replace(FileProList, "111", ">")
                FileProList = Replace(FileProList, "_", " ")
                FileHead(cntItem, 0) = FileProList
                For cntCheckResult = 0 To ResultData.Length - 1           '判定内容
                    If IsNothing(ResultData(cntCheckResult)) Then
                    Else
                        ' A selected but unjudged item is written empty, an unselected one as "-".
                        If ResultData(cntCheckResult).Results(cntItem) = 0 Then                'checkitemを選択しないとresults =0
                            If ResultData(cntCheckResult).SelectionItems(cntItem) = True Then  'checkitem選択していればセルは空欄にする
                                FileHead(cntItem, 1 + (6 * cntCheckResult)) = ""
                            Else
                                FileHead(cntItem, 1 + (6 * cntCheckResult)) = ChangeStrResult(ResultData(cntCheckResult).Results(cntItem))  '-
                            End If
                        Else
                            FileHead(cntItem, 1 + (6 * cntCheckResult)) = ChangeStrResult(ResultData(cntCheckResult).Results(cntItem))
                        End If
                        ' Notes the rows of X1, Y1 and CUSTOM1 for SetSpecialValue.
                        GetSpecialIndex(SpecialX, SpecialY, SpecialCUSTOM, FileProList, cntItem)
                    End If
                Next
            Next
            FileHead = SetSpecialValue(FileHead, ResultData, SpecialX, SpecialY, SpecialCUSTOM)
            FileHead(MaxCnt, 0) = "Memo"
            For cntCheckResult = 0 To ResultData.Length - 1           '判定内容
                If IsNothing(ResultData(cntCheckResult)) Then
                Else
                    ' The memo goes to column 1 with line breaks stored as REP_CRLF; with several
                    ' records the last filled one remains.
                    FileHead(MaxCnt, 1) = Replace(ResultData(cntCheckResult).Memo, vbCrLf, LANNOMEX_Const.REP_CRLF)
                End If
            Next
            If WriteCheckFile(FileHeaderData, FileHeaderDataHead, FileHead, SaveFilePath) = False Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Writes all 40 areas as a history-format file in the host's temp folder, named by the serial,
    ''' a 14-digit local timestamp and ".3ck".
    ''' </summary>
    Public Function SaveCommAllCheckData() As Boolean
        Dim SaveFilePath As String = _host.GetFolderPath_VELNORIA_Temp
        Dim FileName As String
        FileName = CommSerialCode & System.DateTime.Now.ToString("yyyyMMddHHmmss") & ".3ck"
        If SaveCheckFile(CommAllCheckData, System.IO.Path.Combine(SaveFilePath, FileName), False) = False Then
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Sets the index for the rows X1, Y1 and CUSTOM1 and leaves the others unchanged.
    ''' </summary>
    Private Sub GetSpecialIndex(ByRef XIndex As Integer, ByRef YIndex As Integer, ByRef CUSTOMIndex As Integer, ByVal ItemName As String, ByVal DataIndex As Integer)
        Select Case ItemName
            Case "X1"
                XIndex = DataIndex
            Case "Y1"
                YIndex = DataIndex
            Case "CUSTOM1"
                CUSTOMIndex = DataIndex
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' Writes the X and Y points and the custom names into the point columns of each filled record;
    ''' an index of -1 skips that block.
    ''' </summary>
    Private Function SetSpecialValue(ByVal FileData(,) As String, _
                ByVal ResultData() As CheckResult, ByVal XIndex As Integer, ByVal YIndex As Integer, ByVal CUSTOMIndex As Integer) As String(,)
        Dim ExcelFileData As String(,) = FileData
        Dim YStrCell As String = String.Empty
        For cntData = 0 To ResultData.Length - 1
            If IsNothing(ResultData(cntData)) Then Continue For
            If XIndex <> -1 Then
                For cnt = 0 To 7
                    For cnt3 = 0 To 4
                        If Double.IsNaN(ResultData(cntData).X(cnt, cnt3)) Then    'NaNの場合は空欄
                            ExcelFileData(XIndex + cnt, 2 + (cntData * 6) + cnt3) = String.Empty
                            ' A missing point of a selected item shows "-" in the 25 % and 75 %
                            ' columns when flag 66 (67 for Y) is off, and stays empty otherwise.
                            If ResultData(cntData).SelectionItems(XIndex + cnt) Then  'チェック項目が選択されていればマイナス
                                If Not ResultData(cntData).SelectionItems(66) And _
                                    (cnt3 = 1 Or cnt3 = 3) Then
                                    ExcelFileData(XIndex + cnt, 2 + (cntData * 6) + cnt3) = "-"
                                End If
                            End If
                        Else
                            ExcelFileData(XIndex + cnt, 2 + (cntData * 6) + cnt3) = _host.ExGlobalNumberToPeriodNumber(ResultData(cntData).X(cnt, cnt3).ToString("0.00"))
                        End If
                    Next
                Next
            End If
            If YIndex <> -1 Then
                '要素にTP3が含まれていればYストリングを３ケタとし含まれていないか0なら４ケタとする
                For cnt = 0 To 3
                    For cnt3 = 0 To 4
                        If Double.IsNaN(ResultData(cntData).Y(cnt, cnt3)) Then    'NaNの場合は空欄
                            ExcelFileData(YIndex + cnt, 2 + (cntData * 6) + cnt3) = String.Empty
                            If ResultData(cntData).SelectionItems(YIndex + cnt) Then  'チェック項目が選択されていればマイナス
                                If Not ResultData(cntData).SelectionItems(67) And _
                                           (cnt3 = 1 Or cnt3 = 3) Then
                                    ExcelFileData(YIndex + cnt, 2 + (cntData * 6) + cnt3) = "-"
                                End If
                            End If
                        Else
                            ' Y formats follow GetYDataFormat: items 0 and 2 (with Y3TP 0) three
                            ' decimals, the others four.
                            If cnt = 0 Then
                                YStrCell = "0.000"
                            ElseIf cnt = 1 Or cnt = 3 Then
                                YStrCell = "0.0000"
                            ElseIf ResultData(cntData).Y3TP = 0 Then
                                YStrCell = "0.000"
                            Else
                                YStrCell = "0.0000"                                        'Y3TP()は要素の一部だから
                            End If
                            ExcelFileData(YIndex + cnt, 2 + (cntData * 6) + cnt3) = _host.ExGlobalNumberToPeriodNumber(ResultData(cntData).Y(cnt, cnt3).ToString(YStrCell))
                        End If
                    Next
                Next
            End If
            If CUSTOMIndex <> -1 Then
                For cnt = 0 To 9
                    ' Custom names go into the first point column, where SetCheckResultData reads
                    ' them.
                    ExcelFileData(CUSTOMIndex + cnt, 2 + (cntData * 6)) = CommCustomName(cnt)
                Next
            End If
        Next
        Return ExcelFileData
    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="FileHeader">ファイルヘッダー用データ格納</param>
    ''' <param name="FileDataHedder">データ列</param>
    ''' <param name="FileData">チェック項目の結果</param>
    ''' <param name="SaveFilePath">保存先</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function WriteCheckFile(ByVal FileHeader(,) As String, ByVal FileDataHedder(,) As String, _
                                    ByVal FileData(,) As String, ByVal SaveFilePath As String) As Boolean
        ' Writes the three blocks as CSV lines in order: the first overwrites the file, the others
        ' are appended, all with Encoding.Default and each cell passed through ChangeTxt.
        If IsNothing(FileHeader) Or IsNothing(FileDataHedder) Or IsNothing(FileData) Then Return False
        Try
            Dim tmpString As String = ""                        'ファイル書き込み用文字列格納バッファ
            For cntY = 0 To FileHeader.GetLength(0) - 1
                tmpString = tmpString + ChangeTxt(FileHeader(cntY, 0))
                For cntX = 1 To FileHeader.GetLength(1) - 1
                    tmpString = tmpString & "," & ChangeTxt(FileHeader(cntY, cntX))
                Next
                tmpString = tmpString & vbCrLf
            Next
            My.Computer.FileSystem.WriteAllText(SaveFilePath, tmpString, False, Encoding.Default)       '文字列をファイルに出力
            tmpString = ""
            '日付、名前、業務温度、湿度、TAG情報のヘッダー書き込み
            For cntY = 0 To FileDataHedder.GetLength(0) - 1
                tmpString = tmpString + ChangeTxt(FileDataHedder(cntY, 0))
                For cntX = 1 To FileDataHedder.GetLength(1) - 1
                    tmpString = tmpString & "," & ChangeTxt(FileDataHedder(cntY, cntX))
                Next
                tmpString = tmpString & vbCrLf
            Next
            My.Computer.FileSystem.WriteAllText(SaveFilePath, tmpString, True, Encoding.Default)       '文字列をファイルに出力
            '判定結果の書き込み
            tmpString = ""
            For cntY = 0 To FileData.GetLength(0) - 1 'Ｙ軸
                tmpString = tmpString & ChangeTxt(FileData(cntY, 0))
                For cntX = 1 To FileData.GetLength(1) - 1
                    tmpString = tmpString & "," & ChangeTxt(FileData(cntY, cntX))
                Next
                tmpString = tmpString & vbCrLf
            Next
            My.Computer.FileSystem.WriteAllText(SaveFilePath, tmpString, True, Encoding.Default)       '文字列をファイルに出力
            Return True
        Catch ex As Exception
            ' The error title comes from the list window, or from the history window when no list
            ' is open.
            If IsNothing(_checklistwindow) Then
                MsgBox(My.Resources.MSG_ERR_FILEOUTPUT, MsgBoxStyle.Exclamation, _ShowPastDataWindow.Text)               'テキストファイル保存失敗
            Else
                MsgBox(My.Resources.MSG_ERR_FILEOUTPUT, MsgBoxStyle.Exclamation, _checklistwindow.Text)               'テキストファイル保存失敗
            End If
            Return (False)
        End Try
    End Function

    ''' <summary>
    ''' Quotes a cell that contains a comma, quote, CR LF, half-width or full-width space, doubling
    ''' any quotes; other text is returned as is, and Nothing stays Nothing.
    ''' </summary>
    Private Function ChangeTxt(ByVal W_Str As String) As String

        '文字列を結合する際に、
        '書式設定をする関数
        '（”×××”.”○○○”の形に）

        '引数1：
        '変換したい文字列

        '返り値  ：String型

        '変換文字列定義
        Dim W_Con_Flg As Boolean = True
        '文字列判定
        If W_Con_Flg = (InStr(W_Str, ",") <> 0) _
        OrElse W_Con_Flg = (InStr(W_Str, """") <> 0) _
        OrElse W_Con_Flg = (InStr(W_Str, vbCrLf) <> 0) _
        OrElse W_Con_Flg = (InStr(W_Str, " ") <> 0) _
        OrElse W_Con_Flg = (InStr(W_Str, "　") <> 0) Then
            '半角カンマのいずれかを含む場合、
            '半角のダブルクォーテーションを含む場合、
            '改行コードを含む場合、
            '半角スペースを含む場合、
            '全角スペースを含む場合、
            '全体をダブルクォーテーションで囲って返す
            '文字列中にダブルクォーテーションがあれば、２重にして出力
            If InStr(W_Str, """") <> 0 Then
                ' a"b becomes "a""b" once wrapped.
                W_Str = Replace(W_Str, """", """""")
            End If
            ChangeTxt = """" + W_Str + """"
        Else
            'いずれも含まない場合、そのまま返す
            ChangeTxt = W_Str
        End If
    End Function

#Region "csv Read用データ整形"
    ''' <summary>
    ''' Splits each line at commas outside quotes; a field wrapped in quotes is unwrapped and its
    ''' doubled quotes made single by ChangeFileRowData.
    ''' </summary>
    Private Function ChangeCSV(ByVal CheckFileData() As String) As String()()
        Dim strings() As String
        Dim tmpData(CheckFileData.Length - 1)() As String
        strings = Nothing
        For cntData = 0 To CheckFileData.Length - 1
            Dim ListCout As Integer = CheckFileData(cntData).Length
            Dim i As Integer = 0
            Dim Start As Integer = 0
            Dim isInQuotation As Boolean = False
            Dim result As New ArrayList()
            While (i < ListCout)
                Dim c As Char = CheckFileData(cntData).Chars(i)
                ' Quotes only switch the inside-quotes state, so commas inside quotes stay in the
                ' field.
                If (Not isInQuotation) AndAlso c = "," Then
                    Dim data As String = CheckFileData(cntData).Substring(Start, i - Start)
                    If data.StartsWith("""") AndAlso data.EndsWith("""") Then
                        Dim tmp(0) As String
                        tmp(0) = data.Substring(1, data.Length - 2)
                        data = ChangeFileRowData(tmp)(0)
                    End If
                    result.Add(data)
                    Start = (i + 1)
                ElseIf c = """" Then
                    '"が見つかった場合
                    isInQuotation = Not isInQuotation
                End If
                i = (i + 1)
            End While
            ' The field after the last comma is added as read, without unwrapping.
            result.Add(CheckFileData(cntData).Substring(Start, i - Start))
            tmpData(cntData) = CType(result.ToArray(GetType(String)), String())
        Next
        Return tmpData
    End Function

    ''' <summary>
    ''' Splits at commas outside quotes and removes a field's wrapping quotes; when the text ends
    ''' with a comma an empty last field is added.
    ''' </summary>
    Private Function SplitCSVString(ByVal str As String) As String()
        Dim i As Integer
        Dim ListCout As Integer = str.Length
        Dim Start As Integer = 0
        i = 0
        Dim c As Char = Nothing
        Dim isInQuotation As Boolean = False
        Dim result As New ArrayList()

        While (i < ListCout)
            c = str.Chars(i)
            'ダブルクォーテーションの中かどうか
            If (Not isInQuotation) AndAlso c = ","c Then
                '"の中にない「,」が見つかった場合
                Dim data As String
                data = str.Substring(Start, i - Start)
                If data.StartsWith("""") AndAlso data.EndsWith("""") Then
                    data = data.Substring(1, data.Length - 2)
                End If
                result.Add(data)
                Start = i + 1
            ElseIf c = """"c Then
                '"が見つかった場合
                isInQuotation = Not isInQuotation
            End If
            i = i + 1
        End While
        If c = ","c Then
            result.Add("")
        End If
        Return CType(result.ToArray(GetType(String)), String())
    End Function

    ''' <summary>
    ''' Rebuilds fields from pieces cut at commas: EventFlg marks a quoted field still open, pieces
    ''' are joined with commas until its closing quote, and doubled quotes become single. For one
    ''' piece with an even quote count, a""b gives a"b.
    ''' </summary>
    Private Function ChangeFileRowData(ByVal tmpData() As String) As String()
        Dim FileData(tmpData.Length - 1) As String
        Dim FileDataCount As Integer = 0
        Dim EventFlg As Boolean = False
        Dim QuotationsCount As Integer
        For cnt = 0 To tmpData.Length - 1
            QuotationsCount = 0
            For cntStrings = 1 To tmpData(cnt).Length
                If GetChar(tmpData(cnt), cntStrings) = """" Then
                    QuotationsCount = QuotationsCount + 1
                End If
            Next
            If QuotationsCount = 0 Then                                'ダブルクォーテーションがない場合
                FileData(FileDataCount) = FileData(FileDataCount) + tmpData(cnt)
                If EventFlg = False Then
                    FileDataCount = FileDataCount + 1
                End If
            Else                                            'ダブルクォーテーションがある場合はその文字列をとり出す
                Dim QuocationsString As Integer = 0
                For cntStrings = 1 To tmpData(cnt).Length
                    If GetChar(tmpData(cnt), cntStrings) = """" Then
                        QuocationsString = cntStrings
                    Else
                        Exit For
                    End If
                Next

                If QuotationsCount Mod 2 = 0 Then
                    If QuocationsString Mod 2 = 1 Then
                        FileData(FileDataCount) = FileData(FileDataCount) + Replace(Mid(tmpData(cnt), 2, tmpData(cnt).Length - 2), """""", """")
                    Else
                        If EventFlg = True Then
                            FileData(FileDataCount) = FileData(FileDataCount) + ","
                        End If
                        FileData(FileDataCount) = FileData(FileDataCount) + Replace(tmpData(cnt), """""", """")
                    End If
                    If EventFlg = False Then
                        FileDataCount = FileDataCount + 1
                    End If
                Else
                    If tmpData(cnt).Length = 1 Then
                        If EventFlg = True Then
                            EventFlg = False
                            FileData(FileDataCount) = FileData(FileDataCount) + ","
                            FileDataCount = FileDataCount + 1
                        Else
                            EventFlg = True
                        End If
                    ElseIf QuocationsString Mod 2 = 1 Then
                        EventFlg = True
                        FileData(FileDataCount) = FileData(FileDataCount) + Replace(tmpData(cnt).Substring(1), """""", """")
                    Else
                        EventFlg = False
                        FileData(FileDataCount) = FileData(FileDataCount) + "," + Replace(Left(tmpData(cnt), tmpData(cnt).Length - 1), """""", """")
                        FileDataCount = FileDataCount + 1
                    End If
                End If
            End If
        Next
        ReDim Preserve FileData(FileDataCount - 1)
        Return FileData
    End Function

#End Region

#End Region

#Region "その他メソッド"
    ''' <summary>
    ''' Returns the first row whose GroupID is GRP_Y, or -1. The scan reads the HeadDataSetting
    ''' field and uses the argument only for its length.
    ''' </summary>
    Public Function GetHeadYIndex(ByVal HeadSetting() As ShowHeadDataSetting) As Integer
        For cnt = 0 To HeadSetting.Length - 1
            If HeadDataSetting(cnt).GroupID.Equals("GRP_Y") = True Then
                Return cnt
            End If
        Next
        Return -1
    End Function
#End Region

#Region "IYSSAdd実装"
    ''' <summary>
    ''' The add-in's description is the assembly's title attribute.
    ''' </summary>
    Public ReadOnly Property Description() As String Implements YSSAddin.ILANNOMEX.Description
        Get
            Dim Attribute As System.Reflection.AssemblyTitleAttribute = System.Attribute.GetCustomAttribute( _
                        System.Reflection.Assembly.GetExecutingAssembly(), _
                        GetType(System.Reflection.AssemblyTitleAttribute))
            Return Attribute.Title
        End Get
    End Property

    Public Property Host() As YSSAddin.IYSS_Host Implements YSSAddin.ILANNOMEX.Host
        Get
            Return _host
        End Get
        Set(ByVal value As IYSS_Host)
            _host = value
        End Set
    End Property

    ''' <summary>
    ''' The name is the file name of this assembly's main module.
    ''' </summary>
    Public ReadOnly Property Name() As String Implements YSSAddin.ILANNOMEX.Name
        Get
            Dim assembly As System.Reflection.Assembly = _
                System.Reflection.Assembly.GetExecutingAssembly()
            Return assembly.ManifestModule.Name
        End Get
    End Property

    ''' <summary>
    ''' Also written into saved files as the first header value.
    ''' </summary>
    Public ReadOnly Property Version() As String Implements YSSAddin.ILANNOMEX.Version
        Get
            Dim assembly As System.Reflection.Assembly = _
                System.Reflection.Assembly.GetExecutingAssembly()
            Dim ver As System.Version = assembly.GetName().Version()
            Return ver.ToString
        End Get
    End Property

    Public ReadOnly Property IsRun() As Boolean Implements YSSAddin.ILANNOMEX.IsRun
        Get
            Return _isRun
        End Get
    End Property

    ''' <summary>
    ''' Area chosen in the data area dialog, read by ShowDataAreaSelect once the dialog closes; -1
    ''' means none.
    ''' </summary>
    Public Property GetDataAreaNo() As Integer
        Get
            Return _DataAreaNo
        End Get
        Set(ByVal value As Integer)
            _DataAreaNo = value
        End Set
    End Property
    ''' <summary>
    ''' Area numbers chosen for an upload, returned by ShowDataAreaSelect as they are.
    ''' </summary>
    Public Property GetUpLoadAreaNo() As Byte()
        Get
            Return _UpLoadAreaNo
        End Get
        Set(ByVal value As Byte())
            _UpLoadAreaNo = value
        End Set
    End Property

    ''' <summary>
    '''Indexで判定結果を返す
    ''' </summary>
    Default Public ReadOnly Property GetResultValue(ByVal ResultNo As Integer) As Integer
        Get
            ' ResultNo is a result index (visible rows only), not a support row.
            Return CheckData.Results(ResultNo)
        End Get
    End Property

    ''' <summary>
    ''' Header bytes for erase images.
    ''' </summary>
    Public WriteOnly Property SetCommonData() As Byte() Implements YSSAddin.ILANNOMEX.SetCommonData
        Set(ByVal value As Byte())
            CommonData = value
        End Set
    End Property

    ''' <summary>
    ''' The setter stores the lower bound that Check_CheckDate compares the check date with.
    ''' </summary>
    Property SetCheckNewDate() As Date Implements YSSAddin.ILANNOMEX.SetCheckNewDate
        Get

        End Get
        Set(value As Date)
            _NewCheckDate = value
        End Set
    End Property

    Public Sub Copy() Implements YSSAddin.ILANNOMEX.Copy

    End Sub

    Public Sub Cut() Implements YSSAddin.ILANNOMEX.Cut

    End Sub

    Public Sub Paste() Implements YSSAddin.ILANNOMEX.Paste

    End Sub

    Public Sub Redo() Implements YSSAddin.ILANNOMEX.Redo

    End Sub

    Public Sub Run() Implements YSSAddin.ILANNOMEX.Run

    End Sub

    Public Sub Undo() Implements YSSAddin.ILANNOMEX.Undo

    End Sub

    ''' <summary>
    ''' Ignored while the support window is open; otherwise closing the list (or else the history)
    ''' window runs CheckWindow_FormClosing, which brings the support window back.
    ''' </summary>
    Public Sub NewToolStripButton_Click() Implements YSSAddin.ILANNOMEX.NewToolStripButton_Click
        If IsNothing(_selectcheckwindow) = False Then
            Return
        End If
        If IsNothing(_checklistwindow) = False Then
            _checklistwindow.Close()
        ElseIf IsNothing(_ShowPastDataWindow) = False Then
            _ShowPastDataWindow.Close()
        End If
    End Sub

    Public Sub SaveToolButton_Click(Sender As Object, e As System.EventArgs) Implements YSSAddin.ILANNOMEX.SaveToolButton_Click
        SaveToolStripMenuItem_Click(Sender, e)
    End Sub

    Public Sub PrintToolButton_Click(Sender As Object, e As System.EventArgs) Implements YSSAddin.ILANNOMEX.PrintToolButton_Click
        PrintToolStripMenuItem_Click(Sender, e)
    End Sub

    ''' <summary>
    ''' The closing handler is removed so this close runs no menu action. FormClosed still clears
    ''' the field, and CheckFileOpenToolStripMenuItem_Click then builds a fresh support window and
    ''' closes it with the file open choice.
    ''' </summary>
    Public Sub OpenToolStripButton_Click(Sender As Object, e As System.EventArgs) Implements YSSAddin.ILANNOMEX.OpenToolStripButton_Click
        If IsNothing(_selectcheckwindow) = False Then
            RemoveHandler _selectcheckwindow.FormClosing, AddressOf SelectCheckWindow_FormClosing
            _selectcheckwindow.Close()
        End If
        CheckFileOpenToolStripMenuItem_Click(Sender, e)
    End Sub
#End Region

#Region "メニュー"
    ''' <summary>
    ''' Ends check support only after the save questions; AppEnd is passed to the host.
    ''' </summary>
    Public Sub CheckSupport_Close(ByVal AppEnd As Boolean)
        If CheckFormCheckClosing() = False Then
            Return
        End If
        RaiseEvent CheckEnd(AppEnd)
    End Sub

    Private Sub SettingToolStripMenuItem_DropDownOpening(sender As Object, e As EventArgs)
        ' The tick follows the host's current log setting each time the menu opens.
        _selectcheckwindow.CommLogToolStripMenuItem.Checked = _host.CommLogChecked
    End Sub

    Private Sub CommLogToolStripMenuItem_Click(sender As Object, e As EventArgs)
        RaiseEvent CommLog_Setting(sender, e)
    End Sub

    ''' <summary>
    ''' The list window's View menu is usable only while the item window exists, and the host's
    ''' window menu only while the guide window is open.
    ''' </summary>
    Private Sub CheckListWindow_Shown(sender As Object, e As EventArgs)
        If IsNothing(_selectitemwindow) Then
            _checklistwindow.ViewMenu.Enabled = False
        Else
            _checklistwindow.ViewMenu.Enabled = True
        End If
        If IsNothing(_checkguidewindow) Then
            RaiseEvent ChangeWindowMenu_Enabled(False)
        Else
            RaiseEvent ChangeWindowMenu_Enabled(True)
        End If
    End Sub

    Private Sub ViewMenu_DropDownOpening_GuideWindow(sender As Object, e As EventArgs)
        ' The tick shows whether the host currently shows the item window.
        _checkguidewindow.CheckSelectWindowToolStripMenuItem.Checked = _
                                        _host.VisibleWindow(IYSS_Host.TypeSubWindow.SelectItemWindow)
    End Sub

    Private Sub ViewMenu_DropDownOpening_ListWindow(sender As Object, e As EventArgs)
        _checklistwindow.CheckSelectWindowToolStripMenuItem.Checked = _
                                        _host.VisibleWindow(IYSS_Host.TypeSubWindow.SelectItemWindow)
    End Sub

    Private Sub CheckSelectWindowToolStripMenuItem_Click(sender As Object, e As EventArgs)
        ' sender is read late-bound: the clicked item's Checked decides whether the host shows the
        ' item window.
        _host.VisibleWindow(IYSS_Host.TypeSubWindow.SelectItemWindow) = sender.Checked
    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(_checklistwindow) = False Then
            ' As in CheckDataWindow_FormClosing, moving focus commits a cell still in edit before
            ' CheckData is checked.
            _checklistwindow.DataGridView2.Focus()
            If _checklistwindow.OpenType = CheckListOpenType.CheckStart Then
                ' Saving a CheckStart list needs the author and a date; a default date counts as
                ' missing.
                If String.IsNullOrEmpty(CheckData.Author) = True Or CheckData.Date = #12:00:00 AM# Then
                    MsgBox(My.Resources.Msg_CheckManCheckDate, MsgBoxStyle.Information, _checklistwindow.Text)
                    Return
                End If
                If Check_CheckDate() = False Then
                    Dim MsgText As String = My.Resources.Msg_Check_CheckDate
                    MsgText = Replace(MsgText, "@CRLF@", vbCrLf)
                    If MsgBox(MsgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _checklistwindow.Text) = MsgBoxResult.Yes Then
                        Return
                    End If
                End If
                ' True saves in place when a file name is known and asks for one otherwise.
                If SaveCheakData(True) Then
                    _checklistwindow.Modified = False
                End If
            Else
                If SaveCheakData(True) Then
                    _checklistwindow.Modified = False
                End If
            End If
        ElseIf IsNothing(_ShowPastDataWindow) = False Then
            SavePastData(True)
        End If
    End Sub

    ''' <summary>
    ''' Same checks as SaveToolStripMenuItem_Click, but SaveCheakData(False) always asks for the
    ''' path.
    ''' </summary>
    Private Sub SaveAsToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If IsNothing(_checklistwindow) = False Then
            _checklistwindow.DataGridView2.Focus()
            If _checklistwindow.OpenType = CheckListOpenType.CheckStart Then
                If String.IsNullOrEmpty(CheckData.Author) = True Or CheckData.Date = #12:00:00 AM# Then
                    MsgBox(My.Resources.Msg_CheckManCheckDate, MsgBoxStyle.Information, _checklistwindow.Text)
                    Return
                End If
                If Check_CheckDate() = False Then
                    Dim MsgText As String = My.Resources.Msg_Check_CheckDate
                    MsgText = Replace(MsgText, "@CRLF@", vbCrLf)
                    If MsgBox(MsgText, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, _checklistwindow.Text) = MsgBoxResult.Yes Then
                        Return
                    End If
                End If
                If SaveCheakData(False) Then
                    _checklistwindow.Modified = False
                End If
            Else
                If SaveCheakData(False) Then
                    _checklistwindow.Modified = False
                End If
            End If
        ElseIf IsNothing(_ShowPastDataWindow) = False Then
            SavePastData(False)
        End If
    End Sub

    ''' <summary>
    ''' Sends CheckData to the device through the host's communication form. With the guide and list
    ''' open the record is checked first, and unsaved changes stop the download with two messages.
    ''' </summary>
    Public Sub DownloadCheckDataToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If IsNothing(_checklistwindow) = False Then
            _checklistwindow.DataGridView2.Focus()
        End If
        If IsNothing(_checkguidewindow) = False And IsNothing(_checklistwindow) = False Then
            If CheckResultData_Check() = False Then
                Return
            End If
        End If
        If IsNothing(_checklistwindow) = False Then
            If _checklistwindow.Modified = True Then
                MsgBox(My.Resources.Msg_DownLoadCheckErr, MsgBoxStyle.Exclamation, _checklistwindow.Text)
                MsgBox(My.Resources.Msg_DownLoadStop, MsgBoxStyle.Information, _checklistwindow.Text)
                Return
            End If
        End If
        Host.ShowCommunicationForm(IYSS_Host.CommunicationFormOopenType.Check_Download, "")
    End Sub

    ''' <summary>
    ''' After the save questions, makes sure the support window is open with the start choice
    ''' selected, then opens the host's erase form.
    ''' </summary>
    Public Sub EraseCheckDataToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If CheckFormCheckClosing() = False Then
            Return
        End If
        If IsNothing(_selectcheckwindow) Then
            ShowCheckSupportWindow()
        End If
        Dim EraseCheckSupport As SelectCheckWindow = _selectcheckwindow
        EraseCheckSupport.RBtnCheckStart.Focus()
        EraseCheckSupport.RBtnCheckStart.Checked = True
        ' The Tag of the selected radio button becomes RadioSelect, which
        ' SelectCheckWindow_FormClosing reads when the window next closes.
        EraseCheckSupport.RadioSelect = EraseCheckSupport.RBtnCheckStart.Tag
        EraseCheckSupport = Nothing
        Host.ShowCommunicationForm(IYSS_Host.CommunicationFormOopenType.Check_Erase, "")
    End Sub

    ''' <summary>
    ''' Opening a file is done by selecting the file choice and closing the support window, so
    ''' SelectCheckWindow_FormClosing performs it; if it cancels, the support window stays open.
    ''' </summary>
    Public Sub CheckFileOpenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If CheckFormCheckClosing() = False Then
            Return
        End If
        If IsNothing(_selectcheckwindow) Then
            ShowCheckSupportWindow()
        End If
        Dim CheckFileOpen As SelectCheckWindow = _selectcheckwindow
        CheckFileOpen.RBtnCheckFileOpen.Focus()
        CheckFileOpen.RBtnCheckFileOpen.Checked = True
        CheckFileOpen.RadioSelect = CheckFileOpen.RBtnCheckFileOpen.Tag
        CheckFileOpen.Close()
        CheckFileOpen = Nothing
    End Sub

    ''' <summary>
    ''' The same pattern as CheckFileOpenToolStripMenuItem_Click, with the history file choice.
    ''' </summary>
    Public Sub CheckHistoryFileOpenToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If CheckFormCheckClosing() = False Then
            Return
        End If
        If IsNothing(_selectcheckwindow) Then
            ShowCheckSupportWindow()
        End If

        Dim CheckHistoryFileOpen As SelectCheckWindow = _selectcheckwindow
        CheckHistoryFileOpen.RBtnCheckHistoryFileOpen.Focus()
        CheckHistoryFileOpen.RBtnCheckHistoryFileOpen.Checked = True
        CheckHistoryFileOpen.RadioSelect = CheckHistoryFileOpen.RBtnCheckHistoryFileOpen.Tag
        CheckHistoryFileOpen.Close()
        CheckHistoryFileOpen = Nothing
    End Sub

    ''' <summary>
    ''' Offers to save unsaved history and closes its window, then closes the support window with
    ''' the start choice so that SelectCheckWindow_FormClosing starts a check. The list window is
    ''' not checked here.
    ''' </summary>
    Private Sub CheckStartToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If IsNothing(_ShowPastDataWindow) = False Then
            Dim msg As MsgBoxResult
            If String.IsNullOrEmpty(_ShowPastDataWindow.PastFileName) Then
                msg = MsgBox(My.Resources.MSG_SAVE_PASTDATA, MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, _ShowPastDataWindow.Text)
                If MsgBoxResult.Yes = msg Then
                    If SavePastData() = False Then
                        Return
                    End If
                Else
                    If msg = MsgBoxResult.Cancel Then
                        Return
                    End If
                End If
            End If
            RemoveHandler _ShowPastDataWindow.FormClosing, AddressOf CheckWindow_FormClosing
            _ShowPastDataWindow.Close()
        End If

        If IsNothing(_selectcheckwindow) Then
            ShowCheckSupportWindow()
        End If
        Dim CheckStart As SelectCheckWindow = _selectcheckwindow
        CheckStart.RBtnCheckStart.Focus()
        CheckStart.RBtnCheckStart.Checked = True
        CheckStart.RadioSelect = CheckStart.RBtnCheckStart.Tag
        CheckStart.Close()
        CheckStart = Nothing
    End Sub

    ''' <summary>
    ''' Loads headings with the fixed rows, runs the save questions, then closes the support window
    ''' with the upload choice.
    ''' </summary>
    Private Sub UploadCheckHistoryDataToolStripMenuItem_Click(sender As Object, e As EventArgs)
        GetCheckSupportData(True)
        If CheckFormCheckClosing() = False Then
            Return
        End If
        If IsNothing(_selectcheckwindow) Then
            ShowCheckSupportWindow()
        End If
        Dim UploadCheckHistory As SelectCheckWindow = _selectcheckwindow
        UploadCheckHistory.RBtnCheckHistoryUpload.Focus()
        UploadCheckHistory.RBtnCheckHistoryUpload.Checked = True
        UploadCheckHistory.RadioSelect = UploadCheckHistory.RBtnCheckHistoryUpload.Tag
        UploadCheckHistory.Close()
        UploadCheckHistory = Nothing
    End Sub

    ''' <summary>
    ''' After the save questions the support window comes back (or is brought forward).
    ''' </summary>
    Private Sub CloseToolStripMenuItem_Click(sender As Object, e As EventArgs)
        If CheckFormCheckClosing() = False Then
            Return
        End If
        ShowCheckSupportWindow()
    End Sub

    ''' <summary>
    ''' True tells the host through CheckEnd that the application is ending.
    ''' </summary>
    Private Sub ExitCheckToolStripMenuItem_Click(sender As Object, e As EventArgs)
        CheckSupport_Close(True)
    End Sub
#End Region

#Region "項目ガイドからの呼び出し"
    ''' <summary>
    ''' Tells the item window which item is being checked (marked -1) or what result it got. CheckNo
    ''' first moves back to the visible row, because hidden rows have no line there.
    ''' </summary>
    Private Sub SetCheckResult_CheckItemWindow(CheckNo As Integer, CheckNowFlg As Boolean)
        If CheckNowFlg = True Then
            GetCheckNoToResultNo(CheckNo, 0, True)
            _selectitemwindow.SetCheckComp(-1) = CheckNo
        Else
            Dim TmpNot As Integer
            Dim ResultNo As Integer
            ResultNo = GetCheckNoToResultNo(CheckNo, TmpNot, True)
            ' The result is looked up for the visible row that GetCheckNoToResultNo found.
            _selectitemwindow.SetCheckComp(CheckData.Results(ResultNo)) = CheckNo
        End If
    End Sub

    ''' <summary>
    ''' One character per flag, "1" for selected: {True, False, True} gives "101".
    ''' </summary>
    Private Function ChengeSelectionItemsToString(ByVal SelectionItems() As Boolean) As String
        Dim tmpString As String = String.Empty
        For cnt = 0 To SelectionItems.Length - 1
            If SelectionItems(cnt) Then
                tmpString = tmpString & "1"
            Else
                tmpString = tmpString & "0"
            End If
        Next
        Return tmpString
    End Function

    ''' <summary>
    ''' Always returns 69 flags: a shorter string leaves the rest False, a longer one runs past the
    ''' array and throws.
    ''' </summary>
    Private Function ChengeStringToSelectionItems(ByVal LastSelectItems As String) As Boolean()
        Dim tmpSelectedItems(System.Enum.GetNames(GetType(FileItem)).Length - 1 + 3) As Boolean
        For cnt = 0 To LastSelectItems.Length - 1
            If LastSelectItems(cnt) = "1"c Then
                tmpSelectedItems(cnt) = True
            Else
                tmpSelectedItems(cnt) = False
            End If
        Next
        Return tmpSelectedItems
    End Function

    ''' <summary>
    ''' Rounds halves away from zero: 1.25 to one digit gives 1.3.
    ''' </summary>
    Public Function ToHalfAdjust(ByVal dValue As Double, ByVal iDigits As Integer) _
                                                       As Double
        Return Math.Round(dValue, iDigits, MidpointRounding.AwayFromZero)
    End Function

    ''' <summary>
    ''' Looks up the host's parameter number by key name, then the name of selectIndex in it; the
    ''' result is empty when the host leaves Data unset.
    ''' </summary>
    Public Function GetParameterSelectData(ByVal ParamName As String, ByVal selectIndex As Integer) As String
        Dim Data As String = String.Empty
        Dim paramNo As Integer = 0
        _host.GetParameterNoByKeyname(ParamName, paramNo, "")
        _host.GetSelectionName(paramNo, selectIndex, Data, "")
        Return Data
    End Function

    ''' <summary>
    ''' HMAN values 1 and 3 add "/NHM" to the model text; any other adds nothing.
    ''' </summary>
    Public Function GetStrHMN(ByVal HMNValue As Integer) As String
        Dim HMNStr As String = String.Empty

        If HMNValue = 1 Or HMNValue = 3 Then
            HMNStr = "/NHM"
        End If
        Return HMNStr
    End Function

    ''' <summary>
    ''' 型番から/NHMを除く
    ''' </summary>
    ''' <param name="model"></param>
    ''' <returns></returns>
    Public Function ConvertModel_NHM(ByVal model As String) As String
        Dim bNHM As Boolean = False
        Dim RetModel As String = model
        If String.IsNullOrEmpty(model) Then Return RetModel
        ' Names shorter than eight characters are returned unchanged.
        If model.Length < 8 Then Return RetModel
        ' /NHM is removed when the eighth character is "2" or the name starts with YS1310 or
        ' YS1350.
        If model.Substring(7, 1) = "2" Then
            bNHM = True
        Else
            If model.StartsWith("YS1310") Then
                bNHM = True
            End If
            If model.StartsWith("YS1350") Then
                bNHM = True
            End If

        End If
        If bNHM Then
            RetModel = model.Replace("/NHM", String.Empty)
        End If
        Return RetModel
    End Function
#End Region

#Region "印刷"
    'Preview
    Private ppd As PrintPreviewDialog
    ''' <summary>
    ''' Print dialog of the last print; disposed at the end of each print.
    ''' </summary>
    Private PDialog As PrintDialog
    ''' <summary>
    ''' Margin bounds of the page being printed, set in Check_PrintPage.
    ''' </summary>
    Private X As Integer, Y As Integer, _Width As Integer, _Hight As Integer
    ''' <summary>
    ''' The four data area bounds are set by WriteHeaderFooter on every page and used by
    ''' Print_CheckData.
    ''' </summary>
    Private intX_DataAreaStart As Integer
    Private intX_DataAreaEnd As Integer
    Private intY_DataAreaStart As Integer
    Private intY_DataAreaEnd As Integer
    Private intX_Div6 As Integer = 0
    Private intX_ParaDiv As Integer
    Private Font_Header As Font                                      'ヘッダー部
    Private Font_DataArea As Font                                    'データ領域
    Private Font_Footer As Font                                      'フッダー部
    ''' <summary>
    ''' Heading row to continue from on the next page; 0 means a record starts with its header
    ''' lines.
    ''' </summary>
    Private intWritedCnt As Integer = 0
    Private blnLoopflg As Boolean = False                            'ループ抜けフラッグ
    Private blnFirstLoopFlg As Boolean = True
    Private strFileName As String                                    'ファイル名
    ''' <summary>
    ''' Page number, counted up by WriteHeaderFooter.
    ''' </summary>
    Private CurrentPage As Integer = 1                                 '印刷しているページ番号
    Private Print_Date As String                                     '印刷日時
    Private FontName As String
    ''' <summary>
    ''' Index into pastData of the record being printed; moves on when a record is finished.
    ''' </summary>
    Private Count As Integer = 0
    ' ヘッダー部分
    Private Const HEADER_FONT_SIZE As Integer = 8

    ' データ領域
    Private Const DATA_AREA_FONT_SIZE As Integer = 10

    ' フッター
    Private Const FOOTER_FONT_SIZE As Integer = 5

    ' ページ番号
    Private Const PAGE = "Page"

    Private blnPageTopFlg As Boolean

    ''' <summary>
    ''' Fixed offsets in page units used for layout and margins.
    ''' </summary>
    Private Const Cyousei_5 As Integer = 5
    Private Const Cyousei_10 As Integer = 10
    Private Const Cyousei_20 As Integer = 20
    Private Const Cyousei_40 As Integer = 40
    Private Const Cyousei_50 As Integer = 50
    Private Const Cyousei_60 As Integer = 60
    Private Const Cyousei_80 As Integer = 80

    Private intWritedGCnt As Integer = 0
    Private intWritedDcnt As Integer = 0
    Private intWritedParaCnt As Integer = 0
    Private VisibleWriteCnt As Integer = 0        '実際に書き込んだデータ数
    Private intWritedHukusuCnt As Integer = 0
    Private _ToolName As String                       'ver

    '#分類タイトル
    Private Const OFF = "OFF"

    Private Const KORON = " : "

    '初回印刷ページフラグ
    Private intFirstPrintPageFlg As Integer

    ''' <summary>
    ''' Each preview builds a new dialog and document; the old dialog is closed and disposed first.
    ''' </summary>
    Private Sub PrintPreview_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If IsNothing(_checklistwindow) = False Then
            _checklistwindow.DataGridView2.Focus()
        End If
        Try
            Dim PrintSet As PrintDocument = Nothing
            If IsNothing(ppd) Then
                ppd = New PrintPreviewDialog()
            Else
                ppd.Close()
                ppd.Dispose()
                ppd = Nothing
                ppd = New PrintPreviewDialog()
            End If
            ppd.Text = My.Resources.PrintPreview
            ' PrintSettings resets the page state, so the preview starts at page 1 of the first
            ' record.
            PrintSettings(e, PrintSet)
            ppd.Document = PrintSet
            ppd.Owner = _host

            ppd.StartPosition = FormStartPosition.CenterScreen
            ppd.ShowDialog()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary> 
    ''' 文字列の長さを返す（ドットにする）
    ''' </summary> 
    ''' <param name="strArg">印刷したい文字列</param> 
    ''' <param name="e"></param> 
    ''' <returns>ドット単位の長さ</returns> 
    Private Function GetStrWidth(ByVal strArg As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Single

        ' Width in pixels of the text in the data font.
        Dim sz As Size = TextRenderer.MeasureText(e.Graphics, strArg, Font_DataArea)
        Dim fWidth As Single = sz.Width

        Return fWidth

    End Function
    ''' <summary> 
    ''' 文字列の長さを返す（ドットにする）
    ''' </summary> 
    ''' <param name="strArg">印刷したい文字列</param> 
    ''' <param name="e"></param> 
    ''' <returns>ドット単位の長さ</returns> 
    Private Function GetStrWidth(ByVal strArg As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal WriteFont As Font) As Single

        Dim sz As Size = TextRenderer.MeasureText(e.Graphics, strArg, WriteFont)
        Dim fWidth As Single = sz.Width
        Return fWidth
    End Function
    'Printer
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Moves focus so a cell still in edit reaches CheckData before printing.
        If IsNothing(_checklistwindow) = False Then
            _checklistwindow.DataGridView2.Focus()
        End If
        Dim PrintSet As PrintDocument = Nothing
        Try
            PrintSettings(e, PrintSet)
            'プリントダイアログクラスのオブジェクト生成
            PDialog = New PrintDialog()
            PDialog.Document = PrintSet
            '実機印刷のみに限定する
            PDialog.AllowPrintToFile = False
            '印刷ダイアログを表示し、「印刷」ボタンが押されたか判断
            If (PDialog.ShowDialog() = Windows.Forms.DialogResult.OK) Then
                PrintSet.Print()

            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        PDialog.Dispose()
        PrintSet.Dispose()
    End Sub

    Private Sub PrintSettings(ByVal e As EventArgs, ByRef pd As PrintDocument)
        ' One PrintDocument per print, drawn page by page through Check_PrintPage.
        pd = New PrintDocument()
        AddHandler pd.PrintPage, AddressOf Check_PrintPage

        Read_Data()

        Init_Print(e)
        ' Only a bottom margin of 40 is set; the others are 0.
        pd.DefaultPageSettings.Margins = New Drawing.Printing.Margins(0, 0, 0, Cyousei_40)


    End Sub

    Private Sub Read_Data()
        Dim tmpname As String
        ' The history file's name is used while the history window is open, the check file's
        ' otherwise.
        If IsNothing(_ShowPastDataWindow) = True Then
            tmpname = IO.Path.GetFileName(CheckFileName)
        Else
            tmpname = IO.Path.GetFileName(PastFileName)
        End If
        If String.IsNullOrEmpty(tmpname) = False Then
            strFileName = tmpname
        Else
            strFileName = ""
        End If
        ' Footer tool text: for version 1.2.3 it ends in R1.02.03, the minor and build numbers
        ' padded to two digits.
        _ToolName = " " + My.Application.Info.Title + " R" + _
            My.Application.Info.Version.Major.ToString + "." + _
            My.Application.Info.Version.Minor.ToString.PadLeft(2, "0"c) + "." + _
            My.Application.Info.Version.Build.ToString.PadLeft(2, "0"c)

    End Sub

    Private Sub Init_Print(ByVal e As EventArgs)
        ' Resets every counter of the page loop, so each print starts from the first record and
        ' row.
        intWritedCnt = 0
        If strFileName = "" Then
            strFileName = "New File"
        End If
        '変数初期設定
        If IsNothing(_checklistwindow) = False Then
            ' Fonts follow the open window's font name at 8, 10 and 5 points; without a list
            ' window the history window must be open.
            Font_Header = New Font(_checklistwindow.Font.Name, 8, FontStyle.Bold)
            Font_DataArea = New Font(_checklistwindow.Font.Name, 10, FontStyle.Regular)
            Font_Footer = New Font(_checklistwindow.Font.Name, 5, FontStyle.Regular)
        Else
            Font_Header = New Font(_ShowPastDataWindow.Font.Name, 8, FontStyle.Bold)
            Font_DataArea = New Font(_ShowPastDataWindow.Font.Name, 10, FontStyle.Regular)
            Font_Footer = New Font(_ShowPastDataWindow.Font.Name, 5, FontStyle.Regular)
        End If
        blnPageTopFlg = True
        'ページフラグをセット
        CurrentPage = 0
        blnFirstLoopFlg = True

        'PrintPreview用繰り返しカウント
        Count = 0

        'カスタマイズ項目に交互に出力していく為変数を追加
        intWritedHukusuCnt = 0
    End Sub

    Private Sub Check_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The print time is taken again on each page.
        Print_Date = Format(Now, "yyyy/MM/dd  HH:mm:ss")
        X = e.MarginBounds.X
        Y = e.MarginBounds.Y
        _Width = e.MarginBounds.Width
        _Hight = e.MarginBounds.Height
        ' Without a history window the current record is printed; otherwise pastData(Count), which
        ' Print_CheckData advances.
        If IsNothing(_ShowPastDataWindow) = True Then
            WriteHeaderFooter(e, CheckData)
            Print_CheckData(e, CheckData)
        Else
            WriteHeaderFooter(e, pastData(Count))
            Print_CheckData(e, pastData(Count))
        End If
    End Sub

    Private Function GetXData_FromPoint(XPoint As Integer, YPoint As Integer, PrintCheckData As CheckResult) As String
        ' Point text for printing: a number with two decimals, "-" for an unselected item, "-" for
        ' the 25 % and 75 % points while flag 66 is off, otherwise Double.NaN's text.
        Dim Xstring As String = String.Empty
        If Double.IsNaN(PrintCheckData.X(XPoint, YPoint)) = True Then
            If PrintCheckData.SelectionItems(XStartNo + XPoint) = False Then
                Xstring = "-"
            Else
                If PrintCheckData.SelectionItems(66) = True Then
                    Xstring = Double.NaN.ToString()
                ElseIf YPoint = 1 Or YPoint = 3 Then
                    Xstring = "-"
                Else
                    Xstring = Double.NaN.ToString()
                End If
            End If
        Else
            Xstring = PrintCheckData.X(XPoint, YPoint).ToString("0.00")
        End If
        Return Xstring
    End Function

    Private Function GetYData_FromPoint(Xpoint As Integer, Ypoint As Integer, PrintCheckData As CheckResult) As String
        Dim YString As String = String.Empty
        Dim tmpcount As Integer = 0
        ' Counts visible rows up to YStartNo; minus one gives the result index of the first Y
        ' item.
        For cnt = 0 To YStartNo
            If CheckItem(cnt).VisibleItem = True Then
                tmpcount = tmpcount + 1
            End If
        Next
        tmpcount = tmpcount - 1
        If Double.IsNaN(PrintCheckData.Y(Xpoint, Ypoint)) = True Then
            If PrintCheckData.SelectionItems(tmpcount + Xpoint) = False Then
                YString = "-"
            Else
                If PrintCheckData.SelectionItems(67) = True Then
                    YString = Double.NaN.ToString()
                ElseIf Ypoint = 1 Or Ypoint = 3 Then
                    YString = "-"
                Else
                    YString = Double.NaN.ToString()
                End If
            End If
        Else
            ' Y values use GetYDataFormat for item Xpoint.
            YString = PrintCheckData.Y(Xpoint, Ypoint).ToString(GetYDataFormat(Xpoint * 2, PrintCheckData.Y3TP))
        End If
        Return YString
    End Function

    ''' <summary>
    ''' 
    ''' </summary>
    ''' <param name="strLongString">印刷するストリング</param>
    ''' <param name="intMaxWidth">幅限界データ</param>
    ''' <param name="strRowData">印刷するストリング</param>
    ''' <param name="e">印刷モード</param>
    Private Sub Fit_Width(ByVal strLongString As String, ByVal intMAXWidth As Integer, _
                ByRef strRowData() As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim Ccount As Integer
        Dim num As Integer = 0
        Dim strCell As String
        Dim intCellWidth As Integer
        Dim intStringLength As Integer
        Dim tmpstring As String = ""
        Dim tmpstrings() As String
        Dim tmpWidth As Size
        ' Splits the text at line feeds, keeping lines that fit whole and breaking longer ones
        ' character by character; the pieces are appended to strRowData.
        tmpstrings = Split(strLongString, vbLf)
        For cntStrings = 0 To UBound(tmpstrings)
            Ccount = 0
            intCellWidth = GetStrWidth(tmpstrings(cntStrings), e)
            ' Only lines wider than 90 % of the allowed width are broken.
            If intCellWidth > intMAXWidth * 0.9 Then
                Do
                    If Ccount > tmpstrings(cntStrings).Length - 1 Then
                        ReDim Preserve strRowData(num)
                        strRowData(num) = tmpstring
                        tmpstring = ""
                        num = num + 1
                        Exit Do
                    End If
                    strCell = tmpstring & tmpstrings(cntStrings)(Ccount)
                    tmpWidth = TextRenderer.MeasureText(strCell, Font_DataArea)
                    intStringLength = tmpWidth.Width
                    ' A new piece starts when one more character would pass 90 % of the width.
                    If (intStringLength > intMAXWidth * 0.9) Then
                        ReDim Preserve strRowData(num)
                        strRowData(num) = tmpstring
                        tmpstring = ""
                        num += 1
                    End If
                    tmpstring = tmpstring + tmpstrings(cntStrings)(Ccount)
                    Ccount = Ccount + 1
                Loop
            Else
                ReDim Preserve strRowData(num)
                strRowData(num) = tmpstrings(cntStrings)
                num = num + 1
            End If

        Next
    End Sub

    ''' <summary>
    ''' Prints the body of one check record in the data area set by WriteHeaderFooter: on the
    ''' record's first page the date, author, temperature, humidity, tags, operation time and memo,
    ''' then one line per heading row (group, item, result and the five points of X and Y rows).
    ''' Rows that do not fit go on the next page from intWritedCnt. With the past data window open
    ''' the next record (Count) follows on new pages.
    ''' </summary>
    Private Sub Print_CheckData(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal PrintCheckData As CheckResult)
        Dim LinePen As New Pen(Color.Black, 1)
        ' Line height is the data font's height plus 5.
        Dim LineH As Integer = Font_DataArea.Height + Cyousei_5
        Dim intY As Integer = intY_DataAreaStart
        ' Right half of the header lines, three sixths in: 140 + 93 * 3 = 419 with the numbers in
        ' WriteHeaderFooter.
        Dim intXRight As Integer = intX_DataAreaStart + intX_Div6 * 3
        ' Result and the five points share the four sixths right of group and item.
        intX_ParaDiv = (intX_DataAreaEnd - intX_DataAreaStart - intX_Div6 * 2) / 6
        Dim intXPara As Integer = intX_DataAreaStart + intX_Div6 * 2

        ' Header lines are printed only on a record's first page.
        If intWritedCnt = 0 Then
            Dim strDate As String = String.Empty
            ' A default date prints as empty text.
            If PrintCheckData.Date <> #12:00:00 AM# Then
                strDate = _host.ChangeDateFormat(PrintCheckData.Date)
            End If
            e.Graphics.DrawString(My.Resources.CheckDate & KORON & strDate, Font_DataArea, Brushes.Black, intX_DataAreaStart, intY)
            e.Graphics.DrawString(My.Resources.CheckMan & KORON & PrintCheckData.Author, Font_DataArea, Brushes.Black, intXRight, intY)
            intY += LineH
            e.Graphics.DrawString(My.Resources.Temperature & KORON & PrintCheckData.Temperature, Font_DataArea, Brushes.Black, intX_DataAreaStart, intY)
            e.Graphics.DrawString(My.Resources.Humidity & KORON & PrintCheckData.Humidity, Font_DataArea, Brushes.Black, intXRight, intY)
            intY += LineH
            e.Graphics.DrawString(My.Resources.Tag1 & KORON & PrintCheckData.TAG1, Font_DataArea, Brushes.Black, intX_DataAreaStart, intY)
            e.Graphics.DrawString(My.Resources.Tag2 & KORON & PrintCheckData.TAG2, Font_DataArea, Brushes.Black, intXRight, intY)
            intY += LineH
            e.Graphics.DrawString(My.Resources.OperationTime & KORON & PrintCheckData.OperationTime.ToString("0.000"), Font_DataArea, Brushes.Black, intX_DataAreaStart, intY)
            intY += LineH
            e.Graphics.DrawString(My.Resources.Memo & KORON, Font_DataArea, Brushes.Black, intX_DataAreaStart, intY)
            Dim MemoRows() As String = Nothing
            If String.IsNullOrEmpty(PrintCheckData.Memo) = False Then
                ' The memo starts one sixth in, so it may use the width minus that sixth; CR is
                ' removed first, leaving LF as the line break.
                Fit_Width(Replace(PrintCheckData.Memo, vbCr, ""), intX_DataAreaEnd - intX_DataAreaStart - intX_Div6, MemoRows, e)
            End If
            If IsNothing(MemoRows) = False Then
                For Each MemoRow As String In MemoRows
                    e.Graphics.DrawString(MemoRow, Font_DataArea, Brushes.Black, intX_DataAreaStart + intX_Div6, intY)
                    intY += LineH
                Next
            Else
                intY += LineH
            End If
            intY += LineH
            '列見出し
            e.Graphics.DrawString(My.Resources.CheckResult, Font_DataArea, Brushes.Black, intXPara, intY)
            e.Graphics.DrawString(My.Resources.CheckResult_0, Font_DataArea, Brushes.Black, intXPara + intX_ParaDiv, intY)
            e.Graphics.DrawString(My.Resources.CheckResult_25, Font_DataArea, Brushes.Black, intXPara + intX_ParaDiv * 2, intY)
            e.Graphics.DrawString(My.Resources.CheckResult_50, Font_DataArea, Brushes.Black, intXPara + intX_ParaDiv * 3, intY)
            e.Graphics.DrawString(My.Resources.CheckResult_75, Font_DataArea, Brushes.Black, intXPara + intX_ParaDiv * 4, intY)
            e.Graphics.DrawString(My.Resources.CheckResult_100, Font_DataArea, Brushes.Black, intXPara + intX_ParaDiv * 5, intY)
            intY += LineH
            e.Graphics.DrawLine(LinePen, intX_DataAreaStart, intY - Cyousei_5, intX_DataAreaEnd, intY - Cyousei_5)
        End If

        Dim BeforeGroup As String = Nothing
        Dim GroupCell As Object = Nothing
        Dim CheckCell As Object = Nothing
        ' Continues from the row where the last page stopped.
        For RowNo As Integer = intWritedCnt To HeadDataSetting.Length - 1
            ' The fixed heading rows (date, author, time, blank) have no check number.
            If HeadDataSetting(RowNo).CheckNo = 0 Then
                Continue For
            End If
            ' When the next line would not fit, the row is remembered and another page is
            ' requested.
            If intY + LineH > intY_DataAreaEnd Then
                intWritedCnt = RowNo
                e.HasMorePages = True
                Return
            End If
            Dim CheckNo As Integer = HeadDataSetting(RowNo).CheckNo - 1
            SpecialConvHeadData(GroupCell, CheckCell, HeadDataSetting(RowNo))
            ' For custom rows the record's own name replaces the resource text when present.
            If HeadDataSetting(RowNo).GroupID.Equals("GRP_CUS") AndAlso IsNothing(PrintCheckData.Custom) = False _
                AndAlso CheckNo - CUSTOMStartNo < PrintCheckData.Custom.Length _
                AndAlso String.IsNullOrEmpty(PrintCheckData.Custom(CheckNo - CUSTOMStartNo)) = False Then
                CheckCell = PrintCheckData.Custom(CheckNo - CUSTOMStartNo)
            End If
            ' A group name is printed only on the first row of each run.
            If IsNothing(GroupCell) = False AndAlso GroupCell.Equals(BeforeGroup) = False Then
                e.Graphics.DrawString(GroupCell.ToString, Font_DataArea, Brushes.Black, intX_DataAreaStart, intY)
                BeforeGroup = GroupCell.ToString
            End If
            If IsNothing(CheckCell) = False Then
                e.Graphics.DrawString(CheckCell.ToString, Font_DataArea, Brushes.Black, intX_DataAreaStart + intX_Div6, intY)
            End If
            Dim Texts(5) As String
            If CheckItem(CheckNo).VisibleItem Then
                Dim ResultNo As Integer = GetCheckNoToResultNo(CheckNo, 0)
                ' A selected but unjudged item prints an empty result.
                If PrintCheckData.Results(ResultNo) = 0 And PrintCheckData.SelectionItems(ResultNo) = True Then
                    Texts(0) = String.Empty
                Else
                    Texts(0) = ChangeStrResult(PrintCheckData.Results(ResultNo))
                End If
                For Point As Integer = 0 To 4
                    If XStartNo <= CheckNo And CheckNo <= XEndNo Then
                        Texts(1 + Point) = GetXData_FromPoint((CheckNo - XStartNo) \ 6, Point, PrintCheckData)
                    ElseIf YStartNo <= CheckNo And CheckNo <= YEndNo Then
                        Texts(1 + Point) = GetYData_FromPoint((CheckNo - YStartNo) \ 6, Point, PrintCheckData)
                    End If
                Next
            ElseIf YStartNo <= CheckNo And CheckNo <= YEndNo Then
                ' The kept hidden row after a Y item holds its percents.
                For Point As Integer = 0 To 4
                    Dim Percent As Double = PrintCheckData.YPercent((CheckNo - YStartNo) \ 6, Point)
                    If Double.IsNaN(Percent) Then
                        Texts(1 + Point) = "-"
                    Else
                        Texts(1 + Point) = Percent.ToString("0.00")
                    End If
                Next
            End If
            For Col As Integer = 0 To 5
                If String.IsNullOrEmpty(Texts(Col)) = False Then
                    e.Graphics.DrawString(Texts(Col), Font_DataArea, Brushes.Black, intXPara + intX_ParaDiv * Col, intY)
                End If
            Next
            intY += LineH
            e.Graphics.DrawLine(LinePen, intX_DataAreaStart, intY - Cyousei_5, intX_DataAreaEnd, intY - Cyousei_5)
            ' Only counts printed rows.
            VisibleWriteCnt += 1
        Next

        ' This record is done; with history the next one starts on a new page.
        intWritedCnt = 0
        e.HasMorePages = False
        If IsNothing(_ShowPastDataWindow) = False Then
            Count += 1
            ' More history records follow on new pages until Count reaches pastData.Length.
            If Count < pastData.Length Then
                e.HasMorePages = True
            End If
        End If
    End Sub

#Region "印刷_ヘッダー/フッター"
    ''' <summary>
    ''' Draws the page header and footer and sets the data area that Print_CheckData fills; it runs
    ''' on every page.
    ''' </summary>
    Private Sub WriteHeaderFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal PrintCheckData As CheckResult)

        Dim BRUCE_LINE As Pen                   '枠線
        ' CurrentPage starts at 0 after Init_Print, so the first page is 1.
        CurrentPage = CurrentPage + 1
        BRUCE_LINE = New Pen(Color.Black, 3)
        '印刷範囲の設定
        intX_DataAreaStart = X + Cyousei_40
        intX_DataAreaEnd = intX_DataAreaStart + _Width - (Cyousei_40 + Cyousei_50)
        '６等分したときの１マス分の幅
        intX_Div6 = (intX_DataAreaEnd - intX_DataAreaStart) / 6
        Dim intYSN As Integer
        Dim intYWM As Integer
        Dim intYDate As Integer
        Dim intYWPF As Integer
        Dim intYSP As Integer
        Dim intYavend As Integer
        Dim intYPG As Integer
        Dim intYV As Integer
        Dim intYSName As Integer
        Dim intYT As Integer
        Dim intCurrentPageY As Integer
        Dim intYB As Integer
        Dim strPagea As String
        Dim intColW As Integer
        ' ｘ座標
        Dim intColXL As Integer = X + Cyousei_40
        '中央の座標を取得
        Dim intXCenter As Integer = intX_DataAreaStart + (intX_DataAreaEnd - intX_DataAreaStart) / 2

        intColW = intX_DataAreaEnd - intX_DataAreaStart                                 '幅

        ' Header lines are stacked one header font height apart below the top margin.
        intYT = Y + Font_Header.Height
        intYDate = intYT + (Font_Header.Height * 1)
        intYB = intYT + (Font_Header.Height * 2)
        intYavend = intYB
        intYSN = intYT + (Font_Header.Height * 3)
        intYPG = intYT + (Font_Header.Height * 4)
        intYSP = intYT + (Font_Header.Height * 5)
        intYSName = intYSN
        intYV = intYDate

        ' Footer lines are measured up from the bottom margin.
        intYWPF = Y + _Hight - (Font_Footer.Height * 4)
        intYWM = Y + _Hight - (Font_Footer.Height * 3)
        intCurrentPageY = Y + _Hight - (Font_Footer.Height * 1)

        '文字列作成
        strPagea = PAGE & CurrentPage.ToString                     'ページ番号
        ' The page number is right-aligned using its measured width.
        e.Graphics.DrawString(strPagea, Font_Header, Brushes.Black, intColXL + intColW - GetStrWidth(strPagea, e, Font_Header), intYDate)

        e.Graphics.DrawString(My.Resources.File_Name & KORON & strFileName, Font_Header, Brushes.Black, intColXL, intYDate)
        e.Graphics.DrawString(My.Resources.ProductVersion & KORON & PrintCheckData.YSRev, Font_Header, Brushes.Black, intXCenter, intYV)
        ' The model text is printed without /NHM where ConvertModel_NHM removes it.
        e.Graphics.DrawString(ConvertModel_NHM(PrintCheckData.Model), Font_Header, Brushes.Black, intColXL, intYB)
        e.Graphics.DrawString(My.Resources.M_Cpu & KORON & PrintCheckData.MCU, Font_Header, Brushes.Black, intXCenter, intYavend)
        e.Graphics.DrawString(My.Resources.D_Cpu & KORON & PrintCheckData.DCU, Font_Header, Brushes.Black, intXCenter, intYSN)
        e.Graphics.DrawString(My.Resources.SerialNo & KORON & PrintCheckData.SerialCode, Font_Header, Brushes.Black, intColXL, intYSName)
        '罫線
        e.Graphics.DrawLine(BRUCE_LINE, intColXL, intYSP, intColXL + intColW, intYSP)
        e.Graphics.DrawLine(BRUCE_LINE, intColXL, intYWPF, intColXL + intColW, intYWPF)
        e.Graphics.DrawString(Print_Date, Font_Footer, Brushes.Black, intColXL, intYWM)
        e.Graphics.DrawString(My.Resources.PRINTED_BY & _ToolName, Font_Footer, Brushes.Black, intColXL, intCurrentPageY)

        ' The data area runs from one data line below the upper rule to one data line plus 5 above
        ' the lower rule.
        intY_DataAreaStart = intYSP + Font_DataArea.Height
        intY_DataAreaEnd = intYWPF - Font_DataArea.Height - 5

    End Sub

#End Region

#End Region

End Class
