' Turns raw byte arrays and numeric strings into display text. SetValue first fills the scaling
' tables: high, low and decimal-point values for two SC slots and eight PS slots. DispConv then
' maps a percentage string onto one of those ranges, and getDPFormatValue rounds a value to that
' slot's decimal count; both take the same disp_type codes. The DatatypeConv_* methods decode
' single bits, signed 16-bit words and fixed-length character strings from bytes, and SpecialConv
' remaps small code strings through fixed tables. SetValue must run at least once before any
' disp_type from 1 to 12 is used, because the arrays stay Nothing until then.
Imports System.Math
Imports System.String
Imports System.BitConverter

Public Class Class1

    ''' <summary>
    ''' Hi values for disp_type 1–4: slot 0 serves types 1 and 2, and slot 1 serves types 3 and 4.
    ''' SetValue sizes this array to two entries.
    ''' </summary>
    Dim p_sch() As Double
    ''' <summary>
    ''' Lo values for the same two slots as p_sch.
    ''' </summary>
    Dim p_scl() As Double
    ''' <summary>
    ''' Hi values for disp_type 5–12, with one slot per type at index disp_type minus 5. SetValue
    ''' sizes this array to eight entries.
    ''' </summary>
    Dim p_psh() As Double
    ''' <summary>
    ''' Lo values for the same eight slots as p_psh.
    ''' </summary>
    Dim p_psl() As Double
    ''' <summary>
    ''' Decimal-point counts for the two SC slots: DispConv divides by 10^value, and
    ''' getDPFormatValue uses the value as the number of fixed digits.
    ''' </summary>
    Dim p_scdp() As Double
    ''' <summary>
    ''' Decimal-point counts with the same role for the eight PS slots.
    ''' </summary>
    Dim p_psd() As Double

    ''' <summary>
    ''' Returns the field array itself, so changes made by the caller reach this instance. It is
    ''' Nothing until SetValue has run.
    ''' </summary>
    Public ReadOnly Property GET_P_SCDP() As Double()
        Get
            Return p_scdp
        End Get
    End Property

    'OK 2015/09/08
    Private Function disp_Conv1(ByVal Hi As Double, ByVal Lo As Double, ByVal Dp As Double, ByVal data As String) As Double
        ' Treats data as a percentage of the Lo-to-Hi span, adds the Lo offset, then shifts by Dp
        ' decimal places. Example: Hi 1000, Lo 0, Dp 1 and data "50" give (10 × 50 + 0) / 10 = 50.
        ' CDbl throws on non-numeric data.
        Return (((Hi - Lo) / 100 * CDbl(data)) + Lo) / (10 ^ Dp)
    End Function

    'OK 2015/09/08
    Private Function disp_Conv2(ByVal Hi As Double, ByVal Lo As Double, ByVal Dp As Double, ByVal data As String) As Double
        ' Uses only the absolute span, with no Lo offset. Example: Hi 1000, Lo -200, Dp 1 and data
        ' "50" give 12 × 50 / 10 = 60.
        Return Abs(Hi - Lo) / 100 * CDbl(data) / (10 ^ Dp)
    End Function

    'OK 2015/09/08
    Public Function DispConv(ByVal disp_type As Integer, ByVal data As String) As String

        Dim strdata As String

        strdata = data
        ' Type 0 and any code outside 1–12 return data unchanged. Types 3 and 4 read slot 1 of the
        ' SC arrays.
        Select Case disp_type
            Case 0 : ' データ型文字
            Case 1 : 'SCを数値化【数字】
                strdata = CStr(disp_Conv1(p_sch(0), p_scl(0), p_scdp(0), data))
            Case 2 : 'SCを数値化【バーグラフ】
                strdata = CStr(disp_Conv2(p_sch(0), p_scl(0), p_scdp(0), data))
            Case 3 : 'PSを数値化【数字】
                strdata = CStr(disp_Conv1(p_sch(1), p_scl(1), p_scdp(1), data))
            Case 4 : 'PSを数値化【バーグラフ】
                strdata = CStr(disp_Conv2(p_sch(1), p_scl(1), p_scdp(1), data))
            Case 5 : '設定スイッチを数値化1（PSH1?PSL1）
                strdata = CStr(disp_Conv1(p_psh(0), p_psl(0), p_psd(0), data))
            Case 6 : '設定スイッチを数値化2（PSH2?PSL2）
                strdata = CStr(disp_Conv1(p_psh(1), p_psl(1), p_psd(1), data))
            Case 7 : '設定スイッチを数値化2（PSH3?PSL3）
                strdata = CStr(disp_Conv1(p_psh(2), p_psl(2), p_psd(2), data))
            Case 8 : '設定スイッチを数値化2（PSH4?PSL4）
                strdata = CStr(disp_Conv1(p_psh(3), p_psl(3), p_psd(3), data))
            Case 9 : '設定スイッチを数値化2（PSH5?PSL5）
                strdata = CStr(disp_Conv1(p_psh(4), p_psl(4), p_psd(4), data))
            Case 10 : '設定スイッチを数値化2（PSH6?PSL6）
                strdata = CStr(disp_Conv1(p_psh(5), p_psl(5), p_psd(5), data))
            Case 11 : '設定スイッチを数値化2（PSH7?PSL7）
                strdata = CStr(disp_Conv1(p_psh(6), p_psl(6), p_psd(6), data))
            Case 12 : '設定スイッチを数値化2（PSH8?PSL8）
                strdata = CStr(disp_Conv1(p_psh(7), p_psl(7), p_psd(7), data))
        End Select
        Return strdata

    End Function

    'OK 2015/09/08
    Public Function SpecialConv(ByVal special As Integer, ByVal strData As String, ByVal initValue As Double, ByVal dp As Integer) As String
        ' Codes 0 and 2 and any unlisted value return strData as given. The other codes remap
        ' specific strings and pass every other string through.
        Select Case special
            Case 0
                Return strData
            Case 1
                Return mfnc_SpecialConv1(strData)
            Case 2
                '特殊なし
            Case 3
                Return mfnc_SpecialConv3(strData)
            Case 4
                Return mfnc_SpecialConv4(strData)
            Case 5
                Return mfnc_SpecialConv5(strData)
            Case 6
                Return mfnc_SpecialConv6(strData)
            Case 7
                Return mfnc_SpecialConv7(strData)
            Case 8
                Return mfnc_SpecialConv8(strData)
        End Select
        Return strData
    End Function

    'OK 2015/09/08
    Private Function mfnc_SpecialConv1(ByVal Data As String) As String
        ' "0" and "1" both collapse to "0". The match is exact, so " 1" or "01" pass through.
        If Data.Equals("0") Or Data.Equals("1") Then
            Return "0"
        End If
        Return Data
    End Function

    'OK 2015/09/08
    Private Function mfnc_SpecialConv3(ByVal Data As String) As String
        ' Swaps "0" and "1".
        If Data.Equals("0") Then
            Return "1"
        ElseIf Data.Equals("1") Then
            Return "0"
        End If
        Return Data
    End Function

    Private Function mfnc_SpecialConv4(ByVal Data As String) As String
        ' Works like mfnc_SpecialConv3 but also sends "2" to "1".
        Select Case Data
            Case "0"
                Return "1"
            Case "1"
                Return "0"
            Case "2"
                Return "1"
        End Select
        Return Data
    End Function

    '2014/09/24 Add↓
    'プログラム制御方式
    Private Function mfnc_SpecialConv5(ByVal Data As String) As String
        Dim length As Integer
        ' Data must be numeric or CInt throws. The values 1, 2 and 3 become 0, 1 and 2.
        length = CInt(Data)
        If length >= 1 And length <= 3 Then
            Return (length - 1).ToString
        End If
        Return Data
    End Function


    '2014/09/24 Add↓
    'プログラム制御方式２
    Private Function mfnc_SpecialConv6(ByVal Data As String) As String
        ' Reverses 1–3 (1→3, 3→1, 2 stays) and folds both 4 and 5 into 0.
        Select Case Data
            Case "1"
                Return "3"
            Case "2"
                Return "2"
            Case "3"
                Return "1"
            Case "4", "5"
                Return "0"
        End Select
        Return Data
    End Function

    Private Function mfnc_SpecialConv7(ByVal Data As String) As String
        ' Fixed table mapping 1–7 to 2, 1, 5, 13, 6, 3, 4. Any other string is returned unchanged.
        Select Case Data
            'PDPID"36"
            Case "1"
                Return "2"
            Case "2"
                Return "1"
            Case "3"
                Return "5"
            Case "4"
                Return "13"
            Case "5"
                Return "6"
            Case "6"
                Return "3"
            Case "7"
                Return "4"
        End Select
        Return Data
    End Function

    '2015/04/09 Add
    'プログラム制御方式２
    Private Function mfnc_SpecialConv8(ByVal Data As String) As String
        ' Only "4" is changed, to "5".
        Select Case Data
            'PDPID"36"
            Case "4"
                Return "5"
        End Select
        Return Data
    End Function


    'OK 2015/09/08
    Public Function DatatypeConv_Bit(ByVal objtype As Integer, ByVal byteData() As Byte) As String
        Dim val As Integer = 0
        Dim i As Integer = 0

        ' Only the first byte is examined, and an empty array throws.
        val = byteData(0)

        ' objtype 0–5 picks bit 0–5 and yields "0" or "1". Example: byte 44 (binary 101100) with
        ' objtype 3 gives (44 And 8) >> 3 = 1. Any other objtype returns the whole byte as a
        ' decimal number.
        Select Case objtype
            Case 0  ' １ビット
                val = val And 1
            Case 1  ' ２ビット
                val = (val And 2) >> 1
            Case 2  ' ３ビット
                val = (val And 4) >> 2
            Case 3  ' ４ビット
                val = (val And 8) >> 3
            Case 4  ' ５ビット
                val = (val And 16) >> 4
            Case 5  ' ６ビット
                val = (val And 32) >> 5
        End Select
        Return val.ToString
    End Function

    'OK 2015/09/08
    Public Function DatatypeConv_YS(ByVal objtype As Integer, ByVal byteData() As Byte) As String

        Dim Val As Double = 0
        Dim Val_d As Integer = 0
        Dim intData As Integer = 0

        ' A single byte is widened to two with a zero high byte. ReDim Preserve allocates a new
        ' local array, so the caller's array is untouched. An empty array ends up as two zero
        ' bytes.
        If byteData.Length <= 1 Then
            ReDim Preserve byteData(1)
            byteData(1) = 0
        Else
            Array.Reverse(byteData, 0, 1)
        End If

        'YS 2byte
        intData = BitConverter.ToInt16(byteData, 0)

        ' 4096 acts as full scale: 2048 gives "50.0" for type 6, and 1024 gives "0.250" for types
        ' 7 and 9. Type 8 skips ToHalfAdjust and relies on the format string, so 1 gives 0.0244…
        ' shown as "0.024".
        Select Case objtype
            Case 6  '100%タイプ
                Val = intData / 4096 * 100
                Return ToHalfAdjust(Val, 1).ToString("0.0")
            Case 7  '1単位タイプ
                Val = intData / 4096
                Return ToHalfAdjust(Val, 3).ToString("0.000")
            Case 8  '%タイプ
                Val = intData * 100 / 4096
                Return Val.ToString("0.000")
            Case 9  '1単位タイプ
                Val = intData / 4096
                Return ToHalfAdjust(Val, 3).ToString("0.000")
        End Select

        ' An unlisted objtype returns "0".
        Return Val.ToString

    End Function

    Public Function DatatypeConv_Int(ByVal objtype As Integer, ByVal byteData() As Byte) As String

        Dim Val As Integer = 0
        Dim Vald As Double = 0
        Dim strdata As String = ""

        ' Widens a single byte to two, as DatatypeConv_YS does.
        If byteData.Length <= 1 Then
            ReDim Preserve byteData(1)
            byteData(1) = 0
        Else
            Array.Reverse(byteData, 0, 1)
        End If
        Val = BitConverter.ToInt16(byteData, 0)

        ' Type 10 returns the raw signed value. Type 11 divides by 10 and rounds to one place:
        ' 1234 gives "123.4", but 120 gives "12" because no format string is used. Unlisted types
        ' return "".
        Select Case objtype
            Case 10  ''CNT(XX)H
                Return Val.ToString
            Case 11  ''SCH(XX)
                Vald = Val / 10
                Return ToHalfAdjust(Vald, 1).ToString
            Case 12   ' FGX
                ' Zeroing the high byte keeps only byteData(0), giving 0–255. When the caller
                ' passed two or more bytes, this writes into the caller's array.
                byteData(1) = 0
                Val = BitConverter.ToInt16(byteData, 0)
                Return Val.ToString
        End Select

        Return strdata

    End Function

    'OK 2015/09/08
    Public Function DatatypeConv_STR(ByVal objtype As Integer, ByVal byteData() As Byte) As String

        Dim i As Integer = 0
        Dim strData As String = ""
        Dim byteLength As Integer = 0

        ' The loop bound is inclusive, so each type reads byteLength + 1 bytes: 6, 12 and 2
        ' characters. Unknown types return Nothing.
        Select Case objtype
            Case 13  ''SHG(X)STR
                byteLength = 5

            Case 14  ''SHI(X)STR
                byteLength = 11
            Case 15  ''CMMST
                byteLength = 1
            Case Else
                'ERR
                Return Nothing
        End Select


        For i = 0 To byteLength
            ' Shorter input throws IndexOutOfRangeException. Chr maps bytes above 127 through the
            ' system ANSI code page.
            strData = strData & Chr(byteData(i))
        Next
        Return strData

    End Function

    'OK
    Public Sub SetValue(ByVal KeyName As String, ByVal Value As Double)

        ' Every call resizes all six arrays and keeps their existing values, so the first call
        ' creates them. An unrecognized key changes no value but still does this.
        ReDim Preserve p_sch(1)
        ReDim Preserve p_scl(1)
        ReDim Preserve p_scdp(1)
        ReDim Preserve p_psh(7)
        ReDim Preserve p_psl(7)
        ReDim Preserve p_psd(7)

        ' Keys are trimmed and then matched exactly. The suffix 1–8 picks slot 0–7.
        Select Case KeyName.Trim
            Case "PNO_SCH1"
                p_sch(0) = Value
            Case "PNO_SCH2"
                p_sch(1) = Value
            Case "PNO_SCL1"
                p_scl(0) = Value
            Case "PNO_SCL2"
                p_scl(1) = Value
            Case "PNO_PSH1"
                p_psh(0) = Value
            Case "PNO_PSH2"
                p_psh(1) = Value
            Case "PNO_PSH3"
                p_psh(2) = Value
            Case "PNO_PSH4"
                p_psh(3) = Value
            Case "PNO_PSH5"
                p_psh(4) = Value
            Case "PNO_PSH6"
                p_psh(5) = Value
            Case "PNO_PSH7"
                p_psh(6) = Value
            Case "PNO_PSH8"
                p_psh(7) = Value
            Case "PNO_PSL1"
                p_psl(0) = Value
            Case "PNO_PSL2"
                p_psl(1) = Value
            Case "PNO_PSL3"
                p_psl(2) = Value
            Case "PNO_PSL4"
                p_psl(3) = Value
            Case "PNO_PSL5"
                p_psl(4) = Value
            Case "PNO_PSL6"
                p_psl(5) = Value
            Case "PNO_PSL7"
                p_psl(6) = Value
            Case "PNO_PSL8"
                p_psl(7) = Value
            Case "PNO_SCDP1"
                p_scdp(0) = Value
            Case "PNO_SCDP2"
                p_scdp(1) = Value
            Case "PNO_PSD1"
                p_psd(0) = Value
            Case "PNO_PSD2"
                p_psd(1) = Value
            Case "PNO_PSD3"
                p_psd(2) = Value
            Case "PNO_PSD4"
                p_psd(3) = Value
            Case "PNO_PSD5"
                p_psd(4) = Value
            Case "PNO_PSD6"
                p_psd(5) = Value
            Case "PNO_PSD7"
                p_psd(6) = Value
            Case "PNO_PSD8"
                p_psd(7) = Value
        End Select

    End Sub

    'VROUNDUPからコピー
    'OK 2015/09/08
    Public Function ToHalfAdjust(ByVal dValue As Double, ByVal iDigits As Integer) As Double
        ' Rounds half away from zero. Example: 1.25 to one digit gives Floor(12.5 + 0.5) / 10 =
        ' 1.3, and -1.25 gives Ceiling(-12.5 - 0.5) / 10 = -1.3.
        Dim dCoef As Double = System.Math.Pow(10, iDigits)

        If dValue > 0 Then
            Return System.Math.Floor(dValue * dCoef + 0.5) / dCoef
        Else
            Return System.Math.Ceiling(dValue * dCoef - 0.5) / dCoef
        End If

    End Function

    'Runタグの表示用にCOMからコピー
    'OK 2015/09/08
    Public Function getDPFormatValue(ByVal disp_type As Integer, ByVal data As String) As String
        Dim retStr As String : retStr = data

        Select Case disp_type
            Case 1, 2
                ' CInt rounds the stored decimal count, and "F" fixes the number of digits.
                ' Example: "3.14159" with count 2 gives "3.14", and "7.5" with count 0 gives "8".
                retStr = System.Math.Round(CDbl(retStr), CInt(p_scdp(0)), MidpointRounding.AwayFromZero).ToString("F" & CStr(CInt(p_scdp(0))))
            Case 3, 4
                retStr = System.Math.Round(CDbl(retStr), CInt(p_scdp(1)), MidpointRounding.AwayFromZero).ToString("F" & CStr(CInt(p_scdp(1))))

            ' disp_type 5 reads p_psd(0), up through 12, which reads p_psd(7). Other types return
            ' data unformatted.
            Case 5 To 12 ' PSHup?PSLow
                retStr = System.Math.Round(CDbl(retStr), CInt(p_psd(disp_type - 5)), MidpointRounding.AwayFromZero).ToString("F" & CStr(CInt(p_psd(disp_type - 5))))
        End Select

        Return retStr
    End Function

End Class
