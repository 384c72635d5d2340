Imports System.Windows.Forms


Imports VELNORIA.CommUtil.DataType
Imports YSSAddin
Imports System.Runtime.InteropServices
Imports System.Text

Partial Public Class CommunicationForm
    Inherits System.Windows.Forms.Form

#Region "2.DataTypes"

#Region "2_1.Enumration"
    '2_1_1.Enumration Types
    Public Enum LineStatus As Integer
        ''' <summary>
        ''' オンライン
        ''' </summary>
        Online
        ''' <summary>
        ''' オフライン
        ''' </summary>
        Offline
    End Enum


    ''' <summary>
    ''' Members are used as indexes into _CommExecType, as ExecButton is below, so their values must
    ''' stay zero-based. About at -1 can never be such an index.
    ''' </summary>
    Friend Enum CommTypes As Integer
        ''' <summary>
        ''' About
        ''' </summary>
        About = -1
        ''' <summary>
        ''' 通信
        ''' </summary>
        CommCycle = 0
        ''' <summary>
        ''' ウィンドウオープン
        ''' </summary>
        WindowOpen = 1
        ''' <summary>
        ''' 実行ボタン
        ''' </summary>
        ExecButton = 2
        ''' <summary>
        ''' 接続ボタン
        ''' </summary>
        ConnectButton = 3
        ''' <summary>
        ''' ステータスボタン
        ''' </summary>
        CtlStatusButton = 4
    End Enum

    Private Enum AlarmStatus As Integer
        AlarmOFF = 0
        AlarmON = 1
    End Enum

    Private Enum ALMType As Integer
        PROG = 0
        OVER = 1
        CALC = 2
    End Enum

#End Region

