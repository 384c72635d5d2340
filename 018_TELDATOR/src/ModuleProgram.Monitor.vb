' Drives a module program window in two roles: editing, where cut, copy, paste, undo and redo act
' on the program data, and monitoring, where device registers are polled and their values are
' shown on the page's parts. CreateCommList builds the _CommType slot table from RegKeyNames,
' which getRegKeyNames fills page by page, and SetCommAdress resolves each slot's key names into
' parameter and data register numbers. Requests carry a command ID from CreateHexNum that
' ReadHexNum splits back into slot and page. Received values pass through SetMonitorValue into
' DisplayMonitorValue. Double-clicking an input during flow test re-targets the write and reread
' slots and opens a DataSetWindow, whose event returns to WriteMonitorValue.
Imports YSSAddin
Imports System.Windows.Forms
Imports System.Collections.Specialized

Partial Public Class ModuleProgram
    Inherits System.Windows.Forms.Form

#Region "コマンド定数"
    'モジュールが使用するデータレジスタの変更を通知するコマンド

    '<summary>プログラムポートパラメータリスト</summary>

#End Region

#Region "コマンド送受信定数"
    '通信区分(0 = ｺﾏﾝﾄﾞ監視 1=ログイン,2～終了まだモジュール)

#End Region

#Region "MyOwner"
    '----------------------------------------------------------------------------
    '　機能：アクセサ(MyOwner) Property Procedure
    '----------------------------------------------------------------------------
    Public Property MyOwner() As TELDATOR
        Get
            MyOwner = _MyOwner
        End Get
        Set(ByVal Value As TELDATOR)
            ' The owner supplies Host and PARA_VER, which address resolution, the write dialog and
            ' the disposal handler all read, so it must be set before any monitoring call.
            _MyOwner = Value
        End Set
    End Property
#End Region

#Region "Edit_Copy"
    '----------------------------------------------------------------------------
    '　機能：クリップボードにコピー命令
    '----------------------------------------------------------------------------
    Public Sub Edit_Copy()
        ' Copy, cut and paste pass straight to Program_Page with no window-type check, unlike undo
        ' and redo.
        Program_Page.EditCopy()
    End Sub
#End Region

#Region "Edit_Cut"
    '----------------------------------------------------------------------------
    '　機能：クリップボードに切り取り命令
    '----------------------------------------------------------------------------
    Public Sub Edit_Cut()
        Program_Page.EditCut()
    End Sub
#End Region

#Region "Edit_Paste"
    '----------------------------------------------------------------------------
    '　機能：クリップボードから貼り付け命令
    '----------------------------------------------------------------------------
    Public Sub Edit_Paste()
        Program_Page.EditPaste()
    End Sub
#End Region

#Region "Edit_Undo"
    '----------------------------------------------------------------------------
    '　機能：編集履歴から元に戻す
    '----------------------------------------------------------------------------
    Public Sub Edit_Undo()
        ' Monitor windows ignore undo, so the displayed program data is never swapped while values
        ' are being shown.
        If WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub
        If _EditBuffer.CanUndo Then
            ' undo() returns a whole snapshot that replaces _ProgramData; its sheet type and
            ' number are read from the snapshot so the same sheet can be selected again after the
            ' tabs are rebuilt.
            _ProgramData = _EditBuffer.undo()
            Dim PageIdx As Integer
            Dim SheetNo As Integer
            Dim SheetType As TypeSheet = _ProgramData.SheetType
            SheetNo = _ProgramData.SheetNO
            PageIdx = _ProgramData.PageSelectedIndex
            Program_Page.setProgramData(_ProgramData)
            ' Menu states are refreshed from the buffer after every step, so Undo greys out once
            ' the oldest snapshot is reached.
            MenuBAR_Edit_Undo.Enabled = _EditBuffer.CanUndo
            MenuBAR_Edit_Redo.Enabled = _EditBuffer.CanRedo
            TitleBAR.Text = _ProgramData.PageTitle
            ' The flag is lowered only while SheetTabSet rebuilds the tabs from the snapshot, and
            ' raised again before the explicit reselection below.
            _selectedIndexChangedSheet = False
            Program_Sheets.SheetTabSet(_ProgramData)
            _selectedIndexChangedSheet = True
            ' Moving the index to -1 first means SelectSheet always changes the index, even when
            ' the target sheet was already the current one.
            Program_Sheets.SelectedIndex = -1
            Program_Sheets.SelectSheet(SheetType, SheetNo)
            TotalRefresh()
            ' Raised last so listeners see the buffer state after the page, tabs and totals are
            ' updated.
            RaiseEvent ChangedUndoRedo(_EditBuffer.CanUndo, _EditBuffer.CanRedo)
        End If
    End Sub
#End Region

#Region "Modified"
    '変更通知がセットされたらUndo値を設定
    Public Property Modified() As Boolean
        Get
            Modified = _Modified
        End Get
        Set(ByVal Value As Boolean)
            _Modified = Value
            ' Only setting False touches the history: the current program data becomes the new
            ' base of the undo buffer, so undo cannot step back past this point. Setting True just
            ' stores the flag.
            If Not Value Then
                _EditBuffer.UndoReset(_ProgramData)
                MenuBAR_Edit_Undo.Enabled = _EditBuffer.CanUndo
                MenuBAR_Edit_Redo.Enabled = _EditBuffer.CanRedo
                RaiseEvent ChangedUndoRedo(_EditBuffer.CanUndo, _EditBuffer.CanRedo)
            End If
        End Set
    End Property
