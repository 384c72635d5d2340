''' <summary>
''' テキストプログラムアドインインターフェイス
''' </summary>
Public Interface ICYVILOR

	''' <summary>アドイン名</summary>
	ReadOnly Property Name() As String
	''' <summary>バージョン</summary>
	ReadOnly Property Version() As String
	''' <summary>説明</summary>
	ReadOnly Property Description() As String
	''' <summary>ホスト</summary>
	Property Host() As IYSS_Host

	'テキストプログラムアドインでは不要
	''' <summary>チェック実行中かのフラグ情報</summary>
	ReadOnly Property IsRun() As Boolean

	'その他アプリケーションごとに必要な関数と変数
	''' <summary>このテキストプログラムをアクティブにする</summary>
	Property IsActive() As Boolean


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

	'各アプリケーション専用の通信処理

	'ファイル処理テーブルの金庫の縮小を行うようコマンドを送る
	Sub Saved()

	'テキストプログラム専用処理
	'	入力モード変更通知
	Sub ChangeInputMode(ByVal InputMode As Boolean)

	'	制御機能
	Property ControlFunc() As IYSS_Host.ControlFunction

	'	テキストデータ（簡易ＰＧ端末 ←→ アドイン）===================
	Property TextProgramData() As String()

	''' <summary>実行ジャンプ先ステップ行</summary>
	WriteOnly Property Jump() As Integer

	''' <summary>使用CSDバージョン</summary>
	Property COMP_VER() As String

	''' <summary>最大ファイルサイズ</summary>
	Property FileMaxSize() As Integer

	''' <summary>ユーザーファイル名</summary>
	Property UserProgramname() As String


	''' <summary>PGソースファイルの保存ファイル名要求イベント</summary>
	Event GetSaveFileName(ByRef FileName As String)

	''' <summary>アプリケーションの終了イベント（PG閉じる時に存在するイベント）</summary>
	Event TextProgramFormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)

	'テキストプログラムデータ関連イベント===================
	Event ControlFuncFix(ByVal ControlFunc As IYSS_Host.ControlFunction)
	''' <summary>
	''' Raised with the edited text lines, input mode and control function. ExistError and Success
	''' are ByRef, so a handler writes its outcome into them and the raising add-in reads them once
	''' RaiseEvent returns.
	''' </summary>
	Event TextProgramDataFix(ByVal TextProgramData() As String, ByVal InputMode As Boolean, ByVal ControlFunc As IYSS_Host.ControlFunction, ByRef ExistError As Boolean, ByRef Success As Boolean)
	''' <summary>
	''' Has no Success flag, only ExistError for the handler to set. ProgrammingType uses
	''' IGARVOVEX.ProgramKind, so this event and the compiler add-in's CompileFunc share one enum
	''' and its numbering.
	''' </summary>
	Event TextProgramDataCompileCheck(ByVal TextProgramData() As String, ByVal InputMode As Boolean, ByRef ExistError As Boolean, ByVal ProgrammingType As IGARVOVEX.ProgramKind, ByVal COMP_VER As String)

	''' <summary>コンパイラエラー一覧表示要求</summary>
	Event ShowCompileErrorList(ByVal ProgramType As IYSS_Host.ProgramType)


	'テキストプログラム単体処理関数=========================
	''' <summary>制御モードを設定します</summary>
	Sub ShowControlerModeForm()
	''' <summary>テキストプログラムフォーム開く</summary>
	Sub ShowTextProgramForm()

	''' <summary>
	''' Each raise sends both flags together, so a receiver updating its undo and redo controls
	''' never gets one without the other.
	''' </summary>
	Event ChangedUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean)

	''' <summary>このアドインをアクティブにします</summary>
	Sub ActivateTextProgram()

	''' <summary>Workデータ吸い上げ関数</summary>
	Function GetWorkData(ByRef FileSaved As Boolean) As String()
	''' <summary>制御機能吸い上げ関数</summary>
	Function GetWorkControlFunc() As IYSS_Host.ControlFunction

	''' <summary>かんたんＰＧに送る直前のデータ整形</summary>
	Enum ModiChkType
		''' <summary>
		''' No values are given, so Download is 0, PGErrChk 1 and FileSave 2. ModifiedCheck takes
		''' one of these as ChkType, and reordering the members renumbers them.
		''' </summary>
		Download
		PGErrChk
		FileSave
	End Enum

	''' <summary>
	''' Declared inside the interface, so code outside it names the type ICYVILOR.ParamData; none of
	''' the members declared here take or return it.
	''' </summary>
	Structure ParamData
		Dim ParaName As String		'パラメータ
		Dim ParamNo As Integer		'パラメータｎｏ
		Dim Mark As String			'＝や＞など
		Dim Ctl As String			'Z
		Dim Link As Boolean			'直前の行まで継続(&&)があった
		Dim Line As Integer			'メッセージ出力時に行情報として必要
	End Structure

	''' <summary>
	''' Returns a Boolean and also reports through ByRef ExistError. Optional defaults are compiled
	''' into each call site: a caller omitting the last three passes False, Nothing and
	''' SingleLoopControl, and a changed default reaches callers only once they are rebuilt. An
	''' omitted DownloadTextData arrives as Nothing, not as an empty array.
	''' </summary>
	Function ModifiedCheck(ByVal ChkType As ModiChkType, ByRef ExistError As Boolean, ByVal MsgTitle As String, Optional ByVal CnacelUserprogramnameCheck As Boolean = False, Optional ByVal DownloadTextData() As String = Nothing, Optional ByVal DownloadControlFunc As IYSS_Host.ControlFunction = IYSS_Host.ControlFunction.SingleLoopControl) As Boolean

	''' <summary>アプリケーション終了要求（アドイン単体テスト時に使用）</summary>
	Sub ForcedClose()

	''' <summary>ゼロサプレスを行う</summary>
	Function ZeroSuppress(ByVal inData As String) As String


End Interface
