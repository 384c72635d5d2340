' Saves and loads the add-in's data to files in several formats: one value per line of text for
' system settings, data sheets, parameters and text programs, and length-prefixed binary for
' events and modules. Each write method has a matching read method that must consume fields in
' exactly the order the writer produced them, so a field added on one side must be added on the
' other at the same position. Writers open with File.Create, which replaces an existing file, and
' readers open with FileMode.Open, so a missing file throws. Methods return True on success, with
' EventRead returning False for an empty file, and every error is rethrown to the caller after the
' stream is closed in Finally. The binary module reader checks counts and byte lengths through
' ReadCount and ReadBlock before sizing arrays from them.
Imports System.IO.File
Imports YSSAddin

Public Class clsFileIO

    ''' <summary>
    ''' Separates key from value on each parameter file line; ParameterRead splits only at the first
    ''' one, so a value may itself contain commas but a key may not.
    ''' </summary>
    Private Const DIV As Char = CChar(",")
    ''' <summary>
    ''' Character code 12, the form feed; TextProgramWrite writes it as a line of its own between
    ''' pages, and TextProgramRead starts a new page whenever a whole line equals it.
    ''' </summary>
    Private Const PAGE_DELIMITER As Integer = 12

    ''' <summary>
    ''' Extension strings are kept without a leading dot.
    ''' </summary>
    Public Const SYS_EXT As String = "sys"
    Public Const DAT_EXT As String = "dat"
    Public Const PAR_EXT As String = "par"
    Public Const EVT_EXT As String = "evt"
    Public Const TXT_EXT As String = "txt"
    Public Const MOD_EXT As String = "mod"
    Public Const CHK_EXT As String = "chk"

#Region "System_ATTRIBUTE"
    ''' <summary>
    ''' YSS_System_Dataをシステムファイルに書き込む
    ''' </summary>
    ''' <param name="Path">出力Path</param>
    ''' <param name="SystemData">書き込む元のconfiguration</param>
    ''' <returns>結果(Boolean)</returns>
    Public Function SystemDataWrite(ByVal Path As String, ByVal SystemData As YSS_SystemData) As Boolean
        Dim strW As System.IO.StreamWriter = Nothing
        Try

            ' One value per line in a fixed order; SystemDataRead reads purely by position, so
            ' this order and the reader's must stay identical.
            strW = New System.IO.StreamWriter(Create(Path))

            ' Enum fields are stored as their integer values and turned back with CType on read.
            strW.WriteLine(CInt(SystemData.Model))
            strW.WriteLine(SystemData.Usage)
            strW.WriteLine(CInt(SystemData.Type))
            strW.WriteLine(SystemData.Power)
            strW.WriteLine(SystemData.Scard)
            strW.WriteLine(SystemData.Comm1)
            strW.WriteLine(SystemData.Comm2)
            strW.WriteLine(SystemData.FM)
            strW.WriteLine(SystemData.HMAN)
            strW.WriteLine(SystemData.MCU_VER)
            strW.WriteLine(SystemData.DCU_VER)
            strW.WriteLine(SystemData.PARA_VER)
            strW.WriteLine(SystemData.COMP_VER)
            strW.WriteLine(CInt(SystemData.ControllerMode))

            '追加 'メーカー拡張情報 2009/08/06
            strW.WriteLine(CInt(SystemData.Program_Type))
            strW.WriteLine(SystemData.UserProgramName)

            '追加 'メーカー拡張情報 2009/08/06
            strW.WriteLine(SystemData.LCID)

            strW.WriteLine(SystemData.YS1000_BasicCode)
            strW.WriteLine(SystemData.YS1000_ReleaseNo)
            strW.WriteLine(SystemData.USE_PARA_VER)
            strW.WriteLine(SystemData.USE_COMP_VER)
            strW.WriteLine(SystemData.USE_MOD_VER)

            strW.WriteLine(SystemData.Password)

            '>>>20140228
            If Module1.PARA_VER_R10202Later(SystemData.USE_PARA_VER) Then
                strW.WriteLine(SystemData.CSA)
            End If
            '<<<<

            Return True

        Catch ex As Exception

            ' Rethrows with the original stack; the Finally block still closes the writer, which
            ' flushes the buffered lines to the file.
            Throw

        Finally
            If Not IsNothing(strW) Then
                strW.Close()
            End If

            strW = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Reads the fields back in the order SystemDataWrite wrote them and then normalises HMAN;
    ''' SystemData is passed ByRef, so its fields are filled one by one as each line is read.
    ''' </summary>
    Public Function SystemDataRead(ByVal Path As String, ByRef SystemData As YSS_SystemData) As Boolean
        Dim StrR As System.IO.StreamReader = Nothing
        Dim SystemData_tmp As IELLEZA.DataSheetData = Nothing
        Try

            StrR = New System.IO.StreamReader(Open(Path, System.IO.FileMode.Open))

            Dim Line_Data As String = ""

            SystemData.Model = CType(StrR.ReadLine(), YSSAddin.IYSS_Host.YS_Model)
            SystemData.Usage = StrR.ReadLine()
            SystemData.Type = CType(StrR.ReadLine(), YSSAddin.IYSS_Host.YS_TYPE)
            SystemData.Power = StrR.ReadLine()
            SystemData.Scard = StrR.ReadLine()
            SystemData.Comm1 = StrR.ReadLine()
            SystemData.Comm2 = StrR.ReadLine()
            SystemData.FM = StrR.ReadLine()
            SystemData.HMAN = StrR.ReadLine()
            SystemData.MCU_VER = StrR.ReadLine()
            SystemData.DCU_VER = StrR.ReadLine()
            SystemData.PARA_VER = StrR.ReadLine()
            SystemData.COMP_VER = StrR.ReadLine()
            SystemData.ControllerMode = CType(StrR.ReadLine(), YSSAddin.IYSS_Host.ControllerModes)

            '追加 'メーカー拡張情報 2009/08/06
            SystemData.Program_Type = CType(StrR.ReadLine(), YSSAddin.IYSS_Host.ProgramType)
            SystemData.UserProgramName = StrR.ReadLine()

            '追加 'メーカー拡張情報 2009/08/06
            SystemData.LCID = StrR.ReadLine()

            SystemData.YS1000_BasicCode = StrR.ReadLine()
            SystemData.YS1000_ReleaseNo = StrR.ReadLine()
            SystemData.USE_PARA_VER = StrR.ReadLine()
            SystemData.USE_COMP_VER = StrR.ReadLine()
            SystemData.USE_MOD_VER = StrR.ReadLine()

            SystemData.Password = StrR.ReadLine()

            ' Defaults CSA to 0 so that a file written without the CSA line still leaves a defined
            ' value.
            SystemData.CSA = 0          '転写機能 0=不使用 
            If Module1.PARA_VER_R10202Later(SystemData.USE_PARA_VER) Then
                SystemData.CSA = CInt(StrR.ReadLine())       '転写機能 0=不使用 
            End If

            '↓2010/04/23 現場パスワード解析
            SystemData.IsLowLevelPassword = False
            '↑2010/04/23

            'PLC-HMANも独自拡張
            Select Case SystemData.HMAN
                Case "0" : SystemData.HMAN = "----"       '"----" ←——  "0"
                Case "1" : SystemData.HMAN = "/NHM---"    '"/NHM---" ←——  "1" マシントラブル
            End Select

            ' ｼｽﾃﾑ再設定できない件名が多すぎる 今は・・・場指定の管理は正規化から外して
            ' ｼｽﾃﾑから顧客情報へ情報を移動
            Dim boolTypeHMAN As Boolean = False

            ' Models NHM7 and NHM12, or a Usage of 2, switch on the shortening of HMAN applied
            ' below.
            Select Case SystemData.Model
                Case IYSS_Host.YS_Model.NHM7, IYSS_Host.YS_Model.NHM12
                    boolTypeHMAN = True        ' マシントラブル
                Case Else
            End Select

            If 2 = SystemData.Usage Then boolTypeHMAN = True ' 印圧

            ' For example a stored "1" becomes "/NHM---" above and then "----" here, because
            ' "/NHM" is replaced by a single "-".
            If boolTypeHMAN Then SystemData.HMAN = SystemData.HMAN.Replace("/NHM", "-")


            Return True

        Catch ex As Exception

            Throw

        Finally
            If Not IsNothing(StrR) Then
                StrR.Close()
            End If

            StrR = Nothing
        End Try
    End Function
#End Region

#Region "PARAMETER"
    ''' <summary>
    ''' Writes FileInfo rows, then IO pairs, then PPara and KPara values, one per line; how many
    ''' lines are written comes from each array's upper bound, so the reader must be given arrays of
    ''' the same sizes.
    ''' </summary>
    Public Function DataSheetWrite(ByVal Path As String, ByVal DataSheetData As IELLEZA.DataSheetData) As Boolean
        Dim strW As System.IO.StreamWriter = Nothing
        Try
            strW = New System.IO.StreamWriter(Create(Path))
            Dim intLoopCnt As Integer
            Dim arrLine() As String
            For intLoopCnt = 0 To UBound(DataSheetData.FileInfo)
                ' Rows 0 and 4 store only column 0, row 5 stores a line count before its text, and
                ' every other row stores both columns.
                Select Case intLoopCnt
                    Case 0 'ChipName
                        strW.WriteLine(DataSheetData.FileInfo(intLoopCnt, 0))
                    Case 4 'Comment
                        strW.WriteLine(DataSheetData.FileInfo(intLoopCnt, 0))
                    Case 5 'InterruptName
                        ' InterruptName can span several lines, and the count tells the reader how
                        ' many to rejoin; for example "A" & vbCrLf & "B" writes 2 followed by the
                        ' lines A and B.
                        arrLine = Split(DataSheetData.FileInfo(intLoopCnt, 0), vbCrLf)
                        strW.WriteLine(UBound(arrLine) + 1)
                        strW.WriteLine(DataSheetData.FileInfo(intLoopCnt, 0))
                    Case Else
                        strW.WriteLine(DataSheetData.FileInfo(intLoopCnt, 0))
                        strW.WriteLine(DataSheetData.FileInfo(intLoopCnt, 1))
                End Select
            Next
            Dim i As Integer
            For i = 0 To UBound(DataSheetData.IO)
                strW.WriteLine(DataSheetData.IO(i, 0))
                strW.WriteLine(DataSheetData.IO(i, 1))
            Next

            For i = 0 To UBound(DataSheetData.PPara)
                strW.WriteLine(DataSheetData.PPara(i))
            Next
            For i = 0 To UBound(DataSheetData.KPara)
                strW.WriteLine(DataSheetData.KPara(i))
            Next

            Return True

        Catch ex As Exception

            Throw

        Finally
            If Not IsNothing(strW) Then
                strW.Close()
            End If

            strW = Nothing
        End Try
    End Function
    ''' <summary>
    ''' DataSheetData must arrive with FileInfo, IO, PPara and KPara already dimensioned; their
    ''' upper bounds decide how many lines are read, so they must match the sizes used when the file
    ''' was written.
    ''' </summary>
    Public Function DataSheetRead(ByVal Path As String, ByRef DataSheetData As IELLEZA.DataSheetData) As Boolean

        Dim StrR As System.IO.StreamReader = Nothing
        Try
            StrR = New System.IO.StreamReader(Open(Path, System.IO.FileMode.Open))
            Dim LineData As String = ""
            Dim i As Integer
            Dim intLineCount As Integer
            Dim ii As Integer

            For i = 0 To UBound(DataSheetData.FileInfo)
                Select Case i
                    Case 0, 4       'ChipName, Comment
                        DataSheetData.FileInfo(i, 0) = StrR.ReadLine
                    Case 5
                        DataSheetData.FileInfo(i, 0) = "" 'InterruptName
                        ' Reads the count written by DataSheetWrite and rejoins that many lines
                        ' with vbCrLf, with no separator before the first; a count of 0 leaves an
                        ' empty string.
                        intLineCount = StrR.ReadLine 'InterruptName
                        For ii = 0 To intLineCount - 1
                            If ii > 0 Then
                                DataSheetData.FileInfo(i, 0) = DataSheetData.FileInfo(i, 0) & vbCrLf
                            End If
                            DataSheetData.FileInfo(i, 0) = DataSheetData.FileInfo(i, 0) & StrR.ReadLine
                        Next
                    Case Else
                        DataSheetData.FileInfo(i, 0) = StrR.ReadLine
                        DataSheetData.FileInfo(i, 1) = StrR.ReadLine
                End Select
            Next
            For i = 0 To UBound(DataSheetData.IO)
                DataSheetData.IO(i, 0) = StrR.ReadLine
                DataSheetData.IO(i, 1) = StrR.ReadLine
            Next
            For i = 0 To UBound(DataSheetData.PPara)
                DataSheetData.PPara(i) = StrR.ReadLine
            Next
            For i = 0 To UBound(DataSheetData.KPara)
                DataSheetData.KPara(i) = StrR.ReadLine
            Next

            Return True

        Catch ex As Exception

            Throw

        Finally
            If Not IsNothing(StrR) Then
                StrR.Close()
            End If

            StrR = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Flattens every Parameter's ParaDisp and ParaInfo entries into one "key,value" line each, in
    ''' array order; a Nothing ParaDisp or ParaInfo contributes no lines, and the grouping into
    ''' blocks and displays is not kept in the file.
    ''' </summary>
    Public Function ParameterWrite(ByVal Path As String, ByVal ParameterData() As IELLEZA.Parameter) As Boolean
        Dim strW As System.IO.StreamWriter = Nothing
        Try
            strW = New IO.StreamWriter(Create(Path))
            Dim intBNo As Integer
            Dim intPNo As Integer
            Dim intDataCount As Integer
            Dim strData As String
            For intBNo = 0 To UBound(ParameterData)
                If Not IsNothing(ParameterData(intBNo).ParaDisp) Then
                    For intPNo = 0 To UBound(ParameterData(intBNo).ParaDisp)
                        If Not IsNothing(ParameterData(intBNo).ParaDisp(intPNo).ParaInfo) Then
                            For intDataCount = 0 To UBound(ParameterData(intBNo).ParaDisp(intPNo).ParaInfo)
                                strData = ParameterData(intBNo).ParaDisp(intPNo).ParaInfo(intDataCount).ParaKeyName & DIV & ParameterData(intBNo).ParaDisp(intPNo).ParaInfo(intDataCount).ParaData
                                strW.WriteLine(strData)
                            Next

                        End If

                    Next

                End If
            Next

            Return True

        Catch ex As Exception

            Throw

        Finally
            If Not IsNothing(strW) Then
                strW.Close()
            End If

            strW = Nothing
        End Try
    End Function
    Public Function ParameterRead(ByVal Path As String, ByRef ParameterData(,) As String) As Boolean

        Dim StrR As System.IO.StreamReader = Nothing
        Try
            StrR = New System.IO.StreamReader(Open(Path, System.IO.FileMode.Open))
            Dim intDataCount As Integer
            intDataCount = 0

            Do
                ' Builds a 2-by-N array with keys in row 0 and values in row 1; ReDim Preserve is
                ' allowed here because only the last dimension grows.
                ReDim Preserve ParameterData(1, intDataCount)

                Dim strAllData As String
                Dim strData(1) As String
                Dim intComma As Integer

                strAllData = StrR.ReadLine

                ' Splits at the first comma only, so "Speed,1,2" yields the key "Speed" and the
                ' value "1,2".
                intComma = strAllData.IndexOf(DIV)

                strData(0) = strAllData.Substring(0, intComma)
                strData(1) = strAllData.Substring(intComma + 1)

                ' A line with an empty key, such as ",5", ends reading even if more lines follow.
                If strData(0) = "" Then Exit Do

                ParameterData(0, intDataCount) = strData(0)
                ParameterData(1, intDataCount) = strData(1)

                intDataCount = intDataCount + 1

            Loop Until StrR.Peek < 0

            Return True

        Catch ex As Exception

            Throw

        Finally
            If Not IsNothing(StrR) Then
                StrR.Close()
            End If

            StrR = Nothing
        End Try
    End Function
