''' <summary>
''' モニタ・チューニングアドインインターフェイス
''' </summary>
Public Interface ISYVEVIA

	''' <summary>アドイン名</summary>
	ReadOnly Property Name() As String
	''' <summary>バージョン</summary>
	ReadOnly Property Version() As String
	''' <summary>説明</summary>
	ReadOnly Property Description() As String
	''' <summary>ホスト</summary>
	Property Host() As IYSS_Host


	'モニタ関係========================================
	''' <summary>レジスタモニタ開始関数</summary>
	Sub ShowRegisterMonitor()
	''' <summary>チューニング開始関数</summary>
	Sub ShowTunning()

	''' <summary>実行中かの情報</summary>
	ReadOnly Property IsRun() As Boolean
	''' <summary>実行中かの情報</summary>
	ReadOnly Property IsRegisterRun() As Boolean
	''' <summary>実行中かの情報</summary>
	ReadOnly Property IsTuningRun() As Boolean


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
	''' <summary>通信設定構造体を介して通信で使用設定情報の受渡し</summary>
	Property CommSet() As IYSS_Host.uCommSet
	''' <summary>共通処理戻しインターフェース</summary>
	Sub CommReturn(ByVal CommReceive As IYSS_Host.uCommReceive)
	''' <summary>親に処理を依頼するイベントを定義</summary>
	Event CommRequest(ByVal uCommRequest As IYSS_Host.uCommRequest)


	'その他アプリケーションごとに必要な関数と変数============
	''' <summary>このアドインをアクティブにします</summary>
	Property Activate_CommunicationForm() As Boolean

	''' <summary>使用しているパラメータデータバージョン</summary>
	Property USE_PARA_VER() As String

	''' <summary>
	''' Raised with the same MonitorType key that the default property below is indexed by, carrying
	''' the Boolean for that one key.
	''' </summary>
	Event ChangeMonitorvalueType(ByVal MonitorType As IYSS_Host.MonitorType, ByVal MonitorvalueType As Boolean)
	''' <summary>
	''' Visual Basic lets only a property with parameters be Default, so MonitorType acts as the
	''' index. A caller can write addin(type) instead of addin.MonitorvalueType(type) to read or set
	''' the Boolean for a monitor type.
	''' </summary>
	Default Property MonitorvalueType(ByVal MonitorType As IYSS_Host.MonitorType) As Boolean

End Interface
