' Compiles a text program into parallel opcode and operand arrays for the host. CompileFunc first
' loads a command table from an XML file whose path the host supplies. KiridasiSub then normalizes
' the source lines into the shared Kiridasi array, splitting a leading label off the command that
' follows it. ErrCheckFunc runs a fixed sequence of checks over Kiridasi; each adds keyed entries
' to the error list and clears a shared pass flag, and CompileSub runs only when that flag is
' still set. CompileSub resolves labels and subprogram names to step indexes, records the CSCPR1
' and CSCPR2 start steps and the CPO flag, and fills CompArray. The command table, Kiridasi,
' nErrCnt and nStepCnt are instance state carried between these calls, so the call order
' CompileFunc uses is required.
Option Explicit On
Imports System.Xml

''' <summary>
''' One instance keeps the command table, the cut-out source and the counters in fields across
''' calls, so two overlapping CompileFunc calls on one instance would overwrite each other's
''' Kiridasi and counts.
''' </summary>
Public Class Compile
    Implements YSSAddin.IGARVOVEX

#Region "メンバー変数宣言"

    ''' <summary>
    ''' ホストインターフェース変数
    ''' </summary>
    ''' <remarks></remarks>
    Private _host As YSSAddin.IYSS_Host

    ''' <summary>
    ''' Version passed to the host when locating the command table file; when it is null or empty,
    ''' GetCompileTable asks the host with an empty version and True instead.
    ''' </summary>
    Private _COMP_VER As String

    ''' <summary>
    ''' 制御モジュールが#CSCPR1かチェックするための変数
    ''' </summary>
    ''' <remarks>#CSCPR1の開始の前に#がないためステップが+1される</remarks>
    Private _cscpr1_step As Integer


    ''' <summary>
    ''' 制御モジュールが#CSCPR2かチェックするための変数
    ''' </summary>
    ''' <remarks>#CSCPR2の開始の前に#がないためステップが+1される</remarks>
    Private _cscpr2_step As Integer

    ''' <summary>
    ''' Sum computed by CmdCPOCheck: 1 when a CPO1 entry exists, 2 for CPO2, 3 for both and 0 for
    ''' neither.
    ''' </summary>
    Private _cpo_flg As Integer

#End Region

#Region "構造体定義"
    ''' <summary>
    ''' コマンドテーブル
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure CmdInfo
        ''' <summary>
        ''' Command name as written in the table; a name containing @ is matched by CmdCompFunc on
        ''' the source's first word after " @" is removed from the name.
        ''' </summary>
        Public CmdStr As String
        ''' <summary>
        ''' Opcode parsed from hexadecimal text and emitted into CompArray.OpeCode.
        ''' </summary>
        Public OpeCode As Integer
        ''' <summary>
        ''' Base operand, emitted as is for operandless commands or offset by the written number
        ''' minus MinOperand.
        ''' </summary>
        Public Operand As Integer
        ''' <summary>
        ''' -1 means the command takes no numeric operand; GetCompileTable also resets it to -1 each
        ''' time a Name is read.
        ''' </summary>
        Public MinOperand As Integer
        ''' <summary>
        ''' Inclusive upper bound of the numeric operand.
        ''' </summary>
        Public MaxOperand As Integer
    End Structure
    ''' <summary>
    ''' Filled by GetCompileTable with one entry per Command element, indexes 0 to nCmdInfoCnt;
    ''' lookups stop at the first matching entry, so table order decides which of two overlapping
    ''' names wins.
    ''' </summary>
    Private CmdArea() As CmdInfo
    ''' <summary>
    ''' コマンドの数
    ''' </summary>
    ''' <remarks></remarks>
    Private nCmdInfoCnt As Integer
    Private Structure CmpArea
        ''' <summary>
        ''' 1-based source line number used for error positions; entries appended by SIMPRCheck keep
        ''' the default 0.
        ''' </summary>
        Public RowNo As Integer
        Public CmdData As String
    End Structure
    ''' <summary>
    ''' Cut-out statements in source order, rebuilt by KiridasiSub; a label line, a SUB line and an
    ''' instruction each take one entry, and only entries not starting with @ become steps.
    ''' </summary>
    Private Kiridasi() As CmpArea
    ''' <summary>
    ''' nErrCnt is both the number of error-list entries and the next free index; nStepCnt and
    ''' nSimStepCnt are step counters reset by StepOverCheck, and nStepCnt is reset again by
    ''' CompileSub.
    ''' </summary>
    Private nErrCnt, _
            nStepCnt, _
            nSimStepCnt As Integer

#End Region

#Region "メンバー変数取得・設定"
    ''' <summary>
    ''' Step index of the SUB@CSCPR1 entry in CompArray, or -1 when CompileSub found none.
    ''' </summary>
    Public Property CSCPR1_Step() As Integer Implements YSSAddin.IGARVOVEX.CSCPR1_Step
        Get
            Return _cscpr1_step
        End Get
        Set(ByVal value As Integer)
            Me._cscpr1_step = value
        End Set
    End Property

    ''' <summary>
    ''' Step index of the SUB@CSCPR2 entry, or -1 when absent.
    ''' </summary>
    Public Property CSCPR2_Step() As Integer Implements YSSAddin.IGARVOVEX.CSCPR2_Step
        Get
            Return _cscpr2_step
        End Get
        Set(ByVal value As Integer)
            Me._cscpr2_step = value
        End Set
    End Property

    Public Property CPO_FLG() As Integer Implements YSSAddin.IGARVOVEX.CPO_FLG
        Get
            Return _cpo_flg
        End Get
        Set(ByVal value As Integer)
            Me._cpo_flg = value
        End Set
    End Property

    Public Property COMP_VER() As String Implements YSSAddin.IGARVOVEX.COMP_VER
        Get
            Return Me._COMP_VER
        End Get
        Set(ByVal value As String)
            Me._COMP_VER = value
        End Set
    End Property

#End Region

#Region "Functionプロシージャー"
    ''' <summary>
    ''' キリ出し処理(SourceDataをKiridasiに格納してnStepCntを返す)
    ''' </summary>
    ''' <param name="SourceData">ソースデータ</param>
    ''' <returns>ステップ数</returns>
    ''' <remarks></remarks>
    Private Function KiridasiSub(ByVal SourceData() As String) As Integer
        Dim i, j, c2, c3, StrLen, Len1, StepCnt As Integer
        Dim Ss, TS1, TS2, TS3 As String
        Dim bPreSpaceFlg As Integer
        Dim Tab2SpaceCnt As Integer
        ' Resets the error count, so ErrListFunc writes this compile's errors from index 0 of the
        ' error list.
        nErrCnt = 0

        StepCnt = 0
        ' Each source line yields zero, one or two entries; blank and comment-only lines yield
        ' none but still advance the 1-based row number j+1.
        For j = 0 To UBound(SourceData)
            Ss = ""
            TS2 = SourceData(j)
            Tab2SpaceCnt = 1  'タブが複数個あったときのため
            ' Tabs and full-width spaces become half-width spaces so that later splitting on a
            ' single space works on every line.
            Ss = TS2.Replace(vbTab, Space(1)).Replace(ChrW(&H3000).ToString(), Space(1))
            i = Ss.IndexOf(";")  'コメントを削除する
            If i >= 0 Then
                Ss = Ss.Substring(0, i)
            End If
            ' A carriage return left by line splitting also ends the statement.
            i = Ss.IndexOf(vbCr)
            If i >= 0 Then
                Ss = Ss.Substring(0, i)
            End If

            TS2 = Ss.Trim
            Ss = ""
            bPreSpaceFlg = 0
            ' Collapses each run of spaces to one, so "GO   @A" becomes "GO @A"; CmdCompFunc and
            ' the checks rely on single separators.
            For i = 1 To Len(TS2)
                If Mid(TS2, i, 1) = " " Then
                    If bPreSpaceFlg = 0 Then
                        Ss = Ss & Mid(TS2, i, 1)
                        bPreSpaceFlg = 1
                    End If
                Else
                    bPreSpaceFlg = 0
                    Ss = Ss & Mid(TS2, i, 1)
                End If
            Next i
            If Ss <> "" Then
                ' A line starting with a label, or with SUB in any case, may carry an instruction
                ' after the label, so a split is attempted.
                If Left(Ss, 1) = "@" Or UCase(Microsoft.VisualBasic.Left(Ss, 3)) = "SUB" Then
                    StrLen = InStr(Ss, "@")
                    If StrLen > 0 Then
                        Len1 = Len(Ss)
                        TS2 = Microsoft.VisualBasic.Right(Ss, Len1 - StrLen)
                        ' c2 is the first space after the @, so TS1 is the label and TS3 the rest.
                        ' Example: "@LOOP CPO1" gives StrLen=1, TS2="LOOP CPO1", c2=5, TS1="@LOOP"
                        ' and TS3="CPO1".
                        c2 = InStr(TS2, " ")
                        If c2 > 0 Then
                            TS1 = Trim(Left(Ss, StrLen + c2 - 1))
                            TS3 = Mid(Ss, c2 + 2)
                            ' The label becomes its own entry only when the remainder matches a
                            ' table command; otherwise the whole line stays one entry, which
                            ' Undeffindword then reports because of its space.
                            For c3 = 0 To UBound(CmdArea)
                                If CmdCompFunc(TS3, CmdArea(c3).CmdStr, CmdArea(c3).MinOperand, CmdArea(c3).MaxOperand) Then
                                    ReDim Preserve Kiridasi(StepCnt)
                                    Kiridasi(StepCnt).CmdData = TS1
                                    Kiridasi(StepCnt).RowNo = j + 1
                                    StepCnt += 1
                                    ' Ss keeps only the remainder after the label, which is stored
                                    ' below as this row's second entry.
                                    Ss = Trim(Microsoft.VisualBasic.Right(Ss, Len1 - TS1.Length))
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If
                ' Every non-empty line adds an entry here, case-folded by CapitalLetterConversion
                ' so commands compare in uppercase while @ tokens keep their case.
                ReDim Preserve Kiridasi(StepCnt)
                Kiridasi(StepCnt).CmdData = CapitalLetterConversion(Ss)
                Kiridasi(StepCnt).RowNo = j + 1
                StepCnt += 1
            End If
        Next j

        ' Count of entries, not of executable steps; CompileFunc treats 0 as an empty program.
        Return StepCnt

    End Function

    ''' <summary>
    ''' エラーチェック関数(エラーがある場合はエラーリストへ格納しFalseを返す)
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <param name="PrgKind">コンパイル対象プログラム指定(NC=0/PLC前処理=1)</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function ErrCheckFunc(ByVal PrgKind As YSSAddin.IGARVOVEX.ProgramKind, _
                                  ByVal CtlModule As YSSAddin.IGARVOVEX.ControlMode, _
                                  ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData) As Boolean

        Dim bRet As Boolean
        Dim oStringCheck As New StringCheck

        ' bRet is passed ByRef to every check, and each check sets it False whenever it records an
        ' error, so it carries the real pass/fail result.
        bRet = True
        'ラベル二重定義を見つける
        If LabelDoubleCheck(ErrList, bRet) = False Then Return False
        'ステップオーバーをチェックする
        If StepOverCheck(ErrList, bRet, PrgKind) = False Then Return False
        '不明な単語を見つける
        If Undeffindword(ErrList, bRet) = False Then Return False
        'ラベル定義の不正をチェックする
        If LabelInjusticeCheck(ErrList, bRet) = False Then Return False
        'ENDをチェックする
        If EndCheck(ErrList, bRet) = False Then Return False
        '未定義のラベルをチェックする
        If LabelUndeffindCheck(ErrList, bRet, PrgKind) = False Then Return False
        'サブプログラムのリターン(RTN)をチェックする
        If SubPgmRTNCheck(ErrList, bRet) = False Then Return False
        'シミュレーション用プログラムのリターン(RTN)をチェックする
        If SIMPR_RTNCheck(ErrList, bRet) = False Then Return False
        '使用出来ない命令をチェックする(NCのみ)
        If InstructionUseCheck(ErrList, bRet, PrgKind) = False Then Return False
        'GO系命令のチェックする
        If GO_GIF_SentenceCheck(ErrList, bRet) = False Then Return False
        'プログラムの位置をチェックする(サブプログラムはメインプログラムの前に存在)
        If SubPgmPositionCheck(ErrList, bRet) = False Then Return False
        'シミュレーション用プログラムの位置をチェックする(シミュレーション用プログラムの後にサブプログラムが存在)
        If SimulationPositionCheck(ErrList, bRet) = False Then Return False
        '繰り返し命令エラーをチェックする
        If RepetitionCheck(ErrList, bRet, PrgKind) = False Then Return False

        ' ErrListFunc returns False, so no check's guarded Return False is taken and every check
        ' returns True; all checks therefore run, and the list holds every error found in one
        ' pass, in check order.
        Return bRet

    End Function

    ''' <summary>
    ''' コマンド定義との比較(一致したらTrueを返す)
    ''' </summary>
    ''' <param name="sSrcData">ソースデータ</param>
    ''' <param name="sCmdData">コマンドリストに定義されているデータ</param>
    ''' <param name="nOpeMin">オペランド最小値(-1の場合オペランドがない)</param>
    ''' <param name="nOpeMax">オペランド最大値</param>
    ''' <returns>True:一致　False:一致しない</returns>
    ''' <remarks></remarks>
    Private Function CmdCompFunc(ByVal sSrcData As String, _
                                 ByVal sCmdData As String, _
                                 ByVal nOpeMin As Integer, _
                                 ByVal nOpeMax As Integer) As Boolean
        Dim nStrlen1 As Integer
        Dim nStrlen2 As Integer
        Dim sCmpStr As String
        Dim bIsAtMark As Boolean

        ' Operandless form: the source must equal the name, or start with it followed by a space.
        ' Example: with "END", both "END" and "END X" match, but "ENDX" does not.
        If nOpeMin = -1 Then    'オペランドがないときの処理
            nStrlen1 = Len(sCmdData)
            nStrlen2 = Len(sSrcData)
            sCmpStr = sSrcData
            If nStrlen2 < nStrlen1 Then
                Return False
            End If

            If Mid(sSrcData, nStrlen1 + 1, 1) = " " Or Mid(sSrcData, nStrlen1 + 1, 1) = "" Then
                sCmpStr = Left(sSrcData, nStrlen1)
            End If
            If sCmdData <> sCmpStr Then
                Return False
            End If

            Return True
        End If

        ' Jump form: a table name containing @ is compared only with the first word of the source.
        bIsAtMark = (InStr(sCmdData, "@") > 0)
        nStrlen1 = Len(sCmdData)
        nStrlen2 = Len(sSrcData)
        If bIsAtMark Then
            ' Removing " @" turns a name like "GO @" into "GO"; the length test still uses the
            ' original length, so the source "GO" passes it because 2 >= 4-2.
            sCmdData = sCmdData.Replace(" @", "")
            If nStrlen2 < nStrlen1 - 2 Then
                Return False
            End If
            Dim nPos2 As Integer
            Dim sLeft As String
            nPos2 = InStr(sSrcData, " ")
            If nPos2 > 0 Then
                sLeft = Mid(sSrcData, 1, nPos2 - 1)
            Else
                sLeft = sSrcData
            End If
            If sCmdData <> sLeft Then
                Return False
            End If
            Return True
        End If
        ' Numeric form: the source must be longer than the name, start with it, and continue with
        ' a number up to the next space that lies in [nOpeMin, nOpeMax]. Example: name "T" with
        ' range 1..8 accepts "T3" and rejects "T9" and "T".
        If nStrlen2 <= nStrlen1 Then
            Return False
        End If
        sCmpStr = Left(sSrcData, nStrlen1)
        If sCmdData <> sCmpStr Then
            Return False
        End If
        sCmpStr = Mid(sSrcData, nStrlen1 + 1, Len(sSrcData) - nStrlen1)
        nStrlen2 = InStr(sCmpStr, " ")
        If nStrlen2 > 0 Then
            sCmpStr = Left(sCmpStr, nStrlen2 - 1)
        End If
        ' IsNumeric guards CInt, so a non-numeric tail makes the match fail instead of throwing.
        If IsNumeric(sCmpStr) Then
            nStrlen1 = CInt(sCmpStr)
            If nStrlen1 >= nOpeMin And nStrlen1 <= nOpeMax Then
                Return True
            End If
        End If
        Return False
    End Function

    ''' <summary>
    ''' エラーリストへの登録
    ''' </summary>
    ''' <param name="sErMSG">エラーコード</param>
    ''' <param name="nRowNo">出力したい位置</param>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <returns>False：エラー無し　True:エラー有り</returns>
    ''' <remarks></remarks>
    Private Function ErrListFunc(ByVal sErMSG As String, _
                                 ByVal nRowNo As Integer, _
                                 ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData) As Boolean
        Dim i, nUBound As Integer

        ' The nErrCnt > 0 test avoids UBound on a still-empty list; an entry with the same key and
        ' row is not added twice, so repeated detections of one error collapse into one.
        If nErrCnt > 0 Then
            nUBound = UBound(ErrList, 1)
            For i = 0 To nUBound
                If ErrList(i).ErrKey = sErMSG And ErrList(i).ErrLineNo = nRowNo Then
                    Return False
                End If
            Next
        End If
        ' Grows the list by one at index nErrCnt; the message text is looked up through
        ' gfnc_sGetResource with the key.
        ReDim Preserve ErrList(nErrCnt)
        With ErrList(nErrCnt)
            .ErrKey = sErMSG
            .ErrLineNo = nRowNo
            .ErrMassage = gfnc_sGetResource(sErMSG)
        End With
        nErrCnt += 1

        ' Returns False whether or not an entry was added, so callers' If ErrListFunc(...) Then
        ' Return False keeps scanning and all errors are collected.
        Return False
    End Function

