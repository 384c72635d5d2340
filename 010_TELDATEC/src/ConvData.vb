' Reads controller data dumps and turns them into ParameterChangeList entries and program text for
' the host application through the YSSAddin.ITELDATEC interface. The dumps are YS80 ROM images,
' YS100 upload blocks and four-file YSS20 sets. Readers such as ReadYSSConvDataFile, ChkRomType
' and the GetYSS20_* functions load raw bytes or lines. ConvYSS80Data, ConvYSS20Data and
' ConvYSS100Data then call convYSProgram and convYSParameter, which decode table-driven byte
' ranges through a Class1 converter and ask _host for parameter numbers, names and selection
' texts. Each entry collects its change kinds in chgResult through addConvertList_Result, and
' showFlg/setFlg decide whether it is shown and written. Host must be set before converting, and
' CheckExistVDIR reads paraVDIR1Init, which an earlier conversion on the same instance leaves
' behind.
Imports YSSAddin
Public Class ConvData
    Implements YSSAddin.ITELDATEC
    ''' <summary>
    ''' Host interface supplied by the host application. Every parameter-number, name and selection
    ''' lookup below goes through it, so conversions stop with an error while it is still Nothing.
    ''' </summary>
    Private _host As YSSAddin.IYSS_Host

    ''' <summary>
    ''' バラソフト側からセットされるプロパティ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Host() As YSSAddin.IYSS_Host Implements YSSAddin.ITELDATEC.Host
        Get
            Return _host
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host)
            _host = value
        End Set
    End Property

    ''' <summary>
    ''' このアドインの説明文
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Description As String Implements YSSAddin.ITELDATEC.Description
        Get
            Dim Asm_t As Reflection.AssemblyTitleAttribute
            ' The title comes from the AssemblyTitle attribute of this add-in's own assembly, not
            ' from the host's assembly.
            Asm_t = System.Attribute.GetCustomAttribute(Reflection.Assembly.GetExecutingAssembly(), GetType(System.Reflection.AssemblyTitleAttribute))
            Return Asm_t.Title
        End Get
    End Property

    ''' <summary>
    ''' アドインの名称
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Name As String Implements YSSAddin.ITELDATEC.Name
        Get
            Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' ManifestModule.Name is the module's file name including its extension, so renaming
            ' the DLL changes the reported add-in name.
            Return Asm.ManifestModule.Name
        End Get
    End Property

    ''' <summary>
    ''' このアドインのバージョン
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Version As String Implements YSSAddin.ITELDATEC.Version
        Get
            Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
            ' Four-part version string taken from this assembly's name.
            Return Asm.GetName().Version.ToString
        End Get
    End Property

    Private _myOwner As Class1
    ''' <summary>
    ''' The communication window currently open. ShowYS100CommunicationForm creates it on each call,
    ''' and YS100CommunicationForm_FormClosed releases it again.
    ''' </summary>
    Private _YS100CommForm As YS100CommunicationForm
    ''' <summary>
    ''' Copy of the window's own WriteFlg, taken while the window is closing. It decides whether
    ''' getYS100Data is raised once the window has closed, and each closing overwrites it.
    ''' </summary>
    Private WriteFlg As Boolean = False
    ''' <summary>
    ''' Init value of the VDIR1 table entry. ConvVDIR stores it when it retargets VDIR1 to VDIR2,
    ''' and CheckExistVDIR reads it later, so both must run on the same ConvData instance.
    ''' </summary>
    Public Property paraVDIR1Init As Integer
    Public Property MyOwner() As Class1
        Get
            Return _myOwner
        End Get
        Set(ByVal value As Class1)
            _myOwner = value
        End Set
    End Property
    ''' <summary>
    ''' Raised to the host after the communication window has closed with its write flag set, so the
    ''' host can refresh its data.
    ''' </summary>
    Public Event getYS100Data() Implements YSSAddin.ITELDATEC.getYS100Data 'BARAソフトへのイベント通知
    Public Delegate Sub YS100CommEnd()
    Public Delegate Sub YSCommForm_Close() 'YS100通信ウィンドウをCloseしたときのイベント

    ''' <summary>
    ''' このアドインを実行します。
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Run() Implements YSSAddin.ITELDATEC.Run
    End Sub

    Public Sub ShowYS100CommunicationForm() Implements YSSAddin.ITELDATEC.ShowYS100CommunicationForm
        Try
            ' A fresh window is built for every call, and this instance is handed to it as its
            ' owner.
            _YS100CommForm = New YS100CommunicationForm()
            _YS100CommForm.MyOwner = Me

            ' FormClosing runs before FormClosed. WriteFlg is therefore captured from the
            ' still-live window before the closed handler uses it and disposes the window.
            AddHandler _YS100CommForm.FormClosed, AddressOf YS100CommunicationForm_FormClosed
            AddHandler _YS100CommForm.FormClosing, AddressOf YS100CommunicationForm_FormClosing

            ' ShowDialog blocks until the window is closed, so both handlers have already run when
            ' this call returns.
            _YS100CommForm.ShowDialog()

        Catch ex As Exception
            ' The message is shown here, and the same exception is still rethrown to the host.
            MsgBox(ex.Message)
            Throw
        End Try
    End Sub
    Public Sub YS100CommunicationForm_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
        ' Only a window that set its write flag triggers the host's data update.
        If WriteFlg Then
            RaiseEvent getYS100Data() 'BARAソフトのデータ更新処理
        End If
        ' Disposed after the host's handler: Mono shows no further modal dialog once the closing one is disposed.
        _YS100CommForm.Dispose()
        _YS100CommForm = Nothing
    End Sub
    Public Sub YS100CommunicationForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs)
        ' Reads the flag while the window still exists; after FormClosed the window is disposed
        ' and the reference is cleared.
        WriteFlg = _YS100CommForm.WriteFlg
    End Sub

