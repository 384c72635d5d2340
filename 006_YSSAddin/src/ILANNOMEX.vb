''' <summary>
''' 照合アドインインターフェイス
''' </summary>
Public Interface ILANNOMEX

	''' <summary>アドイン名</summary>
	ReadOnly Property Name() As String
	''' <summary>バージョン</summary>
	ReadOnly Property Version() As String
	''' <summary>説明</summary>
	ReadOnly Property Description() As String
	''' <summary>ホスト</summary>
	Property Host() As IYSS_Host
	''' <summary>実行</summary>
	Sub Run()
	''' <summary>実行中かの情報</summary>
	ReadOnly Property IsRun() As Boolean

	'アプリ間の共通操作処理関数========================
	''' <summary>アプリケーションの操作イベント通知（カット処理）</summary>
	Sub Cut()
	''' <summary>アプリケーションの操作イベント通知（コピー処理）</summary>
	Sub Copy()
	''' <summary>アプリケーションの操作イベント通知（ペースト処理）</summary>
	Sub Paste()
	''' <summary>アプリケーションの操作イベント通知（戻す処理）</summary>
	Sub Undo()
	''' <summary>アプリケーションの操作イベント通知（やり直し処理）</summary>
	Sub Redo()

	'ツールボタン操作通知
	Sub NewToolStripButton_Click()
	''' <summary>
	''' These three match the EventHandler signature, so they can be attached to a button's Click
	''' event directly.
	''' </summary>
	Sub SaveToolButton_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
	Sub PrintToolButton_Click(ByVal Sender As Object, ByVal e As System.EventArgs)
	Sub OpenToolStripButton_Click(ByVal Sender As Object, ByVal e As System.EventArgs)

	''' <summary>機器情報構造体</summary>
	Structure YSInfo
		''' <summary>
		''' YSInfo is a value type, so assigning or passing it copies the fields. The DIO and Custom
		''' arrays are still shared between copies. A field of the value returned by YSInfos cannot
		''' be assigned directly.
		''' </summary>
		Dim DIO() As Integer		'ローダー
		Dim Y3TP As Integer			'Y3TP用
		Dim Model As IYSS_Host.YS_Model			'機種
		Dim Usage As Integer		'ユーザ略称
		Dim Type As Integer			'形式
		Dim Power As Integer		'電源形式（交流・直流）
		Dim SCard As Integer		'スロットカードの該当
		Dim COMM1 As Integer		'通信１種
		Dim COMM2 As Integer		'通信２種
		Dim SerialCode As String
		Dim YSRev As String			'製造リビジョン
		Dim MCU As String			'MCUリビジョン
		Dim DCU As String			'DCUリビジョン
		Dim TAG1 As String			'１号機タグナンバー
		Dim TAG2 As String			'２号機タグナンバー
		Dim OperationTime As Single	'動作時間
		Dim Custom() As String		'カスタム名 カスタム名数*カスタム名数の合計を16進数文字列化。例）カスタム数２件の場合"0c"が入る
		Dim CTL As IYSS_Host.ControllerModes		'ROMバージョン MOUTの場合　P0,P1 DINの場合　共通
		Dim LastSelectItems As String		'前回実行時のチェックした項目
		Dim HMAN As Integer			'アワーメータ
		Dim strModel As String
		Dim Memo As String
		''' <summary>
		''' Brackets are needed because Date is a Visual Basic keyword.
		''' </summary>
		Dim [Date] As DateTime
		Dim Author As String
		Dim Temperature As String
		Dim Humidity As String
	End Structure

	Enum EnumYSType
		YS1700_1	'(0)YS1700タイプ１ 後"YC"ﾒｶﾆｶﾙ表面加熱 S1/S2不問
		YS1700_0	'(1)YS1700タイプ０ 後"07"ｽﾃﾝﾚｽ製 S1/S2不問
		YS1500		'(2)
		YS1310		'(3)
		YS1350		'(4)
		YS1360		'(5)

	End Enum

	''' <summary>ファイル定義</summary>
	Enum FileData
		''' <summary>
		''' Members after CheckNo number on by position from 0, ending at DataSpecial = 65.
		''' Inserting or moving any member shifts every later value.
		''' </summary>
		CheckNo = 0			'>チェック番号（？）		DIO コード1
		GroupID				'>グループＩＤ		コード１と完全に一致
		CheckID				'>チェックＩＤ		コード１、3と完全に一致	項目単位に入っちゃてます
		CheckEnabled		'>有効／無効			コード1
		CheckGuide			'>案内文字列（？）		新版のみ
		''' <summary>
		''' These six follow EnumYSType order, so FileData.YS1700_Type1 plus an EnumYSType value
		''' gives the matching member: YS1500 is 5 + 2 = 7. A model added to one list must be added
		''' to the other at the same place.
		''' </summary>
		YS1700_Type1		'>適用機種(YS1700_1)	コード１の機種とコード3が完全に一致にする
		YS1700_Type0		'>適用機種(YS1700_0)	コード１の機種とコード3が完全に一致にする
		YS1500				'>適用機種			コード１の機種とコード3が完全に一致にする
		YS1310				'>適用機種			コード１の機種とコード3が完全に一致にする
		YS1350				'>適用機種			コード１の機種とコード3が完全に一致にする
		YS1360				'>適用機種			コード１の機種とコード3が完全に一致にする

		process

		Check_Resource		'>準備機器			コード1

		FunctionNo			'>処理関数			コード1
		''' <summary>
		''' Each button block has the same six members in the same order, six apart: Back starts at
		''' 14, Next at 20, Exec1 at 26, Exec2 at 32, OK at 38 and NG at 44. So ButtonOK_Write is 38
		''' + 4 = 42.
		''' </summary>
		ButtonBack_ID		'>戻るボタンID		コード1
		ButtonBack_ProcANo	'>戻るボタン処理no				コード1
		ButtonBack_CommProc	'>戻るボタン操作					コード1		0001or0002
		ButtonBack_CodeName	'>戻るボタン操作項目				コード1	ボタン項目名（CNT44_1_L.INIのボタン情報行(default)or裏加寮）（"Esc"or"▼ "or"▲ "or"▼▼"or"▲▲"or"Start"or"Stop"or"B1"or"B2"or"Jog"or"Forward"or"Revers"or"Enter"）
		ButtonBack_Write	'>戻るボタン書込み					コード1	コード２＋置換え「????」（0000or0001or0002or0003or0004or0005or0006or0007（コード２）or"0008"or"000A"or"000B"+"0000"-"FFFF"置換え or"0010")
		ButtonBack_ProcBNo	'>戻るボタン処理no(if nasi 0)		なければ0								コード1

		ButtonNext_ID		'>進むボタンID				コード1
		ButtonNext_ProcANo	'>進むボタン処理no				コード1
		ButtonNext_CommProc	'>進むボタン操作					コード1		0001or0002
		ButtonNext_CodeName	'>進むボタン操作項目				コード1	ボタン項目名（CNT44_1_L.INIのボタン情報行(default)or裏加寮）（"Esc"or"▼ "or"▲ "or"▼▼"or"▲▲"or"Start"or"Stop"or"B1"or"B2"or"Jog"or"Forward"or"Revers"or"Enter"）
		ButtonNext_Write	'>進むボタン書込み				コード1	コード２+置換え「????」（0000or0001or0002or0003or0004or0005or0006or0007（コード２）or"0008"or"000A"or"000B"+"0000"-"FFFF"置換え or"0010")
		ButtonNext_ProcBNo	'>進むボタン処理no(if nasi 0)		なければ0								コード1

		ButtonExec1_ID		'>実行１ボタンID			コード1
		ButtonExec1_ProcANo	'>実行１ボタン処理no				コード1
		ButtonExec1_CommProc'>実行１ボタン操作					コード1		0001or0002
		ButtonExec1_CodeName'>実行１ボタン操作項目				コード1	ボタン項目名（CNT44_1_L.INIのボタン情報行(default)or裏加寮）（"Esc"or"▼ "or"▲ "or"▼▼"or"▲▲"or"Start"or"Stop"or"B1"or"B2"or"Jog"or"Forward"or"Revers"or"Enter"）
		ButtonExec1_Write	'>実行１ボタン書込み				コード1	コード２+置換え「????」（0000or0001or0002or0003or0004or0005or0006or0007（コード２）or"0008"or"000A"or"000B"+"0000"-"FFFF"置換え or"0010")
		ButtonExec1_ProcBNo	'>実行１ボタン処理no(if nasi 0)		なければ0								コード1

		ButtonExec2_ID		'>実行２ボタンID				コード1
		ButtonExec2_ProcANo	'>実行２ボタン処理no				コード1
		ButtonExec2_CommProc'>実行２ボタン操作					コード1		0001or0002
		ButtonExec2_CodeName'>実行２ボタン操作項目				コード1	ボタン項目名（CNT44_1_L.INIのボタン情報行(default)or裏加寮）（"Esc"or"▼ "or"▲ "or"▼▼"or"▲▲"or"Start"or"Stop"or"B1"or"B2"or"Jog"or"Forward"or"Revers"or"Enter"）
		ButtonExec2_Write	'>実行２ボタン書込み				コード1	コード２+置換え「????」（0000or0001or0002or0003or0004or0005or0006or0007（コード２）or"0008"or"000A"or"000B"+"0000"-"FFFF"置換え or"0010")
		ButtonExec2_ProcBNo	'>実行２ボタン処理no(if nasi 0)		なければ0								コード1

		ButtonOK_ID			'>ＯＫボタンID				コード1
		ButtonOK_ProcANo	'>ＯＫボタン処理no				コード1
		ButtonOK_CommProc	'>ＯＫボタン操作					コード1		0001or0002
		ButtonOK_CodeName	'>ＯＫボタン操作項目				コード1	ボタン項目名（CNT44_1_L.INIのボタン情報行(default)or裏加寮）（"Esc"or"▼ "or"▲ "or"▼▼"or"▲▲"or"Start"or"Stop"or"B1"or"B2"or"Jog"or"Forward"or"Revers"or"Enter"）
		ButtonOK_Write		'>ＯＫボタン書込み				コード1	コード２+置換え「????」（0000or0001or0002or0003or0004or0005or0006or0007（コード２）or"0008"or"000A"or"000B"+"0000"-"FFFF"置換え or"0010")
		ButtonOK_ProcBNo	'>ＯＫボタン処理no(if nasi 0)		なければ0								コード1

		ButtonNG_ID			'>ＮＧボタンID				コード1
		ButtonNG_ProcANo	'>ＮＧボタン処理no				コード1
		ButtonNG_CommProc	'>ＮＧボタン操作					コード1		0001or0002
		ButtonNG_CodeName	'>ＮＧボタン操作項目				コード1	ボタン項目名（CNT44_1_L.INIのボタン情報行(default)or裏加寮）（"Esc"or"▼ "or"▲ "or"▼▼"or"▲▲"or"Start"or"Stop"or"B1"or"B2"or"Jog"or"Forward"or"Revers"or"Enter"）
		ButtonNG_Write		'>ＮＧボタン書込み				コード1	コード２+置換え「????」（0000or0001or0002or0003or0004or0005or0006or0007（コード２）or"0008"or"000A"or"000B"+"0000"-"FFFF"置換え or"0010")
		ButtonNG_ProcBNo	'>ＮＧボタン処理no(if nasi 0)		なければ0								コード1

		HelpPage			'>該当ヘルプページ				コード1

		'フリーレイアウト用座標情報ここから↓（複数データ数分作りこむ）
		GroupPlace			'>グループ配置デフォルト座標	グループ1つづつコード1
		GroupRightMarge		'>グループ右端				グループ1つづつコード1
		GroupDownMarge		'>グループ下端				グループ1つづつコード1
		CheckPlace			'>チェック項目名配置デフォルト座標　グループ1つづつコード1
		CheckDownMarge		'>チェック項目名下端			グループ1つづつコード1
		DataPlace			'>表示データ項目左端			コード1
		DataRightMarge		'>表示データ項目右端			コード1
		Data1DownMarge		'>表示データ１項目下端		コード1
		Data2DownMarge		'>表示データ２項目下端		コード1
		Data3DownMarge		'>表示データ３項目下端		コード1
		Data4DownMarge		'>表示データ４項目下端		コード1
		Data5DownMarge		'>表示データ５項目下端		コード1
		Data6DownMarge		'>表示データ６項目下端		コード1

		headSpecial			'キーワードがコロンより前にある場合のTrue
		DataSpecial			'キーワードがカンマより前にある場合のTrue
	End Enum

	''' <summary>ロギング操作処理完了後の外部へのイベント通知</summary>
	Enum AfterComm
		''' <summary>
		''' Numbering starts at 1, so an unassigned AfterComm variable (0) matches no member.
		''' AfterComm6 and AfterComm7 are 6 and 7.
		''' </summary>
		AfterComm1 = 1			'通信操作完了でファイル保存する。ファイル作成完了となる。
		AfterComm2				'ロギング情報、ロギング機能OFF中に通信操作で再度ONにする
		AfterComm3				'ロギング情報、「通信ログ作成済み」通信をするので再度問い合わせする
		AfterComm4				'ロギング情報、「通信ログ作成済み」通信をしない
		AfterComm5				'ロギング情報、「通信ログ作成済み」通信をするので再度問い合わせする	通信操作完了でファイル保存する。ファイル作成完了となる。
		AfterComm6
		AfterComm7
	End Enum

	''' <summary>ロギング操作処理後の外部の状態問い合わせ</summary>
	Enum BeforeComm
		''' <summary>
		''' This also starts at 1, so 0 means neither BeforeComm1 nor BeforeComm2.
		''' </summary>
		BeforeComm1 = 1			'１問い合わせした情報データ項目でロギング情報を取得し反映したらBeforeComm2で再度問い合わせ
		BeforeComm2
	End Enum

	''' <summary>PC -> YSの通信要求イベントハンドラ</summary>
	Event CommRequest(ByVal uCommRequest As IYSS_Host.uCommRequest)

	''' <summary>機器情報アクセス関数群（更新側）</summary>
	Property YSInfos() As YSInfo

	''' <summary>処理中データ更新関数（接続後共通データをSerialCodeフォームコピー）</summary>
	WriteOnly Property SetCommonData() As Byte()

	''' <summary>最後のサイクルの機器情報情報保持変数</summary>
	Property SetCheckNewDate() As Date

	''' <summary>過去データウィンドウへのデータ更新要求関数</summary>
	Sub SetYSInfoToPastData(ByVal YSInfos As YSInfo)

	''' <summary>一括データ比較時のデータ更新要求関数</summary>
	Sub SetYSInfoToCommAllCheckData(ByVal PastInfos As YSInfo)

	''' <summary>過去データウィンドウ終了チェック要求関数</summary>
	Function CheckClosePastDataWindow() As Boolean

	''' <summary>
	''' download is 0, so an unassigned variable of this type reads as download.
	''' </summary>
	Enum DataAreaWindowOpenType
		download
		upload
		erace
	End Enum

	''' <summary>選択データ読込みへの操作要求関数(データの整合性確認後、データ読込終了まで行う）</summary>
	Function ShowDataAreaSelect(ByVal OpenType As DataAreaWindowOpenType, ByVal sender As System.Windows.Forms.Form) As Byte()

	''' <summary>チェック終了イベント</summary>
	Event CheckEnd(ByVal AppEnd As Boolean)

	''' <summary>過去データウィンドウ表示要求イベント</summary>
	Event ShowCheckPathForm(ByVal sender As Object, ByVal e As System.EventArgs)

	''' <summary>通信ログ設定要求イベント</summary>
	Event CommLog_Setting(ByVal sender As Object, ByVal e As System.EventArgs)

	''' <summary>ツールチェック状況表示要求</summary>
	Event ToolBar_ToolTipEdit(ByVal ToolTipText As String)

	''' <summary>親への処理依頼イベントを定義</summary>
	Event ChangeWindowMenu_Enabled(ByVal Enabled As Boolean)
	''' <summary>
	''' Save and print enablement arrive together, so both buttons change in one notification.
	''' </summary>
	Event ChangeSave_PrintToolButton(ByVal SaveEnabled As Boolean, ByVal PrintEnabled As Boolean)

	'共通関数-------------------------------------------------------

	Sub ShowShowPastDataWindow()
	Sub ShowCheckStartWindow()
	Sub ShowCheckSupportWindow()
	''' <summary>
	''' All three are ByRef, so the implementation can replace the caller's values, including the
	''' Custom array itself.
	''' </summary>
	Sub GetDownLoadFileData(ByRef ChkLocalID As Integer, ByRef LastSelectItems As String, ByRef Custom() As String)

	''' <summary>初回起動時のオープン（セーブ）ファイル選択有効化（ファイル未指定）/アドイン選択無効化制御（複数呼ばれるのを防止？）用</summary>
	Sub SetFirstFlg(ByVal FirstFlg As Boolean)

	'通信側
	Property CommSet() As IYSS_Host.uCommSet

	'通信側処理開始
	Sub CommReturn(ByVal CommReceive As IYSS_Host.uCommReceive)

	Function CheckResult_ClassChange(ByVal byteData() As Byte, ByVal FileWriteFlg As Boolean, ByVal isUseCustomName As Boolean) As Boolean	'If classFlg change return true

	''' <summary>
	''' CheckFlg defaults to True, and that default is compiled into each caller, so changing it
	''' takes effect only when callers are rebuilt.
	''' </summary>
	Function CheckCommSerialNo(ByVal CommSerialNo As String, Optional ByVal CheckFlg As Boolean = True) As Boolean	'If SerialNumber error return false(改訂により制約緩和)

	Function CheckCommCustomName(ByVal CustomName() As String, ByVal isCheck As Boolean, ByVal MsgTitle As String) As Boolean       'カスタム名チェック

	Function InitCustomName() As String()
	Sub UploadPastData(ByVal ShowDataNo() As Integer)

	Property USE_PARA_VER() As String


End Interface