#End Region

#Region "Subプロシージャー"

    ''' <summary>
    ''' コンパイル処理
    ''' </summary>
    ''' <param name="CompArray">実行用配列</param>
    ''' <remarks></remarks>
    Private Sub CompileSub(ByRef CompArray As YSSAddin.IGARVOVEX.CompData)
        Dim i, j, k, nOPCode, nFind, ReadStep, StrLen1, StrLen2, StepCnt, kk As Integer
        Dim bIsSimulationPRExist As Boolean
        Dim sSyori, sRisen, sSrc2 As String

        ' SIMPRCheck runs first, so a SUB@SIMPR entry always exists before labels are resolved and
        ' steps are counted.
        SIMPRCheck()        'SIMPRが存在しない場合はここで作成
        CmdCPOCheck()       'CPOの数を調査

        ' -1 stays when the program has no CSCPR1 or CSCPR2 subprogram.
        CSCPR1_Step = -1     'ステップ番号を-1で初期化
        CSCPR2_Step = -1     '
        bIsSimulationPRExist = False
        nStepCnt = 0
        StepCnt = 0
        For j = 0 To UBound(Kiridasi, 1)

            ' The flag stays True from the SUB@SIMPR entry to the end, so every later jump is
            ' encoded relative to that entry.
            If IsCompareLabel(Kiridasi(j).CmdData, "@SIMPR") Then
                bIsSimulationPRExist = True
            End If
            'SIMPRより前の@始まり以外の行の場合ステップカウントを+1
            If (Not bIsSimulationPRExist) AndAlso Not Microsoft.VisualBasic.Left(Kiridasi(j).CmdData, 1).Equals("@") Then StepCnt += 1
            ' Label entries emit no code, so a jump to a label lands on the first instruction
            ' after it.
            If Not Microsoft.VisualBasic.Left(Kiridasi(j).CmdData, 1).Equals("@") Then
                '@始まり以外はとびコードがあるかチェック
                sSyori = ""
                StrLen1 = InStr(Kiridasi(j).CmdData, "@")
                ' sSyori is the keyword before @; it stays empty for plain instructions.
                If StrLen1 > 0 Then sSyori = Trim(Microsoft.VisualBasic.Left(Kiridasi(j).CmdData, StrLen1 - 1))
                '文字列とび系のコードをチェック
                Select Case sSyori
                    Case "GO", "GIF", "GOSUB", "GIFSUB", "GGTSUB"
                        '文字列とび系の後続行数を取得
                        StrLen2 = Len(sSyori)
                        ReadStep = 0
                        kk = 0
                        StrLen1 = InStr(Kiridasi(j).CmdData, "@")
                        sRisen = Trim(Mid(Kiridasi(j).CmdData, StrLen1))
                        ' Uses the first table entry whose name starts with the jump keyword, with
                        ' operand 0 until the target is found.
                        Do While ReadStep <= nCmdInfoCnt And kk = 0
                            If (Microsoft.VisualBasic.Left(CmdArea(ReadStep).CmdStr, StrLen2).Equals(sSyori)) Then
                                '文字列とび系だったらオペコードの追加とオペランド番号の保存
                                ReDim Preserve CompArray.OpeCode(nStepCnt)
                                ReDim Preserve CompArray.Operand(nStepCnt)
                                CompArray.OpeCode(nStepCnt) = CmdArea(ReadStep).OpeCode
                                CompArray.Operand(nStepCnt) = 0
                                '行数のカウント
                                i = 0
                                nOPCode = 0
                                nFind = 0
                                ' Rescans all entries; nOPCode counts the entries not starting
                                ' with @ before entry i, which is the step index of entry i.
                                Do While i <= UBound(Kiridasi, 1) And nFind = 0
                                    '同じ文字列が存在するかチェック
                                    If (Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, 1).Equals("@") And (sSyori.Equals("GO") Or sSyori.Equals("GIF"))) Then
                                        k = InStr(Kiridasi(i).CmdData, "@")
                                        sSrc2 = Trim(Mid(Kiridasi(i).CmdData, k))
                                        If (sRisen.Equals(sSrc2)) Then
                                            'シミュレーション用プログラムが存在する場合
                                            'CompArray.Operand(nStepCnt)には開始のSUB命令から見た
                                            'ステップ数が格納
                                            If (bIsSimulationPRExist) Then
                                                ' Relative encoding. Example: SUB@SIMPR at step 20
                                                ' and the target at step 23 give operand 3.
                                                CompArray.Operand(nStepCnt) = nOPCode - StepCnt
                                            Else
                                                CompArray.Operand(nStepCnt) = nOPCode
                                            End If
                                            nFind = 1
                                        End If
                                    End If
                                    ' GOSUB, GIFSUB and GGTSUB target the SUB entry with the same
                                    ' name, so the operand is the step index of that SUB
                                    ' instruction.
                                    If Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, 3).Equals("SUB") And (sSyori.Equals("GOSUB") Or sSyori.Equals("GIFSUB") Or sSyori.Equals("GGTSUB")) Then
                                        k = InStr(Kiridasi(i).CmdData, "@")
                                        sSrc2 = Trim(Mid(Kiridasi(i).CmdData, k))
                                        If (sRisen.Equals(sSrc2)) Then
                                            'シミュレーション用プログラムが存在する場合
                                            'CompArray.Operand(nStepCnt)には開始のSUB命令から見たステップ数が格納
                                            If (bIsSimulationPRExist) Then
                                                CompArray.Operand(nStepCnt) = nOPCode - StepCnt
                                            Else
                                                CompArray.Operand(nStepCnt) = nOPCode
                                            End If
                                            nFind = 1
                                        End If
                                    End If
                                    If Not Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, 1).Equals("@") Then
                                        nOPCode += 1
                                    End If
                                    i += 1
                                Loop
                                ' One step is emitted even when no target matched; its operand
                                ' then stays 0.
                                nStepCnt += 1
                                kk = 1
                            End If
                            ReadStep += 1
                        Loop
                        ' Jumps are fully handled here, so the generic lookup below is skipped.
                        Continue For
                End Select
                ' sSyori is SUB only for SUB@name entries; the first table entry whose name starts
                ' with SUB supplies the opcode.
                If sSyori.Equals("SUB") Then
                    ReadStep = 0
                    kk = 0
                    Do While ReadStep <= nCmdInfoCnt And kk = 0
                        If (Microsoft.VisualBasic.Left(CmdArea(ReadStep).CmdStr, 3).Equals("SUB")) Then
                            ReDim Preserve CompArray.OpeCode(nStepCnt)
                            ReDim Preserve CompArray.Operand(nStepCnt)
                            CompArray.OpeCode(nStepCnt) = CmdArea(ReadStep).OpeCode
                            CompArray.Operand(nStepCnt) = 0
                            ' Operand 1, 2 or 3 marks the CSCPR1, CSCPR2 or SIMPR subprogram, and
                            ' the two CSCPR start steps are published through the properties; any
                            ' other subprogram gets operand 0.
                            If IsCompareLabel(Kiridasi(j).CmdData, "@CSCPR1") Then
                                'CSCPRの制御モジュールの開始ステップ
                                CSCPR1_Step = nStepCnt
                                CompArray.Operand(nStepCnt) = 1
                            ElseIf IsCompareLabel(Kiridasi(j).CmdData, "@CSCPR2") Then
                                'CSCPRの制御モジュールの開始ステップ
                                CSCPR2_Step = nStepCnt
                                CompArray.Operand(nStepCnt) = 2
                            ElseIf IsCompareLabel(Kiridasi(j).CmdData, "@SIMPR") Then
                                CompArray.Operand(nStepCnt) = 3
                            End If
                            nStepCnt += 1
                            kk = 1
                        End If
                        ReadStep += 1
                    Loop
                Else
                    ReadStep = 0
                    kk = 0
                    Do While ReadStep <= nCmdInfoCnt And kk = 0
                        ' Plain instruction: the first table entry that CmdCompFunc accepts
                        ' supplies opcode and operand.
                        If CmdCompFunc(Kiridasi(j).CmdData, CmdArea(ReadStep).CmdStr, CmdArea(ReadStep).MinOperand, CmdArea(ReadStep).MaxOperand) Then
                            sSyori = Trim(Mid(Kiridasi(j).CmdData, StrLen1 + 1))
                            ReDim Preserve CompArray.OpeCode(nStepCnt)
                            ReDim Preserve CompArray.Operand(nStepCnt)
                            CompArray.OpeCode(nStepCnt) = CmdArea(ReadStep).OpeCode
                            If CmdArea(ReadStep).MinOperand = -1 Then
                                CompArray.Operand(nStepCnt) = CmdArea(ReadStep).Operand
                            Else
                                sSyori = Mid(Kiridasi(j).CmdData, Len(CmdArea(ReadStep).CmdStr) + 1)
                                ' The operand is the table base plus the distance from MinOperand.
                                ' Example: base 16, Min 1 and source "T3" give 16+(3-1)=18.
                                CompArray.Operand(nStepCnt) = CmdArea(ReadStep).Operand + CInt(Val(sSyori) - CmdArea(ReadStep).MinOperand)
                            End If
                            nStepCnt += 1
                            kk = 1
                        End If
                        ReadStep += 1
                    Loop
                End If
            End If
        Next j

    End Sub

    ''' <summary>
    ''' CPO1,CPO2があるかどうか
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CmdCPOCheck()
        Dim j, cpo1, cpo2 As Integer

        ' cpo1 and cpo2 contribute 1 and 2, so CPO_FLG ends as 0, 1, 2 or 3; the entry must equal
        ' CPO1 or CPO2 exactly, with nothing after it.
        cpo1 = 0
        cpo2 = 0

        For j = 0 To UBound(Kiridasi, 1)
            If Kiridasi(j).CmdData = "CPO1" And cpo1 = 0 Then
                cpo1 = 1
            End If
            If Kiridasi(j).CmdData = "CPO2" And cpo2 = 0 Then
                cpo2 = 2
            End If

            ' Stops scanning once both have been seen.
            If cpo1 <> 0 And cpo2 <> 0 Then
                Exit For
            End If
        Next
        CPO_FLG = cpo1 + cpo2
    End Sub


    ''' <summary>
    ''' SIMPRが存在しない場合は追加
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SIMPRCheck()
        Dim j, UBoundChk As Integer '各種カウンタ
        Dim bSIMPR As Boolean
        UBoundChk = UBound(Kiridasi, 1) 'UBound
        bSIMPR = False
        For j = 0 To UBoundChk Step 1
            If IsCompareLabel(Kiridasi(j).CmdData, "@SIMPR") Then
                bSIMPR = True
                Exit For
            End If
        Next j
        ' Appends a SUB@SIMPR subprogram holding only RTN, so CompileSub always emits a SIMPR
        ' start with operand 3 followed by its return; the new entries keep RowNo 0.
        If bSIMPR = False Then
            ReDim Preserve Kiridasi(UBoundChk + 2)
            Kiridasi(UBoundChk + 1).CmdData = "SUB@SIMPR"
            Kiridasi(UBoundChk + 2).CmdData = "RTN"
        End If
    End Sub

#End Region

#Region "チェック各関数"
    ''' <summary>
    ''' ラベル二重定義を見つける
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function LabelDoubleCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean) As Boolean
        Dim i, j, k, y, x2 As Integer
        Dim Ss, l As String

        ' Compares every label against each later entry, reporting each duplicate at the later row
        ' while ErrListFunc collapses repeats. Example: @A on rows 2, 5 and 9 gives ERMSG1 on rows
        ' 5 and 9, once each.
        For x2 = 0 To UBound(Kiridasi, 1)
            If Left(Kiridasi(x2).CmdData, 1) = "@" Then
                Ss = Kiridasi(x2).CmdData
                For j = x2 + 1 To UBound(Kiridasi, 1)
                    If Left(Kiridasi(j).CmdData, 1) = "@" Then
                        l = Kiridasi(j).CmdData
                        If Ss = l Then
                            NotExistErr = False
                            If ErrListFunc("ERMSG1", Kiridasi(j).RowNo, ErrList) Then Return False
                        End If
                    End If
                Next
            Else
                ' SUB names are checked apart from labels, so @A and SUB@A may coexist; two SUB
                ' lines with the same name give ERMSG2.
                Ss = ""
                i = InStr(Kiridasi(x2).CmdData, "@")
                If i > 0 Then
                    Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(x2).CmdData, i - 1))
                End If
                If Ss = "SUB" And InStr(Kiridasi(x2).CmdData, "@") > 0 Then
                    k = InStr(Kiridasi(x2).CmdData, "@")
                    Ss = Mid(Kiridasi(x2).CmdData, k)
                    For j = x2 + 1 To UBound(Kiridasi, 1)
                        If (Microsoft.VisualBasic.Left(Kiridasi(j).CmdData, 3) = "SUB") And InStr(Kiridasi(j).CmdData, "@") > 0 Then
                            y = InStr(Kiridasi(j).CmdData, "@")
                            l = Mid(Kiridasi(j).CmdData, y)
                            If Ss = l Then
                                NotExistErr = False
                                If ErrListFunc("ERMSG2", Kiridasi(j).RowNo, ErrList) Then Return False
                            End If
                        End If
                    Next
                End If
            End If
        Next x2

        Return True
    End Function

    ''' <summary>
    ''' ステップオーバーをチェックする
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <param name="NotExistErr">追加のエラーメッセージはなかったことを知らせるフラグ</param>
    ''' <param name="PrgKind">NCパス or PLC前処理</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function StepOverCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean, ByVal PrgKind As YSSAddin.IGARVOVEX.ProgramKind) As Boolean
        Dim y, x2, StepOverFlag As Integer
        Dim Ss, SimCompStr As String

        '命令カウンタを初期化
        nStepCnt = 0
        nSimStepCnt = 0
        StepOverFlag = 0

        'ステップオーバーかチェックする
        For x2 = 0 To UBound(Kiridasi, 1)
            ' Only entries not starting with @ count as steps.
            If Microsoft.VisualBasic.Left(Kiridasi(x2).CmdData, 1) <> "@" Then
                Ss = ""
                SimCompStr = ""
                y = InStr(Kiridasi(x2).CmdData, "@")
                If y > 0 Then
                    Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(x2).CmdData, y - 1))
                    SimCompStr = Trim(Microsoft.VisualBasic.Mid(Kiridasi(x2).CmdData, y))
                End If
                ' From SUB@SIMPR on, steps count toward the simulation limit instead, and the
                ' SUB@SIMPR entry itself is the first one counted there.
                If Ss = "SUB" And SimCompStr = "@SIMPR" Then
                    StepOverFlag = 2
                End If

                If StepOverFlag = 0 Then
                    nStepCnt += 1
                    ' The main part allows 1000 steps for Textprogram; the 1001st step is reported
                    ' once, and flag 1 stops further counting until SUB@SIMPR.
                    If nStepCnt > 1000 And PrgKind = YSSAddin.IGARVOVEX.ProgramKind.Textprogram Then
                        NotExistErr = False
                        If ErrListFunc("ERMSG11", Kiridasi(x2).RowNo, ErrList) Then Return False
                        StepOverFlag = 1
                    End If
                ElseIf StepOverFlag = 2 Then
                    nSimStepCnt += 1
                    ' The SIMPR part allows 50 steps including its SUB line; flag 3 stops further
                    ' reports.
                    If nSimStepCnt > 50 And PrgKind = YSSAddin.IGARVOVEX.ProgramKind.Textprogram Then
                        NotExistErr = False
                        If ErrListFunc("ERMSG12", Kiridasi(x2).RowNo, ErrList) Then Return False
                        StepOverFlag = 3
                    End If
                End If
            End If
        Next x2


        Return True
    End Function

    ''' <summary>
    ''' 不明な単語を見つける
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function Undeffindword(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean) As Boolean

        Dim i, j, l, ch, kk, t, RetInt As Integer
        Dim Ss, ss2, tObj, sOperand As String
        For i = 0 To UBound(Kiridasi, 1)
            ss2 = ""
            j = InStr(Kiridasi(i).CmdData, "@")
            If j > 0 Then ss2 = Trim(Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, j - 1))
            ' Instruction entries only: neither a label line nor a SUB line.
            If Not (Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, 1) = "@") And Not (ss2 = "SUB") Then
                l = 0
                '@始まり以外ならぱコマンド定義のデータ(CmdArea())と比較してチェックする
                If (ss2 = "") Or Not (ss2 = "GO") And Not (ss2 = "GIF") And Not (ss2 = "GOSUB") And Not (ss2 = "GIFSUB") And Not (ss2 = "GGTSUB") Then
                    ch = 0
                    ' Stops at the first accepted table entry; l=0 after the loop means no entry
                    ' fits.
                    Do While ch <= nCmdInfoCnt And l = 0
                        If (CmdCompFunc(Kiridasi(i).CmdData, CmdArea(ch).CmdStr, CmdArea(ch).MinOperand, CmdArea(ch).MaxOperand)) Then
                            l = 1
                            j = Len(CmdArea(ch).CmdStr)
                            ss2 = ""

                            '意味のないスペースを削除
                            t = InStr(Kiridasi(i).CmdData, " ")
                            If t > 0 Then
                                Ss = Mid(Kiridasi(i).CmdData, 1, t - 1)
                            Else
                                Ss = Kiridasi(i).CmdData
                            End If
                            ' A jump keyword without an @ target is ERMSG25. Example: "GO" matches
                            ' the table name "GO @" on its first word but has no @.
                            If (Ss = "GO") And InStr(Kiridasi(i).CmdData, "@") = 0 Or (Ss = "GIF") And InStr(Kiridasi(i).CmdData, "@") = 0 Or (Ss = "GOSUB") And InStr(Kiridasi(i).CmdData, "@") = 0 Or (Ss = "GIFSUB") And InStr(Kiridasi(i).CmdData, "@") = 0 Or (Ss = "GGTSUB") And InStr(Kiridasi(i).CmdData, "@") = 0 Then
                                NotExistErr = False
                                If ErrListFunc("ERMSG25", Kiridasi(i).RowNo, ErrList) Then Return False
                            Else
                                ' ss2 becomes any text after the command name.
                                If Len(CmdArea(ch).CmdStr) < Len(Kiridasi(i).CmdData) Then
                                    ss2 = Trim(Mid(Kiridasi(i).CmdData, j + 1))
                                End If
                                If ss2 = "" Then
                                    ' A missing operand is an error only for commands that require
                                    ' one.
                                    If CmdArea(ch).MinOperand <> -1 Then
                                        NotExistErr = False
                                        If ErrListFunc("ERMSG21", Kiridasi(i).RowNo, ErrList) Then Return False
                                    End If
                                ElseIf IsNumeric(ss2) Then
                                    If CmdArea(ch).MinOperand = -1 Then
                                        NotExistErr = False
                                        If ErrListFunc("ERMSG21", Kiridasi(i).RowNo, ErrList) Then Return False
                                    Else
                                        ' A number that is out of range, not an Integer or longer
                                        ' than three characters clears l, so later table entries
                                        ' are tried; if none fits, ERMSG21 follows the loop.
                                        If Not Integer.TryParse(ss2, RetInt) OrElse RetInt < CmdArea(ch).MinOperand Or RetInt > CmdArea(ch).MaxOperand Or Len(ss2) > 3 Then
                                            l = 0
                                        End If
                                    End If
                                Else
                                    ' Non-numeric trailing text, such as "END X", is ERMSG23.
                                    NotExistErr = False
                                    If ErrListFunc("ERMSG23", Kiridasi(i).RowNo, ErrList) Then Return False
                                End If
                            End If
                        End If
                        ch += 1
                    Loop
                    If l = 0 Then
                        NotExistErr = False
                        If ErrListFunc("ERMSG21", Kiridasi(i).RowNo, ErrList) Then Return False
                    End If
                Else  'とび系の場合
                    ' A jump with a target passes the table lookup; its label part must not
                    ' contain a space, so "GO @A B" is ERMSG23.
                    l = 1
                    kk = InStr(Kiridasi(i).CmdData, "@")
                    ss2 = Mid(Kiridasi(i).CmdData, kk)
                    If InStr(ss2, " ") > 0 Then
                        NotExistErr = False
                        If ErrListFunc("ERMSG23", Kiridasi(i).RowNo, ErrList) Then Return False
                    End If
                End If
            ElseIf Left(Kiridasi(i).CmdData, 1) = "@" Then
                ' @で始まっているが@の後にスペースがある場合
                RetInt = InStr(Kiridasi(i).CmdData, " ")
                ' Such an entry is a label line that KiridasiSub could not split because its tail
                ' matched no command.
                If RetInt > 0 Then
                    NotExistErr = False
                    If ErrListFunc("ERMSG21", Kiridasi(i).RowNo, ErrList) Then Return False
                End If
            ElseIf ss2.Equals("SUB") Then
                ' For "SUB@name X", text after the name is ERMSG21 unless it starts with @, which
                ' LabelInjusticeCheck reports instead.
                tObj = Mid(Kiridasi(i).CmdData, j)
                kk = InStr(tObj, " ")
                If (kk > 0) Then
                    sOperand = Mid(tObj, kk + 1)
                    If Not Left(sOperand, 1).Equals("@") Then
                        NotExistErr = False
                        If ErrListFunc("ERMSG21", Kiridasi(i).RowNo, ErrList) Then Return False
                    End If
                End If
            End If
        Next i

        Return True
    End Function

    ''' <summary>
    ''' ラベル定義の不正をチェックする
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function LabelInjusticeCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean) As Boolean
        Dim i, j, s3 As Integer
        Dim Len1 As Integer
        Dim ss2, cTs As String
        Dim oStringCheck As New StringCheck


        For i = 0 To UBound(Kiridasi, 1)
            s3 = InStr(Kiridasi(i).CmdData, "@")
            If s3 > 0 Then
                '@から最終を抜き出す
                ss2 = Mid(Kiridasi(i).CmdData, s3 + 1)
                Len1 = Len(ss2)
                ' The length counts everything after the first @. Example: "@ABCDEFGHIJK" has 11
                ' characters and is ERMSG92, while a 10-character name passes.
                If Len1 > 10 Then
                    'ラベル定義の文字列の長さが10を超える場合
                    NotExistErr = False
                    If ErrListFunc("ERMSG92", Kiridasi(i).RowNo, ErrList) Then Return False
                End If
                ' Only the first bad character of an entry is reported, because of the Exit For.
                For j = 0 To Len1 - 1
                    cTs = Mid(ss2, j + 1, 1)
                    '@から最終を1バイトずつチェックして0～9,A～Z,a～z,_,@,スペース以内なら
                    '全角でもチェックを通す
                    If (cTs < "0" Or "9" < cTs) And _
                       (cTs < "A" Or "Z" < cTs) And _
                       (cTs < "a" Or "z" < cTs) And _
                       (cTs <> "_") And (cTs <> "@") And (cTs <> " ") And _
                       oStringCheck.IsZenkaku(cTs) = False Then
                        '半角文字で"_""@""0"～"9""A"～"Z""a"～"z"以外が使われている
                        NotExistErr = False
                        If ErrListFunc("ERMSG22", Kiridasi(i).RowNo, ErrList) Then Return False
                        Exit For
                    End If
                Next j

                ss2 = ""
                s3 = InStr(Kiridasi(i).CmdData, "@")
                If s3 > 0 Then ss2 = Trim(Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, s3 - 1))
                ' On an instruction, @ is allowed only after a jump keyword, and the reserved
                ' subprogram names may not be jump targets.
                If Not (Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, 1) = "@") And Not (ss2 = "SUB") Then
                    'ラベル定義行の@から-1の文字の切り出し
                    Len1 = InStr(Kiridasi(i).CmdData, "@")
                    ss2 = Trim(Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, Len1 - 1))
                    If Not (ss2 = "GOSUB") And Not (ss2 = "GO") And Not (ss2 = "GIF") And Not (ss2 = "GIFSUB") And Not (ss2 = "GGTSUB") Then
                        NotExistErr = False
                        If ErrListFunc("ERMSG24", Kiridasi(i).RowNo, ErrList) Then Return False
                    Else
                        ss2 = Trim(Mid(Kiridasi(i).CmdData, s3))
                        'ラベル定義行が"GOSUB @"の場合
                        'CSCPR1等定義されているモジュール名があればエラー
                        If (ss2 = "@CSCPR1") Or (ss2 = "@CSCPR2") Or (ss2 = "@SIMPR") Then
                            NotExistErr = False
                            If ErrListFunc("ERMSG24", Kiridasi(i).RowNo, ErrList) Then Return False
                        End If
                    End If
                ElseIf Left(Kiridasi(i).CmdData, 1) = "@" Then
                    ' A label line followed by another @ token is ERMSG24.
                    j = InStr(Kiridasi(i).CmdData, " ")
                    ss2 = ""
                    If j > 0 Then
                        ss2 = Mid(Kiridasi(i).CmdData, j + 1)

                        '@SUB @A B
                        'とした時にシンタックスチェッカをエラーとする
                        '日付指定入力などを迂回するために行われた処置をエラーとする
                        If Microsoft.VisualBasic.Left(ss2, 1).Equals("@") Then
                            NotExistErr = False
                            If ErrListFunc("ERMSG24", Kiridasi(i).RowNo, ErrList) Then Return False
                        End If
                    End If
                ElseIf ss2.Equals("SUB") Then
                    'SUB 命令においてラベルの後に@で始まる文字列が続くとき
                    Dim pTmp As Integer
                    Dim objSub As String = ""
                    ' The space is searched from the @, so the one after the SUB name is found; an
                    ' @ token after it is ERMSG24.
                    pTmp = InStr(Mid(Kiridasi(i).CmdData, s3), " ")
                    If (pTmp > 0) Then
                        objSub = Mid(Mid(Kiridasi(i).CmdData, s3), pTmp + 1)
                        If Left(objSub, 1).Equals("@") Then
                            NotExistErr = False
                            If ErrListFunc("ERMSG24", Kiridasi(i).RowNo, ErrList) Then Return False
                        End If
                    End If
                End If
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' ENDをチェックする
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function EndCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean) As Boolean
        Dim i, k, x As Integer
        Dim Ss2 As String
        Dim bENDExist As Boolean

        bENDExist = False
        ' k tracks position: 0 before END, 1 after END in the main program, 2 from the first SUB
        ' line on.
        k = 0
        For x = 0 To UBound(Kiridasi, 1)
            If Kiridasi(x).CmdData = "END" Then
                ' END inside the subprogram area is ERMSG33.
                If k = 2 Then
                    NotExistErr = False
                    If ErrListFunc("ERMSG33", Kiridasi(x).RowNo, ErrList) Then Return False
                End If
                If k < 1 Then k = 1
                bENDExist = True
            End If

            If Kiridasi(x).CmdData = "RTN" Then
                ' RTN before any SUB line is ERMSG52.
                If k < 2 Then
                    NotExistErr = False
                    If ErrListFunc("ERMSG52", Kiridasi(x).RowNo, ErrList) Then Return False
                End If
            End If
            Ss2 = ""
            i = InStr(Kiridasi(x).CmdData, "@")
            If (i > 0) Then
                Ss2 = Trim(Microsoft.VisualBasic.Left(Kiridasi(x).CmdData, i - 1))
            End If
            If Ss2 = "SUB" Then
                ' A SUB reached with no END before it is ERMSG32, reported at the entry before it
                ' when the SUB is at index 2 or later and at the SUB entry itself otherwise.
                If k = 0 Then
                    NotExistErr = False
                    i = x
                    If (i > 1) Then
                        i = i - 1
                    End If
                    If ErrListFunc("ERMSG32", Kiridasi(i).RowNo, ErrList) Then Return False
                End If
                k = 2
            End If
        Next x
        ' k=0 here means neither END nor SUB occurred; ERMSG31 goes to the last entry.
        If k = 0 Then
            NotExistErr = False
            If ErrListFunc("ERMSG31", Kiridasi(UBound(Kiridasi)).RowNo, ErrList) Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 未定義のラベルをチェックする
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <param name="PrgKind">NCパス or PLC前処理</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function LabelUndeffindCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean, ByVal PrgKind As YSSAddin.IGARVOVEX.ProgramKind) As Boolean
        Dim i, j, k, x, kakon, kakonaI As Integer
        Dim cTs, Ss, ss2 As String

        For i = 0 To UBound(Kiridasi, 1)
            Ss = ""
            x = InStr(Kiridasi(i).CmdData, "@")
            If x > 0 Then Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, x - 1))
            ' Only jump entries are checked.
            If Ss = "GO" Or Ss = "GIF" Or Ss = "GOSUB" Or Ss = "GIFSUB" Or Ss = "GGTSUB" Then
                j = InStr(Kiridasi(i).CmdData, "@")
                Ss = Mid(Kiridasi(i).CmdData, j)
                'スペースの後をカットする
                k = InStr(Ss, " ")
                If k > 0 Then Ss = Microsoft.VisualBasic.Left(Ss, k - 1)
                kakon = 0      '=0不明
                kakonaI = 0
                ' Candidate definitions are label lines and SUB lines, compared by the name from @
                ' up to the first space.
                Do While kakon = 0 And kakonaI <= UBound(Kiridasi, 1)
                    x = InStr(Kiridasi(kakonaI).CmdData, "@")
                    If x > 0 Then
                        cTs = Trim(Microsoft.VisualBasic.Left(Kiridasi(kakonaI).CmdData, x - 1))
                        If Left(Kiridasi(kakonaI).CmdData, 1) = "@" Or cTs = "SUB" Then
                            'ラベル名の後ろからコメント行があった場合の切り取り
                            k = InStr(Mid(Kiridasi(kakonaI).CmdData, x), " ")
                            ss2 = Mid(Kiridasi(kakonaI).CmdData, x)
                            If k > 0 Then ss2 = Mid(Kiridasi(kakonaI).CmdData, x, k - 1)
                            'ラベル名が存在した場合
                            If Ss = ss2 And ((InStr(Kiridasi(i).CmdData, "SUB") > 0 And InStr(Kiridasi(kakonaI).CmdData, "SUB") > 0) Or (InStr(Kiridasi(i).CmdData, "SUB") = 0 And InStr(Kiridasi(kakonaI).CmdData, "SUB") = 0)) Then
                                kakon = 1
                            End If
                        End If
                    End If
                    kakonaI += 1
                Loop
                If kakon = 0 Then '存在しないラベル名ならエラーを表示
                    ss2 = ""
                    cTs = ""
                    x = InStr(Kiridasi(i).CmdData, "@")
                    If x > 0 Then
                        ss2 = Trim(Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, x - 1))
                        cTs = Trim(Mid(Kiridasi(i).CmdData, x))
                    End If

                    ' The reserved subprogram names never count as undefined here;
                    ' LabelInjusticeCheck handles jumps to them.
                    If cTs <> "@SIMPR" And cTs <> "@CSCPR1" And cTs <> "@CSCPR2" Then
                        If ss2.IndexOf("SUB") < 0 Then
                            NotExistErr = False
                            If ErrListFunc("ERMSG41", Kiridasi(i).RowNo, ErrList) Then Return False
                        Else
                            'NC前処理でサブプログラムに飛ぶコマンドを使用してた場合エラーにする
                            If (PrgKind = YSSAddin.IGARVOVEX.ProgramKind.Textprogram) Then
                                ' An undefined subprogram target gives ERMSG51 rather than
                                ' ERMSG41, and only for Textprogram; Moduleprogram accepts it.
                                NotExistErr = False
                                If ErrListFunc("ERMSG51", Kiridasi(i).RowNo, ErrList) Then Return False
                            End If
                        End If
                    End If
                End If
            End If
        Next i

        Return True
    End Function

    ''' <summary>
    ''' サブプログラムのリターン(RTN)をチェックする
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function SubPgmRTNCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean) As Boolean
        Dim x, y, nPos, nRowNo As Integer
        Dim Ss, ss3 As String

        ' x is 0 before any SUB, 1 inside a non-SIMPR subprogram waiting for RTN, 2 after that RTN
        ' and 3 after reaching SUB@SIMPR; the loop stops at 2 or 3, so only the first subprogram's
        ' RTN is checked.
        x = 0
        y = 0
        Do While x < 2 And y <= UBound(Kiridasi, 1)
            Ss = ""
            nPos = InStr(Kiridasi(y).CmdData, "@")
            If nPos > 0 Then
                Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(y).CmdData, nPos - 1))
            End If
            If Ss = "SUB" Then
                ss3 = Trim(Mid(Kiridasi(y).CmdData, nPos))
                If ss3 = "@SIMPR" Then
                    ' Reaching SUB@SIMPR while still waiting for RTN is ERMSG61, reported at the
                    ' row just before it.
                    If x = 1 Then
                        nRowNo = Kiridasi(y).RowNo
                        If y > 0 Then nRowNo = Kiridasi(y - 1).RowNo
                        NotExistErr = False
                        If ErrListFunc("ERMSG61", nRowNo, ErrList) Then Return False
                    End If
                    x = 3
                Else
                    If x = 0 Then x = 1
                End If
            Else
                If (Kiridasi(y).CmdData = "RTN") Then
                    If x = 1 Then
                        x = 2
                    End If
                End If
            End If
            y = y + 1
        Loop
        ' Running out of entries while waiting is ERMSG61 at the last row.
        If x = 1 Then
            NotExistErr = False
            If ErrListFunc("ERMSG61", Kiridasi(UBound(Kiridasi)).RowNo, ErrList) Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' シミュレーション用プログラムのリターン(RTN)をチェックする
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function SIMPR_RTNCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean) As Boolean
        Dim x, y, nPos As Integer
        Dim Ss, ss3 As String

        ' x is 0 while no SUB@SIMPR has been seen, 1 inside it, and 2 once its RTN is found; a
        ' missing SIMPR passes here, and SIMPRCheck supplies one later in CompileSub.
        x = 0
        y = 0
        Do While x < 2 And y <= UBound(Kiridasi, 1)
            Ss = ""
            nPos = InStr(Kiridasi(y).CmdData, "@")
            If nPos > 0 Then
                Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(y).CmdData, nPos - 1))
            End If
            If Ss = "SUB" Then
                ss3 = Trim(Mid(Kiridasi(y).CmdData, nPos))
                If ss3 = "@SIMPR" Then
                    x = 1
                End If
            Else
                If (Kiridasi(y).CmdData = "RTN") Then
                    If x = 1 Then
                        x = 2
                    End If
                End If
            End If
            y = y + 1
        Loop
        ' Only x=1, a SIMPR without a later RTN, is ERMSG62 at the last row.
        If x <> 2 And x <> 0 Then
            NotExistErr = False
            If ErrListFunc("ERMSG62", Kiridasi(UBound(Kiridasi)).RowNo, ErrList) Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 使用できない命令をチェックする(NC)
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <param name="PrgKind">NCパス or PLC前処理</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function InstructionUseCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean, ByVal PrgKind As YSSAddin.IGARVOVEX.ProgramKind) As Boolean
        Dim i, j, mz As Integer
        Dim Ss As String

        ' For Textprogram only, subroutine calls made from inside a subprogram are ERMSG63.
        If (PrgKind = YSSAddin.IGARVOVEX.ProgramKind.Textprogram) Then
            mz = 0
            For i = 0 To UBound(Kiridasi, 1)
                Ss = ""
                j = InStr(Kiridasi(i).CmdData, "@")
                If j > 0 Then
                    Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, j - 1))
                    If (Ss.Equals("SUB")) Then
                        mz = 1
                    End If
                End If
                ' The look-ahead clears mz on the entry whose successor is a SUB line; that SUB
                ' line sets it again on the next pass.
                If (i < UBound(Kiridasi, 1) AndAlso InStr(Kiridasi(i + 1).CmdData, "@") > 0 AndAlso Trim(Microsoft.VisualBasic.Left(Kiridasi(i + 1).CmdData, InStr(Kiridasi(i + 1).CmdData, "@") - 1)).Equals("SUB")) Then mz = 0
                If mz = 1 Then
                    ' These are prefix tests, so GOSUB, GIFSUB and GGTSUB are caught whatever
                    ' their operand.
                    If Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, 5) = "GOSUB" Or _
                       Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, 6) = "GIFSUB" Or _
                       Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, 6) = "GGTSUB" Then
                        NotExistErr = False
                        If ErrListFunc("ERMSG63", Kiridasi(i).RowNo, ErrList) Then Return False
                    End If
                End If
            Next i
        End If

        Return True
    End Function

    ''' <summary>
    ''' GO系命令をチェックする
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function GO_GIF_SentenceCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean) As Boolean
        Dim i, j, k, y, x As Integer
        Dim Ss As String
        Dim nChkKind As Integer
        Dim mangetuF As Integer

        ' k is the section of entry i: 0 main program, 1 a regular subprogram, 2 SIMPR; it is
        ' updated after each entry from that entry's SUB line.
        k = 0 : i = 0
        Do While k < 3 And i <= UBound(Kiridasi, 1)
            Ss = ""
            y = InStr(Kiridasi(i).CmdData, "@")
            If y > 0 Then Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, y - 1))
            If Ss = "GO" Or Ss = "GIF" Then
                j = InStr(Kiridasi(i).CmdData, "@")
                ' Ss is the whole target text from @ onward.
                Ss = Mid(Kiridasi(i).CmdData, j)
                j = Len(Ss)

                x = 0
                Select Case k
                    ' From the main program, a target label placed after any SUB line, or a label
                    ' directly followed by a SUB line, is ERMSG71.
                    Case 0
                        '@で始まっていない命令が存在するかチェック
                        x = 0 : mangetuF = 0
                        Do While x <= UBound(Kiridasi, 1)
                            ' mangetuF becomes 1 once a SUB line has been passed; the label test
                            ' for entry x uses the value from before entry x.
                            If Microsoft.VisualBasic.Left(Kiridasi(x).CmdData, 1) = "@" And mangetuF > 0 Then
                                If Ss.Equals(Kiridasi(x).CmdData) Then
                                    NotExistErr = False
                                    If ErrListFunc("ERMSG71", Kiridasi(i).RowNo, ErrList) Then Return False
                                    Exit Do
                                End If
                            ElseIf Microsoft.VisualBasic.Left(Kiridasi(x).CmdData, 1) = "@" And mangetuF = 0 Then
                                ' A label before the subprograms is rejected only when the next
                                ' entry is a SUB line, ending the main program; the length test
                                ' keeps x+1 in range.
                                If Ss.Equals(Kiridasi(x).CmdData) AndAlso Kiridasi.Length > x + 1 Then
                                    Dim ComResult As String = ""
                                    y = InStr(Kiridasi(x + 1).CmdData, "@")
                                    If (y > 0) Then ComResult = Trim(Microsoft.VisualBasic.Left(Kiridasi(x + 1).CmdData, y - 1))
                                    If ComResult = "SUB" Then mangetuF = 1
                                    If mangetuF = 1 Then
                                        '@で始まっている場合、１個前の行がSUBで終わっていればOKとする
                                        NotExistErr = False
                                        If ErrListFunc("ERMSG71", Kiridasi(i).RowNo, ErrList) Then Return False
                                        Exit Do
                                    End If
                                End If
                            End If
                            Dim comResult2 As String = ""
                            y = InStr(Kiridasi(x).CmdData, "@")
                            If (y > 0) Then comResult2 = Trim(Microsoft.VisualBasic.Left(Kiridasi(x).CmdData, y - 1))
                            If comResult2 = "SUB" Then
                                'SUBが存在した場合
                                mangetuF = 1
                            End If
                            x += 1
                        Loop
                    ' From a subprogram, mangetuF is 0 in the main program, 1 in a regular
                    ' subprogram and 2 in SIMPR. A target in the main program is ERMSG71; one in
                    ' the other kind of subprogram (nChkKind) is ERMSG72. Example: a GO in a
                    ' regular subprogram to a label inside SIMPR is ERMSG72.
                    Case 1, 2
                        '種類に関わらず@で始まっている命令が存在するかチェック
                        mangetuF = 0
                        If k = 1 Then
                            nChkKind = 2
                        Else
                            nChkKind = 1
                        End If
                        x = 0
                        Do While x <= UBound(Kiridasi, 1)
                            If Microsoft.VisualBasic.Left(Kiridasi(x).CmdData, 1) = "@" And (mangetuF = 0 Or mangetuF = nChkKind) Then
                                If Ss = Kiridasi(x).CmdData Then
                                    NotExistErr = False
                                    If mangetuF = 0 Then
                                        If ErrListFunc("ERMSG71", Kiridasi(i).RowNo, ErrList) Then Return False
                                        Exit Do
                                    ElseIf mangetuF = nChkKind Then
                                        If ErrListFunc("ERMSG72", Kiridasi(i).RowNo, ErrList) Then Return False
                                        Exit Do
                                    End If
                                End If
                            End If
                            Dim comResult2 As String = ""
                            y = InStr(Kiridasi(x).CmdData, "@")
                            If (y > 0) Then comResult2 = Trim(Microsoft.VisualBasic.Left(Kiridasi(x).CmdData, y - 1))
                            If comResult2 = "SUB" Then
                                'SUBが存在した場合
                                mangetuF = CInt(IIf(IsCompareLabel(Kiridasi(x).CmdData, "@SIMPR"), 2, 1))
                            End If
                            x += 1
                        Loop
                End Select

            End If

            Ss = ""
            y = InStr(Kiridasi(i).CmdData, "@")
            If y > 0 Then Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, y - 1))
            ' The SUB line itself is checked with the previous section's k; entries after it use
            ' the new value.
            If Ss = "SUB" Then
                k = CInt(IIf(IsCompareLabel(Kiridasi(i).CmdData, "@SIMPR"), 2, 1))
            End If

            i += 1
        Loop

        Return True
    End Function

    ''' <summary>
    ''' サブプログラムの位置をチェックする
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function SubPgmPositionCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean) As Boolean
        Dim x2 As Integer
        Dim Ss As String
        Ss = ""
        ' Kiridasi(0) exists because CompileFunc stops on an empty cut-out; a SUB line in first
        ' place means the main program does not come first, which is ERMSG81.
        x2 = InStr(Kiridasi(0).CmdData, "@")
        If x2 > 0 Then
            Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(0).CmdData, x2 - 1))
        End If
        If Ss = "SUB" And InStr(Kiridasi(0).CmdData, "@") > 0 Then
            NotExistErr = False
            If ErrListFunc("ERMSG81", Kiridasi(0).RowNo, ErrList) Then Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' シミュレーション用プログラムの位置をチェックする
    ''' </summary>
    ''' <param name="ErrList">エラーテーブル</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function SimulationPositionCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean) As Boolean
        Dim yy, kk As Integer
        Dim Ss As String

        kk = 0
        ' Every SUB line after SUB@SIMPR is ERMSG82, so SIMPR must be the last subprogram.
        For yy = 0 To UBound(Kiridasi, 1)
            Ss = ""
            Dim x2 As Integer = InStr(Kiridasi(yy).CmdData, "@")
            If (x2 > 0) Then Ss = Trim(Microsoft.VisualBasic.Left(Kiridasi(yy).CmdData, x2 - 1))
            If (IsCompareLabel(Kiridasi(yy).CmdData, "@SIMPR")) Then
                kk = 1
            ElseIf kk = 1 And Ss.Equals("SUB") Then
                NotExistErr = False
                If ErrListFunc("ERMSG82", Kiridasi(yy).RowNo, ErrList) Then Return False
            End If
        Next

        Return True
    End Function

    ''' <summary>
    ''' 繰り返し命令エラー
    ''' </summary>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <param name="NotExistErr">通常のエラー発生（追加のエラーメッセージ不要）</param>
    ''' <param name="PrgKind">コンパイル対象プログラム指定(NC=0/PLC前処理=1)</param>
    ''' <returns>True:エラー無し False:エラーあり</returns>
    ''' <remarks></remarks>
    Private Function RepetitionCheck(ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, ByRef NotExistErr As Boolean, ByVal PrgKind As YSSAddin.IGARVOVEX.ProgramKind) As Boolean

        Dim i, j, bscF, j1 As Integer
        Dim cTs5, cTs9 As String
        Dim ValueInt As Integer

        ' bscF records the first repetition kind used: 1 for BSC, 2 for CSC, 3 for SSC; for
        ' Textprogram, any entry of another kind afterwards is ERMSG112. Example: BSC5 followed by
        ' CSC gives ERMSG112 on the CSC row.
        bscF = 0
        For i = 0 To UBound(Kiridasi, 1)
            Dim fncName As String = Microsoft.VisualBasic.Left(Kiridasi(i).CmdData, 3)
            Select Case fncName
                Case "BSC"
                    j1 = UBound(CmdArea, 1)
                    ' Finds the BSC table entry to get its operand range.
                    For j = 0 To j1
                        If CmdArea(j).CmdStr = "BSC" Then Exit For
                    Next
                    cTs9 = Trim(Mid(Kiridasi(i).CmdData, 4))
                    ' スペースも判定してしまうため、スペース前で判定切り替える
                    Dim intSpace As Integer = InStr(cTs9, " ")
                    If intSpace > 0 Then
                        cTs9 = Microsoft.VisualBasic.Left(cTs9, intSpace - 1)
                    End If
                    ' Only a BSC with an in-range integer operand counts here; other BSC forms are
                    ' left to Undeffindword.
                    If IsNumeric(cTs9) AndAlso Integer.TryParse(cTs9, ValueInt) Then
                        If ValueInt >= CmdArea(j).MinOperand And ValueInt <= CmdArea(j).MaxOperand And Len(fncName) <= 3 Then
                            If Not (bscF = 0) And Not (bscF = 1) Then
                                ' For Moduleprogram, mixed kinds pass and bscF keeps the first
                                ' kind.
                                If PrgKind = YSSAddin.IGARVOVEX.ProgramKind.Textprogram Then
                                    NotExistErr = False
                                    If ErrListFunc("ERMSG112", Kiridasi(i).RowNo, ErrList) Then Return False
                                End If
                            Else
                                bscF = 1
                            End If
                        End If
                    End If

                Case "CSC"
                    cTs5 = Trim(Mid(Kiridasi(i).CmdData, 4))
                    ' CSC and SSC count only when written without an operand.
                    If (cTs5.Length = 0) Then
                        If Not (bscF = 0) And Not (bscF = 2) Then
                            If PrgKind = YSSAddin.IGARVOVEX.ProgramKind.Textprogram Then
                                NotExistErr = False
                                If ErrListFunc("ERMSG112", Kiridasi(i).RowNo, ErrList) Then Return False
                            End If
                        Else
                            bscF = 2
                        End If
                    End If
                Case "SSC"
                    cTs5 = Trim(Mid(Kiridasi(i).CmdData, 4))
                    If (cTs5.Length = 0) Then
                        If Not (bscF = 0) And Not (bscF = 3) Then
                            If PrgKind = YSSAddin.IGARVOVEX.ProgramKind.Textprogram Then
                                NotExistErr = False
                                If ErrListFunc("ERMSG112", Kiridasi(i).RowNo, ErrList) Then Return False
                            End If
                        Else
                            bscF = 3
                        End If
                    End If
            End Select
        Next

        Return True
    End Function