#Region "YS80/YS100 データ読み込み処理"

    ''' <summary>
    ''' YS80/YS100ファイルから書き込まれている数値を読み込みます。
    ''' </summary>
    ''' <param name="FilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadYSSConvDataFile(ByVal FilePath As String) As Byte() Implements YSSAddin.ITELDATEC.ReadYSSConvDataFile
        'バイナリーデータのリーダー
        Dim rBinaryReader As System.IO.BinaryReader = Nothing
        Dim ioRes As Integer
        ' Buffer of 65536 zero bytes, returned as it is when the file is empty. A non-empty file
        ' replaces it with the array from ReadBytes.
        Dim objByte(65535) As Byte
        ioRes = 0
        Try
            ' File.Open with only a mode opens for read and write without sharing. A read-only or
            ' locked file therefore throws, and the exception reaches the caller unchanged.
            rBinaryReader = New System.IO.BinaryReader(System.IO.File.Open(FilePath, System.IO.FileMode.Open))

            ' A freshly opened stream starts at position 0, so equal position and length means a
            ' zero-length file.
            If rBinaryReader.BaseStream.Position = rBinaryReader.BaseStream.Length Then

                Return objByte

            End If


            'データの読み込み
            objByte = rBinaryReader.ReadBytes(65535)


            ' ReadBytes(65535) returns an array exactly as long as the bytes read. A 2048-byte
            ' file yields 2048 bytes, and bytes past 65535 are left unread. The ROM checks depend
            ' on that exact length.
            Return objByte

        Catch ex As Exception
            Throw
        Finally
            ' Closing the reader also closes the underlying file stream, on the return path and on
            ' the exception path.
            If Not IsNothing(rBinaryReader) Then
                rBinaryReader.Close()
            End If
            rBinaryReader = Nothing
        End Try
    End Function

    ''' <summary>
    ''' YSS20のコンバートファイルを読み込みます。
    ''' </summary>
    ''' <param name="FilePath">YSS20ファイルのパス</param>
    ''' <param name="HDData"></param>
    '''<param name="PCmt">制御パラメータコメント</param>
    ''' <param name="KCmt">アプリケーションコメント</param>
    ''' <param name="PRGData"></param>
    ''' <param name="PARAData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ReadYSS20ConvFile(ByVal FilePath As String, ByRef HDData() As String, ByRef PCmt() As String, ByRef KCmt() As String, ByRef PRGData() As String, ByRef PARAData() As Byte) As Boolean Implements YSSAddin.ITELDATEC.ReadYSS20ConvFile
        'HDファイル読み込み
        If GetYSS20_HD(FilePath, HDData) = False Then
            ' The four companion files are read in the order HD, PMT, PRG, OBJ, and the first
            ' failure returns False at once. Each reader has already shown its own message and
            ' logged the error, and the ByRef outputs of later steps keep whatever the caller
            ' passed.
            Return False
        End If
        'PMTファイル読み込み
        If GetYSS20_PMT(FilePath, PCmt, KCmt) = False Then
            Return False
        End If
        'PRGファイル読み込み
        If GetYSS20_PRG(FilePath, PRGData) = False Then
            Return False
        End If
        'OBJファイル読み込み
        If GetYSS20_OBJ(FilePath, PARAData) = False Then
            Return False
        End If

        ' True only when all four files were read; for OBJ this also means the file was not empty.
        Return True
    End Function

    ''' <summary>
    ''' ROMのタイプがどれに当てはまるかチェックする
    ''' </summary>
    ''' <param name="FilePath"></param>
    ''' <param name="DataPosition"></param>
    ''' <param name="RomType"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ChkRomType(ByVal FilePath As String, ByRef DataPosition As Integer, Optional ByRef RomType As Rom_Type = Rom_Type.SLPCA) As Boolean Implements YSSAddin.ITELDATEC.ChkRomType
        'バイナリーデータのリーダー
        Dim rBinaryReader As System.IO.BinaryReader = Nothing
        Dim ioRes As Integer
        Dim objByte(65535) As Byte
        ioRes = 0
        ' DataPosition starts at 0 and the checker replaces it; callers use it as the start offset
        ' of the ROM data inside the file bytes.
        DataPosition = 0

        'データファイルの読み込み
        objByte = ReadYSSConvDataFile(FilePath)
        ' The requested RomType picks the family to test, and the checker may change it to that
        ' family's E variant. For example, asking for SLPCA can come back as SLPCE.
        Select Case RomType
            Case Rom_Type.SLPCA
                ' 200 is the offset, counted from DataPosition, of the byte each checker compares
                ' after the two leading bytes.
                Return check_ROMType_SLPCA(objByte, DataPosition, RomType, 200)
            Case Rom_Type.SLMCA
                Return check_ROMType_SLMCA(objByte, DataPosition, RomType, 200)
            Case Rom_Type.SPLR
                Return check_ROMType_SPLR(objByte, DataPosition, RomType, 200)
            Case Rom_Type.SCMS
                Return check_ROMType_SCMS(objByte, DataPosition, RomType, 200)
            Case Else
                ' Other requested types are not examined: the result is True, with DataPosition 0
                ' and RomType unchanged.
                Return True
        End Select

    End Function
    ''' <summary>
    ''' Accepts only images of exactly 2048 or 8192 bytes; in the 8192-byte image the data starts
    ''' 2048 bytes in. An 8192-byte file is thus tested at bytes 2048, 2049 and 2248, and an empty
    ''' file (65536-byte buffer) returns False.
    ''' </summary>
    Private Function check_ROMType_SLPCA(ByVal FileData() As Byte, ByRef DataPosition As Integer, ByRef RomType As Rom_Type, ID As Integer) As Boolean

        If FileData.Length = 2048 Then
            DataPosition = 0
        ElseIf FileData.Length = 8192 Then
            DataPosition = 2048
        Else
            Return False
        End If

        ' Two leading 0x00 bytes with 0x04 at the ID offset gives SLPCA, and two 0x5A bytes with
        ' 0x07 gives SLPCE. Any other combination returns False, with DataPosition already set.
        If FileData(DataPosition) = &H0 And FileData(DataPosition + 1) = &H0 And FileData(DataPosition + ID) = &H4 Then
            RomType = Rom_Type.SLPCA
            Return True
        ElseIf FileData(DataPosition) = &H5A And FileData(DataPosition + 1) = &H5A And FileData(DataPosition + ID) = &H7 Then
            RomType = Rom_Type.SLPCE
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' There is no length test here, and the data always starts at 0. The pairs are 0x00 0x00 with
    ''' 0x04 for SLMCA and 0x5A 0x5A with 0x08 for SLMCE. A file of 1 to 200 bytes raises an index
    ''' exception that ChkRomType does not catch.
    ''' </summary>
    Private Function check_ROMType_SLMCA(ByVal FileData() As Byte, ByRef DataPosition As Integer, ByRef RomType As Rom_Type, ID As Integer) As Boolean
        DataPosition = 0
        If FileData(DataPosition) = &H0 And FileData(DataPosition + 1) = &H0 And FileData(DataPosition + ID) = &H4 Then
            RomType = Rom_Type.SLMCA
            Return True
        ElseIf FileData(DataPosition) = &H5A And FileData(DataPosition + 1) = &H5A And FileData(DataPosition + ID) = &H8 Then
            RomType = Rom_Type.SLMCE
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Has a single pattern, two leading 0x00 bytes with 0x02 at the ID offset; no E variant is
    ''' recognised.
    ''' </summary>
    Private Function check_ROMType_SPLR(ByVal FileData() As Byte, ByRef DataPosition As Integer, ByRef RomType As Rom_Type, ID As Integer) As Boolean
        DataPosition = 0
        If FileData(DataPosition) = &H0 And FileData(DataPosition + 1) = &H0 And FileData(DataPosition + ID) = &H2 Then
            RomType = Rom_Type.SPLR
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Also a single pattern, two leading 0x5A bytes with 0x06 at the ID offset. SLPCE, SLMCE and
    ''' SCMS share the 0x5A lead and differ only in that one byte.
    ''' </summary>
    Private Function check_ROMType_SCMS(ByVal FileData() As Byte, ByRef DataPosition As Integer, ByRef RomType As Rom_Type, ID As Integer) As Boolean
        DataPosition = 0
        If FileData(DataPosition) = &H5A And FileData(DataPosition + 1) = &H5A And FileData(DataPosition + ID) = &H6 Then
            RomType = Rom_Type.SCMS
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' YSS20 HDファイルを読み込みます。
    ''' </summary>
    ''' <param name="FilePath">読み込むファイルパス</param>
    ''' <param name="FileData">取得データ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetYSS20_HD(FilePath As String, ByRef FileData() As String) As Boolean Implements YSSAddin.ITELDATEC.GetYSS20_HD
        ' The HD file is the chosen path with its extension swapped to .HD. Its lines are decoded
        ' with Encoding.Default, the platform's default encoding.
        Dim ErrMessage As String = ""
        Try
            FileData = IO.File.ReadAllLines(System.IO.Path.ChangeExtension(FilePath, ".HD"), System.Text.Encoding.Default)
            Return True
        Catch
            ' Any failure, such as a missing file, shows the shared read-error message with @FILE@
            ' replaced by the part name. It then logs the Err object and returns False instead of
            ' throwing.
            ErrMessage = Replace(My.Resources.MSG_ERR_READ_YS20_FILE, "@FILE@", "HD")
            MsgBox(ErrMessage, MsgBoxStyle.Exclamation)
            writeErrLog(Err)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' YSS20 PMTファイルを読み込みます。
    ''' </summary>
    ''' <param name="FilePath">読み込むファイルパス</param>
    ''' <param name="PCmt">制御パラメータコメント</param>
    ''' <param name="KCmt">アプリケーションコメント配列</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetYSS20_PMT(FilePath As String, ByRef PCmt() As String, ByRef KCmt() As String) As Boolean
        Dim res As Boolean
        Dim ErrMessage As String = ""
        Dim CheckWord As String
        Dim i As Integer = 0
        Dim StartAria As Integer = 0
        Dim HeaderAria As Integer

        CheckWord = "#cmt"
        HeaderAria = 0
        Dim PCmtFileData(), CmtStr, ParamStr As String
        CmtStr = ""
        ParamStr = ""
        ' Both arrays are sized before the Try block. On a read failure the caller still gets 30
        ' and 100 slots, holding Nothing.
        ReDim PCmt(29)
        ReDim KCmt(99)
        Try
            PCmtFileData = IO.File.ReadAllLines(System.IO.Path.ChangeExtension(FilePath, ".pmt"), System.Text.Encoding.Default)


            ' 0x211 is 529, the zero-based line index of the first parameter comment. The comments
            ' are read at fixed line numbers, not found by searching for a marker.
            StartAria = &H211
            'コマンドコメントの開始点をチェック
            HeaderAria = 0
            For i = 0 To 29
                '処理中にコマンドコメントとカスタムコメントの開始の間を飛ぶ
                If i = 15 Then
                    HeaderAria = 6
                End If
                ParamStr = PCmtFileData(StartAria + HeaderAria + i)
                CmtStr = PCmtFileData(42 + StartAria + HeaderAria + i)
                ' Keeps the text after the first '='; a line without '=' gives IndexOf -1, so the
                ' whole line is kept. A file with fewer than 607 lines throws and ends in the
                ' Catch block.
                PCmt(i) = ParamStr.Substring(ParamStr.IndexOf("=") + 1)
                KCmt(i) = CmtStr.Substring(CmtStr.IndexOf("=") + 1)
            Next
            ' Only the first 30 application comments come from the file; slots 30..99 are set to
            ' empty text.
            For ic3 As Integer = 30 To 99
                KCmt(ic3) = ""
            Next
            res = True
        Catch
            ErrMessage = Replace(My.Resources.MSG_ERR_READ_YS20_FILE, "@FILE@", "PMT")
            MsgBox(ErrMessage, MsgBoxStyle.Exclamation)
            writeErrLog(Err)
            res = False
        End Try
        Return res
    End Function


    ''' <summary>
    ''' YSS20 PRGファイルを読み込みます。
    ''' </summary>
    ''' <param name="FilePath">読み込むファイルパス</param>
    ''' <param name="FileData">取得データ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetYSS20_PRG(FilePath As String, ByRef FileData() As String) As Boolean
        Dim ErrMessage As String = ""
        Try
            ' Same pattern as GetYSS20_HD, applied to the .prg companion. All lines come back as
            ' they are, and ConvYSS20Data normalises them later.
            FileData = IO.File.ReadAllLines(System.IO.Path.ChangeExtension(FilePath, ".prg"), System.Text.Encoding.Default)
            Return True
        Catch
            ErrMessage = Replace(My.Resources.MSG_ERR_READ_YS20_FILE, "@FILE@", "PRG")
            MsgBox(ErrMessage, MsgBoxStyle.Exclamation)
            writeErrLog(Err)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' YSS20 OBJファイルを読み込みます。
    ''' </summary>
    ''' <param name="FilePath">読み込むファイルパス</param>
    ''' <param name="ParameterData">取得データ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetYSS20_OBJ(FilePath As String, ByRef ParameterData() As Byte) As Boolean
        Dim ErrMessage As String = ""
        Dim rBinaryReader As System.IO.BinaryReader = Nothing
        ' Pre-sized to 65536 zero bytes; the caller keeps this buffer when the OBJ file turns out
        ' to be empty.
        ReDim ParameterData(65535)
        rBinaryReader = Nothing
        Try
            rBinaryReader = New System.IO.BinaryReader(System.IO.File.Open(System.IO.Path.ChangeExtension(FilePath, ".obj"), System.IO.FileMode.Open))

            If rBinaryReader.BaseStream.Position = rBinaryReader.BaseStream.Length Then
                ' An empty OBJ file returns False without a message box or log entry, unlike the
                ' exception path below.
                Return False
            Else
                'データの読み込み
                ParameterData = rBinaryReader.ReadBytes(65535)
                ' The array is replaced by one exactly as long as the bytes read, at most 65535.
                Return True
            End If
        Catch ex As Exception
            ErrMessage = Replace(My.Resources.MSG_ERR_READ_YS20_FILE, "@FILE@", "OBJ")
            MsgBox(ErrMessage, MsgBoxStyle.Exclamation)
            writeErrLog(Err)
            Return False
        Finally
            If Not IsNothing(rBinaryReader) Then
                rBinaryReader.Close()
            End If
            rBinaryReader = Nothing
        End Try
    End Function

    ''' <summary>
    ''' YSS20 HDがR104のデータかどうか判定する
    ''' </summary>
    ''' <param name="HDData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsYSS20R104HD(ByVal HDData() As String) As Boolean Implements YSSAddin.ITELDATEC.IsYSS20R104HD
        ' Nothing, or fewer than five lines, counts as not R104.
        If IsNothing(HDData) Then
            Return False
        End If

        If HDData.Length < 5 Then
            Return False
        End If

        ' Only the second line is compared, after trimming, and it must equal "1040" exactly.
        If Not HDData(1).Trim.Equals("1040") Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' YSS20のファイルが存在するかどうか
    ''' </summary>
    ''' <param name="FilePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ExistYSS20FILES(ByVal FilePath As String) As Boolean Implements YSSAddin.ITELDATEC.ExistYSS20FILES
        Dim HDFile, PrgFile, PmtFile, ObjFile As String
        ' The set is looked for in the case of the chosen file's extension (PLANT1.HD: PLANT1.PMT, ...).
        Dim Lower As Boolean = System.IO.Path.GetExtension(FilePath) = LCase(System.IO.Path.GetExtension(FilePath))
        HDFile = System.IO.Path.ChangeExtension(FilePath, If(Lower, ".hd", ".HD"))
        PmtFile = System.IO.Path.ChangeExtension(FilePath, If(Lower, ".pmt", ".PMT"))
        PrgFile = System.IO.Path.ChangeExtension(FilePath, If(Lower, ".prg", ".PRG"))
        ObjFile = System.IO.Path.ChangeExtension(FilePath, If(Lower, ".obj", ".OBJ"))
        ' All four companion files must exist. Or evaluates every File.Exists call, and any single
        ' missing file returns False.
        If IO.File.Exists(HDFile) = False Or IO.File.Exists(PmtFile) = False Or IO.File.Exists(PrgFile) = False Or IO.File.Exists(ObjFile) = False Then
            Return False
        End If
        Return True
    End Function
#End Region


