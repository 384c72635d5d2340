' Reads back the check strings and converts colors between ARGB integers and the one-byte codes
' stored in the event area. CheckRead parses a file of ten length-prefixed UTF-16 strings, the
' layout CheckWrite produces, and deletes that file afterwards. BinaryToZip dumps a byte array to
' a file so that Extract_File can open it as an archive. HexConversion and IntConversion are
' paired lookup tables used by the event image encoder and decoder.
Option Strict On
Imports System.IO
Imports System.IO.Compression

Partial Public Class MDIParent

    ''' <summary>
    ''' チェック用データを読み込む
    ''' </summary>
    ''' <param name="GetFilePath"></param>
    ''' <param name="ReturnCustom"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckRead(ByVal GetFilePath As String, ByRef ReturnCustom As String()) As Boolean

        Dim objStream As BinaryReader = Nothing
        Dim DataBuffer() As Byte
        Dim DataSize As Integer
        '返却用
        Dim tempstr(9) As String

        DataSize = 0
        Dim encd As System.Text.Encoding = System.Text.Encoding.Unicode

        Try
            '読み込みファイルをオープンする。
            objStream = New BinaryReader(File.Open(GetFilePath, FileMode.Open))

            ' Exactly ten entries are read, each a 16-bit byte count followed by that many UTF-16
            ' bytes. A file with fewer entries reaches end of stream, and a count above 32767
            ' reads as negative so ReadBytes throws. Both cases land in the Catch and return
            ' False.
            For i As Integer = 0 To 9
                '最初に文字列のバイト数を読込
                DataSize = objStream.ReadInt16()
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
            ' The input file is deleted on success and on failure alike, so callers cannot reuse
            ' it afterwards.
            File.Delete(GetFilePath)
        End Try

        ' ReturnCustom is assigned only on success; after a False result the caller's array is
        ' unchanged.
        ReturnCustom = tempstr
        Return True

    End Function


    ''' <summary>
    ''' バイナリデータをzipファイルに復元する
    ''' </summary>
    ''' <param name="Blen">バイナリデータ</param>
    ''' <param name="ZipPath">zipファイルパス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function BinaryToZip(ByVal Blen As Byte(), ByVal ZipPath As String) As Boolean
        '戻り値用
        Dim objStream As BinaryWriter = Nothing
        Try
            ' FileMode.Create overwrites any existing file at ZipPath, and the bytes are written
            ' unchanged. An I/O error returns False after the Finally has closed the writer.
            objStream = New BinaryWriter(File.Open(ZipPath, FileMode.Create))
            objStream.Write(Blen)
        Catch ex As Exception
            Return False
        Finally
            If Not IsNothing(objStream) Then
                '開いたファイルを閉じる
                objStream.Close()
                objStream = Nothing
            End If
        End Try
        Return True
    End Function


    ''' <summary>
    ''' 色情報のバイナリ変換
    ''' </summary>
    ''' <param name="ColorARGB"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function HexConversion(ByVal ColorARGB As Integer) As Byte
        Dim ReturnByte As Byte
        ' Eleven named colors map to fixed codes, and IntConversion holds the same pairs in
        ' reverse, so these colors survive a round trip.
        If ColorARGB = Color.Black.ToArgb Then
            ReturnByte = &H0
        ElseIf ColorARGB = Color.Gray.ToArgb Then
            ReturnByte = &H15
        ElseIf ColorARGB = Color.White.ToArgb Then
            ReturnByte = &H3F
        ElseIf ColorARGB = Color.Red.ToArgb Then
            ReturnByte = &H30
        ElseIf ColorARGB = Color.Green.ToArgb Then
            ReturnByte = &H4
        ElseIf ColorARGB = Color.Blue.ToArgb Then
            ReturnByte = &H3
        ElseIf ColorARGB = Color.Orange.ToArgb Then
            ReturnByte = &H34
        ElseIf ColorARGB = Color.Pink.ToArgb Then
            ReturnByte = &H33
        ElseIf ColorARGB = Color.YellowGreen.ToArgb Then
            ReturnByte = &HC
        ElseIf ColorARGB = Color.Yellow.ToArgb Then
            ReturnByte = &H3C
        ElseIf ColorARGB = Color.Aqua.ToArgb Then
            ReturnByte = &HF
        Else
            ' Any other color becomes an eight-character binary string, two zeros followed by the
            ' subtract_tone results for R, G and B, which is then parsed in base 2.
            Dim c As System.Drawing.Color = System.Drawing.Color.FromArgb(ColorARGB)
            Dim convString As String = "00" & subtract_tone(c.R) & subtract_tone(c.G) & subtract_tone(c.B)
            ReturnByte = Convert.ToByte(convString, 2)

        End If
        Return ReturnByte
    End Function

    ''' <summary>
    ''' 色情報の逆変換
    ''' </summary>
    ''' <param name="ColorHex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function IntConversion(ByVal ColorHex As Integer) As Integer
        Dim retInt As Integer
        ' Inverse of the HexConversion table; each result is the ARGB value of a named, fully
        ' opaque color.
        If ColorHex = &H0 Then
            retInt = Color.Black.ToArgb
        ElseIf ColorHex = &H15 Then
            retInt = Color.Gray.ToArgb
        ElseIf ColorHex = &H3F Then
            retInt = Color.White.ToArgb
        ElseIf ColorHex = &H30 Then
            retInt = Color.Red.ToArgb
        ElseIf ColorHex = &H4 Then
            retInt = Color.Green.ToArgb
        ElseIf ColorHex = &H3 Then
            retInt = Color.Blue.ToArgb
        ElseIf ColorHex = &H34 Then
            retInt = Color.Orange.ToArgb
        ElseIf ColorHex = &H33 Then
            retInt = Color.Pink.ToArgb
        ElseIf ColorHex = &HC Then
            retInt = Color.YellowGreen.ToArgb
        ElseIf ColorHex = &H3C Then
            retInt = Color.Yellow.ToArgb
        ElseIf ColorHex = &HF Then
            retInt = Color.Aqua.ToArgb
        Else
            ' Any code outside the table decodes as White, including codes HexConversion builds
            ' through subtract_tone, unless such a code equals a table entry.
            retInt = Color.White.ToArgb
        End If
        Return retInt

    End Function

End Class
