' Compares a tool's data against comparison data and collects each difference into arrays of
' CompareList error records, one array each for parameters, event displays, text and modules (page
' comments and parts). Each comparer pairs the two sides by index or by a matching key. Every
' difference is appended through a SetXxxErr helper that grows its ByRef result array by one
' element with ReDim Preserve, so callers must pass an allocated array, which may be empty. Values
' are turned into display text through host lookups, resources and a settings XML file. Module
' comparison checks page comments first, then parts in both directions.
Option Strict On

Imports YSSAddin
Imports System.IO
Imports System.Security.Cryptography
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Xml

Partial Public Class MDIParent
    Implements IYSS_Host

#Region "パラメータ取得"
    ''' <summary>
    ''' Fills Mark, ParaType and Unit of Pdata from host lookups keyed by Pdata.KeyName for the
    ''' given parameter version. The parameter number found from the key name is what
    ''' GetParaInfoData needs, so the lookups must run in this order.
    ''' </summary>
    Private Sub GetParaInfo(ByVal USE_PARA_VER As String, ByRef Pdata As ParaData)

        Dim DrInfo As IYSS_Host.DRegisterInfo = GetDRegInfoByKeyname(Pdata.KeyName, USE_PARA_VER)
        Dim DRMark As String = DrInfo.sDRegMark

        Dim PNo As Integer
        GetParameterNoByKeyname(Pdata.KeyName, PNo, USE_PARA_VER)

        Dim ParaInfo As New IELLEZA.ParameterInfo
        Dim TblNo As Integer
        GetParaInfoData(PNo, ParaInfo, TblNo, USE_PARA_VER)

        ' A missing mark or unit becomes an empty string, which lets SetParaErr call Trim on it
        ' without meeting Nothing.
        Pdata.Mark = IIf(IsNothing(DRMark), "", DRMark).ToString
        Pdata.ParaType = ParaInfo.ParaType
        Pdata.Unit = IIf(IsNothing(ParaInfo.ParaUnit), "", ParaInfo.ParaUnit).ToString

    End Sub

    ''' <summary>
    ''' Linear search that returns the index of the first element whose KeyName exactly equals
    ''' BKeyName (case-sensitive), or -1 when nothing matches or Cp is empty; with duplicate keys
    ''' only the first index is returned.
    ''' </summary>
    Private Function SearchParameter(ByVal BKeyName As String, ByVal Cp() As ParaData) As Integer
        Dim Ret As Integer = -1

        For j As Integer = 0 To Cp.Length - 1
            If (BKeyName.Equals(Cp(j).KeyName)) Then
                Ret = j
                Exit For
            End If
        Next

        Return Ret
    End Function

    ''' <summary>
    ''' Appends one row for a parameter found on only one side. NoCmpData fills the tool columns
    ''' (TVal, TUni) and blanks the comparison ones, and NoToolData does the reverse. Any other mode
    ''' appends a row with only Mark set.
    ''' </summary>
    Private Sub SetParaErr(ByVal MInfo As ParaData, ByVal Emode As CompareForm.ErrParaMode, ByVal TPver As String, _
                           ByRef ErrPara() As CompareList.ParameterErr)

        ReDim Preserve ErrPara(ErrPara.Length)

        With ErrPara(ErrPara.Length - 1)
            .Mark = MInfo.Mark.Trim
            If (Emode = CompareForm.ErrParaMode.NoCmpData) Then
                If (MInfo.ParaType = IYSS_Host.TE_PARA_TYPE.type_SELECT) Then
                    ' Select-type data holds a numeric selection index. CInt converts it, throwing
                    ' on non-numeric text, and GetData turns it into its display text for version
                    ' TPver.
                    .TVal = GetData(MInfo.KeyName, CInt(MInfo.data.Trim), TPver)
                Else
                    .TVal = MInfo.data.Trim
                End If
                .TUni = MInfo.Unit.Trim
                .CVal = ""
                .CUni = ""

            ElseIf (Emode = CompareForm.ErrParaMode.NoToolData) Then
                If (MInfo.ParaType = IYSS_Host.TE_PARA_TYPE.type_SELECT) Then
                    .CVal = GetData(MInfo.KeyName, CInt(MInfo.data.Trim), TPver)
                Else
                    .CVal = MInfo.data.Trim
                End If
                .CUni = MInfo.Unit.Trim
                .TVal = ""
                .TUni = ""
            End If
        End With

    End Sub

    ''' <summary>
    ''' Appends one row for a parameter present on both sides with differing values. The tool value
    ''' is decoded with GetData under TPver, while the comparison value goes through
    ''' getSelectionString under CPver, which falls back to the raw text when it cannot resolve a
    ''' name.
    ''' </summary>
    Private Sub SetParaErr(ByVal TInfo As ParaData, ByVal CInfo As ParaData, ByVal TPver As String, _
                           ByVal CPver As String, ByRef ErrPara() As CompareList.ParameterErr)

        ReDim Preserve ErrPara(ErrPara.Length)

        With ErrPara(ErrPara.Length - 1)
            .Mark = TInfo.Mark.Trim
            If (TInfo.ParaType = IYSS_Host.TE_PARA_TYPE.type_SELECT) Then
                .TVal = GetData(TInfo.KeyName, CInt(TInfo.data.Trim), TPver)
            Else
                .TVal = TInfo.data.Trim
            End If
            .TUni = TInfo.Unit.Trim
            If (CInfo.ParaType = IYSS_Host.TE_PARA_TYPE.type_SELECT) Then
                .CVal = getSelectionString(CInfo, CPver)
            Else
                .CVal = CInfo.data.Trim
            End If
            .CUni = CInfo.Unit.Trim
        End With

    End Sub

    ''' <summary>
    ''' Maps a select-type parameter's stored index to its selection name, returning the trimmed raw
    ''' data whenever a step fails: a non-zero result from either lookup, non-integer data, an index
    ''' outside the range, or a failed GetSelectionName. Example: with limits 3 and 0 and data " 2
    ''' ", TryParse yields 2, the inclusive check 0 &lt;= 2 &lt;= 3 passes and the name of selection
    ''' 2 is returned; data "7" returns "7".
    ''' </summary>
    Private Function getSelectionString(ByVal Parameter As ParaData, ByVal DLLVersoin As String) As String

        Dim _value As String = Parameter.data.Trim
        Dim minValue As Double = 0.0
        Dim maxValue As Double = 0.0
        Dim PNo As Integer = 0

        If GetParameterNoByKeyname(Parameter.KeyName, PNo, DLLVersoin) <> 0 Then
            Return _value
        End If

        If GetParamRangeByName(Parameter.KeyName, minValue, maxValue, DLLVersoin) <> 0 Then
            Return _value
        End If
        Dim targetValue As Integer = 0
        If Integer.TryParse(Parameter.data, targetValue) Then
            ' GetParamRangeByName gives the upper limit first: minValue holds the upper limit, maxValue the lower.
            If maxValue <= targetValue And targetValue <= minValue Then
                Dim targetName As String = String.Empty
                If GetSelectionName(PNo, targetValue, targetName, DLLVersoin) = 0 Then
                    _value = targetName
                End If
            End If
        End If

        Return _value

    End Function