#Region "変換処理"

    ''' <summary>
    ''' 変換結果を追加する
    ''' </summary>
    ''' <param name="ConvertData"></param>
    ''' <param name="nResult"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function addConvertList_Result(ByRef ConvertData As YSSAddin.ITELDATEC.ParameterChangeList, nResult As YSSAddin.ITELDATEC.result) As Boolean Implements YSSAddin.ITELDATEC.addConvertList_Result
        ' The first result sets chgResult and switches showFlg on. Later, different results are
        ' appended with a comma, and a result text already found anywhere in chgResult is not
        ' added again. For example, ChgPara, then ChgData, then ChgPara again yields the two texts
        ' joined by one comma.
        If ConvertData.chgResult.Equals("") Then
            ConvertData.chgResult = getResultName(nResult)
            ConvertData.showFlg = True
        ElseIf ConvertData.chgResult.LastIndexOf(getResultName(nResult)) = -1 Then
            ConvertData.chgResult = ConvertData.chgResult & "," & getResultName(nResult)
        End If
        Return True
    End Function

#End Region

#Region "変換ユーティリティ処理"

    Public Sub writeErrLog(err As ErrObject)
        ' The log file Convert_ErrLog.txt sits in the parent of the application directory.
        Dim logFilePath As String = IO.Path.GetDirectoryName(My.Application.Info.DirectoryPath) & IO.Path.DirectorySeparatorChar & "Convert_ErrLog.txt"
        Dim logContent As String = ""
        Dim addContent As String = ""
        logContent = ""
        logContent = logContent & "Source :      " & err.Source & ControlChars.CrLf
        logContent = logContent & "Number :      " & err.Number & ControlChars.CrLf
        logContent = logContent & "Erl    :      " & err.Erl & ControlChars.CrLf
        logContent = logContent & "Disctiption : " & err.Description & ControlChars.CrLf
        ' With append set to False, each call overwrites the file, so only the latest error is
        ' kept.
        My.Computer.FileSystem.WriteAllText(logFilePath, logContent, False, System.Text.Encoding.Default)
    End Sub
#End Region

    ''' <summary>
    ''' 各機種のプログラムエリア
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure ProgramAria
        ''' <summary>
        ''' Start and end byte offsets, within the program buffer, of the main, sub and simulation
        ''' areas. convYSProgram steps from each start to its end inclusive, two bytes per command.
        ''' </summary>
        Friend MainStart As Integer
        Friend MainEnd As Integer
        Friend SubStart As Integer
        Friend SubEnd As Integer
        Friend SimStart As Integer
        Friend SimEnd As Integer
    End Structure

    ''' <summary>
    ''' （YS80/100/200)データを変換する場合に使用するメソッド
    ''' </summary>
    ''' <param name="cnvList">変換前パラメータリスト</param>
    ''' <param name="FileData">コンバートファイルから読み込んだデータが格納されているオブジェクト配列</param>
    ''' <param name="ConvertType">変換するデータの機器番号</param>
    ''' <param name="DataPosition"></param>
    ''' <param name="YSModel"></param>
    ''' <param name="YSControl"></param>
    ''' <param name="YSGovern"></param>
    ''' <param name="RomType">スライトの機種によってデータ位置が違うので機種を判別します。</param>
    ''' <param name="DLLVer">引数は現行では任意です。</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function convYSParameter(ByRef cnvList() As ParameterChangeList, FileData() As Byte, ConvertType As Convert_Type, DataPosition As Integer, YSModel As YS_Model, YSControl As ControllerModes, YSGovern As ControlFunction, Optional RomType As Rom_Type = Rom_Type.SLPCA, Optional DLLVer As String = "") As Boolean
        ' Builds one ParameterChangeList entry per table entry enabled for this model and mode.
        ' For each entry it reads the field bytes at DataPosition plus obj_address and decodes
        ' them by obd_type. It asks the host for the target parameter number and name, then
        ' applies special, unit and display conversions. beforeData/afterData hold the source and
        ' target values, and chgResult collects ChgPara/ChgData.
        Dim obj_Data() As Byte
        Dim ic1 As Integer
        Dim convClass As New Class1
        Dim paraconv_table() As TS_PARACONV_TABLE = Nothing
        ' Last table index to process, filled in by GetConvertTable; the loops run from 0 to this
        ' value inclusive.
        Dim ConvData_index_all As Integer                                      'データインデックス
        Dim ConvData_index_use As Integer                                      'データインデックス
        ' Next free slot of cnvList. It only advances after an entry whose data lay inside
        ' FileData.
        Dim ConvData_header As Integer
        Dim ShowErrorMsg As String
        Dim cnvParam As TS_PARACONV_TABLE

        ShowErrorMsg = ""
        ConvData_index_all = 0
        ConvData_index_use = 0
        ConvData_header = 0

        'Convertテーブル取得
        GetConvertTable(ConvertType, paraconv_table, ConvData_index_all, RomType)
        'コントロった場合でもコントロっていない時のデータは使われる場合があるため
        ReDim cnvList(ConvData_header)

        ' From here on, any runtime error jumps to L0, including errors raised inside host calls
        ' or Class1 conversions. cnvList then keeps whatever had been filled so far.
        On Error GoTo L0

        'BARA_SoftでのConvertをClassに入れる。
        getConvertClass(convClass, FileData, paraconv_table, ConvData_index_all, DataPosition)
        '機種適用チェック
        ConvData_index_use = GetConvertTypeIndex(ConvertType, YSModel, YSControl, RomType)
        ' -1 means no table column applies, for example a YS80 SCMS or SPLR ROM or an unknown
        ' model. The list is cleared, and the call still counts as a success.
        If ConvData_index_use = -1 Then
            cnvList = Nothing
            Return True
        End If

        For ic1 = 0 To ConvData_index_all
            '機種適用チェックを行い、TrueのもだRを変換テーブルに追加
            cnvParam = paraconv_table(ic1)
            ' ena holds one flag per column returned by GetConvertTypeIndex; entries not enabled
            ' for that column are skipped.
            If cnvParam.ena(ConvData_index_use) = False Then
                Continue For
            End If
            'コントロのF制御において２で上書きが発生しないようにするため
            If cnvParam.pno.Trim.Equals("PNO_VDIR2") And YSControl = ControllerModes.ProgramableMode And YSGovern = ControlFunction.CascadeControl Then
                ' In programmable mode with cascade control, VDIR2 entries are skipped. This keeps
                ' the VDIR1 entry that ConvVDIR retargets to VDIR2 from being overwritten.
                Continue For
            End If
            '変換テーブルに登録
            ReDim Preserve cnvList(ConvData_header)
            ' New entries start hidden and marked to be written, with no result; results added
            ' below switch showFlg on.
            cnvList(ConvData_header).showFlg = False
            cnvList(ConvData_header).setFlg = True
            cnvList(ConvData_header).chgResult = ""

            cnvList(ConvData_header).beforePara = cnvParam.old_name
            cnvList(ConvData_header).ParameterNo = -1
            ' Only the start offset is checked against the data length. When it lies past the
            ' data, the slot is not counted, and the next enabled entry reuses it.
            If FileData.Length > (DataPosition + cnvParam.obj_address) Then
                ReDim obj_Data(cnvParam.obj_data - 1)
                For ic2 As Integer = 0 To cnvParam.obj_data - 1
                    obj_Data(ic2) = FileData(DataPosition + cnvParam.obj_address + ic2)
                Next
                'ConvertClassからデータを取得する。
                _host.GetParameterNoByKeyname(cnvParam.pno.Trim, cnvList(ConvData_header).ParameterNo, DLLVer)
                ' The parameter number was looked up from the trimmed pno key. GetParaData is then
                ' given afterPara to fill, which the name comparison below checks against the
                ' table's old_name.
                _host.GetParaData(cnvList(ConvData_header).ParameterNo, cnvList(ConvData_header).afterPara, "", "", "", "", 0, 0, False, False, False, False, False, DLLVer)
                ' obd_type selects the Class1 decoder for bit, YS, integer or string fields. A
                ' type not listed here leaves afterData as it was.
                Select Case cnvParam.obd_type
                    Case TE_OBJ_TYPE.type_BIT0, TE_OBJ_TYPE.type_BIT1, TE_OBJ_TYPE.type_BIT2, TE_OBJ_TYPE.type_BIT3, TE_OBJ_TYPE.type_BIT4, TE_OBJ_TYPE.type_BIT5
                        cnvList(ConvData_header).afterData = convClass.DatatypeConv_Bit(cnvParam.obd_type, obj_Data)
                    Case TE_OBJ_TYPE.type_YS1, TE_OBJ_TYPE.type_YS2, TE_OBJ_TYPE.type_YS3, TE_OBJ_TYPE.type_YS4
                        cnvList(ConvData_header).afterData = convClass.DatatypeConv_YS(cnvParam.obd_type, obj_Data)
                    Case TE_OBJ_TYPE.type_INT1, TE_OBJ_TYPE.type_INT2, TE_OBJ_TYPE.type_INT3
                        cnvList(ConvData_header).afterData = convClass.DatatypeConv_Int(cnvParam.obd_type, obj_Data)
                    Case TE_OBJ_TYPE.type_STR1, TE_OBJ_TYPE.type_STR2, TE_OBJ_TYPE.type_STR3
                        cnvList(ConvData_header).afterData = convClass.DatatypeConv_STR(cnvParam.obd_type, obj_Data)
                End Select

                ' beforeData starts as a copy of the decoded value, so later steps can change
                ' afterData while the original is kept.
                cnvList(ConvData_header).beforeData = cnvList(ConvData_header).afterData

                ' A name that differs between the old and the new device (old_name vs afterPara)
                ' is recorded as ChgPara and shown.
                If cnvList(ConvData_header).beforePara.Trim.Equals(cnvList(ConvData_header).afterPara) = False Then
                    addConvertList_Result(cnvList(ConvData_header), result.ChgPara)
                    cnvList(ConvData_header).showFlg = True
                End If

                '2000の%となっている場合、５０％(コントロー１００ｘ０.５)になっているため100倍する
                If cnvParam.obd_type = TE_OBJ_TYPE.type_YS4 Then
                    ' For example, afterData "0.5" becomes beforeData "50.0". The comparison is
                    ' textual, so even "0" against "0.0" differs and is flagged as ChgData.
                    cnvList(ConvData_header).beforeData = (CDbl(cnvList(ConvData_header).afterData) * &H64).ToString("0.0")
                    If cnvList(ConvData_header).afterData.Equals(cnvList(ConvData_header).beforeData) = False Then
                        addConvertList_Result(cnvList(ConvData_header), result.ChgData)
                        cnvList(ConvData_header).showFlg = True
                    End If
                End If

                ' Special handling runs on the raw afterData, before the unit conversion below. It
                ' covers the VDIR remapping, warning values and table-specific conversions.
                getConvertSpecial(cnvList(ConvData_header), cnvParam, convClass, ConvertType, YSModel, YSControl, YSGovern, DLLVer)
                '単位を設定する必要がある場合
                If cnvParam.disp_type <> TE_DISP_TYPE.type_NO_DISP Then
                    ' Both values go through the same unit conversion and decimal-point
                    ' formatting, so before and after stay comparable.
                    cnvList(ConvData_header).afterData = convClass.DispConv(cnvParam.disp_type, cnvList(ConvData_header).afterData)
                    cnvList(ConvData_header).afterShowData = convClass.getDPFormatValue(cnvParam.disp_type, cnvList(ConvData_header).afterData)
                    cnvList(ConvData_header).beforeData = convClass.DispConv(cnvParam.disp_type, cnvList(ConvData_header).beforeData)
                    cnvList(ConvData_header).beforeShowData = convClass.getDPFormatValue(cnvParam.disp_type, cnvList(ConvData_header).beforeData)
                End If

                ' Display texts are set last, after all value changes, and the converter's
                ' GET_P_SCDP data is passed along.
                GetShowData(cnvList(ConvData_header), cnvParam.special, DLLVer, convClass.GET_P_SCDP)

                ConvData_header = ConvData_header + 1
            End If
        Next
        Return True
L0:

        ' Runtime errors from any step above end here: the generic conversion message is shown,
        ' the log is overwritten and False is returned.
        MsgBox(My.Resources.MSG_ERR_CONVERT_PARAMETER)
        writeErrLog(Err)
        Return False

    End Function

    ''' <summary>
    ''' YSSのプログラムデータをTextDataに変換する。
    ''' </summary>
    ''' <param name="PRG">取得したデータ</param>
    ''' <param name="FileData">バイナリーデータ</param>
    ''' <param name="DataPosition">データの開始地点</param>
    ''' <param name="ConvertType">コンバートの種類</param>
    ''' <param name="nControl">制御方式</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function convYSProgram(ByRef PRG As String, FileData() As Byte, _
                                  DataPosition As Integer, ConvertType As Convert_Type, _
                                  RomType As Rom_Type, ByRef nControl As ControlFunction) As Boolean

        ' Decodes the main, sub and simulation areas of a YS80 ROM or YS100 upload into mnemonic
        ' text in PRG, two bytes per command, through getCommandMean. The control function found
        ' along the way comes back in nControl.
        Dim ProgramAria As ProgramAria
        Dim ReadPoint As Integer = 0
        Dim PRGFirstGyo As Integer
        Dim ic1 As Integer
        Dim ignorePoint As Integer = 0
        Dim CommandTables(65535) As TS_YS80CMD_TABLE
        Dim CommandLine As String
        Dim ret As Boolean
        PRG = ""
        CommandLine = "      SUB @SIMPR      "


        ' nControl starts as 'no control' and is passed to getCommandMean for every command, so
        ' any control function it reports replaces this value.
        nControl = ControlFunction.NoUseControl

        Dim templist(0) As String
        ' Errors anywhere below, including inside getCommandMean, jump to L0.
        On Error GoTo L0

        'プログラムエリアのコマンドエリアを取得する。
        If ConvertType = Convert_Type.YS80Rom Then
            '0.00 0    MAIN PART START
            ProgramAria = SetYS80ProgramAria(RomType, DataPosition)

        ElseIf ConvertType = Convert_Type.YS100Upload Then
            'YS100は位置固定
            ProgramAria = SetYS100ProgramAria(FileData)

        End If
        'バイナリデータをニーモニックに変換するデータに変換
        ProgramAria.MainEnd = getProgramAria(ProgramAria.MainStart, ProgramAria.MainEnd, FileData)
        ' getProgramAria recomputes each area end from its start, its nominal end and the data.
        ' For any other ConvertType, ProgramAria stays all zeros, so every area is at offset 0.
        ProgramAria.SubEnd = getProgramAria(ProgramAria.SubStart, ProgramAria.SubEnd, FileData)
        ProgramAria.SimEnd = getProgramAria(ProgramAria.SimStart, ProgramAria.SimEnd, FileData)

        ' The command table for this ConvertType and RomType is built through the host. A False
        ' result is passed straight back without a message.
        ret = SetCommand_YSTable(ConvertType, RomType, CommandTables, Host)
        If ret = False Then
            Return ret
        End If

        PRGFirstGyo = 1

        PRG = ""
        'MAINコマンド追加
        ignorePoint = PRGFirstGyo

        ' The result of getCommandMean is not checked in the main area, so every word up to
        ' MainEnd is decoded. Step 2 walks the 16-bit commands; for example, a YS80 SLPCA image at
        ' DataPosition 2048 reads offsets 2050, 2052 and so on.
        For ic1 = ProgramAria.MainStart To ProgramAria.MainEnd Step 2
            '２バイトデータをYSコマンドに置き換える。

            getCommandMean(FileData, ic1, ConvertType, PRG, CommandTables, PRGFirstGyo, ignorePoint, nControl, -1)
        Next

        ' For YS80, ignorePoint restarts from PRGFirstGyo before the sub area. For YS100 it is
        ' left as the main-area loop left it.
        If ConvertType = Convert_Type.YS80Rom Then
            ignorePoint = PRGFirstGyo
        End If

        'SUB処理追加
        '２Kコントロールの場合、SUBの0.***をコマンド追加すんない
        If ProgramAria.SubEnd > ProgramAria.SimStart And ConvertType = Convert_Type.YS100Upload Then
            ' In a YS100 upload whose sub area ends past the start of the sim area, the last
            ' command word of the sub area is dropped.
            ProgramAria.SubEnd = ProgramAria.SubEnd - 2
        End If
        ' For YS100 the sub area is walked only when it does not start where the sim area starts.
        ' YS80 always walks it, including SLPCA, SLMCA and SPLR, whose sub start and end are both
        ' DataPosition.
        If ProgramAria.SubStart <> ProgramAria.SimStart Or ConvertType = Convert_Type.YS80Rom Then
            'SUB処理追加
            For ic1 = ProgramAria.SubStart To ProgramAria.SubEnd Step 2

                '２バイトデータをYSコマンドに置き換える。
                If getCommandMean(FileData, ic1, ConvertType, PRG, CommandTables, PRGFirstGyo, ignorePoint, nControl, -1) = False Then
                    '4の処理の場合においてAllがない場合の処理
                    Exit For
                End If
            Next
        End If

        'SIM処理追加（SIM開始位置の時の初期化）
        If ConvertType = Convert_Type.YS80Rom Then
            ' For YS80 the sim area counts from one past PRGFirstGyo; for YS100 it counts from
            ' PRGFirstGyo itself.
            ignorePoint = PRGFirstGyo + 1
        Else
            ignorePoint = PRGFirstGyo
        End If
        ' Only the sim area passes its own start offset to getCommandMean; the other areas pass
        ' -1. A False result ends the area early.
        For ic1 = ProgramAria.SimStart To ProgramAria.SimEnd Step 2
            '２バイトデータをYSコマンドに置き換える。
            If getCommandMean(FileData, ic1, ConvertType, PRG, CommandTables, PRGFirstGyo, ignorePoint, nControl, ProgramAria.SimStart) = False Then
                Exit For
            End If
        Next
        ' A two-loop result from a YS80 ROM is reported as no control.
        If ConvertType = Convert_Type.YS80Rom And nControl = ControlFunction.TwoLoopControl Then
            nControl = ControlFunction.NoUseControl
        End If
        'SLPCAの場合
        If RomType = Rom_Type.SLPCA Or RomType = Rom_Type.SPLR Then
            ' Only SLPCA and SPLR get FL12 renamed by control function. Every YS100 upload also
            ' qualifies, since ConvYSS100Data passes Rom_Type.SLPCA.
            If nControl = ControlFunction.CascadeControl Then
                ' The replacements keep the text width: "LD FL12" and "LD OCF " are both seven
                ' characters, so the column layout of PRG is unchanged.
                PRG = PRG.Replace("LD FL12", "LD OCF ")
                PRG = PRG.Replace("ST FL12", "ST OCF ")
            ElseIf nControl = ControlFunction.SelectorControl Then
                PRG = PRG.Replace("LD FL12", "LD LRF ")
                PRG = PRG.Replace("ST FL12", "ST LRF ")
            End If
        End If
        Return True
L0:
        ' PRG may hold partially decoded text when this path is taken.
        MsgBox(My.Resources.MSG_ERR_CONVERT_PROGRAM)
        writeErrLog(Err)
        Return False
    End Function


    ''' <summary>
    ''' YS80の場合のプログラムショップのアドレス
    ''' </summary>
    ''' <param name="RomType"></param>
    ''' <param name="DataPosition"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetYS80ProgramAria(RomType As Rom_Type, DataPosition As Integer) As ProgramAria
        ' Offsets are relative to DataPosition, so the same numbers serve 2048-byte and 8192-byte
        ' images. For example, SLPCE at DataPosition 2048 gives main 2050..2247, sub 2578..2775
        ' and sim 2356..2395.
        SetYS80ProgramAria = New ProgramAria()
        Select Case RomType
            Case Rom_Type.SLPCA, Rom_Type.SLMCA
                SetYS80ProgramAria.MainStart = 2 + DataPosition : SetYS80ProgramAria.MainEnd = 199 + DataPosition
                ' SLPCA and SLMCA have no separate sub area; its start and end both sit at
                ' DataPosition.
                SetYS80ProgramAria.SubStart = DataPosition : SetYS80ProgramAria.SubEnd = DataPosition
                SetYS80ProgramAria.SimStart = 308 + DataPosition : SetYS80ProgramAria.SimEnd = 347 + DataPosition
            Case Rom_Type.SLPCE
                SetYS80ProgramAria.MainStart = 2 + DataPosition : SetYS80ProgramAria.MainEnd = 199 + DataPosition
                SetYS80ProgramAria.SubStart = 530 + DataPosition : SetYS80ProgramAria.SubEnd = 727 + DataPosition
                SetYS80ProgramAria.SimStart = 308 + DataPosition : SetYS80ProgramAria.SimEnd = 347 + DataPosition
            Case Rom_Type.SLMCE
                SetYS80ProgramAria.MainStart = 2 + DataPosition : SetYS80ProgramAria.MainEnd = 199 + DataPosition
                SetYS80ProgramAria.SubStart = 530 + DataPosition : SetYS80ProgramAria.SubEnd = 727 + DataPosition
                SetYS80ProgramAria.SimStart = 308 + DataPosition : SetYS80ProgramAria.SimEnd = 347 + DataPosition
            Case Rom_Type.SCMS
                SetYS80ProgramAria.MainStart = 2 + DataPosition : SetYS80ProgramAria.MainEnd = 199 + DataPosition
                SetYS80ProgramAria.SubStart = 530 + DataPosition : SetYS80ProgramAria.SubEnd = 727 + DataPosition
                SetYS80ProgramAria.SimStart = 308 + DataPosition : SetYS80ProgramAria.SimEnd = 347 + DataPosition
            Case Rom_Type.SPLR
                SetYS80ProgramAria.MainStart = 2 + DataPosition : SetYS80ProgramAria.MainEnd = 199 + DataPosition
                ' SPLR has neither a sub nor a sim area; both collapse to DataPosition.
                SetYS80ProgramAria.SubStart = DataPosition : SetYS80ProgramAria.SubEnd = DataPosition
                SetYS80ProgramAria.SimStart = DataPosition : SetYS80ProgramAria.SimEnd = DataPosition
            ' Any other RomType returns the all-zero structure from New, so every area starts and
            ' ends at offset 0.
            Case Else
        End Select
    End Function

    ''' <summary>
    ''' YS100の場合のプログラムショップのアドレス
    ''' </summary>
    ''' <param name="PRGData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetYS100ProgramAria(PRGData() As Byte) As ProgramAria
        SetYS100ProgramAria = New ProgramAria
        ' The area bounds are stored in the upload as six 16-bit values at 0x50..0x5A, read in the
        ' platform's byte order (low byte first on x86/x64), and 0x10 is added to each. For
        ' example, bytes 40 00 at 0x50 give MainStart 0x40 + 0x10 = 0x50, i.e. 80.
        SetYS100ProgramAria.MainStart = BitConverter.ToInt16(PRGData, &H50) + &H10 : SetYS100ProgramAria.MainEnd = BitConverter.ToInt16(PRGData, &H52) + &H10
        SetYS100ProgramAria.SubStart = BitConverter.ToInt16(PRGData, &H54) + &H10 : SetYS100ProgramAria.SubEnd = BitConverter.ToInt16(PRGData, &H56) + &H10
        SetYS100ProgramAria.SimStart = BitConverter.ToInt16(PRGData, &H58) + &H10 : SetYS100ProgramAria.SimEnd = BitConverter.ToInt16(PRGData, &H5A) + &H10
    End Function

    ''' <summary>
    ''' Maps a result kind to the resource text stored in chgResult; No and unknown values give an
    ''' empty text.
    ''' </summary>
    Public Function getResultName(ByVal result As YSSAddin.ITELDATEC.result) As String
        Select Case result
            Case YSSAddin.ITELDATEC.result.No
                Return ""
            Case YSSAddin.ITELDATEC.result.ChgPara
                Return My.Resources.CONVERT_RESULT_PARAMETER
            Case YSSAddin.ITELDATEC.result.ChgData
                Return My.Resources.CONVERT_RESULT_DATA
            Case YSSAddin.ITELDATEC.result.ChgErr
                Return My.Resources.CONVERT_RESULT_ERROR
            Case Else
                Return ""
        End Select
    End Function