#End Region

#Region "追加関数"
    ''' <summary>
    ''' 大文字へ変換する
    ''' </summary>
    ''' <param name="ss"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CapitalLetterConversion(ByRef ss As String) As String
        Dim i, j As Integer
        Dim rs As String
        Dim nts() As String
        Dim nt As Integer
        Dim sp() As Char
        Dim sp2 As Char
        rs = ""

        ' Lines with @ are uppercased token by token so label names keep their case; lines without
        ' @ are uppercased whole.
        i = InStr(ss, "@")
        If i > 0 Then
            'スペース区切りで判断
            sp2 = Char.Parse(" ")   'CharにspがはいるとCharにCharへの型転換が必要
            sp = {sp2}
            nts = ss.Split(sp)
            nt = UBound(nts)
            For j = 0 To nt
                '先頭が@なら変換しない
                If Microsoft.VisualBasic.Left(nts(j), 1) <> "@" Then
                    nts(j) = UCase(nts(j))
                End If
                '最後に半角スペース入れる
                If j < nt Then
                    rs = rs & nts(j) & " "
                Else
                    rs = rs & nts(j)
                End If
            Next j
            ' ss is ByRef, so the caller's string is replaced as well.
            ss = rs
        Else
            ss = UCase(ss)
        End If


        Return ss
    End Function

    ''' <summary>
    ''' コマンドコードを読み込む
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetCompileTable()
        Dim i As Integer
        Dim ReadFileName As String = ""
        Dim mfn As String = ""
        Dim reader As XmlTextReader = Nothing
        Dim sName As String

        ' With no COMP_VER set, the host is asked with an empty version and True; otherwise it is
        ' asked with COMP_VER and False.
        If String.IsNullOrEmpty(COMP_VER) Then
            ReadFileName = _host.GetCompilePath(YSSAddin.IYSS_Host.GetFile.CompFile, "", mfn, True)
        Else
            ReadFileName = _host.GetCompilePath(YSSAddin.IYSS_Host.GetFile.CompFile, Me.COMP_VER, mfn, False)
        End If

        reader = New XmlTextReader(ReadFileName)
        ' External resolution is switched off while the table XML is read.
        reader.XmlResolver = Nothing

        ' The table is rebuilt on every compile; i is the index of the current Command element.
        Erase CmdArea
        i = -1
        sName = ""
        Do While reader.Read
            Select Case reader.NodeType
                Case XmlNodeType.Element
                    ' Each Command element opens a new entry, and the text nodes that follow fill
                    ' that entry until the next Command.
                    If reader.Name = "Command" Then
                        i += 1
                        '配列の拡張
                        ReDim Preserve CmdArea(i)
                    End If
                    ' sName remembers the last element name so the following text node knows which
                    ' field it fills.
                    sName = reader.Name
                Case XmlNodeType.Text
                    Select Case sName
                        Case "Name"
                            ' Name resets Min and Max to -1, so within a Command they take effect
                            ' only when they come after Name in the XML.
                            CmdArea(i).CmdStr = reader.Value
                            CmdArea(i).MinOperand = -1
                            CmdArea(i).MaxOperand = -1
                        Case "OpeCode"
                            ' OpeCode is hexadecimal text, so "1A" gives 26; Operand, Min and Max
                            ' are decimal.
                            CmdArea(i).OpeCode = Integer.Parse(reader.Value, System.Globalization.NumberStyles.HexNumber)
                        Case "Operand"
                            CmdArea(i).Operand = Integer.Parse(reader.Value)
                        Case "Min"
                            If reader.Value <> "" Then
                                CmdArea(i).MinOperand = Integer.Parse(reader.Value)
                            Else
                                CmdArea(i).MinOperand = -1
                            End If
                        Case "Max"
                            If reader.Value <> "" Then
                                CmdArea(i).MaxOperand = Integer.Parse(reader.Value)
                            Else
                                CmdArea(i).MaxOperand = -1
                            End If

                    End Select

            End Select

        Loop
        'コマンドの数を求める
        nCmdInfoCnt = UBound(CmdArea, 1)

        ' Close
        reader.Close()

    End Sub

    ''' <summary>
    ''' キリだしのラベルと指定ラベルを比較する(CSCPR1,CSCPR2,SIMPR判別用)
    ''' </summary>
    ''' <param name="KiridasiData"></param>
    ''' <param name="CheckLabel"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IsCompareLabel(ByVal KiridasiData As String, ByVal CheckLabel As String) As Boolean
        Dim pos As Integer = -1

        ' Only SUB lines qualify, and the text from the first @ must equal CheckLabel exactly, so
        ' "SUB@SIMPR" matches "@SIMPR" but "SUB@SIMPRX" and "SUB@SIMPR X" do not.
        If Not KiridasiData.StartsWith("SUB") Then
            Return False
        End If

        pos = KiridasiData.IndexOf("@")

        '一致しなかった場合
        If pos < 0 Then
            Return False
        End If

        '戻り値を返す
        Return KiridasiData.Substring(pos).Equals(CheckLabel)

    End Function

#End Region

#Region "IYSS_Addin実装"

    ''' <summary>プラグインのホストを設定します。</summary>
    Public Property Host() As YSSAddin.IYSS_Host Implements YSSAddin.IGARVOVEX.Host
        Get
            ' Must be set before CompileFunc, because GetCompileTable asks it for the table path.
            Return _host
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host)
            _host = value
        End Set

    End Property
    ''' <summary>アドイン名称(DLL名称)を取得します。</summary>
    Public ReadOnly Property Name() As String Implements YSSAddin.IGARVOVEX.Name
        Get
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' File name of the module that holds this add-in.
            Return asm.ManifestModule.Name

        End Get
    End Property
    ''' <summary>アドイン概要を取得します。</summary>
    Public ReadOnly Property Description() As String Implements YSSAddin.IGARVOVEX.Description
        Get
            'アセンブリに関する情報を取得する
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            'タイトルを取得する
            Dim aid As System.Reflection.AssemblyTitleAttribute = _
                CType(System.Attribute.GetCustomAttribute(asm, _
                    GetType(System.Reflection.AssemblyTitleAttribute)), _
                        System.Reflection.AssemblyTitleAttribute)
            ' Title taken from the assembly's AssemblyTitle attribute.
            Return aid.Title

        End Get
    End Property

    ''' <summary>アドインのバージョンを取得します。</summary>
    Public ReadOnly Property Version() As String Implements YSSAddin.IGARVOVEX.Version
        Get
            'アセンブリに関する情報を取得する
            Dim asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            'バージョンを取得する
            Dim v As System.Version = asm.GetName().Version
            Return v.ToString

        End Get
    End Property

    ''' <summary>アドインを実行します。</summary>
    Public Sub Run() Implements YSSAddin.IGARVOVEX.Run

        'NOP

    End Sub

