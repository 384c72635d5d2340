' Decodes a controller memory image into CommList entries, using the DREG mode given at
' construction to choose between two byte layouts. The constructor tells the host the mode and
' reads the 8-byte parameter version at offset 8. It keeps that version if the host plugin knows
' it, otherwise takes the host's latest, and then loads the register map for that version, which
' IsFloat consults. ExchangeRecvData reads one 4-byte integer or single per entry in list order,
' then rebuilds string-typed entries from the decoded integers. All conversion helpers share
' _DREG, and in mode 0 they reverse bytes inside the caller's buffer.
Imports System
Imports YSSAddin

Partial Public Class CommUtil
    ''' <summary>
    ''' Selects the byte layout for every conversion here: 0 means each 4-byte value is stored most
    ''' significant byte first; any other value means two 16-bit words, low word first, each word
    ''' high byte first.
    ''' </summary>
    Private _DREG As Integer
    ''' <summary>
    ''' GET is the version text read from the data; USE is the version actually applied, equal to
    ''' GET when the host plugin knows it, otherwise the host's latest.
    ''' </summary>
    Private _USE_PARA_VER As String = ""
    Private _GET_PARA_VER As String = ""
    Private _DP_List() As DPList
    Private _Host As MDIParent
    ''' <summary>
    ''' Register ranges for the version in use, filled by the constructor; IsFloat scans them.
    ''' </summary>
    Private _DRegMapInf() As MDIParent.DregMapInfo

    ''' <summary>
    ''' 使用パラメータ名取得用
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property USE_PARA_VER() As String
        Get
            USE_PARA_VER = _USE_PARA_VER
        End Get
    End Property

    ''' <summary>
    ''' 取得パラメータ名取得用
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GET_PARA_VER() As String
        Get
            GET_PARA_VER = _GET_PARA_VER
        End Get
    End Property

    Public Property DP_List() As DPList()
        Get
            Return _DP_List
        End Get
        Set(ByVal value As DPList())
            _DP_List = value
        End Set
    End Property


    ''' <summary>
    ''' パラメータバージョンを判定し、マップ情報を設定する
    ''' </summary>
    ''' <param name="byteData">bgyteArray</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal byteData As Byte(), ByVal DREG As Integer)
        _Host = MDIParent
        '' DREGType設定
        _DREG = DREG
        ' _DREG is already set at this point because ByteToString below branches on it to pick the
        ' layout of the version text.
        _Host.Communication_DREGMode(_DREG)

        ''パラメータバージョンの確認
        ''取得用パラメータ文字列をバッファ
        _GET_PARA_VER = ByteToString(byteData, 8, 8)

        ''ドングルに書かれているパラメータバージョンか?
        If _Host.pluginYSP.ExistPARA_VER(_GET_PARA_VER) Then
            ''書かれているバージョン
            _USE_PARA_VER = _GET_PARA_VER
        Else
            ''Hostが使用可能最新のパラメータ
            _USE_PARA_VER = _Host.pluginYSP.GetLatestPARA_VER
        End If

        ''パラメータバージョン決定後にマップ設定する
        ''上記のチェックと同時にマップ設定が必要なのでそれを取得する
        _DRegMapInf = _Host.GetDregMapInfo(_USE_PARA_VER, False)

        '' Hostのドングル情報を設定
        _Host.Communication_DREGMode(_DREG)
    End Sub

    Public Enum DataType
        Float = 0
        Dec = 1
    End Enum


    Public Function IsFloat(ByVal Address As Integer) As Boolean

        ' Ranges are inclusive at both ends, and the first range containing Address decides; an
        ' address in no range counts as not float. A map DataType of 0 matches DataType.Float.
        For Index As Integer = 0 To _DRegMapInf.Length - 1
            If Address >= _DRegMapInf(Index).Reg_Start And Address <= _DRegMapInf(Index).Reg_End Then
                If _DRegMapInf(Index).DataType = 0 Then
                    'FLOAT 
                    Return True
                Else
                    '10 進
                    Return False
                End If
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' 32bitデータ変換関数
    ''' </summary>
    ''' <param name="byteData">MEMORYのbyteData</param>
    ''' <param name="Index">読込開始MEMORYAddress</param>
    ''' <returns>32bit整数値</returns>
    ''' <remarks></remarks>
    Private Function ByteToInt32(ByVal byteData As Byte(), ByRef Index As Integer) As Int32
        Dim byteWork(3) As Byte
        Dim ReturnValue As Int32

        Try
            ' Mode 0 reverses the four bytes in place in the caller's array, so the same slot must
            ' not be decoded twice; bytes 00 00 01 02 read as 0x0102.
            If _DREG = 0 Then

                'byteがエンディアン変換の必要がある場合
                System.Array.Reverse(byteData, Index, 4)

                System.Array.ConstrainedCopy(byteData, Index, byteWork, 0, 4)
            Else
                '運転時パラメータ
                byteWork(3) = byteData(Index + 2)
                byteWork(2) = byteData(Index + 3)
                byteWork(1) = byteData(Index + 0)
                byteWork(0) = byteData(Index + 1)
            End If

            ' In the other mode, memory bytes b0 b1 b2 b3 form the value b2 b3 b0 b1 read high to
            ' low; on a little-endian host, bytes 00 01 00 02 give 0x00020001.
            ReturnValue = BitConverter.ToInt32(byteWork, 0)
            ' Index moves on only after a successful read; if the read throws, 0 is returned and
            ' Index stays put, so the next field reads the same offset.
            Index += 4
            ByteToInt32 = ReturnValue
        Catch ex As Exception
            ByteToInt32 = 0
        End Try
    End Function

    ''' <summary>
    ''' 文字列データ変換関数
    ''' </summary>
    ''' <param name="byteData">starAdrからのMEMORYbyteData</param>
    ''' <param name="StartIndex">読込開始MEMORYAddress</param>
    ''' <param name="Length">DPLengthSize</param>
    ''' <returns>byteArray</returns>
    ''' <remarks></remarks>
    Private Function ByteToString(ByVal byteData() As Byte, ByRef StartIndex As Integer, ByVal Length As Integer) As String
        Dim ResultStr As String = ""

        ' Mode 0 decodes Length bytes as Shift-JIS (code page 932). Otherwise each 4-byte group is
        ' emitted in the order +2, +3, +0, +1, one byte per GetString call, matching the
        ' word-swapped integer layout. Length is covered in whole groups, so a Length of 6 reads 8
        ' bytes. StartIndex is not advanced.
        If _DREG = 0 Then
            ResultStr = System.Text.Encoding.GetEncoding(932).GetString(byteData, StartIndex, Length)
        Else
            Dim EndAdress As Integer = StartIndex
            For StringIndex As Integer = 0 To Length - 1 Step 4
                ResultStr &= System.Text.Encoding.GetEncoding(932).GetString(byteData, EndAdress + 2, 1)
                ResultStr &= System.Text.Encoding.GetEncoding(932).GetString(byteData, EndAdress + 3, 1)
                ResultStr &= System.Text.Encoding.GetEncoding(932).GetString(byteData, EndAdress + 0, 1)
                ResultStr &= System.Text.Encoding.GetEncoding(932).GetString(byteData, EndAdress + 1, 1)
                EndAdress += 4
            Next
        End If

        Return ResultStr
    End Function


    ''' <summary>
    ''' バイト変換関数
    ''' </summary>
    ''' <param name="byteData">starAdrからのMEMORYbyteData</param>
    ''' <param name="StartIndex">読込開始MEMORYAddress</param>
    ''' <returns>single値</returns>
    ''' <remarks></remarks>
    Private Function bytetoSingle(ByVal byteData() As Byte, ByRef StartIndex As Integer) As Single
        Dim ReturnValue As Single
        Try
            Dim cnvSingle As Single = 0
            ' Same two layouts and failure rule as ByteToInt32, read as a single; mode 0 again
            ' reverses the caller's bytes in place.
            If _DREG = 0 Then

                'byteがエンディアン変換の必要がある場合
                System.Array.Reverse(byteData, StartIndex, 4)

                cnvSingle = BitConverter.ToSingle(byteData, StartIndex)
            Else
                Dim work(3) As Byte
                '運転時パラメータ
                work(3) = byteData(StartIndex + 2)
                work(2) = byteData(StartIndex + 3)
                work(1) = byteData(StartIndex + 0)
                work(0) = byteData(StartIndex + 1)
                cnvSingle = BitConverter.ToSingle(work, 0)
            End If
            StartIndex += 4
            ReturnValue = cnvSingle
        Catch ex As Exception
            ReturnValue = 0.0F
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' byteArrayを通信Childの構造体にDecordする
    ''' </summary>
    ''' <param name="CommList">通信用構造体</param>
    ''' <param name="byteData">bgyteArray</param>
    ''' <remarks></remarks>
    Public Sub ExchangeRecvData(ByRef CommList() As CommList, ByVal byteData() As Byte)
        ' Running byte offset: each entry consumes 4 bytes in list order whatever its type, so the
        ' CommList order must match the memory layout.
        Dim Index As Integer = 0
        Dim KeyName1 As String = ""
        Dim KeyName2 As String = ""

        'CommListの数だけ処理
        For DataIndex As Integer = 0 To CommList.Length - 1
            If CommList(DataIndex).IsFloat = False Then
                CommList(DataIndex).nData = ByteToInt32(byteData, Index)
            Else
                CommList(DataIndex).fData = bytetoSingle(byteData, Index)
            End If
        Next

        'CommListの数だけ処理
        For DataIndex As Integer = 0 To CommList.Length - 1
            ' This pass must follow the first one, because strings are rebuilt from the nData
            ' values decoded there. KeyName1 holds an empty string, so each string entry with a
            ' non-empty key triggers its own lookup, and entries sharing a key get the same text.
            If CommList(DataIndex).DataType = TE_PARA_TYPE.type_STRING Then
                'Keyが一致することを確認
                If KeyName1 <> CommList(DataIndex).KeyName Then
                    'データラインの取得
                    KeyName2 = GetCommStringdata(CommList, CommList(DataIndex).KeyName)
                    CommList(DataIndex).Data = KeyName2
                Else
                    CommList(DataIndex).Data = KeyName2
                End If
            End If
        Next

    End Sub


    Private Function GetCommStringdata(ByVal CommList() As CommList, ByVal KeyName As String) As String
        Dim ResultData As String = ""
        Dim CheckIndex As Integer = 0
        '文字データは１かたまりになっている
        For DataIndex As Integer = 0 To CommList.Length - 1
            ' Only the first contiguous run of entries with this key is joined; scanning stops at
            ' the first non-matching entry once some text has been collected.
            If CommList(DataIndex).KeyName.Equals(KeyName) Then
                ResultData &= ExchangeIntDataToString(CommList(DataIndex).nData)
            Else
                If String.IsNullOrEmpty(ResultData) = False Then
                    Exit For
                End If
            End If
        Next
        ' Text is cut at the first NUL and trailing spaces are trimmed: nData 0x41424344 then
        ' 0x45000000 give "ABCD" plus "E" and three NULs, ending as "ABCDE".
        CheckIndex = InStr(ResultData, Chr(0))
        If CheckIndex > 0 Then
            ResultData = ResultData.Substring(0, CheckIndex - 1)
        End If

        Return ResultData.TrimEnd

    End Function

    Private Function ExchangeIntDataToString(ByVal Int32Data As Integer) As String
        Dim byteData(3) As Byte

        Dim DataString As String = ""
        ' Zero or negative values yield no characters, so a word whose top byte is 0x80 or above
        ' contributes nothing.
        If Int32Data <= 0 Then Return ""
        byteData = BitConverter.GetBytes(Int32Data)

        ' Bytes are emitted most significant first, so 0x41424344 becomes "ABCD".
        Return Chr(byteData(3)) + Chr(byteData(2)) + Chr(byteData(1)) + Chr(byteData(0))
    End Function

End Class
