' Builds and parses the fixed 64 KB user-program image and provides the host helpers that add-ins
' call through IYSS_Host. GetModuleBinaryData lays out a header, two areas of four-byte
' instruction entries taken from _CompArray, a size word and a compressed module archive from
' GetCompressedBinaryData, then writes a 32-bit sum at the end. GetBinaryToModuledata reads header
' fields into _tmp_YSS_Data and passes the archive part to DecordModuleData. Both archive routines
' go through randomly named files in the VELNORIA temp folder, use clsFileIO to write or read the
' module, and delete the files afterwards. Multi-byte fields are big-endian: SetInt16Data writes
' them, and GetInt16Data and GetInt32Data read them. The rest covers status-bar progress and
' icons, byte-count text checks with sjisEnc, numeric key filtering, CSV export and ordering of
' module parts by sheet type.
Imports System.IO.Compression
Imports Microsoft.VisualBasic
Imports System.IO


Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements YSSAddin.IYSS_Host


#Region "定数定義"

    ''' <summary>
    ''' Chooses which status prefix ProgressBar_Start puts before the file name: STATUS_OPENING for
    ''' FileOpen, STATUS_SAVING for FileSave.
    ''' </summary>
    Private Enum ProgressMode
        FileOpen
        FileSave
    End Enum

#End Region