#End Region

#Region "IGARVOVEX実装"
    ''' <summary>コンパイル処理実行</summary>
    ''' <param name="SourceData">ソースデータ</param>
    ''' <param name="PrgKind">コンパイル対象ソース区分</param>
    ''' <param name="CtlModule">制御モジュール用指定</param>
    ''' <param name="ErrList">エラーリスト</param>
    ''' <param name="CompArray">実行用配列</param>
    ''' <remarks></remarks>
    Public Function CompileFunc(ByVal SourceData() As String, _
                                ByVal PrgKind As YSSAddin.IGARVOVEX.ProgramKind, _
                                ByVal CtlModule As YSSAddin.IGARVOVEX.ControlMode, _
                                ByRef ErrList() As YSSAddin.IGARVOVEX.ErrData, _
                                ByRef CompArray As YSSAddin.IGARVOVEX.CompData) As Boolean Implements YSSAddin.IGARVOVEX.CompileFunc

        ' Stays True only if every check passes.
        Dim EXExist As Boolean = True       'エラー発生フラグ(False=NG/True=OK)
        Dim StepCnt As Integer              'プログラムステップ数

        'コマンドテーブルの取得
        GetCompileTable()
        'コンパイラ対象プログラムエラー
        If (PrgKind <> YSSAddin.IGARVOVEX.ProgramKind.Textprogram _
            And PrgKind <> YSSAddin.IGARVOVEX.ProgramKind.Moduleprogram) Then
            ' Only Textprogram and Moduleprogram are compiled; any other kind ends with ERMSG911
            ' on row 1, after the table has already been read.
            ErrListFunc("ERMSG911", 1, ErrList)
            Return False
        End If

        'コンパイル処理-キリ出し処理
        '--------------------------------------------------------------------------
        StepCnt = KiridasiSub(SourceData)
        ' No entries means the source held only blank or comment lines, reported as ERMSG901 on
        ' row 1.
        If (StepCnt = 0) Then
            ErrListFunc("ERMSG901", 1, ErrList)
            Return False
        End If

        'コンパイル処理-エラーチェック処理
        '--------------------------------------------------------------------------
        EXExist = ErrCheckFunc(PrgKind, CtlModule, ErrList)
        ' CompArray is left untouched when any check recorded an error.
        If (Not EXExist) Then Return EXExist

        'コンパイル処理-コンパイル処理
        '--------------------------------------------------------------------------
        CompileSub(CompArray)

        ' True here, with CompArray holding nStepCnt steps and the CSCPR and CPO properties
        ' updated.
        Return EXExist

    End Function
#End Region

End Class
