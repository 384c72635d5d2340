Option Strict On
Option Explicit On

Imports System.Drawing
Imports System.Windows.Forms

''' <summary>
''' Contract between the host and the event-message plug-in; the host calls these members and
''' handles the events declared below.
''' </summary>
Public Interface ISOLRELIX
    'プロパティと関数の宣言
    ReadOnly Property Name() As String
    ReadOnly Property Version() As String
    ReadOnly Property Description() As String
    Property Host() As IYSS_Host


    ''' <summary>
    ''' 切り取り実行処理
    ''' </summary>
    ''' <remarks></remarks>
    Sub Cut()

    ''' <summary>
    ''' コピー実行処理
    ''' </summary>
    ''' <remarks></remarks>
    Sub Copy()

    ''' <summary>
    ''' 貼り付け実行処理
    ''' </summary>
    ''' <remarks></remarks>
    Sub Paste()

    ''' <summary>
    ''' 元に戻す実行処理
    ''' </summary>
    ''' <remarks></remarks>
    Sub Undo()

    ''' <summary>
    ''' やり直し実行処理
    ''' </summary>
    ''' <remarks></remarks>
    Sub Redo()

    ''' <summary>
    ''' 保存ができた場合の呼び出し関数
    ''' </summary>
    ''' <remarks></remarks>
    Sub Saved()

    ''' <summary>
    ''' 画像を作成する関数
    ''' </summary>
    ''' <param name="EventDisp"></param>
    ''' <param name="RichTextBox"></param>
    ''' <returns>スクラッチのPNGファイルフルパス(失敗時 空白)</returns>
    ''' <remarks></remarks>
    Function CreateBMP(ByVal EventDisp As EventDisp, ByVal RichTextBox As RichTextBox) As String
    ''' <summary>
    ''' 画像を削除する関数
    ''' </summary>
    ''' <param name="FilePath">スクラッチのPNGファイルフルパス</param>
    ''' <remarks></remarks>
    Sub DeleteBMP(ByVal FilePath As String)

    ''' <summary>
    ''' スクラッチ入力モードの時 画面入力を ON
    ''' </summary>
    ''' <param name="InputMode"></param>
    ''' <remarks></remarks>
    Sub ChangeInputMode(ByVal InputMode As Boolean)


    ''' <summary>
    ''' アドインイベントデータの種類
    ''' </summary>
    ''' <remarks></remarks>
    Enum EventLanguage
        ''' <summary>
        ''' Members number from 0 in this order (English 0, Japanese 1, Chinese 2), so reordering
        ''' changes the value any stored Language holds.
        ''' </summary>
        English
        Japanese
        Chinese
        TypeWriten = 100    'host only (VELNORIA)
    End Enum


    ''' <summary>
    ''' 格納できるイベントの数は ホストとの共通定数
    ''' </summary>
    ''' <remarks></remarks>
    Structure EventData
        ''' <summary>
        ''' Holds no entries until Initialize runs, because a structure's array field starts as
        ''' Nothing.
        ''' </summary>
        Dim Events() As EventDisp
        ''' <summary>
        ''' アドインイベントデータの種類
        ''' </summary>
        ''' <remarks></remarks>
        Dim Language As EventLanguage

        ''' <summary>
        ''' Replaces any existing entries with five defaults, because ReDim without Preserve drops
        ''' whatever the array held before.
        ''' </summary>
        Public Sub Initialize()

            ' Upper bound 4 gives five events, indices 0 through 4; this count is a constant
            ' shared with the host.
            ReDim Events(4)
            For i As Integer = 0 To Events.Length - 1
                Events(i).FlagKey = "" '該当イベントを起す為のフラグ
                Events(i).Trigger = 0 '0:False 1:True 該当フラグがTrueの時のみ表示する。
                ' Colors are kept as packed ARGB Integers; opaque white is &HFFFFFFFF, which reads
                ' as -1 as an Integer.
                Events(i).BackColorARGB = Color.White.ToArgb()
                ' The border starts in the same color as the background.
                Events(i).BorderColorARGB = Color.White.ToArgb()
                ' The default text is an empty RTF paragraph: \fs18 is 18 half-points (9 pt), and
                ' ansicpg932 selects the Japanese code page.
                Events(i).TextRTF = "{\rtf1\ansi\ansicpg932\deff0\deflang1033\deflangfe1041{\fonttbl{\f0\fnil\fcharset128 MS UI Gothic;}}" & vbCrLf & _
                             "\viewkind4\uc1\pard\lang1041\f0\fs18\par" & vbCrLf & _
                             "}" & vbCrLf
            Next

        End Sub
    End Structure

    ''' <summary>
    ''' 独自のリッチテキストボックスの表示内容(RTF)と、背景色、トリガー番号を設定する
    ''' </summary>
    ''' <remarks></remarks>
    Structure EventDisp
        ''' <summary>
        ''' イベント１つ分
        ''' </summary>
        ''' <remarks></remarks>
        ''' <summary>
        ''' 該当イベントを起す為のフラグ
        ''' </summary>
        ''' <remarks></remarks>
        Dim FlagKey As String
        ''' <summary>
        ''' 0:False 1:True 該当フラグがTrueの時のみ表示する。
        ''' </summary>
        ''' <remarks></remarks>
        Dim Trigger As Integer
        ''' <summary>
        ''' ARGB カラー
        ''' </summary>
        ''' <remarks></remarks>
        Dim BackColorARGB As Integer
        ''' <summary>
        ''' ARGB カラー
        ''' </summary>
        ''' <remarks></remarks>
        Dim BorderColorARGB As Integer
        ''' <summary>
        ''' Holds a full RTF document, not plain text; Initialize fills it with an empty one.
        ''' </summary>
        Dim TextRTF As String
    End Structure

    ''' <summary>
    '''  ウィンドウの Undo/Redo の有無が変化
    ''' </summary>
    ''' <param name="bCanUndo"></param>
    ''' <param name="bCanRedo"></param>
    ''' <remarks></remarks>
    Event ChangedUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean)
    ''' <summary>
    ''' ホスト(本体) に独自ファイル保存を伝える VB.net で使用するもの。
    ''' </summary>
    ''' <param name="EventData">フォームの状態</param>
    ''' <param name="ReturnByte">保存する Byte ホスト本体がファイルに保存する</param>
    ''' <remarks></remarks>
    Event EventFileSave(ByVal EventData As EventData, ByRef ReturnByte() As Byte)
    ''' <summary>
    ''' 閉じる要求があった場合
    ''' </summary>
    ''' <param name="RegWindow"></param>
    ''' <param name="Flg"></param>
    ''' <remarks></remarks>
    Event RegisterWindowClose(ByVal RegWindow As IYSS_Host.TypeSubWindow, ByVal Flg As Boolean)
    ''' <summary>
    '''  イベント フォーム修正後データ報告
    ''' </summary>
    ''' <param name="EventsData">イベントフォームイベントデータ</param>
    ''' <param name="Success">上記データを適用するか否か</param>
    ''' <remarks></remarks>
    Event EventDataFix(ByVal EventsData As EventData, ByRef Success As Boolean)

    ''' <summary>
    ''' Undo/Redoを行う為の処理
    ''' </summary>
    ''' <remarks></remarks>
    ReadOnly Property IsRun() As Boolean

    ''' <summary>
    ''' アクセス時
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property isActive() As Boolean

    ''' <summary>
    ''' イベントフォームを表示する。
    ''' </summary>
    ''' <remarks></remarks>
    Sub ShowEventForm()

    ''' <summary>
    ''' モックイベントを実行する事が可能か否か 
    ''' ImportFile と異なり template 対応機種向けのもの。
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    ReadOnly Property IsMockEventRun() As Boolean

    ''' <summary>
    ''' モックイベントの表示
    ''' </summary>
    ''' <remarks></remarks>
    Sub ShowMockEventForm()

    ''' <summary>
    ''' 閉じるときのイベント
    ''' </summary>
    ''' <remarks></remarks>
    Event MockEventForm_FormClosed()

    ''' <summary>
    ''' ホスト本体 新規作成 をする際、本アドインが新規作成してよいかを問う
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function GetWorkData(ByRef FileSaved As Boolean) As EventData

    ''' <summary>
    ''' ダウンロード前に保存確認を取る為の関数
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ModifiedCheck(ByVal IsDownload As Boolean) As Boolean

#Region "通信 関数プロパティ"
    ''' <summary>
    ''' 通信の設定を アドインに伝達する
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property CommSet() As IYSS_Host.uCommSet

    ''' <summary>
    ''' 本体から 通信結果を受け取る。 中身は Interface_Host.vbを参照
    ''' </summary>
    ''' <param name="CommReceive"></param>
    ''' <remarks></remarks>
    Sub CommReturn(ByVal CommReceive As IYSS_Host.uCommReceive)

    ''' <summary>
    ''' 通信 要求 イベント.
    ''' </summary>
    ''' <param name="uCommRequest"></param>
    ''' <remarks></remarks>
    Event CommRequest(ByVal uCommRequest As IYSS_Host.uCommRequest)


#End Region

#Region "参照 その他"
    ''' <summary>
    ''' 該当機種 ならば複数パラメータに跨るテンプレートも使用可能にするもの
    ''' </summary>
    ''' <remarks></remarks>
    Property USE_PARA_VER() As String

    ''' <summary>
    ''' 現在のアドインのデータ
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Property EventsData() As EventData

    ''' <summary>
    ''' アドイン 通信
    ''' </summary>
    ''' <remarks></remarks>
    Structure CommType
        Dim [Type] As Integer
        Dim AdrList() As _CommList
    End Structure

    ''' <summary>
    ''' One row of a communication request; CommType.AdrList holds these rows.
    ''' </summary>
    Structure _CommList
        Dim KeyName As String     '行の名前 
        Dim DRegNum As Integer
        ''' <summary>
        ''' DataType and DP use the host's parameter enums, so their values must match the
        ''' definitions in IYSS_Host.
        ''' </summary>
        Dim DataType As IYSS_Host.TE_PARA_TYPE  'uint 8  uint16   int16
        Dim Data As String
        Dim nData As Integer
        Dim DP As IYSS_Host.TE_PARA_DP     'DPの数値 整数部の文字数、ピリオド、少数第何位かの数を表している。0=表示しない
        Dim DP_Num As Integer   '上記DPの数値 '23か0ならば 0 , 12なら2
        Dim PNo As Integer       'YS の パラメータ番号 nData の 3234
        Dim DRegNo As Integer    'パラメータ要求 4102 
    End Structure

#End Region


End Interface