#Region "IYSS_Host 実装"

    ''' <summary>
    ''' Reads header fields from a full image into _tmp_YSS_Data, then decodes the archive at offset
    ''' 19746. That is where GetModuleBinaryData writes the compressed module, after its size word
    ''' at 19744. The two password arguments are stored as given, not read from the image. The
    ''' result comes from DecordModuleData, so it is False when the archive cannot be extracted or
    ''' read.
    ''' </summary>
    Friend Function GetBinaryToModuledata(ByRef byteArray() As Byte, isLowLevelPassword As Boolean, UserprogramPassword As String) As Boolean

        Dim index As Integer
        ' Receives the control function decoded from the archive. It stays local, so
        ' _tmp_YSS_Data.ControlFunc keeps the value read from the header.
        Dim cmd As YSSAddin.IYSS_Host.ControlFunction
        Dim ret As Boolean
        '共通部取得
        index = &H4
        ' Offsets 0 to 3 are skipped. The control-function word at offset 4 is read as a signed
        ' big-endian 16-bit value.
        _tmp_YSS_Data.ControlFunc = CType(GetInt16Data(byteArray, index), YSSAddin.IYSS_Host.ControlFunction)
        index += &H2
        ' GetStringData moves index past all 8 bytes and drops zero bytes, so a zero-padded name
        ' comes back without its padding.
        _tmp_YSS_Data.SystemData.UserProgramName = GetStringData(byteArray, index, &H8)
        _tmp_YSS_Data.SystemData.IsLowLevelPassword = isLowLevelPassword
        _tmp_YSS_Data.SystemData.UserprogramPassword = UserprogramPassword
        ' These steps only track the layout. index is set again to an absolute offset before the
        ' user data is read, so nothing here affects that read.
        index += &H10
        'プログラム種別
        'CSCPR1
        'CSCPR2
        'Reserve
        index += &H18


        'ユーザーデータ
        Dim tmp2(45786) As Byte
        index = 19746
        ' Copies 45,787 bytes, offsets 19746 through 65532. byteArray must hold at least 65,533
        ' bytes or ConstrainedCopy throws ArgumentException.
        Array.ConstrainedCopy(byteArray, index, tmp2, 0, tmp2.Length)
        ' byteArray is ByRef, so afterwards the caller's variable holds only these trimmed archive
        ' bytes, not the full image.
        byteArray = tmp2
        'ユーザーデータ解析
        ret = DecordModuleData(tmp2, cmd, _tmp_YSS_Data.Module_SheetInfo, _tmp_YSS_Data.Module_PartsInfo)

        GetBinaryToModuledata = ret

    End Function

    ''' <summary>
    ''' Builds the full 65,536-byte image from m_YSS_Data, pluginCMP and _CompArray. Layout: header
    ''' at bytes 0–63, main instruction area at 64–19263, second area at 19264–19743, archive size
    ''' word at 19744–19745, archive from 19746, and a big-endian 32-bit sum at 65532–65535.
    ''' MainSize and ArchiveSize are returned through ByRef. Returns Nothing when
    ''' GetCompressedBinaryData fails.
    ''' </summary>
    Friend Function GetModuleBinaryData( _
                                        ByVal [Password] As String _
                                        , ByRef MainSize As Integer _
                                        , ByRef ArchiveSize As Integer _
                                        , ByVal IsLowLevelPassword As Boolean _
                                        ) As Byte()

        Dim FuncMode As Boolean

        Dim tmp() As Byte = New Byte(65535) {} '64KB
        Dim TmpByteArray() As Byte

        Dim tPointer As Integer = 0 '作業用インデックス
        Dim ArrayPointer As Integer = 0 '演算コード・オペランドインデックス
        Dim tmpUInt32 As UInt32  'チェックサム
        Dim tmpUInt32Byte() As Byte
        ' Index in _CompArray of the first end-of-main marker. The second instruction area resumes
        ' from it, and it stays 0 when no marker is found.
        Dim Step1 As Integer

        'ユーザープログラムオープン

        For i As Integer = 0 To tmp.Length - 1 Step 1
            ' Every byte starts as &HFF, so any gap or field not written below reads as &HFF in
            ' the image.
            tmp(i) = &HFF
        Next

        'ヘッダー
        tmp(tPointer) = &H55
        tPointer += 1
        tmp(tPointer) = &H50
        tPointer += 1
        tmp(tPointer) = &H31
        tPointer += 1
        tmp(tPointer) = 0 'F/W version
        tPointer += 1
        ' SetInt16Data writes the low 16 bits high byte first and advances tPointer by 2. Offsets
        ' 4–5 get the control function and 6–7 get CPO_FLG.
        SetInt16Data(tmp, CInt(m_YSS_Data.ControlFunc), tPointer)
        SetInt16Data(tmp, pluginCMP.CPO_FLG, tPointer)

        ' The name fills offsets 8–15 with one byte per character: the first byte BitConverter
        ' gives for Asc's value, which is the low byte on little-endian platforms. Short names are
        ' zero-padded and characters past the eighth are dropped.
        For i As Integer = 0 To 7 Step 1
            If i <= m_YSS_Data.SystemData.UserProgramName.Length - 1 Then
                tmp(tPointer) = BitConverter.GetBytes(Asc(m_YSS_Data.SystemData.UserProgramName(i)))(0)
            Else
                tmp(tPointer) = 0
            End If
            tPointer += 1
        Next

        tmp(tPointer) = &H0 'IO
        tPointer += 1

        '予備
        For i As Integer = 1 To 16 - 1 Step 1
            ' Fifteen reserve bytes at offsets 17–31, after the IO byte at 16, so the password
            ' starts at 32.
            tmp(tPointer) = &HFF
            tPointer += 1
        Next

        '暗号
        If IsNothing([Password]) Then
            ' A missing password is written as eight zero bytes.
            [Password] = ""
        End If
        ' The password fills offsets 32–39 the same way as the name: one byte per character,
        ' zero-padded, cut at 8 characters.
        For i As Integer = 0 To 7 Step 1
            If i <= [Password].Length - 1 Then
                tmp(tPointer) = BitConverter.GetBytes(Asc([Password](i)))(0)
            Else
                tmp(tPointer) = 0
            End If
            tPointer += 1
        Next

        tmp(tPointer) = &H0 '程序編碼 A
        tPointer += 1
        tmp(tPointer) = &HFF '程序編碼 L
        tPointer += 1

        Dim IsLowLevelPasswordUInt As Integer
        ' Low-level password flag at offsets 42–43: 1 when set, &HFFFF when not.
        If IsLowLevelPassword Then
            IsLowLevelPasswordUInt = 1
        Else
            IsLowLevelPasswordUInt = &HFFFF
        End If

        SetInt16Data(tmp, IsLowLevelPasswordUInt, tPointer)

        '予備
        For i As Integer = &HC To &H10 - 1 Step 1
            ' Four reserve bytes (loop &HC to &HF) at offsets 44–47, which puts Program_Type at
            ' 48–49.
            tmp(tPointer) = &HFF
            tPointer += 1
        Next

        SetInt16Data(tmp, m_YSS_Data.SystemData.Program_Type, tPointer)

        '予備
        For i As Integer = &H2 To &H4 - 1 Step 1
            ' Two reserve bytes at offsets 50–51. CSCPR1_Step and CSCPR2_Step follow at 52–55.
            tmp(tPointer) = &HFF
            tPointer += 1
        Next

        SetInt16Data(tmp, pluginCMP.CSCPR1_Step, tPointer)

        SetInt16Data(tmp, pluginCMP.CSCPR2_Step, tPointer)

        'Reserve
        For i As Integer = &H8 To &H10 - 1 Step 1
            ' Eight reserve bytes at offsets 56–63 end the header, so tPointer is &H40 (64) when
            ' the instruction areas begin.
            tmp(tPointer) = &HFF
            tPointer += 1
        Next

        'CSCTL 11 words
        FuncMode = False
        ' Each entry is an op code then an operand, 2 bytes each. That makes 4 bytes per entry and
        ' (19264 − 64) / 4 = 4800 entries in the main area. Entries past 4800 before a marker are
        ' not written here.
        Do While tPointer < &H4B40 '19,264 *出力オフセットに注意

            ' With no compiled program, FuncMode is set at once and the whole area is filled with
            ' &HFF.
            If IsNothing(_CompArray.OpeCode) Then
                FuncMode = True
            Else
                ' Op code &H79 with operand 3 marks the end of the main part. Only the first
                ' marker counts; once FuncMode is set, MainSize and Step1 are kept.
                If Not FuncMode AndAlso ArrayPointer <= _CompArray.OpeCode.Length - 1 AndAlso _
                   (_CompArray.OpeCode(ArrayPointer) = &H79 _
                   And _CompArray.Operand(ArrayPointer) = &H3) Then
                    '演算コード 79 オペランド 3 で1000 word以内に出力 移動後 "MainSize"
                    MainSize = tPointer - &H40 '128/2  '手動運転で出力 xx kbyte= この数値 * 2
                    ' MainSize counts the instruction bytes before the marker. A marker at index
                    ' 10 gives tPointer 64 + 10 × 4 = 104 and MainSize 40.
                    Step1 = ArrayPointer
                    FuncMode = True
                End If
            End If

            ' FuncMode is set before this test, so the marker entry and everything after it are
            ' written as &HFFFFFFFF here; the second area carries them instead.
            If FuncMode OrElse ArrayPointer > _CompArray.OpeCode.Length - 1 Then
                '規定以下の演算コード構文は "&HFFFFFFFF"で出力
                tmp(tPointer) = &HFF
                tPointer += 1
                tmp(tPointer) = &HFF
                tPointer += 1
                tmp(tPointer) = &HFF
                tPointer += 1
                tmp(tPointer) = &HFF
                tPointer += 1
            Else
                ' Only the low 16 bits of the op code and of the operand are stored.
                SetInt16Data(tmp, _CompArray.OpeCode(ArrayPointer), tPointer)
                SetInt16Data(tmp, _CompArray.Operand(ArrayPointer), tPointer)
            End If
            ArrayPointer += 1
        Loop


        'CSCSL 220 words
        ArrayPointer = Step1
        ' The second area is 19744 − 19264 = 480 bytes, which is 120 entries, starting at Step1.
        ' With no marker, Step1 is 0, so this area repeats the program from its first instruction
        ' and MainSize keeps the caller's value. Entries past the end of _CompArray are written as
        ' &HFFFFFFFF.
        Do While tPointer < &H4D20 '19,744
            If IsNothing(_CompArray.OpeCode) OrElse ArrayPointer > _CompArray.OpeCode.Length - 1 Then
                '規定以下の演算コード構文は "&HFFFFFFFF"で出力
                tmp(tPointer) = &HFF
                tPointer += 1
                tmp(tPointer) = &HFF
                tPointer += 1
                tmp(tPointer) = &HFF
                tPointer += 1
                tmp(tPointer) = &HFF
                tPointer += 1
            Else
                SetInt16Data(tmp, _CompArray.OpeCode(ArrayPointer), tPointer)
                SetInt16Data(tmp, _CompArray.Operand(ArrayPointer), tPointer)
            End If
            ArrayPointer += 1
        Loop

        'CSCSL 220 residual(320 - 100)

        'ユーザーデータ
        TmpByteArray = GetCompressedBinaryData(m_YSS_Data.ControlFunc, m_YSS_Data.Module_SheetInfo, m_YSS_Data.Module_PartsInfo)
        ' When the module cannot be written or compressed, no image is produced, although MainSize
        ' may already have been set above.
        If IsNothing(TmpByteArray) Then
            Return Nothing
        End If
        ' The size counts the 2-byte size word itself and is rounded up to even. For example, a
        ' 1001-byte archive gives 1003, then 1004.
        ArchiveSize = TmpByteArray.Length + 2  '2byte加算(ワードサイズで設定する為)
        If ArchiveSize Mod 2 <> 0 Then
            ArchiveSize += 1
        End If

        'Archvie size
        SetInt16Data(tmp, ArchiveSize, tPointer)

        'CSET1 ユーザーデータ
        Array.ConstrainedCopy(TmpByteArray, 0, tmp, tPointer, TmpByteArray.Length)
        ' The archive copied above starts at offset 19746. One longer than 45,790 bytes does not
        ' fit in the buffer and ConstrainedCopy throws. One longer than 45,786 bytes reaches
        ' offsets 65532 and up, which the sum below overwrites.
        tPointer += TmpByteArray.Length

        '予備
        For i As Integer = tPointer To &HFFFC - 1 Step 1
            ' The loop's upper bound is fixed when the loop starts, so this pads from the end of
            ' the archive up to &HFFFC while tPointer advances with i.
            tmp(tPointer) = &HFF
            tPointer += 1
        Next

        'チェックサム用アーカイブ
        '64KB
        Dim tmp2(tmp.Length - 1 - 8) As Byte
        ' The summed region is offsets 4 through 65531 (65,528 bytes). It leaves out the first 4
        ' bytes and the checksum slot, and its length is a multiple of 4, as CalcSum4 needs.
        Array.ConstrainedCopy(tmp, 4, tmp2, 0, tmp2.Length)

        'チェックサム
        'ファイル末尾にロングワード単位で"adding"した値を記録する
        tPointer = &HFFFC
        tmpUInt32 = CalcSum4(tmp2)
        tmpUInt32Byte = BitConverter.GetBytes(tmpUInt32)
        ' BitConverter gives little-endian bytes on usual platforms, so walking them from index 3
        ' down stores the sum big-endian at 65532–65535.
        For i As Integer = 3 To 0 Step -1
            tmp(tPointer) = tmpUInt32Byte(i)
            tPointer += 1
        Next

        GetModuleBinaryData = tmp

        'CSETAENDに該当するプロセスは発生しない

    End Function


    ''' <summary>
    ''' Writes the module to a temp .mod file through clsFileIO.ModuleWrite, compresses it into a
    ''' temp .xip with Compression, and returns the .xip bytes. Random names keep calls apart, and
    ''' CreateNew makes compression fail rather than overwrite an existing file. Returns Nothing
    ''' when ModuleWrite or Compression returns False, or when ReadFile fails. An exception also
    ''' returns Nothing, after showing MSG_ERR_FILEOUTPUT.
    ''' </summary>
    Public Function GetCompressedBinaryData(ByVal ControlFunc As YSSAddin.IYSS_Host.ControlFunction, ByVal SheetInfo() As YSSAddin.ITELDATOR.SheetInfo, ByVal PartsInfo() As YSSAddin.ITELDATOR.PartsInfo) As Byte() Implements YSSAddin.IYSS_Host.GetCompressedBinaryData
        Dim FI As New clsFileIO
        Dim ModuleFullpath As String
        Dim ModuleFileName As String
        Dim ModuleFolderPath As String
        ' The leading "\" is needed because names are joined to the folder by plain string
        ' concatenation, not Path.Combine.
        Dim OutFilename As String = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName) & ".xip"
        Dim OutFileFullpath As String
        Dim RtnOutFileData() As Byte = Nothing

        ModuleFileName = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName) & ".mod"

        ModuleFolderPath = GetFolderPath_VELNORIA_Temp()
        ModuleFullpath = ModuleFolderPath & ModuleFileName
        OutFileFullpath = ModuleFolderPath & OutFilename


        ' Finally also runs on the early Return Nothing paths. File.Delete does not throw when the
        ' .mod or .xip was never created.
        Try

            'モジュールファイル出力
            If Not FI.ModuleWrite(ModuleFullpath, ControlFunc, SheetInfo, PartsInfo, Nothing, Nothing) Then
                'エラー
                Return Nothing
            End If

            '圧縮
            If Not Compression(OutFileFullpath, ModuleFullpath, FileMode.CreateNew) Then
                'エラー
                Return Nothing
            End If

            RtnOutFileData = ReadFile(OutFileFullpath)


        Catch ex As Exception
            '異常終了
            MsgBox(My.Resources.MSG_ERR_FILEOUTPUT, MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly)
        Finally
            '一時ファイル削除
            File.Delete(OutFileFullpath)
            File.Delete(ModuleFullpath)
        End Try

        Return RtnOutFileData

    End Function

    ''' <summary>
    ''' Reverses GetCompressedBinaryData: writes the bytes to a temp .xip, extracts the entry
    ''' matched by the ".mod" extension into the temp folder, and fills ControlFunc, SheetInfo and
    ''' PartsInfo through clsFileIO.ModuleRead. Returns True only when a name came back from
    ''' extraction and ModuleRead succeeded. Any exception gives False.
    ''' </summary>
    Public Function DecordModuleData(ByVal BinaryData() As Byte, ByRef ControlFunc As YSSAddin.IYSS_Host.ControlFunction, ByRef SheetInfo() As YSSAddin.ITELDATOR.SheetInfo, ByRef PartsInfo() As YSSAddin.ITELDATOR.PartsInfo) As Boolean Implements YSSAddin.IYSS_Host.DecordModuleData
        Dim FI As New clsFileIO
        Dim ExtractFile As String = ""
        Dim strTmp As String = ""
        Dim TmpFilename As String

        TmpFilename = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName) & ".xip"

        Dim tmpFolder As String = GetFolderPath_VELNORIA_Temp()
        Dim tmpIPFullPath As String = tmpFolder & TmpFilename
        Try
            ' WriteFile's result is not checked. If the file is not written, extraction leaves
            ' strTmp empty and the method returns False.
            Call WriteFile(BinaryData, tmpIPFullPath)
            Extract_File(tmpIPFullPath, ".mod", tmpFolder, strTmp)
            ExtractFile = tmpFolder & "\" & strTmp

            ' Extract_File's return value is not used. A non-empty strTmp is what shows that an
            ' entry was extracted.
            If String.IsNullOrEmpty(strTmp) = False Then
                If Not FI.ModuleRead(ExtractFile, ControlFunc, SheetInfo, PartsInfo, Nothing, Nothing) Then
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            Return False

        Finally
            ' The extracted file is deleted only when a name came back. The .xip is removed
            ' whatever the outcome of the read.
            If String.IsNullOrEmpty(strTmp) = False Then
                File.Delete(ExtractFile)
            End If
            File.Delete(tmpIPFullPath)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' Reads intMaxLength bytes at index as characters through Chr, skipping every zero byte, not
    ''' only trailing ones, and moves index past the whole field. For example, two non-zero bytes
    ''' followed by six zeros give a 2-character string, and index grows by 8.
    ''' </summary>
    Private Function GetStringData(ByVal SourceArray() As Byte, ByRef index As Integer, ByVal intMaxLength As Integer) As String
        Dim tmp(intMaxLength - 1) As Byte
        Dim Str1 As String = ""
        Array.ConstrainedCopy(SourceArray, index, tmp, 0, tmp.Length)

        For i As Integer = 0 To tmp.Length - 1 Step 1
            If tmp(i) <> 0 Then
                Str1 &= (Chr(tmp(i))).ToString
            End If
        Next
        index += tmp.Length
        Return Str1

    End Function

    ''' <summary>
    ''' Reads two bytes at index as a big-endian signed value and advances index by 2. &amp;HFF
    ''' &amp;HFF gives −1 and &amp;H01 &amp;H2C gives 300, widened to Int32.
    ''' </summary>
    Friend Function GetInt16Data(ByVal SourceArray() As Byte, ByRef index As Integer) As Int32
        Dim tmp(1) As Byte
        Array.ConstrainedCopy(SourceArray, index, tmp, 0, 2)
        GetInt16Data = ByteToInt16(tmp)
        index += 2
    End Function

    ''' <summary>
    ''' Reverses the two bytes in place, which changes the caller's array; GetInt16Data passes a
    ''' fresh copy. On little-endian platforms this turns big-endian input into the order ToInt16
    ''' expects.
    ''' </summary>
    Private Function ByteToInt16(ByVal byteData() As Byte) As Int32
        Array.Reverse(byteData, 0, 2)
        ByteToInt16 = BitConverter.ToInt16(byteData, 0)
    End Function

    ''' <summary>
    ''' Same as GetInt16Data with four bytes: 00 00 01 00 gives 256, and index advances by 4.
    ''' </summary>
    Friend Function GetInt32Data(ByVal SourceArray() As Byte, ByRef index As Integer) As Int32
        Dim tmp(3) As Byte
        Array.ConstrainedCopy(SourceArray, index, tmp, 0, 4)
        GetInt32Data = ByteToInt32(tmp)
        index += 4
    End Function

    Private Function ByteToInt32(ByVal byteData() As Byte) As Int32
        Array.Reverse(byteData, 0, 4)
        ByteToInt32 = BitConverter.ToInt32(byteData, 0)
    End Function

    ''' <summary>
    ''' Writes the low 16 bits of intValue high byte first and advances index by 2. Higher bits are
    ''' dropped, so 1 gives 00 01, &amp;HFFFF gives FF FF, and 70000 (&amp;H11170) gives 11 70.
    ''' Assumes BitConverter's little-endian order.
    ''' </summary>
    Private Sub SetInt16Data(ByRef SourceArray() As Byte, intValue As Int32, ByRef index As Integer)
        Dim Blen() As Byte

        Blen = BitConverter.GetBytes(intValue)

        SourceArray(index) = Blen(1)
        index += 1

        SourceArray(index) = Blen(0)
        index += 1
    End Sub

    ''' <summary>
    ''' Sums the array as big-endian 16-bit words modulo 65536. For example, FF FF plus 00 02 gives
    ''' 1. The length must be even, or copying the last word throws.
    ''' </summary>
    Private Function CalcSum2(ByVal b() As Byte) As UInt16

        Dim re As UInt32 = 0
        Dim work() As Byte
        Dim i As Integer

        ReDim work(1)
        For i = 0 To b.Length - 1 Step 2

            '上位1バイトと下位1バイトの配置を反転する
            Array.Copy(b, i, work, 0, 2)
            Array.Reverse(work)

            re += BitConverter.ToUInt16(work, 0)
            If re > UInt16.MaxValue Then
                re -= (UInt16.MaxValue + 1)
            End If
        Next

        CalcSum2 = re

    End Function

    ''' <summary>
    ''' Works like CalcSum2 with 32-bit big-endian words summed modulo 2^32. The running total is an
    ''' Int64, so adding cannot overflow before the wrap: &amp;HFFFFFFFF + 2 gives 1. The length
    ''' must be a multiple of 4.
    ''' </summary>
    Public Function CalcSum4(ByVal b As Byte()) As UInt32

        Dim re As Int64 = 0
        Dim work() As Byte
        Dim i As Integer

        ReDim work(3)
        For i = 0 To b.Length - 1 Step 4
            '上位2バイトと下位2バイトの配置を反転する
            Array.Copy(b, i, work, 0, 4)
            Array.Reverse(work)

            re += BitConverter.ToUInt32(work, 0)

            If re > UInt32.MaxValue Then
                re -= (CType(UInt32.MaxValue, Int64) + 1)
            End If
        Next

        CalcSum4 = CType(re, UInt32)

    End Function

    ''' <summary>
    ''' Opens the archive at strZipPath. If CheckFileExists finds the entry named by
    ''' ExtractFilePath, extracts it into that path's folder, then closes the archive.
    ''' </summary>
    Private Function Extract_File(ByVal strZipPath As String, ByVal ExtractFilePath As String) As Boolean
        Dim zip As New ZipFile(strZipPath)
        Dim OK As Boolean
        Dim FileIndex As Integer = zip.CheckFileExists(ExtractFilePath, False)

        If FileIndex <> -1 Then
            '存在する？
            zip.Extract(FileIndex, Path.GetDirectoryName(ExtractFilePath), "")
        End If

        zip.Close()

        Return OK
    End Function

    ''' <summary>
    ''' Looks up an entry by the Extention argument (DecordModuleData passes ".mod") and extracts it
    ''' into ExtractOutDir, handing strGetFileName ByRef to zip.Extract. Exceptions are swallowed.
    ''' Every path returns False, so callers judge success from strGetFileName.
    ''' </summary>
    Private Function Extract_File(ByVal strZipPath As String, ByVal Extention As String, ByVal ExtractOutDir As String, ByRef strGetFileName As String) As Boolean

        Dim zip As ZipFile = Nothing

        Try

            zip = New ZipFile(strZipPath)
            Dim FileIndex As Integer = zip.CheckFileExists(Extention, True)
            ' −1 means no matching entry. Finally still closes the archive on this early return.
            If FileIndex = -1 Then
                Return False
            End If

            zip.Extract(FileIndex, ExtractOutDir, strGetFileName)

        Catch ex As Exception
        Finally
            If IsNothing(zip) = False Then
                zip.Close()
            End If
        End Try

        Return False

    End Function


    ''' <summary>
    ''' Reads the whole file with one Read call into a buffer sized from the stream length; an empty
    ''' file gives an empty array. Any exception, including a missing file, gives Nothing, and
    ''' Finally closes the stream.
    ''' </summary>
    Private Function ReadFile(ByVal FilePath As String) As Byte()

        Dim w_fstream_u As FileStream = Nothing
        Dim w_buff() As Byte
        Dim w_ret As Integer

        Try
            w_fstream_u = New FileStream(FilePath, FileMode.Open, FileAccess.Read)

            ReDim w_buff(CInt(w_fstream_u.Length - 1))
            w_ret = w_fstream_u.Read(w_buff, 0, w_buff.Length)

            Return w_buff

        Catch ex As Exception

            Return Nothing


        Finally

            If IsNothing(w_fstream_u) = False Then
                w_fstream_u.Close()
            End If

        End Try

    End Function


    ''' <summary>
    ''' CreateNew makes this return False when the file already exists. The callers pass fresh
    ''' random names.
    ''' </summary>
    Private Function WriteFile(ByVal Blen() As Byte, ByVal FilePath As String) As Boolean

        Dim w_fstream_u As FileStream = Nothing

        Try
            w_fstream_u = New FileStream(FilePath, FileMode.CreateNew, FileAccess.Write)

            w_fstream_u.Write(Blen, 0, Blen.Length)

            Return True

        Catch ex As Exception
            Return False

        Finally
            If IsNothing(w_fstream_u) = False Then
                w_fstream_u.Close()
            End If
        End Try

    End Function


    ''' <summary>
    ''' Maps a byte to a two-character bit string by range: 0–42 gives "00", 43–128 "01", 129–212
    ''' "10" and 213–255 "11". For example, 200 gives "10".
    ''' </summary>
    Private Function subtract_tone(ByVal a_element As Byte) As String
        If a_element < 43 Then
            Return "00"
        ElseIf a_element < 129 Then
            Return "01"
        ElseIf a_element < 213 Then
            Return "10"
        Else
            Return "11"
        End If

    End Function

    ''' <summary>
    ''' Shows msg in the main status strip label.
    ''' </summary>
    Public Sub ShowMessage(ByVal plugin As YSSAddin.ICYVILOR, ByVal msg As String) Implements YSSAddin.IYSS_Host.ShowMessage
        ToolStripStatusLabel1.Text = msg
    End Sub

    ''' <summary>
    ''' A linear, case-sensitive search of strModInfo by sModuleMark; the first match wins. With no
    ''' match the function ends without Return and yields ModuleInfo's default value.
    ''' </summary>
    Public Function GetModuleInfo(ByVal ModuleMark As String) As YSSAddin.ITELDATOR.ModuleInfo Implements YSSAddin.IYSS_Host.GetModuleInfo

        Dim i As Integer
        For i = 0 To strModInfo.Length - 1
            If strModInfo(i).sModuleMark.Equals(ModuleMark) Then
                Return strModInfo(i)
            End If
        Next
    End Function

    ''' <summary>
    ''' Only the YS1000_Setting tool type gets a fresh YSS_Data. Other tool types leave m_YSS_Data
    ''' as it was.
    ''' </summary>
    Private Sub CreateDefaultData()
        Select Case VELNORIAToolType
            Case TOOL_TYPE.YS1000_Setting
                m_YSS_Data = New YSS_Data

            Case TOOL_TYPE.YS1000_Support
            Case TOOL_TYPE.YS100_DataEx
            Case TOOL_TYPE.MultiMonitor

        End Select
    End Sub

    ''' <summary>
    ''' Images 0, 1 and 2 of ImageListCommStatus go with ON, OFF and Delay, and OFF clears the text.
    ''' Any other value clears both image and text.
    ''' </summary>
    Public Sub SetCommStatusICON(ByRef ToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel, ByVal CommStatus As YSSAddin.IYSS_Host.CommStatusICON) Implements YSSAddin.IYSS_Host.SetCommStatusICON
        Dim tmpImage As Image = Nothing
        Dim tmpString As String = ""
        Select Case CommStatus
            Case YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON
                tmpImage = ImageListCommStatus.Images(0)
                tmpString = _CommStatus_ON

            Case YSSAddin.IYSS_Host.CommStatusICON.CommStatus_OFF
                tmpImage = ImageListCommStatus.Images(1)
                tmpString = ""

            Case YSSAddin.IYSS_Host.CommStatusICON.CommStatus_Delay
                tmpImage = ImageListCommStatus.Images(2)
                tmpString = _CommStatus_DELAY
        End Select

        ToolStripStatusLabel.Image = tmpImage
        ToolStripStatusLabel.Text = tmpString
    End Sub

    ''' <summary>
    ''' Creates the folder if it is missing. Any exception is swallowed, so callers cannot tell that
    ''' creation failed.
    ''' </summary>
    Public Sub CheckCreateFolder(ByVal Path As String) Implements YSSAddin.IYSS_Host.CheckCreateFolder
        Try
            If Not System.IO.Directory.Exists(Path) Then
                System.IO.Directory.CreateDirectory(Path)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns False when no data is loaded. If a name is already set, returns True and copies it
    ''' out without a dialog. Otherwise InputProgForm asks for a name, and UserProgname is set only
    ''' when the dialog returns OK.
    ''' </summary>
    Public Function Check_Userprogramname(ByRef UserProgname As String) As Boolean Implements YSSAddin.IYSS_Host.Check_Userprogramname

        If IsNothing(m_YSS_Data) Then
            Return False
        End If

        Dim tmp As String
        Dim DialogResult_OK As Boolean
        Dim form As InputProgForm

        tmp = m_YSS_Data.SystemData.UserProgramName

        If String.IsNullOrEmpty(m_YSS_Data.SystemData.UserProgramName) Then
            form = New InputProgForm
            form.PNO_PROG = tmp
            form.Host = Me
            DialogResult_OK = form.ShowDialog = Windows.Forms.DialogResult.OK
            If DialogResult_OK Then
                UserProgname = form.PNO_PROG
            End If
        Else
            DialogResult_OK = True
            UserProgname = m_YSS_Data.SystemData.UserProgramName
        End If
        Return DialogResult_OK
    End Function

    '37vbcode.chm
    Friend Function CheckUserProgramData(ByVal InputData As String) As Boolean

        ' Accepts only non-empty text in which each character's Asc value is from &H21 to &H7E,
        ' the printable range without space. "AB-1" passes, while "AB 1" fails on the space
        ' (&H20).
        Dim i As Integer
        Dim iCode As Integer

        If String.IsNullOrEmpty(InputData) Then
            Return False
        End If

        For i = 0 To InputData.Length - 1 Step 1
            iCode = Asc(InputData(i))
            If iCode < &H21 Or iCode > &H7E Then
                Return False
            End If

        Next

        Return True

    End Function

    ''' <summary>
    ''' True when sjisEnc's byte count is exactly twice the character count; for example, 3
    ''' characters encoding to 6 bytes. An empty string gives 0 = 0, so it is True here and in
    ''' IsHankaku.
    ''' </summary>
    Public Function IsZenkaku(ByVal CheckString As String) As Boolean Implements YSSAddin.IYSS_Host.IsZenkaku
        Dim bytecount As Integer

        bytecount = sjisEnc.GetByteCount(CheckString)


        Return CBool(bytecount = CheckString.Length * 2)

    End Function

    ''' <summary>
    ''' True when sjisEnc's byte count equals the character count.
    ''' </summary>
    Public Function IsHankaku(ByVal CheckString As String) As Boolean Implements YSSAddin.IYSS_Host.IsHankaku
        Dim bytecount As Integer

        bytecount = sjisEnc.GetByteCount(CheckString)

        Return CBool(bytecount = CheckString.Length)
    End Function


    ''' <summary>
    ''' Filters one typed key for a numeric text box: returns KeyAscii unchanged to accept it, or 0
    ''' to reject it. Checks use sOutText, the text with the current selection removed, so a key
    ''' that replaces a selection is judged on what would remain. nInputType decides whether
    ''' backspace, minus and the decimal separator are allowed. nIntegerLength and nDecimalLength
    ''' cap the digit counts, with 0 meaning no cap.
    ''' </summary>
    Public Function NumKeyPressCheck(ByVal KeyAscii As Integer, _
                                     ByVal nInputType As YSSAddin.IYSS_Host.InputType, _
                                     ByVal sControlText As String, _
                                     ByVal lControlSelStart As Long, _
                                     ByVal lControlSelLength As Long, _
                                     ByVal nIntegerLength As Integer, _
                                     ByVal nDecimalLength As Integer _
                                     ) As Integer _
                                     Implements YSSAddin.IYSS_Host.NumKeyPressCheck
        Dim i As Integer
        Dim lSelEnd As Long
        Dim nDecimal As Integer
        Dim nMaxLen As Integer
        Dim sOutText As String
        Dim DecimalSeparator As String


        ' The separator follows the current culture, and only its first character is compared with
        ' KeyAscii.
        DecimalSeparator = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        If sControlText <> "" Then
            ' With the caret before a leading minus and nothing selected, the whole text is
            ' treated as selected. sOutText then ends up empty, so the checks below see no minus
            ' and no digits.
            If sControlText.Trim()(0) = "-" And lControlSelStart = 0 And lControlSelLength = 0 Then
                lControlSelLength = sControlText.Length
            End If
        End If

        lSelEnd = lControlSelStart + lControlSelLength

        'マウス・キーボード選択によって除かれる文字を除いたテキストを作成
        sOutText = ""
        ' Keeps characters outside the range from SelStart up to SelEnd. For example, "12345" with
        ' start 1 and length 2 leaves "145".
        For i = 0 To Len(sControlText) - 1 Step 1
            If i < lControlSelStart Or lSelEnd <= i Then
                sOutText = sOutText & Mid(sControlText, i + 1, 1)
            End If
        Next i

        Select Case KeyAscii

            Case 8  'バックスペース

                ' Backspace is rejected for Num_Minus, Num, Num_Minus_Piriod and Num_Piriod, and
                ' passed through for every other type.
                Select Case nInputType
                    Case YSSAddin.IYSS_Host.InputType.Num_Minus, YSSAddin.IYSS_Host.InputType.Num, _
                        YSSAddin.IYSS_Host.InputType.Num_Minus_Piriod, YSSAddin.IYSS_Host.InputType.Num_Piriod
                        'キーの入力を無効にする
                        KeyAscii = 0
                End Select

            Case Asc("-")   '＋／-記号
                ' Minus is rejected for Num_BS, Num, Num_BS_Piriod and Num_Piriod. Other types
                ' accept it only at position 0, and only when sOutText holds no minus yet.
                Select Case nInputType

                    Case YSSAddin.IYSS_Host.InputType.Num_BS, YSSAddin.IYSS_Host.InputType.Num, _
                         YSSAddin.IYSS_Host.InputType.Num_BS_Piriod, YSSAddin.IYSS_Host.InputType.Num_Piriod
                        'キーの入力を無効にする
                        KeyAscii = 0

                        '先頭にマイナス入力
                    Case Else
                        If lControlSelStart <> 0 Then
                            '先頭にマイナス入力されていない場合はキーの入力を無効にする
                            KeyAscii = 0
                        Else
                            If InStr(sOutText, "-") Then
                                KeyAscii = 0
                            End If
                        End If

                End Select

            ' Types at or above Num_BS_Minus in the enum's numeric order reject the separator. The
            ' rest reject it at position 0, right after a leading minus, or when sOutText already
            ' has one.
            Case Asc(DecimalSeparator)
                '入力値が小数点だった場合
                Select Case nInputType
                    Case Is >= YSSAddin.IYSS_Host.InputType.Num_BS_Minus

                        'キーの入力を無効にする
                        KeyAscii = 0

                    Case Else
                        '小数点以降を入力
                        If lControlSelStart = 0 Then
                            'キーの入力を無効にする
                            KeyAscii = 0

                            '先頭にマイナスがあって小数点位置が2文字目
                        ElseIf sControlText(0) = "-" And lControlSelStart = 1 Then
                            'キーの入力を無効にする
                            KeyAscii = 0

                        ElseIf InStr(1, sOutText, DecimalSeparator) Then
                            'キーの入力を無効にする
                            KeyAscii = 0

                        End If

                End Select

            Case Else
                ' Any other non-digit is rejected. A digit at position 0 is rejected when the
                ' remaining text has a minus, since it would land before the sign. The length
                ' checks below still run and can only reject.
                If Char.IsDigit(Chr(KeyAscii)) = False Then
                    'キーの入力を無効にする
                    KeyAscii = 0
                Else
                    '先頭にマイナス入力されていない場合はキーの入力を無効にする
                    If lControlSelStart = 0 And (InStr(sOutText, "-") <> 0) Then
                        KeyAscii = 0
                    End If
                End If

                ' nDecimal is the 1-based position of the separator in sOutText, or 0 when there
                ' is none. A caret at or after it means the key goes into the fraction.
                nDecimal = InStr(1, sOutText, DecimalSeparator)
                If lControlSelStart >= nDecimal And nDecimal > 0 Then
                    '少数以降を入力した場合

                    If nDecimalLength > 0 Then
                        ' Mid from nDecimal includes the separator. With nDecimalLength 2, "1.2"
                        ' (".2", length 2) still takes a digit, but "1.23" (".23", length 3)
                        ' rejects the next one. This applies only when nothing is selected.
                        If nDecimal > 0 Then
                            '少数以降の桁数がin・outパラメータのnLengthより大きい場合
                            If Len(Mid(sOutText, nDecimal)) > nDecimalLength And lControlSelLength = 0 Then
                                'キーの入力を無効にする
                                KeyAscii = 0
                            End If
                        End If
                    End If

                Else
                    '少数以降を入力していない場合

                    '整数部を入力した場合
                    If (InStr(sOutText, "-")) Then
                        ' The minus sign does not count toward nIntegerLength. With nIntegerLength
                        ' 3, "-12" (length 3, limit 4) still takes a digit and "-123" does not.
                        nMaxLen = nIntegerLength + 1
                    Else
                        nMaxLen = nIntegerLength
                    End If

                    ' With a separator present, only the part before it counts toward the limit,
                    ' and only when nothing is selected.
                    If nIntegerLength > 0 Then
                        '少数が存在しない場合
                        If nDecimal = 0 Then

                            '整数部の桁数がin・outパラメータのnLength以上の場合
                            If Len(sOutText) >= nMaxLen Then
                                'キーの入力を無効にする
                                KeyAscii = 0
                            End If
                        Else
                            '整数部の桁数がin・outパラメータのnLength以上の場合
                            If (Len(Mid(sOutText, 1, nDecimal - 1)) >= nMaxLen) And lControlSelLength = 0 Then
                                'キーの入力を無効にする
                                KeyAscii = 0
                            End If
                        End If
                    End If
                End If

        End Select

        NumKeyPressCheck = KeyAscii

    End Function


    Public Function GetByteCount(ByVal s As String) As Integer Implements YSSAddin.IYSS_Host.GetByteCount
        'Sjis文字列のバイト数を調査する

        Return sjisEnc.GetByteCount(s)
    End Function

    ''' <summary>
    ''' Opens the save dialog for .csv files. The result and the chosen path come from
    ''' ShowSaveFileDialog.
    ''' </summary>
    Public Function ShowSaveCSVDialog(ByRef path As String) As Boolean Implements YSSAddin.IYSS_Host.ShowSaveCSVDialog

        Return ShowSaveFileDialog(".csv", My.Resources.CSVFilter, My.Resources.MSG_FILE_TYPE_ERR_CSV, path, "")

    End Function

    ''' <summary>
    ''' Writes ListView data as CSV: header texts joined by commas without escaping, then one line
    ''' per item with each subitem passed through Common.EscapeCSV. The first write replaces the
    ''' file, and each row is appended by another WriteAllText call. Returns True also when the
    ''' dialog is cancelled. Only an ApplicationException leaves it False; other exceptions
    ''' propagate.
    ''' </summary>
    Public Function SaveCSV(ByVal headerCollection As System.Windows.Forms.ListView.ColumnHeaderCollection, ByVal saveItems As System.Windows.Forms.ListView.ListViewItemCollection) As Boolean Implements YSSAddin.IYSS_Host.SaveCSV
        Dim selectSaveFile As String = String.Empty
        Dim bolGet As Boolean = False
        Try
            If (ShowSaveFileDialog(".csv", My.Resources.CSVFilter, My.Resources.MSG_FILE_TYPE_ERR_CSV, selectSaveFile, "") = True) Then

                Dim columnString As String = String.Empty

                'ヘッダ
                For Each item As ColumnHeader In headerCollection
                    columnString += item.Text + ","
                Next
                '途中でカンマが入っている場合もあるので処理を分離
                columnString = columnString.Substring(0, columnString.Length - 1)
                columnString += vbCrLf

                'ファイル出力
                My.Computer.FileSystem.WriteAllText(selectSaveFile, columnString, False)

                Dim itemString As String
                For Each item As ListViewItem In saveItems
                    itemString = String.Empty
                    For Each subitem As ListViewItem.ListViewSubItem In item.SubItems
                        'カンマが入っている項目があるのでエスケープ処理を挟む
                        itemString += Common.EscapeCSV(subitem.Text) + ","
                    Next
                    '途中でカンマが入っている場合もあるので処理を分離
                    itemString = itemString.Substring(0, itemString.Length - 1)
                    itemString += vbCrLf

                    My.Computer.FileSystem.WriteAllText(selectSaveFile, itemString, True)
                Next
            End If
            bolGet = True
        Catch ex As ApplicationException

        End Try
        Return bolGet
    End Function

    ''' <summary>
    ''' Resets the bar to 0 with the given Maximum and step and shows it with the status text for
    ''' Mode. Refresh makes the strip repaint before the caller's work goes on.
    ''' </summary>
    Private Sub ProgressBar_Start(ByVal Max As Integer, ByVal Mode As ProgressMode, ByVal FileName As String, Optional ByVal IncStep As Integer = 1)

        ToolStripProgressBar1.Maximum = Max
        ToolStripProgressBar1.Step = IncStep
        ToolStripProgressBar1.Value = 0
        ToolStripProgressBar1.Visible = True

        Select Case Mode
            Case ProgressMode.FileOpen
                ToolStripStatusLabelMsg.Text = My.Resources.STATUS_OPENING & FileName
            Case ProgressMode.FileSave
                ToolStripStatusLabelMsg.Text = My.Resources.STATUS_SAVING & FileName
        End Select
        ToolStripStatusLabelMsg.Visible = True
        StatusStrip1.Refresh()
    End Sub

    ''' <summary>
    ''' Does nothing while the bar is hidden, that is, outside a ProgressBar_Start and
    ''' ProgressBar_End pair. Each call advances by the Step set in ProgressBar_Start and stops at
    ''' Maximum.
    ''' </summary>
    Private Sub ProgressBar_Reflesh(Optional ByVal Inc As Integer = 1)

        If ToolStripProgressBar1.Visible = False Then
            Exit Sub
        End If

        If ToolStripProgressBar1.Value < ToolStripProgressBar1.Maximum Then
            ToolStripProgressBar1.PerformStep()
        End If

    End Sub

    ''' <summary>
    ''' Hides the bar and clears the status text; the next ProgressBar_Start resets the value.
    ''' </summary>
    Private Sub ProgressBar_End()
        ToolStripProgressBar1.Visible = False
        ToolStripStatusLabelMsg.Text = ""
        ToolStripStatusLabelMsg.Visible = False
    End Sub

    ''' <summary>
    ''' Builds a new array holding the parts whose SheetType is 0 to 4, grouped in that type order
    ''' and, within a type, in input order. SortBySheetNo and SortByOrder are then applied to it
    ''' before it is returned. Parts with any other SheetType are left out.
    ''' </summary>
    Public Function SortModuleParts(OrgPartsinfos() As YSSAddin.ITELDATOR.PartsInfo) As YSSAddin.ITELDATOR.PartsInfo() Implements YSSAddin.IYSS_Host.SortModuleParts
        'メモ
        'シーケンスコネクタ(YSS_USERCMD) 
        '   サブシーケンスコネクタ(YSS_SUBUSER)
        '       サブシートの中でシーケンスコネクタ/サブシーケンスコネクタは存在しない前提とする

        Dim i As Integer

        ' Starts as an empty array, so the first ReDim Preserve in SortbySheetType gives it length
        ' 1.
        Dim TmpParts(-1) As YSSAddin.ITELDATOR.PartsInfo

        For i = 0 To 4
            SortbySheetType(CType(i, YSSAddin.ITELDATOR.TypeSheet), TmpParts, OrgPartsinfos)
        Next

        '順番の小さい部品をリストの先頭に入れる
        SortBySheetNo(TmpParts)
        SortByOrder(TmpParts)

        Return TmpParts

    End Function

    ''' <summary>
    ''' Appends each part of orgParts with the given SheetType to TmpParts. It grows the array by
    ''' one slot per match, clears the slot to Nothing, then fills it through ValueCopy.
    ''' </summary>
    Private Sub SortbySheetType(ByVal SheetType As YSSAddin.ITELDATOR.TypeSheet, _
                                ByRef TmpParts() As YSSAddin.ITELDATOR.PartsInfo, _
                                ByVal orgParts() As YSSAddin.ITELDATOR.PartsInfo _
                                )
        Dim part As YSSAddin.ITELDATOR.PartsInfo


        For Each part In orgParts
            If part.SheetType = SheetType Then
                ' Setting the upper bound to the current Length adds exactly one element, which
                ' becomes the last index.
                ReDim Preserve TmpParts(TmpParts.Length)
                TmpParts(TmpParts.Length - 1) = Nothing
                ValueCopy(part, TmpParts(TmpParts.Length - 1))
            End If
        Next

    End Sub

#End Region

End Class