#Region "ConvertDataのメソッドをとりあえず上げる。"

    ''' <summary>
    ''' YS80データを直接変換するための処理
    ''' </summary>
    ''' <param name="FileData"></param>
    ''' <param name="ConvertType"></param>
    ''' <param name="RomType"></param>
    ''' <param name="cnvParaList"></param>
    ''' <param name="textData"></param>
    ''' <param name="ControlMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvYSS80Data(FileData() As Byte, ConvertType As Convert_Type, RomType As Rom_Type, ByRef cnvParaList() As ParameterChangeList, ByRef textData As String, ByRef ControlMode As ControlFunction, Optional DLLVer As String = "", _
                                  Optional DataPosition As Integer = 0) As Boolean Implements YSSAddin.ITELDATEC.ConvYSS80Data

        ' Parameters are converted first, with fixed YS1700, programmable mode and no control. The
        ' VDIR remapping and the YS1310 start handling therefore never apply on this path. For
        ' YS80 ROMs, GetConvertTypeIndex uses RomType alone anyway.
        If convYSParameter(cnvParaList, FileData, ConvertType, DataPosition, YS_Model.YS1700, ControllerModes.ProgramableMode, ControlFunction.NoUseControl, RomType, DLLVer) = False Then
            Return False
        End If
        ' The program is decoded second, so the control function it finds comes back in
        ' ControlMode without feeding the parameter conversion.
        If convYSProgram(textData, FileData, DataPosition, ConvertType, RomType, ControlMode) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' YSS20の変換処理
    ''' </summary>
    ''' <param name="ConvertType">変換タイプ</param>
    ''' <param name="YSModel">YSSモデル</param>
    ''' <param name="YSControl">制御タイプ</param>
    ''' <param name="ParameterData">パラメータデータ</param>
    ''' <param name="PRGData">ＰＲＧデータ</param>
    ''' <param name="convParaList">変換結果バッファ</param>
    ''' <param name="textData">ＰＲＧデータ</param>
    ''' <param name="ControlMode">制御方式</param>
    ''' <param name="DLLVer">PARAのバージョン</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvYSS20Data(ConvertType As Convert_Type, YSModel As YS_Model, YSControl As ControllerModes, ParameterData() As Byte, PRGData() As String, ByRef convParaList() As ParameterChangeList, ByRef textData As String, ByRef ControlMode As ControlFunction, Optional DLLVer As String = "") As Boolean Implements YSSAddin.ITELDATEC.ConvYSS20Data
        ' ControlMode becomes the matching name's position plus one: BSC1 → 1, BSC2 → 2, CSC → 3,
        ' SSC → 4.
        Dim FunctionProperty() As String = {"BSC1", "BSC2", "CSC", "SSC"}
        'プログラムデータ
        For ic1 As Integer = 0 To UBound(PRGData)
            ' The raw line, not the normalised one, is appended with CRLF to whatever textData
            ' already holds.
            textData = textData & PRGData(ic1) & ControlChars.CrLf
            For ic2 As Integer = 0 To UBound(FunctionProperty)
                ' Each line in the caller's own array is replaced by its normalised form, with the
                ' label and comment removed and the text in upper case. When several lines match,
                ' the last match sets ControlMode.
                PRGData(ic1) = GetSplitCommand(PRGData(ic1))
                If PRGData(ic1).Trim.Equals(FunctionProperty(ic2)) Then
                    ControlMode = ic2 + 1
                End If
            Next
        Next

        ' The control function found above is passed as YSGovern, so it steers the VDIR2 skip and
        ' ConvVDIR. The OBJ bytes are read from offset 0.
        If convYSParameter(convParaList, ParameterData, ConvertType, 0, YSModel, YSControl, ControlMode, Rom_Type.SLPCA, DLLVer) = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' YS100データを変換する場合に使用するメソッド
    ''' </summary>
    ''' <param name="ConvertType">変換タイプ</param>
    ''' <param name="YS100Data">読み込んで設定する場合はここにデータが入る</param>
    ''' <param name="Model">YSSモデル</param>
    ''' <param name="YSControl">制御タイプ</param>
    ''' <param name="convParaList">変換結果バッファ</param>
    ''' <param name="textData">ＰＲＧデータ</param>
    ''' <param name="ControlMode">制御方式</param>
    ''' <param name="UserProgramName">ユーザープログラム名</param>
    ''' <param name="DLLVer">PARAのバージョン</param>
    ''' <param name="Comm1">コマンド１</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function ConvYSS100Data(ConvertType As Convert_Type, YS100Data() As Byte, ByRef Model As YS_Model, ByRef YSControl As ControllerModes, ByRef convParaList() As ParameterChangeList, ByRef textData As String, ByRef ControlMode As ControlFunction, ByRef UserProgramName As String, ByRef Comm1 As Integer, Optional DLLVer As String = "") As Boolean Implements YSSAddin.ITELDATEC.ConvYSS100Data
        ' A YS100 upload has a fixed layout: parameters at bytes 16..1551, program at 1536..2559,
        ' and communication data at 2577..2610. ConstrainedCopy throws when YS100Data is shorter
        ' than 2611 bytes, and the caller sees an exception rather than False.
        Dim YSS100Para(1535) As Byte
        Dim YSS100PRGData(1023) As Byte
        Dim YSS100CommData(33) As Byte
        '各データに分割
        Array.ConstrainedCopy(YS100Data, 16, YSS100Para, 0, 1536)
        Array.ConstrainedCopy(YS100Data, 1536, YSS100PRGData, 0, 1024)
        Array.ConstrainedCopy(YS100Data, 2577, YSS100CommData, 0, 34)

        'コントローラーモデル,通信１,制御方式,ユーザープログラム名取得
        Model = GetYSS100Model(YS100Data(1))
        ' Header bytes 1, 3 and 5 hold the model, the first communication setting and the
        ' controller mode.
        Comm1 = GetYSS100Comm1(YS100Data(3))
        YSControl = GetYSS100ControllerMode(YS100Data(5))
        ' The program name is read at offset 48 of the program block (byte 1584 of the upload),
        ' and only for YS1700 in programmable mode.
        UserProgramName = GetYSS100ProgramName(YSS100PRGData, Model, YSControl)

        ' The program is decoded before the parameters so that the control function it finds can
        ' steer convYSParameter. Passing Rom_Type.SLPCA also enables the FL12 renaming in
        ' convYSProgram.
        If convYSProgram(textData, YSS100PRGData, 0, ConvertType, Rom_Type.SLPCA, ControlMode) = False Then
            Return False
        End If

        'パラメータ変換処理
        If convYSParameter(convParaList, YSS100Para, ConvertType, 0, Model, YSControl, ControlMode, Rom_Type.SLPCA, DLLVer) = False Then
            Return False
        End If
        '通信データを追加
        If AddYSS100ConvCommData(convParaList, YSS100CommData, Model, YSControl, DLLVer) = False Then
            ' Communication entries are appended after the parameter entries, so the list order is
            ' parameters first.
            Return False
        End If
        Return True
    End Function
