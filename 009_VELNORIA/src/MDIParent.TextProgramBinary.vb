' Serializes the text program into the 64 KiB program area and restores it, and also packages the
' check strings for the host interface. GetTextBinaryData writes a 64-byte header, then
' opcode/operand pairs split over two fixed regions. These are followed by a size-prefixed zip of
' the source text at 0x4D22, FF padding and a checksum. GetBinaryToTextdata takes the slice from
' 0x4D22 and passes it to DecordModuleData. Each compress or decompress step writes a temp file,
' zips or unzips it, reads the result back, and deletes both files in Finally.
Option Strict On

Imports System.IO


Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form

    Implements YSSAddin.IYSS_Host


#Region "テキストプログラム"

    ''' <summary>
    ''' The control function and program name come from the bytes, while the password and low-level
    ''' flag come from the arguments. On return byteArray refers to the 45787-byte slice, and
    ''' TextProgram is set even when decoding fails.
    ''' </summary>
    Friend Function GetBinaryToTextdata(ByRef byteArray() As Byte, _
                                        ByVal isLowLevelPassword As Boolean, _
                                        ByVal UserprogramPassword As String, _
                                        ByRef TextProgram As String()) As Boolean
        Dim ControlFunc As YSSAddin.IYSS_Host.ControlFunction
        Dim AddinUse As Boolean
        Dim TextSize As Integer
        Dim offset As Integer = &H4

        ''--------------------------
        '制御方法の設定(f,g選択部分)
        '引数byteArrayに格納されているバイナリデータより制御方法を復元する。
        _tmp_YSS_Data.ControlFunc = CType(GetInt16Data(byteArray, offset), YSSAddin.IYSS_Host.ControlFunction)
        offset += 2
        ''--------------------------

        'プログラム名の設定

        _tmp_YSS_Data.SystemData.UserProgramName = GetStringData(byteArray, offset, 8)
        '低レベル言語制御の復元
        ' 低レベル言語制御の復元は、byteArrayから復元するのではなく引数で渡された内容を反映する
        _tmp_YSS_Data.SystemData.IsLowLevelPassword = isLowLevelPassword
        '************************************
        'パスワードの設定

        _tmp_YSS_Data.SystemData.UserprogramPassword = UserprogramPassword

        '***************************************
        '追加パッケージ適否
        offset += 16
        '---------------------------
        'プログラム領域
        offset += 24
        '***************************************
        'テキストプログラム領域の先頭
        offset = &H4D22

        ' 0x4D22 is where GetTextBinaryData puts the archive, just after its two-byte size at
        ' 0x4D20. The source must hold at least 0x4D22 + 45787 = 65533 bytes or ConstrainedCopy
        ' throws.
        Dim textProgramBinary() As Byte = New Byte(45786) {}
        Array.ConstrainedCopy(byteArray, offset, textProgramBinary, 0, textProgramBinary.Length)
        byteArray = textProgramBinary

        '圧縮されたテキストプログラムを戻す
        Dim decodeResult As Boolean = DecordModuleData(textProgramBinary, ControlFunc, _tmp_YSS_Data.TextProgramData)

        TextProgram = _tmp_YSS_Data.TextProgramData
        Return decodeResult
    End Function


    ''' <summary>
    ''' テキストプログラムのバイナリデータを返すEXE用
    ''' </summary>
    ''' <param name="MainSize"></param>
    ''' <param name="ArchiveSize"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetTextBinaryData(ByVal Password As String, ByRef MainSize As Integer, ByRef ArchiveSize As Integer, ByVal IsLowLevelPassword As Boolean) As Byte()
        ' MainSize receives the byte length of the first opcode region up to the end marker.
        ' ArchiveSize receives the zip length plus two, rounded up to even. Nothing is returned if
        ' compression fails.
        Dim TextEof As Boolean            'テキストの終了判断用フラグ
        Dim TextEofPoint As Integer          'テキストの終了用フラグポイント

        'テキストデータの収集
        Dim ArchiveBinary() As Byte
        Dim offset As Integer = &H0

        Dim ArchiveAreaChecksum As UInt16
        Dim temp As Integer
        '指定サイズの配列を生成
        Dim tempEventBin(1024 * 64 - 1) As Byte
        For index = 0 To tempEventBin.Length - 1
            tempEventBin(index) = &HFF
        Next

        'プログラム区分の先頭アドレス(89088)
        tempEventBin(offset) = &H55 'U '文字コード(85)
        offset += 1
        tempEventBin(offset) = &H50 'P '文字コード(80)
        offset += 1
        tempEventBin(offset) = &H31 '1 '文字コード(49)
        offset += 1
        tempEventBin(offset) = &H0
        offset += 1

        '制御フラグ識別番号(W,A,F)(89088 ～ 89089)
        SetInt16Data(tempEventBin, m_YSS_Data.ControlFunc, offset)

        ' From here offset moves only through the explicit increments and the SetInt16Data calls,
        ' which the code relies on to advance it. Counting each SetInt16Data call as two bytes,
        ' the header totals 64, matching MainSize = offset − 64 below.
        SetInt16Data(tempEventBin, pluginCMP.CPO_FLG, offset)

        'ユーザープログラムタグ(89090 ～ 89097)
        For temp = 0 To 7
            ' The name is truncated or zero-padded to 8 bytes, and each character keeps only the
            ' low byte of its Asc code.
            If temp <= (m_YSS_Data.SystemData.UserProgramName.Length - 1) Then
                '昔使用していた8文字後ろの_文字を消すよう変更する 2014.08.22
                tempEventBin(offset) = BitConverter.GetBytes(Asc(m_YSS_Data.SystemData.UserProgramName(temp)))(0)
            Else
                tempEventBin(offset) = &H0
            End If
            offset += 1
        Next

        'プレフィクス(89070 ～ 89071)
        tempEventBin(offset) = &H0      'プレフィクス領域(2Byte)
        offset += 1

        '予備(89072 ～ 89087)
        For temp = 1 To 15
            tempEventBin(offset) = &HFF      '予備
            offset += 1
        Next

        'ユーザープログラムパスワード(89088 ～ 89095)
        If IsNothing(Password) Then
            Password = ""
        End If
        ' The password follows the same 8-byte rule; Nothing is treated like an empty password.
        For temp = 0 To 7
            If temp <= (Password.Length - 1) Then
                tempEventBin(offset) = BitConverter.GetBytes(Asc(Password(temp)))(0)
            Else
                tempEventBin(offset) = &H0
            End If
            offset += 1
        Next

        '内蔵言語指定パスワード(89096 ～ 89096)
        tempEventBin(offset) = &H0      'プレフィクス領域(2Byte)
        offset += 1

        '言語指定(89097 ～ 89098)
        tempEventBin(offset) = &HFF      '低レベル言語制御(1Byte)
        offset += 1

        ' The flag is stored as 1 when set and as 65535 (FF FF) otherwise.
        Dim passFlg As Integer = 65535
        If IsLowLevelPassword = True Then
            passFlg = 1
        End If
        SetInt16Data(tempEventBin, passFlg, offset)

        '追加パッケージ適否(89099 ～ 89114)
        For temp = 12 To 15
            tempEventBin(offset) = &HFF
            offset += 1
        Next

        'ハードウェア構成種別(89119)
        SetInt16Data(tempEventBin, m_YSS_Data.SystemData.Program_Type, offset)

        'Platform名(89120 ～ 89121)
        For temp = 2 To 3
            tempEventBin(offset) = &HFF      '低レベル言語制御(1Byte)
            offset += 1
        Next

        SetInt16Data(tempEventBin, pluginCMP.CSCPR1_Step, offset)
        SetInt16Data(tempEventBin, pluginCMP.CSCPR2_Step, offset)

        ''予備(89105 ～ 89120)
        For temp = 8 To 15
            tempEventBin(offset) = &HFF      '低レベル言語制御(1Byte)
            offset += 1
        Next

        '-------------------------------------------

        Dim TextEofIndex As Integer = 0
        ' The first region runs from offset 64 to 0x4B40 in 4-byte entries, holding (19264 − 64) /
        ' 4 = 4800 of them. Entries are copied until opcode 0x79 with operand 3 appears. From then
        ' on, or once the array runs out, the slots are filled with FF.
        While (offset < &H4B40)

            If IsNothing(_CompArray.OpeCode) Then
                TextEof = True

            ElseIf Not TextEof AndAlso TextEofIndex <= (_CompArray.OpeCode.Length - 1) Then
                ' The last array element is tested as a marker too. Only the first marker counts.
                If _CompArray.OpeCode(TextEofIndex) = &H79 And _
                    _CompArray.Operand(TextEofIndex) = &H3 Then

                    ' For example, a marker at entry 10 gives offset 104 and MainSize 40. Without
                    ' a marker, MainSize keeps its incoming value and TextEofPoint stays 0.
                    MainSize = offset - 64
                    TextEofPoint = TextEofIndex
                    TextEof = True
                End If

            End If

            '終了点検出,データ配列数を超えた場合，文字コード&H80をセットして，それを分岐点、変換点項目に割り当てる。
            '2012.02.01 UpperBoundにより，配列数の判定を行っていたが，文字列の長さ(テキストデータが存在していないブランク)にて判定を行うものとする。
            If TextEof = True OrElse TextEofIndex > (_CompArray.OpeCode.Length - 1) Then
                tempEventBin(offset) = &HFF      'FF詰め
                offset += 1
                tempEventBin(offset) = &HFF      'FF詰め
                offset += 1
                tempEventBin(offset) = &HFF      'FF詰め
                offset += 1
                tempEventBin(offset) = &HFF      'FF詰め
                offset += 1
            Else
                SetInt16Data(tempEventBin, _CompArray.OpeCode(TextEofIndex), offset)
                SetInt16Data(tempEventBin, _CompArray.Operand(TextEofIndex), offset)
            End If
            TextEofIndex += 1
            ''----------------------------------------------

        End While

        ' The second region, 0x4B40 to 0x4D20, holds 120 entries and restarts at the marker, so it
        ' gets the marker and up to 119 following entries. Without a marker it restarts at entry
        ' 0.
        TextEofIndex = TextEofPoint
        While (offset < &H4D20)

            If IsNothing(_CompArray.OpeCode) OrElse TextEofIndex > (_CompArray.OpeCode.Length - 1) Then
                tempEventBin(offset) = &HFF      'FF詰め
                offset += 1
                tempEventBin(offset) = &HFF      'FF詰め
                offset += 1
                tempEventBin(offset) = &HFF      'FF詰め
                offset += 1
                tempEventBin(offset) = &HFF      'FF詰め
                offset += 1
            Else
                SetInt16Data(tempEventBin, _CompArray.OpeCode(TextEofIndex), offset)
                SetInt16Data(tempEventBin, _CompArray.Operand(TextEofIndex), offset)
            End If
            TextEofIndex += 1
            ''----------------------------------------------

        End While
        '圧縮区分エリアデータ配列を生成

        ArchiveBinary = GetCompressedBinaryData(m_YSS_Data.ControlFunc, m_YSS_Data.TextProgramData)
        If IsNothing(ArchiveBinary) Then Return Nothing
        ' The +2 counts the size field, and an odd total is rounded up: a 1001-byte zip gives 1003
        ' and then 1004. The size goes to 0x4D20 and the zip to 0x4D22.
        ArchiveSize = ArchiveBinary.Length + 2

        '偶数に補正
        If ArchiveSize Mod 2 <> 0 Then
            ArchiveSize += 1
        End If
        SetInt16Data(tempEventBin, ArchiveSize, offset)

        Array.ConstrainedCopy(ArchiveBinary, 0, tempEventBin, offset, ArchiveBinary.Length)

        'ハンドル位置を移動させる
        offset += ArchiveBinary.Length

        ' The bound is fixed on entry, so the loop leaves offset at 0xFFFC, where the checksum
        ' starts.
        For i As Integer = offset To &HFFFB
            tempEventBin(offset) = &HFF      'FF詰め
            offset += 1
        Next

        Dim temparray() As Byte
        Dim temparrayChecksum As UInteger
        Dim temparrayChecksumBin() As Byte

        'チェックサム計算用配列
        ReDim temparray((tempEventBin.Length - 8) - 1)

        ' As in the event area, the 32-bit sum covers bytes 4 through 65531 and is stored high
        ' byte first in the last four bytes.
        Array.ConstrainedCopy(tempEventBin, 4, temparray, 0, temparray.Length)
        offset = &HFFFC

        temparrayChecksum = CalcSum4(temparray)

        'チェックサムを格納
        temparrayChecksumBin = BitConverter.GetBytes(temparrayChecksum)

        For i As Integer = 3 To 0 Step -1
            tempEventBin(offset) = temparrayChecksumBin(i)
            offset += 1

        Next
        '-------------------------------------------

        Return tempEventBin


    End Function


    '-----------------------------
    '保存先にはすでに前の工程で値はあるはずなので
    ' (何もない場合には、空か、現行のデータで返すものとする)
    Public Function GetCompressedBinaryData(ByVal ControlFunc As YSSAddin.IYSS_Host.ControlFunction, ByVal TextData() As String) As Byte() Implements YSSAddin.IYSS_Host.GetCompressedBinaryData
        ' TextProgramWrite writes a random .txt file, which is zipped into a random .xip whose
        ' bytes are returned. Any failure gives Nothing: silently when a helper returns False,
        ' after a message box when an exception is raised.
        Dim fileio As New clsFileIO
        Dim filename As String
        Dim xipFilename As String
        Dim xipFile As String
        Dim TextDir As String
        'xipファイル
        Dim BinaryData As Byte() = Nothing

        '一時フォルダ格納パス
        xipFilename = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & ".xip"
        'テキストファイル作成
        filename = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & ".txt"
        TextDir = GetFolderPath_VELNORIA_Temp()
        Dim TextFile As String = TextDir & filename
        xipFile = TextDir & xipFilename
        'zipをバイナリコードに変換し、戻り値としてバイナリコードを返却する。
        Try
            'ファイル名をセットする
            If Not fileio.TextProgramWrite(TextFile, ControlFunc, TextData) Then Return Nothing
            If Not Compression(xipFile, TextFile, FileMode.CreateNew) Then Return Nothing

            BinaryData = ReadFile(xipFile)

        Catch ex As Exception
            'ファイルパス内に使用できない文字は含まれていないか
            MsgBox(My.Resources.MSG_ERR_FILEOUTPUT, MsgBoxStyle.Exclamation)
            Return Nothing
        Finally
            '圧縮ファイルを削除する
            File.Delete(xipFile)
            ' The Finally also runs on the early Return Nothing paths, so neither temp file is
            ' left behind.
            File.Delete(TextFile)
        End Try

        Return BinaryData
    End Function

    ''' <summary>
    ''' Writes the bytes to a temp .xip, extracts the .txt entry, and lets TextProgramRead fill
    ''' ControlFunc and TextData. Returns False when no entry is found, when reading fails, or on
    ''' any exception.
    ''' </summary>
    Public Function DecordModuleData(ByVal BinaryData() As Byte, ByRef ControlFunc As YSSAddin.IYSS_Host.ControlFunction, ByRef TextData() As String) As Boolean Implements YSSAddin.IYSS_Host.DecordModuleData
        Dim fileio As New clsFileIO()
        Dim xipFilename As String
        Dim filename As String
        Dim TextFile As String = ""
        Dim TextDir As String
        Dim xipFile As String

        '一時フォルダ格納パス
        xipFilename = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & ".xip"
        filename = ""
        TextDir = GetFolderPath_VELNORIA_Temp()
        xipFile = TextDir & xipFilename
        Try
            'xipファイル作成
            WriteFile(BinaryData, xipFile)

            '解凍してテキストファイルを取得する
            Extract_File(xipFile, ".txt", TextDir, filename)
            TextFile = TextDir & "\" & filename

            If Not String.IsNullOrEmpty(filename) Then
                If Not fileio.TextProgramRead(TextFile, ControlFunc, TextData) Then Return False
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        Finally
            '一時ファイルを削除する
            If Not String.IsNullOrEmpty(filename) Then
                ' The guard keeps a path without a file name away from File.Delete.
                File.Delete(TextFile) '一時ファイルを削除する
            End If
            '一時ファイルを削除する
            File.Delete(xipFile)
        End Try

        Return True
    End Function

#End Region

#Region "チェック情報関連"
    '引数byte()は保存先の空白のbyte()
    ' byte()の参照渡し
    Private Function GetCompressedBinaryData(ByVal CustomData() As String) As Byte() Implements YSSAddin.IYSS_Host.GetCompressedBinaryData
        ' CheckWrite writes a random .chk file, which is zipped into a random .xip whose bytes are
        ' returned. A False from either step or any exception gives Nothing, with no message.
        Dim xipFilename As String
        Dim filename As String
        Dim CheckDir As String
        Dim xipFile As String
        Dim CheckFile As String

        '一時フォルダ格納パス
        xipFilename = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & ".xip"

        'チェックファイル作成
        filename = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & ".chk"
        CheckDir = GetFolderPath_VELNORIA_Temp()
        CheckFile = CheckDir & filename

        xipFile = CheckDir & xipFilename

        Try
            If Not CheckWrite(CheckFile, CustomData) Then Return Nothing
            '圧縮ファイル作成
            If Not Compression(xipFile, CheckFile, FileMode.CreateNew) Then Return Nothing
            ' Returning inside the Try still runs the Finally, which deletes both temp files once
            ' ReadFile has read the archive.
            Return ReadFile(xipFile)

        Catch ex As Exception
            Return Nothing
        Finally
            File.Delete(xipFile)
            File.Delete(CheckFile)
        End Try


    End Function

    ''' <summary>
    ''' チェック情報の書き込み
    ''' </summary>
    ''' <param name="WriteFilePath"></param>
    ''' <param name="CustomData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckWrite(ByVal WriteFilePath As String, ByVal CustomData() As String) As Boolean
        Dim objStream As BinaryWriter = Nothing
        Dim DataBuffer() As Byte
        Dim encd As System.Text.Encoding

        Try
            '新しいファイルを作成
            objStream = New BinaryWriter(File.Create(WriteFilePath))
            'エンコーディングを「UNICODE」にする
            encd = System.Text.Encoding.Unicode

            '書き込む
            For i As Integer = 0 To (CustomData.Length - 1)

                ' Each string is prefixed by its UTF-16 byte count as a 2-byte UInt16, the count
                ' CheckRead reads. A string over 65535 bytes overflows the conversion, and the
                ' caller then returns Nothing.
                DataBuffer = BitConverter.GetBytes(CType(encd.GetByteCount(CustomData(i)), UInt16))

                objStream.Write(DataBuffer)

                DataBuffer = encd.GetBytes(CustomData(i))
                objStream.Write(DataBuffer)

            Next

        Catch ex As Exception
            Throw
        Finally
            If Not IsNothing(objStream) Then
                '開いたファイルを閉じる
                objStream.Close()
            End If
            objStream = Nothing
        End Try
        Return True
    End Function

    ''' <summary>
    ''' チェック情報の読み込み
    ''' </summary>
    ''' <param name="Blen"></param>
    ''' <param name="CustomName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function DecordBinaryData_Check(ByVal Blen As Byte(), ByRef CustomName As String()) As Boolean Implements YSSAddin.IYSS_Host.DecordBinaryData_Check
        ' BinaryToZip writes the bytes to a temp .xip, Extract_File extracts the .chk entry, and
        ' CheckRead parses ten strings into CustomName. False covers a write failure, a missing
        ' entry, a read failure and any exception.
        Dim GetImageFolder As String = GetFolderPath_VELNORIA_Temp()
        Dim zipfile As String = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & ".xip"
        Dim CheckFile As String = GetImageFolder & zipfile
        Dim Checkfilename As String = ""
        Dim CheckFile_YSS As String = ""

        Try
            'バイナリデータからzipファイルを取得
            If Not BinaryToZip(Blen, CheckFile) Then Return False
            '解凍してテキストファイルを取得する
            Extract_File(CheckFile, ".chk", GetImageFolder, Checkfilename)
            CheckFile_YSS = GetImageFolder + "\" + Checkfilename

            If Not String.IsNullOrEmpty(Checkfilename) Then
                If Not CheckRead(CheckFile_YSS, CustomName) Then Return False
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        Finally
            '一時ファイルを削除する
            ' カスタムサイズバイナリからはファイル名を取り込んでいないため，ファイル名の存在でファイル削除を行う
            If Not String.IsNullOrEmpty(Checkfilename) Then
                ' CheckRead normally deletes this file itself; a second File.Delete on a missing
                ' file does nothing.
                File.Delete(CheckFile_YSS)
            End If
            '圧縮ファイルを削除する(ファイルが存在しているか否かは関数内で判定)
            File.Delete(CheckFile)

        End Try
        Return True
    End Function

#End Region

End Class
