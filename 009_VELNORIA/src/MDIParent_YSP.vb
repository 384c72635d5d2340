' Implements the host-side parameter and data-register queries of the add-in interface, mostly by
' forwarding each call to pluginYSP and passing its return code back. GetParameterNo adds a filter
' on attribute bits against the system settings. SetWritePara and LimitCheck show an input error
' box unless told not to, and the by-name helpers chain the name lookup, type and data calls.
' GetDregMapInfo builds the register map with group numbers, and GetAllRegister fills strDRegInfo
' through SetDRegInfo, which looks up each register's group in DRegMapInf. GetDpSourceInfo
' collects the data list entry by entry before handing it to SetScalingInfo.
Partial Public Class MDIParent
    Implements YSSAddin.IYSS_Host

#Region " プロジェクト情報取得関数 "
    ''' <summary>
    ''' 画面番号を取得する
    ''' </summary>
    ''' <param name="gname"></param>
    ''' <param name="index"></param>
    ''' <param name="gno"></param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetGamenNo(ByRef gname As String, ByRef index As Integer, ByRef gno As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetGamenNo
        ' Passes straight through; the return code and the ByRef outputs are whatever pluginYSP
        ' supplies.
        Return pluginYSP.GetGamenNo(gname, index, gno, DLLVersion)
    End Function

#End Region

    Public Function GetParameterNo(ByVal Gno As Integer, ByVal no As Integer, ByRef attr As Integer, ByVal Sys_Type As Integer, ByVal Sys_Comm1 As Integer, _
    ByVal Sys_Comm2 As Integer, ByRef MaxByteForString As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetParameterNo
        Dim WORK_data As Integer = 0

        ' attr is filled by this call, then its bits decide whether the given system settings
        ' support the parameter, with -2 meaning unsupported. The bit checks run in order and the
        ' first set bit among 16, 32, 64, 1024 and 2048 decides alone. For example, attr = 16 + 64
        ' with Sys_Type = 1 returns the number without looking at Sys_Comm2.
        WORK_data = pluginYSP.GetParameterNo(Gno, no, attr, MaxByteForString, DLLVersion)

        ' Each test divides the masked value by its own bit, giving 1 only when that bit is set;
        ' bit 8 rejects the parameter outright.
        If (attr And 8) / 8 = 1 Then
            Return -2
        End If

        'FIX性系のパラメータであれば、システムタイプを確認する。
        If (attr And 16) / 16 = 1 Then
            'システムタイプは、0:4pole 1:2pole
            If Sys_Type = 1 Then
                Return WORK_data
            Else
                Return -2
            End If
        End If

        ' Bit 32 accepts Sys_Comm1 values of 1 or 2.
        If (attr And 32) / 32 = 1 Then
            If Sys_Comm1 = 1 Or Sys_Comm1 = 2 Then

                Return WORK_data
            Else

                'サポートしていない機能が発行された場合、最終までインクリメントする。
                Return -2
            End If
        End If

        If (attr And 64) / 64 = 1 Then
            If Sys_Comm2 = 1 Then
                Return WORK_data
            Else

                'サポートしていない機能が発行された場合、最終までインクリメントする。
                Return -2

            End If
        End If

        ' Bit 1024 needs either comm setting to be 1, while bit 2048 needs only Sys_Comm1. With
        ' none of the tested bits set, the plugin's number is returned as it is.
        If (attr And 1024) / 1024 = 1 Then
            If Sys_Comm1 = 1 Or Sys_Comm2 = 1 Then
                Return WORK_data
            Else
                Return -2

            End If
        End If

        If (attr And 2048) / 2048 = 1 Then
            If Sys_Comm1 = 1 Then
                Return WORK_data
            Else
                Return -2

            End If
        End If

        Return WORK_data

    End Function

    Public Function GetParaData(ByVal pno As Integer, ByRef sname As String, ByRef sdtlname As String, ByRef sdata As String, _
        ByRef sunit As String, ByRef KeyName As String, ByRef sUpper As Double, ByRef sLower As Double, _
      ByRef BitEvent As Boolean, ByRef BitLD_PRG As Boolean, ByRef BitST_PRG As Boolean, _
        ByRef BitDebug As Boolean, ByRef BitMonitor As Boolean, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetParaData

        Dim wBit(0 To 4) As Integer
        ' The plugin reports the five flags as integers. Only 1 becomes True, so any other value
        ' reads as False.
        GetParaData = pluginYSP.GetParaData(pno, sname, sdtlname, sdata, sunit, KeyName, sUpper, sLower, wBit(0), wBit(1), wBit(2), _
                wBit(3), wBit(4), DLLVersion)
        BitEvent = wBit(0) = 1
        BitLD_PRG = wBit(1) = 1
        BitST_PRG = wBit(2) = 1
        BitDebug = wBit(3) = 1
        BitMonitor = wBit(4) = 1

    End Function


    Public Function GetPType(ByVal Pno As Integer, Optional ByVal DLLVersion As String = "") As YSSAddin.IYSS_Host.TE_PARA_TYPE Implements YSSAddin.IYSS_Host.GetPType

        ' Forwards unchanged, as do the selection, name and read lookups below.
        GetPType = pluginYSP.GetPType(Pno, DLLVersion)

    End Function

    Public Function GetSelectionName(ByVal Pno As Integer, ByVal no As Integer, ByRef sselect As String, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetSelectionName

        GetSelectionName = pluginYSP.GetSelectionName(Pno, no, sselect, DLLVersion)

    End Function


    Public Function GetParmNoByName(ByRef Pno As Integer, ByRef sName As String, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetParmNoByName
        GetParmNoByName = pluginYSP.GetParmNoByName(Pno, sName, DLLVersion)

    End Function

    Public Function GetReadPara(ByVal Pno As Integer, ByRef sData As String, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetReadPara
        GetReadPara = pluginYSP.GetReadPara(Pno, sData, DLLVersion)

    End Function

#Region " プロジェクト パラメータ書き込み関数  "

    ''' <summary>
    ''' プロジェクトパラメータに書き込む。
    ''' </summary>
    ''' <param name="Pno"></param>
    ''' <param name="sData"></param>
    ''' <returns>0:正常 -2:サポートしていない機能 -6:範囲外 </returns>
    ''' <remarks></remarks>
    Public Function SetWritePara(ByVal Pno As Integer, ByVal sData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.SetWritePara
        Dim ret As Integer

        ret = pluginYSP.SetWritePara(Pno, sData, CancelErrMsg, DLLVersion)
        ' A nonzero code shows one error box titled with the parameter number unless CancelErrMsg
        ' is set; the code is returned either way.
        If ret <> 0 And CancelErrMsg = False Then
            MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation, "No." & Pno.ToString)
        End If
        Return ret

    End Function

#End Region

#Region " プロジェクト パラメータ読み込み関数  "

    Friend Function GetDregMapInfo(Optional ByVal DLLVersion As String = "", Optional ByVal VisibleOnly As Boolean = True) As DregMapInfo()
        Dim strClass() As String
        Dim zFLG As Boolean = False
        Dim DMapInfo() As DregMapInfo = Nothing
        Dim ops As Integer = 0
        Dim ret As Integer
        Dim wCntLine As Integer = 0
        Dim DregInf(0 To 1) As String
        Dim DataType As Integer
        Dim RegStartEtc As Integer
        Dim RegEndEtc As Integer
        Dim Visible As Integer
        Dim i As Integer

        ReDim strClass(0 To 50)

        'Ver3.0
        Do
            ' Fresh 128-space text buffers are passed on every call, and the loop ends on the
            ' first nonzero return.
            DregInf(0) = Space(128)
            DregInf(1) = Space(128)

            ret = pluginYSP.GetDregInf(ops, RegStartEtc, RegEndEtc, Visible, DregInf(0), DregInf(1), DataType, DLLVersion)
            If ret <> 0 Then Exit Do

            ' With VisibleOnly set, entries whose Visible is not 1 are skipped. Otherwise all
            ' entries are kept and Visible still records the flag.
            If VisibleOnly Then
                zFLG = Visible = 1
            Else
                zFLG = True
            End If

            If zFLG Then
                ' The array grows by one per kept entry. It stays Nothing if no entry is kept, and
                ' Nothing is then returned.
                ReDim Preserve DMapInfo(wCntLine)
                With DMapInfo(wCntLine)
                    .Reg_Start = RegStartEtc
                    .Reg_End = RegEndEtc
                    .Visible = Visible = 1
                    .ClassName = New String(0 To 1) {}
                    .ClassName(0) = DregInf(0)
                    .ClassName(1) = DregInf(1)
                    .DataType = DataType
                End With
                wCntLine = wCntLine + 1
            End If

        Loop

        Dim wCntLine1 As Integer = Nothing
        Dim wCntLine2 As Integer = Nothing
        Dim strGroup1 As String = ""
        wCntLine1 = -1
        wCntLine2 = 0
        ' Group numbers depend on order. Group1 rises each time ClassName(0) differs from the
        ' previous entry, and Group2 counts entries within that run from 0, or is -1 when
        ' ClassName(1) is empty. For example, (A,x), (A,y), (B,""), (B,z) gives Group1 0, 0, 1, 1
        ' and Group2 0, 1, -1, 0. A name that returns after a different one gets a new Group1.
        If Not IsNothing(DMapInfo) Then
            For i = 0 To DMapInfo.Length - 1
                If Not DMapInfo(i).ClassName(0).Equals(strGroup1) Then
                    strGroup1 = DMapInfo(i).ClassName(0)
                    wCntLine1 = wCntLine1 + 1
                    If String.IsNullOrEmpty(DMapInfo(i).ClassName(1)) Then
                        wCntLine2 = -1
                    Else
                        wCntLine2 = 0
                    End If
                Else
                    If String.IsNullOrEmpty(DMapInfo(i).ClassName(1)) Then
                        wCntLine2 = -1
                    Else
                        wCntLine2 = wCntLine2 + 1
                    End If
                End If
                DMapInfo(i).Group1 = wCntLine1
                DMapInfo(i).Group2 = wCntLine2
            Next
        End If

        Return DMapInfo

    End Function
    ''' <summary>
    ''' パラメータとDREG番号情報の関連付け第１分類、分類のコレクションを作成する
    ''' </summary>
    ''' <remarks>
    ''' GetDRegInfo(ByVal No As Integer) から呼ばれる
    ''' </remarks>
    Private Sub GetAllRegister(Optional ByVal DLLVersion As String = "")
        Dim PStart As Integer
        Dim PEnd As Integer
        Dim RStart As Integer
        Dim REnd As Integer
        Dim i As Integer
        Dim k As Integer

        PStart = 0
        PEnd = 0
        RStart = 0
        REnd = 0
        k = 0

        ' If the limits cannot be read, strDRegInfo is left as it was.
        If pluginYSP.GetLimitParaNo(PStart, PEnd, RStart, REnd, DLLVersion) <> 0 Then Exit Sub

        ' Makes room for parameters PStart to PEnd - 1 plus registers RStart to REnd, which fills
        ' every slot exactly. For example, limits 0, 10, 100 and 104 give 10 + 5 = 15 entries at
        ' indexes 0 to 14.
        ReDim strDRegInfo(PEnd - PStart + (REnd - RStart))

        For i = PStart To PEnd - 1
            ' Passing True makes SetDRegInfo look up the register group in DRegMapInf for each
            ' entry.
            SetDRegInfo(strDRegInfo(k), i, True, DLLVersion)
            k = k + 1
        Next i
        For i = RStart To REnd
            SetDRegInfo(strDRegInfo(k), i, True, DLLVersion)
            k = k + 1
        Next i

    End Sub

    ''' <summary>
    ''' パラメータNoからレジスタサイズとレジスタ番号を取得する
    ''' </summary>
    ''' <param name="ParameterNum"></param>
    ''' <param name="RegNumFrom"></param>
    ''' <param name="RegNumTo"></param>
    ''' <returns></returns>
    ''' <remarks>便利関数</remarks>
    Public Function GetDRegNo(ByVal ParameterNum As Integer, ByRef RegNumFrom As Integer, _
                          ByRef RegNumTo As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetDRegNo
        ' Forwards unchanged to the plugin's register range lookup.
        Return pluginYSP.GetDRegNo(ParameterNum, RegNumFrom, RegNumTo, DLLVersion)
    End Function

#End Region

#Region " リスト、セレクト情報取得関数 "

    Private Sub SetDRegInfo(ByRef stcDRegInfo As YSSAddin.IYSS_Host.DRegisterInfo, ByVal ParameterNum As Integer, _
                                Optional ByVal SetNodeList As Boolean = False, _
                                Optional ByVal DLLVersion As String = "")
        Dim wBit(0 To 4) As Integer
        Dim RegNumFrom As Integer
        Dim RegNumTo As Integer
        Dim PName As String = Space(128)
        Dim DMark As String = Space(128)
        Dim sname As String = Space(128)
        Dim sunit As String = Space(128)
        Dim KeyName As String = Space(128)
        Dim sUpper As Double = 0
        Dim sLower As Double = 0

        ' Each text output starts as a 128-space buffer. On success the record is filled and the
        ' register range is looked up. Group numbers come from the map only when SetNodeList is
        ' set and the range lookup succeeds; otherwise both are -1.
        If pluginYSP.GetParaData(ParameterNum, PName, DMark, sname, sunit, KeyName, sUpper, sLower, wBit(0), wBit(1), wBit(2), wBit(3), wBit(4) _
            , DLLVersion) = 0 Then
            stcDRegInfo.nGroup1 = 0
            stcDRegInfo.nGroup2 = 0
            stcDRegInfo.nNo = ParameterNum
            stcDRegInfo.sDRegMark = PName
            stcDRegInfo.sDRegName = DMark
            stcDRegInfo.FLG_Event = wBit(0)
            stcDRegInfo.FLG_LDPRG = wBit(1)
            stcDRegInfo.FLG_STPRG = wBit(2)
            stcDRegInfo.FLG_Debug = wBit(3)
            stcDRegInfo.FLG_Monitor = wBit(4)
            stcDRegInfo.KeyName = KeyName

            If pluginYSP.GetDRegNo(ParameterNum, RegNumFrom, RegNumTo, DLLVersion) = 0 Then

                stcDRegInfo.DRegNum = RegNumFrom
                stcDRegInfo.DRegNumTo = RegNumTo

                If SetNodeList Then
                    Dim NodeNameClass As DregMapInfo
                    ' GetParameterNodeclass reads DRegMapInf.Length, so DRegMapInf must already
                    ' hold an array whenever SetNodeList is True.
                    NodeNameClass = GetParameterNodeclass(RegNumFrom)

                    stcDRegInfo.nGroup1 = NodeNameClass.Group1
                    stcDRegInfo.nGroup2 = NodeNameClass.Group2
                Else
                    stcDRegInfo.nGroup1 = -1
                    stcDRegInfo.nGroup2 = -1

                End If
            Else
                'データレジスタマップのグループが見つかりません
                stcDRegInfo.nGroup1 = -1                                'Ver3.02
                stcDRegInfo.nGroup2 = -1
            End If
        Else
            'パラメータが見つかりません
            stcDRegInfo = InitDRegisterInfo(stcDRegInfo)                'Ver3.02
        End If

    End Sub

    'Ver3.02
    Private Function InitDRegisterInfo(ByVal stcDRegInfo As YSSAddin.IYSS_Host.DRegisterInfo) As YSSAddin.IYSS_Host.DRegisterInfo

        ' KeyName and DRegNumTo are not assigned here, so they keep the values of the record
        ' passed in.
        stcDRegInfo.nGroup1 = -1
        stcDRegInfo.nGroup2 = -1
        stcDRegInfo.nNo = -1
        stcDRegInfo.sDRegMark = ""
        stcDRegInfo.sDRegName = ""
        stcDRegInfo.FLG_Monitor = "0"
        stcDRegInfo.FLG_Event = "0"
        stcDRegInfo.FLG_Debug = "0"
        stcDRegInfo.FLG_LDPRG = "0"
        stcDRegInfo.FLG_STPRG = "0"
        stcDRegInfo.DRegNum = -1

        InitDRegisterInfo = stcDRegInfo
    End Function

    'データレジスタNoからマップ位置情報を取得する
    Private Function GetParameterNodeclass(ByVal DRegNumber As Integer) As DregMapInfo
        Dim i As Integer

        ' The first map entry whose inclusive range holds the register wins; for example, a range
        ' of 100 to 199 matches 100, 150 and 199. With no match, Nothing is returned.
        For i = 0 To DRegMapInf.Length - 1
            If DRegMapInf(i).Reg_Start <= DRegNumber And DRegNumber <= DRegMapInf(i).Reg_End Then
                GetParameterNodeclass = DRegMapInf(i)
                Exit Function
            End If
        Next

        Return Nothing
    End Function

    Private Function GetReleaseInfo(Optional ByVal DLLVersion As String = "") As String
        'バージョン取得
        Dim wCnt As Integer = Nothing
        Dim wsInfo As String = ""
        Dim zRevInf As String = ""

        wCnt = 0
        Do
            ' Appends each line followed by CrLf until the plugin returns nonzero, so the text
            ' ends with a line break whenever at least one line was read.
            If pluginYSP.GetRevInf(wCnt, wsInfo, DLLVersion) <> 0 Then Exit Do
            zRevInf = zRevInf & wsInfo & vbCrLf
        Loop
        Return zRevInf
    End Function

#End Region

#Region " リストボックス取得関数 "
    ''' <summary>
    ''' 名前をキーとしてリスト名を取得する
    ''' </summary>
    ''' <param name="SName"></param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetParaSelectionByName(ByVal SName As String, Optional ByVal DLLVersion As String = "") As String() Implements YSSAddin.IYSS_Host.GetParaSelectionByName
        Dim wzDmark As String = ""
        Dim wzPName As String = ""
        Dim wzKeyName As String = ""
        Dim sdata() As String
        Dim pnos As Integer = 0
        Dim no As Integer = 0
        Dim sselect As String = vbNullString
        Dim ptype As YSSAddin.IYSS_Host.TE_PARA_TYPE
        Dim cnt1 As Integer
        Dim no1 As Integer
        Dim ops As Integer
        Dim sUnit As String = ""
        Dim sSpan As String = ""
        Dim sUpper As Double = 0
        Dim sLower As Double = 0
        Dim wBit(0 To 4) As Boolean

        ' Used as an If condition, any nonzero lookup code counts as failure here, and every
        ' failure path returns Nothing.
        If GetParmNoByName(pnos, SName, DLLVersion) Then Return Nothing

        ptype = GetPType(pnos, DLLVersion)
        If ptype <> YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT Then Return Nothing

        If GetParaData(pnos, wzPName, wzDmark, wzKeyName, sUnit, sSpan, sUpper, sLower, wBit(0), wBit(1), wBit(2), wBit(3), wBit(4), DLLVersion) Then Return Nothing

        ' For a selection parameter, the lower and upper values are the first and last selection
        ' numbers. For example, lower 0 and upper 3 make four slots, filled from selections 0 to
        ' 3. If any single name lookup fails, the whole list is discarded.
        cnt1 = sUpper
        no1 = sLower
        ReDim sdata(cnt1 - no1)

        For ops = no1 To cnt1
            no = ops
            sselect = ""
            If GetSelectionName(pnos, no, sselect, DLLVersion) Then Return Nothing
            sdata(ops - no1) = sselect
        Next
        Return sdata

    End Function

#End Region

#Region " 数値範囲取得関数 "
    ''' <summary>
    ''' パラメータデータの範囲、上下限値を取得する
    ''' </summary>
    ''' <param name="SName">パラメータ名</param>
    ''' <param name="Hi">上限値</param>
    ''' <param name="Lo">下限値</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetParamRangeByName(ByVal SName As String, ByRef Hi As Double, ByRef Lo As Double, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetParamRangeByName
        Dim sSpan As String
        Dim wzPName As String
        Dim wzDmark As String
        Dim wzKeyName As String
        Dim sunit As String
        Dim wBit(0 To 4) As Boolean
        Dim pnos As Integer = Nothing
        pnos = 0

        wzPName = ""
        wzDmark = ""
        wzKeyName = ""
        sunit = ""
        sSpan = ""
        ' If the name is not found, Hi and Lo are left unchanged and the lookup's nonzero code is
        ' returned.
        Dim ret As Integer = GetParmNoByName(pnos, SName, DLLVersion)
        If ret <> 0 Then Return ret
        ' On success, Hi and Lo receive the upper and lower limits from GetParaData, and its
        ' return code is passed back.
        Return GetParaData(pnos, wzPName, wzDmark, wzKeyName, sunit, sSpan, Hi, Lo, wBit(0), wBit(1), wBit(2), wBit(3), wBit(4), DLLVersion)

    End Function

#End Region

#Region " プロジェクトデータ初期化関数 "

    Public Function GetDPReal(ByVal Pno As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetDPReal
        Return pluginYSP.GetDPReal(Pno, DLLVersion)

    End Function

#End Region

    Public Function LimitCheck(ByVal Pno As Integer, ByVal sData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.LimitCheck

        Dim ret As Integer

        ' The text goes through ExGlobalNumberToPeriodNumber before the range check, so the plugin
        ' sees the converted form. On failure the error box has no title, unlike the one in
        ' SetWritePara.
        sData = ExGlobalNumberToPeriodNumber(sData)

        ret = pluginYSP.LimitCheck(Pno, sData, CancelErrMsg, DLLVersion)
        If ret <> 0 And CancelErrMsg = False Then
            MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation)
        End If
        Return ret
    End Function

#Region " 実行・停止等のコントロール関数 "

    ''' <summary>
    ''' YSP-1000をRUN又はSTOP状態にする
    ''' </summary>
    ''' <param name="Status">RUN又はSTOP</param>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function RSDISPRunStop(ByVal Status As YSSAddin.IYSS_YSP.RSDISP_Status, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.RSDISPRunStop

        ' Forwards the run or stop request and returns the plugin's code.
        RSDISPRunStop = pluginYSP.RSDISPRunStop(Status, DLLVersion)

    End Function

#End Region

    Public Function GetParameterNoByKeyname(ByVal KeyName As String, ByRef Pno As Integer, ByVal DLLVersion As String) As Integer Implements YSSAddin.IYSS_Host.GetParameterNoByKeyname
        ' Forwards unchanged, as does GetDP below.
        Return pluginYSP.GetParameterNoByKeyname(KeyName, Pno, DLLVersion)


    End Function

    Public Function GetDP(ByVal KeyName As String, Optional ByVal DLLVersion As String = "") As YSSAddin.IYSS_Host.TE_PARA_DP Implements YSSAddin.IYSS_Host.GetDP

        Return pluginYSP.GetDP(KeyName, DLLVersion)

    End Function

    ''' <summary>
    ''' データリストを取得する
    ''' </summary>
    ''' <param name="DLLVersion"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetDpSourceInfo(Optional ByVal DLLVersion As String = "") As YSSAddin.IYSS_Host.DPList() Implements YSSAddin.IYSS_Host.GetDpSourceInfo

        Dim ReturnData() As YSSAddin.IYSS_Host.DPList = Nothing

        Dim i As Integer = 0
        Dim PNO As Integer = 0
        Dim DRegNo As Integer = 0
        Dim Dammy As YSSAddin.IYSS_Host.TE_PARA_DP = 0
        Dim ret As Integer = 0


RE_Entry:
        ' Entry i is appended after every call, including the call that returns 1 and so ends the
        ' loop; any other return value asks for the next index. The array therefore always has at
        ' least one entry before SetScalingInfo receives it.
        ret = pluginYSP.GetDpSourceInfo(i, PNO, DRegNo, Dammy, DLLVersion)
        ReDim Preserve ReturnData(i)
        ReturnData(i).PNo = PNO
        ReturnData(i).DRegNo = DRegNo
        ReturnData(i).DPType = Dammy
        i += 1
        If ret <> 1 Then GoTo RE_Entry

        SetScalingInfo(ReturnData, DLLVersion)

        Return ReturnData

    End Function


End Class
