' Holds the whole editable program model: a MAIN sheet plus numbered SUB, SSUB, CSCPR and SIMPR
' sheets. Each sheet has page titles. All parts sit in one flat list and are wired into a graph
' through each part's input slots (PartsInfoIn) and reverse links (PartsInfoOut). Editing calls
' work on the sheet and page held in _SelectedSheet, so SheetSelect or SheetAdd and a page
' selection must come first. SheetInfos and PartsInfos flatten the model to ITELDATOR records and
' back, turning object links into PartsID numbers, and sheets must be restored before parts.
' Clipboard work runs ClipAdd, ClipInit, then ClipPaste, and OrderReset renumbers execution order
' and module registers after structural changes.
Imports System.Collections.ObjectModel
Imports YSSAddin

<Serializable()> _
Public Class ProgramData

    ''' <summary>
    ''' New pages get this text as their title in PageAdd and PageInsert.
    ''' </summary>
    Private Const DefaultPageTitle As String = "Title:"

    ''' <summary>
    ''' SUB sheets use numbers 1–200 and SSUB sheets 201–256. The ranges don't overlap because both
    ''' kinds are stored in the one _objSheetSub array, indexed by sheet number.
    ''' </summary>
    Public Const SheetSub_MinNum As Integer = 1
    Public Const SheetSub_MaxNum As Integer = 200
    Public Const SheetSSub_MinNum As Integer = 201
    Public Const SheetSSub_MaxNum As Integer = 256
    ''' <summary>
    ''' CSCPR has two sheets and SIMPR one, each numbered from 1.
    ''' </summary>
    Public Const SheetCSCPR_MinNum As Integer = 1
    Public Const SheetCSCPR_MaxNum As Integer = 2
    Public Const SheetSIMPR_MinNum As Integer = 1
    Public Const SheetSIMPR_MaxNum As Integer = 1

    Private Const _PageMinNum As Integer = 1
    ''' <summary>
    ''' Upper limit on pages per sheet, checked by PageAdd and PageInsert.
    ''' </summary>
    Private Const _PageMaxNum As Integer = 256

    ''' <summary>
    ''' Highest PartsID issued or loaded so far. NewPartsID pre-increments it, and loading or adding
    ''' a part raises it to at least that part's ID, so fresh IDs stay above every ID already in the
    ''' list.
    ''' </summary>
    Private _iPartsID As Integer = 0
    ''' <summary>
    ''' Target of every "current sheet" call; Nothing when no sheet is selected. Most of those calls
    ''' then return a neutral value, but PartsInfoList, ClipInit and ClipRemovePartsNameList
    ''' dereference it.
    ''' </summary>
    Private _SelectedSheet As SheetInfo = Nothing
    Private _objSheetMain As SheetInfo
    ''' <summary>
    ''' Sized to SheetSSub_MaxNum so index n is sheet n for SUB (1–200) and SSUB (201–256) alike;
    ''' index 0 is never reached by the range loops.
    ''' </summary>
    Private _objSheetSub(SheetSSub_MaxNum) As SheetInfo
    ''' <summary>
    ''' Indexed directly by sheet number like the other sheet arrays, so slot 0 is outside every
    ''' range loop.
    ''' </summary>
    Private _objSheetCSCPR(SheetCSCPR_MaxNum) As SheetInfo
    Private _objSheetSIMPR(SheetSIMPR_MaxNum) As SheetInfo
    Private _Host As IYSS_Host
    ''' <summary>
    ''' Holds only parts placed on a page. Off-page inputs (PageIndex below 0) exist only as targets
    ''' of PartsInfoIn slots, never as list members.
    ''' </summary>
    Private _PartsInfoList As Collection(Of PartsInfo)
    ''' <summary>
    ''' Only stored and returned through BringPartsID; starts at -1.
    ''' </summary>
    Private _BringPartsID As Integer = -1
    ''' <summary>
    ''' Comment limit that ClipPaste checks; 100 unless set through PartsInfoCommentMax.
    ''' </summary>
    Private _CommentMax As Integer = 100
    ''' <summary>
    ''' Clipboard state, created with the instance and never replaced; only its lists and mode
    ''' change.
    ''' </summary>
    Private _ClipParts As New ClipParts

    ''' <summary>
    ''' Returns the highest sheet number for a numbered sheet type. MAIN or any other type falls
    ''' through with iMaxNo at its default, so the result is 0.
    ''' </summary>
    Default Public ReadOnly Property GetSheetMaxNo(ByVal SheetType As ITELDATOR.TypeSheet) As Integer
        Get
            Dim iMaxNo As Integer
            If SheetType = ITELDATOR.TypeSheet.TypeSUB Then
                iMaxNo = SheetSub_MaxNum
            ElseIf SheetType = ITELDATOR.TypeSheet.TypeSSUB Then
                iMaxNo = SheetSSub_MaxNum
            ElseIf SheetType = ITELDATOR.TypeSheet.TypeCSCPR Then
                iMaxNo = SheetCSCPR_MaxNum
            ElseIf SheetType = ITELDATOR.TypeSheet.TypeSIMPR Then
                iMaxNo = SheetSIMPR_MaxNum
            End If
            Return iMaxNo
        End Get
    End Property

    ''' <summary>
    ''' Stores value into the slot without touching it, unlike _Sheet's setter, which writes
    ''' value.SheetNO for MAIN. SheetRemove uses this path when PartsFlg is set, so a MAIN slot can
    ''' be cleared with Nothing.
    ''' </summary>
    Private WriteOnly Property PartsSheetDel(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNo As Integer) As SheetInfo
        Set(ByVal value As SheetInfo)
            Select Case sheetType
                Case ITELDATOR.TypeSheet.TypeMAIN
                    _objSheetMain = value
                Case ITELDATOR.TypeSheet.TypeSUB
                    _objSheetSub(sheetNo) = value
                Case ITELDATOR.TypeSheet.TypeSSUB
                    ' SSUB sheets share the SUB array; the sheet number alone (201–256) keeps them
                    ' apart.
                    _objSheetSub(sheetNo) = value
                Case ITELDATOR.TypeSheet.TypeCSCPR
                    _objSheetCSCPR(sheetNo) = value
                Case ITELDATOR.TypeSheet.TypeSIMPR
                    _objSheetSIMPR(sheetNo) = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Collects sheets that parts call as sub-programs and appends one record per match to
    ''' SaveSheetInfo, keeping any entries already there. For the SUB, SSUB and SIMPR kinds it scans
    ''' parts on Pdata's selected sheet for SSUB calls. For Program it scans MAIN records in
    ''' Pdata.PartsInfos for SUB and SSUB calls.
    ''' </summary>
    Public Sub CheckParts(ByRef Pdata As ProgramData, ByVal PartsKind As IYSS_Host.PartsKind, ByRef SaveSheetInfo() As ITELDATOR.SheetInfo)
        ' With no array passed in, entry 0 becomes Pdata's selected sheet, so Pdata must have a
        ' selection.
        If IsNothing(SaveSheetInfo) Then
            ReDim Preserve SaveSheetInfo(0)
            SaveSheetInfo(0).SheetType = Pdata._SelectedSheet.SheetType
            SaveSheetInfo(0).SheetNo = Pdata._SelectedSheet.SheetNO
        End If

        Dim I As Integer
        Dim objWorkArray() As PartsInfo
        Dim J As Integer
        Dim K As Integer

        If PartsKind = IYSS_Host.PartsKind.SheetSub Or PartsKind = IYSS_Host.PartsKind.SheetSSub Or PartsKind = IYSS_Host.PartsKind.SheetSIMPR Then
            ' Parts come from this instance's list, while the sheet filter and the sheet table
            ' come from Pdata.
            objWorkArray = New PartsInfo(_PartsInfoList.Count - 1) {}
            _PartsInfoList.CopyTo(objWorkArray, 0)
            For Each objPartsInfo As PartsInfo In objWorkArray
                If objPartsInfo.SheetType = Pdata._SelectedSheet.SheetType And objPartsInfo.SheetNO = Pdata._SelectedSheet.SheetNO Then
                    ' Matches module marks starting with SSUB, IFSSUB or GTSSUB, ignoring case.
                    If Left(objPartsInfo.ModuleInfo.sModuleMark, 4).Equals("SSUB", StringComparison.CurrentCultureIgnoreCase) Or Left(objPartsInfo.ModuleInfo.sModuleMark, 6).Equals("IFSSUB", StringComparison.CurrentCultureIgnoreCase) Or Left(objPartsInfo.ModuleInfo.sModuleMark, 6).Equals("GTSSUB", StringComparison.CurrentCultureIgnoreCase) Then
                        For I = 0 To Pdata.SheetInfos.Length - 1
                            ' A sheet counts when it is an SSUB sheet whose number, as text,
                            ' equals the same count of trailing characters of the mark. For
                            ' "SSUB@201" and sheet 201, the last three characters "201" match.
                            If Pdata.SheetInfos(I).SheetType = ITELDATOR.TypeSheet.TypeSSUB And Pdata.SheetInfos(I).SheetNo.ToString().Equals(Right(objPartsInfo.ModuleInfo.sModuleMark, Pdata.SheetInfos(I).SheetNo.ToString().Length)) Then
                                ReDim Preserve SaveSheetInfo(SaveSheetInfo.Length)
                                ' IndexOf is zero-based and Mid is one-based, so adding 2 starts
                                ' just after "@". For "SSUB@201", IndexOf gives 4 and Mid from
                                ' position 6 yields "201", converted by CInt.
                                SaveSheetInfo(SaveSheetInfo.Length - 1).SheetNo = CInt(Mid(objPartsInfo.ModuleInfo.sModuleMark, objPartsInfo.ModuleInfo.sModuleMark.IndexOf("@") + 2))
                                SaveSheetInfo(SaveSheetInfo.Length - 1).SheetType = ITELDATOR.TypeSheet.TypeSSUB
                            End If
                        Next
                    End If
                End If
            Next
        ElseIf PartsKind = IYSS_Host.PartsKind.Program Then
            ' The Program kind works from flattened records, where the called sub-program is named
            ' in KeyName instead of a ModuleInfo.
            For I = 0 To Pdata.PartsInfos.Length - 1
                If Pdata.PartsInfos(I).SheetType = ITELDATOR.TypeSheet.TypeMAIN Then
                    ' SSUB-style keys are recorded as TypeSSUB here; SUB-style keys in the branch
                    ' below are recorded as TypeSUB.
                    If Left(Pdata.PartsInfos(I).KeyName, 4).Equals("SSUB", StringComparison.CurrentCultureIgnoreCase) Or Left(Pdata.PartsInfos(I).KeyName, 6).Equals("IFSSUB", StringComparison.CurrentCultureIgnoreCase) Or Left(Pdata.PartsInfos(I).KeyName, 6).Equals("GTSSUB", StringComparison.CurrentCultureIgnoreCase) Then
                        For J = 0 To Pdata.SheetInfos.Length - 1
                            If Pdata.SheetInfos(J).SheetType = ITELDATOR.TypeSheet.TypeSSUB And Pdata.SheetInfos(J).SheetNo.ToString().Equals(Right(Pdata.PartsInfos(I).KeyName, Pdata.SheetInfos(J).SheetNo.ToString().Length)) Then
                                ReDim Preserve SaveSheetInfo(SaveSheetInfo.Length)
                                SaveSheetInfo(SaveSheetInfo.Length - 1).SheetNo = CInt(Mid(Pdata.PartsInfos(I).KeyName, Pdata.PartsInfos(I).KeyName.IndexOf("@") + 2))
                                SaveSheetInfo(SaveSheetInfo.Length - 1).SheetType = ITELDATOR.TypeSheet.TypeSSUB
                            End If
                        Next
                    ElseIf Left(Pdata.PartsInfos(I).KeyName, 3).Equals("SUB", StringComparison.CurrentCultureIgnoreCase) Or Left(Pdata.PartsInfos(I).KeyName, 5).Equals("IFSUB", StringComparison.CurrentCultureIgnoreCase) Or Left(Pdata.PartsInfos(I).KeyName, 5).Equals("GTSUB", StringComparison.CurrentCultureIgnoreCase) Then
                        ' Same trailing-number match and number extraction as above, checked
                        ' against SUB sheets.
                        For K = 0 To Pdata.SheetInfos.Length - 1
                            If Pdata.SheetInfos(K).SheetType = ITELDATOR.TypeSheet.TypeSUB And Pdata.SheetInfos(K).SheetNo.ToString().Equals(Right(Pdata.PartsInfos(I).KeyName, Pdata.SheetInfos(K).SheetNo.ToString().Length)) Then
                                ReDim Preserve SaveSheetInfo(SaveSheetInfo.Length)
                                SaveSheetInfo(SaveSheetInfo.Length - 1).SheetNo = CInt(Mid(Pdata.PartsInfos(I).KeyName, Pdata.PartsInfos(I).KeyName.IndexOf("@") + 2))
                                SaveSheetInfo(SaveSheetInfo.Length - 1).SheetType = ITELDATOR.TypeSheet.TypeSUB
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Sub

    Private Sub SheetRemove_ForParts(ByRef PdataSheet As YSSAddin.ITELDATOR.SheetInfo)
        Dim clonePdata As ProgramData = Me.Clone
        With clonePdata
            Dim objPartsInfoList As Collection(Of PartsInfo) = ._PartsInfoList
            Dim selectSheetInfo As SheetInfo = Nothing
            selectSheetInfo = ._Sheet(PdataSheet.SheetType, PdataSheet.SheetNo)

            Dim objWorkArray(objPartsInfoList.Count - 1) As PartsInfo
            objPartsInfoList.CopyTo(objWorkArray, 0)

            For Each objPartsInfo As PartsInfo In objWorkArray
                If (objPartsInfo.SheetType = selectSheetInfo.SheetType And objPartsInfo.SheetNO = selectSheetInfo.SheetNO) Then
                    For I As Integer = 0 To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                        Dim objParts As PartsInfo = objPartsInfo.PartsInfoIn(I)
                        If (objParts IsNot Nothing) Then
                            Do While (objParts.PartsInfoOut.Contains(objPartsInfo))
                                objParts.PartsInfoOut.Remove(objPartsInfo)
                            Loop
                            objPartsInfo.PartsInfoIn(I) = Nothing
                        End If
                    Next
                    For Each partsInfoOut As PartsInfo In objPartsInfo.PartsInfoOut
                        For I As Integer = 0 To partsInfoOut.PartsInfoIn.GetUpperBound(0)
                            If (Object.ReferenceEquals(partsInfoOut.PartsInfoIn(I), objPartsInfo)) Then
                                partsInfoOut.PartsInfoIn(I) = Nothing
                            End If
                        Next
                    Next
                    objPartsInfo.PartsInfoOut.Clear()
                    objPartsInfoList.Remove(objPartsInfo)
                End If
            Next

            selectSheetInfo.PageTitle.Clear()
            selectSheetInfo.PageTitle = Nothing

            .PartsSheetDel(selectSheetInfo.SheetType, selectSheetInfo.SheetNO) = Nothing

            selectSheetInfo = Nothing
        End With
    End Sub

    ''' <summary>MAINからパーツを削除する</summary>
    ''' <remarks>実装予定なし</remarks>
    Public Sub DeleteModule_FromMAIN()
        Dim MAINPartsInfo(Me._PartsInfoList.Count - 1) As PartsInfo
        Me._PartsInfoList.CopyTo(MAINPartsInfo, 0)

        For Each objPartsInfo As PartsInfo In MAINPartsInfo
            If objPartsInfo.SheetType = ITELDATOR.TypeSheet.TypeMAIN Then

            End If
        Next

    End Sub
    ''' <summary>使用できるモジュール記号かどうか調べる(MM)</summary>
    Public Shared Function CheckRegisterModuleMAIN(ByVal dRegisterInfo As IYSS_Host.DRegisterInfo) As Boolean
        ' Accepts exactly "PNO_MM" followed by three digits, case-sensitive. "PNO_MM012" passes,
        ' while "PNO_MM12" and "PNO_MM0123" fail.
        Return System.Text.RegularExpressions.Regex.Match(dRegisterInfo.KeyName, "^PNO_MM\d{3}$").Success
    End Function
    ''' <summary>使用できるモジュール記号かどうか調べる(MS)</summary>
    Public Shared Function CheckRegisterModuleSUB(ByVal dRegisterInfo As IYSS_Host.DRegisterInfo) As Boolean
        ' Same shape with the MS prefix.
        Return System.Text.RegularExpressions.Regex.Match(dRegisterInfo.KeyName, "^PNO_MS\d{3}$").Success
    End Function
    ''' <summary>使用できるモジュール記号かどうか調べる(SM)</summary>
    Public Shared Function CheckRegisterModuleSIM(ByVal dRegisterInfo As IYSS_Host.DRegisterInfo) As Boolean
        ' Same shape with the SM prefix.
        Return System.Text.RegularExpressions.Regex.Match(dRegisterInfo.KeyName, "^PNO_SM\d{3}$").Success
    End Function

    ''' <summary>使用できるモジュール記号かどうか調べる(MM,MS,SM)</summary>
    Public Shared Function CheckRegisterModule(ByVal dRegisterInfo As IYSS_Host.DRegisterInfo) As Boolean
        ' Accepts PNO_MM, PNO_MS or PNO_SM plus three digits; "PNO_SS001" does not match.
        ' ClipPaste uses this to decide which copied links stay as direct references.
        Return System.Text.RegularExpressions.Regex.Match(dRegisterInfo.KeyName, "^PNO_(M[SM]|SM)\d{3}$").Success
    End Function

    ''' <summary>
    ''' Parameter registers reserved for SUB sheets. ClipPaste refuses to put inputs using them on
    ''' other sheet types, except PNO_SARG01 on a CSCPR sheet.
    ''' </summary>
    Public Shared SUB_INIT_InputList() As String = New String() {"PNO_SARG01", "PNO_SARG02", "PNO_SARG03", "PNO_SARG04"}
    ''' <summary>
    ''' Parameter registers reserved for SSUB sheets; ClipPaste refuses them on any other sheet
    ''' type.
    ''' </summary>
    Public Shared SSUB_INIT_InputLIst() As String = New String() {"PNO_SSARG01", "PNO_SSARG02", "PNO_SSARG03", "PNO_SSARG04"}
    ''' <summary>
    ''' The single parameter register a CSCPR sheet may use among the SUB ones.
    ''' </summary>
    Public Shared CSCPR_INIT_InputList() As String = New String() {"PNO_SARG01"}

    ''' <summary>
    ''' Exact, case-sensitive lookup of the key in SUB_INIT_InputList.
    ''' </summary>
    Public Shared Function CheckRegisterParamSub(ByVal dRegisterInfo As IYSS_Host.DRegisterInfo) As Boolean

        For Each l_strInputList As String In SUB_INIT_InputList
            If String.Equals(dRegisterInfo.KeyName, l_strInputList) Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Same exact lookup against the SSUB list.
    ''' </summary>
    Public Shared Function CheckRegisterParamSSub(ByVal dRegisterInfo As IYSS_Host.DRegisterInfo) As Boolean

        For Each l_Input As String In SSUB_INIT_InputLIst
            If String.Equals(dRegisterInfo.KeyName, l_Input) Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <remarks>CSC & SIM PR Parameter</remarks>
    Public Shared Function CheckRegisterParamCSCPR(ByVal dRegisterInfo As IYSS_Host.DRegisterInfo) As Boolean

        ' Exact, case-sensitive lookup against CSCPR_INIT_InputList.
        For Each l_strInputList As String In CSCPR_INIT_InputList
            If String.Equals(dRegisterInfo.KeyName, l_strInputList) Then
                Return True
            End If
        Next
        Return False

    End Function

    ''' <summary>使用できるモジュール記号かどうか調べる(SUB,SSUB)</summary>
    Public Shared Function CheckSubProgram(ByVal sModuleMark As String) As System.Text.RegularExpressions.Match
        ' Returns the Match so callers can read its groups: an optional GT or IF prefix,
        ' "SheetType" as SUB or SSUB, and "SheetNO" of one to three digits. "IFSSUB@201" gives
        ' SheetType "SSUB" and SheetNO "201", while "SUB@1000" fails. The comparison is
        ' case-sensitive.
        Return System.Text.RegularExpressions.Regex.Match(sModuleMark, "^(?<Name>(|GT|IF)(?<SheetType>SUB|SSUB))@(?<SheetNO>[0-9]{1,3})$")
    End Function

    ''' <summary>制御モジュールかどうかを調べる</summary>
    Public Shared Function CheckControlBlock(ByVal sModuleMark As String) As IYSS_Host.ControlFunction
        ' Exact, case-sensitive comparison. Any other mark, including "bsc1", returns
        ' ControlFunction.NoUseControl.
        If String.Equals(sModuleMark, "BSC1") Then
            Return IYSS_Host.ControlFunction.SingleLoopControl
        ElseIf String.Equals(sModuleMark, "BSC2") Then
            Return IYSS_Host.ControlFunction.TwoLoopControl
        ElseIf String.Equals(sModuleMark, "CSC") Then
            Return IYSS_Host.ControlFunction.CascadeControl
        ElseIf String.Equals(sModuleMark, "SSC") Then
            Return IYSS_Host.ControlFunction.SelectorControl
        Else
            Return IYSS_Host.ControlFunction.NoUseControl
        End If
    End Function

    ''' <summary>
    ''' With MainFlg True every sheet slot stays empty and nothing is selected. The default creates
    ''' MAIN sheet 1, selects it and gives it one page, which is selected because PageSelectedIndex
    ''' starts at 0. OrderReset dereferences _objSheetMain, so an instance built with MainFlg True
    ''' needs a MAIN sheet before that call.
    ''' </summary>
    Public Sub New(ByVal host As IYSS_Host, Optional ByVal MainFlg As Boolean = False)
        _PartsInfoList = New Collection(Of PartsInfo)
        _Host = host
        If Not MainFlg Then
            SheetAdd(ITELDATOR.TypeSheet.TypeMAIN, 1)
        End If
    End Sub

    ''' <summary>
    ''' Appends one record for objSheetInfo, growing the array by one. A missing sheet adds nothing,
    ''' so empty slots leave no entries.
    ''' </summary>
    Private Sub _SheetInfosGet(ByVal objSheetInfo As SheetInfo, ByRef sheetInfos() As ITELDATOR.SheetInfo)
        If objSheetInfo Is Nothing Then Return

        Dim iIndex As Integer
        ' A Nothing array is treated as empty, so the first record lands at index 0.
        If IsNothing(sheetInfos) Then
            iIndex = 0
        Else
            iIndex = sheetInfos.Length
        End If
        ReDim Preserve sheetInfos(iIndex)
        sheetInfos(iIndex) = New ITELDATOR.SheetInfo
        sheetInfos(iIndex).SheetType = objSheetInfo.SheetType
        sheetInfos(iIndex).SheetNo = objSheetInfo.SheetNO
        sheetInfos(iIndex).SubName = objSheetInfo.SubName

        ' Titles are copied one at a time, resizing Title on each step; a sheet with no pages
        ' leaves Title as the new record holds it.
        Dim iTitle As Integer = -1
        For Each sTitle As String In objSheetInfo.PageTitle
            iTitle += 1
            ReDim Preserve sheetInfos(iIndex).Title(iTitle)
            sheetInfos(iIndex).Title(iTitle) = sTitle
        Next
    End Sub

    ''' <summary>
    ''' The getter's output order is fixed: MAIN, SUB 1–200, SSUB 201–256, CSCPR 1–2, SIMPR 1. It is
    ''' Nothing when no sheet exists.
    ''' </summary>
    Public Property SheetInfos() As ITELDATOR.SheetInfo()
        Get
            Dim arySheetInfos() As ITELDATOR.SheetInfo = Nothing
            _SheetInfosGet(_Sheet(ITELDATOR.TypeSheet.TypeMAIN, 1), arySheetInfos)
            For iSheetNo As Integer = SheetSub_MinNum To SheetSub_MaxNum
                _SheetInfosGet(_Sheet(ITELDATOR.TypeSheet.TypeSUB, iSheetNo), arySheetInfos)
            Next
            For iSheetNo As Integer = SheetSSub_MinNum To SheetSSub_MaxNum
                _SheetInfosGet(_Sheet(ITELDATOR.TypeSheet.TypeSSUB, iSheetNo), arySheetInfos)
            Next
            For iSheetNo As Integer = SheetCSCPR_MinNum To SheetCSCPR_MaxNum
                _SheetInfosGet(_Sheet(ITELDATOR.TypeSheet.TypeCSCPR, iSheetNo), arySheetInfos)
            Next
            For iSheetNo As Integer = SheetSIMPR_MinNum To SheetSIMPR_MaxNum
                _SheetInfosGet(_Sheet(ITELDATOR.TypeSheet.TypeSIMPR, iSheetNo), arySheetInfos)
            Next
            Return arySheetInfos
        End Get
        Set(ByVal value As ITELDATOR.SheetInfo())
            ' The setter first empties every numbered slot. MAIN is only replaced if value carries
            ' a MAIN record.
            For iSheetNo As Integer = SheetSub_MinNum To SheetSub_MaxNum
                _Sheet(ITELDATOR.TypeSheet.TypeSUB, iSheetNo) = Nothing
            Next
            For iSheetNo As Integer = SheetSSub_MinNum To SheetSSub_MaxNum
                _Sheet(ITELDATOR.TypeSheet.TypeSSUB, iSheetNo) = Nothing
            Next
            For iSheetNo As Integer = SheetCSCPR_MinNum To SheetCSCPR_MaxNum
                _Sheet(ITELDATOR.TypeSheet.TypeCSCPR, iSheetNo) = Nothing
            Next
            For iSheetNo As Integer = SheetSIMPR_MinNum To SheetSIMPR_MaxNum
                _Sheet(ITELDATOR.TypeSheet.TypeSIMPR, iSheetNo) = Nothing
            Next

            Dim objSheetInfo As SheetInfo
            ' Each record becomes a fresh SheetInfo, so the page selection and order counter
            ' restart at 0; PartsInfos' setter later raises Order again from the part records.
            ' _Sheet's setter stamps the type and number and forces MAIN to number 1.
            For Each mngSheetInfo As ITELDATOR.SheetInfo In value
                objSheetInfo = New SheetInfo
                objSheetInfo.SheetType = mngSheetInfo.SheetType
                objSheetInfo.SheetNO = mngSheetInfo.SheetNo
                For Each sTitle As String In mngSheetInfo.Title
                    objSheetInfo.PageTitle.Add(sTitle)
                Next
                objSheetInfo.SubName = mngSheetInfo.SubName
                _Sheet(mngSheetInfo.SheetType, mngSheetInfo.SheetNo) = objSheetInfo
            Next
        End Set
    End Property

    Public Property BringPartsID() As Integer
        Get
            Return _BringPartsID
        End Get
        Set(ByVal value As Integer)
            _BringPartsID = value
        End Set
    End Property

    ''' <summary>
    ''' Copies a part's own fields into a record; links are filled in later by the PartsInfos
    ''' getter. KeyName comes from the module mark for modules and from the D register key for
    ''' inputs and outputs. Other types, such as comments or SUBOUT, leave it unset.
    ''' </summary>
    Public Function PartsInfo2MngPartsInfo(ByVal objPartsInfo As PartsInfo) As ITELDATOR.PartsInfo
        Dim mngPartsInfo As ITELDATOR.PartsInfo
        mngPartsInfo = New ITELDATOR.PartsInfo
        ' Colour travels as a single ARGB integer and is restored with Color.FromArgb.
        mngPartsInfo.BackColorARGB = objPartsInfo.BackColor.ToArgb()
        ' The comment text travels in the Data field.
        mngPartsInfo.Data = objPartsInfo.Comment
        Select Case objPartsInfo.PartsType
            Case ITELDATOR.TypePartsInfo.TypeModule
                mngPartsInfo.KeyName = objPartsInfo.ModuleInfo.sModuleMark
            Case ITELDATOR.TypePartsInfo.TypeInput, ITELDATOR.TypePartsInfo.TypeOutput, ITELDATOR.TypePartsInfo.TypeOutputEN
                mngPartsInfo.KeyName = objPartsInfo.DRegisterInfo.KeyName
        End Select
        mngPartsInfo.Location = objPartsInfo.Location
        mngPartsInfo.Order = objPartsInfo.Order
        mngPartsInfo.PageIndex = objPartsInfo.PageIndex
        mngPartsInfo.PartsID = objPartsInfo.PartsID
        mngPartsInfo.SheetNO = objPartsInfo.SheetNO
        mngPartsInfo.SheetType = objPartsInfo.SheetType
        mngPartsInfo.Size = objPartsInfo.Size
        mngPartsInfo.PartsType = objPartsInfo.PartsType
        Return mngPartsInfo
    End Function

    ''' <summary>
    ''' Reverse of PartsInfo2MngPartsInfo. It resolves KeyName back through the host: module info by
    ''' module mark, register info by key. Link slots stay empty here; the PartsInfos setter fills
    ''' them.
    ''' </summary>
    Public Function MngPartsInfo2PartsInfo(ByVal mngPartsInfo As ITELDATOR.PartsInfo) As PartsInfo
        Dim objPartsInfo As New PartsInfo
        objPartsInfo.SheetType = mngPartsInfo.SheetType
        objPartsInfo.SheetNO = mngPartsInfo.SheetNO
        objPartsInfo.PageIndex = mngPartsInfo.PageIndex
        objPartsInfo.PartsID = mngPartsInfo.PartsID
        objPartsInfo.Location = mngPartsInfo.Location
        objPartsInfo.Size = mngPartsInfo.Size
        objPartsInfo.PartsType = mngPartsInfo.PartsType
        objPartsInfo.Order = mngPartsInfo.Order
        objPartsInfo.BackColor = Color.FromArgb(mngPartsInfo.BackColorARGB)
        objPartsInfo.Comment = mngPartsInfo.Data
        Select Case objPartsInfo.PartsType
            Case ITELDATOR.TypePartsInfo.TypeModule
                objPartsInfo.ModuleInfo = _Host.GetModuleInfo(mngPartsInfo.KeyName)
            Case ITELDATOR.TypePartsInfo.TypeInput, ITELDATOR.TypePartsInfo.TypeOutput, ITELDATOR.TypePartsInfo.TypeOutputEN
                objPartsInfo.DRegisterInfo = _Host.GetDRegInfoByKeyname(mngPartsInfo.KeyName, "")
        End Select
        Return objPartsInfo
    End Function

    ''' <summary>
    ''' Flattens the part graph to records, replacing each link with the linked part's PartsID; -1
    ''' marks an empty slot.
    ''' </summary>
    Public Property PartsInfos() As ITELDATOR.PartsInfo()
        Get
            Dim I As Integer
            Dim iIndex As Integer = 0
            Dim mngPartsInfos() As ITELDATOR.PartsInfo = New ITELDATOR.PartsInfo() {}
            ' Keyed by PartsID so each part is written once, even when it is reached both from the
            ' list and through a link.
            Dim htParts As New Hashtable
            Dim objIn As PartsInfo
            Dim iIn As Integer
            Dim iPara As Integer
            Dim iAdd As Integer

            For Each objPartsInfo As PartsInfo In _PartsInfoList
                If Not htParts.ContainsKey(objPartsInfo.PartsID) Then
                    htParts.Add(objPartsInfo.PartsID, objPartsInfo)
                    iIndex = mngPartsInfos.Length
                    ReDim Preserve mngPartsInfos(iIndex)
                    mngPartsInfos(iIndex) = PartsInfo2MngPartsInfo(objPartsInfo)

                    ' Both ID arrays start as long as PartsInfoIn and filled with -1; the trimming
                    ' below shortens them.
                    mngPartsInfos(iIndex).PartsIDIn = New Integer(objPartsInfo.PartsInfoIn.GetUpperBound(0)) {}
                    For I = mngPartsInfos(iIndex).PartsIDIn.GetLowerBound(0) To mngPartsInfos(iIndex).PartsIDIn.GetUpperBound(0)
                        mngPartsInfos(iIndex).PartsIDIn(I) = -1
                    Next
                    mngPartsInfos(iIndex).PartsIDPara = New Integer(objPartsInfo.PartsInfoIn.GetUpperBound(0)) {}
                    For I = mngPartsInfos(iIndex).PartsIDPara.GetLowerBound(0) To mngPartsInfos(iIndex).PartsIDPara.GetUpperBound(0)
                        mngPartsInfos(iIndex).PartsIDPara(I) = -1
                    Next

                    ' Module slots below PartsInfo.ParamStartNum are inputs and go to PartsIDIn at
                    ' the same index. Higher slots are parameters and go to PartsIDPara, shifted
                    ' down by ParamStartNum.
                    If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                        For iIn = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                            objIn = objPartsInfo.PartsInfoIn(iIn)
                            If objIn IsNot Nothing Then
                                If iIn < PartsInfo.ParamStartNum Then
                                    mngPartsInfos(iIndex).PartsIDIn(iIn) = objIn.PartsID
                                Else
                                    iPara = iIn - PartsInfo.ParamStartNum
                                    mngPartsInfos(iIndex).PartsIDPara(iPara) = objIn.PartsID
                                End If
                                ' An off-page input (PageIndex below 0) isn't in _PartsInfoList.
                                ' It is written here, right after the first part linking to it, or
                                ' it would be missing on reload.
                                If objIn.PageIndex < 0 AndAlso Not htParts.ContainsKey(objIn.PartsID) Then
                                    htParts.Add(objIn.PartsID, objIn)
                                    iAdd = mngPartsInfos.Length
                                    ReDim Preserve mngPartsInfos(iAdd)
                                    mngPartsInfos(iAdd) = PartsInfo2MngPartsInfo(objIn)
                                End If
                            End If
                        Next
                    Else
                        ' Other part types use slot 0 for the input and slot 1 for the parameter,
                        ' stored as PartsIDPara(0). PartsInfoIn must therefore have at least two
                        ' slots.
                        objIn = objPartsInfo.PartsInfoIn(0)
                        If objIn IsNot Nothing Then
                            mngPartsInfos(iIndex).PartsIDIn(0) = objIn.PartsID
                            If objIn.PageIndex < 0 AndAlso Not htParts.ContainsKey(objIn.PartsID) Then
                                htParts.Add(objIn.PartsID, objIn)
                                iAdd = mngPartsInfos.Length
                                ReDim Preserve mngPartsInfos(iAdd)
                                mngPartsInfos(iAdd) = PartsInfo2MngPartsInfo(objIn)
                            End If
                        End If
                        objIn = objPartsInfo.PartsInfoIn(1)
                        If objIn IsNot Nothing Then
                            mngPartsInfos(iIndex).PartsIDPara(0) = objIn.PartsID
                            If objIn.PageIndex < 0 AndAlso Not htParts.ContainsKey(objIn.PartsID) Then
                                htParts.Add(objIn.PartsID, objIn)
                                iAdd = mngPartsInfos.Length
                                ReDim Preserve mngPartsInfos(iAdd)
                                mngPartsInfos(iAdd) = PartsInfo2MngPartsInfo(objIn)
                            End If
                        End If
                    End If

                    For I = mngPartsInfos(iIndex).PartsIDIn.GetUpperBound(0) To mngPartsInfos(iIndex).PartsIDIn.GetLowerBound(0) Step -1
                        If 0 <= mngPartsInfos(iIndex).PartsIDIn(I) Then
                            Exit For
                        End If
                    Next
                    ReDim Preserve mngPartsInfos(iIndex).PartsIDIn(I)

                    ' Same trimming for the parameter IDs.
                    For I = mngPartsInfos(iIndex).PartsIDPara.GetUpperBound(0) To mngPartsInfos(iIndex).PartsIDPara.GetLowerBound(0) Step -1
                        If 0 <= mngPartsInfos(iIndex).PartsIDPara(I) Then
                            Exit For
                        End If
                    Next
                    ReDim Preserve mngPartsInfos(iIndex).PartsIDPara(I)
                End If
            Next
            Return mngPartsInfos
        End Get
        Set(ByVal value As ITELDATOR.PartsInfo())
            Dim objPartsInfo As PartsInfo
            Dim htParts As New Hashtable
            ' Rebuilds the graph from records, replacing all current parts. Sheets must already be
            ' set through SheetInfos, because records whose sheet doesn't exist are dropped.
            _PartsInfoList.Clear()

            Dim objIn As PartsInfo
            Dim objSheetInfo As SheetInfo
            Dim iIn As Integer
            Dim iPara As Integer
            Dim iIndex As Integer
            Dim I As Integer

            If value IsNot Nothing Then
                For Each mngPartsInfo As ITELDATOR.PartsInfo In value
                    objSheetInfo = _Sheet(mngPartsInfo.SheetType, mngPartsInfo.SheetNO)
                    If objSheetInfo IsNot Nothing Then
                        ' The sheet's order counter is raised to the highest loaded order so the
                        ' next added part continues after it. _iPartsID is raised the same way on
                        ' the next lines.
                        objSheetInfo.Order = Math.Max(objSheetInfo.Order, mngPartsInfo.Order)
                        objPartsInfo = MngPartsInfo2PartsInfo(mngPartsInfo)
                        _iPartsID = Math.Max(_iPartsID, objPartsInfo.PartsID)
                        ' Links first become placeholder parts holding only the target PartsID.
                        ' The second loop swaps them for the real parts once every record has been
                        ' read, so links to records later in the array still resolve.
                        If mngPartsInfo.PartsIDIn IsNot Nothing Then
                            For iIn = mngPartsInfo.PartsIDIn.GetLowerBound(0) To mngPartsInfo.PartsIDIn.GetUpperBound(0)
                                ' IDs at or past ParamStartNum in PartsIDIn are ignored;
                                ' parameters come only from PartsIDPara.
                                If iIn < PartsInfo.ParamStartNum Then
                                    objIn = New PartsInfo
                                    objIn.PartsID = mngPartsInfo.PartsIDIn(iIn)
                                    objPartsInfo.PartsInfoIn(iIn) = objIn
                                End If
                            Next
                        End If
                        If mngPartsInfo.PartsIDPara IsNot Nothing Then
                            If mngPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                                For iPara = mngPartsInfo.PartsIDPara.GetLowerBound(0) To mngPartsInfo.PartsIDPara.GetUpperBound(0)
                                    iIndex = iPara + PartsInfo.ParamStartNum
                                    ' A parameter index that doesn't fit the module's slot array
                                    ' is skipped.
                                    If iIndex <= objPartsInfo.PartsInfoIn.GetUpperBound(0) Then
                                        objIn = New PartsInfo
                                        objIn.PartsID = mngPartsInfo.PartsIDPara(iPara)
                                        objPartsInfo.PartsInfoIn(iIndex) = objIn
                                    End If
                                Next
                            ElseIf 0 <= mngPartsInfo.PartsIDPara.GetUpperBound(0) Then
                                objIn = New PartsInfo
                                objIn.PartsID = mngPartsInfo.PartsIDPara(0)
                                objPartsInfo.PartsInfoIn(1) = objIn
                            End If
                        End If
                        ' With duplicate PartsIDs the first record wins. Only parts with a page
                        ' index of 0 or more join the list; off-page inputs are kept in htParts
                        ' solely as link targets.
                        If Not htParts.ContainsKey(objPartsInfo.PartsID) Then
                            If 0 <= objPartsInfo.PageIndex Then
                                ' _PartsInfoAdd also recomputes each module's DRegisterInfo from
                                ' its sheet type and order.
                                _PartsInfoAdd(objPartsInfo.SheetType, objPartsInfo.SheetNO, objPartsInfo.PageIndex, objPartsInfo)
                            End If
                            htParts.Add(objPartsInfo.PartsID, objPartsInfo)
                        End If
                    End If
                Next

                ' Second pass: each placeholder is replaced by the part registered under its ID.
                ' An ID of -1, or one that wasn't loaded, isn't in htParts; the Hashtable indexer
                ' then returns Nothing and the slot ends empty.
                For Each objPartsInfo In _PartsInfoList
                    For I = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                        objIn = objPartsInfo.PartsInfoIn(I)
                        If objIn IsNot Nothing Then
                            objIn = CType(htParts(objIn.PartsID), PartsInfo)
                            ' Reverse links are recorded only on placed parts, matching how the
                            ' rest of the class keeps PartsInfoOut.
                            If objIn IsNot Nothing AndAlso 0 <= objIn.PageIndex AndAlso Not objIn.PartsInfoOut.Contains(objPartsInfo) Then
                                objIn.PartsInfoOut.Add(objPartsInfo)
                            End If
                        End If
                        objPartsInfo.PartsInfoIn(I) = objIn
                    Next
                Next
            End If
        End Set
    End Property

    ''' <summary>
    ''' Suggests a number for a new sheet: the first empty slot in the type's range, or the range's
    ''' top number when all are taken, even though that slot is occupied. MAIN and other types give
    ''' 1. If SUB sheets 1 and 2 exist and 3 is empty, the result is 3.
    ''' </summary>
    Public ReadOnly Property DefaultSheetNo(ByVal sheetType As ITELDATOR.TypeSheet) As Integer
        Get
            Select Case sheetType
                Case ITELDATOR.TypeSheet.TypeSUB
                    For iSheetNo As Integer = SheetSub_MinNum To SheetSub_MaxNum
                        If IsNothing(_objSheetSub(iSheetNo)) Then Return iSheetNo
                    Next
                    Return SheetSub_MaxNum
                Case ITELDATOR.TypeSheet.TypeSSUB
                    For iSheetNo As Integer = SheetSSub_MinNum To SheetSSub_MaxNum
                        ' SSUB slots live in the shared _objSheetSub array, starting at 201.
                        If IsNothing(_objSheetSub(iSheetNo)) Then Return iSheetNo
                    Next
                    Return SheetSSub_MaxNum
                Case ITELDATOR.TypeSheet.TypeCSCPR
                    For iSheetNo As Integer = SheetCSCPR_MinNum To SheetCSCPR_MaxNum
                        If IsNothing(_objSheetCSCPR(iSheetNo)) Then Return iSheetNo
                    Next
                    Return SheetCSCPR_MaxNum
                Case ITELDATOR.TypeSheet.TypeSIMPR
                    For iSheetNo As Integer = SheetSIMPR_MinNum To SheetSIMPR_MaxNum
                        If IsNothing(_objSheetSIMPR(iSheetNo)) Then Return iSheetNo
                    Next
                    Return SheetSIMPR_MaxNum
                Case Else
                    Return 1
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Single access point for sheet slots by type and number. The getter returns Nothing for
    ''' unknown types, and a number outside the array bounds throws.
    ''' </summary>
    Private Property _Sheet(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNo As Integer) As SheetInfo
        Get
            Select Case sheetType
                Case ITELDATOR.TypeSheet.TypeMAIN
                    Return _objSheetMain
                Case ITELDATOR.TypeSheet.TypeSUB
                    Return _objSheetSub(sheetNo)
                Case ITELDATOR.TypeSheet.TypeSSUB
                    Return _objSheetSub(sheetNo)
                Case ITELDATOR.TypeSheet.TypeCSCPR
                    Return _objSheetCSCPR(sheetNo)
                Case ITELDATOR.TypeSheet.TypeSIMPR
                    Return _objSheetSIMPR(sheetNo)
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As SheetInfo)
            ' Stamps the slot's identity onto the assigned sheet, so its SheetType and SheetNO
            ' always match the slot it sits in.
            If value IsNot Nothing Then
                value.SheetType = sheetType
                value.SheetNO = sheetNo
            End If
            Select Case sheetType
                Case ITELDATOR.TypeSheet.TypeMAIN
                    ' MAIN is always number 1, whatever sheetNo was passed. This line reads value,
                    ' so assigning Nothing to MAIN has to go through PartsSheetDel instead.
                    value.SheetNO = 1
                    _objSheetMain = value
                Case ITELDATOR.TypeSheet.TypeSUB
                    _objSheetSub(sheetNo) = value
                Case ITELDATOR.TypeSheet.TypeSSUB
                    _objSheetSub(sheetNo) = value
                Case ITELDATOR.TypeSheet.TypeCSCPR
                    _objSheetCSCPR(sheetNo) = value
                Case ITELDATOR.TypeSheet.TypeSIMPR
                    _objSheetSIMPR(sheetNo) = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Replaces whatever sheet occupied the slot with an empty one, selects it and gives it one
    ''' default-titled page. PageSelectedIndex starts at 0, so that page is selected too. Parts
    ''' already listed for that slot aren't touched.
    ''' </summary>
    Public Sub SheetAdd(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer)
        _Sheet(sheetType, sheetNO) = New SheetInfo
        _SelectedSheet = _Sheet(sheetType, sheetNO)
        PageAdd()
    End Sub

    ''' <summary>
    ''' Removes the selected sheet with all its parts and leaves nothing selected; with no selection
    ''' it does nothing.
    ''' </summary>
    Public Sub SheetRemove(Optional ByVal PartsFlg As Boolean = False)
        Dim objWorkArray() As PartsInfo
        If _SelectedSheet IsNot Nothing Then
            ' Removal walks a copied array because _PartsInfoList is changed inside the loop.
            objWorkArray = New PartsInfo(_PartsInfoList.Count - 1) {}
            _PartsInfoList.CopyTo(objWorkArray, 0)
            For Each objPartsInfo As PartsInfo In objWorkArray
                If objPartsInfo.SheetType = _SelectedSheet.SheetType And objPartsInfo.SheetNO = _SelectedSheet.SheetNO Then
                    ' Each part is first unhooked from its sources. Remove drops only one
                    ' occurrence, so the Do While loop repeats until no back-reference to this
                    ' part remains.
                    For I As Integer = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                        Dim objParts As PartsInfo = objPartsInfo.PartsInfoIn(I)
                        If objParts IsNot Nothing Then
                            Do While objParts.PartsInfoOut.Contains(objPartsInfo)
                                objParts.PartsInfoOut.Remove(objPartsInfo)
                            Loop
                            objPartsInfo.PartsInfoIn(I) = Nothing
                        End If
                    Next
                    ' Then every consumer slot pointing at this part is cleared, so no remaining
                    ' part references it.
                    For Each objOut As PartsInfo In objPartsInfo.PartsInfoOut
                        For I As Integer = objOut.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                            If Object.ReferenceEquals(objOut.PartsInfoIn(I), objPartsInfo) Then
                                objOut.PartsInfoIn(I) = Nothing
                            End If
                        Next
                    Next
                    objPartsInfo.PartsInfoOut.Clear()
                    _PartsInfoList.Remove(objPartsInfo)
                End If
            Next

            ' The titles are cleared and the collection dropped before the slot is emptied.
            _SelectedSheet.PageTitle.Clear()
            _SelectedSheet.PageTitle = Nothing
            ' PartsFlg picks PartsSheetDel, which stores Nothing without touching the sheet; the
            ' other path goes through _Sheet's setter.
            If PartsFlg Then
                PartsSheetDel(_SelectedSheet.SheetType, _SelectedSheet.SheetNO) = Nothing
            Else
                _Sheet(_SelectedSheet.SheetType, _SelectedSheet.SheetNO) = Nothing
            End If
            _SelectedSheet = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Selecting a missing sheet leaves _SelectedSheet as Nothing.
    ''' </summary>
    Public Sub SheetSelect(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer)
        _SelectedSheet = _Sheet(sheetType, sheetNO)
    End Sub

    Public ReadOnly Property SheetType() As ITELDATOR.TypeSheet
        Get
            If _SelectedSheet IsNot Nothing Then
                Return _SelectedSheet.SheetType
            Else
                ' -1 cast to the enum is the "no sheet selected" value; SheetNO uses -1 the same
                ' way.
                Return CType(-1, ITELDATOR.TypeSheet)
            End If
        End Get
    End Property

    Public ReadOnly Property SheetNO() As Integer
        Get
            If _SelectedSheet IsNot Nothing Then
                Return _SelectedSheet.SheetNO
            Else
                Return -1
            End If
        End Get
    End Property

    Public ReadOnly Property SheetName() As String
        Get
            If _SelectedSheet IsNot Nothing Then
                Return _SelectedSheet.SheetName
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Gives the name of any sheet by type and number, or Nothing when the slot is empty. See
    ''' SheetInfo.SheetName for the formats.
    ''' </summary>
    Public ReadOnly Property SheetName(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer) As String
        Get
            Dim objSheetInfo As SheetInfo = _Sheet(sheetType, sheetNO)
            If objSheetInfo IsNot Nothing Then
                Return objSheetInfo.SheetName
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' When the sheet doesn't exist, the getter returns Nothing and the setter does nothing.
    ''' </summary>
    Public Property SheetSubName(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer) As String
        Get
            Dim objSheetInfo As SheetInfo = _Sheet(sheetType, sheetNO)
            If objSheetInfo IsNot Nothing Then
                Return objSheetInfo.SubName
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As String)
            Dim objSheetInfo As SheetInfo = _Sheet(sheetType, sheetNO)
            If objSheetInfo IsNot Nothing Then
                objSheetInfo.SubName = value
            End If
        End Set
    End Property

    Public ReadOnly Property SheetExists(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer) As Boolean
        Get
            Return Not (_Sheet(sheetType, sheetNO) Is Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Appends a page at the end without changing the selection. Returns False when no sheet is
    ''' selected or the sheet already has _PageMaxNum (256) pages.
    ''' </summary>
    Public Function PageAdd() As Boolean
        If _SelectedSheet Is Nothing Then
            Return False
        ElseIf _SelectedSheet.PageTitle.Count < _PageMaxNum Then
            _SelectedSheet.PageTitle.Add(DefaultPageTitle)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Inserts a blank page at the selected index, pushing the selected page and those after it one
    ''' place later. Parts on that sheet with PageIndex at or above the index move up by one so they
    ''' stay on their page. With page 2 selected, parts on pages 2 and 3 move to 3 and 4, and the
    ''' new empty page 2 remains selected.
    ''' </summary>
    Public Function PageInsert() As Boolean
        Dim iSheetNo As Integer
        Dim eSheetType As ITELDATOR.TypeSheet
        If _SelectedSheet Is Nothing Then
            Return False
        ElseIf _SelectedSheet.PageSelectedIndex < 0 Then
            Return False
        ElseIf _SelectedSheet.PageTitle.Count < _PageMaxNum Then
            _SelectedSheet.PageTitle.Insert(_SelectedSheet.PageSelectedIndex, DefaultPageTitle)
            eSheetType = SheetType
            iSheetNo = SheetNO
            For Each objPartsInfo As PartsInfo In _PartsInfoList
                If objPartsInfo.SheetType = eSheetType And objPartsInfo.SheetNO = iSheetNo And _SelectedSheet.PageSelectedIndex <= objPartsInfo.PageIndex Then
                    objPartsInfo.PageIndex += 1
                End If
            Next
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Deletes the selected page together with its parts and their links; parts on later pages
    ''' shift down one index.
    ''' </summary>
    Public Sub PageRemove()
        If _SelectedSheet Is Nothing Then Return

        Dim iPageIndex As Integer = _SelectedSheet.PageSelectedIndex
        If 0 <= iPageIndex And _SelectedSheet.PageSelectedIndex < _SelectedSheet.PageTitle.Count Then
            ' PartsInfoList(False) returns a new collection of the selected sheet's parts, so
            ' removing from _PartsInfoList inside this loop is allowed.
            For Each objPartsInfo As PartsInfo In PartsInfoList(False)
                If objPartsInfo.PageIndex = iPageIndex Then
                    For I As Integer = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                        Dim objParts As PartsInfo = objPartsInfo.PartsInfoIn(I)
                        If objParts IsNot Nothing Then
                            Do While objParts.PartsInfoOut.Contains(objPartsInfo)
                                objParts.PartsInfoOut.Remove(objPartsInfo)
                            Loop
                            objPartsInfo.PartsInfoIn(I) = Nothing
                        End If
                    Next
                    For Each objOut As PartsInfo In objPartsInfo.PartsInfoOut
                        For I As Integer = objOut.PartsInfoIn.GetLowerBound(0) To objOut.PartsInfoIn.GetUpperBound(0)
                            If Object.ReferenceEquals(objOut.PartsInfoIn(I), objPartsInfo) Then
                                objOut.PartsInfoIn(I) = Nothing
                            End If
                        Next
                    Next
                    objPartsInfo.PartsInfoOut.Clear()
                    _PartsInfoList.Remove(objPartsInfo)
                ElseIf iPageIndex < objPartsInfo.PageIndex Then
                    objPartsInfo.PageIndex -= 1
                End If
            Next
            _SelectedSheet.PageTitle.RemoveAt(iPageIndex)
            ' Removing the last page moves the selection to the new last page. With 3 pages and
            ' index 2 removed, Count becomes 2 and the selection becomes 1; removing the only page
            ' leaves -1.
            If _SelectedSheet.PageTitle.Count <= iPageIndex Then
                _SelectedSheet.PageSelectedIndex = _SelectedSheet.PageTitle.Count - 1
            End If
        End If
        ' Order numbers and module registers are rebuilt after the deletion; this also runs when
        ' the index was out of range.
        OrderReset()
    End Sub

    Public ReadOnly Property PageCount() As Integer
        Get
            If _SelectedSheet Is Nothing Then
                Return 0
            Else
                Return _SelectedSheet.PageTitle.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' The getter reports -1 unless the stored index lies inside the page list. The setter ignores
    ''' out-of-range values, except that a sheet with no pages is forced to -1.
    ''' </summary>
    Public Property PageSelectedIndex() As Integer
        Get
            If _SelectedSheet IsNot Nothing AndAlso (0 <= _SelectedSheet.PageSelectedIndex And _SelectedSheet.PageSelectedIndex < _SelectedSheet.PageTitle.Count) Then
                Return _SelectedSheet.PageSelectedIndex
            Else
                Return -1
            End If
        End Get
        Set(ByVal value As Integer)
            If _SelectedSheet IsNot Nothing Then
                If _SelectedSheet.PageTitle.Count = 0 Then
                    _SelectedSheet.PageSelectedIndex = -1
                ElseIf 0 <= value And value < _SelectedSheet.PageTitle.Count Then
                    _SelectedSheet.PageSelectedIndex = value
                End If
            End If
        End Set
    End Property

    Public Property PageTitle() As String
        Get
            ' Only the lower bound is checked here, so the stored index must also be below the
            ' page count.
            If _SelectedSheet IsNot Nothing AndAlso 0 <= _SelectedSheet.PageSelectedIndex Then
                Return _SelectedSheet.PageTitle(_SelectedSheet.PageSelectedIndex)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As String)
            If _SelectedSheet IsNot Nothing AndAlso 0 <= _SelectedSheet.PageSelectedIndex Then
                _SelectedSheet.PageTitle(_SelectedSheet.PageSelectedIndex) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reads or writes a title on any sheet directly. The sheet must exist and iPageIndex must be a
    ''' valid page index.
    ''' </summary>
    Public Property PageTitle(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer, ByVal iPageIndex As Integer) As String
        Get
            Return _Sheet(sheetType, sheetNO).PageTitle(iPageIndex)
        End Get
        Set(ByVal value As String)
            _Sheet(sheetType, sheetNO).PageTitle(iPageIndex) = value
        End Set
    End Property

    ''' <summary>
    ''' A module's register is derived from where it runs: prefix MM on MAIN, SM on SIMPR and SS on
    ''' any other sheet, followed by the part's Order as three digits with leading zeros, looked up
    ''' through the host. Order 7 on MAIN gives "MM007", and order 45 on a SUB sheet gives "SS045".
    ''' Other part types keep their own register.
    ''' </summary>
    Public Function ModuleDRegisterInfo(ByVal objPartsInfo As PartsInfo) As IYSS_Host.DRegisterInfo
        Dim objDRegisterInfo As IYSS_Host.DRegisterInfo = objPartsInfo.DRegisterInfo
        Dim sKeyName As String
        Select Case objPartsInfo.PartsType
            Case ITELDATOR.TypePartsInfo.TypeModule
                Select Case objPartsInfo.SheetType
                    Case ITELDATOR.TypeSheet.TypeMAIN
                        sKeyName = "MM"
                    Case ITELDATOR.TypeSheet.TypeSIMPR
                        sKeyName = "SM"
                    Case Else
                        sKeyName = "SS"
                End Select
                ' Padding with "000" and keeping the right three characters yields exactly three
                ' digits for orders below 1000.
                sKeyName &= Right("000" & objPartsInfo.Order.ToString(), 3)
                objDRegisterInfo = _Host.GetDRegInfo(sKeyName)
        End Select
        Return objDRegisterInfo
    End Function

    ''' <summary>
    ''' Common insertion step: a negative page or missing sheet makes it a silent no-op. Otherwise
    ''' the part is stamped with its location, _iPartsID is raised to its ID, and a module's
    ''' register is recomputed from its Order, so Order must be set before this call.
    ''' </summary>
    Private Sub _PartsInfoAdd(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer, ByVal iPageIndex As Integer, ByVal objPartsInfo As PartsInfo)
        If iPageIndex < 0 Then Return
        Dim objSheetInfo As SheetInfo = _Sheet(sheetType, sheetNO)
        If objSheetInfo Is Nothing Then Return

        objPartsInfo.SheetType = sheetType
        objPartsInfo.SheetNO = sheetNO
        objPartsInfo.PageIndex = iPageIndex
        _iPartsID = Math.Max(_iPartsID, objPartsInfo.PartsID)
        objPartsInfo.DRegisterInfo = ModuleDRegisterInfo(objPartsInfo)
        _PartsInfoList.Add(objPartsInfo)
    End Sub

    ''' <summary>
    ''' Adds the part to the selected sheet and page; does nothing without a selected sheet and
    ''' page.
    ''' </summary>
    Public Sub PartsInfoAdd(ByVal objPartsInfo As PartsInfo)
        If _SelectedSheet Is Nothing Then Return
        If _SelectedSheet.PageSelectedIndex < 0 Then Return
        PartsInfoAdd(_SelectedSheet.SheetType, _SelectedSheet.SheetNO, _SelectedSheet.PageSelectedIndex, objPartsInfo)
    End Sub

    ''' <summary>
    ''' Gives the part a new ID and, for modules and outputs, the next order number on the sheet,
    ''' then inserts it. A new module or input then takes over off-page placeholder inputs carrying
    ''' the same register key, so existing consumers connect to it.
    ''' </summary>
    Public Sub PartsInfoAdd(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer, ByVal iPageIndex As Integer, ByVal objPartsInfo As PartsInfo)
        Dim objSheetInfo As SheetInfo = _Sheet(sheetType, sheetNO)
        If objSheetInfo Is Nothing Then Return

        ' NewPartsID increments on every read.
        objPartsInfo.PartsID = NewPartsID
        PartsInfoOrderSet(objSheetInfo, objPartsInfo)
        _PartsInfoAdd(sheetType, sheetNO, iPageIndex, objPartsInfo)

        Select Case objPartsInfo.PartsType
            Case ITELDATOR.TypePartsInfo.TypeModule, ITELDATOR.TypePartsInfo.TypeInput
                ' Only parts on the currently selected page are scanned here, not the sheet and
                ' page passed in.
                For Each objParts As PartsInfo In PartsInfoList(True)
                    For I As Integer = objParts.PartsInfoIn.GetLowerBound(0) To objParts.PartsInfoIn.GetUpperBound(0)
                        ' Both the placeholder and the new part need a DRegisterInfo here; the key
                        ' comparison is exact and case-sensitive.
                        If objParts.PartsInfoIn(I) IsNot Nothing AndAlso (objParts.PartsInfoIn(I).PageIndex < 0 And objParts.PartsInfoIn(I).DRegisterInfo.KeyName.Equals(objPartsInfo.DRegisterInfo.KeyName)) Then
                            objParts.PartsInfoIn(I) = objPartsInfo
                            If Not objPartsInfo.PartsInfoOut.Contains(objParts) Then
                                objPartsInfo.PartsInfoOut.Add(objParts)
                            End If
                        End If
                    Next
                Next
                ' A new input stops after the page scan. A new module also claims matching
                ' placeholders on every sheet, so consumers anywhere that wait for its register
                ' link to it.
                If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                Else
                    For Each objParts As PartsInfo In _PartsInfoList
                        For I As Integer = objParts.PartsInfoIn.GetLowerBound(0) To objParts.PartsInfoIn.GetUpperBound(0)
                            If objParts.PartsInfoIn(I) IsNot Nothing AndAlso (objParts.PartsInfoIn(I).PageIndex < 0 And objParts.PartsInfoIn(I).DRegisterInfo.KeyName.Equals(objPartsInfo.DRegisterInfo.KeyName)) Then
                                objParts.PartsInfoIn(I) = objPartsInfo
                                If Not objPartsInfo.PartsInfoOut.Contains(objParts) Then
                                    objPartsInfo.PartsInfoOut.Add(objParts)
                                End If
                            End If
                        Next
                    Next
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Reading this property consumes an ID: each Get raises _iPartsID by one, so any read changes
    ''' the next ID issued. With _iPartsID at 12, the read returns 13 and leaves 13 stored.
    ''' </summary>
    Public ReadOnly Property NewPartsID() As Integer
        Get
            _iPartsID += 1
            Return _iPartsID
        End Get
    End Property

    Public Sub PartsInfoOrderSet(ByVal objPartsInfo As PartsInfo)
        PartsInfoOrderSet(_SelectedSheet, objPartsInfo)
    End Sub

    ''' <summary>
    ''' Only modules and outputs take part in execution order. The sheet's counter is raised first,
    ''' so a sheet at order 5 hands out 6; inputs and comments keep their Order.
    ''' </summary>
    Private Sub PartsInfoOrderSet(ByVal objSheetInfo As SheetInfo, ByVal objPartsInfo As PartsInfo)
        If objSheetInfo Is Nothing Then Return
        Select Case objPartsInfo.PartsType
            Case ITELDATOR.TypePartsInfo.TypeModule, ITELDATOR.TypePartsInfo.TypeOutput, ITELDATOR.TypePartsInfo.TypeOutputEN
                objSheetInfo.Order += 1
                objPartsInfo.Order = objSheetInfo.Order
        End Select
    End Sub

    ''' <summary>
    ''' Searches parts on every sheet, yet returns Nothing whenever no sheet is selected.
    ''' </summary>
    Public ReadOnly Property PartsInfoByID(ByVal PartsID As Integer) As PartsInfo
        Get
            If _SelectedSheet Is Nothing Then
                Return Nothing
            Else
                For Each objPartsInfo As PartsInfo In _PartsInfoList
                    If objPartsInfo.PartsID = PartsID Then
                        Return objPartsInfo
                    End If
                Next
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Finds the placed part using the given register and returns the first hit, or Nothing. A MAIN
    ''' module register (PNO_MMnnn) matches a placed part on any sheet. Any other key matches only
    ''' on the selected sheet: as a module on any page, or as an input on the selected page.
    ''' </summary>
    Public ReadOnly Property PartsInfoByDRegisterInfo(ByVal dRegisterInfo As IYSS_Host.DRegisterInfo) As PartsInfo
        Get
            Dim isMain As Boolean
            If _SelectedSheet Is Nothing Then
                Return Nothing
            Else
                isMain = CheckRegisterModuleMAIN(dRegisterInfo)
                For Each objPartsInfo As PartsInfo In _PartsInfoList
                    If 0 <= objPartsInfo.PageIndex AndAlso (isMain Or (_SelectedSheet.SheetType = objPartsInfo.SheetType And _SelectedSheet.SheetNO = objPartsInfo.SheetNO And (objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Or (objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput And _SelectedSheet.PageSelectedIndex = objPartsInfo.PageIndex)))) AndAlso String.Equals(objPartsInfo.DRegisterInfo.KeyName, dRegisterInfo.KeyName) Then
                        Return objPartsInfo
                    End If
                Next
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property PartsInfoModuleCount() As Integer
        Get
            Dim iCount As Integer = 0
            Dim eSheetType As ITELDATOR.TypeSheet = SheetType
            For Each objPartsInfo As PartsInfo In _PartsInfoList
                ' Compares two booleans, so with a SIMPR sheet selected only SIMPR parts count;
                ' otherwise parts on every non-SIMPR sheet count together. Comments and inputs
                ' aren't counted.
                If (objPartsInfo.SheetType = ITELDATOR.TypeSheet.TypeSIMPR) = (eSheetType = ITELDATOR.TypeSheet.TypeSIMPR) And 0 <= objPartsInfo.PageIndex Then
                    Select Case objPartsInfo.PartsType
                        Case ITELDATOR.TypePartsInfo.TypeModule, ITELDATOR.TypePartsInfo.TypeOutput, ITELDATOR.TypePartsInfo.TypeOutputEN
                            iCount += 1
                    End Select
                End If
            Next
            Return iCount
        End Get
    End Property

    ''' <summary>
    ''' Limit paired with PartsInfoModuleCount: 10 for SIMPR, and 400 for all other sheets combined.
    ''' </summary>
    Public ReadOnly Property PartsInfoModuleMax() As Integer
        Get
            Dim eSheetType As ITELDATOR.TypeSheet = SheetType
            If eSheetType = ITELDATOR.TypeSheet.TypeSIMPR Then
                Return 10
            Else
                Return 400
            End If
        End Get
    End Property

    ''' <summary>
    ''' Counts placed comments across every sheet.
    ''' </summary>
    Public ReadOnly Property PartsInfoCommentCount() As Integer
        Get
            Dim iCount As Integer = 0
            For Each objPartsInfo As PartsInfo In _PartsInfoList
                If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeComment And 0 <= objPartsInfo.PageIndex Then
                    iCount += 1
                End If
            Next
            Return iCount
        End Get
    End Property

    Public Property PartsInfoCommentMax() As Integer
        Get
            Return _CommentMax
        End Get
        Set(ByVal value As Integer)
            _CommentMax = value
        End Set
    End Property

    ''' <summary>
    ''' Detaches and removes the first part with that ID. It unhooks the part from its sources and
    ''' clears any consumer slot pointing at it; an unknown ID leaves everything unchanged.
    ''' </summary>
    Public Sub PartsInfoRemoveByID(ByVal PartsID As Integer)
        Dim objWorkArray(_PartsInfoList.Count - 1) As PartsInfo
        _PartsInfoList.CopyTo(objWorkArray, 0)

        For Each objPartsInfo As PartsInfo In objWorkArray
            If objPartsInfo.PartsID = PartsID Then
                For I As Integer = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                    Dim objParts As PartsInfo = objPartsInfo.PartsInfoIn(I)
                    If objParts IsNot Nothing Then
                        Do While objParts.PartsInfoOut.Contains(objPartsInfo)
                            objParts.PartsInfoOut.Remove(objPartsInfo)
                        Loop
                        objPartsInfo.PartsInfoIn(I) = Nothing
                    End If
                Next
                For Each objOut As PartsInfo In objPartsInfo.PartsInfoOut
                    For I As Integer = objOut.PartsInfoIn.GetLowerBound(0) To objOut.PartsInfoIn.GetUpperBound(0)
                        If Object.ReferenceEquals(objOut.PartsInfoIn(I), objPartsInfo) Then
                            objOut.PartsInfoIn(I) = Nothing
                        End If
                    Next
                Next
                objPartsInfo.PartsInfoOut.Clear()
                _PartsInfoList.Remove(objPartsInfo)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns a new collection, so callers may change _PartsInfoList while walking it. isPageOnly
    ''' True limits it to the selected page and False to the whole selected sheet; with no page
    ''' selected it is empty. A sheet must be selected.
    ''' </summary>
    Public ReadOnly Property PartsInfoList(ByVal isPageOnly As Boolean) As Collection(Of PartsInfo)
        Get
            Dim objList As New Collection(Of PartsInfo)
            If 0 <= _SelectedSheet.PageSelectedIndex Then
                For Each objPartsInfo As PartsInfo In _PartsInfoList
                    If objPartsInfo.SheetType = _SelectedSheet.SheetType And objPartsInfo.SheetNO = _SelectedSheet.SheetNO And (objPartsInfo.PageIndex = _SelectedSheet.PageSelectedIndex Or Not isPageOnly) Then
                        objList.Add(objPartsInfo)
                    End If
                Next
            End If
            Return objList
        End Get
    End Property

    ''' <summary>
    ''' Parts of one given page on any sheet, as a new collection.
    ''' </summary>
    Public ReadOnly Property PartsInfoList(ByVal sheetType As ITELDATOR.TypeSheet, ByVal sheetNO As Integer, ByVal pageIndex As Integer) As Collection(Of PartsInfo)
        Get
            Dim objList As New Collection(Of PartsInfo)
            For Each objPartsInfo As PartsInfo In _PartsInfoList
                If objPartsInfo.SheetType = sheetType And objPartsInfo.SheetNO = sheetNO And objPartsInfo.PageIndex = pageIndex Then
                    objList.Add(objPartsInfo)
                End If
            Next
            Return objList
        End Get
    End Property

    ''' <summary>
    ''' Shallow snapshot of all placed parts; changing the returned collection doesn't change the
    ''' model's list.
    ''' </summary>
    Public ReadOnly Property PartsInfoListAll() As Collection(Of PartsInfo)
        Get
            Dim objList As New Collection(Of PartsInfo)
            For Each objPartsInfo As PartsInfo In _PartsInfoList
                objList.Add(objPartsInfo)
            Next
            Return objList
        End Get
    End Property

    ''' <summary>
    ''' Renumbers execution order per sheet. Modules and outputs get 1, 2, 3… in their current
    ''' relative order, each module's register is re-derived from its new number, and each sheet's
    ''' counter ends at its count. A sheet with modules at orders 3, 7 and 9 ends with 1, 2, 3 and
    ''' counter 3. The MAIN sheet must exist.
    ''' </summary>
    Public Sub OrderReset()
        Dim objWorkArray() As PartsInfo
        Dim iOrder As Integer
        Dim objSheetInfo As SheetInfo = Nothing
        Dim iSheetNo As Integer
        Dim eSheetType As ITELDATOR.TypeSheet = CType(-1, ITELDATOR.TypeSheet)
        iSheetNo = -1
        iOrder = 0
        Dim objSorter As New _OrderResetSorter

        ' All counters are zeroed first, so sheets without modules or outputs end at 0.
        _objSheetMain.Order = 0
        ' This loop covers both SUB and SSUB sheets, which share the array.
        For Each objSheet As SheetInfo In _objSheetSub
            If objSheet IsNot Nothing Then objSheet.Order = 0
        Next
        For Each objSheet As SheetInfo In _objSheetCSCPR
            If objSheet IsNot Nothing Then objSheet.Order = 0
        Next
        For Each objSheet As SheetInfo In _objSheetSIMPR
            If objSheet IsNot Nothing Then objSheet.Order = 0
        Next

        objWorkArray = New PartsInfo(_PartsInfoList.Count - 1) {}
        _PartsInfoList.CopyTo(objWorkArray, 0)
        ' Sorting by sheet type, sheet number and old order groups each sheet's parts together and
        ' keeps their old sequence. Array.Sort isn't stable, so parts with equal keys may come out
        ' in either order.
        Array.Sort(Of PartsInfo)(objWorkArray, objSorter)

        For Each objPartsInfo As PartsInfo In objWorkArray
            ' A change of sheet restarts the counter and fetches that sheet's info.
            If Not (objPartsInfo.SheetType = eSheetType And objPartsInfo.SheetNO = iSheetNo) Then
                iOrder = 0
                eSheetType = objPartsInfo.SheetType
                iSheetNo = objPartsInfo.SheetNO
                objSheetInfo = _Sheet(eSheetType, iSheetNo)
            End If
            ' Only modules and outputs are numbered; other parts keep their Order and don't
            ' advance the counter.
            If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Or objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutput Or objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutputEN Then
                iOrder += 1
                objPartsInfo.Order = iOrder
                ' Module registers depend on Order (see ModuleDRegisterInfo), so they are
                ' refreshed together with it.
                If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                    objPartsInfo.DRegisterInfo = ModuleDRegisterInfo(objPartsInfo)
                End If
            End If
            ' Written after each part, so the sheet's counter ends equal to its last number.
            If objSheetInfo IsNot Nothing Then
                objSheetInfo.Order = iOrder
            End If
        Next
    End Sub

    ''' <summary>
    ''' Recomputes each part's size and connection points. It positions one reusable control per
    ''' part kind at the part's panel location and reads the results back. Each control instance is
    ''' shared by all parts of its kind and disposed at the end.
    ''' </summary>
    Public Sub setObjectSize()
        Dim objComment As BrisaFen.BrisaFen
        Dim objInput As YSInput.YSInput
        Dim objModule As New YSModule.YSModule
        objInput = New YSInput.YSInput
        Dim objOutput As New YSOutput.YSOutput
        objComment = New BrisaFen.BrisaFen

        Dim I As Integer
        For Each objPartsInfo As PartsInfo In PartsInfoListAll
            If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeComment Then
                objComment.Comment = objPartsInfo.Comment
                ' Part locations are in area coordinates; AreaPointToPanelPoint converts them
                ' before the control is positioned.
                objComment.Location = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)
                objPartsInfo.Size = objComment.Size
            ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                objInput.Location = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)
                objPartsInfo.PartsPointOut = objInput.ConnectPoint
                objPartsInfo.Size = objInput.Size
            ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                objModule.ModuleInfo = objPartsInfo.ModuleInfo
                objModule.Location = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)
                For I = 0 To objPartsInfo.PartsInfoIn.Length - 1
                    If objPartsInfo.PartsInfoIn(I) Is Nothing Then
                        ' An empty slot clears any mark left on the shared control by the previous
                        ' module.
                        objModule.IODRegMark(CType(I, YSModule.YSModule.ModuleIO)) = Nothing
                    Else
                        objModule.IODRegMark(CType(I, YSModule.YSModule.ModuleIO)) = objPartsInfo.PartsInfoIn(I).DRegisterInfo.sDRegMark
                    End If
                    objPartsInfo.PartsPointIn(I) = objModule.ConnectPoint(CType(I, YSModule.YSModule.ModuleIO))
                Next
                objPartsInfo.PartsPointOut = objModule.ConnectPoint(YSModule.YSModule.ModuleIO.Output)
                objPartsInfo.Size = objModule.Size
            ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutput Then
                ' The shared output control is switched to the matching terminal type before each
                ' output part is measured.
                objOutput.TerminalType = YSOutput.YSOutput.TypeTerminal.RegisterTerminal
                objOutput.Location = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)
                For I = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                    objPartsInfo.PartsPointIn(I) = objOutput.ConnectPoint(CType(I, YSOutput.YSOutput.OutputIO))
                Next
                objPartsInfo.Size = objOutput.Size
            ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutputEN Then
                objOutput.TerminalType = YSOutput.YSOutput.TypeTerminal.EnableSwitchRegisterTerminal
                objOutput.Location = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)
                For I = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                    objPartsInfo.PartsPointIn(I) = objOutput.ConnectPoint(CType(I, YSOutput.YSOutput.OutputIO))
                Next
                objPartsInfo.Size = objOutput.Size
            ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeSUBOUT Then
                objOutput.TerminalType = YSOutput.YSOutput.TypeTerminal.SUBOutTerminal
                objOutput.Location = ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location)
                objPartsInfo.Size = objOutput.Size
                For I = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                    objPartsInfo.PartsPointIn(I) = objOutput.ConnectPoint(CType(I, YSOutput.YSOutput.OutputIO))
                Next
            End If
        Next

        objComment.Dispose()
        objOutput.Dispose()
        objInput.Dispose()
        objModule.Dispose()
    End Sub

    ''' <summary>
    ''' Records the selected sheet and page as the clipboard source. For cut or copy it also freezes
    ''' the current selection into EditPartsList, which ClipPaste works from; other modes keep
    ''' EditPartsList as it is. A sheet must be selected.
    ''' </summary>
    Public Sub ClipInit(ByVal clipMode As ModeClip)
        _ClipParts.ClipMode = clipMode
        _ClipParts.SheetType = _SelectedSheet.SheetType
        _ClipParts.SheetNo = _SelectedSheet.SheetNO
        _ClipParts.PageIndex = _SelectedSheet.PageSelectedIndex
        If clipMode = ModeClip.CutMode Or clipMode = ModeClip.CopyMode Then
            _ClipParts.EditPartsList.Clear()
            For Each objPartsInfo As PartsInfo In _ClipParts.PartsList
                _ClipParts.EditPartsList.Add(objPartsInfo)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns to no mode with both lists empty. ClipPaste calls this after both a successful and a
    ''' refused paste.
    ''' </summary>
    Public Sub ClipReset()
        _ClipParts.ClipMode = ModeClip.None
        _ClipParts.PartsList.Clear()
        _ClipParts.EditPartsList.Clear()
    End Sub

    Public ReadOnly Property ClipMode() As ModeClip
        Get
            Return _ClipParts.ClipMode
        End Get
    End Property

    ''' <summary>
    ''' Keeps the selection within one page. If the first listed part is on a different sheet or
    ''' page than the new one, the list is cleared before adding. Adding a part that is already
    ''' listed does nothing.
    ''' </summary>
    Public Sub ClipAdd(ByVal objPartsInfo As PartsInfo)
        For Each objClip As PartsInfo In _ClipParts.PartsList
            If Not (objPartsInfo.SheetType = objClip.SheetType And objPartsInfo.SheetNO = objClip.SheetNO And objPartsInfo.PageIndex = objClip.PageIndex) Then
                _ClipParts.PartsList.Clear()
            End If
            Exit For
        Next
        If Not _ClipParts.PartsList.Contains(objPartsInfo) Then
            _ClipParts.PartsList.Add(objPartsInfo)
        End If
    End Sub

    ''' <summary>
    ''' Looks the part up among placed parts; an unknown ID adds nothing.
    ''' </summary>
    Public Sub ClipAdd(ByVal iPartsID As Integer)
        For Each objPartsInfo As PartsInfo In _PartsInfoList
            If objPartsInfo.PartsID = iPartsID Then
                ClipAdd(objPartsInfo)
                Exit For
            End If
        Next
    End Sub

    Public Sub ClipRemove(ByVal iPartsID As Integer)
        For Each objPartsInfo As PartsInfo In _PartsInfoList
            If objPartsInfo.PartsID = iPartsID Then
                If _ClipParts.PartsList.Contains(objPartsInfo) Then
                    _ClipParts.PartsList.Remove(objPartsInfo)
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' True when the list mixes part types, with comments counted as modules. {module, comment} is
    ''' one area and {module, input} is two; an empty or single-type list gives False.
    ''' </summary>
    Private ReadOnly Property _ClipIsMultiArea(ByVal isPaste As Boolean) As Boolean
        Get
            Dim eFirstType As ITELDATOR.TypePartsInfo
            Dim objList As Collection(Of PartsInfo)
            If isPaste Then
                objList = _ClipParts.EditPartsList
            Else
                objList = _ClipParts.PartsList
            End If
            eFirstType = CType(-1, ITELDATOR.TypePartsInfo)

            Dim eType As ITELDATOR.TypePartsInfo
            For Each objPartsInfo As PartsInfo In objList
                eType = objPartsInfo.PartsType
                If eType = ITELDATOR.TypePartsInfo.TypeComment Then
                    eType = ITELDATOR.TypePartsInfo.TypeModule
                End If
                ' -1 marks that no type has been seen yet.
                If CInt(eFirstType) = -1 Then
                    eFirstType = eType
                ElseIf eFirstType <> eType Then
                    Return True
                End If
            Next
            Return False
        End Get
    End Property

    Public ReadOnly Property ClipIsMultiArea() As Boolean
        Get
            Return _ClipIsMultiArea(False)
        End Get
    End Property

    Public ReadOnly Property ClipPasteIsMultiArea() As Boolean
        Get
            Return _ClipIsMultiArea(True)
        End Get
    End Property

    ''' <summary>
    ''' -1 for a mixed selection, otherwise the type of the first part; an empty list returns the
    ''' enum's zero value.
    ''' </summary>
    Public ReadOnly Property ClipPartsType() As ITELDATOR.TypePartsInfo
        Get
            Dim eType As ITELDATOR.TypePartsInfo
            If ClipIsMultiArea Then
                eType = CType(-1, ITELDATOR.TypePartsInfo)
            Else
                For Each objPartsInfo As PartsInfo In _ClipParts.PartsList
                    eType = objPartsInfo.PartsType
                    Exit For
                Next
            End If
            Return eType
        End Get
    End Property

    Public ReadOnly Property ClipPastePartsType() As ITELDATOR.TypePartsInfo
        Get
            Dim eType As ITELDATOR.TypePartsInfo
            If ClipPasteIsMultiArea Then
                eType = CType(-1, ITELDATOR.TypePartsInfo)
            Else
                For Each objPartsInfo As PartsInfo In _ClipParts.EditPartsList
                    eType = objPartsInfo.PartsType
                    Exit For
                Next
            End If
            Return eType
        End Get
    End Property

    ''' <summary>
    ''' Number of parts the next ClipPaste would place.
    ''' </summary>
    Public ReadOnly Property ClipPasteCount() As Integer
        Get
            If _ClipParts Is Nothing Then
                Return 0
            Else
                Return _ClipParts.EditPartsList.Count
            End If
        End Get
    End Property

    ''' <summary>
    ''' In cut mode, gives the names of frozen parts on the selected page; other modes give an empty
    ''' list. A sheet must be selected.
    ''' </summary>
    Public ReadOnly Property ClipRemovePartsNameList() As Collection(Of String)
        Get
            Dim objNameList As New Collection(Of String)
            If _ClipParts.ClipMode = ModeClip.CutMode Then
                For Each objPartsInfo As PartsInfo In _ClipParts.EditPartsList
                    If _SelectedSheet.SheetType = objPartsInfo.SheetType And _SelectedSheet.SheetNO = objPartsInfo.SheetNO And _SelectedSheet.PageSelectedIndex = objPartsInfo.PageIndex Then
                        objNameList.Add(objPartsInfo.Name)
                    End If
                Next
            End If
            Return objNameList
        End Get
    End Property

    ''' <summary>
    ''' Pastes the frozen clipboard at pointNew on the selected page and returns the names of the
    ''' pasted parts. It checks every rule first; if any fails, it beeps, shows one message listing
    ''' the reasons, clears the clipboard and returns an empty array. Cut moves the original parts,
    ''' while copy adds clones with new IDs. Links are then rewired for the page and the order is
    ''' rebuilt.
    ''' </summary>
    Public Function ClipPaste(ByVal pointNew As Point) As String()
        Dim objWorkArray() As PartsInfo
        Dim aryNames() As String = New String() {}
        ' Only cut and copy paste anything.
        If Not (_ClipParts.ClipMode = ModeClip.CutMode Or _ClipParts.ClipMode = ModeClip.CopyMode) Then
            Return aryNames
        Else
            Dim blnSameDReg, blnModuleAdd, blnParamRegister, blnCantPaste, blnSamePage, blnSameSheet, blnSubOut As Boolean
            Dim iCommentCount, iCommentMax As Integer
            Dim htParts, htInput As Hashtable
            Dim iModuleCount, iModuleMax, iPageIndex As Integer

            ' pointNew becomes an offset from the top-left of the clipboard's bounding box, so the
            ' group keeps its layout with that corner at pointNew. A box at (10,20) dropped at
            ' (110,70) shifts every part by (100,50).
            Dim pointArea As Point = ClipPasteAreaSize.Location
            pointNew.X = pointNew.X - pointArea.X
            pointNew.Y = pointNew.Y - pointArea.Y

            blnCantPaste = False
            blnParamRegister = False
            blnSameDReg = False
            blnSubOut = False
            blnModuleAdd = False
            iCommentMax = PartsInfoCommentMax
            iCommentCount = PartsInfoCommentCount
            iModuleMax = PartsInfoModuleMax
            iModuleCount = PartsInfoModuleCount

            Dim iSheetNo As Integer
            Dim eSheetType As ITELDATOR.TypeSheet = SheetType
            iSheetNo = SheetNO
            iPageIndex = PageSelectedIndex

            htParts = New Hashtable
            htInput = New Hashtable
            Dim objSorter As _OrderResetSorter

            ' htParts holds the target page's non-comment parts by identity and will map each
            ' pasted original to the part standing for it. htInput maps each input register key on
            ' the page to its input part.
            For Each objPartsInfo As PartsInfo In PartsInfoList(True)
                If objPartsInfo.PartsType <> ITELDATOR.TypePartsInfo.TypeComment Then
                    htParts.Add(objPartsInfo, objPartsInfo)
                    If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                        htInput.Add(objPartsInfo.DRegisterInfo.KeyName, objPartsInfo)
                    End If
                End If
            Next

            objSorter = New _OrderResetSorter
            objWorkArray = New PartsInfo(_ClipParts.EditPartsList.Count - 1) {}
            _ClipParts.EditPartsList.CopyTo(objWorkArray, 0)
            ' Sorted by sheet and order, so PartsInfoAdd hands out new orders to copies in their
            ' original sequence.
            Array.Sort(Of PartsInfo)(objWorkArray, objSorter)

            Dim I As Integer
            Dim objIn As PartsInfo
            Dim objInNew As PartsInfo
            Dim objNew As PartsInfo
            Dim objMatch As System.Text.RegularExpressions.Match
            Dim sMessage As String
            Dim objOutArray() As PartsInfo
            Dim blnRemove As Boolean
            Dim objClone As PartsInfo

            ' Validation pass: nothing in the model changes until every check has run.
            For Each objPartsInfo As PartsInfo In objWorkArray
                If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Or objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutput Or objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutputEN Then
                    For I = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                        objIn = objPartsInfo.PartsInfoIn(I)
                        If objIn IsNot Nothing AndAlso objIn.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                            ' SUB parameter inputs may only end up on a SUB sheet, except that
                            ' PNO_SARG01 may also go onto a CSCPR sheet. SSUB parameter inputs may
                            ' only end up on an SSUB sheet. The same rule applies to inputs wired
                            ' into pasted parts and, below, to pasted input parts themselves.
                            If eSheetType <> ITELDATOR.TypeSheet.TypeSUB AndAlso CheckRegisterParamSub(objIn.DRegisterInfo) AndAlso Not (eSheetType = ITELDATOR.TypeSheet.TypeCSCPR And CheckRegisterParamCSCPR(objIn.DRegisterInfo)) Then
                                blnCantPaste = True
                            End If
                            If eSheetType <> ITELDATOR.TypeSheet.TypeSSUB AndAlso CheckRegisterParamSSub(objIn.DRegisterInfo) Then
                                blnCantPaste = True
                            End If
                        End If
                    Next
                End If

                ' Counts grow only in copy mode, because a cut moves parts instead of adding them;
                ' CommentAddMode never gets this far.
                If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeComment Then
                    If _ClipParts.ClipMode = ModeClip.CommentAddMode Or _ClipParts.ClipMode = ModeClip.CopyMode Then
                        iCommentCount += 1
                    End If
                ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                    ' An input whose register already has an input on the target page makes the
                    ' paste fail.
                    If htInput.ContainsKey(objPartsInfo.DRegisterInfo.KeyName) Then
                        blnSameDReg = True
                    End If
                    If eSheetType <> ITELDATOR.TypeSheet.TypeSUB AndAlso CheckRegisterParamSub(objPartsInfo.DRegisterInfo) AndAlso Not (eSheetType = ITELDATOR.TypeSheet.TypeCSCPR And CheckRegisterParamCSCPR(objPartsInfo.DRegisterInfo)) Then
                        blnCantPaste = True
                    End If
                    If eSheetType <> ITELDATOR.TypeSheet.TypeSSUB AndAlso CheckRegisterParamSSub(objPartsInfo.DRegisterInfo) Then
                        blnCantPaste = True
                    End If
                ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeSUBOUT Then
                    If _ClipParts.ClipMode = ModeClip.CopyMode Then
                        blnSubOut = True
                        Exit For
                    End If
                    If _ClipParts.ClipMode = ModeClip.CutMode AndAlso Not (objPartsInfo.SheetType = eSheetType And objPartsInfo.SheetNO = iSheetNo) Then
                        blnSubOut = True
                        Exit For
                    End If
                ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                    If _ClipParts.ClipMode = ModeClip.CommentAddMode Or _ClipParts.ClipMode = ModeClip.CopyMode Then
                        iModuleCount += 1
                    End If
                    objMatch = CheckSubProgram(objPartsInfo.ModuleInfo.sModuleMark)
                    ' A SUB call module may only go onto MAIN, and an SSUB call module may not go
                    ' onto an SSUB or SIMPR sheet.
                    If objMatch.Success Then
                        If objMatch.Groups("SheetType").Value.Equals("SUB") Then
                            If SheetType <> ITELDATOR.TypeSheet.TypeMAIN Then
                                blnCantPaste = True
                            End If
                        ElseIf objMatch.Groups("SheetType").Value.Equals("SSUB") AndAlso (SheetType = ITELDATOR.TypeSheet.TypeSSUB Or SheetType = ITELDATOR.TypeSheet.TypeSIMPR) Then
                            blnCantPaste = True
                        End If
                    End If
                ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutput Then
                    If _ClipParts.ClipMode = ModeClip.CommentAddMode Or _ClipParts.ClipMode = ModeClip.CopyMode Then
                        iModuleCount += 1
                    End If
                ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutputEN Then
                    If _ClipParts.ClipMode = ModeClip.CommentAddMode Or _ClipParts.ClipMode = ModeClip.CopyMode Then
                        iModuleCount += 1
                    End If
                End If
            Next

            ' A count may reach its limit but not pass it. With the module limit 400 and 398
            ' counted, copying 3 modules reaches 401 and fails, while copying 2 reaches 400 and
            ' passes.
            If blnCantPaste Or blnParamRegister Or blnSameDReg Or blnSubOut Or blnModuleAdd Or iModuleMax < iModuleCount Or iCommentMax < iCommentCount Then
                My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                sMessage = ""
                If blnCantPaste Then sMessage = sMessage & My.Resources.MSG_ERR_CANT_PASTE & vbCrLf
                If blnParamRegister Then sMessage = sMessage & My.Resources.MSG_ERR_ParamRegister & vbCrLf
                If blnSameDReg Then sMessage = sMessage & My.Resources.MSG_ERR_SameDRegisterInfo & vbCrLf
                If blnSubOut Then
                    If _ClipParts.ClipMode = ModeClip.CopyMode Then
                        sMessage = sMessage & My.Resources.MSG_ERR_SUBOUT_COPY & vbCrLf
                    Else
                        sMessage = sMessage & My.Resources.MSG_ERR_SUBOUT_SHEET & vbCrLf
                    End If
                End If
                If blnModuleAdd Then sMessage = sMessage & My.Resources.MSG_ERR_ModuleAdd & vbCrLf
                ' @MAX@ in the resource text is replaced by the limit.
                If iModuleMax < iModuleCount Then sMessage = sMessage & My.Resources.MSG_ERR_ModuleCountOver.Replace("@MAX@", iModuleMax.ToString()) & vbCrLf
                If iCommentMax < iCommentCount Then sMessage = sMessage & My.Resources.MSG_ERR_CommentCountOver.Replace("@MAX@", iCommentMax.ToString()) & vbCrLf
                MsgBox(sMessage, MsgBoxStyle.Exclamation, My.Resources.MSG_Title_CreateProgram)
                ClipReset()
                Return aryNames
            Else
                ' Compared against the sheet and page the parts were frozen from.
                blnSameSheet = _ClipParts.SheetType = eSheetType And _ClipParts.SheetNo = iSheetNo
                blnSamePage = _ClipParts.SheetType = eSheetType And _ClipParts.SheetNo = iSheetNo And _ClipParts.PageIndex = iPageIndex

                ' Cut: the originals themselves move. Each maps to itself in htParts and replaces
                ' any entry with the same key in htInput.
                If _ClipParts.ClipMode = ModeClip.CutMode Then
                    For Each objPartsInfo As PartsInfo In objWorkArray
                        objPartsInfo.Location.Offset(pointNew)
                        If htParts.Contains(objPartsInfo) Then
                            htParts(objPartsInfo) = objPartsInfo
                        Else
                            htParts.Add(objPartsInfo, objPartsInfo)
                        End If
                        If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                            If htInput.Contains(objPartsInfo.DRegisterInfo.KeyName) Then
                                htInput(objPartsInfo.DRegisterInfo.KeyName) = objPartsInfo
                            Else
                                htInput.Add(objPartsInfo.DRegisterInfo.KeyName, objPartsInfo)
                            End If
                        End If
                        ' Parts moved to another page are restamped. Moving to another sheet also
                        ' gives them the next order number on the target sheet.
                        If Not blnSamePage Then
                            If Not blnSameSheet Then
                                PartsInfoOrderSet(objPartsInfo)
                            End If
                            objPartsInfo.SheetType = eSheetType
                            objPartsInfo.SheetNO = iSheetNo
                            objPartsInfo.PageIndex = iPageIndex
                        End If
                        ReDim Preserve aryNames(aryNames.Length)
                        aryNames(aryNames.Length - 1) = objPartsInfo.Name
                    Next
                Else
                    ' Copy: each clone is offset and added to the selected page through
                    ' PartsInfoAdd, which assigns a new ID and order and takes over placeholders.
                    ' htParts and htInput then map from the original to its clone.
                    For Each objOrg As PartsInfo In objWorkArray
                        objNew = objOrg.Clone()
                        objNew.Location.Offset(pointNew)
                        PartsInfoAdd(objNew)
                        If htParts.Contains(objOrg) Then
                            htParts(objOrg) = objNew
                        Else
                            htParts.Add(objOrg, objNew)
                        End If
                        If objOrg.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                            If htInput.Contains(objOrg.DRegisterInfo.KeyName) Then
                                htInput(objOrg.DRegisterInfo.KeyName) = objNew
                            Else
                                htInput.Add(objOrg.DRegisterInfo.KeyName, objNew)
                            End If
                        End If
                        ReDim Preserve aryNames(aryNames.Length)
                        aryNames(aryNames.Length - 1) = objNew.Name
                    Next

                    ' Rewires each clone's inputs, replacing a source that was also copied with
                    ' its clone. Any source whose register isn't a module register (see
                    ' CheckRegisterModule) becomes a new off-page input placeholder with a fresh
                    ' ID, resolved by key in the next pass. Sources with a module register stay
                    ' linked, to the clone if one was made.
                    For Each objOrg As PartsInfo In objWorkArray
                        objNew = CType(htParts(objOrg), PartsInfo)
                        If objNew IsNot Nothing Then
                            For I = objOrg.PartsInfoIn.GetLowerBound(0) To objOrg.PartsInfoIn.GetUpperBound(0)
                                objIn = objOrg.PartsInfoIn(I)
                                If objIn IsNot Nothing Then
                                    objInNew = CType(htParts(objIn), PartsInfo)
                                    If objInNew IsNot Nothing Then
                                        objIn = objInNew
                                    End If
                                    If Not CheckRegisterModule(objIn.DRegisterInfo) Then
                                        objIn = New PartsInfo
                                        objIn.SheetType = objNew.SheetType
                                        objIn.SheetNO = objNew.SheetNO
                                        objIn.PageIndex = -1
                                        objIn.PartsID = NewPartsID
                                        objIn.PartsType = ITELDATOR.TypePartsInfo.TypeInput
                                        objIn.DRegisterInfo = objOrg.PartsInfoIn(I).DRegisterInfo
                                    End If
                                    objNew.PartsInfoIn(I) = objIn
                                End If
                            Next
                        End If
                    Next
                End If

                ' Final pass over every part on the target page. It repairs links in both
                ' directions so that none crosses a sheet or page boundary the rules below forbid.
                For Each objPartsInfo As PartsInfo In PartsInfoList(True)
                    If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Or objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutput Or objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeOutputEN Or objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeSUBOUT Then
                        For I = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                            objIn = objPartsInfo.PartsInfoIn(I)
                            If objIn IsNot Nothing Then
                                If objIn.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                                    ' Input links are resolved by register key to the input on
                                    ' this page. When there is none, an off-page copy on the
                                    ' target sheet takes its place and the old input drops this
                                    ' consumer from its out-links.
                                    objInNew = CType(htInput(objIn.DRegisterInfo.KeyName), PartsInfo)
                                    If objInNew Is Nothing Then
                                        objInNew = objIn.Clone()
                                        objInNew.SheetType = eSheetType
                                        objInNew.SheetNO = iSheetNo
                                        objInNew.PageIndex = -1
                                        Do While objIn.PartsInfoOut.Contains(objPartsInfo)
                                            objIn.PartsInfoOut.Remove(objPartsInfo)
                                        Loop
                                    End If
                                    objIn = objInNew
                                ElseIf objIn.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                                    ' Module sources on MAIN are kept for consumers on any sheet.
                                    ' A module source on another non-MAIN sheet is dropped along
                                    ' with its reverse link.
                                    If objIn.SheetType <> ITELDATOR.TypeSheet.TypeMAIN Then
                                        If Not (objIn.SheetType = eSheetType And objIn.SheetNO = iSheetNo) Then
                                            Do While objIn.PartsInfoOut.Contains(objPartsInfo)
                                                objIn.PartsInfoOut.Remove(objPartsInfo)
                                            Loop
                                            objIn = Nothing
                                        End If
                                    End If
                                End If
                                ' Reverse links are recorded only on placed sources.
                                If objIn IsNot Nothing AndAlso objIn.PageIndex >= 0 AndAlso Not objIn.PartsInfoOut.Contains(objPartsInfo) Then
                                    objIn.PartsInfoOut.Add(objPartsInfo)
                                End If
                                objPartsInfo.PartsInfoIn(I) = objIn
                            End If
                        Next
                    End If

                    ' Out-links are copied to an array because entries are removed while walking
                    ' them.
                    objOutArray = New PartsInfo(objPartsInfo.PartsInfoOut.Count - 1) {}
                    objPartsInfo.PartsInfoOut.CopyTo(objOutArray, 0)
                    For Each objOut As PartsInfo In objOutArray
                        blnRemove = False
                        If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                            ' Unless the target sheet is MAIN, a module may only feed consumers on
                            ' its own sheet.
                            If Not (objOut.SheetType = eSheetType And objOut.SheetNO = iSheetNo) And Not (eSheetType = ITELDATOR.TypeSheet.TypeMAIN) Then
                                blnRemove = True
                            End If
                        ElseIf objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                            ' An input may only feed consumers on the same page.
                            If Not (objOut.SheetType = eSheetType And objOut.SheetNO = iSheetNo And objOut.PageIndex = iPageIndex) Then
                                blnRemove = True
                            End If
                        End If
                        If blnRemove Then
                            For I = objOut.PartsInfoIn.GetLowerBound(0) To objOut.PartsInfoIn.GetUpperBound(0)
                                If Object.ReferenceEquals(objOut.PartsInfoIn(I), objPartsInfo) Then
                                    ' A consumer cut off from an input keeps an off-page clone of
                                    ' it on its own sheet, so the register stays wired. A consumer
                                    ' cut off from a module gets an empty slot.
                                    If objPartsInfo.PartsType = ITELDATOR.TypePartsInfo.TypeInput Then
                                        objClone = objPartsInfo.Clone()
                                        objClone.SheetType = objOut.SheetType
                                        objClone.SheetNO = objOut.SheetNO
                                        objClone.PageIndex = -1
                                        objOut.PartsInfoIn(I) = objClone
                                    Else
                                        objOut.PartsInfoIn(I) = Nothing
                                    End If
                                End If
                            Next
                            Do While objPartsInfo.PartsInfoOut.Contains(objOut)
                                objPartsInfo.PartsInfoOut.Remove(objOut)
                            Loop
                        End If
                    Next
                Next

                ' Order numbers and module registers are rebuilt, then the clipboard is emptied,
                ' so pasting again needs a new selection and ClipInit.
                OrderReset()
                ClipReset()
                Return aryNames
            End If
        End If
    End Function

    ''' <summary>
    ''' Bounding box of the clipboard parts in area coordinates. In comment-add mode it is a
    ''' comment-sized box at the module area's origin; an empty list gives an all-zero rectangle.
    ''' </summary>
    Private ReadOnly Property _ClipAreaSize(ByVal isPaste As Boolean) As Rectangle
        Get
            ' The minimum starts at the control's size as a ceiling, while Width and Height first
            ' collect the furthest right and bottom edges.
            Dim pointMin As New Point(ProgramPanel.RECTANGEL_Control.Width, ProgramPanel.RECTANGEL_Control.Height)
            Dim objList As Collection(Of PartsInfo)
            Dim rectArea As New Rectangle(0, 0, 0, 0)
            If isPaste Then
                objList = _ClipParts.EditPartsList
            Else
                objList = _ClipParts.PartsList
            End If

            Dim objComment As BrisaFen.BrisaFen
            If _ClipParts.ClipMode = ModeClip.CommentAddMode Then
                objComment = New BrisaFen.BrisaFen
                rectArea.Location = ProgramPanel.RECTANGLE_Module.Location
                rectArea.Size = objComment.Size
                objComment.Dispose()
                Return rectArea
            ElseIf objList.Count = 0 Then
                Return rectArea
            Else
                For Each objPartsInfo As PartsInfo In objList
                    If objPartsInfo.Location.X < pointMin.X Then pointMin.X = objPartsInfo.Location.X
                    If objPartsInfo.Location.Y < pointMin.Y Then pointMin.Y = objPartsInfo.Location.Y
                    If rectArea.Width < objPartsInfo.Size.Width Then rectArea.Width = objPartsInfo.Size.Width
                    If rectArea.Height < objPartsInfo.Size.Height Then rectArea.Height = objPartsInfo.Size.Height
                    If rectArea.Width < objPartsInfo.Location.X + objPartsInfo.Size.Width Then rectArea.Width = objPartsInfo.Location.X + objPartsInfo.Size.Width
                    If rectArea.Height < objPartsInfo.Location.Y + objPartsInfo.Size.Height Then rectArea.Height = objPartsInfo.Location.Y + objPartsInfo.Size.Height
                Next
                ' Subtracting the minimum turns edges into a size. Parts at (10,20) size 50×30 and
                ' at (100,40) size 40×20 reach right 140 and bottom 60, giving location (10,20)
                ' with size 130×40.
                rectArea.Width = rectArea.Width - pointMin.X
                rectArea.Height = rectArea.Height - pointMin.Y
                rectArea.Location = pointMin
                Return rectArea
            End If
        End Get
    End Property

    Public ReadOnly Property ClipAreaSize() As Rectangle
        Get
            Return _ClipAreaSize(False)
        End Get
    End Property

    Public ReadOnly Property ClipPasteAreaSize() As Rectangle
        Get
            Return _ClipAreaSize(True)
        End Get
    End Property

    Public ReadOnly Property ClipPasteSheetType() As ITELDATOR.TypeSheet
        Get
            Return _ClipParts.SheetType
        End Get
    End Property

    Public ReadOnly Property ClipPasteSheetNO() As Integer
        Get
            Return _ClipParts.SheetNo
        End Get
    End Property

    Public ReadOnly Property ClipPastePageIndex() As Integer
        Get
            Return _ClipParts.PageIndex
        End Get
    End Property

    Public ReadOnly Property ClipPartsList() As Collection(Of PartsInfo)
        Get
            Return _ClipParts.PartsList
        End Get
    End Property

    ''' <summary>
    ''' Copies a sheet field by field, copying titles and SubName with String.Copy into new string
    ''' objects; Nothing stays Nothing.
    ''' </summary>
    Private Function _CloneSheet(ByVal orgSheetInfo As SheetInfo) As SheetInfo
        If orgSheetInfo Is Nothing Then
            Return Nothing
        Else
            Dim newSheetInfo As New SheetInfo
            newSheetInfo.SheetType = orgSheetInfo.SheetType
            newSheetInfo.SheetNO = orgSheetInfo.SheetNO
            newSheetInfo.PageSelectedIndex = orgSheetInfo.PageSelectedIndex
            Dim sTitle As String
            For I As Integer = 0 To orgSheetInfo.PageTitle.Count - 1
                sTitle = Nothing
                If orgSheetInfo.PageTitle(I) IsNot Nothing Then
                    sTitle = String.Copy(orgSheetInfo.PageTitle(I))
                End If
                newSheetInfo.PageTitle.Insert(I, sTitle)
            Next
            newSheetInfo.Order = orgSheetInfo.Order
            If orgSheetInfo.SubName IsNot Nothing Then
                newSheetInfo.SubName = String.Copy(orgSheetInfo.SubName)
            End If
            Return newSheetInfo
        End If
    End Function

    ''' <summary>
    ''' Builds a separate copy that shares only the host: every sheet and part is cloned, and links
    ''' are rebuilt between the clones. PartsIDs must be unique, because Hashtable.Add throws on a
    ''' repeated key. The clipboard, comment limit and BringPartsID keep the new instance's initial
    ''' values.
    ''' </summary>
    Public Function Clone() As ProgramData
        Dim htParts As Hashtable
        ' The constructor creates a MAIN sheet, which the next line replaces with the copied one.
        Dim objClone As New ProgramData(_Host, False)
        htParts = New Hashtable

        objClone._objSheetMain = _CloneSheet(_objSheetMain)
        For iSheetNo As Integer = SheetSub_MinNum To SheetSub_MaxNum
            objClone._objSheetSub(iSheetNo) = _CloneSheet(_objSheetSub(iSheetNo))
        Next
        For iSheetNo As Integer = SheetSSub_MinNum To SheetSSub_MaxNum
            objClone._objSheetSub(iSheetNo) = _CloneSheet(_objSheetSub(iSheetNo))
        Next
        For iSheetNo As Integer = SheetCSCPR_MinNum To SheetCSCPR_MaxNum
            objClone._objSheetCSCPR(iSheetNo) = _CloneSheet(_objSheetCSCPR(iSheetNo))
        Next
        For iSheetNo As Integer = SheetSIMPR_MinNum To SheetSIMPR_MaxNum
            objClone._objSheetSIMPR(iSheetNo) = _CloneSheet(_objSheetSIMPR(iSheetNo))
        Next

        Dim objNew As PartsInfo
        Dim I As Integer
        For Each objPartsInfo As PartsInfo In _PartsInfoList
            objNew = objPartsInfo.Clone()
            ' Slots first point at the original sources; the next pass swaps them for clones.
            For I = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                objNew.PartsInfoIn(I) = objPartsInfo.PartsInfoIn(I)
            Next
            htParts.Add(objNew.PartsID, objNew)
            objClone._PartsInfoList.Add(objNew)
        Next

        For Each objPartsInfo As PartsInfo In objClone._PartsInfoList
            For I = objPartsInfo.PartsInfoIn.GetLowerBound(0) To objPartsInfo.PartsInfoIn.GetUpperBound(0)
                If objPartsInfo.PartsInfoIn(I) IsNot Nothing Then
                    ' Placed sources are looked up by ID among the clones and given the reverse
                    ' link. Off-page placeholders are cloned separately per slot, so two consumers
                    ' sharing one placeholder get separate copies.
                    If 0 <= objPartsInfo.PartsInfoIn(I).PageIndex Then
                        objPartsInfo.PartsInfoIn(I) = CType(htParts(objPartsInfo.PartsInfoIn(I).PartsID), PartsInfo)
                        If objPartsInfo.PartsInfoIn(I) IsNot Nothing AndAlso Not objPartsInfo.PartsInfoIn(I).PartsInfoOut.Contains(objPartsInfo) Then
                            objPartsInfo.PartsInfoIn(I).PartsInfoOut.Add(objPartsInfo)
                        End If
                    Else
                        objPartsInfo.PartsInfoIn(I) = objPartsInfo.PartsInfoIn(I).Clone()
                    End If
                End If
            Next
        Next

        ' Copying the counter keeps new IDs issued in the clone above the existing ones.
        objClone._iPartsID = _iPartsID
        ' Selects the same sheet; the page selection comes from the cloned sheet's
        ' PageSelectedIndex.
        objClone.SheetSelect(SheetType, SheetNO)
        Return objClone
    End Function

    ''' <summary>
    ''' Per-sheet state: identity, page titles with the selected page index, the running order
    ''' counter and an optional sub name.
    ''' </summary>
    Private Class SheetInfo
        Public SheetType As ITELDATOR.TypeSheet
        Public SheetNO As Integer
        Public PageSelectedIndex As Integer = 0
        Public PageTitle As Collection(Of String)
        ''' <summary>
        ''' Last order number handed out on this sheet; PartsInfoOrderSet raises it and OrderReset
        ''' recomputes it.
        ''' </summary>
        Public Order As Integer = 0
        Public SubName As String = Nothing

        Public Sub New()
            PageTitle = New Collection(Of String)
        End Sub

        ''' <summary>
        ''' Display name: "MAIN", "SUB@n", "SSUB@n", "SUB@CSCPRn" or "SUB@SIMPR". A number outside
        ''' the type's range gives Nothing; for example, a SUB sheet numbered 201.
        ''' </summary>
        Public ReadOnly Property SheetName() As String
            Get
                Select Case SheetType
                    Case ITELDATOR.TypeSheet.TypeMAIN
                        Return "MAIN"
                    Case ITELDATOR.TypeSheet.TypeSUB
                        If SheetSub_MinNum <= SheetNO And SheetNO <= SheetSub_MaxNum Then
                            Return "SUB@" & SheetNO.ToString()
                        End If
                    Case ITELDATOR.TypeSheet.TypeSSUB
                        If SheetSSub_MinNum <= SheetNO And SheetNO <= SheetSSub_MaxNum Then
                            Return "SSUB@" & SheetNO.ToString()
                        End If
                    Case ITELDATOR.TypeSheet.TypeCSCPR
                        If SheetCSCPR_MinNum <= SheetNO And SheetNO <= SheetCSCPR_MaxNum Then
                            Return "SUB@CSCPR" & SheetNO.ToString()
                        End If
                    Case ITELDATOR.TypeSheet.TypeSIMPR
                        If SheetSIMPR_MinNum <= SheetNO And SheetNO <= SheetSIMPR_MaxNum Then
                            Return "SUB@SIMPR"
                        End If
                End Select
                Return Nothing
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Orders parts by sheet type, then sheet number, then Order, comparing each key by
    ''' subtraction.
    ''' </summary>
    Private Class _OrderResetSorter
        Implements IComparer(Of PartsInfo)

        Public Sub New()
        End Sub

        Public Function Compare(ByVal x As PartsInfo, ByVal y As PartsInfo) As Integer Implements IComparer(Of PartsInfo).Compare
            Dim iResult As Integer = CInt(x.SheetType) - CInt(y.SheetType)
            If iResult <> 0 Then
                Return iResult
            Else
                iResult = x.SheetNO - y.SheetNO
                If iResult <> 0 Then
                    Return iResult
                Else
                    Return x.Order - y.Order
                End If
            End If
        End Function
    End Class

    ''' <summary>
    ''' Clipboard state. PartsList is the live selection built by ClipAdd, and EditPartsList is the
    ''' copy frozen by ClipInit for pasting. SheetType, SheetNo and PageIndex record where it was
    ''' frozen from.
    ''' </summary>
    Private Class ClipParts
        Public ClipMode As ModeClip = ModeClip.None
        Public SheetType As ITELDATOR.TypeSheet
        Public SheetNo As Integer
        Public PageIndex As Integer
        Public PartsList As New Collection(Of PartsInfo)
        Public EditPartsList As New Collection(Of PartsInfo)
    End Class

    Public Enum ModeClip
        ''' <summary>
        ''' None is the idle state. CommentAddMode only sets the size of a new comment in
        ''' _ClipAreaSize and never pastes.
        ''' </summary>
        None = -1
        CommentAddMode = 0
        CutMode = 1
        CopyMode = 2
    End Enum

End Class