#End Region

#Region "比較"
    '------イベント定義エラーチェック
    Private Sub CompareEvt(ByVal ToolEvt As ISOLRELIX.EventData, ByVal CmpEvt As ISOLRELIX.EventData, ByVal TUPV As String, _
                           ByVal CUPV As String, ByRef EventErr() As CompareList.EventErr)

        ' Event displays are paired by index, and each differing property appends its own row, so
        ' one display can yield up to five rows. The loop runs over the tool side's count, so
        ' CmpEvt.Events needs at least as many entries.
        For n As Integer = 0 To ToolEvt.Events.Length - 1
            If (ToolEvt.Events(n).Trigger <> CmpEvt.Events(n).Trigger) Then
                SetEvtErr(n, ToolEvt.Events(n), CmpEvt.Events(n), CompareList.EventErrTypes.Trigger, EventErr)
            End If
            If (ToolEvt.Events(n).FlagKey <> CmpEvt.Events(n).FlagKey) Then
                SetEvtErr(n, ToolEvt.Events(n), CmpEvt.Events(n), CompareList.EventErrTypes.EventFlag, EventErr, TUPV, CUPV)
            End If
            If (ToolEvt.Events(n).BackColorARGB <> CmpEvt.Events(n).BackColorARGB) Then
                SetEvtErr(n, ToolEvt.Events(n), CmpEvt.Events(n), CompareList.EventErrTypes.BackColor, EventErr)
            End If
            If (ToolEvt.Events(n).BorderColorARGB <> CmpEvt.Events(n).BorderColorARGB) Then
                SetEvtErr(n, ToolEvt.Events(n), CmpEvt.Events(n), CompareList.EventErrTypes.LineColor, EventErr)
            End If
            If (ToolEvt.Events(n).TextRTF.Equals(CmpEvt.Events(n).TextRTF) = False) Then
                SetEvtErr(n, ToolEvt.Events(n), CmpEvt.Events(n), CompareList.EventErrTypes.RTF, EventErr)
            End If
        Next

        ' Language belongs to the whole event data rather than to one display, so it is checked
        ' once after the loop.
        If (ToolEvt.Language <> CmpEvt.Language) Then
            SetEvtErr(CompareList.EventErrTypes.Language, ToolEvt, CmpEvt, EventErr)
        End If

    End Sub

    '-----------------メッセージの編集
    Private Sub SetEvtErr(ByVal Index As Integer, ByVal TEvt As ISOLRELIX.EventDisp, ByVal CEvt As ISOLRELIX.EventDisp, ByVal ErrType As CompareList.EventErrTypes, ByRef ErrEvt() As CompareList.EventErr, _
                          Optional ByVal TUPV As String = "", Optional ByVal CUPV As String = "")
        ' Builds one row for a single differing property of display Index. The label is the
        ' event-display resource followed by a 1-based number (Index 0 gives a label ending in 1),
        ' and both values are converted to readable text. The flag key is resolved with GetMark
        ' under each side's own version string. An ErrType not handled here still appends a row of
        ' empty strings.
        Dim ED As String = ""
        Dim Para As String = ""
        Dim TSt As String = ""
        Dim CSt As String = ""

        Select Case ErrType
            Case CompareList.EventErrTypes.Trigger
                ED = My.Resources.COMPARE_EVENTDISP & (Index + 1).ToString
                Para = My.Resources.COMPARE_TRGGER
                TSt = GetTriggerName(TEvt.Trigger)
                CSt = GetTriggerName(CEvt.Trigger)

            Case CompareList.EventErrTypes.EventFlag
                ED = My.Resources.COMPARE_EVENTDISP & (Index + 1).ToString
                Para = My.Resources.COMPARE_EVENTFLAG
                TSt = GetMark(TEvt.FlagKey, TUPV)
                CSt = GetMark(CEvt.FlagKey, CUPV)

            Case CompareList.EventErrTypes.BackColor
                ED = My.Resources.COMPARE_EVENTDISP & (Index + 1).ToString
                Para = My.Resources.COMPARE_BACKCOLOR
                TSt = GetColorName(TEvt.BackColorARGB)
                CSt = GetColorName(CEvt.BackColorARGB)

            Case CompareList.EventErrTypes.LineColor
                ED = My.Resources.COMPARE_EVENTDISP & (Index + 1).ToString
                Para = My.Resources.COMPARE_LINECOLOR
                TSt = GetColorName(TEvt.BorderColorARGB)
                CSt = GetColorName(CEvt.BorderColorARGB)

            Case CompareList.EventErrTypes.RTF
                ED = My.Resources.COMPARE_EVENTDISP & (Index + 1).ToString
                Para = My.Resources.COMPARE_RTF
                ' RTF differences show the raw RTF text of each side, unrendered.
                TSt = TEvt.TextRTF
                CSt = CEvt.TextRTF

        End Select

        ' Grows the ByRef array by one element, so ErrEvt must not be Nothing.
        ReDim Preserve ErrEvt(ErrEvt.Length)

        ErrEvt(ErrEvt.Length - 1).EventDisp = ED
        ErrEvt(ErrEvt.Length - 1).Parameter = Para
        ErrEvt(ErrEvt.Length - 1).TVal = TSt
        ErrEvt(ErrEvt.Length - 1).CVal = CSt

    End Sub

    ''' <summary>
    ''' Language-only row; EventDisp stays empty because the difference is not tied to one display,
    ''' and any other ErrType appends an all-empty row.
    ''' </summary>
    Private Sub SetEvtErr(ByVal ErrType As CompareList.EventErrTypes, ByVal TEvt As ISOLRELIX.EventData, ByVal CEvt As ISOLRELIX.EventData, ByRef ErrEvt() As CompareList.EventErr)
        Dim ED As String = ""
        Dim Para As String = ""
        Dim TSt As String = ""
        Dim CSt As String = ""

        Select Case ErrType
            Case CompareList.EventErrTypes.Language
                Para = My.Resources.COMPARE_LANGUAGE
                TSt = GetLangage(CInt(TEvt.Language))
                CSt = GetLangage(CInt(CEvt.Language))

        End Select

        ReDim Preserve ErrEvt(ErrEvt.Length)

        ErrEvt(ErrEvt.Length - 1).EventDisp = ED
        ErrEvt(ErrEvt.Length - 1).Parameter = Para
        ErrEvt(ErrEvt.Length - 1).TVal = TSt
        ErrEvt(ErrEvt.Length - 1).CVal = CSt

    End Sub
    ''' <summary>
    ''' Trigger codes 1 and 2 map to the two transition resources; 0 and every other value show as
    ''' "OFF".
    ''' </summary>
    Private Function GetTriggerName(ByVal Trg As Integer) As String

        Select Case Trg
            Case 1
                Return My.Resources.EvtTrg_Zero_to_One
            Case 2
                Return My.Resources.EvtTrg_One_to_Zero
            Case Else
                Return "OFF"
        End Select

    End Function

    ''' <summary>
    ''' Unknown language codes fall back to English, the same text as code 0.
    ''' </summary>
    Private Function GetLangage(ByVal Lang As Integer) As String
        Select Case Lang
            Case 0
                Return My.Resources.LANG_ENGLISH
            Case 1
                Return My.Resources.LANG_JAPANESE
            Case 2
                Return My.Resources.LANG_CHINESE
            Case Else
                Return My.Resources.LANG_ENGLISH
        End Select
    End Function

    '---------------色名の取得
    Private Function GetColorName(ByVal argARGB As Integer) As String
        ' Looks up the display name of an ARGB color in the settings XML beside the executable,
        ' reloading the file on every call. Each Color entry supplies an ARGB value and
        ' per-language names: Name1 when IsJapan, otherwise Name0. Matching compares Color.Name,
        ' and colors built by FromArgb are not known colors, so their Name is the hex ARGB text
        ' and entries match only on equal ARGB. Returns Nothing when no entry matches.
        Dim Cdata() As CompareList.ColorData = Nothing

        Dim XmlPath As String = My.Application.Info.DirectoryPath & System.IO.Path.DirectorySeparatorChar & YSSSETTING
        Dim xmlDoc As XmlDocument = New XmlDocument()
        xmlDoc.Load(XmlPath)

        Dim root As XmlElement = xmlDoc.DocumentElement()

        Dim Cnode As XmlNodeList = root.GetElementsByTagName("Color")
        Dim SetNode As XmlNodeList = root.GetElementsByTagName("MaxRTFSize")

        Dim [Cstr]() As String = Nothing
        Dim CName As String
        If (IsJapan) Then
            CName = "Name1"
        Else
            CName = "Name0"
        End If
        For i As Integer = 0 To Cnode.Count - 1
            ' Cstr only copies each node's inner XML; its length, equal to the node count, sets
            ' how many ColorData entries the next loop builds.
            ReDim Preserve [Cstr](i)
            [Cstr](i) = Cnode(i).InnerXml
        Next

        For j As Integer = 0 To [Cstr].Length - 1
            ReDim Preserve Cdata(j)
            ' CInt parses the ARGB text, so each Color entry needs an ARGB child with an integer
            ' value; a missing child or non-numeric text throws.
            Cdata(j).FColor = Color.FromArgb(CInt(Cnode(j)("ARGB").InnerXml))
            Cdata(j).ColorName = Cnode(j)(CName).InnerXml
        Next

        For k As Integer = 0 To Cnode.Count - 1
            If (Color.FromArgb(argARGB).Name = Cdata(k).FColor.Name) Then
                Return Cdata(k).ColorName
            End If
        Next

        Return Nothing

    End Function

    '------テキスト比較機能
    Private Sub CompareTxt(ByVal TTxt() As String, ByVal CTxt() As String, ByRef TextErr() As CompareList.TextErr)

        ' Both sides are flattened into single lines first, so rows refer to line numbers across
        ' all strings rather than to the index of an input string.
        Dim TComTxt() As String = MakeTxtData(TTxt)
        Dim CComTxt() As String = MakeTxtData(CTxt)

        Dim n As Integer = 0
        Do
            If (n > TComTxt.Length - 1) Then
                For m As Integer = n To CComTxt.Length - 1
                    SetTxtErr(m, "", CComTxt(m), TextErr)
                Next
                Exit Do
            End If

            If (n > CComTxt.Length - 1) Then
                For m As Integer = n To TComTxt.Length - 1
                    SetTxtErr(m, TComTxt(m), "", TextErr)
                Next
                Exit Do
            End If

            Dim TT As String = TComTxt(n)
            Dim CT As String = CComTxt(n)
            If (TT.Equals(CT) = False) Then
                SetTxtErr(n, TComTxt(n), CComTxt(n), TextErr)
            End If

            n += 1
        Loop

    End Sub

    '-----比較用テキスト
    Private Function MakeTxtData(ByVal Txt() As String) As String()
        ' Starts as an empty array so the first append begins at index 0; an empty Txt returns
        ' this empty array.
        Dim TXT2() As String = New String() {}

        For j As Integer = 0 To Txt.Length - 1
            ' CRLF is normalized to LF before splitting, so both line-ending styles give the same
            ' lines; an empty string or a trailing line break contributes one empty line. Example:
            ' {"a" & vbCrLf & "b", "c"} becomes {"a", "b", "c"}.
            Dim TR As String = Replace(Txt(j), vbCrLf, vbLf)
            Dim SplitTXT() As String = Split(TR, vbLf)

            Dim Tol As Integer = TXT2.Length
            ' Extends the upper bound by the number of split lines, then copies the new lines in
            ' after the Tol existing entries.
            ReDim Preserve TXT2(Tol + SplitTXT.Length - 1)
            Array.ConstrainedCopy(SplitTXT, 0, TXT2, Tol, SplitTXT.Length)
        Next

        Return TXT2
    End Function

    '------メッセージの編集
    Private Sub SetTxtErr(ByVal Line As Integer, ByVal TTxt As String, ByVal CTxt As String, ByRef ErrTxt() As CompareList.TextErr)

        ' Line arrives 0-based and is stored 1-based.
        ReDim Preserve ErrTxt(ErrTxt.Length)

        With ErrTxt(ErrTxt.Length - 1)
            .Line = Line + 1
            .TVal = TTxt
            .CVal = CTxt
        End With
    End Sub

    '------モジュール定義エラー
    Private Sub CompareMod(ByVal TModPa() As ITELDATOR.PartsInfo, ByVal CModPa() As ITELDATOR.PartsInfo, _
                           ByVal TModSh() As ITELDATOR.SheetInfo, ByVal CModSh() As ITELDATOR.SheetInfo, _
                           ByVal TUPV As String, ByVal CUPV As String, ByRef ModuleErr() As CompareList.ModuleErr)
        ' ReDim to upper bound -1 yields an empty array; it discards earlier results and gives the
        ' helpers a non-Nothing array to grow.
        ReDim ModuleErr(-1)

        '----------ページコメント
        ComparePageComment(TModSh, CModSh, ModuleErr)
        '----------部品比較
        CompareParts(TModPa, CModPa, TUPV, CUPV, ModuleErr)

    End Sub
    '------------ページコメント
    Private Sub ComparePageComment(ByVal TSh() As ITELDATOR.SheetInfo, ByVal CSh() As ITELDATOR.SheetInfo, ByRef EMod() As CompareList.ModuleErr)
        ' Sheets are paired by index j and titles within a sheet by index k, with k reset to 0
        ' after each sheet. When one side has no more sheets, every title of the other side's
        ' remaining sheets is reported one-sided; when one sheet has fewer titles, its partner's
        ' extra titles are reported. Titles are compared after Trim, so surrounding spaces are
        ' ignored.
        Dim j As Integer = 0
        Dim k As Integer = 0

        Do
            If (j > TSh.Length - 1) Then
                For n As Integer = j To CSh.Length - 1
                    For m As Integer = k To CSh(n).Title.Length - 1
                        SetModErr(CSh(n), m, CompareForm.BaseCompare.CmpData, EMod)
                    Next
                Next
                Exit Do
            End If

            If (j > CSh.Length - 1) Then
                For n As Integer = j To TSh.Length - 1
                    For m As Integer = k To TSh(n).Title.Length - 1
                        SetModErr(TSh(n), m, CompareForm.BaseCompare.ToolData, EMod)
                    Next
                Next
                Exit Do
            End If

            Do
                If (k > TSh(j).Title.Length - 1) Then
                    For m As Integer = k To CSh(j).Title.Length - 1
                        SetModErr(CSh(j), m, CompareForm.BaseCompare.CmpData, EMod)
                    Next
                    Exit Do
                End If

                If (k > CSh(j).Title.Length - 1) Then
                    For m As Integer = k To TSh(j).Title.Length - 1
                        SetModErr(TSh(j), m, CompareForm.BaseCompare.ToolData, EMod)
                    Next
                    Exit Do
                End If

                If (TSh(j).Title(k).Trim <> CSh(j).Title(k).Trim) Then
                    SetModErr(TSh(j), CSh(j), k, EMod)
                End If

                k += 1
            Loop

            j += 1
            k = 0
        Loop

    End Sub
    '----------部品の比較
    Private Sub CompareParts(ByVal TParts() As ITELDATOR.PartsInfo, ByVal CParts() As ITELDATOR.PartsInfo, _
                             ByVal Tupv As String, ByVal Cupv As String, ByRef EMod() As CompareList.ModuleErr)

        ' The arrays are cloned before the two passes; a Nothing input stays Nothing, which ends
        ' the pass that uses it as base at once.
        Dim TlParts() As ITELDATOR.PartsInfo = Nothing
        Dim ClParts() As ITELDATOR.PartsInfo = Nothing
        If Not (IsNothing(TParts)) Then
            TlParts = DirectCast(TParts.Clone, ITELDATOR.PartsInfo())
        End If
        If Not (IsNothing(CParts)) Then
            ClParts = DirectCast(CParts.Clone, ITELDATOR.PartsInfo())
        End If

        '--------------実行ツールの確認
        CompareMod_Base(CompareForm.BaseCompare.ToolData, TlParts, ClParts, Tupv, Cupv, EMod)

        '-------------比較対象ツールの確認
        CompareMod_Base(CompareForm.BaseCompare.CmpData, ClParts, TlParts, Cupv, Tupv, EMod)

    End Sub

    Private Sub CompareMod_Base(ByVal BaseMode As CompareForm.BaseCompare, ByVal BP() As ITELDATOR.PartsInfo, ByVal CP() As ITELDATOR.PartsInfo, _
                                ByVal Bupv As String, ByVal Cupv As String, ByRef EMod() As CompareList.ModuleErr)

        ' J advances only in the Finally block, which also runs on Continue Do and after a
        ' swallowed exception, so each part is visited once and a failing part is skipped without
        ' stopping the loop.
        Dim J As Integer = 0

        Do While (True)
            If (IsNothing(BP) = True) Then
                Exit Do
            End If
            If (IsNothing(CP) = True) AndAlso (IsNothing(BP) = True) Then
                Exit Do
            End If
            If (J > BP.Length - 1) Then
                Exit Do
            End If

            Try
                With BP(J)
                    '------------部品種類 
                    Select Case .PartsType
                        ' Extraction blocks are paired by sheet and parts type only
                        ' (SearchSUBOUT), not by order, so several on one sheet all pair with the
                        ' first one found; their parameters are compared only in the tool pass.
                        Case ITELDATOR.TypePartsInfo.e_TypeExtraction
                            '-----------抽出ブロック
                            Dim CpInfo As New ITELDATOR.PartsInfo
                            If (SearchSUBOUT(BP(J), CP, CpInfo) = False) Then
                                SetModErr(BP(J), BaseMode, EMod, Bupv)
                                Continue Do
                            End If
                            '-----------実行ツールのパラメータ確認
                            If (BaseMode = CompareForm.BaseCompare.ToolData) Then
                                ComparePartsPara(BP(J), CpInfo, BP, CP, Bupv, Cupv, EMod)
                            End If
                            Continue Do

                        ' The None, Other and General cases have empty bodies and, since Select
                        ' Case does not fall through, go on to the order-based search below;
                        ' SubsequentOut and any unlisted type are skipped.
                        Case ITELDATOR.TypePartsInfo.e_TypeNone
                        Case ITELDATOR.TypePartsInfo.e_TypeOther
                        Case ITELDATOR.TypePartsInfo.e_TypeGeneral
                        Case ITELDATOR.TypePartsInfo.e_TypeSubsequentOut '(回路)参照部品位置は無視
                            Continue Do
                        Case Else
                            Continue Do
                    End Select
                    '-----------部品の検索（保守互換ツール）
                    Dim CParts As New ITELDATOR.PartsInfo
                    ' Other parts are paired by sheet type, sheet number and order; no
                    ' counterpart, or a different parts type, gives a one-sided row for this part.
                    If (SearchPartsInfo(BP(J), CP, CParts) = False) Then
                        SetModErr(BP(J), BaseMode, EMod, Bupv)
                        Continue Do
                    End If
                    '----------部品タイプの確認（保守互換ツール）
                    If (BP(J).PartsType <> CParts.PartsType) Then
                        SetModErr(BP(J), BaseMode, EMod, Bupv)
                        Continue Do
                    End If
                    '-----------名称のチェック (Ver. 3.0 2016.12.9)
                    If (BaseMode = CompareForm.BaseCompare.ToolData) Then
                        ' A name difference is reported through the two-part overload and ends the
                        ' check for this part, skipping its parameter comparison.
                        If (BP(J).KeyName.Equals(CParts.KeyName) = False) Then
                            SetModErr(BP(J), CParts, EMod, Bupv)
                            Continue Do
                        End If
                    End If

                    '-----------実行ツールのパラメータ確認
                    If (BaseMode = CompareForm.BaseCompare.ToolData) Then
                        ComparePartsPara(BP(J), CParts, BP, CP, Bupv, Cupv, EMod)
                    End If

                End With

            Catch ex As Exception

            Finally
                J += 1
            End Try
        Loop

    End Sub

    ''' <summary>
    ''' Returns the first part with the same sheet type, sheet number and order; FindParts is left
    ''' unchanged when nothing matches, and a Nothing list returns False.
    ''' </summary>
    Private Function SearchPartsInfo(ByVal BP As ITELDATOR.PartsInfo, ByVal SAllParts() As ITELDATOR.PartsInfo, ByRef FindParts As ITELDATOR.PartsInfo) As Boolean
        If (IsNothing(SAllParts) = True) Then
            Return False
        End If

        For i As Integer = 0 To SAllParts.Length - 1
            If ((BP.SheetType = SAllParts(i).SheetType) AndAlso _
                (BP.SheetNO = SAllParts(i).SheetNO) AndAlso _
                (BP.Order = SAllParts(i).Order)) Then
                FindParts = SAllParts(i)
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Same search, keyed on sheet type, sheet number and parts type instead of order.
    ''' </summary>
    Private Function SearchSUBOUT(ByVal BP As ITELDATOR.PartsInfo, ByVal SAllParts() As ITELDATOR.PartsInfo, ByRef FindParts As ITELDATOR.PartsInfo) As Boolean
        If (IsNothing(SAllParts) = True) Then
            Return False
        End If

        For i As Integer = 0 To SAllParts.Length - 1
            If ((BP.SheetType = SAllParts(i).SheetType) AndAlso _
                (BP.SheetNO = SAllParts(i).SheetNO) AndAlso _
                (BP.PartsType = SAllParts(i).PartsType)) Then
                FindParts = SAllParts(i)
                Return True
            End If
        Next

        Return False
    End Function

    '----------部品パラメータの比較
    Private Sub ComparePartsPara(ByVal BP As ITELDATOR.PartsInfo, ByVal SP As ITELDATOR.PartsInfo, ByVal BAllPs() As ITELDATOR.PartsInfo, _
                                 ByVal SAllPs() As ITELDATOR.PartsInfo, ByVal Bupv As String, ByVal Supv As String, _
                                 ByRef Emod() As CompareList.ModuleErr)

        ' Input connections are checked before parameters, and both append to the same Emod.
        CheckInErr(BP, SP, BAllPs, SAllPs, Bupv, Supv, Emod)
        CheckParaErr(BP, SP, BAllPs, SAllPs, Bupv, Supv, Emod)

    End Sub

    '----------入力部品の比較
    Private Sub CheckInErr(ByVal BP As ITELDATOR.PartsInfo, ByVal SP As ITELDATOR.PartsInfo, ByVal BAllPs() As ITELDATOR.PartsInfo, _
                           ByVal SAllPs() As ITELDATOR.PartsInfo, ByVal Bupv As String, ByVal Supv As String, _
                           ByRef Emod() As CompareList.ModuleErr)

        Dim j As Integer

        ' When the tool part has no input list, each comparison input that resolves to a non-empty
        ' name is reported one-sided; when both lists are Nothing, nothing is reported.
        If (IsNothing(BP.PartsIDIn) = True) Then
            If (IsNothing(SP.PartsIDIn) = False) Then
                Dim i As Integer = 0
                Do
                    If (i > SP.PartsIDIn.Length - 1) Then
                        Exit Do
                    End If
                    Dim SName As String = SearchParts(SP.PartsIDIn(i), SAllPs, Bupv)
                    If (SName <> "") Then
                        SetModErr(SP, SName, CompareForm.BaseCompare.CmpData, i, CompareForm.Paratype.TypeIn, Emod)
                    End If
                    i += 1
                Loop
                Exit Sub
            End If
        Else
            ' Inputs are paired by index j (starting at 0) and compared by the name SearchParts
            ' resolves for each ID. Example: 2 tool inputs and 3 comparison inputs compare indexes
            ' 0 and 1 by name, then at j = 2 the extra comparison input is reported one-sided.
            ' Tool inputs beyond the comparison list, or all of them when that list is Nothing,
            ' are reported even if their name is empty.
            Do
                If (j > BP.PartsIDIn.Length - 1) Then
                    If (IsNothing(SP.PartsIDIn) = True) OrElse (j > SP.PartsIDIn.Length - 1) Then
                        Exit Do
                    End If
                    Dim m As Integer = j
                    Do
                        If (m > SP.PartsIDIn.Length - 1) Then
                            Exit Do
                        End If
                        Dim SName As String = SearchParts(SP.PartsIDIn(m), SAllPs, Bupv)
                        If (SName <> "") Then
                            SetModErr(SP, SName, CompareForm.BaseCompare.CmpData, m, CompareForm.Paratype.TypeIn, Emod)
                        End If
                        m += 1
                    Loop
                    Exit Do
                End If

                ' Continue Do inside this Try still runs the Finally, so j advances on every path,
                ' including after a swallowed exception from SearchParts or SetModErr.
                Try
                    Dim BName As String = SearchParts(BP.PartsIDIn(j), BAllPs, Bupv)
                    If (IsNothing(SP.PartsIDIn) = True) Then
                        SetModErr(BP, BName, CompareForm.BaseCompare.ToolData, j, CompareForm.Paratype.TypeIn, Emod)
                        Continue Do
                    End If

                    If (j > SP.PartsIDIn.Length - 1) Then
                        SetModErr(BP, BName, CompareForm.BaseCompare.ToolData, j, CompareForm.Paratype.TypeIn, Emod)
                    Else
                        Dim SName As String = SearchParts(SP.PartsIDIn(j), SAllPs, Bupv)
                        If (BName.Equals(SName)) Then
                            Continue Do
                        End If
                        SetModErr(BP, SP, BName, SName, j, CompareForm.Paratype.TypeIn, Emod)
                    End If

                Catch ex As Exception

                Finally
                    j += 1
                End Try
            Loop
        End If

    End Sub

#End Region

End Class
