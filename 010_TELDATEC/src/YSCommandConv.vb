' Turns two-byte instruction words from a program image into lines of step-numbered program text.
' SetCommand_YSTable must run first: it fills a 65536-entry table from a CSV that
' ReadCommand_YSTable reads from the host's table folder. That table is then passed to
' getCommandMean once per word. PRG, nStep and nControl are passed ByRef, so the caller threads
' the same variables through every call and the text, step count and control function build up
' across the program. getProgramAria gives the last byte index before the unused area.
Option Strict Off
Option Explicit On

Imports System.IO
Imports YSSAddin
Module YSCommandConv
    '-------------------------------------------------------------------------------
    '　機能：コマンドテーブルでコード変換工程。
    '-------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------
    '　機能：コマンドテーブルで、コマンドの意味を取得する。
    '　戻り：True=正常
    '-------------------------------------------------------------------------------
    Public Function getCommandMean(ByVal FileData() As Byte _
                    , ByVal PAdr As Integer _
                    , ByVal ConvertType As ITELDATEC.Convert_Type _
                    , ByRef PRG As String _
                    , ByVal cmdTable() As YSSAddin.ITELDATEC.TS_YS80CMD_TABLE _
                    , ByRef nStep As Integer _
                    , ByVal pStep As Integer _
                    , ByRef nControl As YSSAddin.IYSS_Host.ControlFunction _
                    , Optional ByVal simStart As Integer = -1 _
                    ) As Boolean

        Dim cmdData As YSSAddin.ITELDATEC.TS_YS80CMD_TABLE
        Dim rawString As String
        '開始命令
        Dim RUN1() As Integer
        Dim RUN2() As Integer
        Dim SUBR1() As Integer
        Dim SUBR2() As Integer
        Dim nREM As Integer
        Dim nEND As Integer
        Dim Command() As Integer
        Dim inStrBuf() As String
        Dim LenPRG As Integer

        Dim cmdControl(2) As YSSAddin.IYSS_Host.ControlFunction

        Dim CommandCode0 As Byte = 0
        Dim CommandCode1 As Byte = 0
        Dim PRGM As String = ""
        Dim PRGAdr As String = ""
        Dim RCFColumn(2) As Integer
        cmdControl(0) = IYSS_Host.ControlFunction.SingleLoopControl
        cmdControl(1) = IYSS_Host.ControlFunction.CascadeControl
        cmdControl(2) = IYSS_Host.ControlFunction.SelectorControl

        ' The opcode sets differ by format. A YS80 ROM has one opcode each for RUN1, RUN2, SUBR1
        ' and SUBR2. Other formats have two each, and for RUN the second opcode of each pair
        ' reaches 256 steps further.
        If ConvertType = ITELDATEC.Convert_Type.YS80Rom Then
            ReDim RUN1(0)
            ReDim RUN2(0)
            ReDim SUBR1(0)
            ReDim SUBR2(0)
            RUN1(0) = 1
            RUN2(0) = 40
            SUBR1(0) = 93
            SUBR2(0) = 94
            nEND = 92
            nREM = 95
            LenPRG = 9
            ReDim Command(3)
            Command(0) = RUN1(0)
            Command(1) = RUN2(0)
            Command(2) = SUBR1(0)
            Command(3) = SUBR2(0)
            ' Each RCFColumn(i) pairs with cmdControl(i): matching RCFColumn(0) selects single
            ' loop, (1) cascade and (2) selector.
            RCFColumn(0) = &H21
            RCFColumn(1) = &H20
            RCFColumn(2) = &H1F
        Else
            ReDim RUN1(1)
            ReDim RUN2(1)
            ReDim SUBR1(1)
            ReDim SUBR2(1)
            RUN1(0) = &H71
            RUN1(1) = &H72
            RUN2(0) = &H73
            RUN2(1) = &H74
            SUBR1(0) = &H75
            SUBR1(1) = &H76
            SUBR2(0) = &H77
            SUBR2(1) = &H78
            nEND = &H79
            nREM = &H7E
            LenPRG = &H7F
            ReDim Command(7)
            Command(0) = RUN1(0)
            Command(1) = RUN1(1)
            Command(2) = RUN2(0)
            Command(3) = RUN2(1)
            Command(4) = SUBR1(0)
            Command(5) = SUBR1(1)
            Command(6) = SUBR2(0)
            Command(7) = SUBR2(1)
            RCFColumn(0) = &H6B
            RCFColumn(1) = &H6C
            RCFColumn(2) = &H6D
        End If

        On Error GoTo getCommandMean_ERR
        '命令コードの取得
        If ConvertType = ITELDATEC.Convert_Type.YS80Rom Then
            ' YS80 ROM words store the opcode in the second byte, while other formats store it
            ' first. For example, ROM bytes 05 01 give CommandCode0 = 1 and CommandCode1 = 5.
            CommandCode0 = FileData(PAdr + 1)
            CommandCode1 = FileData(PAdr)
        Else
            CommandCode0 = FileData(PAdr)
            CommandCode1 = FileData(PAdr + 1)
        End If

        '16進コマンドの文字列を取得
        rawString = cmdTable(CInt((CommandCode0 * 256 + CommandCode1))).CommandMean

        ' The table index is opcode*256+operand: opcode &H71 with operand 3 gives 113*256+3 =
        ' 28931. A word with no table entry still writes a line (an empty one) and still uses a
        ' step number, which keeps the later step numbers aligned.
        If IsNothing(rawString) Then
            PRG = PRG & vbNewLine
            nStep = nStep + 1
            Return True
        End If


        'set control function
        For i = 0 To RCFColumn.Length - 1
            ' In a ROM, the first matching opcode sets nControl, and a later match of the same
            ' kind leaves it unchanged. A match of a different kind turns it to two-loop. In an
            ' upload, the last match wins, and RCFColumn(0) with operand 1 means two-loop.
            If CommandCode0 = RCFColumn(i) Then
                If ConvertType = ITELDATEC.Convert_Type.YS80Rom Then
                    If nControl = IYSS_Host.ControlFunction.NoUseControl Then
                        nControl = cmdControl(i)
                    ElseIf nControl = cmdControl(i) Then
                    Else
                        nControl = IYSS_Host.ControlFunction.TwoLoopControl
                    End If
                ElseIf ConvertType = ITELDATEC.Convert_Type.YS100Upload Then
                    nControl = cmdControl(i)
                    If i = 0 And CommandCode1 = 1 Then nControl = IYSS_Host.ControlFunction.TwoLoopControl
                End If
            End If
        Next

        'set return
        If simStart <> -1 And CommandCode0 = nEND Then
            ' END is rewritten as RTN only when a simStart address was passed in.
            rawString = Replace(rawString, "END", "RTN")
        End If

        '@SIMPR record
        If PAdr = simStart Then
            ' At the simStart word, a remark opcode makes the function return False without
            ' writing anything. Any other opcode in a ROM first writes a "SUB @SIMPR" line, which
            ' takes a step number of its own.
            If CommandCode0 = nREM Then
                'remark
                getCommandMean = False
                Exit Function
            ElseIf CommandCode0 <> nREM And ConvertType = ITELDATEC.Convert_Type.YS80Rom Then
                'plus call address
                PRGM = "      "
                PRGAdr = ""
                PRG = PRG & PRGM & "SUB @SIMPR      " & PRGAdr & vbNewLine
                nStep = nStep + 1
            End If
        End If

        '基本行形成
        PRGM = "@" & (nStep).ToString("000") & " "
        ' The label uses the step number before the increment, padded to three digits, so step 7
        ' gives "@007 ".
        nStep = nStep + 1

        ' An END line is written indented rather than labelled, so the step number just taken does
        ' not appear at its start.
        If CommandCode0 = nEND Then
            'Return命令(YS1000)を作成。
            ' Every conversion writes a YS1000 text, where "END@007" is no line: YS20File words are not
            ' decoded here, so YS80 and YS100 words both write END as their table has it (Else).
            If (ConvertType = ITELDATEC.Convert_Type.YS20File) And (CommandCode1 = 0) Then
                ' Only the first four characters of the table text are kept, followed by this
                ' step's label and padding.
                PRGAdr = "@" & (nStep - 1).ToString("000") & "           "
                PRGM = "     "
                PRG = PRG & PRGM & Left(rawString, 4) & PRGAdr & vbNewLine
            Else
                PRGM = "     "
                PRG = PRG & PRGM & rawString & PRGAdr & vbNewLine
            End If
            Return True

        ElseIf ((Array.IndexOf(RUN1, CInt(CommandCode0)) <> -1) Or _
                (Array.IndexOf(RUN2, CInt(CommandCode0)) <> -1)) Then

            'RUN
            inStrBuf = Split(rawString, "@")

            If ConvertType = ITELDATEC.Convert_Type.YS80Rom Then
                ' ROM RUN targets count operand 1 as pStep itself: pStep 10 with operand 3 gives
                ' "@012". Upload targets add the operand directly, plus 256 for &H72 and &H74, so
                ' pStep 0 with operand 5 gives "@005" or "@261". The table text is cut at its
                ' first "@" and the target is appended.
                PRGAdr = "@" & (pStep + (CommandCode1 - 1)).ToString("000")

            ElseIf ConvertType = ITELDATEC.Convert_Type.YS100Upload Then
                If CommandCode0 = &H71 Or CommandCode0 = &H73 Then
                    'CALL @074
                    PRGAdr = "@" & (pStep + CommandCode1).ToString("000")
                ElseIf CommandCode0 = &H72 Or CommandCode0 = &H74 Then
                    PRGAdr = "@" & (pStep + CommandCode1 + 256).ToString("000")
                End If
            End If
            PRG = PRG & PRGM & inStrBuf(0) & PRGAdr & vbNewLine

            Return True

        ElseIf ((Array.IndexOf(SUBR1, CInt(CommandCode0)) <> -1) Or _
                (Array.IndexOf(SUBR2, CInt(CommandCode0)) <> -1)) Then
            If ConvertType = ITELDATEC.Convert_Type.YS80Rom Then

                'SUB
                inStrBuf = Split(rawString, "@SUB")

                ' ROM SUB targets are numbered the same way but with two digits after "@SUB", so
                ' pStep 0 with operand 1 gives "@SUB00".
                PRGAdr = "@SUB" & (pStep + (CommandCode1 - 1)).ToString("00")
                PRG = PRG & PRGM & inStrBuf(0) & PRGAdr & vbNewLine
            ElseIf ConvertType = ITELDATEC.Convert_Type.YS100Upload Then
                'SUB
                PRG = PRG & PRGM & rawString & PRGAdr & vbNewLine
            End If


            Return True

        End If

        '他命令の処理
        PRG = PRG & PRGM & rawString & vbNewLine
        Return True