#End Region

    Public Function GetConvertTable(ByVal ConvertType As Convert_Type, ByRef ConvertTable() As TS_PARACONV_TABLE, ByRef TableIndex As Integer, RomType As Rom_Type) As Boolean
        ' YS100 uploads and YSS20 files share one table and use all of it.
        If ConvertType = YSSAddin.ITELDATEC.Convert_Type.YS100Upload Or ConvertType = YSSAddin.ITELDATEC.Convert_Type.YS20File Then
            ConvertTable = paraconv_table_YS100
            TableIndex = ConvertTable.Length - 1
        ElseIf ConvertType = YSSAddin.ITELDATEC.Convert_Type.YS80Rom Then
            ConvertTable = paraconv_table_YS80
            ' SLPCA and SLMCA ROMs use only the entries before the first PNO_GXI101; if that key
            ' sits at index 120, the last index is 119. When the key is absent, TableIndex keeps
            ' the caller's value, which is 0 from convYSParameter.
            If RomType = Rom_Type.SLPCA Or RomType = Rom_Type.SLMCA Then
                For ic1 = 0 To UBound(ConvertTable)
                    If "PNO_GXI101".Equals(ConvertTable(ic1).pno.Trim) Then
                        TableIndex = ic1 - 1
                        Exit For
                    End If
                Next
            Else
                TableIndex = ConvertTable.Length - 1
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' 変換時に特殊変換が必要なものは変換する
    ''' </summary>
    ''' <param name="ConvertData"></param>
    ''' <param name="param"></param>
    ''' <param name="ConvertClass"></param>
    ''' <param name="ConvertType"></param>
    ''' <param name="YSModel"></param>
    ''' <param name="YSControl"></param>
    ''' <param name="YSGovern"></param>
    ''' <param name="DLLVer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function getConvertSpecial(ByRef ConvertData As ParameterChangeList, param As TS_PARACONV_TABLE, ConvertClass As Object, ConvertType As Convert_Type, YSModel As YS_Model, YSControl As ControllerModes, YSGovern As ControlFunction, Optional DLLVer As String = "") As Boolean
        ' Applies per-entry special handling after decoding. Plain entries only get the VDIR
        ' check, warning entries are compared with their init value, and all other special types
        ' are converted by the converter's SpecialConv and may be flagged as data changes.
        Dim befAfterData As String
        Dim tmpData As Double
        ' Entries without a special type change nothing, except VDIR1, which ConvVDIR may retarget
        ' to VDIR2.
        If param.special = TE_SPECIAL_TYPE.type_NO_SPECIAL Then
            If param.pno.Trim.Equals("PNO_VDIR1") Then
                ConvVDIR(ConvertData, YSControl, YSGovern, param.init, DLLVer)
            End If
            Return True
        ElseIf param.special = TE_SPECIAL_TYPE.type_WARNING Then
            ' Warning entries compare the value with the table init, both rounded half away from
            ' zero to one decimal. For example, afterData "12.34" and init "12.3" both give 12.3,
            ' so the entry is shown but not written.
            tmpData = ToHalfAdjust(ConvertData.afterData, 1)
            If tmpData = ToHalfAdjust(param.init, 1) Then
                ConvertData.setFlg = False
                ConvertData.showFlg = True
            End If
            Return True
        End If
        'YS80/YS100/YS2000 => YS200「特殊」
        befAfterData = ConvertData.afterData
        ' SpecialConv is called late-bound on the Object parameter with the raw value, the init
        ' and the decimal places. befAfterData keeps the value from before this call.
        ConvertData.afterData = ConvertClass.SpecialConv(param.special, ConvertData.afterData, param.init, param.dp)

        'マスター送信、ファンクチャンミュート or ミュートの場合、
        If (YSModel = YS_Model.YS1310_S1 Or YSModel = YS_Model.YS1310_S2) And (param.special = TE_SPECIAL_TYPE.type_YS100_START Or param.special = TE_SPECIAL_TYPE.type_YS80_START) Then
            'マニュアルがある場合、マニュアルに変換する
            If befAfterData.Trim.Equals("0") Or befAfterData.Trim.Equals("2") Then
                ' For YS1310_S1 and YS1310_S2, a start-type value of 0 or 2 is forced to 4,
                ' whatever SpecialConv returned.
                ConvertData.afterData = "4"
            End If
        End If

        ' Whether the change is flagged is decided from the value before conversion, not from the
        ' result.
        If IsSpecialConvert(param.special, befAfterData) = True Then
            addConvertList_Result(ConvertData, result.ChgData)
            ConvertData.showFlg = True
        End If
        Return True
    End Function


    ''' <summary>
    ''' 変換すべき特殊項目かどうか調べる
    ''' </summary>
    ''' <param name="special"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsSpecialConvert(ByVal special As TE_SPECIAL_TYPE, AfterData As String) As Boolean
        ' Only CALCULUS and the two start types can report a change; every other type, including
        ' unknown ones, returns False.
        Select Case special
            Case TE_SPECIAL_TYPE.type_NO_SPECIAL
                Return False
            Case TE_SPECIAL_TYPE.type_CALCULUS
                Return check_SpecialConvert1(AfterData)
            Case TE_SPECIAL_TYPE.type_WARNING
                Return False
            Case TE_SPECIAL_TYPE.type_YS80_START
                Return check_SpecialConvert3(AfterData)
            Case TE_SPECIAL_TYPE.type_YS100_START
                Return check_SpecialConvert4(AfterData)
            Case TE_SPECIAL_TYPE.type_CONTROL
                Return False
            Case TE_SPECIAL_TYPE.type_FEW_POINTS
                Return False
            Case TE_SPECIAL_TYPE.type_DInF_PARAMETER
                Return False
            Case TE_SPECIAL_TYPE.type_SCDV
                Return False
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Flags the original values "0" and "1". The comparison is exact text, so " 1" or "1.0" are
    ''' not flagged.
    ''' </summary>
    Private Function check_SpecialConvert1(ByVal AfterData As String) As Boolean
        If AfterData.Equals("0") Or AfterData.Equals("1") Then
            Return True
        End If
        Return False
    End Function


    Private Function check_SpecialConvert3(ByVal AfterData As String) As Boolean
        If AfterData.Equals("0") Or AfterData.Equals("1") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' The YS100 start type additionally flags "2".
    ''' </summary>
    Private Function check_SpecialConvert4(ByVal AfterData As String) As Boolean
        If AfterData.Equals("0") Or AfterData.Equals("1") Or AfterData.Equals("2") Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Preloads the converter with the scale and point values named in ConvertParam before the
    ''' entries are decoded, so that later conversions on the same converter can use them.
    ''' </summary>
    Public Function getConvertClass(ByRef ConvertClass As Object, FileData() As Byte, ConvertTable() As TS_PARACONV_TABLE, TableIndex As Integer, DataPosition As Integer) As Boolean
        Dim ret As Boolean
        Dim ObjData() As Byte = Nothing
        Dim ConvertParam() As String = {"PNO_SCH1", "PNO_SCH2", "PNO_SCL1", "PNO_SCL2", "PNO_PSH1", "PNO_PSH2", "PNO_PSH3", "PNO_PSH4", "PNO_PSH5", _
                                        "PNO_PSH6", "PNO_PSH7", "PNO_PSH8", "PNO_PSL1", "PNO_PSL2", "PNO_PSL3", "PNO_PSL4", "PNO_PSL5", "PNO_PSL6", _
                                        "PNO_PSL7", "PNO_PSL8", "PNO_SCDP1", "PNO_SCDP2", "PNO_PSD1", "PNO_PSD2", "PNO_PSD3", "PNO_PSD4", "PNO_PSD5", _
                                        "PNO_PSD6", "PNO_PSD7", "PNO_PSD8"}
        For ic1 = 0 To TableIndex
            ' Only entries up to TableIndex whose trimmed pno is in the list are read, obj_data
            ' bytes from DataPosition plus obj_address.
            If Array.LastIndexOf(ConvertParam, ConvertTable(ic1).pno.Trim) <> -1 Then
                ReDim ObjData(ConvertTable(ic1).obj_data - 1)
                For ic2 = 0 To (ConvertTable(ic1).obj_data - 1)
                    ObjData(ic2) = FileData(DataPosition + ConvertTable(ic1).obj_address + ic2)
                Next
                ' A one-byte field is padded with a zero high byte so ToInt16 can read two bytes;
                ' for example, byte 0x2A becomes 42.
                If ObjData.Length <= 1 Then
                    ReDim Preserve ObjData(1)
                    ObjData(1) = 0
                Else
                    Array.Reverse(ObjData, 0, 1)
                End If
                Dim int_dateAll As Integer
                ' ToInt16 reads the first two bytes in the platform's byte order and sign-extends,
                ' so FF FF gives -1.
                int_dateAll = BitConverter.ToInt16(ObjData, 0)

                If ConvertTable(ic1).special = TE_SPECIAL_TYPE.type_FEW_POINTS Then
                    ' FEW_POINTS entries go through SpecialConv first. The value is then passed to
                    ' SetValue under the entry's untrimmed pno.
                    int_dateAll = ConvertClass.SpecialConv(ConvertTable(ic1).special, int_dateAll.ToString, ConvertTable(ic1).init, ConvertTable(ic1).dp)
                End If

                'Ｐパラ操作したものはParaクラスに入れる。
                ConvertClass.SetValue(ConvertTable(ic1).pno, CDbl(int_dateAll))

            End If
        Next
        Return ret
    End Function

    ''' <summary>
    ''' 変換結果の表示用データを設定する。
    ''' </summary>
    ''' <param name="ConvertData"></param>
    ''' <param name="SpecialType"></param>
    ''' <param name="DLLVer"></param>
    ''' <param name="SCDP"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetShowData(ByRef ConvertData As ParameterChangeList, SpecialType As TE_SPECIAL_TYPE, DLLVer As String, SCDP() As Double) As Boolean
        ' Fills beforeShowData and afterShowData. The branch is chosen first by special type, and
        ' only then by the host's parameter type.
        Dim ParaType As TE_PARA_TYPE
        ' Texts for the source device's start values 0, 1 and 2, indexed by beforeData.
        Dim SelectName() As String = {"TIM1", "AUT", "TIM2"}
        ParaType = _host.GetPType(ConvertData.ParameterNo, DLLVer)
        If SpecialType = TE_SPECIAL_TYPE.type_YS80_START Then
            ' And binds tighter than Or, so this reads as 0..1 or exactly 4. Other values leave
            ' both show texts as they were.
            If 0 <= CInt(ConvertData.afterData) And CInt(ConvertData.afterData) < 2 Or CInt(ConvertData.afterData) = 4 Then
                ConvertData.beforeShowData = SelectName(CInt(ConvertData.beforeData))
                _host.GetSelectionName(ConvertData.ParameterNo, CInt(ConvertData.afterData), ConvertData.afterShowData, DLLVer)
            End If
        ElseIf SpecialType = TE_SPECIAL_TYPE.type_YS100_START Then
            ' The YS100 start type accepts 0..2 or 4, and the before text is again looked up in
            ' SelectName by beforeData.
            If 0 <= CInt(ConvertData.afterData) And CInt(ConvertData.afterData) < 3 Or CInt(ConvertData.afterData) = 4 Then
                ConvertData.beforeShowData = SelectName(CInt(ConvertData.beforeData))
                _host.GetSelectionName(ConvertData.ParameterNo, CInt(ConvertData.afterData), ConvertData.afterShowData, DLLVer)
            End If
        ElseIf SpecialType = TE_SPECIAL_TYPE.type_WARNING Then
            ConvertData.beforeShowData = ConvertData.afterShowData
        ElseIf ParaType = TE_PARA_TYPE.type_SELECT Then
            ' Selection parameters show the host's selection names for both numeric values.
            _host.GetSelectionName(ConvertData.ParameterNo, CInt(ConvertData.beforeData), ConvertData.beforeShowData, DLLVer)
            _host.GetSelectionName(ConvertData.ParameterNo, CInt(ConvertData.afterData), ConvertData.afterShowData, DLLVer)
        Else
            ConvertData.beforeShowData = ConvertData.beforeData
            ConvertData.afterShowData = ConvertData.afterData
        End If
        ' For FEW_POINTS, the before text is replaced by the plain beforeData, whichever branch
        ' ran above.
        If SpecialType = TE_SPECIAL_TYPE.type_FEW_POINTS Then
            ConvertData.beforeShowData = ConvertData.beforeData
        End If
        Return True
    End Function

    ''' <summary>
    ''' YSS100の通信パラメータを追加する。
    ''' </summary>
    ''' <param name="convParaList"></param>
    ''' <param name="CommData"></param>
    ''' <param name="Model"></param>
    ''' <param name="YSControl"></param>
    ''' <param name="DLLVer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function AddYSS100ConvCommData(ByRef convParaList As ParameterChangeList(), CommData() As Byte, Model As YS_Model, YSControl As ControllerModes, Optional DLLVer As String = "") As Boolean
        ' Only the first 12 names are handled by the loop below; SetYS100CommData adds the
        ' NAME/DISP entries from its own list.
        Dim CommParaName() As String = {"PNO_ADRS", "PNO_BPS", "PNO_STBIT", "PNO_PAR", "PNO_COMWR", _
                                        "PNO_LOOP1", "PNO_LOOP2", "PNO_TRND1", "PNO_TRND2", "PNO_ALARM", _
                                        "PNO_DUAL1", "PNO_DUAL2", _
                                        "PNO_NAME1", "PNO_DISP1", "PNO_NAME2", "PNO_DISP2"}
        Dim CommDataAll As Integer
        Dim CommDataSeries As Integer = 0

        ' New entries start at the current list length, or at 0 when convParaList is Nothing.
        CommDataAll = If(convParaList Is Nothing, 0, convParaList.Length)

        'デュアル1のインデックスを取得
        If Model = YS_Model.YS1310_S2 Then
            ' YS1310_S2 uses PNO_DUAL instead of PNO_DUAL1, and IsSetYS100CommData accepts that
            ' name only for this model. Only this local array changes.
            Dim Dual1Index As Integer = Array.IndexOf(CommParaName, "PNO_DUAL1")
            CommParaName(Dual1Index) = "PNO_DUAL"
        End If

        ' Name i reads the 16-bit value at CommData offset i*2, so bytes 0..23 are used; for
        ' example, PNO_ALARM at index 9 reads bytes 18 and 19.
        For ic1 = 0 To 11
            If Not IsSetYS100CommData(CommParaName(ic1), Model, YSControl) Then
            Else
                ' Each accepted name grows the list by one slot, at CommDataAll.
                ReDim Preserve convParaList(CommDataAll)
                convParaList(CommDataAll).showFlg = False
                convParaList(CommDataAll).setFlg = True
                convParaList(CommDataAll).chgResult = ""
                convParaList(CommDataAll).afterPara = CommParaName(ic1)
                _host.GetParameterNoByKeyname(CommParaName(ic1).Trim, convParaList(CommDataAll).ParameterNo, DLLVer) 'パラメータ番号セット
                _host.GetParaData(convParaList(CommDataAll).ParameterNo, convParaList(CommDataAll).afterPara, "", "", "", "", 0, 0, False, False, False, False, False, DLLVer) '変換後パラメータが存在するかどうかのチェック
                CommDataSeries = BitConverter.ToInt16(CommData, ic1 * 2)

                'アドレス・ボーレイト・ストップビット・パリティ・通信切り替えの場合
                If 0 <= ic1 And ic1 <= 4 Then
                    convParaList(CommDataAll).afterData = CommDataSeries.ToString
                ElseIf 5 <= ic1 And ic1 <= 11 Then

                    ' Loop, trend, alarm and dual settings keep 0 and 1 as they are. A 2 is
                    ' written as 1 and recorded as a data change, with 2 kept as the before value.
                    ' Any other value leaves afterData unset.
                    If CommDataSeries = 0 Or CommDataSeries = 1 Then
                        convParaList(CommDataAll).afterData = CommDataSeries.ToString
                    ElseIf CommDataSeries = 2 Then
                        convParaList(CommDataAll).afterData = "1"
                        convParaList(CommDataAll).beforePara = convParaList(CommDataAll).afterPara
                        convParaList(CommDataAll).beforeData = CommDataSeries.ToString
                        convParaList(CommDataAll).beforeShowData = CommDataSeries.ToString
                        _host.GetSelectionName(convParaList(CommDataAll).ParameterNo, CInt(convParaList(CommDataAll).afterData), convParaList(CommDataAll).afterShowData, DLLVer)
                        convParaList(CommDataAll).showFlg = True
                        convParaList(CommDataAll).setFlg = True
                        addConvertList_Result(convParaList(CommDataAll), result.ChgData)
                    End If

                End If
                CommDataAll = CommDataAll + 1
            End If
        Next

        ' SetYS100CommData appends after the entries added here. The eight names that
        ' IsSetYS100CommData accepts for every model and mode make sure the list is not Nothing by
        ' then.
        SetYS100CommData(convParaList, CommData, Model, YSControl, DLLVer)
        Return True
    End Function

    ''' <summary>
    ''' Appends the user name and display entries taken from fixed bytes of the communication block.
    ''' Only the parts whose first byte or 16-bit value is non-zero are added, in the order NAME1,
    ''' NAME2, DISP1, DISP2.
    ''' </summary>
    Public Function SetYS100CommData(ByRef convParaList() As ParameterChangeList, CommData() As Byte, Model As YS_Model, YSControl As ControllerModes, Optional DLLVer As String = "") As Boolean
        'ユーザーコメント１,ユーザーコメント2,ディム,ディム
        Dim UserCommand(2), UserComment(2) As Byte
        ' Appending starts at the current list length, so convParaList must not be Nothing here.
        Dim CommDataAll As Integer = convParaList.Length
        Dim CommDataSeries As Integer = 0
        Dim UserCommandText, UserCommentText As String
        Dim CommParaName() As String = {"PNO_NAME1", "PNO_DISP1", "PNO_NAME2", "PNO_DISP2"}
        ' User names and displays exist only for YS1500 and YS1700 in programmable mode; for
        ' anything else nothing is added.
        If Not ((Model = YS_Model.YS1500 Or Model = YS_Model.YS1700) And YSControl = ControllerModes.ProgramableMode) Then
            Return True
        End If
        ' Bytes 24..26 and 29..31 hold three-character texts; a zero first byte means no text and
        ' skips that entry.
        UserCommand(0) = CommData(24) : UserCommand(1) = CommData(25) : UserCommand(2) = CommData(26)
        UserComment(0) = CommData(29) : UserComment(1) = CommData(30) : UserComment(2) = CommData(31)
        ' ASCII decoding keeps zero bytes as NUL characters and turns bytes above 0x7F into '?'.
        UserCommandText = System.Text.Encoding.ASCII.GetString(UserCommand)
        UserCommentText = System.Text.Encoding.ASCII.GetString(UserComment)

        If CommData(24) <> 0 Then
            ReDim Preserve convParaList(CommDataAll)
            _host.GetParameterNoByKeyname(CommParaName(0).Trim, convParaList(CommDataAll).ParameterNo, DLLVer)
            _host.GetParaData(convParaList(CommDataAll).ParameterNo, convParaList(CommDataAll).afterPara, "", "", "", "", 0, 0, False, False, False, False, False, DLLVer)

            convParaList(CommDataAll).afterData = UserCommandText
            convParaList(CommDataAll).setFlg = True
            convParaList(CommDataAll).showFlg = False
            CommDataAll = CommDataAll + 1
        End If
        If CommData(29) <> 0 Then
            ReDim Preserve convParaList(CommDataAll)
            _host.GetParameterNoByKeyname(CommParaName(2).Trim, convParaList(CommDataAll).ParameterNo, DLLVer)
            _host.GetParaData(convParaList(CommDataAll).ParameterNo, convParaList(CommDataAll).afterPara, "", "", "", "", 0, 0, False, False, False, False, False, DLLVer)

            convParaList(CommDataAll).afterData = UserCommentText
            convParaList(CommDataAll).setFlg = True
            convParaList(CommDataAll).showFlg = False
            CommDataAll = CommDataAll + 1
        End If
        ' Bytes 27-28 and 32-33 are 16-bit display values read in the platform's byte order; zero
        ' adds no entry.
        CommDataSeries = BitConverter.ToInt16(CommData, 27)
        If CommDataSeries <> 0 Then
            ReDim Preserve convParaList(CommDataAll)
            _host.GetParameterNoByKeyname(CommParaName(1).Trim, convParaList(CommDataAll).ParameterNo, DLLVer)

            _host.GetParaData(convParaList(CommDataAll).ParameterNo, convParaList(CommDataAll).afterPara, "", "", "", "", 0, 0, False, False, False, False, False, DLLVer)

            convParaList(CommDataAll).afterData = CommDataSeries.ToString
            convParaList(CommDataAll).setFlg = True
            convParaList(CommDataAll).showFlg = False
            CommDataAll = CommDataAll + 1
        End If
        CommDataSeries = BitConverter.ToInt16(CommData, 32)
        If CommDataSeries <> 0 Then
            ReDim Preserve convParaList(CommDataAll)
            _host.GetParameterNoByKeyname(CommParaName(3).Trim, convParaList(CommDataAll).ParameterNo, DLLVer)

            _host.GetParaData(convParaList(CommDataAll).ParameterNo, convParaList(CommDataAll).afterPara, "", "", "", "", 0, 0, False, False, False, False, False, DLLVer)

            convParaList(CommDataAll).afterData = CommDataSeries.ToString
            convParaList(CommDataAll).setFlg = True
            convParaList(CommDataAll).showFlg = False
            CommDataAll = CommDataAll + 1
        End If
    End Function

    ''' <summary>
    ''' The eight basic names are always set. PNO_LOOP2 and PNO_TRND2 need a mode other than single,
    ''' outside YS1350/YS1360. PNO_DUAL1 additionally excludes YS1310_S1, and PNO_DUAL2 excludes
    ''' both YS1310 variants. PNO_DUAL applies only to YS1310_S2, and any other name returns False.
    ''' </summary>
    Public Function IsSetYS100CommData(ParamName As String, Model As YS_Model, YSControl As ControllerModes) As Boolean
        Select Case ParamName
            Case "PNO_ADRS", "PNO_BPS", "PNO_STBIT", "PNO_PAR", "PNO_COMWR", _
                                        "PNO_LOOP1", "PNO_TRND1", "PNO_ALARM"
                'TRUEなデータはNULL
                Return True
            Case "PNO_LOOP2", "PNO_TRND2"
                If YSControl = ControllerModes.SingleMode Or Model = YS_Model.YS1350 Or Model = YS_Model.YS1360 Then
                    Return False
                Else
                    Return True
                End If
            Case "PNO_DUAL1"
                If YSControl = ControllerModes.SingleMode Or Model = YS_Model.YS1350 Or Model = YS_Model.YS1360 Or Model = YS_Model.YS1310_S1 Then
                    Return False
                Else
                    Return True
                End If
            Case "PNO_DUAL2"
                If YSControl = ControllerModes.SingleMode Or Model = YS_Model.YS1350 Or Model = YS_Model.YS1360 Or Model = YS_Model.YS1310_S1 Or Model = YS_Model.YS1310_S2 Then
                    Return False
                Else
                    Return True
                End If
            Case "PNO_DUAL"
                If Model = YS_Model.YS1310_S2 Then
                    Return True
                Else
                    Return False
                End If
            Case Else
                Return False
        End Select


    End Function

    ''' <summary>
    ''' YSS20 HD部分をシートにセットする。
    ''' </summary>
    ''' <param name="DataSheet"></param>
    ''' <param name="HDData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function SetYSS20ToDataSheet(ByRef DataSheet As YSSAddin.IELLEZA.DataSheetData, HDData() As String, PCmt() As String, KCmt() As String) As Boolean Implements YSSAddin.ITELDATEC.SetYSS20ToDataSheet
        If Not IsNothing(HDData) Then
            DataSheet.FileInfo(0, 0) = HDData(4) '製品番号
            DataSheet.FileInfo(1, 0) = HDData(5) : DataSheet.FileInfo(1, 1) = HDData(6) '最低レンジ
            DataSheet.FileInfo(2, 0) = HDData(7) : DataSheet.FileInfo(2, 1) = HDData(8) '最高レンジ
            DataSheet.FileInfo(3, 0) = HDData(9) : DataSheet.FileInfo(3, 1) = HDData(10) '最高SP値
            DataSheet.FileInfo(6, 0) = HDData(11) : DataSheet.FileInfo(6, 1) = HDData(12) 'MRV
            DataSheet.FileInfo(7, 0) = HDData(13) : DataSheet.FileInfo(7, 1) = HDData(14) '最低スパン
            DataSheet.FileInfo(8, 0) = "" : DataSheet.FileInfo(8, 1) = "" 'NULL
            DataSheet.FileInfo(9, 0) = HDData(15) : DataSheet.FileInfo(9, 1) = HDData(16) '最低SP値
            DataSheet.FileInfo(10, 0) = HDData(17) : DataSheet.FileInfo(10, 1) = HDData(18) 'CJモード
            DataSheet.FileInfo(11, 0) = HDData(19) : DataSheet.FileInfo(11, 1) = HDData(20) 'トレンド燐ar区間自動表示
            DataSheet.FileInfo(12, 0) = HDData(21) : DataSheet.FileInfo(12, 1) = HDData(22) 'パラメーターセッティング
            DataSheet.FileInfo(13, 0) = HDData(23) : DataSheet.FileInfo(13, 1) = HDData(24) '温度センサー異常検出
            DataSheet.FileInfo(14, 0) = HDData(25) : DataSheet.FileInfo(14, 1) = HDData(26) 'SP-PV モニタ0DPモード
            DataSheet.FileInfo(4, 0) = HDData(27) '製品番号
            DataSheet.FileInfo(5, 0) = ""
            For ic1 = 28 To UBound(HDData)
                DataSheet.FileInfo(5, 0) = DataSheet.FileInfo(5, 0) & HDData(ic1) & ControlChars.CrLf '製品番号
            Next
        End If
        If Not IsNothing(PCmt) Then
            ' Assigning the arrays makes DataSheet share them with the caller rather than receive
            ' copies.
            DataSheet.PPara = PCmt
        End If
        If Not IsNothing(KCmt) Then
            DataSheet.KPara = KCmt
        End If
    End Function

    ''' <summary>
    ''' YSS20のモデルと制御タイプを取得する。
    ''' </summary>
    ''' <param name="TypeAndControl"></param>
    ''' <param name="YS20Type"></param>
    ''' <param name="ControlMode"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetYSS20Type(ByVal TypeAndControl As String, ByRef YS20Type As YSSAddin.ITELDATEC.YS_Model, ByRef ControlMode As ControllerModes) As Boolean Implements YSSAddin.ITELDATEC.GetYSS20Type
        ' CInt throws on text that is not a number. The low byte selects the model from the
        ' single-bit codes 1, 2, 4, 8, 16 and 32; any other code gives None.
        Dim tmp_cmd As Integer = CInt(TypeAndControl)
        'モデルの判定
        Select Case (tmp_cmd Mod &H100)
            Case 1
                YS20Type = YS_Model.YS1700
            Case 2
                YS20Type = YS_Model.YS1500
            Case 32
                YS20Type = YS_Model.YS1310_S1
            Case 4
                YS20Type = YS_Model.YS1310_S2
            Case 8
                YS20Type = YS_Model.YS1350
            Case 16
                YS20Type = YS_Model.YS1360
            Case Else
                YS20Type = YS_Model.None
        End Select

        ' CInt of (x - 0.5) / 256 gives the high byte as long as the low byte stays small. For
        ' example, "2049" (0x801) gives 8 → programmable mode with YS1700, and 0x420 gives 4 →
        ' selector mode with YS1310_S1. Unlisted high values fall back to single mode.
        Select Case CInt((tmp_cmd - 0.5) / &H100)
            Case &H8
                ControlMode = ControllerModes.ProgramableMode
            Case &H1
                ControlMode = ControllerModes.SingleMode
            Case &H2
                ControlMode = ControllerModes.CascadeMode
            Case &H4
                ControlMode = ControllerModes.SelectorMode
            Case Else
                ControlMode = ControllerModes.SingleMode
        End Select
        Return True
    End Function

    ''' <summary>
    ''' ユーザープログラム名称を取得する
    ''' </summary>
    ''' <param name="ObjData"></param>
    ''' <param name="Model"></param>
    ''' <param name="YSControl"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetYSS20ProgramName(ObjData() As Byte, Model As YS_Model, YSControl As ControllerModes) As String Implements YSSAddin.ITELDATEC.GetYSS20ProgramName
        ' Same eight-byte rule as GetYSS100ProgramName, but read from offset 544 of the OBJ data;
        ' Nothing gives an empty name.
        Dim ic1 As Integer
        Dim UserProgramName As String = ""

        If IsNothing(ObjData) Then
            Return ""
        End If

        If Model = YS_Model.YS1700 And YSControl = ControllerModes.ProgramableMode Then
            For ic1 = 0 To 7
                If ObjData(544 + ic1) = 0 Then
                    Exit For
                End If
                ' Chr maps each byte through the current ANSI code page, and the first zero byte
                ' ends the name.
                UserProgramName = UserProgramName & Chr(ObjData(544 + ic1))
            Next
        Else
            UserProgramName = ""
        End If
        Return UserProgramName
    End Function

    ''' <summary>
    ''' 変換テーブルのインデックスを取得する。
    ''' </summary>
    ''' <param name="ConvertType">データタイプ</param>
    ''' <param name="YSModel">YSモデル</param>
    ''' <param name="YSControlMode">YS制御タイプ</param>
    ''' <param name="RomType">YS80のROMタイプ</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetConvertTypeIndex(ByVal ConvertType As Convert_Type, YSModel As YS_Model, YSControlMode As ControllerModes, RomType As Rom_Type) As Integer
        ' The returned value is the column index into each table entry's ena flags. YS80 ROMs are
        ' decided by RomType alone; the other types are decided by model and controller mode.
        If ConvertType = Convert_Type.YS80Rom Then
            'SL*C-Aのパラメータ変換を実施
            Return get_YS80_SLPC_Style(RomType)
        Else
            Select Case YSModel
                ' -1 tells convYSParameter to return an empty list.
                Case YS_Model.None
                    'モデルが特定できないため
                    Return -1
                Case YS_Model.YS1700, YS_Model.YS1500
                    Select Case YSControlMode
                        Case ControllerModes.ProgramableMode
                            Return 0
                        Case ControllerModes.SingleMode
                            Return 1
                        Case ControllerModes.CascadeMode
                            Return 2
                        Case ControllerModes.SelectorMode
                            Return 3
                    End Select
                ' Columns 4..7 cover YS1310_S1, YS1310_S2, YS1350 and YS1360 whatever the
                ' controller mode.
                Case YS_Model.YS1360
                    '200Jに指定したパラメータ変換表を追加する。
                    Return 7
                Case YS_Model.YS1350
                    Return 6
                Case YS_Model.YS1310_S1
                    Return 4
                Case YS_Model.YS1310_S2
                    Return 5
            End Select

        End If

    End Function

    ''' <summary>
    ''' A-type ROMs use column 1 and E-type ROMs column 0. SCMS and SPLR get -1, so convYSParameter
    ''' produces no parameters for them.
    ''' </summary>
    Private Function get_YS80_SLPC_Style(RomType As Rom_Type) As Integer
        Select Case RomType
            Case Rom_Type.SLPCA, Rom_Type.SLMCA
                Return 1
            Case Rom_Type.SLPCE, Rom_Type.SLMCE
                Return 0
            Case Else
                Return -1
        End Select

    End Function

    ''' <summary>
    ''' Reads header byte 1 of a YS100 upload. Unknown codes give YS_Model.None, which
    ''' GetConvertTypeIndex turns into -1.
    ''' </summary>
    Public Function GetYSS100Model(YS100Data As Byte) As YS_Model
        Select Case YS100Data
            Case 0
                'SP
                Return YS_Model.YS1700
            Case 1
                'SP
                Return YS_Model.YS1500
            Case 2
                'PID
                Return YS_Model.YS1310_S1
            Case 3
                Return YS_Model.YS1350
            Case 4
                Return YS_Model.YS1360
            Case 5
                Return YS_Model.YS1310_S2
            Case Else
                '未定義
                Return YS_Model.None
        End Select
    End Function

    ''' <summary>
    ''' The codes are swapped on purpose in the mapping: upload code 1 returns 2, and code 2 returns
    ''' 1.
    ''' </summary>
    Public Function GetYSS100Comm1(YS100Data As Byte) As Integer
        Select Case YS100Data
            Case 0
                '未定義
                Return 0
            Case 1
                'RS485
                Return 2
            Case 2
                'RS232C
                Return 1
            Case Else
                '未定義
                Return 0
        End Select
    End Function

    ''' <summary>
    ''' Unknown codes fall back to single mode, as GetYSS20Type does for unknown high bytes.
    ''' </summary>
    Public Function GetYSS100ControllerMode(YS100Data As Byte) As ControllerModes
        Select Case YS100Data
            Case 0
                'P
                Return ControllerModes.ProgramableMode
            Case 1
                'F
                Return ControllerModes.SingleMode
            Case 2
                'Aux
                Return ControllerModes.CascadeMode
            Case 3
                'オートチューニング
                Return ControllerModes.SelectorMode
            Case Else
                'F
                Return ControllerModes.SingleMode
        End Select
    End Function


    ''' <summary>
    ''' Up to eight characters from offset 48 of the program block, stopping at the first zero byte;
    ''' other models or modes give an empty name.
    ''' </summary>
    Public Function GetYSS100ProgramName(YS100PRGData() As Byte, Model As YS_Model, YSControl As ControllerModes) As String
        Dim ic1 As Integer
        Dim UserProgramName As String = ""
        If Model = YS_Model.YS1700 And YSControl = ControllerModes.ProgramableMode Then
            For ic1 = 0 To 7
                If YS100PRGData(48 + ic1) = 0 Then
                    Exit For
                End If
                UserProgramName = UserProgramName & Chr(YS100PRGData(48 + ic1))
            Next
        Else
            UserProgramName = ""
        End If
        Return UserProgramName
    End Function

    ''' <summary>
    ''' Rounds half away from zero to iDigits decimals. For example, 2.25 → Floor(22.5 + 0.5) / 10 =
    ''' 2.3, and -2.25 → Ceiling(-22.5 - 0.5) / 10 = -2.3.
    ''' </summary>
    Public Function ToHalfAdjust(dValue As Double, iDigits As Integer) As Double
        Dim iRound As Double

        iRound = (10 ^ iDigits)

        If dValue > 0 Then
            ToHalfAdjust = System.Math.Floor(dValue * iRound + 0.5) / iRound
        Else
            ToHalfAdjust = System.Math.Ceiling(dValue * iRound - 0.5) / iRound
        End If
    End Function

    ''' <summary>
    ''' YSS20,YSS100のデータ変換でVDIR2制御であればVDIRの値を取得する。
    ''' </summary>
    ''' <param name="ConvertData"></param>
    ''' <param name="YSControl"></param>
    ''' <param name="YSGovern"></param>
    ''' <remarks></remarks>
    Public Sub ConvVDIR(ByRef ConvertData As ParameterChangeList, YSControl As ControllerModes, YSGovern As ControlFunction, paramInit As String, DLLVer As String)
        'F制御
        If YSControl = ControllerModes.CascadeMode Or (YSControl = ControllerModes.ProgramableMode And YSGovern = ControlFunction.CascadeControl) Then
            ' In cascade mode, or in programmable mode with cascade control, the VDIR1 entry is
            ' retargeted to PNO_VDIR2. Its parameter number and afterPara are replaced, and it is
            ' marked as ChgPara.
            _host.GetParameterNoByKeyname("PNO_VDIR2", ConvertData.ParameterNo, DLLVer)
            _host.GetParaData(ConvertData.ParameterNo, ConvertData.afterPara, "", "", "", "", 0, 0, False, False, False, False, False, DLLVer)
            ' The init value is kept on the instance for CheckExistVDIR. The String converts
            ' implicitly to Integer and throws if it is not numeric.
            paraVDIR1Init = paramInit
            ConvertData.setFlg = True
            ConvertData.showFlg = True
            addConvertList_Result(ConvertData, result.ChgPara)
        End If
    End Sub


    ''' <summary>
    ''' YSS20,YSS100を投入してF制御にパラメータ変換を行ってVDIRの値が消えていないかチェックする。
    ''' </summary>
    ''' <param name="convParaList"></param>
    ''' <param name="Parameter"></param>
    ''' <param name="convertType"></param>
    ''' <param name="YSControl"></param>
    ''' <param name="DLLVer"></param>
    ''' <remarks></remarks>
    Public Sub CheckExistVDIR(ByRef convParaList As ParameterChangeList(), Parameter() As YSSAddin.IELLEZA.Parameter, convertType As Convert_Type, YSControl As ControllerModes, DLLVer As String) Implements YSSAddin.ITELDATEC.CheckExistVDIR
        ' After the host has applied the conversion, marks the first VDIR2 entry as ChgErr when
        ' its parameter number no longer appears in the host's parameter tree.
        Dim ic1, VDIR2Index As Integer
        Dim ConvAllData As Integer = 0
        Dim chkVDIR As Integer = -1
        Dim ExistFlg As Boolean = False

        ' Only YSS20 files and YS100 uploads are checked.
        If Not (convertType = Convert_Type.YS20File Or convertType = Convert_Type.YS100Upload) Then
            Return
        End If
        'Fコントロールでない場合は
        If YSControl <> YSSAddin.IYSS_Host.ControllerModes.CascadeMode Then
            ' Only CascadeMode is checked here; programmable mode with cascade control also
            ' returns at this point.
            Return
        End If
        ' ConvAllData receives the VDIR2 parameter number here, not a count.
        _host.GetParameterNoByKeyname("PNO_VDIR2", ConvAllData, DLLVer)

        ' Only the first entry with the VDIR2 parameter number is examined.
        For ic1 = 0 To convParaList.Length - 1
            If convParaList(ic1).ParameterNo = ConvAllData Then
                'VDIRの１で入っている値と同じもの場合は対比しない
                If paraVDIR1Init = CInt(convParaList(ic1).afterData) Then
                    ' An entry whose value equals the stored VDIR1 init is left alone; for
                    ' example, init 0 with afterData "0" ends the search with nothing flagged.
                    Exit For
                End If
                chkVDIR = ic1
                Exit For
            End If
        Next

        If chkVDIR = -1 Then
            Return
        End If
        ' If the number is found anywhere in the tree, the parameter still exists and no error is
        ' added.
        If CheckExistParamNo(Parameter, ConvAllData) = True Then
            '存在する場合は消えていないので、そのまま終了
            Return
        End If

        '消えている場合は3を入れる。
        addConvertList_Result(convParaList(chkVDIR), result.ChgErr)
    End Sub

    ''' <summary>
    ''' Searches every ParaDisp of every Parameter and every ParaInfo below it, skipping levels that
    ''' are Nothing. The outer array itself must not be Nothing.
    ''' </summary>
    Public Function CheckExistParamNo(Parameter As YSSAddin.IELLEZA.Parameter(), ParamNo As Integer) As Boolean
        Dim ic1, ic2, ic3 As Integer
        For ic1 = 0 To UBound(Parameter)
            If Not IsNothing(Parameter(ic1).ParaDisp) Then
                For ic2 = 0 To UBound(Parameter(ic1).ParaDisp)
                    If Not IsNothing(Parameter(ic1).ParaDisp) Then
                        If Not IsNothing(Parameter(ic1).ParaDisp(ic2).ParaInfo) Then
                            For ic3 = 0 To UBound(Parameter(ic1).ParaDisp(ic2).ParaInfo)
                                If Parameter(ic1).ParaDisp(ic2).ParaInfo(ic3).ParaNo = ParamNo Then
                                    'その階層にパラメータ番号が存在する場合はちゃんと消えていない
                                    Return True
                                End If
                            Next
                        End If
                    End If
                Next
            End If
        Next
        Return False

    End Function
    ''' <summary>
    ''' Normalises one program line to its bare command so that ConvYSS20Data can match it against
    ''' the control-function names.
    ''' </summary>
    Private Function GetSplitCommand(TextData As String) As String
        Dim Text As String
        Dim ib1, ib2 As Integer
        Dim atPos, prevSpace, ia1 As Integer
        Dim textLen As Integer
        Dim afterAt As String

        ' Tabs and full-width spaces both become single spaces before any splitting.
        Text = TextData.Replace(ControlChars.Tab, Space(1)).Replace(ChrW(&H3000), Space(1))

        ' Everything from the first ';' on is a comment and is dropped, and so is anything after a
        ' CR.
        ib1 = Text.IndexOf(";")
        If ib1 >= 0 Then
            Text = Text.Substring(0, ib1)
        End If
        ib1 = Text.IndexOf(ControlChars.Cr)
        If ib1 >= 0 Then
            Text = Text.Substring(0, ib1)
        End If

        TextData = Text.Trim
        Text = ""

        prevSpace = 0

        ' Runs of spaces collapse to one; for example, "LD   X1" becomes "LD X1".
        For ib2 = 1 To Len(TextData)

            If Mid(TextData, ib2, 1) = " " Then
                If prevSpace = 0 Then
                    Text = Text & Mid(TextData, ib2, 1)
                    prevSpace = 1
                End If
            Else
                prevSpace = 0
                Text = Text & Mid(TextData, ib2, 1)
            End If
        Next ib2

        If Text <> "" Then
            ' A leading '@' marks a label, and the text up to and including the first space after
            ' it is removed. For example, "@L1 BSC1" gives afterAt "L1 BSC1", ia1 = 3 and Mid from
            ' position 5, which is "BSC1". A label with nothing after it is kept whole.
            If Left(Text, 1) = "@" Then
                atPos = InStr(Text, "@")                         'Check for "@" Sign position
                If atPos > 0 Then
                    textLen = Len(Text)                          'Get length
                    afterAt = Right(Text, textLen - atPos)         'Strip "@" and Labl
                    ia1 = InStr(afterAt, " ")                    'Find next space
                    If ia1 > 0 Then
                        Text = Mid(Text, ia1 + 2)                 'Strip the space(s)
                    End If
                End If
            End If
        End If
        ' Upper-casing makes the match case-insensitive, so "bsc1" also matches BSC1.
        Return UCase(Text)
    End Function

End Class
