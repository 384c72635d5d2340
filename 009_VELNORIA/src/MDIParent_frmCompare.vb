' Compares two sets of module-sheet data and builds the rows that list their differences, and also
' supplies host services for printing, reading the control table and filling the register trees.
' Comparison callers walk the parts and sheets on each side and call the SetModErr overloads,
' which grow a shared ByRef CompareList.ModuleErr array by one row per difference. The caller must
' pass in a created array, because each overload reads its Length before resizing. Those rows take
' their labels from GetSheetName and GetPartsType, and their values from GetDataByPartsType or
' SearchParts. ReadXML fills the ParamData array from Table\YSControl.xml; TreeViewSet_Mod then
' filters that array into Load and Store trees.
Imports System.Xml

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements YSSAddin.IYSS_Host


    ''' <summary>
    ''' Compares the parameter links of one module on the tool side (BP) and the compare side (SP),
    ''' position by position. Each link is resolved to a display key with SearchParts, and a row is
    ''' added only where the keys differ or one side has no link at that position. Both sides are
    ''' resolved with the same Bupv version string.
    ''' </summary>
    Private Sub CheckParaErr(ByVal BP As YSSAddin.ITELDATOR.PartsInfo, ByVal SP As YSSAddin.ITELDATOR.PartsInfo, ByVal BAllPs() As YSSAddin.ITELDATOR.PartsInfo, ByVal SAllPs() As YSSAddin.ITELDATOR.PartsInfo, ByVal Bupv As String, ByVal Supv As String, ByRef Emod() As CompareList.ModuleErr)
        Dim BsrchKey As String
        Dim SsrchKey As String
        Dim param As Integer
        ' With no base parameters, every compare-side link that resolves to a non-empty key
        ' becomes a compare-only row, and nothing else is checked.
        If IsNothing(BP.PartsIDPara) Then
            If Not IsNothing(SP.PartsIDPara) Then
                For param = 0 To SP.PartsIDPara.Length - 1
                    SsrchKey = SearchParts(SP.PartsIDPara(param), SAllPs, Bupv)
                    If SsrchKey <> "" Then
                        SetModErr(SP, SsrchKey, CompareForm.BaseCompare.CmpData, param, CompareForm.Paratype.TypePara, Emod)
                    End If
                Next
            End If
            Exit Sub
        End If

        ' Any exception inside one position is swallowed and the loop moves on to the next
        ' position, so a failed lookup only drops that row.
        For param = 0 To BP.PartsIDPara.Length - 1
            Try
                BsrchKey = SearchParts(BP.PartsIDPara(param), BAllPs, Bupv)
                ' A base parameter with no counterpart on the compare side is reported as
                ' tool-only, using ToolData.
                If IsNothing(SP.PartsIDPara) Then
                    SetModErr(BP, BsrchKey, CompareForm.BaseCompare.ToolData, param, CompareForm.Paratype.TypePara, Emod)
                    Continue For
                Else
                    If param > SP.PartsIDPara.Length - 1 Then
                        SetModErr(BP, BsrchKey, CompareForm.BaseCompare.ToolData, param, CompareForm.Paratype.TypePara, Emod)
                        Continue For
                    Else
                        SsrchKey = SearchParts(SP.PartsIDPara(param), SAllPs, Bupv)
                    End If
                End If

                ' String.Equals compares ordinally, so two links that both resolve to "" count as
                ' equal and add no row.
                If BsrchKey.Equals(SsrchKey) Then
                Else
                    SetModErr(BP, SP, BsrchKey, SsrchKey, param, CompareForm.Paratype.TypePara, Emod)
                End If
                Continue For
            Catch ex As Exception
                Continue For
            End Try
        Next

        ' After the loop, param equals BP.PartsIDPara.Length, so the remaining range covers only
        ' the positions that exist on the compare side alone. Example: with 2 base and 4 compare
        ' parameters, indexes 2 and 3 are reported as compare-only.
        If IsNothing(SP.PartsIDPara) OrElse param > SP.PartsIDPara.Length - 1 Then
            Exit Sub
        End If
        For Spara As Integer = param To SP.PartsIDPara.Length - 1
            SsrchKey = SearchParts(SP.PartsIDPara(Spara), SAllPs, Bupv)
            If SsrchKey <> "" Then
                SetModErr(SP, SsrchKey, CompareForm.BaseCompare.CmpData, Spara, CompareForm.Paratype.TypePara, Emod)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the sheet label that is shown in a difference row. For example, SUB with SheetNo 3
    ''' gives "SUB@3", CSCPR with 2 gives "SUB@CSCPR2", and SIMPR ignores the number. Any other
    ''' sheet type returns "", and the row is still written.
    ''' </summary>
    Private Function GetSheetName(ByVal SheetType As YSSAddin.ITELDATOR.TypeSheet, ByVal SheetNo As Integer) As String
        Select Case SheetType
            Case YSSAddin.ITELDATOR.TypeSheet.TypeMAIN : GetSheetName = "MAIN"
            Case YSSAddin.ITELDATOR.TypeSheet.TypeSUB : GetSheetName = "SUB@" & SheetNo
            Case YSSAddin.ITELDATOR.TypeSheet.TypeSSUB : GetSheetName = "SSUB@" & SheetNo
            Case YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR : GetSheetName = "SUB@CSCPR" & SheetNo
            Case YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR : GetSheetName = "SUB@SIMPR"
            Case Else : GetSheetName = ""
        End Select
    End Function

    ''' <summary>
    ''' Returns the label for the part-type column, or "" for types that are not reported. Callers
    ''' treat "" as a signal to add no row, so input parts never produce their own rows. For
    ''' modules, the parameter index is shown 1-based (paraIdx 0 appears as 1). For outputs, only
    ''' the input or enable-switch suffix is added, with no index.
    ''' </summary>
    Private Function GetPartsType(ByVal TPartsType As YSSAddin.ITELDATOR.TypePartsInfo, Optional ByVal tpPara As CompareForm.Paratype = CompareForm.Paratype.typenosetting, Optional ByVal paraIdx As Integer = 0) As String
        GetPartsType = ""
        Select Case TPartsType
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeModule
                GetPartsType = My.Resources.ModuleNodeName
                If tpPara <> CompareForm.Paratype.typenosetting Then
                    If tpPara = CompareForm.Paratype.TypeIn Then
                        GetPartsType = GetPartsType & My.Resources.COMPARE_INPUT & (paraIdx + 1).ToString
                    ElseIf tpPara = CompareForm.Paratype.TypePara Then
                        GetPartsType = GetPartsType & My.Resources.FOLDER_PARAMETER & (paraIdx + 1).ToString
                    End If
                End If
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput, YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN
                GetPartsType = My.Resources.COMPARE_OUT
                If tpPara <> CompareForm.Paratype.typenosetting Then
                    If tpPara = CompareForm.Paratype.TypeIn Then
                        GetPartsType = GetPartsType & My.Resources.COMPARE_INPUT
                    ElseIf tpPara = CompareForm.Paratype.TypePara Then
                        GetPartsType = GetPartsType & My.Resources.COMPARE_ENABLESWITCH
                    End If
                End If
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT : GetPartsType = "SUBOUT"
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeComment : GetPartsType = My.Resources.COMPARE_COMMENTBOX
        End Select

    End Function

    ''' <summary>
    ''' Gives each module and output part a key name, drawn from the part list after SortModuleParts
    ''' has ordered it. The sorted array is also handed back through SortedParts.
    ''' </summary>
    Public Function GetModuleKeyName(ByVal AllPartsData() As YSSAddin.ITELDATOR.PartsInfo, Optional ByRef SortedParts() As YSSAddin.ITELDATOR.PartsInfo = Nothing) As System.Collections.Hashtable Implements YSSAddin.IYSS_Host.GetModuleKeyName
        Dim KeyNameTBLmod As New Hashtable
        Dim MwriteCnt As Integer
        Dim SortedPartsMod() As YSSAddin.ITELDATOR.PartsInfo
        Dim i As Integer

        SortedPartsMod = SortModuleParts(AllPartsData)
        SortedParts = SortedPartsMod

        ' The SUB, SSUB and CSCPR sheets share one running counter that starts at 1, so their
        ' numbers follow the sorted order rather than Order. Example: MAIN Order 7 gives
        ' "PNO_MM007", and the first two sub-sheet modules give "PNO_MS001" and "PNO_MS002".
        MwriteCnt = 1
        For i = 0 To SortedPartsMod.Length - 1
            If SortedPartsMod(i).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule Or _
               SortedPartsMod(i).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput Or _
               SortedPartsMod(i).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN Then

                Select Case SortedPartsMod(i).SheetType
                    Case YSSAddin.ITELDATOR.TypeSheet.TypeMAIN
                        ' Hashtable.Add throws ArgumentException if a PartsID appears twice in the
                        ' list.
                        KeyNameTBLmod.Add(SortedPartsMod(i).PartsID, "PNO_MM" & SortedPartsMod(i).Order.ToString("D3"))
                    Case YSSAddin.ITELDATOR.TypeSheet.TypeSUB, YSSAddin.ITELDATOR.TypeSheet.TypeSSUB, YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR
                        KeyNameTBLmod.Add(SortedPartsMod(i).PartsID, "PNO_MS" & MwriteCnt.ToString("D3"))
                        MwriteCnt = MwriteCnt + 1
                    Case YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR
                        KeyNameTBLmod.Add(SortedPartsMod(i).PartsID, "PNO_SM" & SortedPartsMod(i).Order.ToString("D3"))
                    Case Else
                        Continue For
                End Select
            End If
        Next
        Return KeyNameTBLmod
    End Function

    ''' <summary>
    ''' Resolves a part ID to the text used when comparing links. Input parts resolve to their
    ''' D-register mark for the given parameter version. Modules resolve to a sheet prefix plus a
    ''' three-digit Order, so a MAIN module with Order 12 gives "MM012". Any other match, or no
    ''' match, returns "". The first matching input or module ends the search.
    ''' </summary>
    Friend Function SearchParts(ByVal InPartsId As Integer, ByVal SearchedPartsData() As YSSAddin.ITELDATOR.PartsInfo, ByVal USE_PARA_VER As String) As String
        Dim i As Integer
        Dim sRegInfo As YSSAddin.IYSS_Host.DRegisterInfo
        Dim ReturnString As String

        For i = 0 To UBound(SearchedPartsData, 1)
            If SearchedPartsData(i).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeInput Then
                If InPartsId.Equals(SearchedPartsData(i).PartsID) Then
                    sRegInfo = GetDRegInfoByKeyname(SearchedPartsData(i).KeyName, USE_PARA_VER)
                    Return sRegInfo.sDRegMark
                End If
            ElseIf SearchedPartsData(i).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule Then
                If InPartsId.Equals(SearchedPartsData(i).PartsID) Then
                    ReturnString = ""
                    Select Case SearchedPartsData(i).SheetType
                        Case YSSAddin.ITELDATOR.TypeSheet.TypeMAIN
                            ReturnString = "MM" & SearchedPartsData(i).Order.ToString("D3")
                        ' The SUB, SSUB and CSCPR sheets share the "SS" prefix, so modules on
                        ' those sheets with the same Order resolve to the same key.
                        Case YSSAddin.ITELDATOR.TypeSheet.TypeSUB, YSSAddin.ITELDATOR.TypeSheet.TypeSSUB, YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR
                            ReturnString = "SS" & SearchedPartsData(i).Order.ToString("D3")
                        Case YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR
                            ReturnString = "SM" & SearchedPartsData(i).Order.ToString("D3")
                    End Select
                    Return ReturnString
                End If
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' Adds a page-comment row when both sides have the page but their titles differ. PageIdx must
    ''' be valid in both Title arrays. Order stays blank because the row is about a page, not a
    ''' part.
    ''' </summary>
    Private Sub SetModErr(ByVal TModSh As YSSAddin.ITELDATOR.SheetInfo, ByVal CModSh As YSSAddin.ITELDATOR.SheetInfo, ByVal PageIdx As Integer, ByRef ErrMod() As CompareList.ModuleErr)
        Dim SheetName As String = ""
        SheetName = GetSheetName(TModSh.SheetType, TModSh.SheetNo)
        ' ReDim Preserve to the current Length grows the array by exactly one element, and the new
        ' last element is then filled in.
        ReDim Preserve ErrMod(ErrMod.Length)
        ErrMod(ErrMod.Length - 1).SheetType = TModSh.SheetType
        ErrMod(ErrMod.Length - 1).SheetNO = TModSh.SheetNo
        ErrMod(ErrMod.Length - 1).SheetName = SheetName
        ErrMod(ErrMod.Length - 1).Page = (PageIdx + 1).ToString
        ErrMod(ErrMod.Length - 1).Order = ""
        ErrMod(ErrMod.Length - 1).PartsType = My.Resources.COMPARE_PAGECOMMENT
        ErrMod(ErrMod.Length - 1).TVal = TModSh.Title(PageIdx)
        ErrMod(ErrMod.Length - 1).CVal = CModSh.Title(PageIdx)
    End Sub

    ''' <summary>
    ''' Adds a page-comment row for a page that exists on one side only. Type decides whether the
    ''' title goes in TVal (ToolData) or CVal (CmpData), and the other column is left blank.
    ''' </summary>
    Private Sub SetModErr(ByVal ModSh As YSSAddin.ITELDATOR.SheetInfo, ByVal PageIdx As Integer, ByVal Type As CompareForm.BaseCompare, ByRef ErrMod() As CompareList.ModuleErr)
        Dim SheetName As String = ""
        SheetName = GetSheetName(ModSh.SheetType, ModSh.SheetNo)
        ReDim Preserve ErrMod(ErrMod.Length)
        ErrMod(ErrMod.Length - 1).SheetType = ModSh.SheetType
        ErrMod(ErrMod.Length - 1).SheetNO = ModSh.SheetNo
        ErrMod(ErrMod.Length - 1).SheetName = SheetName
        ErrMod(ErrMod.Length - 1).Page = (PageIdx + 1).ToString
        ErrMod(ErrMod.Length - 1).Order = ""
        ErrMod(ErrMod.Length - 1).PartsType = My.Resources.COMPARE_PAGECOMMENT

        If Type = CompareForm.BaseCompare.ToolData Then
            ErrMod(ErrMod.Length - 1).TVal = ModSh.Title(PageIdx)
            ErrMod(ErrMod.Length - 1).CVal = ""
        ElseIf Type = CompareForm.BaseCompare.CmpData Then
            ErrMod(ErrMod.Length - 1).TVal = ""
            ErrMod(ErrMod.Length - 1).CVal = ModSh.Title(PageIdx)
        End If
    End Sub

    ''' <summary>
    ''' Chooses the value shown for a part: a comment's text, an output's D-register mark, or the
    ''' key name for every other type.
    ''' </summary>
    Private Function GetDataByPartsType(ByVal PartsInfo As YSSAddin.ITELDATOR.PartsInfo, ByVal USE_PARA_VER As String) As String
        Select Case PartsInfo.PartsType
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeComment
                Return PartsInfo.Data
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput, YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN
                Return GetMark(PartsInfo.KeyName, USE_PARA_VER)
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT
                Return PartsInfo.KeyName
            Case Else
                Return PartsInfo.KeyName
        End Select
    End Function

    ''' <summary>
    ''' Adds one row for a part present on both sides. The row's sheet, page and order come from the
    ''' tool-side part only, and the values come from both parts.
    ''' </summary>
    Private Sub SetModErr(ByVal TModPa As YSSAddin.ITELDATOR.PartsInfo, ByVal CModPa As YSSAddin.ITELDATOR.PartsInfo, ByRef ErrMod() As CompareList.ModuleErr, ByVal USE_PARA_VER As String)
        Dim SheetName As String
        Dim PartsType As String
        Dim CData As String

        ' The sheet label is computed before the type check, but it is discarded when the type
        ' gives no row.
        SheetName = GetSheetName(TModPa.SheetType, TModPa.SheetNO)
        PartsType = GetPartsType(TModPa.PartsType)
        If PartsType = "" Then Exit Sub

        ReDim Preserve ErrMod(ErrMod.Length)
        ErrMod(ErrMod.Length - 1).SheetType = TModPa.SheetType
        ErrMod(ErrMod.Length - 1).SheetNO = TModPa.SheetNO
        ErrMod(ErrMod.Length - 1).SheetName = SheetName
        ErrMod(ErrMod.Length - 1).Page = (TModPa.PageIndex + 1).ToString
        ' An Order of 0 is shown as blank. The IIf mixes a String and an Integer as Objects, and
        ' ToString turns either into text.
        ErrMod(ErrMod.Length - 1).Order = IIf(TModPa.Order = 0, "", TModPa.Order).ToString
        ErrMod(ErrMod.Length - 1).PartsType = PartsType
        ErrMod(ErrMod.Length - 1).TVal = GetDataByPartsType(TModPa, USE_PARA_VER)

        CData = ""

        CData = GetDataByPartsType(CModPa, USE_PARA_VER)
        ErrMod(ErrMod.Length - 1).CVal = CData
    End Sub

    ''' <summary>
    ''' Adds one row for a part present on one side only, placing its value in TVal or CVal
    ''' according to Type.
    ''' </summary>
    Private Sub SetModErr(ByVal ModPa As YSSAddin.ITELDATOR.PartsInfo, ByVal Type As CompareForm.BaseCompare, ByRef ErrMod() As CompareList.ModuleErr, ByVal USE_PARA_VER As String)
        Dim SheetName As String
        Dim PartsType As String
        Dim Data As String

        SheetName = GetSheetName(ModPa.SheetType, ModPa.SheetNO)
        PartsType = GetPartsType(ModPa.PartsType)
        If PartsType = "" Then Exit Sub


        ReDim Preserve ErrMod(ErrMod.Length)
        ErrMod(ErrMod.Length - 1).SheetType = ModPa.SheetType
        ErrMod(ErrMod.Length - 1).SheetNO = ModPa.SheetNO
        ErrMod(ErrMod.Length - 1).SheetName = SheetName
        ErrMod(ErrMod.Length - 1).Page = (ModPa.PageIndex + 1).ToString
        ErrMod(ErrMod.Length - 1).Order = IIf(ModPa.Order = 0, "", ModPa.Order).ToString
        ErrMod(ErrMod.Length - 1).PartsType = PartsType

        Data = GetDataByPartsType(ModPa, USE_PARA_VER)
        If Type = CompareForm.BaseCompare.ToolData Then
            ErrMod(ErrMod.Length - 1).TVal = Data
            ErrMod(ErrMod.Length - 1).CVal = ""
        ElseIf Type = CompareForm.BaseCompare.CmpData Then
            ErrMod(ErrMod.Length - 1).TVal = ""
            ErrMod(ErrMod.Length - 1).CVal = Data
        End If
    End Sub

    ''' <summary>
    ''' Adds a row for a module input or parameter link whose resolved keys differ. The label
    ''' carries the link's 1-based index, through GetPartsType, and the two keys are stored exactly
    ''' as given.
    ''' </summary>
    Private Sub SetModErr(ByVal TModPa As YSSAddin.ITELDATOR.PartsInfo, ByVal CModPa As YSSAddin.ITELDATOR.PartsInfo, ByVal TParaData As String, ByVal CParaData As String, ByVal TParaIdx As Integer, ByVal ParaType As CompareForm.Paratype, ByRef ErrMod() As CompareList.ModuleErr)
        Dim SheetName As String
        Dim PartsType As String
        SheetName = GetSheetName(TModPa.SheetType, TModPa.SheetNO)
        PartsType = GetPartsType(TModPa.PartsType, ParaType, TParaIdx)
        If PartsType = "" Then Exit Sub

        ReDim Preserve ErrMod(ErrMod.Length)
        ErrMod(ErrMod.Length - 1).SheetType = TModPa.SheetType
        ErrMod(ErrMod.Length - 1).SheetNO = TModPa.SheetNO
        ErrMod(ErrMod.Length - 1).SheetName = SheetName
        ErrMod(ErrMod.Length - 1).Page = (TModPa.PageIndex + 1).ToString
        ErrMod(ErrMod.Length - 1).Order = IIf(TModPa.Order = 0, "", TModPa.Order).ToString
        ErrMod(ErrMod.Length - 1).PartsType = PartsType
        ErrMod(ErrMod.Length - 1).TVal = TParaData
        ErrMod(ErrMod.Length - 1).CVal = CParaData
    End Sub

    ''' <summary>
    ''' Adds a row for a link present on one side only. ParaData goes in TVal for ToolData or in
    ''' CVal for CmpData, and the other column is left blank.
    ''' </summary>
    Private Sub SetModErr(ByVal ModPa As YSSAddin.ITELDATOR.PartsInfo, ByVal ParaData As String, ByVal Type As CompareForm.BaseCompare, ByVal TParaIdx As Integer, ByVal ParaType As CompareForm.Paratype, ByRef ErrMod() As CompareList.ModuleErr)
        Dim SheetName As String
        Dim PartsType As String
        SheetName = GetSheetName(ModPa.SheetType, ModPa.SheetNO)
        PartsType = GetPartsType(ModPa.PartsType, ParaType, TParaIdx)
        If PartsType = "" Then Exit Sub
        ReDim Preserve ErrMod(ErrMod.Length)
        ErrMod(ErrMod.Length - 1).SheetType = ModPa.SheetType
        ErrMod(ErrMod.Length - 1).SheetNO = ModPa.SheetNO
        ErrMod(ErrMod.Length - 1).SheetName = SheetName
        ErrMod(ErrMod.Length - 1).Page = (ModPa.PageIndex + 1).ToString
        ErrMod(ErrMod.Length - 1).Order = IIf(ModPa.Order = 0, "", ModPa.Order).ToString
        ErrMod(ErrMod.Length - 1).PartsType = PartsType
        If Type = CompareForm.BaseCompare.ToolData Then
            ErrMod(ErrMod.Length - 1).TVal = ParaData
            ErrMod(ErrMod.Length - 1).CVal = ""
        ElseIf Type = CompareForm.BaseCompare.CmpData Then
            ErrMod(ErrMod.Length - 1).CVal = ParaData
            ErrMod(ErrMod.Length - 1).TVal = ""
        End If
    End Sub

    ''' <summary>
    ''' Decides whether two system settings can be compared. Any Err condition is checked first, so
    ''' an error always outranks a warning. Different models, a YS1700 controller-mode mismatch, or,
    ''' when Type is True in programmable mode, different program types give Err. Different
    ''' parameter versions give Warn, as do different COMP_VER values on a YS1700 in programmable
    ''' mode.
    ''' </summary>
    Friend Function CheckCanCompare(ByVal ToolSys As YSS_SystemData, ByVal CmpSys As YSS_SystemData, Optional ByVal Type As Boolean = False) As CompareForm.Errtype
        If ToolSys.Model <> CmpSys.Model Then
            Return CompareForm.Errtype.Err
        End If
        If ToolSys.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 Or ToolSys.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 Then
            If ToolSys.ControllerMode <> CmpSys.ControllerMode Then
                Return CompareForm.Errtype.Err
            End If
            If Type = True Then
                If ToolSys.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then
                    If ToolSys.Program_Type <> CmpSys.Program_Type Then
                        Return CompareForm.Errtype.Err
                    End If
                End If
            End If
        End If
        If ToolSys.PARA_VER <> CmpSys.PARA_VER Then Return CompareForm.Errtype.Warn
        If ToolSys.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 And ToolSys.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then
            If ToolSys.COMP_VER <> CmpSys.COMP_VER Then Return CompareForm.Errtype.Warn
        End If

        Return CompareForm.Errtype.NoErr
    End Function
    ''' <summary>
    ''' An empty or missing key returns "" without a lookup.
    ''' </summary>
    Private Function GetMark(ByVal Flgkey As String, ByVal PARA_VER As String) As String
        If String.IsNullOrEmpty(Flgkey) Then
            Return ""
        Else
            Return GetDRegInfoByKeyname(Flgkey, PARA_VER).sDRegMark
        End If
    End Function
    ''' <summary>
    ''' Turns a stored value into its selection name. The key name is resolved to a parameter
    ''' number, and GetSelectionName writes its result through the ByRef function result. The result
    ''' stays "" if that call leaves it unchanged.
    ''' </summary>
    Private Function GetData(ByVal KeyName As String, ByVal Data As Integer, ByVal paraver As String) As String
        'Key Name から ParaNo 取得
        Dim ParaNo As Integer
        GetData = ""
        GetParmNoByName(ParaNo, KeyName, paraver)
        GetSelectionName(ParaNo, Data, GetData, paraver)
    End Function

    ''' <summary>
    ''' Opens one print form per parent and reactivates the existing one on later calls. Nothing
    ''' happens until data has been loaded.
    ''' </summary>
    Public Sub PrintPreview() Implements YSSAddin.IYSS_Host.PrintPreview
        If IsNothing(m_YSS_Data) Then Exit Sub
        If IsNothing(_printForm) Then
            _printForm = New PrintSelectForm
            _printForm.MdiParent = Me
            _printForm.YSS_Data = m_YSS_Data
            _printForm.Show()
        Else
            _printForm.Activate()
        End If
    End Sub
    Friend Sub InitPrintModule(ByVal argSheetInfos() As YSSAddin.ITELDATOR.SheetInfo, ByVal argPartsInfos() As YSSAddin.ITELDATOR.PartsInfo)

        pluginMOD.PrintInfoInit(argSheetInfos, argPartsInfos)

    End Sub

    ''' <summary>
    ''' Both print members read pluginMOD, so InitPrintModule must be called first for them to
    ''' return current sheet and part data.
    ''' </summary>
    Friend ReadOnly Property GetPrintInfoData() As YSSAddin.ITELDATOR.PrintInfo Implements YSSAddin.IYSS_Host.GetPrintInfoData
        Get
            Return pluginMOD.PrintInfoData
        End Get
    End Property

    Friend Function GetPrintInfoData_AtPage(ByVal aSheetType As YSSAddin.ITELDATOR.TypeSheet, ByVal aSheetNo As Integer, ByVal aPageIndex As Integer) As YSSAddin.ITELDATOR.PrintInfo Implements YSSAddin.IYSS_Host.GetPrintInfoData_AtPage

        Return pluginMOD.PrintInfoData(aSheetType, aSheetNo, aPageIndex)

    End Function

    ''' <summary>
    ''' Reads the control table that sits in the Table folder next to the executable. Each node list
    ''' is read up to Count - 2, which leaves out the final element of each tag. The ParameterNo
    ''' pass sizes the array, and the Control, Line and Link passes then fill the same indexes in
    ''' document order.
    ''' </summary>
    Friend Sub ReadXML(ByRef XmlDataMod() As YSSAddin.ITELDATOR.ParamData) Implements YSSAddin.IYSS_Host.ReadXML
        Dim XmlDoc As XmlDocument
        Dim filePath As String
        Dim XmlElem As XmlElement
        Dim XmlNList As XmlNodeList
        Dim i As Integer
        Dim sRegInfo As YSSAddin.IYSS_Host.DRegisterInfo

        filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\Table\YSControl.xml"

        XmlDoc = New XmlDocument()
        ' Setting XmlResolver to Nothing stops Load from fetching external DTDs or entities.
        XmlDoc.XmlResolver = Nothing
        XmlDoc.Load(filePath)
        XmlElem = XmlDoc.DocumentElement
        XmlNList = XmlElem.GetElementsByTagName("ParameterNo")

        For i = 0 To XmlNList.Count - 2
            ReDim Preserve XmlDataMod(i)
            XmlDataMod(i).KeyName = XmlNList(i).InnerXml
            ' The mark is filled only when the name lookup returns 0. Otherwise ParamNo and Mark
            ' keep whatever they held before.
            If GetParmNoByName(XmlDataMod(i).ParamNo, XmlDataMod(i).KeyName, "") = 0 Then
                sRegInfo = GetDRegInfo(XmlDataMod(i).ParamNo)
                XmlDataMod(i).Mark = sRegInfo.sDRegMark
            End If
        Next
        XmlNList = XmlElem.GetElementsByTagName("Control")
        For i = 0 To XmlNList.Count - 2
            XmlDataMod(i).Ctl = XmlNList(i).InnerXml
        Next
        XmlNList = XmlElem.GetElementsByTagName("Line")
        For i = 0 To XmlNList.Count - 2
            ' CInt and CBool throw if a Line or Link element holds text they cannot convert.
            XmlDataMod(i).Line = CInt(XmlNList(i).InnerXml)
        Next
        XmlNList = XmlElem.GetElementsByTagName("Link")
        For i = 0 To XmlNList.Count - 2
            XmlDataMod(i).Link = CBool(XmlNList(i).InnerXml)
        Next
    End Sub

    ''' <summary>
    ''' Fills the text-style parameter array from the same file in the same way. The name goes into
    ''' ParaName, and Line is parsed with Integer.Parse, which throws FormatException on non-numeric
    ''' text.
    ''' </summary>
    Friend Sub ReadXML(ByRef XmlDataTxt() As YSSAddin.ICYVILOR.ParamData) Implements YSSAddin.IYSS_Host.ReadXML
        Dim XmlDoc As New XmlDocument
        Dim filePath As String
        Dim XmlElem As XmlElement
        Dim XmlNList As XmlNodeList
        Dim i As Integer
        Dim sRegInfo As YSSAddin.IYSS_Host.DRegisterInfo

        filePath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\Table\YSControl.xml"

        XmlDoc.XmlResolver = Nothing
        XmlDoc.Load(filePath)
        XmlElem = XmlDoc.DocumentElement
        XmlNList = XmlElem.GetElementsByTagName("ParameterNo")

        For i = 0 To XmlNList.Count - 2
            ReDim Preserve XmlDataTxt(i)
            XmlDataTxt(i).ParaName = XmlNList(i).InnerXml
            If GetParmNoByName(XmlDataTxt(i).ParamNo, XmlDataTxt(i).ParaName, "") = 0 Then
                sRegInfo = GetDRegInfo(XmlDataTxt(i).ParamNo)
                XmlDataTxt(i).Mark = sRegInfo.sDRegMark
            End If
        Next
        XmlNList = XmlElem.GetElementsByTagName("Link")
        For i = 0 To XmlNList.Count - 2
            XmlDataTxt(i).Link = CBool(XmlNList(i).InnerXml)
        Next
        XmlNList = XmlElem.GetElementsByTagName("Line")
        For i = 0 To XmlNList.Count - 2
            XmlDataTxt(i).Line = Integer.Parse(XmlNList(i).InnerXml)
        Next
        XmlNList = XmlElem.GetElementsByTagName("Control")
        For i = 0 To XmlNList.Count - 2
            XmlDataTxt(i).Ctl = XmlNList(i).InnerXml
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the Load tree (red) and the Store tree (blue). Registers whose control index
    ''' matches the selected function and whose Link flag is set go into both trees. Then each
    ''' module, output or SUBOUT part adds its own name under Store, and the names of its inputs and
    ''' parameters under Load. Layout is suspended while nodes are added and resumed at the end.
    ''' </summary>
    Friend Sub TreeViewSet_Mod(ByRef LD As TreeView, ByVal ST As TreeView, ByVal XMLData() As YSSAddin.ITELDATOR.ParamData, ByVal SelectedIndex As Integer, ByVal CtrlFunc As YSSAddin.IYSS_Host.ControlFunction, ByVal Parts() As YSSAddin.ITELDATOR.PartsInfo) Implements YSSAddin.IYSS_Host.TreeViewSet_Mod
        Dim LDData As YSS_Data
        Dim No As Integer
        Dim L1Node As System.Windows.Forms.TreeNode = Nothing
        Dim S1Node As System.Windows.Forms.TreeNode = Nothing
        Dim PrtsCtlFuncTblIndex As Integer
        Dim i As Integer
        Dim k, z As Integer
        Dim Pname As String = ""
        Dim para As Integer
        Dim paraname As String

        LD.SuspendLayout()
        LD.ForeColor = Color.Red
        LD.Nodes.Clear()
        L1Node = New System.Windows.Forms.TreeNode("Load")


        ST.SuspendLayout()
        ST.ForeColor = Color.Blue
        ST.Nodes.Clear()
        S1Node = New System.Windows.Forms.TreeNode("Store")


        No = SelectedIndex

        ' GetControlFuncIndex gets the same arguments on every pass, so the index is constant. If
        ' XMLData is empty, the index stays 0. CInt throws if a Ctl value is not numeric.
        For z = 0 To XMLData.Length - 1
            PrtsCtlFuncTblIndex = GetControlFuncIndex(No, CtrlFunc)
            If PrtsCtlFuncTblIndex = CInt(XMLData(z).Ctl) Then
                If XMLData(z).Link = True Then
                    L1Node.Nodes.Add(XMLData(z).Mark)
                    ' Each node's Tag carries the DRegisterInfo of its register, so later handlers
                    ' can read the register from the node.
                    L1Node.LastNode.Tag = GetDRegInfo(XMLData(z).ParamNo)
                    S1Node.Nodes.Add(XMLData(z).Mark)
                    S1Node.LastNode.Tag = GetDRegInfo(XMLData(z).ParamNo)
                End If
            End If
        Next
        ' This check uses the index left from the loop above and adds an extra "DOn" node to Store
        ' only. That node's tag has just its KeyName set.
        If PrtsCtlFuncTblIndex = 5 Then
            Dim DOn As YSSAddin.IYSS_Host.DRegisterInfo
            DOn.KeyName = "DOn"
            S1Node.Nodes.Add("DOn")
            S1Node.LastNode.Tag = DOn
        End If
        LDData = New YSS_Data
        GetWorkData(LDData)
        If Not IsNothing(Parts) Then
            For k = 0 To Parts.Length - 1
                If Parts(k).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule Or _
                    Parts(k).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput Or _
                    Parts(k).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN Or _
                    Parts(k).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT Then

                    Pname = GetSpecialKeyName(Parts(k))

                    AddModuleNode(Pname, Parts(k), S1Node)
                    If Not IsNothing(Parts(k).PartsIDIn) Then
                        ' Each input and parameter ID is resolved with SearchInParts against the
                        ' same part list, and added under Load beneath its owning part.
                        For i = 0 To UBound(Parts(k).PartsIDIn)
                            paraname = SearchInParts(Parts(k).PartsIDIn(i), Parts)
                            AddModuleNode(paraname, Parts(k), L1Node)
                        Next
                    End If
                    If Not IsNothing(Parts(k).PartsIDPara) Then
                        For para = 0 To Parts(k).PartsIDPara.Length - 1
                            paraname = SearchInParts(Parts(k).PartsIDPara(para), Parts)
                            AddModuleNode(paraname, Parts(k), L1Node)
                        Next
                    End If
                End If
            Next
        End If


        ' The root nodes are attached only after all children are built, and each tree is fully
        ' expanded before layout resumes.
        LD.Nodes.Add(L1Node)
        LD.ExpandAll()

        LD.ResumeLayout()

        ST.Nodes.Add(S1Node)
        ST.ExpandAll()
        ST.ResumeLayout()

    End Sub

End Class