#Region "2_2.Structures"
    Private Structure CommType
        ''' <summary>
        ''' 通信方向
        ''' </summary>
        Friend CommFuncCode As CommFuncCode
        ''' <summary>
        ''' DP個数
        ''' </summary>
        Friend AdrList() As CommList
        ''' <summary>
        ''' 開始adress
        ''' </summary>
        Friend MMStartAdr As Integer

        ''' <summary>
        ''' Size
        ''' </summary>
        Friend MMSize As Integer

        ''' <summary>
        ''' Data
        ''' </summary>
        Friend MMData() As Byte

        ''' <summary>
        ''' Sector
        ''' </summary>
        Friend Sector As Integer

        ''' <summary>
        ''' String
        ''' </summary>
        Friend Text As String

        Friend RetryMax As Integer
    End Structure

    '2_2_2.構造体　CommExecTypes
    ''' <summary>
    ''' CommExecTypes
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure CommExecType
        ''' <summary>
        ''' CommType
        ''' </summary>
        Friend _CommMode() As CommType

        ''' <summary>
        ''' INDEX
        ''' </summary>
        Friend Index As Integer

        ''' <summary>
        ''' Type
        ''' </summary>
        Friend Type As CommTypes

    End Structure


    ''' <summary>
    ''' SysData 保存用のデータ構造体
    ''' 型定義はSystemData,MdbData参照
    ''' </summary>
    ''' <remarks></remarks>
    Private Structure INF
        ''' <summary>
        ''' 機種コード
        ''' </summary>
        Friend ModelCode As Integer

        ''' <summary>
        ''' 仕向け
        ''' </summary>
        Friend Usage As Integer

        ''' <summary>
        ''' 機種区分
        ''' </summary>
        Friend Type As Integer

        ''' <summary>
        ''' 電源タイプ
        ''' </summary>
        Friend Power As Integer

        ''' <summary>
        ''' フラッシュ容量
        ''' </summary>
        Friend SCard As Integer

        ''' <summary>
        ''' 通信タイプ
        ''' </summary>
        Friend Comm As Integer

        ''' <summary>
        ''' 供給者対策
        ''' </summary>
        Friend CaseOpt As Integer

        ''' <summary>
        ''' 手動仕向け
        ''' </summary>
        Friend HMAN As Integer

        ''' <summary>
        ''' VERSION No.
        ''' </summary>
        Friend Ver As Integer

        ''' <summary>
        ''' REVISION No.
        ''' </summary>
        Friend Rev As Integer

        ''' <summary>
        ''' SERIES No.　CA1000,CA300...など
        ''' </summary>
        Friend Series As Integer

        ''' <summary>
        ''' MODEL No
        ''' </summary>
        Friend Model As Integer

        ''' <summary>
        ''' MODEL Detail No
        ''' </summary>
        Friend ModelDtl As Integer

    End Structure


    ''' <summary>
    ''' YS-Statusコマンド関連の構造体
    ''' </summary>
    ''' <remarks></remarks>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Ansi)> _
    Public Structure uYSStatus
        '-------------------------------------------------------
        ''' <summary>
        ''' オンライン定義
        ''' </summary>
        ''' <remarks>0:オンライン　1:オフライン</remarks>
        Public bOnline As Integer

        ''' <summary>
        ''' 機種名称
        ''' </summary>
        ''' <remarks></remarks>
        Public sKataName As String

        ''' <summary>
        ''' K基本仕様コード
        ''' </summary>
        ''' <remarks></remarks>
        Public sKihonSpecCode As String

        ''' <summary>
        ''' 通信オプション1
        ''' </summary>
        Public sCommOp1 As String
        ''' <summary>
        ''' 通信オプション2
        ''' </summary>
        Public sCommOp2 As String

        ''' <summary>
        ''' パラメータREV
        ''' </summary>
        Public sParaRev As String

        ''' <summary>
        ''' DLL-REV
        ''' </summary>
        Public sProRev As String

        ''' <summary>
        ''' 動作モード
        ''' </summary>
        Public sControllerMode As String

        ''' <summary>
        ''' 通信プログラムタイプ
        ''' </summary>
        Public sProgramType As String

        ''' <summary>
        ''' 制御状態(ビット情報)
        ''' </summary>
        Public nControllerStatus As String

        ''' <summary>
        ''' 負荷率
        ''' </summary>
        Public nHukaRitu As Double

        ''' <summary>
        ''' 最大負荷率
        ''' </summary>
        Public nHukaRituMax As Double


    End Structure

#End Region

#Region "2_4.Delegate"

    ''CommunicationForm処理要求
    Public Delegate Sub CommnunicationForm_CommRequestEventHandler(ByVal CommRequest As YSSAddin.IYSS_Host.uCommRequest)
    Public Structure MMDiv
        ''' <summary>
        ''' 開始Address
        ''' </summary>
        ''' <remarks></remarks>
        Friend Address As Integer

        ''' <summary>
        ''' Ｂ毎のByteアドレス
        ''' </summary>
        ''' <remarks></remarks>
        Friend MMData() As Byte

        ''' <summary>
        ''' size Unit:Byte
        ''' </summary>
        ''' <remarks></remarks>
        Friend MMSize As Integer

        ''' <summary>
        ''' Block
        ''' </summary>
        ''' <remarks></remarks>
        Friend Sector As Integer
    End Structure

    Public Structure DRegDiv
        Friend AdrList() As CommList
    End Structure
#End Region

#Region "2_5.Constants"
    Private Enum ListRow As Integer
        ''' <summary>
        ''' 通信ステータス
        ''' </summary>
        ''' <remarks></remarks>
        STATUS = 0

        ''' <summary>
        ''' 機種名
        ''' </summary>
        MODEL = 1

        ''' <summary>
        ''' 機種区分
        ''' </summary>
        ''' <remarks></remarks>
        TYPE = 2

        ''' <summary>
        ''' 通信オプション
        ''' </summary>
        ''' <remarks></remarks>
        COMM1 = 3

        ''' <summary>
        ''' 通信オプション
        ''' </summary>
        ''' <remarks></remarks>
        COMM2 = 4

        ''' <summary>
        ''' MCU-VER
        ''' </summary>
        MCU = 5

        ''' <summary>
        ''' DCU-VER
        ''' </summary>
        DCU = 6

        ''' <summary>
        ''' Para
        ''' </summary>
        ''' <remarks></remarks>
        PARA = 7

        ''' <summary>
        ''' Comp
        ''' </summary>
        ''' <remarks></remarks>
        COMP = 8

        ''' <summary>
        ''' Ctl
        ''' </summary>
        ''' <remarks></remarks>
        CTL = 9

        ''' <summary>
        ''' 通信プログラムタイプ
        ''' </summary>
        ''' <remarks></remarks>
        PROGTYPE = 10

        ''' <summary>
        ''' 負荷率
        ''' </summary>
        ''' <remarks></remarks>
        LDMAX = 11

        ''' <summary>
        ''' 最大負荷率
        ''' </summary>
        ''' <remarks></remarks>
        MAXLDMAX = 12

    End Enum
#End Region

#Region "2_6.PUmponents"
#End Region

#Region "2_8.StaticVariables"
#End Region

#End Region


#Region "4.Property Procedures"
#Region "#Property Procedures# "
#End Region


#Region "4_3.YS1000"
#End Region