getCommandMean_ERR:
        ' Any runtime error, such as PAdr + 1 running past FileData, shows the message and leaves
        ' the function, which then returns the Boolean default of False.
        MsgBox(Err.Description)

    End Function

    ''' <summary>
    ''' Steps through two-byte words from PStart to PEnd and returns the index just before the first
    ''' 00 00 or FF FF word. If neither is found, PEnd is returned unchanged. For example, PStart 0
    ''' with 00 00 at index 6 returns 5. Each step reads FileData(intBuf + 1), so PEnd must lie
    ''' below the last index of the array.
    ''' </summary>
    Public Function getProgramAria(ByVal PStart As Integer, ByVal PEnd As Integer, ByVal FileData() As Byte) As Integer
        Dim intBuf As Integer
        For intBuf = PStart To PEnd Step 2
            '00 00
            If FileData(intBuf) = &H0 And FileData(intBuf + 1) = &H0 Then
                PEnd = intBuf - 1
                Exit For
            ElseIf FileData(intBuf) = &HFF And FileData(intBuf + 1) = &HFF Then
                PEnd = intBuf - 1
                Exit For
            End If
        Next
        Return PEnd

    End Function


    'set command column
    Public Function SetCommand_YSTable(ByVal ConvertType As ITELDATEC.Convert_Type, ByVal RomType As ITELDATEC.Rom_Type, ByRef cmdTable() As YSSAddin.ITELDATEC.TS_YS80CMD_TABLE, ByVal host As IYSS_Host) As Boolean
        Dim wki As Integer
        Dim wkCnt2 As Integer
        Dim wkArrayMean() As String
        Dim wkArray() As String
        Dim wkRecord As Integer
        wkArrayMean = Nothing
        wkArray = Nothing
        wkRecord = 0

        ' Every opcode*256+operand index has a slot. Words not listed in the CSV keep Nothing as
        ' CommandMean, which getCommandMean writes as a blank line.
        ReDim cmdTable(65535)

        'read table order
        On Error GoTo SetCommand_YSTable_Err
        ' ConvertType 0 picks a CSV by RomType, and any other type uses a single shared file. A
        ' RomType outside these cases leaves wkArrayMean as Nothing, so UBound raises an error and
        ' the function returns False.
        If ConvertType = 0 Then
            Select Case RomType
                Case ITELDATEC.Rom_Type.SLPCA, ITELDATEC.Rom_Type.SLPCE
                    wkArrayMean = ReadCommand_YSTable("YS80CMD_SLPC.csv", host)
                Case ITELDATEC.Rom_Type.SLMCA, ITELDATEC.Rom_Type.SLMCE
                    wkArrayMean = ReadCommand_YSTable("YS80CMD_SLMC.csv", host)
                Case ITELDATEC.Rom_Type.SPLR
                    wkArrayMean = ReadCommand_YSTable("YS80CMD_SPLR.csv", host)
                Case ITELDATEC.Rom_Type.SCMS
                    wkArrayMean = ReadCommand_YSTable("YS80CMD_SCMS.csv", host)
            End Select
        Else
            wkArrayMean = ReadCommand_YSTable("YS100CMD.csv", host)
        End If


        ' The loop starts at index 2, skipping the first two lines of the file. Each line is read
        ' as decimal opcode, operand and text, so "113,3,..." lands at slot 28931. A comma inside
        ' the text cuts the text at that comma, and a later line with the same opcode and operand
        ' overwrites the earlier one.
        For wki = 2 To UBound(wkArrayMean)
            If Not (wkArrayMean(wki).Equals("")) Then
                wkArray = wkArrayMean(wki).Split(","c)
                wkRecord = CInt(wkArray(0)) * 256 + CInt(wkArray(1))
                cmdTable(wkRecord).OpeCode = wkArray(0)
                cmdTable(wkRecord).Args = wkArray(1)
                cmdTable(wkRecord).CommandMean = wkArray(2)
            End If
        Next


        Return True
SetCommand_YSTable_Err:
        ' Shows the read-failure message and writes the error to the log through ConvData.
        Dim errData As New TELDATEC.ConvData
        MsgBox(My.Resources.MSG_ERR_CONVERT_READ_FILE)
        errData.writeErrLog(Err)
        Return False
    End Function

    Public Function ReadCommand_YSTable(ByVal FileName As String, ByVal host As IYSS_Host) As String()
        Dim wkString() As String
        Dim wkT As String

        ' A missing folder or file raises an exception here. There is no handler in this function,
        ' so the error goes to the On Error handler in SetCommand_YSTable.
        wkT = host.GetFolderPath_VELNORIA_Table()
        wkString = IO.File.ReadAllLines(IO.Path.Combine(wkT, FileName))

        Return wkString
    End Function
End Module