#End Region

#Region "EVENT/MONITOR"
    ''' <summary>
    ''' Writes the language as Int32, then for each event a UTF-16 byte count and bytes for FlagKey,
    ''' the Trigger, the back and border colours, and a byte count and bytes for TextRTF; EventRead
    ''' always reads five records, so a file reads back fully only when Events has upper bound 4.
    ''' </summary>
    Public Function EventWrite(ByVal FilePath As String, ByVal EventData As ISOLRELIX.EventData) As Boolean

        Dim bw As IO.BinaryWriter = Nothing

        Try
            bw = New IO.BinaryWriter(Create(FilePath))

            bw.Write(CType(EventData.Language, Integer))

            Dim ary As Byte()

            ' Text.Encoding.Unicode is UTF-16 little endian at two bytes per character here, so
            ' "AB" is stored as the count 4 followed by four bytes.
            Dim encode As Text.Encoding = Text.Encoding.Unicode
            Dim ret As Integer
            For i As Integer = 0 To UBound(EventData.Events)

                ' An empty or Nothing FlagKey is written as count 0 with no bytes, which EventRead
                ' turns back into an empty string.
                ret = 0
                If Not String.IsNullOrEmpty(EventData.Events(i).FlagKey) Then
                    ret = encode.GetByteCount(EventData.Events(i).FlagKey)
                End If

                bw.Write(ret)
                If ret > 0 Then
                    ary = encode.GetBytes(EventData.Events(i).FlagKey)
                    bw.Write(ary)
                End If

                ' EventRead reads Trigger and both colours back with ReadInt32, in this same
                ' order.
                bw.Write(EventData.Events(i).Trigger)

                bw.Write(EventData.Events(i).BackColorARGB)
                bw.Write(EventData.Events(i).BorderColorARGB)

                ret = encode.GetByteCount(EventData.Events(i).TextRTF)
                ary = encode.GetBytes(EventData.Events(i).TextRTF)
                bw.Write(ret)
                bw.Write(ary)
            Next

            Return True

        Catch ex As Exception
            Throw
        Finally
            If Not IsNothing(bw) Then
                bw.Close()
            End If

            bw = Nothing
        End Try

    End Function
    ''' <summary>
    ''' Returns False without touching EventData when the file is empty; otherwise fills Language
    ''' and five events, and on any error reassigns EventData to the value it held on entry before
    ''' rethrowing.
    ''' </summary>
    Public Function EventRead(ByVal FilePath As String, ByRef EventData As ISOLRELIX.EventData) As Boolean

        Dim tmpEvent As ISOLRELIX.EventData = EventData
        Dim br As System.IO.BinaryReader = Nothing

        Try
            br = New System.IO.BinaryReader(System.IO.File.Open(FilePath, System.IO.FileMode.Open))

            If br.BaseStream.Position = br.BaseStream.Length Then
                Return False
            End If

            ' Codes 0, 1 and 2 select English, Japanese and Chinese; any other code leaves
            ' Language as it was.
            Select Case br.ReadInt32
                Case 0
                    EventData.Language = ISOLRELIX.EventLanguage.English
                Case 1
                    EventData.Language = ISOLRELIX.EventLanguage.Japanese
                Case 2
                    EventData.Language = ISOLRELIX.EventLanguage.Chinese
            End Select

            ' The file holds no event count, so five records are always allocated and read.
            ReDim EventData.Events(4)

            Dim length As Integer = 0

            Dim strEncord As Text.Encoding = Text.Encoding.Unicode

            For i As Integer = 0 To EventData.Events.Length - 1

                length = br.ReadInt32

                ' ReadBlock clamps the length to the bytes left, so a truncated file yields a
                ' shorter string at this step rather than an exception.
                If length > 0 Then
                    Dim ary As Byte() = ReadBlock(br, length)
                    EventData.Events(i).FlagKey = strEncord.GetString(ary)
                Else
                    EventData.Events(i).FlagKey = ""
                End If

                EventData.Events(i).Trigger = br.ReadInt32()

                EventData.Events(i).BackColorARGB = br.ReadInt32()
                EventData.Events(i).BorderColorARGB = br.ReadInt32()

                length = br.ReadInt32
                Dim ary2 As Byte() = ReadBlock(br, length)
                EventData.Events(i).TextRTF = strEncord.GetString(ary2)

            Next

            Return True

        Catch ex As Exception

            EventData = tmpEvent

            Throw
        Finally
            If Not IsNothing(br) Then
                br.Close()
            End If

            br = Nothing
        End Try
    End Function