#End Region


#Region "6.Methods"

#Region "#Overrides"
#End Region

#Region "#Properties#"
#End Region

#Region "#ExecButton# "
    ''' <summary>
    ''' 汎用チェックが起動状態のときのExecボタンのアクションです。
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ExecButton_YS1000Init() As Boolean
        '選択項目が初期化チェック以外である場合、ExecbuttonをUNLOCKする
        If YS1000InitCheck() = True Then
            ' When the init check is selected, communication stops and the run-check flag is
            ' cleared. Any other result unlocks the status and exec controls so the user can
            ' choose again.
            StopCommCycle()
            _CTLRunCheck = False
            Return True
        Else
            'Unlock
            lblExeMsg.Visible = False
            EnabledController_Status(True)
            Enabled_ExecButton(True)
            Return False
        End If
    End Function

    ''' <summary>
    ''' YS1000のチェック開始するにあたり、STOP状態である必要がある時のチェック
    ''' </summary>
    ''' <remarks>
    ''' STOPでないときは、リモートRUN可能項目のCHECKを許可する
    ''' STOPを促すダイヤログを表示
    ''' RUN不能項目のチェックが選択されている場合は警告により、タスクトレーからの復帰をとめる
    ''' </remarks>
    Private Function ExecButton_CheckStart(ByVal Index As Integer) As Boolean
        ' This returns False only when the user declines the stop prompt. The exec sequence is
        ' then abandoned and the window closed.
        If ChengeCheckMode(Index) = False Then
            MsgBox(My.Resources.MSG_CHECK_STOP, MsgBoxStyle.Information, Text)
            ' Length + 1 lies beyond every valid index of _CommMode, so no entry is at the stored
            ' position.
            _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1

            ExitCommWindow()
            Return False
        End If
        'チェックのYSInfoを初期化
        YSInfo = New YSInfo

        Return True

    End Function

    ''' <summary>
    ''' Download前のチェックを実施する場合の処理
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ExecButton_Check_Download() As Boolean
        '15236 前段のコマンド（Download_A2)で例外が発生した場合は、実行を中止する。
        Dim msg As String = String.Empty

        ' Download_A2 must succeed before the check command is built. On failure the controls are
        ' unlocked and the comm cycle is left running. Only after success is the cycle stopped,
        ' before the command is created.
        If Download_A2(False) = False Then
            'ダウンロードこマンド中例外が発生
            lblExeMsg.Visible = False

            'メッセージ表示変更
            If OpenType = CommunicationFormOopenType.WriteThenCheck Then
                msg = My.Resources.MSG_ABORT_DOWNLOAD
            Else
                msg = My.Resources.MSG_ABORT_ERASE_CHECK
            End If
            MsgBox(msg, MsgBoxStyle.Information, Me.Text)

            'Unlock
            EnabledController_Status(True)
            Enabled_ExecButton(True)

            Return False
        End If
        StopCommCycle()
        CreateCommand_Check_BeforeDownload()
        Return True

    End Function

    ''' <summary>
    ''' パラメータ、コンプファイルの更新時に実行
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Update_ParameterDLL(ByVal CancelWriteDll As Boolean)
        ' Addresses are set only after this call has refreshed _SysData and the version strings.
        Mdi.GetBinaryToSystemdata(_SysData, _USE_PARA_VER, _USE_COMP_VER, CancelWriteDll)
        SetCommAdress(True, -1)
    End Sub

    ''' <summary>
    ''' チェック中にSTOP状態である事が必要な場合にメッセージをだす
    ''' </summary>
    ''' <remarks></remarks>
    Private Function ChengeCheckMode(ByRef Index As Integer) As Boolean
        ' No prompt is shown only when _RSDISP is 1. Otherwise the user must confirm with Yes, and
        ' No returns False after a second message.
        If _RSDISP <> 1 Then
            If MsgBox(Replace(My.Resources.MSG_CTLSTOP_CHECK, "@CRLF@", vbCrLf), MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Text) = MsgBoxResult.Yes Then
            Else
                MsgBox(My.Resources.MSG_CHECK_MODECHENGE_STOP, MsgBoxStyle.Information, Text)
                Return False
            End If
        Else
            Index += 1
        End If
        Return True
    End Function


    ''' <summary>
    ''' チェック開始するにあたり必要な情報の設定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckStartCheck(ByVal chkLocalID As Integer) As Boolean
        'ロケール判定
        If Mdi.CheckLCID(chkLocalID, YSSAddin.IYSS_Host.COMP_VERMode.Comm_CheckStart) = False Then
            ' The locale check runs first, and Check_CommWriting is not called when it fails.
            Return False
        End If

        If Check_CommWriting() = False Then
            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' コントローラのチェック情報を返す
    ''' </summary>
    ''' <param name="CheckDataByte"></param>
    ''' <param name="YSInfo"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ConfirmCheck(ByVal CheckDataByte() As Byte, ByRef YSInfo As YSInfo, ByRef chkLocalID As Integer) As Boolean
        ' The buffer holds a primary copy at 0 and a mirror at 0x4000. The primary is tried first,
        ' and the mirror only if the primary's key, terminator or sum does not match. False means
        ' neither copy is valid.
        Dim SumCheck() As Byte
        Dim CheckKey1 As String = ""
        Dim CheckKey2 As String = ""
        SumCheck = New Byte(2295) {}
        'Customの文字列は10行分を初期化
        YSInfo.Custom = New String(9) {}

        ' Custom is reset to ten unset entries even when the buffer is Nothing and False is
        ' returned.
        If IsNothing(CheckDataByte) Then Return False

        Dim CheckSum As UInteger
        Dim CheckSumByte() As Byte
        ' Both keys are read before either is tested, so the buffer must be at least 0x4003 bytes
        ' even when the primary copy is valid. A full mirror check needs 0x4900 bytes.
        For i As Integer = 0 To 2
            'KeyCode取得 UC1・UC2
            CheckKey1 &= Chr(CheckDataByte(i))
            CheckKey2 &= Chr(CheckDataByte(i + &H4000))
        Next

        ' A copy counts only if its three-character key is followed by a zero byte.
        If CheckKey1.Equals("UC1") And CheckDataByte(3) = 0 Then
            SumCheck = New Byte(2295) {}
            ' 2296 bytes from offset 4 are summed, ending at 0x8FB. The stored sum follows at 4 +
            ' 2296 = 0x8FC.
            Array.ConstrainedCopy(CheckDataByte, 4, SumCheck, 0, SumCheck.Length)
            CheckSum = Mdi.CalcSum4(SumCheck)
            CheckSumByte = BitConverter.GetBytes(CheckSum)
            ' Reversing the computed sum's bytes makes the little-endian read below match a sum
            ' stored big-endian in the buffer.
            Array.Reverse(CheckSumByte)

            'SumCheck エンディアン変換必要
            If BitConverter.ToUInt32(CheckSumByte, 0) = BitConverter.ToUInt32(CheckDataByte, &H8FC) Then
                HouseCheckHedder(CheckDataByte, True, YSInfo, chkLocalID)
                Return True
            End If

        End If

        If CheckKey2.Equals("UC2") And CheckDataByte(&H4003) = 0 Then
            SumCheck = New Byte(2295) {}
            ' This is the same layout shifted by 0x4000: the sum covers 0x4004 to 0x48FB and is
            ' stored at 0x48FC.
            Array.ConstrainedCopy(CheckDataByte, &H4004, SumCheck, 0, SumCheck.Length)
            CheckSum = Mdi.CalcSum4(SumCheck)
            CheckSumByte = BitConverter.GetBytes(CheckSum)
            Array.Reverse(CheckSumByte)

            'SumCheck エンディアン変換必要
            If BitConverter.ToUInt32(CheckSumByte, 0) = BitConverter.ToUInt32(CheckDataByte, &H48FC) Then
                HouseCheckHedder(CheckDataByte, False, YSInfo, chkLocalID)
                Return True
            End If

        End If

        Return False

    End Function

    ''' <summary>
    ''' チェック情報
    ''' </summary>
    ''' <param name="CheckDataByte"></param>
    ''' <param name="IsNotMirror"></param>
    ''' <param name="YSInfo"></param>
    ''' <param name="chkLocalID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function HouseCheckHedder(ByVal CheckDataByte() As Byte, ByVal IsNotMirror As Boolean, ByRef YSInfo As YSInfo, ByRef chkLocalID As Integer) As Boolean

        Dim CheckList() As Byte
        Dim CurrByte As Integer
        Dim bits As Integer

        Dim CheckItemList() As Byte
        Dim IndexAdress As Integer

        ' True reads the primary copy at 0 and False the mirror at 0x4000. All offsets below are
        ' relative to that base, and the locale ID is a little-endian Int32 at base + 0x20.
        If IsNotMirror = True Then
            IndexAdress = &H0
        Else
            IndexAdress = &H4000
        End If

        'ロケールID CustomByte初期化
        chkLocalID = BitConverter.ToInt32(CheckDataByte, IndexAdress + &H20)
        ' Eleven flag bytes start at base + 0x10, though the 69 flags read below use only the
        ' first nine.
        CheckItemList = New Byte(10) {}
        Array.ConstrainedCopy(CheckDataByte, IndexAdress + &H10, CheckItemList, 0, CheckItemList.Length)

        Dim BitChk As Integer
        ' Flag i is bit 7 - (i Mod 8) of byte i \ 8, most significant bit first. For i = 10 that
        ' is byte 1 shifted right by 5.
        For i As Integer = 0 To &H44
            CurrByte = i Mod 8
            bits = CInt((i - CurrByte) / 8)

            'HEXからBITデータ取得
            BitChk = CheckItemList(bits) >> (7 - (CurrByte))
            If (BitChk And &H1) = 0 Then
                ' Flags are appended, so LastSelectItems must be empty beforehand for the result
                ' to be exactly 69 characters.
                YSInfo.LastSelectItems &= "0"
            Else
                YSInfo.LastSelectItems &= "1"
            End If
        Next

        'CUSTOM を取得
        CheckList = New Byte(&H3FF) {}
        ' Custom text is the 1024 bytes from base + 0x30 to base + 0x42F, which lie inside the
        ' summed region.
        Array.ConstrainedCopy(CheckDataByte, IndexAdress + &H30, CheckList, 0, CheckList.Length)
        Mdi.DecordBinaryData_Check(CheckList, YSInfo.Custom)

        Return True

    End Function

    ''' <summary>
    ''' 汎用チェック初回 : 事前のファイルからのチェック結果を整形
    ''' </summary>
    ''' <param name="YSInfo"></param>
    ''' <param name="chkLocalID"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function HouseFirstCheckHedder(ByRef YSInfo As YSInfo, ByRef chkLocalID As Integer, ByVal isMsg As Boolean, Optional ByVal DownLoad As Boolean = False) As Boolean
        '汎用チェック初回起動
        If isMsg Then
            ' The first-check notice is shown and the flag set only when isMsg is True.
            MsgBox(My.Resources.MSG_FIRST_CHECK, MsgBoxStyle.Information, Me.Text)
            Mdi.pluginCHK.SetFirstFlg(True)
        End If

        ' With DownLoad, the locale, flags and custom text come from the plugin. Otherwise they
        ' are built locally, with the locale taken from the installed UI culture.
        If DownLoad Then
            'ローカルルート
            Mdi.pluginCHK.GetDownLoadFileData(chkLocalID, YSInfo.LastSelectItems, YSInfo.Custom)
        Else
            'ローカルIDシステムよりも取得
            chkLocalID = My.Computer.Info.InstalledUICulture.LCID

            '汎用チェック情報取得
            '要素は後半が追加項目のため無視する
            For i As Integer = 0 To &H44
                ' Of the 69 flags, items 0x38 to 0x41 (ten items, 56 to 65) are written as 0 and
                ' all others as 1. As in HouseCheckHedder, they are appended.
                If &H38 <= i And i <= &H41 Then
                    YSInfo.LastSelectItems &= "0"
                Else
                    YSInfo.LastSelectItems &= "1"
                End If
            Next

            ' Without a plugin, Custom keeps whatever it held before.
            If Not IsNothing(_mdi.pluginCHK) Then
                '汎用チェック情報総てをチェック
                YSInfo.Custom = _mdi.pluginCHK.InitCustomName()
            End If
        End If


        ' Always returns True.
        Return True

    End Function

#End Region


#Region "#Function#"
    '引数 : dValue(四捨五入したい数), iDigits(小数点以下の桁数)
    Public Function ToHalfAdjust(ByVal dValue As Double, ByVal iDigits As Integer) As Double
        '偶数時に"0.005　⇒　0.01" となるよう 0.5 を加算する
        Dim dCoef As Double = 10.0 ^ iDigits
        ' This rounds half away from zero, unlike the default banker's rounding of Math.Round. For
        ' example, 1.25 with one digit gives Floor(12.5 + 0.5) / 10 = 1.3, and -1.25 gives
        ' Ceiling(-12.5 - 0.5) / 10 = -1.3.
        If dValue > 0 Then
            ToHalfAdjust = System.Math.Floor((dValue * dCoef) + 0.5) / dCoef
        Else
            ' Zero takes this branch and stays 0.
            ToHalfAdjust = System.Math.Ceiling((dValue * dCoef) - 0.5) / dCoef
        End If
    End Function

#End Region
#End Region

End Class
