''' <summary>
''' コンパイラアドインインターフェイス i.e. 簡易PG初期画面
''' </summary>
Public Interface IGARVOVEX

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

	''' <summary>制御モード定義</summary>
	Enum ControlMode
		''' <summary>
		''' Members 1, 2, 4 and 8 are distinct powers of two. Nothing is numbered 0, so an
		''' uninitialised ControlMode holds a value with no name, and CompileFunc gets whatever
		''' number is passed as CtlModule.
		''' </summary>
		BSC1 = 1				'ON-OFF型PC
		BSC2 = 2				'PLC型加熱冷却
		CSC = 4					'比例演算、３点制御
		SSC = 8					'オートチューニング

		dummy1 = 22
		dummy2 = 50
		dummy3 = 100
		dummy4 = 296
	End Enum

	''' <summary>プログラム種別</summary>
	Enum ProgramKind
		''' <summary>
		''' Textprogram is 0 and Moduleprogram 1. Both CompileFunc and
		''' ICYVILOR.TextProgramDataCompileCheck take this enum, so reordering it changes what both
		''' see.
		''' </summary>
		Textprogram
		Moduleprogram
	End Enum

	''' <summary>エラーリストテーブル</summary>
	Structure ErrData
		Dim ErrLineNo As Integer
		Dim ErrKey As String
		Dim ErrMassage As String
	End Structure

	''' <summary>コンパイル結果テーブル</summary>
	Structure CompData
		''' <summary>
		''' CompData is a Structure with array fields, so assigning one copies only the array
		''' references, and the copy shares its elements with the original.
		''' </summary>
		Dim OpeCode() As Integer
		Dim Operand() As Integer
	End Structure

	''' <summary>コンパイル関数</summary>
	Function CompileFunc(ByVal SourceData() As String, ByVal PrgKind As ProgramKind, ByVal CtlModule As ControlMode, ByRef ErrList() As ErrData, ByRef CompArray As CompData) As Boolean

	''' <summary>制御モードPCSC1_STEP数</summary>
	Property CSCPR1_Step() As Integer

	''' <summary>制御モードPCSC2_STEP数</summary>
	Property CSCPR2_Step() As Integer

	''' <summary>コンディションステータスフラグ</summary>
	Property CPO_FLG() As Integer

	''' <summary>使用CSDバージョン</summary>
	Property COMP_VER() As String

End Interface