#End Region

#Region "TEXT_PROGRAM"
    ''' <summary>
    ''' テキストプログラムファイルへの書込み関数
    ''' </summary>
    ''' <param name="Path">出力ファイルPATH</param>
    ''' <param name="TextProgramData">出力プログラム格納変数(string[])</param>
    ''' <returns>結果(Boolean)</returns>
    Public Function TextProgramWrite(ByVal Path As String, ByVal ControlerMode As YSSAddin.IYSS_Host.ControlFunction, ByVal TextProgramData() As String) As Boolean
        Dim strW As System.IO.StreamWriter = Nothing
        Dim i As Integer

        Try
            strW = New IO.StreamWriter(Create(Path))
            ' The first line is the control mode as an integer, and each page after the first is
            ' preceded by a form-feed line, so pages "A" and "B" produce the lines mode, A, form
            ' feed, B.
            strW.WriteLine(CInt(ControlerMode))
            For i = 0 To UBound(TextProgramData)
                If i > 0 Then
                    strW.WriteLine(ChrW(PAGE_DELIMITER))
                End If
                strW.WriteLine(TextProgramData(i))
            Next

            Return True

        Catch ex As Exception

            Throw

        Finally
            If Not IsNothing(strW) Then
                strW.Close()
            End If

            strW = Nothing
        End Try

    End Function
    ''' <summary>
    ''' TEXTプログラムのiniファイル、プログラムファイル生成、読込
    ''' </summary>
    ''' <param name="Path">テキストファイルパス</param>
    ''' <param name="ControlerMode">制御モード</param>
    ''' <param name="TextProgramData">プログラムデータ</param>
    ''' <returns>結果（Boolean)</returns>
    Public Function TextProgramRead(ByVal Path As String, ByRef ControlerMode As YSSAddin.IYSS_Host.ControlFunction, ByRef TextProgramData() As String) As Boolean
        Dim StrR As System.IO.StreamReader = Nothing
        Dim strLine As String = ""
        Dim i As Integer, intLineCount As Integer

        Try
            StrR = New System.IO.StreamReader(Open(Path, System.IO.FileMode.Open))
            ' The first line is the control mode; every later line is either a page break or part
            ' of the current page.
            ControlerMode = CType(StrR.ReadLine, YSSAddin.IYSS_Host.ControlFunction)
            intLineCount = 0
            ReDim TextProgramData(intLineCount)
            strLine = ""
            i = 0
            Do
                strLine = StrR.ReadLine
                ' A line equal to the single form-feed character starts a new page and resets i,
                ' so that page's first line gets no leading vbCrLf.
                If strLine.Equals(ChrW(PAGE_DELIMITER)) Then
                    intLineCount = intLineCount + 1
                    i = 0
                    ReDim Preserve TextProgramData(intLineCount)
                Else
                    ' Lines within a page are rejoined with vbCrLf, so a page written as "x" &
                    ' vbCrLf & "y" reads back the same, while a page holding a line that is
                    ' exactly a form feed would come back split in two.
                    If i > 0 Then
                        TextProgramData(intLineCount) = TextProgramData(intLineCount) & vbCrLf
                    End If
                    TextProgramData(intLineCount) = TextProgramData(intLineCount) & strLine
                    i = i + 1
                End If

            Loop Until StrR.Peek < 0

            Return True

        Catch ex As Exception

            Throw

        Finally
            If Not IsNothing(StrR) Then
                StrR.Close()
            End If

            StrR = Nothing
        End Try
    End Function
#End Region

#Region "MODULE"

    ''' <summary>
    ''' Write the module information
    ''' </summary>
    ''' <param name="FilePath">The path of the file.</param>
    ''' <param name="ControlFunc">The control function.</param>
    ''' <param name="SheetInf">The sheet inf.</param>
    ''' <param name="PartsInf">The parts inf.</param>
    ''' <param name="PartsKind">The parts kind.</param>
    ''' <param name="PartsComment">The parts comment.</param>
    ''' <returns><c>true</c> if the module information writes; otherwise, <c>false</c>.</returns>
    ''' <exception cref="Exception"></exception>
    Public Function ModuleWrite( _
            ByVal FilePath As String, _
            ByVal ControlFunc As YSSAddin.IYSS_Host.ControlFunction, _
            ByVal SheetInf() As YSSAddin.ITELDATOR.SheetInfo, _
            ByVal PartsInf() As YSSAddin.ITELDATOR.PartsInfo, _
            Optional ByVal PartsKind As YSSAddin.IYSS_Host.PartsKind = 0, _
            Optional ByVal PartsComment As String = Nothing _
                                    ) As Boolean
        Dim bw As System.IO.BinaryWriter = Nothing

        Try
            bw = New System.IO.BinaryWriter(Create(FilePath))

            ' The optional header of PartsKind as Int32, 20 zero bytes, and the comment's UTF-16
            ' byte count and bytes is written only when PartsComment is not Nothing; ModuleRead
            ' consumes it only when its own PartsComment is not Nothing, so both calls must agree
            ' or every later field is read from the wrong offset.
            If Not IsNothing(PartsComment) Then
                Dim encode As Text.Encoding = Text.Encoding.Unicode
                Dim ret As Integer = 0
                Dim liKind As YSSAddin.IYSS_Host.PartsKind = PartsKind

                bw.Write(CInt(liKind))

                ' Twenty reserved bytes; ModuleRead skips them without looking at their content.
                Dim rvd As Byte() = New Byte(19) {}

                bw.Write(rvd)

                ' An empty comment writes count 0 and no bytes, which reads back as an empty
                ' string.
                If Not String.IsNullOrEmpty(PartsComment) Then
                    ret = encode.GetByteCount(PartsComment)
                End If
                bw.Write(ret)
                If ret > 0 Then
                    Dim aryComment As Byte() = encode.GetBytes(PartsComment)
                    bw.Write(aryComment)
                End If
            End If
            ' ModuleRead takes these same four bytes back with ReadUInt32 and converts them to
            ' ControlFunction.
            bw.Write(CType(ControlFunc, Integer))

            bw.Write(SheetInf.Length)

            For i As Integer = 0 To SheetInf.Length - 1
                bw.Write(CType(SheetInf(i).SheetType, Integer))
                bw.Write(SheetInf(i).SheetNo)

                ' Each title goes through Write(String), which prefixes a 7-bit encoded byte
                ' length to the UTF-8 text, and the reader's ReadString decodes the same form.
                bw.Write(SheetInf(i).Title.Length)
                For j As Integer = 0 To SheetInf(i).Title.Length - 1
                    bw.Write(SheetInf(i).Title(j))
                Next

                ' SubName is stored only for SUB and SSUB sheets. ModuleRead tests the
                ' same two types, so both lists must change together.
                Select Case SheetInf(i).SheetType
                    Case YSSAddin.ITELDATOR.TypeSheet.TypeSUB, YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
                        If IsNothing(SheetInf(i).SubName) Then
                            ' An empty string still writes one length byte, keeping the stream
                            ' aligned for the reader, which always reads SubName for these two
                            ' sheet types.
                            bw.Write("")
                        Else
                            bw.Write(SheetInf(i).SubName)
                        End If
                    Case Else

                End Select

            Next

            Dim Length As Integer = 0

            ' When PartsInf is Nothing no parts count is written and the file ends after the
            ' sheets, so ModuleRead returns with PartsInf left Nothing.
            If Not IsNothing(PartsInf) Then
                Length = PartsInf.Length
                bw.Write(Length)

            End If

            For i As Integer = 0 To Length - 1
                bw.Write(CType(PartsInf(i).SheetType, Integer))
                bw.Write(PartsInf(i).SheetNO)
                bw.Write(PartsInf(i).PageIndex)
                bw.Write(PartsInf(i).PartsID)
                bw.Write(CType(PartsInf(i).PartsType, Integer))
                ' #### 2017.03.21 ####
                ' - Catch the error of reading empty/incorrect module file.
                If PartsInf(i).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeComment Then
                    ' BinaryWriter.Write(String) throws on Nothing, so a missing value is written
                    ' as an empty string instead.
                    bw.Write(Nothitng_TO_Empty(PartsInf(i).Data))
                Else
                    bw.Write(Nothitng_TO_Empty(PartsInf(i).KeyName))
                End If

                bw.Write(PartsInf(i).Location.X)
                bw.Write(PartsInf(i).Location.Y)

                bw.Write(PartsInf(i).Order)
                bw.Write(PartsInf(i).BackColorARGB)

                ' A Nothing PartsIDIn or PartsIDPara is written as count 0, which reads back as an
                ' empty array rather than Nothing.
                Dim lIn As Integer = 0
                If Not IsNothing(PartsInf(i).PartsIDIn) Then
                    lIn = PartsInf(i).PartsIDIn.Length
                End If
                bw.Write(lIn)
                For j As Integer = 0 To lIn - 1
                    bw.Write(PartsInf(i).PartsIDIn(j))
                Next

                Dim lPara As Integer = 0
                If Not IsNothing(PartsInf(i).PartsIDPara) Then
                    lPara = PartsInf(i).PartsIDPara.Length
                End If
                bw.Write(lPara)
                For j As Integer = 0 To lPara - 1
                    bw.Write(PartsInf(i).PartsIDPara(j))
                Next

            Next

            Return True

        Catch ex As Exception

            Throw

        Finally
            If Not IsNothing(bw) Then
                bw.Close()
            End If

            bw = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Clears SheetInf and PartsInf first, then reads the layout ModuleWrite produced; the stored
    ''' PartsKind is read but never compared with the PartsKind argument.
    ''' </summary>
    Public Function ModuleRead( _
            ByVal FilePath As String, _
            ByRef ControlFunc As YSSAddin.IYSS_Host.ControlFunction, _
            ByRef SheetInf() As YSSAddin.ITELDATOR.SheetInfo, _
            ByRef PartsInf() As YSSAddin.ITELDATOR.PartsInfo, _
            Optional ByVal PartsKind As YSSAddin.IYSS_Host.PartsKind = 0, _
            Optional ByRef PartsComment As String = Nothing _
                                        ) As Boolean
        Dim br As System.IO.BinaryReader = Nothing

        Try
            SheetInf = Nothing
            PartsInf = Nothing

            ' Opened read-only with FileShare.ReadWrite, so a file that another handle holds open
            ' for writing can still be read.
            br = New System.IO.BinaryReader(System.IO.File.Open(FilePath, System.IO.FileMode.Open, System.IO.FileAccess.Read, System.IO.FileShare.ReadWrite))

            If Not IsNothing(PartsComment) Then

                Dim encode As Text.Encoding = Text.Encoding.Unicode

                Dim ret As Integer = 0

                ' The stored PartsKind and the 20 reserved bytes are read and discarded.
                br.ReadInt32()

                br.ReadBytes(20)

                ret = br.ReadInt32
                If ret > 0 Then
                    Dim aryComment As Byte() = ReadBlock(br, ret)
                    PartsComment = encode.GetString(aryComment)
                Else
                    PartsComment = ""
                End If

            End If
            ControlFunc = br.ReadUInt32

            ' Each sheet takes at least 12 bytes for its type, number and title count, so
            ' ReadCount rejects, for example, 3 sheets with only 30 bytes left, since 3 × 12 = 36.
            Dim SheetNo As Integer = ReadCount(br, 12)
            Dim TitleLength As Integer = 0

            ' A count of 0 gives ReDim SheetInf(-1), an empty array rather than Nothing.
            ReDim SheetInf(SheetNo - 1)
            For i As Integer = 0 To SheetNo - 1
                SheetInf(i).SheetType = CType(br.ReadInt32, YSSAddin.ITELDATOR.TypeSheet)
                SheetInf(i).SheetNo = br.ReadInt32
                ' Each title is at least its one-byte length prefix, hence a minimum item size of
                ' 1.
                TitleLength = ReadCount(br, 1)
                ReDim SheetInf(i).Title(TitleLength - 1)
                For j As Integer = 0 To TitleLength - 1
                    SheetInf(i).Title(j) = br.ReadString
                Next

                Select Case SheetInf(i).SheetType
                    Case YSSAddin.ITELDATOR.TypeSheet.TypeSUB, YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
                        SheetInf(i).SubName = br.ReadString
                    Case Else
                        SheetInf(i).SubName = ""
                End Select

            Next

            ' A file written with PartsInf Nothing ends here, and returning True leaves PartsInf
            ' as the Nothing set at the start.
            If br.BaseStream.Position = br.BaseStream.Length Then
                Return True
            End If


            ' 45 bytes is the smallest part record: five Int32 fields (20), a string of at least
            ' one length byte (1), location, order and colour (16), and the two array counts (8).
            Dim PartsNo As Integer = ReadCount(br, 45)

            Dim InLength As Integer
            Dim ParaLength As Integer
            ReDim PartsInf(PartsNo - 1)

            For i As Integer = 0 To PartsNo - 1
                PartsInf(i).SheetType = CType(br.ReadInt32, YSSAddin.ITELDATOR.TypeSheet)
                PartsInf(i).SheetNO = br.ReadInt32

                PartsInf(i).PageIndex = br.ReadInt32

                PartsInf(i).PartsID = br.ReadInt32
                PartsInf(i).PartsType = CType(br.ReadInt32, YSSAddin.ITELDATOR.TypePartsInfo)

                ' #### 2017.03.21 ####
                ' - Catch the error of reading empty/incorrect module file.
                If PartsInf(i).PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeComment Then
                    PartsInf(i).Data = br.ReadString
                    PartsInf(i).KeyName = ""
                Else
                    PartsInf(i).Data = ""
                    PartsInf(i).KeyName = br.ReadString
                End If

                PartsInf(i).Location.X = br.ReadInt32
                PartsInf(i).Location.Y = br.ReadInt32

                PartsInf(i).Order = br.ReadInt32

                PartsInf(i).BackColorARGB = br.ReadInt32

                ' Each PartsIDIn and PartsIDPara entry is one Int32, so the minimum item size is
                ' 4.
                InLength = ReadCount(br, 4)
                ReDim PartsInf(i).PartsIDIn(InLength - 1)
                For j As Integer = 0 To InLength - 1
                    PartsInf(i).PartsIDIn(j) = br.ReadInt32
                Next
                ParaLength = ReadCount(br, 4)
                ReDim PartsInf(i).PartsIDPara(ParaLength - 1)
                For j As Integer = 0 To ParaLength - 1
                    PartsInf(i).PartsIDPara(j) = br.ReadInt32
                Next
            Next

            Return True

        Catch Eoe As System.IO.EndOfStreamException
            ' EndOfStreamException, which ReadCount also raises for an impossible count, is passed
            ' on unchanged, as are IOException and every other exception.
            Throw
        Catch ioe As System.IO.IOException
            Throw
        Catch ex As Exception

            Throw

        Finally
            If Not IsNothing(br) Then
                br.Close()
            End If

            br = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads an Int32 count and checks it against the bytes left before any array is sized from it;
    ''' a negative count, or one whose count × minItemSize exceeds the remainder, throws
    ''' EndOfStreamException, and CLng keeps a product such as 600000000 × 45 from overflowing
    ''' Integer.
    ''' </summary>
    Private Function ReadCount(ByVal br As System.IO.BinaryReader, ByVal minItemSize As Integer) As Integer
        Dim count As Integer = br.ReadInt32
        Dim remaining As Long = br.BaseStream.Length - br.BaseStream.Position
        If count < 0 OrElse CLng(count) * minItemSize > remaining Then
            Throw New System.IO.EndOfStreamException()
        End If
        Return count
    End Function

    ''' <summary>
    ''' Returns at most the bytes left in the stream; a requested length of 100 with 40 bytes left
    ''' reads 40, so a truncated text field comes back shortened instead of raising an error.
    ''' </summary>
    Private Function ReadBlock(ByVal br As System.IO.BinaryReader, ByVal length As Integer) As Byte()
        Dim remaining As Long = br.BaseStream.Length - br.BaseStream.Position
        If length > remaining Then
            length = CInt(Math.Max(remaining, 0))
        End If
        Return br.ReadBytes(length)
    End Function

    ''' <summary>
    ''' In Visual Basic, comparing a String with = Nothing also matches "", so both Nothing and an
    ''' empty string return String.Empty.
    ''' </summary>
    Private Function Nothitng_TO_Empty(ByVal strNothing As String) As String
        If strNothing = Nothing Then
            Return String.Empty
        Else
            Return strNothing
        End If

    End Function

#End Region

    ''' <summary>
    ''' Plain value fields for one event's display; unlike the records EventWrite handles, the flag
    ''' here is an Integer rather than a string key.
    ''' </summary>
    Public Structure EventDisp
        Public Flag As Integer
        Public Trigger As Integer
        Public BackColorARGB As Integer
        Public BorderColorARGB As Integer
        Public TextRTF As String
    End Structure

End Class
