''' <summary>
''' Defines a lookup and read/write contract over parameter definitions and controller parameters,
''' with queries by parameter number, group number or key name. Most functions return an Integer
''' status and hand back their details through ByRef arguments. Most also take an optional
''' DLLVersion string, and InitializeDLL takes that string as a required argument.
''' VersionCombination pairs one parameter version with its list of compiler versions, and
''' GetVersionCombinationList returns those pairs.
''' </summary>
Public Interface IYSS_YSP

#Region "プロパティ"

    ReadOnly Property Name() As String
    ReadOnly Property Version() As String
    ReadOnly Property Description() As String
    Property Host() As IYSS_Host

#End Region

#Region "定数"
    '動作状態
    Enum RSDISP_Status
        ''' <summary>
        ''' _RUN is 0 and _STOP is 1, the value RSDISPRunStop receives.
        ''' </summary>
        _RUN    ''RUN
        _STOP   ''STOP
    End Enum

#End Region

#Region "関数"

    ''' <summary>
    ''' パラメータ定義ファイルからグループ情報を取得する
    ''' </summary>
    ''' <param name="gname">グループ名</param>
    ''' <param name="index">インデックス</param>
    ''' <param name="gno">グループ番号</param>
    ''' <param name="DLLVersion">DLLバージョン</param>
    ''' <returns>0: 成功 -1:失敗</returns>
    ''' <remarks></remarks>
    Function GetGamenNo(ByRef gname As String, ByRef index As Integer, ByRef gno As Integer, Optional ByVal DLLVersion As String = "") As Integer

    Function GetPType(ByVal Pno As Integer, Optional ByVal DLLVersion As String = "") As Integer

    ''' <summary>
    ''' Every detail, including the upper and lower limits as Double and five bit flags, comes back
    ''' through ByRef arguments; the Integer result is separate from these.
    ''' </summary>
    Function GetParaData(ByVal pno As Integer, ByRef sname As String, ByRef sdtlname As String, ByRef sdata As String, _
                            ByRef sunit As String, ByRef skeyname As String, ByRef fUpper As Double, ByRef fLower As Double, _
                            ByRef BitEvent As Integer, ByRef BitLD_PRG As Integer, ByRef BitST_PRG As Integer, ByRef BitDebug As Integer, ByRef BitMonitor As Integer, Optional ByVal DLLVersion As String = "") As Integer

    'combobox名称取得
    Function GetSelectionName(ByVal Pno As Integer, ByVal no As Integer, ByRef sselect As String, Optional ByVal DLLVersion As String = "") As Integer

    ''' <summary>
    ''' Besides its result, this call writes atlb and MaxByteForString back through ByRef.
    ''' </summary>
    Function GetParameterNo(ByVal Gno As Integer, ByVal no As Integer, ByRef atlb As Integer, ByRef MaxByteForString As Integer, Optional ByVal DLLVersion As String = "") As Integer

    'パラメータ取得（バックグランドで１点毎ReadTimer処理）
    Function GetReadPara(ByVal Pno As Integer, ByRef sData As String, Optional ByVal DLLVersion As String = "") As Integer

    ''' <summary>
    ''' CancelErrMsg defaults to False; LimitCheck takes the same optional flag.
    ''' </summary>
    Function SetWritePara(ByVal Pno As Integer, ByVal sData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVersion As String = "") As Integer

    'パラメータマークから定数番号を取得
    Function GetParmNoByName(ByRef Pno As Integer, ByRef sName As String, Optional ByVal DLLVersion As String = "") As Integer

    '（ＡＣＣ）全でＤＲＥＧ段定義ファイルから設定情報を取得
    Function GetDregInf(ByRef Index As Integer, ByRef RegS As Integer, ByRef RegE As Integer, ByRef Pub As Integer, ByRef ClassName1 As String, ByRef ClassName2 As String, ByRef DataType As Integer, Optional ByVal DLLVersion As String = "") As Integer

    ''' <summary>
    ''' Returns two start-end ranges through ByRef arguments, one named Normal and one named F32.
    ''' </summary>
    Function GetLimitParaNo(ByRef NormalStart As Integer, ByRef NormalEnd As Integer, _
                            ByRef F32Start As Integer, ByRef F32End As Integer, Optional ByVal DLLVersion As String = "") As Integer

    Function GetRevInf(ByRef Index As Integer, ByRef Data As String, Optional ByVal DLLVersion As String = "") As Integer

    Function GetDRegNo(ByVal ParameterNum As Integer, ByRef RegNumFrom As Integer, ByRef RegNumTo As Integer, Optional ByVal DLLVersion As String = "") As Integer

    'パラメータがリアルタイム変更情報の取得
    Function GetDPReal(ByVal Pno As Integer, Optional ByVal DLLVersion As String = "") As Integer

    '範囲チェック
    Function LimitCheck(ByVal Pno As Integer, ByVal sData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVersion As String = "") As Integer

    'パラメータバージョンとコンパイラバージョンの組み合わせリストを取得する
    Function GetVersionCombinationList() As List(Of VersionCombination)

    ''' <summary>
    ''' 引数で指定されたパラメータバージョンが存在するかする
    ''' </summary>
    ''' <param name="PARA_VER"></param>
    ''' <returns>存在すれば"True"、存在しなければ"False"を返す</returns>
    ''' <remarks></remarks>
    Function ExistPARA_VER(ByVal PARA_VER As String) As Boolean


    ''' <summary>
    ''' Takes no DLLVersion, unlike most members here.
    ''' </summary>
    Function GetLatestPARA_VER() As String

    Function RSDISPRunStop(ByVal Status As RSDISP_Status, Optional ByVal DLLVersion As String = "") As Integer

    'PUNキーデータからパラメータ番号を取得
    Function GetParameterNoByKeyname(ByVal KeyName As String, ByRef PNo As Integer, ByVal DLLVersion As String) As Integer

    'PUNのキーネームからデータ型（ゲイン型・ATR型・それ以外）を取得
    Function GetDP(ByVal KeyName As String, Optional ByVal DLLVersion As String = "") As IYSS_Host.TE_PARA_DP

    'DPGRが使われているパラメータからソースエリアを取得
    Function GetDpSourceInfo(ByVal Index As Integer, ByRef PNo As Integer, ByRef DRegNo As Integer, ByRef dptype As IYSS_Host.TE_PARA_DP, Optional ByVal DLLVersion As String = "") As Integer

    Function GetAttrib(ByVal PNo As Integer, Optional ByVal DLLVersion As String = "") As Integer

    ''' <summary>
    ''' Takes DLLVersion as a required argument rather than an optional one.
    ''' </summary>
    Sub InitializeDLL(ByVal DLLVersion As String)

    Function GetScaling(ByVal Pno As Integer, Optional ByVal DLLVersion As String = "") As IYSS_Host.TE_PARA_SCALE

#End Region

    ''' <summary>
    ''' Pairs one parameter version with the compiler versions listed for it; LastCOMP_VER treats
    ''' the end of that list as the newest.
    ''' </summary>
    Class VersionCombination
        '------------------- フィールド -------------------
        Private _paraver As String
        Private _compver As List(Of String)

        ''' <summary>パラメータバージョン</summary>
        Public ReadOnly Property PARA_VER() As String
            Get
                Return _paraver
            End Get
        End Property

        ''' <summary>コンパイラバージョンのリスト</summary>
        Public ReadOnly Property COMP_VER() As List(Of String)
            Get
                ' Returns the list itself, so a caller that adds or removes entries changes this
                ' instance.
                Return _compver
            End Get
        End Property

        ''' <summary>最も新しいコンパイラバージョンを取得する</summary>
        ''' <returns></returns>
        Function LastCOMP_VER() As String
            ' For a list {"x","y"} Count is 2, so lastindex is 1 and the result is "y".
            Dim lastindex As Integer = COMP_VER.Count - 1
            Dim lastCompVer As String = String.Empty
            ' An empty list leaves lastindex at -1 and returns String.Empty instead of indexing.
            If lastindex >= 0 Then
                lastCompVer = COMP_VER(lastindex)
            End If
            Return lastCompVer
        End Function

        ''' <summary>コンストラクタ</summary>
        ''' <param name="parameter_version">パラメータバージョン</param>
        ''' <param name="compile_version">コンパイラバージョンのリスト</param>
        Sub New(parameter_version As String, compile_version As List(Of String))
            _paraver = parameter_version
            _compver = New List(Of String)
            ' The list created on the line before is replaced at once, so the instance keeps the
            ' caller's own list by reference, and later changes the caller makes show through
            ' COMP_VER.
            _compver = compile_version
        End Sub
    End Class


End Interface