#End Region

#Region "WriteMonitorValue"
    ''' <summary>
    ''' パラメータ更新
    ''' </summary>
    Public Sub WriteMonitorValue(ByVal strMonitorValue As String)

        ' The data type of the write slot's first address picks the conversion; only the numeric
        ' branches fill CommValue.
        Dim CommValue() As Byte = Nothing
        If _CommType(CommTypesWrite).AdrList(0).DataType = IYSS_Host.TE_PARA_TYPE.type_STRING Then
        Else
            If _CommType(CommTypesWrite).AdrList(0).DataType = IYSS_Host.TE_PARA_TYPE.type_SELECT Then
            Else
                '固定少数
                If _CommType(CommTypesWrite).AdrList(0).IsFloat Then
                    Dim fData As Single = 0
                    Dim RetData As Single = 0
                    ' Float registers take the text as a Single, so "1.5" becomes the four bytes
                    ' of 1.5f in the platform's byte order.
                    If Single.TryParse(strMonitorValue, RetData) Then
                        fData = RetData
                    Else
                        ' On unreadable input the dialog's text is cleared and no request is sent.
                        MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation, Me.Text)
                        DataSetW.ResetTxt("")
                        Exit Sub
                    End If
                    CommValue = BitConverter.GetBytes(fData)
                Else
                    Dim iData As Integer = 0
                    Dim RetData As Integer = 0
                    ' Fixed-point registers are scaled by their decimal point setting, for example
                    ' "12.3" with one decimal place becomes the Integer 123.
                    If DataFormatInt(_CommType(CommTypesWrite).AdrList(0).TE_PARA_DP, strMonitorValue, RetData) Then
                        iData = RetData
                    Else
                        MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation, Me.Text)
                        DataSetW.ResetTxt("")
                        Exit Sub
                    End If
                    CommValue = BitConverter.GetBytes(iData)
                End If
            End If
        End If

        DataSetW.UpBtnEnabled = False
        ' The command ID joins the write slot number with the current page index, so the reply can
        ' be split back with ReadHexNum.
        Dim Idx As Integer = GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex)
        Dim SID As Integer = CreateHexNum(CommTypesWrite, Idx)
        RequestCommand(CommTypesWrite, SID, CommValue)    'コマンド書込要求
    End Sub

#End Region


#Region "Program_Page_YSInputDoubleClick"
    '----------------------------------------------------------------------------
    '　機能：YSInputのダブルクリックイベント
    '       モニタダイアログを起動する
    '　戻値：引数
    '----------------------------------------------------------------------------
    Private Sub Program_Page_YSInputDoubleClick(ByVal sender As YSInput.YSInput, ByVal e As System.EventArgs) Handles Program_Page.YSInputDoubleClick
        'フローテスト以外は終了
        If _CtrlStatus <> TypeCtrlStatus.ptnTEST2 Then
            Return
        End If

        ' Setting windows never open the monitor dialog, even in flow-test status.
        If Me.WindowType = ITELDATOR.ModuleWindowType.ProgramSettingWindow Then Exit Sub

        'シート上の表示はD,DI表示,インテリセンスはX表示.だけど本検索用にD,DIを探す?

        'XXXX,DIXXX
        Dim s As String = sender.DRegisterInfo.sDRegMark

        ' Only marks of the form X followed by digits or DI followed by digits go on, for example
        ' "X100" or "DI12"; a mark such as "D100" ends here.
        If ((s(0) = "X") And IsNumeric(s.Substring(1, s.Length - 1))) _
            OrElse (s.Substring(0, 2).ToUpper.Equals("DI") And IsNumeric(s.Substring(2, s.Length - 2))) Then
            '続行
        Else
            Exit Sub
        End If

        '書き込みCommTypeのコマンド再指定
        ReDim Preserve _CommType(CommTypesWrite).AdrList(0)
        _CommType(CommTypesWrite).AdrList(0).KeyName = sender.DRegisterInfo.KeyName
        SetCommAdress(_CommType(CommTypesWrite))

        '読込CommTypeのコマンド再指定
        ReDim Preserve _CommType(CommTypesReRead).AdrList(0)
        _CommType(CommTypesReRead).AdrList(0).KeyName = sender.DRegisterInfo.KeyName
        SetCommAdress(_CommType(CommTypesReRead))

        ' A new dialog is made on every double-click and its write event is routed to
        ' WriteMonitorValue.
        DataSetW = New DataSetWindow With {.Host = Me.MyOwner.Host, .RegInfo = sender.DRegisterInfo}
        AddHandler DataSetW.WriteMonitorValue, AddressOf WriteMonitorValue

        ' The decimal point data is requested with ID 0 before the current value is read.
        RequestCommand(CommTypes.GetDPData, 0, Nothing)

        'プログラム読込み
        Dim Idx As Integer = GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex)
        Dim SID As Integer = CreateHexNum(CommTypesReRead, Idx)
        ' The reread ID carries the page shown now; SetMonitorValue stops if the page differs when
        ' the reply is handled.
        RequestCommand(CommTypesReRead, SID, Nothing)

        'モニタダイアログ起動
        DataSetW.SetRegisterData = ""
        ' ShowDialog blocks until the dialog closes; meanwhile SetMonitorValue, when called with
        ' RdispFlg, can put received values into it through ResetTxt.
        DataSetW.ShowDialog()
    End Sub
#End Region

#Region "ModuleProgram_Disposed"
    '通信フォームを閉じる
    Private Sub ModuleProgram_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' When a monitor window is disposed, the host's communication form is reopened in
        ' module-monitor mode with the owner's parameter version, unless the window started in run
        ' status or the owner still reports monitoring as running.
        If WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then
            '通信中以外の時
            ' Only after the add-in has let the monitor go (its FormClosed): Mono also disposes a closed MDI child once before that.
            If InitCtrlStatus <> TypeCtrlStatus.ptnRUN AndAlso WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow AndAlso Not MyOwner.IsMonitorRun Then
                MyOwner.Host.ShowCommunicationForm(YSSAddin.IYSS_Host.CommunicationFormOopenType.Monitor_Module, MyOwner.PARA_VER)
            End If
        End If
    End Sub
#End Region

#Region "StatusBar_Cycle_DoubleClick"
    Private Sub StatusBar_Cycle_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusBar_Cycle.DoubleClick
        ' The cycle dialog opens only from monitor windows; the menu item below goes the same way.
        If _WindowType <> ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub
        ShowDialog_CommCycle()
    End Sub
#End Region

#Region "StatusBar_Cycle_MouseEnter"
    Private Sub StatusBar_Cycle_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusBar_Cycle.MouseEnter
        ' The hand cursor shows in every window type except setting windows, although only monitor
        ' windows react to the double-click.
        If WindowType = ITELDATOR.ModuleWindowType.ProgramSettingWindow Then Exit Sub
        Me.Cursor = Cursors.Hand
    End Sub
#End Region

#Region "StatusBar_Cycle_MouseLeave"
    Private Sub StatusBar_Cycle_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles StatusBar_Cycle.MouseLeave
        If WindowType = ITELDATOR.ModuleWindowType.ProgramSettingWindow Then Exit Sub
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region "DataReadCycleToolStripMenuItem_Click"
    Private Sub DataReadCycleToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataReadCycleToolStripMenuItem.Click
        ' Same gate and dialog as the status bar double-click.
        If _WindowType <> ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub
        ShowDialog_CommCycle()
    End Sub
#End Region

#Region "getRegKeyNames"
    '----------------------------------------------------------------------------
    '　機能：ページ毎のレジスタキー名とパーツIDの一覧を作成する
    '----------------------------------------------------------------------------
    Private Function getRegKeyNames(ByVal ModuleKeyName As Hashtable, ByVal SheetInfos As ITELDATOR.SheetInfo(), ByVal PartsInfos As ITELDATOR.PartsInfo()) As NameValueCollection()
        ' Builds one collection per page, with pages counted in order sheet by sheet and each
        ' Title entry counting as a page; two sheets with 3 and 2 titles give indices 0–2 and 3–4.
        Dim Idx As Integer
        Dim RetNames() As NameValueCollection = Nothing
        Dim InParts As ITELDATOR.PartsInfo
        Dim ParaParts As ITELDATOR.PartsInfo

        For i As Integer = 0 To SheetInfos.Length - 1
            For j As Integer = 0 To SheetInfos(i).Title.Length - 1
                ' The slot is reserved even if no part qualifies, so a page with no register keys
                ' leaves Nothing at its index, which CreateCommList checks for.
                ReDim Preserve RetNames(Idx)
                For k As Integer = 0 To PartsInfos.Length - 1
                    With PartsInfos(k)
                        ' A part belongs to the page when its sheet type, sheet number and page
                        ' index all match.
                        If SheetInfos(i).SheetType <> .SheetType Then Continue For
                        If SheetInfos(i).SheetNo <> .SheetNO Then Continue For
                        If j <> .PageIndex Then Continue For
                        If .PartsType = TypePartsInfo.TypePagePrev Or .PartsType = TypePartsInfo.TypePageNext Or .PartsType = TypePartsInfo.TypeComment Then Continue For
                        ' Keys with SARG or SSARG at the fifth character are left out, for the
                        ' part itself and for its inputs and parameters.
                        If IsSARG(.KeyName) Then Continue For

                        If IsNothing(RetNames(Idx)) Then RetNames(Idx) = New NameValueCollection
                        ' The key maps to the part ID; a NameValueCollection keeps every ID added
                        ' under one key, so SetMonitorValue can give one register value to each
                        ' part that shows it. Module parts use the key held in ModuleKeyName for
                        ' their ID.
                        If .KeyName <> "" Then RetNames(Idx).Add(GetKeyName(.KeyName, .PartsType, .PartsID, ModuleKeyName), .PartsID.ToString)

                        '入力パーツ
                        If Not IsNothing(.PartsIDIn) Then
                            ' The keys of parts wired into this part's inputs are added under
                            ' their own IDs; empty IDs, unresolved parts, empty keys and SARG keys
                            ' are skipped.
                            For l As Integer = 0 To .PartsIDIn.Length - 1
                                If IsNothing(.PartsIDIn(l)) Then Continue For
                                InParts = GetPartsInfo(PartsInfos, .PartsIDIn(l))
                                If IsNothing(InParts) Then Continue For
                                If InParts.KeyName = "" Then Continue For
                                If IsSARG(InParts.KeyName) Then Continue For
                                RetNames(Idx).Add(GetKeyName(InParts.KeyName, InParts.PartsType, InParts.PartsID, ModuleKeyName), InParts.PartsID.ToString)
                            Next
                        End If

                        'パラメータパーツ
                        If Not IsNothing(.PartsIDPara) Then
                            ' Parameter parts are collected the same way as the inputs above.
                            For m As Integer = 0 To .PartsIDPara.Length - 1
                                If IsNothing(.PartsIDPara(m)) Then Continue For
                                ParaParts = GetPartsInfo(PartsInfos, .PartsIDPara(m))
                                If IsNothing(ParaParts) Then Continue For
                                If ParaParts.KeyName = "" Then Continue For
                                If IsSARG(ParaParts.KeyName) Then Continue For
                                RetNames(Idx).Add(GetKeyName(ParaParts.KeyName, ParaParts.PartsType, ParaParts.PartsID, ModuleKeyName), ParaParts.PartsID.ToString)
                            Next
                        End If
                    End With
                Next
                Idx += 1
            Next
        Next
        ' Stays Nothing when no sheet has any title.
        Return RetNames
    End Function
#End Region

#Region "IsSARG"
    Private Function IsSARG(ByVal KeyName As String) As Boolean
        ' True only when "SARG" starts at the fifth character or "SSARG" does; "ABCDSARG1" and
        ' "ABCDSSARG" match, while "SARG" alone does not, since Mid past the end gives "".
        If Not IsNothing(KeyName) AndAlso KeyName.Length >= 4 _
            AndAlso (InStr(KeyName, "SARG") <> 0 Or InStr(KeyName, "SSARG") <> 0) _
            AndAlso (Mid(KeyName, 5, 4).Equals("SARG") Or Mid(KeyName, 5, 5).Equals("SSARG")) Then
            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "GetKeyName"
    Private Function GetKeyName(ByVal KeyName As String, ByVal PartsType As TypePartsInfo, ByVal PartsID As Integer, ByVal ModuleKeyName As Hashtable) As String
        ' Module parts take their key from the hashtable by part ID; the Hashtable lookup matches
        ' only keys stored as boxed Integers. Every other part keeps its own key.
        If PartsType = TypePartsInfo.TypeModule Then
            Dim Ret As String = CStr(ModuleKeyName(PartsID))
            Return Ret
        Else
            Return KeyName
        End If
    End Function
#End Region

#Region "CreateCommList"
    '----------------------------------------------------------------------------
    '　機能：通信区分毎のアドレスリストを作成する
    '----------------------------------------------------------------------------
    Private Sub CreateCommList()
        Dim PageCnt As Integer
        Dim i As Integer
        Dim AdrIdx As Integer = 0
        PageCnt = RegKeyNames.Length
        ' Slot layout: 0 holds the decimal point list, 1..PageCnt the page slots, then PageCnt
        ' cycle slots, then one write and one reread slot. With 3 pages, CommTypesCycle = 4,
        ' CommTypesWrite = 7, CommTypesReRead = 8 and the array runs 0..8.
        CommTypesCycle = 1 + PageCnt
        CommTypesWrite = CommTypesCycle + PageCnt
        CommTypesReRead = CommTypesWrite + 1
        ReDim _CommType(CommTypesReRead)

        'DPリスト
        With _CommType(0)
            ' Each DP_List item takes three entries in a row, for its own register and its scaling
            ' high and low registers; 2 items give entries 0–5, and an empty list gives an empty
            ' array.
            .AdrList = New IYSS_Host.CommList(DP_List.Length * 3 - 1) {}
            For d As Integer = 0 To UBound(DP_List)
                .AdrList(AdrIdx).PNo = DP_List(d).PNo
                .AdrList(AdrIdx).DRegNum = DP_List(d).DRegNo
                .AdrList(AdrIdx).IsFloat = _MyOwner.Host.IsFloat(DP_List(d).DRegNo)
                .AdrList(AdrIdx + 1).PNo = DP_List(d).ScalingHi.PNo
                .AdrList(AdrIdx + 1).DRegNum = DP_List(d).ScalingHi.DRegNo
                .AdrList(AdrIdx + 1).IsFloat = _MyOwner.Host.IsFloat(DP_List(d).ScalingHi.DRegNo)
                .AdrList(AdrIdx + 2).PNo = DP_List(d).ScalingLo.PNo
                .AdrList(AdrIdx + 2).DRegNum = DP_List(d).ScalingLo.DRegNo
                .AdrList(AdrIdx + 2).IsFloat = _MyOwner.Host.IsFloat(DP_List(d).ScalingLo.DRegNo)
                AdrIdx += 3
            Next
        End With

        i = 0
        ' A Do…Loop While body runs once before its test, so the PageCnt = 0 branch keeps the
        ' first pass from indexing an empty RegKeyNames.
        Do
            With _CommType(1 + i)
                .Type = 1
                .AdrList = New IYSS_Host.CommList(1) {}
                ' Every page slot starts with the run-status and load keys, which SetMonitorValue
                ' handles on their own; page keys follow from index 2.
                .AdrList(0).KeyName = PNO_RSDISP
                .AdrList(1).KeyName = PNO_LDMAX
                If PageCnt = 0 Then
                    i += 1
                ElseIf IsNothing(RegKeyNames(i)) Then
                    i += 1
                Else
                    ' ReDim to Count + 1 gives Count + 2 entries, so a page with 3 keys gets
                    ' entries 0–4.
                    ReDim Preserve .AdrList(RegKeyNames(i).Count + 1)
                    For e As Integer = 0 To RegKeyNames(i).Count - 1
                        ' Keys lists each key once, so a register shown by several parts is read
                        ' only once.
                        .AdrList(e + 2).KeyName = RegKeyNames(i).Keys(e)
                    Next
                    i += 1
                End If
            End With
        Loop While 1 + i < CommTypesCycle

        i = 0
        Do
            With _CommType(CommTypesCycle + i)
                ' Cycle slots hold the same keys as the page slots but are typed with
                ' CommTypesCycle instead of 1.
                .Type = CommTypesCycle
                .AdrList = New IYSS_Host.CommList(1) {}
                .AdrList(0).KeyName = PNO_RSDISP
                .AdrList(1).KeyName = PNO_LDMAX
                If PageCnt = 0 Then
                    i += 1
                ElseIf IsNothing(RegKeyNames(i)) Then
                    i += 1
                Else
                    ReDim Preserve .AdrList(RegKeyNames(i).Count + 1)
                    For f As Integer = 0 To RegKeyNames(i).Count - 1
                        .AdrList(f + 2).KeyName = RegKeyNames(i).Keys(f)
                    Next
                    i += 1
                End If
            End With
        Loop While CommTypesCycle + i < CommTypesWrite

        ' The write and reread slots start with one blank address that the input double-click
        ' fills.
        _CommType(CommTypesWrite).AdrList = New IYSS_Host.CommList(0) {}
        _CommType(CommTypesWrite).Type = CommTypesWrite
        _CommType(CommTypesReRead).AdrList = New IYSS_Host.CommList(0) {}
        _CommType(CommTypesReRead).Type = CommTypesReRead

        ' Every Data field starts as "", including the decimal point list.
        For g As Integer = 0 To _CommType.Length - 1
            If Not IsNothing(_CommType(g).AdrList) Then
                For h As Integer = 0 To _CommType(g).AdrList.Length - 1
                    _CommType(g).AdrList(h).Data = ""
                Next
            End If
        Next
    End Sub
#End Region

#Region "SetCommAdress"
    '----------------------------------------------------------------------------
    '　機能：キー名からパラメータ番号,データレジスタ番号を設定する
    '----------------------------------------------------------------------------
    Private Sub SetCommAdress(ByRef _CommType As CommType)
        ' The slot is passed ByRef, so growing its AdrList here also grows the array held in the
        ' caller's slot.
        Dim AddCnt As Integer
        Dim StartNo As Integer
        Dim EndNo As Integer
        Dim SrcIdx As Integer
        Dim Idx As Integer
        Dim ParaVer As String = MyOwner.PARA_VER

        If IsNothing(_CommType.AdrList) Then Exit Sub
        If _CommType.AdrList.Length = 0 Then Exit Sub

        Do
            ' Slot type 0, the decimal point list, already holds parameter numbers from DP_List;
            ' every other slot gets its number and decimal point from the key name.
            If _CommType.Type <> 0 Then
                MyOwner.Host.GetParameterNoByKeyname(_CommType.AdrList(Idx).KeyName, _CommType.AdrList(Idx).PNo, ParaVer)
                _CommType.AdrList(Idx).TE_PARA_DP = MyOwner.Host.GetDP(_CommType.AdrList(Idx).KeyName, ParaVer)
            End If
            MyOwner.Host.GetDRegNo(_CommType.AdrList(Idx).PNo, StartNo, EndNo, ParaVer)
            ' Each extra register pair adds one entry: StartNo 100 and EndNo 104 give AddCnt 2 and
            ' entries at 100, 102 and 104.
            AddCnt = (EndNo - StartNo) \ 2
            _CommType.AdrList(Idx).DRegNum = StartNo
            _CommType.AdrList(Idx).IsFloat = _MyOwner.Host.IsFloat(StartNo)
            _CommType.AdrList(Idx).DataType = MyOwner.Host.GetPType(_CommType.AdrList(Idx).PNo, ParaVer)

            '複数レジスタを使用するパラメータはリストを追加する
            If AddCnt > 0 Then
                ' After growing the array, later entries are copied AddCnt places toward the end,
                ' walking backward so each one is copied before it is overwritten.
                Array.Resize(_CommType.AdrList, _CommType.AdrList.Length + AddCnt)
                For g As Integer = _CommType.AdrList.Length - 1 To Idx + 1 Step -1
                    SrcIdx = g - AddCnt
                    If SrcIdx > 0 Then
                        _CommType.AdrList(g) = _CommType.AdrList(SrcIdx)
                    Else
                        Exit For
                    End If
                Next
                ' The gap is filled with copies of the current entry, each two registers above the
                ' one before, with the float flag looked up again for each register.
                For h As Integer = Idx + 1 To Idx + AddCnt
                    _CommType.AdrList(h) = _CommType.AdrList(Idx)
                    _CommType.AdrList(h).DRegNum = _CommType.AdrList(h - 1).DRegNum + 2
                    _CommType.AdrList(h).IsFloat = _MyOwner.Host.IsFloat(_CommType.AdrList(h).DRegNum)
                Next
                ' Moves past the inserted copies so they are not resolved a second time.
                Idx = Idx + AddCnt
            End If

            Idx += 1
            ' The length is read again on each pass, so entries added by expansion are included
            ' before the loop ends.
            If Idx > _CommType.AdrList.Length - 1 Then
                Idx = 0
                Exit Do
            End If
        Loop
    End Sub
#End Region

#Region "GetDPPlace"
    Private Function GetDPPlace(ByVal DPType As IYSS_Host.TE_PARA_DP) As Integer
        Select Case DPType
            Case IYSS_Host.TE_PARA_DP.dp_0, IYSS_Host.TE_PARA_DP.dp_1, IYSS_Host.TE_PARA_DP.dp_2,
                 IYSS_Host.TE_PARA_DP.dp_3, IYSS_Host.TE_PARA_DP.dp_4, IYSS_Host.TE_PARA_DP.dp_5
                ' dp_0 to dp_5 return the enum's own integer value; other types are looked up in
                ' DP_List, and 0 comes back when none matches.
                Return DPType
            Case Else
                For i As Integer = 0 To DP_List.Length - 1
                    If DPType = DP_List(i).DPType Then Return DP_List(i).DPNum
                Next
                Return 0
        End Select
    End Function
#End Region

#Region "SetMonitorValue"
    '----------------------------------------------------------------------------
    '　機能：受信データをモニタ値として表示する
    '----------------------------------------------------------------------------
    Private Sub SetMonitorValue(ByVal ComReData() As IYSS_Host.CommList, ByVal RecivePageidx As Integer, Optional ByVal RdispFlg As Boolean = False)
        Dim Idx As Integer
        Dim Cnt As Integer
        Dim MonitorValues() As TELDATOR.MonitorValue = Nothing
        ' The page index is taken once and used to look up part IDs in RegKeyNames.
        Idx = GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex)

        Dim strValue As String
        Dim PartsIDs() As String
        Dim KeyName As String
        Dim dValue As Decimal
        Dim MinusCnt As Integer
        Dim strSplit() As String

        For i As Integer = 0 To ComReData.Length - 1
            '受信中にページが変更された
            If RecivePageidx <> GetPageIdx(Program_Sheets.SelectedIndex, Program_Pages.SelectedIndex) Then
                Exit For
            End If
            With ComReData(i)
                If .KeyName = PNO_LDMAX Then
                    RefleshLDMAX(ComReData(i).nData)
                ElseIf .KeyName = PNO_RSDISP Then
                    ' The run-status register sets _CtrlStatus, which decides whether
                    ' double-clicking an input opens the monitor dialog.
                    _CtrlStatus = .nData
                Else
                    strValue = ""
                    If .IsFloat Then
                        strValue = .fData.ToString()
                    Else
                        ' Integer registers are turned into text with their decimal point setting,
                        ' for example 1234 with DP 2 shows as "12.34".
                        strValue = DataFormatDP(.DP, .nData)
                    End If
                    ' The dialog gets the value before exponent trimming and inside-value
                    ' conversion.
                    If RdispFlg AndAlso Not IsNothing(DataSetW) Then DataSetW.ResetTxt(strValue)

                    '指数表示の桁数調整
                    If InStr(strValue, "E") <> 0 Then
                        strSplit = Split(strValue, "E")
                        dValue = CDec(strSplit(0))
                        MinusCnt = 0
                        If InStr(strSplit(1), "-") <> 0 Then MinusCnt += 1
                        strSplit(0) = Decimal.Round(dValue, 6 - (strSplit(1).Length + 2 + MinusCnt), MidpointRounding.AwayFromZero).ToString()
                        strValue = strSplit(0) & "E" & strSplit(1)
                    End If

                    ' With the menu option checked, the text is replaced by the host's inside
                    ' value, which uses the entry's scaling range, decimal point and scaling type.
                    If ShowInsideValueToolStripMenuItem.Checked Then strValue = _Host.Ex_InsideValue(strValue, .ScalingHi, .ScalingLo, .DP, .ScalingType)

                    KeyName = .KeyName
                    ' GetValues returns every part ID stored under the key, and one MonitorValue
                    ' is made for each of them.
                    PartsIDs = RegKeyNames(Idx).GetValues(KeyName)
                    For k As Integer = 0 To PartsIDs.Length - 1
                        ReDim Preserve MonitorValues(Cnt)
                        With MonitorValues(Cnt)
                            .KeyName = KeyName
                            .MValue = strValue
                            .PartsID = CInt(PartsIDs(k))
                        End With
                        Cnt += 1
                    Next
                End If
            End With
        Next

        ' DisplayMonitorValue is called only when at least one value was collected.
        If Not IsNothing(MonitorValues) Then DisplayMonitorValue(MonitorValues)
    End Sub
#End Region

#Region "RefleshLDMAX"
    '負荷率表示
    Private Sub RefleshLDMAX(ByVal CommValue As Integer)
        Dim strFormat As String = "0.0"
        ' The load register counts tenths of a percent, so 123 shows as "12.3%".
        StatusBAR_PerformanceLabel.Text = My.Resources.MonitorLoad & Format(CommValue * 0.1, strFormat) & "%"
        ' The peak only rises here, so the max label keeps the highest load seen since _LDMAX was
        ' last set.
        If _LDMAX < CommValue Then
            _LDMAX = CommValue
            StatusBAR_PerformanceMaxLabel.Text = My.Resources.MonitorMaxLoad & Format(_LDMAX * 0.1, strFormat) & "%"
        End If
    End Sub
#End Region

#Region "DataFormatInt"
    '----------------------------------------------------------------------------
    '　機能：入力値を小数点位置に合わせた整数に変換する
    '----------------------------------------------------------------------------
    Private Function DataFormatInt(ByVal DPType As IYSS_Host.TE_PARA_DP, ByVal FData As String, ByRef RetData As Integer) As Boolean
        Dim DPNum As Integer = -1
        Dim Ret As Integer

        ' A DP_List entry for the type wins; its DPNum becomes the power of ten.
        For i As Integer = 0 To UBound(DP_List)
            If DP_List(i).DPType = DPType Then
                DPNum = DP_List(i).DPNum
                Exit For
            End If
        Next

        Select Case DPNum
            Case -1
                ' Without a DP_List entry, dp_0 to dp_4 use fixed factors and any other type
                ' scales by 100000; "1.5" with dp_2 gives 150.
                Select Case DPType
                    Case IYSS_Host.TE_PARA_DP.dp_0
                        If Integer.TryParse(CDbl(FData).ToString("F0"), Ret) Then RetData = Ret Else Return False
                    Case IYSS_Host.TE_PARA_DP.dp_1
                        If Integer.TryParse((CDbl(FData) * 10).ToString("F0"), Ret) Then RetData = Ret Else Return False
                    Case IYSS_Host.TE_PARA_DP.dp_2
                        If Integer.TryParse((CDbl(FData) * 100).ToString("F0"), Ret) Then RetData = Ret Else Return False
                    Case IYSS_Host.TE_PARA_DP.dp_3
                        If Integer.TryParse((CDbl(FData) * 1000).ToString("F0"), Ret) Then RetData = Ret Else Return False
                    Case IYSS_Host.TE_PARA_DP.dp_4
                        If Integer.TryParse((CDbl(FData) * 10000).ToString("F0"), Ret) Then RetData = Ret Else Return False
                    Case Else
                        If Integer.TryParse((CDbl(FData) * 100000).ToString("F0"), Ret) Then RetData = Ret Else Return False
                End Select
            Case Else
                ' False is returned when the rounded, scaled value does not parse as an Integer,
                ' for example when it is outside Integer range.
                If Integer.TryParse((CDbl(FData) * Math.Pow(10, DPNum)).ToString("F0"), Ret) Then RetData = Ret Else Return False
        End Select
        Return True
    End Function

    ''' <summary>
    ''' This overload takes the decimal count directly and returns text, so "2.5" with DP 1 gives
    ''' "25".
    ''' </summary>
    Private Function DataFormatInt(ByVal DP As Integer, ByVal FData As String) As String
        Dim Ret As String
        Select Case DP
            Case 0
                Ret = CDbl(FData).ToString("F0")
            Case Else
                Ret = (CDbl(FData) * Math.Pow(10, DP)).ToString("F0")
        End Select
        Return Ret
    End Function
#End Region

#Region "DataFormatDP"
    '小数点位置に合わせた表示文字列に変換する
    Private Function DataFormatDP(ByVal DP As Integer, ByVal FData As Integer) As String
        ' Any DP other than 0 to 4 is shown with five decimals.
        Dim Ret As String
        Select Case DP
            Case 0
                Ret = FData.ToString("G")
            Case 1
                Ret = CSng(FData / Math.Pow(10, DP)).ToString("F1")
            Case 2
                Ret = CSng(FData / Math.Pow(10, DP)).ToString("F2")
            Case 3
                Ret = CSng(FData / Math.Pow(10, DP)).ToString("F3")
            Case 4
                Ret = CSng(FData / Math.Pow(10, DP)).ToString("F4")
            Case Else
                Ret = CSng(FData / Math.Pow(10, DP)).ToString("F5")
        End Select
        Return Ret
    End Function
#End Region

#Region "CreateHexNum"
    '通信区分とページ番号からコマンドIDを作成する
    Private Function CreateHexNum(ByVal ComType As Integer, ByVal SelectedPageIdx As Integer) As Integer
        Dim strPage As String
        Dim strCom As String
        Dim Com As Integer
        Dim strHex As String
        ' Only 0, 1, the write slot and the reread slot keep their own number; every other slot
        ' type is reported as CommTypesCycle.
        Select Case ComType
            Case 0
                Com = 0
            Case 1
                Com = 1
            Case CommTypesReRead
                Com = CommTypesReRead
            Case CommTypesWrite
                Com = CommTypesWrite
            Case Else
                Com = CommTypesCycle
        End Select
        strCom = Com.ToString("X4")
        strPage = SelectedPageIdx.ToString("X4")
        ' The slot fills the high 16 bits and the page index the low 16: slot 7 and page 2 give
        ' "00070002", which is 458754.
        strHex = strCom & strPage
        Return Convert.ToInt32(strHex, 16)
    End Function
#End Region

#Region "ReadHexNum"
    'コマンドIDから通信区分とページ番号を取得する
    Private Sub ReadHexNum(ByVal SID As Integer, ByRef ComType As Integer, ByRef SelectedPageIdx As Integer)
        ' Reverses CreateHexNum: 458754 becomes "00070002", slot 7 and page 2.
        Dim strHex As String = SID.ToString("X8")
        ComType = Convert.ToInt32(strHex.Substring(0, 4), 16)
        SelectedPageIdx = Convert.ToInt32(strHex.Substring(4, 4), 16)
    End Sub
#End Region

#Region "ShowDialog_CommCycle"
    '通信周期設定ダイアログ
    Private Sub ShowDialog_CommCycle()
        ' The cycle is kept in milliseconds and edited in seconds; CInt rounds half to even, so
        ' 2500 ms shows as 2.
        Dim CycleSecond As Integer = CInt(_intCycleSecond / 1000)
        If MyOwner.Host.ShowDialogComcycletime(CycleSecond) = DialogResult.OK Then
            _intCycleSecond = CycleSecond * 1000
            ' If the next request is planned more than 2 seconds ahead, it is moved to now so the
            ' new cycle starts at once.
            If _CommRequestTime.Subtract(Now).TotalMilliseconds > 2000 Then _CommRequestTime = Now
            DispCommCycle()
        End If
    End Sub
#End Region

#Region "DispCommCycle"
    Private Sub DispCommCycle()
        ' Shows the cycle in seconds, for example 5000 ms as "5".
        StatusBar_Cycle.Text = My.Resources.CYCLE_CNT & (_intCycleSecond / 1000).ToString() & My.Resources.SECOND
    End Sub
#End Region

#Region "TotalRefresh"
    'モジュール数,コメント数の表示
    Public Sub TotalRefresh()
        ' Shows used and allowed counts as "used/max" for modules and for comment boxes.
        StatusBAR_ModuleLabel.Text = My.Resources.MSG_TOTAL_MODULES & _ProgramData.PartsInfoModuleCount.ToString() & "/" & _ProgramData.PartsInfoModuleMax.ToString()
        StatusBAR_CommentLabel.Text = My.Resources.MSG_TOTAL_COMMENTBOX & _ProgramData.PartsInfoCommentCount.ToString() & "/" & _ProgramData.PartsInfoCommentMax.ToString()
    End Sub
#End Region

#Region "Edit_Redo"
    '----------------------------------------------------------------------------
    '　機能：編集履歴からやり直す
    '----------------------------------------------------------------------------
    Public Sub Edit_Redo()
        ' Works like Edit_Undo in the other direction, using the same refresh order.
        If WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ModuleMonitorWindow Then Exit Sub
        If _EditBuffer.CanRedo Then
            _ProgramData = _EditBuffer.redo()
            Dim SheetType As TypeSheet = _ProgramData.SheetType
            Dim SheetNo As Integer = _ProgramData.SheetNO
            Program_Page.setProgramData(_ProgramData)
            MenuBAR_Edit_Undo.Enabled = _EditBuffer.CanUndo
            MenuBAR_Edit_Redo.Enabled = _EditBuffer.CanRedo
            TitleBAR.Text = _ProgramData.PageTitle
            _selectedIndexChangedSheet = False
            Program_Sheets.SheetTabSet(_ProgramData)
            _selectedIndexChangedSheet = True
            Program_Sheets.SelectedIndex = -1
            Program_Sheets.SelectSheet(SheetType, SheetNo)
            TotalRefresh()
            RaiseEvent ChangedUndoRedo(_EditBuffer.CanUndo, _EditBuffer.CanRedo)
        End If
    End Sub
#End Region

#Region "プロパティ"
    Public WriteOnly Property InputMode() As Boolean
        Set(ByVal value As Boolean)
            Program_Page.InputMode = value
            ' In input mode the title bar's IME is disabled; otherwise the IME is left alone.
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

    Public Property SheetInfos() As YSSAddin.ITELDATOR.SheetInfo()
        Get
            ' Both accessors do nothing while no program data is loaded; the setter writes into
            ' the current snapshot, which undo and redo replace.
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

    Friend Sub DisplayMonitorValue(ByVal aValue() As TELDATOR.MonitorValue)
        Dim cCtls() As Control

        ' Input parts are matched to values by register key and module parts by part ID; the port
        ' loop below then fills each part's connected inputs.
        For Each PartsInfo As PartsInfo In _ProgramData.PartsInfoList(True)

            Dim intPortMax As Integer = -1
            If (PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput) Then
                For Each str As TELDATOR.MonitorValue In aValue
                    If (String.Equals(str.KeyName, PartsInfo.DRegisterInfo.KeyName)) Then
                        ' Find with False looks only at each panel's direct children; a part's
                        ' control may be on either panel, so both are checked.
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
                For Each str As TELDATOR.MonitorValue In aValue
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
                ' Port counts by type: modules fill ports 0–7, outputs and sub-outputs port 0,
                ' enabled outputs 0–1, and other types none because the bound stays -1.
                intPortMax = 7
            ElseIf (PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutput) _
            Or (PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeSUBOUT) Then
                intPortMax = 0
            ElseIf (PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutputEN) Then
                intPortMax = 1
            End If

            For k As Integer = 0 To intPortMax
                Dim str As String = ""
                ' Each port shows the value of the part wired into it, matched by key if that part
                ' is an input and by part ID otherwise.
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

                ' str stays "" when the port has no wired part or no value matched, which blanks
                ' the port instead of leaving an old value.
                cCtls = Program_Page.Page_Panel1.Controls.Find(PartsInfo.Name, False)
                If (0 < cCtls.Length) Then
                    If PartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                        Dim cYMOD As YSModule.YSModule = CType(cCtls(0), YSModule.YSModule)
                        ' The port index is cast straight to the control's IO enum, so port k sets
                        ' the IOValue whose enum value is k.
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

    ''' <summary>パーツ保存時のコメント（コメント入力ウィンドウが設定する）</summary>
    Public WriteOnly Property SetCommentText() As String
        Set(ByVal value As String)
            _CommentText = value
        End Set
    End Property
#End Region

End Class
