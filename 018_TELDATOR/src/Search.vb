' Implements a search dialog over the owning ModuleProgram's parts. Search_Load ticks the place
' checkboxes for the sheet types that exist. ButtonFind_Click passes the chosen condition to Find,
' which filters parts through CheckFindDataType and tests each with the matcher for that
' condition. Hits are collected, without duplicates, into _PartsInfos, which DispFindResult turns
' into ListView rows. Because the rows keep the same order as _PartsInfos, clicking a row lets
' JumpFindObject select that part's sheet, page and part in the owner window.
Imports YSSAddin

Public Class Search
    Private Enum CheckBoxIndex
        MainProg
        SubProg
        SSubProg
        CSCPR
        SIMPR
    End Enum

    Private Enum FindCond
        ModuleName          'ブロック名検索
        Outputterminal      'オペランド検索
        Moduleoutputname    '出力名検索
        Registername        'オペランド検索
        Ordernumber         '順位番号検索
    End Enum
    ''' <summary>
    ''' Host register lookups in RegisterHitTest, Find_PartsID and GetObjectName go through this
    ''' object, so it must be assigned before any register-based search or display runs.
    ''' </summary>
    Private _Host As IYSS_Host
    Public Property Host() As IYSS_Host
        Get
            Return _Host
        End Get
        Set(ByVal Value As IYSS_Host)
            _Host = Value
        End Set
    End Property

    ''' <summary>
    ''' Passed with every GetDRegInfoByKeyname call, so register marks are resolved against this
    ''' value.
    ''' </summary>
    Private _USE_PARA_VER As String
    Public Property USE_PARA_VER() As String
        Get
            Return _USE_PARA_VER
        End Get
        Set(ByVal Value As String)
            _USE_PARA_VER = Value
        End Set
    End Property

    Private Sub Search_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' The cast assumes the form was shown with a ModuleProgram owner; it drops that owner's
        ' reference to this form once it closes.
        CType(Owner, ModuleProgram)._searchwindow = Nothing
    End Sub

    Public Sub New()
        ' この呼び出しはデザイナーで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _CheckBox(CheckBoxIndex.MainProg) = CheckBoxMain
        _CheckBox(CheckBoxIndex.SubProg) = CheckBoxSub
        _CheckBox(CheckBoxIndex.SSubProg) = CheckBoxSSub
        _CheckBox(CheckBoxIndex.CSCPR) = CheckBoxCSCPR
        _CheckBox(CheckBoxIndex.SIMPR) = CheckBoxSIMPR

    End Sub

    ''' <summary>
    ''' Upper bound 4 gives five slots, matching the five CheckBoxIndex values 0 to 4.
    ''' </summary>
    Private _CheckBox(4) As CheckBox
    ''' <summary>
    ''' Set in Search_Load from Owner; Find and JumpFindObject read program data and tabs through
    ''' it, so no search can run before the form has loaded.
    ''' </summary>
    Private _Owner As ModuleProgram

    Private Sub Search_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub Search_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        _Owner = Owner
        Dim idx As Integer
        Dim i As Integer
        '全チェックOFF
        For idx = 0 To _CheckBox.Length - 1
            _CheckBox(idx).Checked = False
        Next
        '存在するシートをON
        For i = 0 To _Owner._ProgramData.SheetInfos.Length - 1
            'MAIN,SUB,SSUBが存在すればチェック
            Select Case _Owner._ProgramData.SheetInfos(i).SheetType
                Case TypeSheet.TypeMAIN
                    _CheckBox(CheckBoxIndex.MainProg).Checked = True
                Case TypeSheet.TypeSUB
                    _CheckBox(CheckBoxIndex.SubProg).Checked = True
                Case TypeSheet.TypeSSUB
                    _CheckBox(CheckBoxIndex.SSubProg).Checked = True
                Case TypeSheet.TypeCSCPR
                    _CheckBox(CheckBoxIndex.CSCPR).Checked = True
                Case TypeSheet.TypeSIMPR
                    _CheckBox(CheckBoxIndex.SIMPR).Checked = True
            End Select
        Next
        '各コントロール初期設定
        ComboBoxCondition.SelectedIndex = 0
        ListView1.View = View.Details
        ListView1.HeaderStyle = ColumnHeaderStyle.Clickable
        ListView1.FullRowSelect = True
        ListView1.HideSelection = False
        TextBoxCondition.ShortcutsEnabled = False
    End Sub

    Private Sub ButtonFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonFind.Click
        Dim FindType As FindCond
        ' The combo index is converted to the enum by value, with no range check.
        FindType = ComboBoxCondition.SelectedIndex
        '検索場所のチェック
        Dim isCheck As Boolean = False
        Dim idx As Integer
        ' At least one search place must be ticked; the loop stops at the first ticked box.
        For idx = 0 To _CheckBox.Length - 1
            If _CheckBox(idx).Checked Then
                isCheck = True
                Exit For
            End If
        Next
        If isCheck = False Then
            'チェックなし
            MsgBox(My.Resources.MSG_NONE_FINDPLACE, MsgBoxStyle.Exclamation, Me.Text)
            CheckBoxMain.Focus()
            Exit Sub
        End If
        ' The list is emptied before Find, so an early exit in Find (for example empty search
        ' text) leaves an empty list.
        ListView1.Items.Clear()
        Find(FindType)
    End Sub

    ''' <summary>
    ''' Holds the hits of the last search in display order; it is rebuilt by each Find and indexed
    ''' by ListView row in ListView1_Click.
    ''' </summary>
    Private _PartsInfos() As ITELDATOR.PartsInfo
    Private Sub Find(ByVal FindType As FindCond)
        Dim Condition As String = Me.TextBoxCondition.Text
        Dim CompareName As String
        Dim Order As Integer = 0
        CompareName = ""
        Dim bHit As Boolean = False
        ' The previous hits are discarded so that Nothing after the loop means no hit this time.
        _PartsInfos = Nothing
        Dim PartsInf() As ITELDATOR.PartsInfo
        PartsInf = _Owner._ProgramData.PartsInfos

        Dim idx As Integer

        ' Empty search text or no parts ends the search silently, with no message.
        If String.IsNullOrEmpty(Condition) Then Exit Sub
        If IsNothing(PartsInf) Then Exit Sub

        '順位番号の場合は数値変換する
        If FindType = FindCond.Ordernumber Then
            ' IsNumeric accepts more than Integer.TryParse does: "1.5" or "99999999999" pass
            ' IsNumeric but fail TryParse and get MSG_ERROR_INPUT, while "abc" fails IsNumeric and
            ' gets MSG_NOT_NUMERIC_FINDORDER.
            If IsNumeric(Condition) Then
                Dim i As Integer = 0
                If Integer.TryParse(Condition, i) = False Then
                    MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation, Me.Text)
                    TextBoxCondition.SelectAll()
                    TextBoxCondition.Focus()
                    Exit Sub
                End If
                Order = Integer.Parse(Condition)
            Else
                MsgBox(My.Resources.MSG_NOT_NUMERIC_FINDORDER, MsgBoxStyle.Exclamation, Me.Text)
                TextBoxCondition.SelectAll()
                TextBoxCondition.Focus()
                Exit Sub
            End If
        End If
        Me.Cursor = Cursors.WaitCursor
        For idx = 0 To PartsInf.Length - 1
            bHit = False
            ' CheckFindDataType filters by search place and part type first; parts it rejects are
            ' never compared.
            If CheckFindDataType(FindType, PartsInf(idx)) Then
                Select Case FindType
                    Case FindCond.ModuleName
                        CompareName = PartsInf(idx).KeyName
                        ' Block names are compared with the current culture, ignoring case.
                        bHit = CompareName.Equals(Condition, StringComparison.CurrentCultureIgnoreCase)
                    Case FindCond.Outputterminal
                        bHit = RegisterHitTest(Condition, PartsInf, idx)
                    Case FindCond.Ordernumber
                        bHit = (Order = PartsInf(idx).Order)
                    Case FindCond.Moduleoutputname
                        ' The module's formatted output name, such as MM005, is compared rather
                        ' than any stored name.
                        CompareName = GetModuleoutRegistername(PartsInf(idx))
                        bHit = CompareName.Equals(Condition, StringComparison.CurrentCultureIgnoreCase)
                    Case FindCond.Registername
                        bHit = RegisterHitTest(Condition, PartsInf, idx)
                End Select
            End If
            If bHit Then
                Dim IsSetted As Boolean = False
                ' The array grows by one per distinct hit: the first hit creates one slot, and for
                ' example a third distinct hit grows length 2 to 3 and is stored at index 2.
                If IsNothing(_PartsInfos) Then
                    ReDim _PartsInfos(0)
                Else
                    'すでに登録されているならスキップ
                    Dim j As Integer
                    For j = 0 To _PartsInfos.Length - 1
                        ' A part already collected, matched by PartsID, is not added again.
                        If _PartsInfos(j).PartsID = PartsInf(idx).PartsID Then
                            IsSetted = True
                            Exit For
                        End If
                    Next
                    If IsSetted = False Then
                        ReDim Preserve _PartsInfos(_PartsInfos.Length)
                    End If
                End If
                If IsSetted = False Then
                    _PartsInfos(_PartsInfos.Length - 1) = PartsInf(idx)
                End If
            End If
        Next
        Me.Cursor = Cursors.Default
        '検出した場合は結果表示
        If Not IsNothing(_PartsInfos) Then
            ' The upper-cased search text is passed along because some result columns show it
            ' instead of a value read from the part.
            DispFindResult(FindType, Condition.ToUpper)
        Else
            '検出しない場合は結果を通知する
            Dim Msg As String
            Msg = My.Resources.MSG_NOTFOUND_DATA
            ' The searched text is appended after a blank line so the message shows what was not
            ' found.
            Msg += vbCrLf & vbCrLf & Condition
            MsgBox(Msg, MsgBoxStyle.Information, Me.Text)
            TextBoxCondition.SelectAll()
            TextBoxCondition.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Matches either the part's own register mark or, failing that, the register marks of its
    ''' input and parameter operands.
    ''' </summary>
    Private Function RegisterHitTest(ByVal Condition As String, ByVal PartsInf() As ITELDATOR.PartsInfo, ByVal CheckIndex As Integer) As Boolean
        Dim IsRegisterObj As Boolean = False
        Select Case PartsInf(CheckIndex).PartsType
            ' Only input and output parts carry a register of their own; other parts go straight
            ' to the operand checks.
            Case TypePartsInfo.TypeInput, TypePartsInfo.TypeOutput, TypePartsInfo.TypeOutputEN
                IsRegisterObj = True
        End Select
        If IsRegisterObj Then
            ' A part not on a page (negative PageIndex) returns False here, before its operands
            ' are checked.
            If PartsInf(CheckIndex).PageIndex < 0 Then Return False
            If Host.GetDRegInfoByKeyname(PartsInf(CheckIndex).KeyName, USE_PARA_VER).sDRegMark.Equals(Condition, StringComparison.CurrentCultureIgnoreCase) Then
                Return True
            End If
        End If
        ' Parameter operands are checked only when input operands exist; with PartsIDIn = Nothing
        ' the result is False even if PartsIDPara is set.
        If Not IsNothing(PartsInf(CheckIndex).PartsIDIn) Then
            '入力オペランドを検索
            If Find_PartsID(PartsInf(CheckIndex).PartsIDIn, Condition, PartsInf) = True Then
                Return True
            End If
            If IsNothing(PartsInf(CheckIndex).PartsIDPara) Then Return False
            If Find_PartsID(PartsInf(CheckIndex).PartsIDPara, Condition, PartsInf) = True Then
                Return True
            End If
            Return False
        End If
        Return False
    End Function

    ''' <summary>
    ''' For each operand ID, scans all parts for that PartsID and compares its host register mark,
    ''' ignoring case; the first match returns True.
    ''' </summary>
    Private Function Find_PartsID(ByVal IDs() As Integer, ByVal Condition As String, ByVal PartsInf() As ITELDATOR.PartsInfo) As Boolean
        Dim idx As Integer
        Dim j As Integer
        Dim sOpe As String
        Dim PartsID As Integer
        Dim kamoku As YSSAddin.IYSS_Host.DRegisterInfo
        For idx = 0 To IDs.Length - 1
            PartsID = IDs(idx)
            sOpe = ""
            For j = 0 To PartsInf.Length - 1
                ' Operand parts are matched by ID alone; their page or search place is not
                ' checked.
                If PartsInf(j).PartsID = PartsID Then
                    '動作OBJNAMEを取得
                    kamoku = Host.GetDRegInfoByKeyname(PartsInf(j).KeyName, USE_PARA_VER)
                    If kamoku.sDRegMark.Equals(Condition, StringComparison.CurrentCultureIgnoreCase) Then
                        Return True
                    End If
                End If
            Next
        Next
        Return False
    End Function

    ''' <summary>
    ''' Decides from the place checkboxes whether the part's sheet type may be searched; parts not
    ''' on a page, or of any other sheet type, are excluded.
    ''' </summary>
    Private Function CheckFindPlace(ByVal PartsInfo As ITELDATOR.PartsInfo) As Boolean
        If PartsInfo.PageIndex < 0 Then Return False

        Select Case PartsInfo.SheetType
            Case TypeSheet.TypeMAIN
                Return CheckBoxMain.Checked
            Case TypeSheet.TypeSUB
                Return CheckBoxSub.Checked
            Case TypeSheet.TypeSSUB
                Return CheckBoxSSub.Checked
            Case TypeSheet.TypeCSCPR
                Return CheckBoxCSCPR.Checked
            Case TypeSheet.TypeSIMPR
                Return CheckBoxSIMPR.Checked
        End Select
        Return False
    End Function

    ''' <summary>
    ''' Sets which part types each search condition considers, after the search place check has
    ''' passed.
    ''' </summary>
    Private Function CheckFindDataType(ByVal FindType As FindCond, ByVal PartsInfo As ITELDATOR.PartsInfo) As Boolean
        If CheckFindPlace(PartsInfo) = False Then Return False

        Select Case FindType
            Case FindCond.ModuleName
                Return PartsInfo.PartsType = TypePartsInfo.TypeModule
            Case FindCond.Outputterminal
                Select Case PartsInfo.PartsType
                    ' Output terminal search also includes SUBOUT parts, which RegisterHitTest can
                    ' only match through their operands.
                    Case TypePartsInfo.TypeOutput, TypePartsInfo.TypeOutputEN, TypePartsInfo.TypeSUBOUT
                        Return True
                    Case Else
                        Return False
                End Select
            Case FindCond.Moduleoutputname
                Return PartsInfo.PartsType = TypePartsInfo.TypeModule
            Case FindCond.Registername
                Select Case PartsInfo.PartsType
                    Case TypePartsInfo.TypeModule, TypePartsInfo.TypeInput, TypePartsInfo.TypeOutput, TypePartsInfo.TypeOutputEN, TypePartsInfo.TypeSUBOUT
                        Return True
                    Case Else
                        Return False
                End Select
            Case FindCond.Ordernumber
                ' Order number search covers modules and both output kinds; inputs and every other
                ' type are excluded.
                Select Case PartsInfo.PartsType
                    Case TypePartsInfo.TypeModule, TypePartsInfo.TypeOutput, TypePartsInfo.TypeOutputEN
                        Return True
                    Case TypePartsInfo.TypeInput
                        Return False
                    Case Else
                        Return False
                End Select
        End Select
        Return False
    End Function
    Private Sub DispFindResult(ByVal Condition As FindCond, ByVal CheckData As String)
        Dim Headers(3) As String
        Dim Parts(3) As String
        ' Clear removes both columns and items, so the four column headers are added again on
        ' every display.
        Me.ListView1.Clear()
        Select Case Condition
            Case FindCond.ModuleName
                Headers(0) = My.Resources.FINDHEADER_MODULENAME
                Headers(1) = My.Resources.FINDHEADER_PROG
                Headers(2) = My.Resources.FINDHEADER_PAGE
                Headers(3) = My.Resources.FINDHEADER_ORDER
            Case FindCond.Outputterminal
                Headers(0) = My.Resources.FINDHEADER_OUTPUTNAME
                Headers(1) = My.Resources.FINDHEADER_PROG
                Headers(2) = My.Resources.FINDHEADER_PAGE
                Headers(3) = My.Resources.FINDHEADER_ORDER
            Case FindCond.Moduleoutputname
                Headers(0) = My.Resources.FINDHEADER_MODULEOUT
                Headers(1) = My.Resources.FINDHEADER_PROG
                Headers(2) = My.Resources.FINDHEADER_PAGE
                Headers(3) = My.Resources.FINDHEADER_MODULENAME
            Case FindCond.Registername
                Headers(0) = My.Resources.FINDHEADER_REGISTER
                Headers(1) = My.Resources.FINDHEADER_PROG
                Headers(2) = My.Resources.FINDHEADER_PAGE
                Headers(3) = My.Resources.FINDHEADER_OBJECT
            Case FindCond.Ordernumber
                Headers(0) = My.Resources.FINDHEADER_ORDER
                Headers(1) = My.Resources.FINDHEADER_PROG
                Headers(2) = My.Resources.FINDHEADER_PAGE
                Headers(3) = My.Resources.FINDHEADER_OBJECT
        End Select

        Dim i As Integer
        For i = 0 To Headers.Length - 1
            ListView1.Columns.Add(Headers(i))
        Next
        ' Each pass adds exactly one item to a freshly cleared list, so Items(i) is the row just
        ' added and row i stays aligned with _PartsInfos(i).
        For i = 0 To _PartsInfos.Length - 1
            Select Case Condition
                Case FindCond.ModuleName
                    Parts(0) = GetObjectName(_PartsInfos(i))
                    Parts(1) = GetSheetName(_PartsInfos(i))
                    Parts(2) = GetPage(_PartsInfos(i))
                    Parts(3) = GetOrder(_PartsInfos(i))
                Case FindCond.Outputterminal
                    Parts(0) = GetObjectName(_PartsInfos(i))
                    Parts(1) = GetSheetName(_PartsInfos(i))
                    Parts(2) = GetPage(_PartsInfos(i))
                    Parts(3) = GetOrder(_PartsInfos(i))
                Case FindCond.Moduleoutputname
                    ' Module output and register searches show the upper-cased search text in the
                    ' first column, not a value read back from the part.
                    Parts(0) = CheckData
                    Parts(1) = GetSheetName(_PartsInfos(i))
                    Parts(2) = GetPage(_PartsInfos(i))
                    Parts(3) = _PartsInfos(i).KeyName
                Case FindCond.Registername
                    Parts(0) = CheckData
                    Parts(1) = GetSheetName(_PartsInfos(i))
                    Parts(2) = GetPage(_PartsInfos(i))
                    Parts(3) = GetObjectName(_PartsInfos(i))
                Case FindCond.Ordernumber
                    Parts(0) = GetOrder(_PartsInfos(i))
                    Parts(1) = GetSheetName(_PartsInfos(i))
                    Parts(2) = GetPage(_PartsInfos(i))
                    Parts(3) = GetObjectName(_PartsInfos(i))
            End Select
            ListView1.Items.Add(Parts(0))
            Dim j As Integer
            For j = 1 To 3
                ListView1.Items(i).SubItems.Add(Parts(j))
            Next
        Next
    End Sub
    ''' <summary>
    ''' Builds the program label from sheet type and number: a SUB sheet 3 gives "SUB@3", a CSCPR
    ''' sheet 2 gives "SUB@CSCPR2", and SIMPR has no number.
    ''' </summary>
    Private Function GetSheetName(ByVal PartsInfo As ITELDATOR.PartsInfo) As String
        Select Case PartsInfo.SheetType
            Case TypeSheet.TypeMAIN
                Return "MAIN"
            Case TypeSheet.TypeSUB
                Return "SUB@" & PartsInfo.SheetNO.ToString
            Case TypeSheet.TypeSSUB
                Return "SSUB@" & PartsInfo.SheetNO.ToString
            Case TypeSheet.TypeCSCPR
                Return "SUB@CSCPR" & PartsInfo.SheetNO.ToString
            Case TypeSheet.TypeSIMPR
                Return "SUB@SIMPR"
            Case Else
                Return ""
        End Select
    End Function
    Private Function GetPage(ByVal PartsInfo As ITELDATOR.PartsInfo) As String
        ' PageIndex is zero-based and is shown one-based, so PageIndex 0 is shown as page 1.
        Return (PartsInfo.PageIndex + 1).ToString
    End Function
    Private Function GetOrder(ByVal PartsInfo As ITELDATOR.PartsInfo) As String
        Return PartsInfo.Order.ToString
    End Function
    ''' <summary>
    ''' Modules show their key name, outputs their register mark from the host, and inputs and
    ''' SUBOUT parts a fixed resource label.
    ''' </summary>
    Private Function GetObjectName(ByVal PartsInfo As ITELDATOR.PartsInfo) As String
        Select Case PartsInfo.PartsType
            Case TypePartsInfo.TypeModule
                Return PartsInfo.KeyName
            Case TypePartsInfo.TypeOutput
                Return Host.GetDRegInfoByKeyname(PartsInfo.KeyName, USE_PARA_VER).sDRegMark
            Case TypePartsInfo.TypeOutputEN
                Return Host.GetDRegInfoByKeyname(PartsInfo.KeyName, USE_PARA_VER).sDRegMark
            Case TypePartsInfo.TypeInput
                Return My.Resources.FINDHEADER_INPUT
            Case TypePartsInfo.TypeSUBOUT
                Return My.Resources.FINDHEADER_SUBOUT
            Case Else
                Return ""
        End Select
    End Function
    ''' <summary>
    ''' The order number is formatted with a sheet-based prefix and at least three digits: order 5
    ''' on MAIN gives "MM005", and order 1234 gives "MM1234".
    ''' </summary>
    Private Function GetModuleoutRegistername(ByVal PartsInfo As ITELDATOR.PartsInfo) As String
        '戻り値はフォーマット済み文字列
        Dim FormatText As String = ""
        Select Case PartsInfo.SheetType
            Case TypeSheet.TypeMAIN
                FormatText = "MM000"
            ' SUB, SSUB and CSCPR sheets share the SS prefix, so their output names can only be
            ' told apart by the program column.
            Case TypeSheet.TypeSSUB, TypeSheet.TypeSUB, TypeSheet.TypeCSCPR
                FormatText = "SS000"
            Case TypeSheet.TypeSIMPR
                FormatText = "SM000"
            Case Else
                ' Unknown sheet types return an empty string, which never equals the non-empty
                ' search text.
                Return ""
        End Select
        Return Format(PartsInfo.Order, FormatText)
    End Function
    ''' <summary>
    ''' Brings the owner window to the sheet tab, page and part of a search hit.
    ''' </summary>
    Private Sub JumpFindObject(ByVal PartsInfo As ITELDATOR.PartsInfo)
        Dim i As Integer = 0
        Dim Sheet As ProgramSheet
        Dim FoundIndex As Integer = -1
        'シートページをジャンプ
        For i = 0 To _Owner.Program_Sheets.TabCount - 1
            Sheet = _Owner.Program_Sheets.TabPages(i)
            If Sheet.SheetType = PartsInfo.SheetType And Sheet.SheetNo = PartsInfo.SheetNO Then
                Exit For
            End If
        Next
        ' When no tab matches, the For loop leaves i equal to TabCount, so nothing is selected.
        If i < _Owner.Program_Sheets.TabCount Then
            '該当シートに変更
            _Owner.Program_Sheets.SelectedIndex = i
            _Owner.Program_Pages.SelectedIndex = PartsInfo.PageIndex
            '部品を選択状態にする
            Dim Parts As PartsInfo = _Owner._ProgramData.PartsInfoByID(PartsInfo.PartsID)
            If IsNothing(Parts) = False Then
                _Owner.Program_Page.FocusParts(Parts.PartsID)
            End If
        End If
    End Sub
    Private Sub ListView1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.Click
        ' SelectedIndices is empty when a click selects nothing, giving -1 and no jump; otherwise
        ' the row number indexes _PartsInfos directly.
        Dim idx As Integer = If(ListView1.SelectedIndices.Count > 0, ListView1.SelectedIndices(0), -1)
        If idx >= 0 Then
            JumpFindObject(_PartsInfos(idx))
        End If

    End Sub
End Class
