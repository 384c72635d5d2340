' Builds the 64 KiB event area and converts its parts to and from temporary archives.
' GetEventBinaryData lays out a magic header, one parameter number per event, five 80×150 images
' at one byte per pixel, a zip of the events' RTF texts, per-event trigger and color tables, and a
' trailing checksum. The RTF archive comes from a temporary .evt file written by EventWrite and
' then compressed. DecordBinaryData reverses this through BinaryToZip, Extract_File and EventRead.
' Temporary files get random names in the VELNORIA temp folder and are deleted in Finally blocks.
Option Explicit On
Option Strict On
Imports System.IO
Imports System.IO.Compression


Partial Public Class MDIParent

#Region "イベントエリア"

    ''' <summary>
    ''' Returns the filled buffer and reports through the ByRef arguments which of nine areas are
    ''' present, how many there are, and the archive length. The loops over indices 0 to 4 need at
    ''' least five events.
    ''' </summary>
    Friend Function GetEventBinaryData(ByRef EventDivArea() As Boolean, ByRef DivCount As Integer, ByRef ArchiveSize As Integer) As Byte()
        '指定サイズの配列を生成                      'テキスト部分との切り分けがむずい
        Dim tempEventBin(1024 * 64 - 1) As Byte         '圧縮区分エリア、アーカイブ区分エリアは可変となる,同じ配列であってもメモリ上に追記するほうがいい

        '圧縮エリアデータ配列を生成
        Dim EventTextBin(60000 - 1) As Byte
        Dim GetBitmap As System.Drawing.Bitmap
        Dim EventImageBin As Byte()

        Dim GetFileName As String
        Dim getEventParaNo As Integer = 0
        Dim max As Integer

        Dim EventFilePath() As String
        Dim EventPictureCheckSum As UInteger

        '圧縮エリアチェックサム
        Dim ArchCheckSum As UInteger
        Dim ArchCheckSumBin As Byte()

        '圧縮時用一時ファイル(ファイル名　圧縮区分エリア)
        Dim temparchArea As Byte()

        '圧縮エリアサイズ
        Dim ArchiveAreaSize As UShort
        Dim ArchiveSizeBin As Byte()

        'チェックサム計算用配列(アーカイブサイズ～チェックサムエリアの手前まで)
        Dim temparray As Byte()
        Dim temparrayChecksum As UInteger
        Dim temparrayChecksumBin As Byte()

        '******************************
        '******************************
        '① XX文書の初期化処理
        'a.空文書で初期化する

        For max = 0 To tempEventBin.Length - 1
            ' Every byte starts as FF, so any position not written later, such as the tails of
            ' short blocks, reads as FF.
            tempEventBin(max) = &HFF
        Next

        tempEventBin(0) = &H45 'E
        tempEventBin(1) = &H56 'V
        tempEventBin(2) = &H31 '1
        tempEventBin(3) = &H0

        '******************************
        '******************************
        Dim handleCount As Integer = 0

        'b.ヘッダーエリアにイベントデータを書き込む
        handleCount = 4

        'ヘッダーエリアのフラグ書込み
        For i = 0 To m_YSS_Data.EventsData.Events.Length - 1
            If m_YSS_Data.EventsData.Events(i).Trigger = 0 Then
                tempEventBin(handleCount) = &HFF
                handleCount += 1
                tempEventBin(handleCount) = &HFF
                handleCount += 1
            Else
                If GetParameterNoByKeyname(m_YSS_Data.EventsData.Events(i).FlagKey, getEventParaNo, m_YSS_Data.SystemData.USE_PARA_VER) = 0 Then
                    ' BitConverter gives the Int32 in little-endian order, so writing index 1
                    ' before index 0 stores the low 16 bits high byte first: parameter 300
                    ' (0x012C) becomes 01 2C. Disabled events and keys for which
                    ' GetParameterNoByKeyname does not return 0 get FF FF.
                    Dim i16bin() As Byte = BitConverter.GetBytes(getEventParaNo)
                    tempEventBin(handleCount) = i16bin(1)
                    handleCount += 1
                    tempEventBin(handleCount) = i16bin(0)
                    handleCount += 1
                Else
                    tempEventBin(handleCount) = &HFF
                    handleCount += 1
                    tempEventBin(handleCount) = &HFF
                    handleCount += 1

                End If
            End If
        Next

        'ヘッダーエリアの使用言語
        Dim i8bin As Byte = 0
        ' A language outside the three cases leaves the byte at 0, the same as English.
        Select Case m_YSS_Data.EventsData.Language
            Case YSSAddin.ISOLRELIX.EventLanguage.Japanese
                i8bin = &H1
            Case YSSAddin.ISOLRELIX.EventLanguage.English
                i8bin = &H0
            Case YSSAddin.ISOLRELIX.EventLanguage.Chinese
                i8bin = &H2
        End Select
        tempEventBin(handleCount) = i8bin
        handleCount += 1

        '予備
        tempEventBin(handleCount) = &H0
        handleCount += 1

        '-------------------------------------------

        EventFilePath = GetEventBMPPath(m_YSS_Data.EventsData)

        'ファイル数イベント画面数分繰り返し
        EventPictureCheckSum = &H0
        ' Each image takes a fixed 12000-byte slot (150 × 2 × 40) at offset i × 12000, so the
        ' 60000-byte EventTextBin holds five slots. More than five paths make ConstrainedCopy
        ' throw.
        For i = 0 To EventFilePath.Length - 1

            '画像ファイルが存在する場合
            If Not String.IsNullOrEmpty(EventFilePath(i)) Then
                GetBitmap = New Bitmap(EventFilePath(i))
                EventImageBin = GetCompressedBinaryData(GetBitmap, i)
                ' Disposing the Bitmap releases its lock on the file, which lets the next line
                ' delete the source image.
                GetBitmap.Dispose()
                My.Computer.FileSystem.DeleteFile(EventFilePath(i))
            Else
                'ファイルが存在しない場合

                ReDim EventImageBin(12000 - 1)
                'FF詰め
                For k = 0 To EventImageBin.Length - 1
                    EventImageBin(k) = &HFF
                Next
            End If

            Array.ConstrainedCopy(EventImageBin, 0, EventTextBin, (i * (150 * 2 * 40)), EventImageBin.Length)

        Next

        Dim ArchiveAreaChecksum As UInt16

        ' The 16-bit sum of the image block is appended high byte first. ReDim Preserve with
        ' Length + 1 as the upper bound adds two bytes (60002 in total), and the low byte goes
        ' last.
        ArchiveAreaChecksum = CalcSum2(EventTextBin)
        Dim convByteArray As Byte() = BitConverter.GetBytes(ArchiveAreaChecksum)

        ReDim Preserve EventTextBin(EventTextBin.Length + 1)
        EventTextBin(EventTextBin.Length - 1) = convByteArray(0)
        EventTextBin(EventTextBin.Length - 2) = convByteArray(1)

        Array.ConstrainedCopy(EventTextBin, 0, tempEventBin, handleCount, EventTextBin.Length)

        'ハンドル位置を移動させる
        handleCount += EventTextBin.Length

        '-------------------------------------------

        '圧縮区分エリアデータ配列を生成

        temparchArea = Nothing
        GetCompressedBinaryData(m_YSS_Data.EventsData, temparchArea)
        ArchiveSize = temparchArea.Length

        Array.ConstrainedCopy(temparchArea, 0, tempEventBin, handleCount, temparchArea.Length)

        'ハンドル位置を移動させる
        handleCount += temparchArea.Length
        '-------------------------------------------

        '圧縮区分エリアの残り部分をFF詰め
        For i = 0 To 5437 - temparchArea.Length
            tempEventBin(handleCount) = &HFF
            handleCount += 1
        Next

        'アーカイブエリア先頭に用意されている16バイト相当の分を
        For i = 0 To 16 - 1
            'FF詰め(86080 ～ 86095)
            tempEventBin(handleCount) = &HFF
            handleCount += 1
        Next

        '16バイトの後に、文書種別エリアを追加する
        For i = 0 To 4
            '文書種別の設定(86096 ～ 86100)
            tempEventBin(handleCount) = 0      'プレフィクス領域(2Byte)
            handleCount += 1
            ' Each entry is a zero prefix byte and then a value byte. CByte throws if a Trigger
            ' lies outside 0 to 255.
            tempEventBin(handleCount) = CByte(m_YSS_Data.EventsData.Events(i).Trigger)
            handleCount += 1
        Next

        '予備をFF詰め
        For i = 0 To 6 - 1
            tempEventBin(handleCount) = &HFF
            handleCount += 1
        Next

        For i = 0 To 4
            '枠色の設定
            tempEventBin(handleCount) = 0      'プレフィクス領域(2Byte)
            handleCount += 1
            ' Border and back colors use the same two-byte entries, with the value byte taken from
            ' HexConversion.
            tempEventBin(handleCount) = HexConversion(m_YSS_Data.EventsData.Events(i).BorderColorARGB)
            handleCount += 1
        Next

        For i = 0 To 6 - 1
            tempEventBin(handleCount) = &HFF
            handleCount += 1
        Next

        For i = 0 To 4
            '背景色の設定
            tempEventBin(handleCount) = 0      'プレフィクス領域(2Byte)
            handleCount += 1
            tempEventBin(handleCount) = HexConversion(m_YSS_Data.EventsData.Events(i).BackColorARGB)
            handleCount += 1
        Next

        '残りすべてFFで埋める
        For i = 0 To 6 - 1
            tempEventBin(handleCount) = &HFF
            handleCount += 1
        Next

        For i = 0 To 12 - 1
            tempEventBin(handleCount) = &HFF
            handleCount += 1
        Next

        '圧縮区分エリアチェックサム計算用配列
        temparray = New Byte((tempEventBin.Length - 8) - 1) {}
        Array.ConstrainedCopy(tempEventBin, 4, temparray, 0, temparray.Length)

        ArchCheckSum = CalcSum4(temparray)

        'チェックサムを格納
        ArchCheckSumBin = BitConverter.GetBytes(ArchCheckSum)
        ' Looping 3 down to 0 over the little-endian bytes stores the UInt32 high byte first.
        For i = 3 To 0 Step -1
            tempEventBin(handleCount) = ArchCheckSumBin(i)
            handleCount += 1
        Next

        ' Index 0 and indices 6 to 8 are always set, and indices 1 to 5 follow each event's
        ' Trigger. DivCount starts at 4 for the fixed areas, so three enabled events give 7.
        ReDim EventDivArea(8)
        DivCount = 4
        'チェック
        For i = 0 To 4
            EventDivArea(i + 1) = Not (m_YSS_Data.EventsData.Events(i).Trigger = 0)
            If EventDivArea(i + 1) Then
                DivCount += 1
            End If
        Next
        EventDivArea(0) = True

        '表示テキストエリア～空白(66752)
        EventDivArea(6) = True

        'グラフィック(100*1024)
        EventDivArea(7) = True

        '圧縮区分エリア、アーカイブ区分エリア
        EventDivArea(8) = True

        Return tempEventBin

    End Function

    ''' <summary>
    ''' Encodes the image column by column: x runs from 0 to 79, and y from 149 down to 0, with one
    ''' HexConversion byte per pixel, giving 12000 bytes. A bitmap smaller than 80×150 makes
    ''' GetPixel throw.
    ''' </summary>
    Private Function GetCompressedBinaryData(sourceBitmap As Bitmap, index As Integer) As Byte()
        Dim BinaryData As Byte()
        ReDim BinaryData(150 * 2 * 40 - 1)
        Dim count As Integer = 0

        Dim i As Integer
        Dim j As Integer
        Dim colorCode As Color

        For i = 0 To 79 '80ドット*150ドット=12000個

            '横1列
            For j = 149 To 0 Step -1

                colorCode = sourceBitmap.GetPixel(i, j)
                'Byte型に直接変換できないので一旦Integerに変換
                BinaryData(count) = HexConversion(colorCode.ToArgb)
                count += 1

            Next j
        Next

        Return BinaryData
    End Function

    ''' <summary>
    ''' Reads one image slot from a buffer laid out like GetEventBinaryData's. The +16 skips a
    ''' five-event header (4 magic bytes, 10 parameter bytes, language and reserve), so slot 2
    ''' starts at 2 × 12000 + 16 = 24016. Pixels are visited in the encoder's order, so each byte
    ''' returns to its own pixel.
    ''' </summary>
    Private Function DecordBinaryData(ByVal BinaryData As Byte(), index As Integer) As Bitmap
        'ビットマップに描画
        Dim count As Integer
        Dim bmp As New Bitmap(80, 150)

        'バイナリコード取得
        count = 150 * 2 * 40 * index + 16

        Dim i As Integer
        Dim j As Integer
        Dim colorCode As Color

        For i = 0 To 79

            'データ取得
            '横1列
            For j = 149 To 0 Step -1

                colorCode = Color.FromArgb(IntConversion(BinaryData(count)))
                bmp.SetPixel(i, j, colorCode)
                count += 1

            Next j
        Next i

        Return bmp
    End Function

    ''' <summary>
    ''' イベントエリアの書き込み
    ''' </summary>
    ''' <param name="WriteFilePath"></param>
    ''' <param name="Eventdata"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EventWrite(ByVal WriteFilePath As String, ByVal Eventdata As YSSAddin.ISOLRELIX.EventData) As Boolean

        Dim objStream As BinaryWriter = Nothing
        Dim DataBuffer() As Byte
        Dim DataSize As Integer
        Dim encd As System.Text.Encoding

        Try
            '新しいファイルを作成
            objStream = New IO.BinaryWriter(File.Create(WriteFilePath))
            'エンコーディングを「UNICODE」にする
            encd = System.Text.Encoding.Unicode

            '書き込む
            For i As Integer = 0 To UBound(Eventdata.Events)

                ' Each entry is a 4-byte Integer count followed by the UTF-16 RTF bytes. EventRead
                ' expects this 4-byte count, unlike the 2-byte count of the check format.
                DataSize = 0
                DataSize = encd.GetByteCount(Eventdata.Events(i).TextRTF)
                DataBuffer = encd.GetBytes(Eventdata.Events(i).TextRTF)
                objStream.Write(DataSize)
                objStream.Write(DataBuffer)

            Next

        Catch ex As Exception
            ' Errors are rethrown rather than returned as False, so a True result means every
            ' entry was written.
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
    ''' 圧縮区分エリアを返す
    ''' </summary>
    ''' <param name="EventData"></param>
    ''' <param name="ReturnByte"></param>
    ''' <remarks></remarks>
    Private Sub GetCompressedBinaryData(ByVal EventData As YSSAddin.ISOLRELIX.EventData, ByRef ReturnByte As Byte())
        Dim evtFilename, evtFile As String
        Dim ForlderPath As String = GetFolderPath_VELNORIA_Temp()

        ' Random names keep temp files apart. The leading backslash is needed because names are
        ' joined to the folder path by plain concatenation.
        evtFilename = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & ".evt"
        Dim yipFilename As String = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & ".xip"

        evtFile = ForlderPath & evtFilename
        Dim yipFile As String = ForlderPath & yipFilename

        ' ReturnByte is set only after writing and compression have both finished.
        Try

            'evtファイルへの書込み処理
            If Not EventWrite(evtFile, EventData) Then Exit Sub

            'zipファイルとして用意されたファイルを圧縮する。
            Compression(yipFile, evtFile, FileMode.CreateNew)

            'バイナリファイルを読み込む
            ReturnByte = ReadFile(yipFile)

        Catch ex As Exception
            ' On failure a message is shown and the exception is passed up to the caller.
            MsgBox(My.Resources.MSG_ERR_FILEOUTPUT, MsgBoxStyle.Exclamation)
            Throw
        Finally
            '圧縮ファイルを削除する
            File.Delete(yipFile)
            ' Both temp files are removed whatever happened above; File.Delete does nothing for a
            ' file that does not exist.
            File.Delete(evtFile)

        End Try

    End Sub


    ''' <summary>
    ''' イベントエリアの読み込み
    ''' </summary>
    ''' <param name="Blen"></param>
    ''' <param name="ReturnRTF"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function DecordBinaryData(Blen As Byte(), ByRef ReturnRTF As String()) As Boolean

        Dim GetImageFolder As String = GetFolderPath_VELNORIA_Temp()
        Dim zipFilename As String = "\" & Path.GetFileNameWithoutExtension(Path.GetRandomFileName()) & ".xip"

        Dim zipFile As String = GetImageFolder & zipFilename
        Dim eventFilename As String = ""
        Dim eventFile As String = ""

        ' The bytes are written to a temp .xip, Extract_File extracts the .evt entry into the temp
        ' folder and reports its name, and EventRead parses that file. An empty name means no
        ' entry was found and gives False.
        Try
            'バイナリデータからzipファイルを取得
            If Not BinaryToZip(Blen, zipFile) Then Return False

            '解凍してテキストファイルを取得する
            Extract_File(zipFile, ".evt", GetImageFolder, eventFilename)
            eventFile = GetImageFolder + "\" + eventFilename

            If Not String.IsNullOrEmpty(eventFilename) Then
                If Not EventRead(eventFile, ReturnRTF) Then Return False
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        Finally
            '一時ファイルを削除する
            If Not String.IsNullOrEmpty(eventFilename) Then
                ' EventRead already deletes the file it reads. This delete covers the paths on
                ' which EventRead was never reached.
                File.Delete(eventFile)
            End If

            '圧縮ファイルを削除する
            File.Delete(zipFile)

        End Try
        Return True
    End Function

    ''' <summary>
    ''' イベントエリアの読込処理
    ''' </summary>
    ''' <param name="GetFilePath"></param>
    ''' <param name="ReturnRTF"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function EventRead(ByVal GetFilePath As String, ByRef ReturnRTF As String()) As Boolean

        Dim objStream As BinaryReader = Nothing
        Dim DataBuffer() As Byte
        Dim DataSize As Integer
        Dim encd As System.Text.Encoding
        '返却用
        Dim tempstr(4) As String

        DataSize = 0
        encd = System.Text.Encoding.Unicode

        Try
            '読み込みファイルをオープンする。
            objStream = New BinaryReader(File.Open(GetFilePath, FileMode.Open))

            ' Exactly five entries are read, one per event. A short file or a bad count throws
            ' inside the Try and returns False.
            For i As Integer = 0 To 4
                '最初に文字列のバイト数を読込
                DataSize = objStream.ReadInt32()
                'バイナリデータのサイズを取得
                DataBuffer = objStream.ReadBytes(DataSize)
                'バイナリデータから文字列に復元
                tempstr(i) = encd.GetString(DataBuffer)
            Next

        Catch ex As Exception
            Return False
        Finally
            '開いたファイルを閉じる
            If Not IsNothing(objStream) Then
                objStream.Close()
            End If
            File.Delete(GetFilePath)
        End Try

        ReturnRTF = tempstr
        Return True

    End Function
#End Region
End Class
