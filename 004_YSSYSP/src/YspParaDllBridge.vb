' Exposes five generations of a native parameter-table DLL through one add-in interface, turning
' each interface call into the matching export of one chosen DLL. Every public method takes a
' version string; when it is empty the method uses the newest version that the constructor found
' by scanning the Table folder, and the string is then matched exactly against the VER_ constants
' to pick one of five Declare groups. Text outputs are pre-filled with 128 spaces before the
' native call and cut at the first NUL afterwards by GetStringData. The default version is fixed
' once at construction, so DLLs added to the folder later are not picked up by an existing
' instance.
Imports YSSAddin.IYSS_Host.TE_PARA_DP
Imports YSSAddin.IYSS_Host.TE_PARA_SCALE
Imports YSSAddin.IYSS_YSP.RSDISP_Status

''' <summary>
''' Every interface method follows the same three steps: replace an empty version with _LatestVer,
''' dispatch through Select Case, then trim any text buffers. A version string that matches no Case
''' calls no DLL and leaves the method's initial return value, which differs between methods (-1, 0
''' or 1).
''' </summary>
Public Class YspParaDllBridge
    Implements YSSAddin.IYSS_YSP

    ''' <summary>
    ''' Host object assigned through the Host property; ExistPARA_VER reads the table folder from
    ''' it, so it must be set before that call.
    ''' </summary>
    Dim _host As YSSAddin.IYSS_Host
    Dim _isRun As Boolean = False
    ''' <summary>
    ''' Version used whenever a caller passes an empty or Nothing DLLVersion. It is filled once in
    ''' the constructor from GetLatestPARA_VER and stays empty when no usable YSPAR DLL was found,
    ''' in which case every default call matches no Case.
    ''' </summary>
    Dim _LatestVer As String = ""

    '20200227
    Private Const MAX_YSPAR_VER As String = "R2.01.01"

    ''' <summary>
    ''' Version strings and DLL file names come in pairs: ExistPARA_VER maps each VER_ constant to
    ''' its YSPAR file name, and GetLatestPARA_VER builds strings in this same R#.##.## form so they
    ''' compare equal in the dispatch. The Declare statements spell their DLL paths out literally,
    ''' so renaming a file-name constant alone does not change which DLL is loaded.
    ''' </summary>
    Private Const VER_R020101 As String = "R2.01.01"
    Private Const YSPAR020101 As String = "YSPAR020101.dll"

    ''' <summary>
    ''' Each generation needs a VER_ constant, a file-name constant, a full Declare region and a
    ''' Case in every dispatch method; a version lacking any of these falls through to the initial
    ''' return value.
    ''' </summary>
    Private Const VER_R010202 As String = "R1.02.02"
    '20190520 パラメータの拡張に伴い、YSPAR010202.dllに置き換え
    Private Const YSPAR010202 As String = "YSPAR010202.dll"

    '2014/5/22 パラメータの拡張に伴い、YSPAR010201.dllに置き換え
    Private Const VER_R010201 As String = "R1.02.01"
    Private Const YSPAR010201 As String = "YSPAR010201.dll"


    '2013/10/02 DP値のスケーリング対応のため、YSPAR010103.dllに置き換え
    Private Const VER_R010103 As String = "R1.01.03"
    Private Const YSPAR010103 As String = "YSPAR010103.dll"

    '2013/06/19 8点目データのパラメータ設定変更に伴い、YSPAR010102.dllに置き換え
    '           制限速度パラメータの追加項目に対応
    Private Const VER_R010102 As String = "R1.01.02"
    ''' <summary>
    ''' Oldest generation handled here; GetLatestPARA_VER turns the file name YSPAR010102.dll into
    ''' the number 10102.
    ''' </summary>
    Private Const YSPAR010102 As String = "YSPAR010102.dll"


    '20200227
#Region "享受DLL用実質dll呼び出し宣言"
#Region "R2.01.01"
    'パラメータモジュール　画面番号等の取得用関数
    Public Declare Function R020101_funcGamenNo Lib "..\Table\YSPAR020101.dll" Alias "_funcGamenNo@12" (ByVal gname As String, ByRef index As Integer, ByRef gno As Integer) As Integer
    'パラメータモジュール　使用判定
    Public Declare Function R020101_funcGetType Lib "..\Table\YSPAR020101.dll" Alias "_funcGetType@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータ項目取得要求関数
    Public Declare Function R020101_funcGetParaData Lib "..\Table\YSPAR020101.dll" Alias "_funcGetParaData@52" (ByVal pno As Integer, ByVal sname As String, ByVal sdtlname As String, ByVal sdata As String, ByVal sunit As String, ByVal sikibetu As String, ByRef Upper As Double, ByRef Lower As Double, ByRef flg1 As Integer, ByRef flg2 As Integer, ByRef flg3 As Integer, ByRef flg4 As Integer, ByRef flg5 As Integer) As Integer
    'パラメータモジュール　選択項目名取得
    Public Declare Function R020101_funcGetSelectName Lib "..\Table\YSPAR020101.dll" Alias "_funcGetSelectName@12" (ByVal Pno As Integer, ByVal no As Integer, ByVal sselect As String) As Integer
    'パラメータモジュール　パラメータ初期設定用函数
    Public Declare Function R020101_funcParaNoGet Lib "..\Table\YSPAR020101.dll" Alias "_funcParaNoGet@16" (ByVal Gno As Integer, ByVal no As Integer, ByRef atb As Integer, ByRef keta As Integer) As Integer
    'パラメータモジュール　パラメータ読込み要求関数
    Public Declare Function R020101_funcReadPara Lib "..\Table\YSPAR020101.dll" Alias "_funcReadPara@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ書込み要求処理
    Public Declare Function R020101_funcWritePara Lib "..\Table\YSPAR020101.dll" Alias "_funcWritePara@8" (ByVal Gno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ識別情報要求関数
    Public Declare Function R020101_funcSikibetu Lib "..\Table\YSPAR020101.dll" Alias "_funcSikibetu@8" (ByRef Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータのDレジスタNo取得要求関数
    Public Declare Function R020101_funcGetDRegNo Lib "..\Table\YSPAR020101.dll" Alias "_funcGetDRegNo@12" (ByVal Pno As Integer, ByRef nRegFrNo As Integer, ByRef nRegToNo As Integer) As Integer
    '20210318
    '２つの素子範囲内の全てのパラメータがA行・B_Dレジスタを使っているかを調べ、使っていればDレジスタの表示範囲を決定する
    '2つの素子範囲内のパラメータがA行を使っていれば0、B_Dレジスタを使っていれば1、混在していれば2を返す
    Public Declare Function R020101_funcGetLimitParaNo Lib "..\Table\YSPAR020101.dll" Alias "_funcGetLimitParaNo@16" (ByRef StNorNo As Integer, ByRef EndNorNo As Integer, ByRef StF32No As Integer, ByRef EndF32No As Integer) As Integer
    'パラメータモジュール・DregNoから情報函数
    Public Declare Function R020101_funcGetDregInf Lib "..\Table\YSPAR020101.dll" Alias "_funcGetDregInf@28" (ByRef No As Integer, ByRef Dst As Integer, ByRef Dend As Integer, ByRef flg1 As Integer, ByVal title1 As String, ByVal title2 As String, ByRef flg2 As Integer) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R020101_funcGetRevInf Lib "..\Table\YSPAR020101.dll" Alias "_funcGetRevInf@8" (ByRef No As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R020101_funcGetDpReal Lib "..\Table\YSPAR020101.dll" Alias "_funcGetDpReal@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータリミットチェック処理
    Public Declare Function R020101_funcLimitCheck Lib "..\Table\YSPAR020101.dll" Alias "_funcLimitCheck@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　共有メモリコントロール参照領域　運転状態設定
    Public Declare Function R020101_funcRSDISPRunStop Lib "..\Table\YSPAR020101.dll" Alias "_funcRSDISPRunStop@4" (ByVal StopFlg As Integer) As Integer
    ''' <summary>
    ''' The Alias names are stdcall-decorated exports whose suffix after @ is the byte size of the
    ''' arguments, for example 52 for _funcGetParaData: 4 for pno, 20 for five string pointers, 8
    ''' for two Double references and 20 for five Integer references. The Alias must match the DLL
    ''' export exactly, while the R020101_ prefix only separates the generations on the VB side.
    ''' </summary>
    Public Declare Function R020101_GetDp Lib "..\Table\YSPAR020101.dll" Alias "_funcGetDp@4" (ByVal KeyName As String) As Integer    'DP値が呼び出し元に返る
    ''' <summary>
    ''' KeyNo selects a DP entry and the DLL writes the parameter number, D-register number and DP
    ''' type through the three references; GetDpSourceInfo passes an Integer local for the last one
    ''' and converts it back.
    ''' </summary>
    Public Declare Function R020101_GetDpSourceInfo Lib "..\Table\YSPAR020101.dll" Alias "_funcGetDpSourceInfo@16" (ByVal KeyNo As Integer, ByRef pno As Integer, ByRef dno As Integer, ByRef dptype As Integer) As Integer
    ''' <summary>
    ''' The attribute code comes back as the return value and GetAttrib forwards it unchanged.
    ''' </summary>
    Public Declare Function R020101_GetAttrib Lib "..\Table\YSPAR020101.dll" Alias "_funcGetAttrib@4" (ByVal pno As Integer) As Integer
    ''' <summary>
    ''' The export is bound as _GetScalling, and the VB-side name differs from it; GetScaling casts
    ''' the Integer result to TE_PARA_SCALE.
    ''' </summary>
    Public Declare Function R020101_GetScaling Lib "..\Table\YSPAR020101.dll" Alias "_GetScalling@4" (ByVal PNo As Integer) As Integer
#End Region

#Region "R1.02.02"
    'パラメータモジュール　画面番号等の取得用関数
    Public Declare Function R010202_funcGamenNo Lib "..\Table\YSPAR010202.dll" Alias "_funcGamenNo@12" (ByVal gname As String, ByRef index As Integer, ByRef gno As Integer) As Integer
    'パラメータモジュール　使用判定
    Public Declare Function R010202_funcGetType Lib "..\Table\YSPAR010202.dll" Alias "_funcGetType@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータ項目取得要求関数
    Public Declare Function R010202_funcGetParaData Lib "..\Table\YSPAR010202.dll" Alias "_funcGetParaData@52" (ByVal pno As Integer, ByVal sname As String, ByVal sdtlname As String, ByVal sdata As String, ByVal sunit As String, ByVal sikibetu As String, ByRef Upper As Double, ByRef Lower As Double, ByRef flg1 As Integer, ByRef flg2 As Integer, ByRef flg3 As Integer, ByRef flg4 As Integer, ByRef flg5 As Integer) As Integer
    'パラメータモジュール　選択項目名取得
    Public Declare Function R010202_funcGetSelectName Lib "..\Table\YSPAR010202.dll" Alias "_funcGetSelectName@12" (ByVal Pno As Integer, ByVal no As Integer, ByVal sselect As String) As Integer
    'パラメータモジュール　パラメータ初期設定用函数
    Public Declare Function R010202_funcParaNoGet Lib "..\Table\YSPAR010202.dll" Alias "_funcParaNoGet@16" (ByVal Gno As Integer, ByVal no As Integer, ByRef atb As Integer, ByRef keta As Integer) As Integer
    'パラメータモジュール　パラメータ読込み要求関数
    Public Declare Function R010202_funcReadPara Lib "..\Table\YSPAR010202.dll" Alias "_funcReadPara@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ書込み要求処理
    Public Declare Function R010202_funcWritePara Lib "..\Table\YSPAR010202.dll" Alias "_funcWritePara@8" (ByVal Gno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ識別情報要求関数
    Public Declare Function R010202_funcSikibetu Lib "..\Table\YSPAR010202.dll" Alias "_funcSikibetu@8" (ByRef Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータのDレジスタNo取得要求関数
    Public Declare Function R010202_funcGetDRegNo Lib "..\Table\YSPAR010202.dll" Alias "_funcGetDRegNo@12" (ByVal Pno As Integer, ByRef nRegFrNo As Integer, ByRef nRegToNo As Integer) As Integer
    '20210318
    '２つの素子範囲内の全てのパラメータがA行・B_Dレジスタを使っているかを調べ、使っていればDレジスタの表示範囲を決定する
    '2つの素子範囲内のパラメータがA行を使っていれば0、B_Dレジスタを使っていれば1、混在していれば2を返す
    Public Declare Function R010202_funcGetLimitParaNo Lib "..\Table\YSPAR010202.dll" Alias "_funcGetLimitParaNo@16" (ByRef StNorNo As Integer, ByRef EndNorNo As Integer, ByRef StF32No As Integer, ByRef EndF32No As Integer) As Integer
    'パラメータモジュール・DregNoから情報函数
    Public Declare Function R010202_funcGetDregInf Lib "..\Table\YSPAR010202.dll" Alias "_funcGetDregInf@28" (ByRef No As Integer, ByRef Dst As Integer, ByRef Dend As Integer, ByRef flg1 As Integer, ByVal title1 As String, ByVal title2 As String, ByRef flg2 As Integer) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R010202_funcGetRevInf Lib "..\Table\YSPAR010202.dll" Alias "_funcGetRevInf@8" (ByRef No As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R010202_funcGetDpReal Lib "..\Table\YSPAR010202.dll" Alias "_funcGetDpReal@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータリミットチェック処理
    Public Declare Function R010202_funcLimitCheck Lib "..\Table\YSPAR010202.dll" Alias "_funcLimitCheck@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　共有メモリコントロール参照領域　運転状態設定
    Public Declare Function R010202_funcRSDISPRunStop Lib "..\Table\YSPAR010202.dll" Alias "_funcRSDISPRunStop@4" (ByVal StopFlg As Integer) As Integer
    ''' <summary>
    ''' Same export set as the region above, bound to YSPAR010202.dll; only the Lib path differs, so
    ''' the dispatch methods can call the two interchangeably.
    ''' </summary>
    Public Declare Function R010202_GetDp Lib "..\Table\YSPAR010202.dll" Alias "_funcGetDp@4" (ByVal KeyName As String) As Integer    'DP値が呼び出し元に返る
    Public Declare Function R010202_GetDpSourceInfo Lib "..\Table\YSPAR010202.dll" Alias "_funcGetDpSourceInfo@16" (ByVal KeyNo As Integer, ByRef pno As Integer, ByRef dno As Integer, ByRef dptype As Integer) As Integer
    Public Declare Function R010202_GetAttrib Lib "..\Table\YSPAR010202.dll" Alias "_funcGetAttrib@4" (ByVal pno As Integer) As Integer
    Public Declare Function R010202_GetScaling Lib "..\Table\YSPAR010202.dll" Alias "_GetScalling@4" (ByVal PNo As Integer) As Integer
#End Region

#Region "R1.02.01"
    'パラメータモジュール　画面番号等の取得用関数
    Public Declare Function R010201_funcGamenNo Lib "..\Table\YSPAR010201.dll" Alias "_funcGamenNo@12" (ByVal gname As String, ByRef index As Integer, ByRef gno As Integer) As Integer
    'パラメータモジュール　使用判定
    Public Declare Function R010201_funcGetType Lib "..\Table\YSPAR010201.dll" Alias "_funcGetType@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータ項目取得要求関数
    Public Declare Function R010201_funcGetParaData Lib "..\Table\YSPAR010201.dll" Alias "_funcGetParaData@52" (ByVal pno As Integer, ByVal sname As String, ByVal sdtlname As String, ByVal sdata As String, ByVal sunit As String, ByVal sikibetu As String, ByRef Upper As Double, ByRef Lower As Double, ByRef flg1 As Integer, ByRef flg2 As Integer, ByRef flg3 As Integer, ByRef flg4 As Integer, ByRef flg5 As Integer) As Integer
    'パラメータモジュール　選択項目名取得
    Public Declare Function R010201_funcGetSelectName Lib "..\Table\YSPAR010201.dll" Alias "_funcGetSelectName@12" (ByVal Pno As Integer, ByVal no As Integer, ByVal sselect As String) As Integer
    'パラメータモジュール　パラメータ初期設定用函数
    Public Declare Function R010201_funcParaNoGet Lib "..\Table\YSPAR010201.dll" Alias "_funcParaNoGet@16" (ByVal Gno As Integer, ByVal no As Integer, ByRef atb As Integer, ByRef keta As Integer) As Integer
    'パラメータモジュール　パラメータ読込み要求関数
    Public Declare Function R010201_funcReadPara Lib "..\Table\YSPAR010201.dll" Alias "_funcReadPara@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ書込み要求処理
    Public Declare Function R010201_funcWritePara Lib "..\Table\YSPAR010201.dll" Alias "_funcWritePara@8" (ByVal Gno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ識別情報要求関数
    Public Declare Function R010201_funcSikibetu Lib "..\Table\YSPAR010201.dll" Alias "_funcSikibetu@8" (ByRef Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータのDレジスタNo取得要求関数
    Public Declare Function R010201_funcGetDRegNo Lib "..\Table\YSPAR010201.dll" Alias "_funcGetDRegNo@12" (ByVal Pno As Integer, ByRef nRegFrNo As Integer, ByRef nRegToNo As Integer) As Integer
    '20210318
    '２つの素子範囲内の全てのパラメータがA行・B_Dレジスタを使っているかを調べ、使っていればDレジスタの表示範囲を決定する
    '2つの素子範囲内のパラメータがA行を使っていれば0、B_Dレジスタを使っていれば1、混在していれば2を返す
    Public Declare Function R010201_funcGetLimitParaNo Lib "..\Table\YSPAR010201.dll" Alias "_funcGetLimitParaNo@16" (ByRef StNorNo As Integer, ByRef EndNorNo As Integer, ByRef StF32No As Integer, ByRef EndF32No As Integer) As Integer
    'パラメータモジュール・DregNoから情報函数
    Public Declare Function R010201_funcGetDregInf Lib "..\Table\YSPAR010201.dll" Alias "_funcGetDregInf@28" (ByRef No As Integer, ByRef Dst As Integer, ByRef Dend As Integer, ByRef flg1 As Integer, ByVal title1 As String, ByVal title2 As String, ByRef flg2 As Integer) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R010201_funcGetRevInf Lib "..\Table\YSPAR010201.dll" Alias "_funcGetRevInf@8" (ByRef No As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R010201_funcGetDpReal Lib "..\Table\YSPAR010201.dll" Alias "_funcGetDpReal@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータリミットチェック処理
    Public Declare Function R010201_funcLimitCheck Lib "..\Table\YSPAR010201.dll" Alias "_funcLimitCheck@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　共有メモリコントロール参照領域　運転状態設定
    Public Declare Function R010201_funcRSDISPRunStop Lib "..\Table\YSPAR010201.dll" Alias "_funcRSDISPRunStop@4" (ByVal StopFlg As Integer) As Integer
    ''' <summary>
    ''' A DLL named in a Declare is loaded only when one of its functions is first called, so a
    ''' generation absent from disk raises no error unless its version is selected.
    ''' </summary>
    Public Declare Function R010201_GetDp Lib "..\Table\YSPAR010201.dll" Alias "_funcGetDp@4" (ByVal KeyName As String) As Integer    'DP値が呼び出し元に返る
    Public Declare Function R010201_GetDpSourceInfo Lib "..\Table\YSPAR010201.dll" Alias "_funcGetDpSourceInfo@16" (ByVal KeyNo As Integer, ByRef pno As Integer, ByRef dno As Integer, ByRef dptype As Integer) As Integer
    Public Declare Function R010201_GetAttrib Lib "..\Table\YSPAR010201.dll" Alias "_funcGetAttrib@4" (ByVal pno As Integer) As Integer
    Public Declare Function R010201_GetScaling Lib "..\Table\YSPAR010201.dll" Alias "_GetScalling@4" (ByVal PNo As Integer) As Integer
#End Region

#Region "R1.01.03"
    'パラメータモジュール　画面番号等の取得用関数
    Public Declare Function R010103_funcGamenNo Lib "..\Table\YSPAR010103.dll" Alias "_funcGamenNo@12" (ByVal gname As String, ByRef index As Integer, ByRef gno As Integer) As Integer
    'パラメータモジュール　使用判定
    Public Declare Function R010103_funcGetType Lib "..\Table\YSPAR010103.dll" Alias "_funcGetType@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータ項目取得要求関数
    Public Declare Function R010103_funcGetParaData Lib "..\Table\YSPAR010103.dll" Alias "_funcGetParaData@52" (ByVal pno As Integer, ByVal sname As String, ByVal sdtlname As String, ByVal sdata As String, ByVal sunit As String, ByVal sikibetu As String, ByRef Upper As Double, ByRef Lower As Double, ByRef flg1 As Integer, ByRef flg2 As Integer, ByRef flg3 As Integer, ByRef flg4 As Integer, ByRef flg5 As Integer) As Integer
    'パラメータモジュール　選択項目名取得
    Public Declare Function R010103_funcGetSelectName Lib "..\Table\YSPAR010103.dll" Alias "_funcGetSelectName@12" (ByVal Pno As Integer, ByVal no As Integer, ByVal sselect As String) As Integer
    'パラメータモジュール　パラメータ初期設定用函数
    Public Declare Function R010103_funcParaNoGet Lib "..\Table\YSPAR010103.dll" Alias "_funcParaNoGet@16" (ByVal Gno As Integer, ByVal no As Integer, ByRef atb As Integer, ByRef keta As Integer) As Integer
    'パラメータモジュール　パラメータ読込み要求関数
    Public Declare Function R010103_funcReadPara Lib "..\Table\YSPAR010103.dll" Alias "_funcReadPara@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ書込み要求処理
    Public Declare Function R010103_funcWritePara Lib "..\Table\YSPAR010103.dll" Alias "_funcWritePara@8" (ByVal Gno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ識別情報要求関数
    Public Declare Function R010103_funcSikibetu Lib "..\Table\YSPAR010103.dll" Alias "_funcSikibetu@8" (ByRef Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータのDレジスタNo取得要求関数
    Public Declare Function R010103_funcGetDRegNo Lib "..\Table\YSPAR010103.dll" Alias "_funcGetDRegNo@12" (ByVal Pno As Integer, ByRef nRegFrNo As Integer, ByRef nRegToNo As Integer) As Integer
    '20210318
    '２つの素子範囲内の全てのパラメータがA行・B_Dレジスタを使っているかを調べ、使っていればDレジスタの表示範囲を決定する
    '2つの素子範囲内のパラメータがA行を使っていれば0、B_Dレジスタを使っていれば1、混在していれば2を返す
    Public Declare Function R010103_funcGetLimitParaNo Lib "..\Table\YSPAR010103.dll" Alias "_funcGetLimitParaNo@16" (ByRef StNorNo As Integer, ByRef EndNorNo As Integer, ByRef StF32No As Integer, ByRef EndF32No As Integer) As Integer
    'パラメータモジュール・DregNoから情報函数
    Public Declare Function R010103_funcGetDregInf Lib "..\Table\YSPAR010103.dll" Alias "_funcGetDregInf@28" (ByRef No As Integer, ByRef Dst As Integer, ByRef Dend As Integer, ByRef flg1 As Integer, ByVal title1 As String, ByVal title2 As String, ByRef flg2 As Integer) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R010103_funcGetRevInf Lib "..\Table\YSPAR010103.dll" Alias "_funcGetRevInf@8" (ByRef No As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R010103_funcGetDpReal Lib "..\Table\YSPAR010103.dll" Alias "_funcGetDpReal@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータリミットチェック処理
    Public Declare Function R010103_funcLimitCheck Lib "..\Table\YSPAR010103.dll" Alias "_funcLimitCheck@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　共有メモリコントロール参照領域　運転状態設定
    Public Declare Function R010103_funcRSDISPRunStop Lib "..\Table\YSPAR010103.dll" Alias "_funcRSDISPRunStop@4" (ByVal StopFlg As Integer) As Integer
    ''' <summary>
    ''' The R1.01.03 group exports the same names and signatures as the newer ones, so its dispatch
    ''' Cases pass the same arguments.
    ''' </summary>
    Public Declare Function R010103_GetDp Lib "..\Table\YSPAR010103.dll" Alias "_funcGetDp@4" (ByVal KeyName As String) As Integer      'DP値が呼び出し元に返る
    Public Declare Function R010103_GetDpSourceInfo Lib "..\Table\YSPAR010103.dll" Alias "_funcGetDpSourceInfo@16" (ByVal KeyNo As Integer, ByRef pno As Integer, ByRef dno As Integer, ByRef dptype As Integer) As Integer
    Public Declare Function R010103_GetAttrib Lib "..\Table\YSPAR010103.dll" Alias "_funcGetAttrib@4" (ByVal pno As Integer) As Integer
    Public Declare Function R010103_GetScaling Lib "..\Table\YSPAR010103.dll" Alias "_GetScalling@4" (ByVal PNo As Integer) As Integer
#End Region

#Region "R1.01.02"
    'パラメータモジュール　画面番号等の取得用関数
    Public Declare Function R010102_funcGamenNo Lib "..\Table\YSPAR010102.dll" Alias "_funcGamenNo@12" (ByVal gname As String, ByRef index As Integer, ByRef gno As Integer) As Integer
    'パラメータモジュール　使用判定
    Public Declare Function R010102_funcGetType Lib "..\Table\YSPAR010102.dll" Alias "_funcGetType@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータ項目取得要求関数
    Public Declare Function R010102_funcGetParaData Lib "..\Table\YSPAR010102.dll" Alias "_funcGetParaData@52" (ByVal pno As Integer, ByVal sname As String, ByVal sdtlname As String, ByVal sdata As String, ByVal sunit As String, ByVal sikibetu As String, ByRef Upper As Double, ByRef Lower As Double, ByRef flg1 As Integer, ByRef flg2 As Integer, ByRef flg3 As Integer, ByRef flg4 As Integer, ByRef flg5 As Integer) As Integer
    'パラメータモジュール　選択項目名取得
    Public Declare Function R010102_funcGetSelectName Lib "..\Table\YSPAR010102.dll" Alias "_funcGetSelectName@12" (ByVal Pno As Integer, ByVal no As Integer, ByVal sselect As String) As Integer
    'パラメータモジュール　パラメータ初期設定用函数
    Public Declare Function R010102_funcParaNoGet Lib "..\Table\YSPAR010102.dll" Alias "_funcParaNoGet@16" (ByVal Gno As Integer, ByVal no As Integer, ByRef atb As Integer, ByRef keta As Integer) As Integer
    'パラメータモジュール　パラメータ読込み要求関数
    Public Declare Function R010102_funcReadPara Lib "..\Table\YSPAR010102.dll" Alias "_funcReadPara@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ書込み要求処理
    Public Declare Function R010102_funcWritePara Lib "..\Table\YSPAR010102.dll" Alias "_funcWritePara@8" (ByVal Gno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ識別情報要求関数
    Public Declare Function R010102_funcSikibetu Lib "..\Table\YSPAR010102.dll" Alias "_funcSikibetu@8" (ByRef Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータのDレジスタNo取得要求関数
    Public Declare Function R010102_funcGetDRegNo Lib "..\Table\YSPAR010102.dll" Alias "_funcGetDRegNo@12" (ByVal Pno As Integer, ByRef nRegFrNo As Integer, ByRef nRegToNo As Integer) As Integer
    '20210318
    '２つの素子範囲内の全てのパラメータがA行・B_Dレジスタを使っているかを調べ、使っていればDレジスタの表示範囲を決定する
    '2つの素子範囲内のパラメータがA行を使っていれば0、B_Dレジスタを使っていれば1、混在していれば2を返す
    Public Declare Function R010102_funcGetLimitParaNo Lib "..\Table\YSPAR010102.dll" Alias "_funcGetLimitParaNo@16" (ByRef StNorNo As Integer, ByRef EndNorNo As Integer, ByRef StF32No As Integer, ByRef EndF32No As Integer) As Integer
    'パラメータモジュール・DregNoから情報函数
    Public Declare Function R010102_funcGetDregInf Lib "..\Table\YSPAR010102.dll" Alias "_funcGetDregInf@28" (ByRef No As Integer, ByRef Dst As Integer, ByRef Dend As Integer, ByRef flg1 As Integer, ByVal title1 As String, ByVal title2 As String, ByRef flg2 As Integer) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R010102_funcGetRevInf Lib "..\Table\YSPAR010102.dll" Alias "_funcGetRevInf@8" (ByRef No As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　パラメータ校正値取得処理
    Public Declare Function R010102_funcGetDpReal Lib "..\Table\YSPAR010102.dll" Alias "_funcGetDpReal@4" (ByVal Pno As Integer) As Integer
    'パラメータモジュール　パラメータリミットチェック処理
    Public Declare Function R010102_funcLimitCheck Lib "..\Table\YSPAR010102.dll" Alias "_funcLimitCheck@8" (ByVal Pno As Integer, ByVal sData As String) As Integer
    'パラメータモジュール　共有メモリコントロール参照領域　運転状態設定
    Public Declare Function R010102_funcRSDISPRunStop Lib "..\Table\YSPAR010102.dll" Alias "_funcRSDISPRunStop@4" (ByVal StopFlg As Integer) As Integer
    ''' <summary>
    ''' Bound to YSPAR010102.dll, the oldest file this class dispatches to.
    ''' </summary>
    Public Declare Function R010102_GetDp Lib "..\Table\YSPAR010102.dll" Alias "_funcGetDp@4" (ByVal KeyName As String) As Integer  'DP値が呼び出し元に返る
    Public Declare Function R010102_GetDpSourceInfo Lib "..\Table\YSPAR010102.dll" Alias "_funcGetDpSourceInfo@16" (ByVal KeyNo As Integer, ByRef pno As Integer, ByRef dno As Integer, ByRef dptype As Integer) As Integer
    Public Declare Function R010102_GetAttrib Lib "..\Table\YSPAR010102.dll" Alias "_funcGetAttrib@4" (ByVal pno As Integer) As Integer
    Public Declare Function R010102_GetScaling Lib "..\Table\YSPAR010102.dll" Alias "_GetScalling@4" (ByVal PNo As Integer) As Integer
#End Region

#End Region

#Region "IYSS_Addin YSSアドイン"

    ''' <summary>
    ''' Reads the AssemblyTitle attribute of this add-in assembly; the assembly must carry that
    ''' attribute, because Title is read from the lookup result without a Nothing check.
    ''' </summary>
    Public ReadOnly Property Description As String Implements YSSAddin.IYSS_YSP.Description
        Get
            Dim asmtitle As System.Reflection.AssemblyTitleAttribute = _
    CType(System.Attribute.GetCustomAttribute(System.Reflection.Assembly.GetExecutingAssembly, GetType(System.Reflection.AssemblyTitleAttribute)), System.Reflection.AssemblyTitleAttribute)

            Return asmtitle.Title
        End Get
    End Property

    ''' <summary>
    ''' Plain holder over _host with no Nothing check on either side.
    ''' </summary>
    Public Property Host As YSSAddin.IYSS_Host Implements YSSAddin.IYSS_YSP.Host
        Get
            Return _host
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host)
            _host = value
        End Set
    End Property

    ''' <summary>
    ''' Gives the file name of the assembly's manifest module, including its extension, not a
    ''' display name.
    ''' </summary>
    Public ReadOnly Property Name As String Implements YSSAddin.IYSS_YSP.Name
        Get
            Dim asm As System.Reflection.Assembly = _
    System.Reflection.Assembly.GetExecutingAssembly()

            Return asm.ManifestModule.Name

        End Get
    End Property

    ''' <summary>
    ''' Four-part assembly version in major.minor.build.revision form, kept apart from the R#.##.##
    ''' table versions handled below.
    ''' </summary>
    Public ReadOnly Property Version As String Implements YSSAddin.IYSS_YSP.Version
        Get
            Dim asm As System.Reflection.Assembly = _
    System.Reflection.Assembly.GetExecutingAssembly()

            With asm.GetName.Version
                Return .ToString
            End With
        End Get
    End Property

#End Region

#Region "IYSS_YSP YSS YSS_YSPアドイン"

    ''' <summary>
    ''' The incoming gname is discarded: a 128-space buffer goes to the DLL instead, so only index
    ''' and gno reach funcGamenNo with caller values, and the DLL writes its results back through
    ''' all three.
    ''' </summary>
    Public Function GetGamenNo(ByRef gname As String, ByRef index As Integer, ByRef gno As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetGamenNo

        ' The DLL has 128 characters of room in this buffer for the text it writes.
        gname = Space(128)

        ' -1 is what the caller gets when the version matches no Case.
        Dim ret As Integer = -1

        ' Empty and Nothing both mean the newest version found at construction; the same rule
        ' opens every dispatch method below.
        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        ' Exact string match against the version constants: "R2.01.01" selects the R020101
        ' functions, while "R2.1.1" matches nothing and leaves ret at -1.
        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcGamenNo(gname, index, gno)

            Case VER_R010202
                ret = R010202_funcGamenNo(gname, index, gno)

            Case VER_R010201
                ret = R010201_funcGamenNo(gname, index, gno)

            Case VER_R010103
                ret = R010103_funcGamenNo(gname, index, gno)

            Case VER_R010102
                ret = R010102_funcGamenNo(gname, index, gno)

        End Select

        ' Cuts the buffer at the first NUL; if nothing was written, as with an unmatched version,
        ' the caller gets 128 spaces back.
        gname = GetStringData(gname)

        Return ret
    End Function

    ''' <summary>
    ''' Fetches all descriptive fields of one parameter number in a single native call: five text
    ''' fields, upper and lower limits, and five integers that this interface names as event,
    ''' load-program, start-program, debug and monitor bits.
    ''' </summary>
    Public Function GetParaData(ByVal pno As Integer, ByRef sname As String, ByRef sdtlname As String, ByRef sdata As String, ByRef sunit As String, ByRef skeyname As String, ByRef fUpper As Double, ByRef fLower As Double, ByRef BitEvent As Integer, ByRef BitLD_PRG As Integer, ByRef BitST_PRG As Integer, ByRef BitDebug As Integer, ByRef BitMonitor As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetParaData

        ' Each of the five text outputs gets its own 128-character buffer, discarding whatever the
        ' caller passed in.
        sname = Space(128)
        sdtlname = Space(128)
        sdata = Space(128)
        sunit = Space(128)
        skeyname = Space(128)

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion

            Case VER_R020101
                ' Argument order must follow the export: five text buffers, then the two limits,
                ' then the five flags.
                ret = R020101_funcGetParaData(pno, sname, sdtlname, sdata, sunit, skeyname, fUpper, fLower, BitEvent, BitLD_PRG, BitST_PRG, BitDebug, BitMonitor)

            Case VER_R010202
                ret = R010202_funcGetParaData(pno, sname, sdtlname, sdata, sunit, skeyname, fUpper, fLower, BitEvent, BitLD_PRG, BitST_PRG, BitDebug, BitMonitor)

            Case VER_R010201
                ret = R010201_funcGetParaData(pno, sname, sdtlname, sdata, sunit, skeyname, fUpper, fLower, BitEvent, BitLD_PRG, BitST_PRG, BitDebug, BitMonitor)


            Case VER_R010103
                ret = R010103_funcGetParaData(pno, sname, sdtlname, sdata, sunit, skeyname, fUpper, fLower, BitEvent, BitLD_PRG, BitST_PRG, BitDebug, BitMonitor)


            Case VER_R010102
                ret = R010102_funcGetParaData(pno, sname, sdtlname, sdata, sunit, skeyname, fUpper, fLower, BitEvent, BitLD_PRG, BitST_PRG, BitDebug, BitMonitor)

        End Select

        ' All five buffers are trimmed the same way; with an unmatched version each comes back as
        ' 128 spaces while the numeric outputs keep the caller's values.
        sname = GetStringData(sname)
        sdtlname = GetStringData(sdtlname)
        sdata = GetStringData(sdata)
        sunit = GetStringData(sunit)
        skeyname = GetStringData(skeyname)

        Return ret

    End Function

    ''' <summary>
    ''' Passes a screen number and item position to funcParaNoGet and returns its result; atlb and
    ''' MaxByteForString come back filled through the DLL's atb and keta references.
    ''' </summary>
    Public Function GetParameterNo(ByVal Gno As Integer, ByVal no As Integer, ByRef atlb As Integer, ByRef MaxByteForString As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetParameterNo

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcParaNoGet(Gno, no, atlb, MaxByteForString)

            Case VER_R010202
                ret = R010202_funcParaNoGet(Gno, no, atlb, MaxByteForString)

            Case VER_R010201
                ret = R010201_funcParaNoGet(Gno, no, atlb, MaxByteForString)


            Case VER_R010103
                ret = R010103_funcParaNoGet(Gno, no, atlb, MaxByteForString)

            Case VER_R010102
                ret = R010102_funcParaNoGet(Gno, no, atlb, MaxByteForString)

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Returns funcGetType's result for one parameter number, or -1 when no version matches.
    ''' </summary>
    Public Function GetPType(ByVal Pno As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetPType

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcGetType(Pno)

            Case VER_R010202
                ret = R010202_funcGetType(Pno)

            Case VER_R010201
                ret = R010201_funcGetType(Pno)

            Case VER_R010103
                ret = R010103_funcGetType(Pno)

            Case VER_R010102
                ret = R010102_funcGetType(Pno)

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Fetches the text of choice number no of parameter Pno into a 128-character buffer, trimmed
    ''' at the first NUL.
    ''' </summary>
    Public Function GetSelectionName(ByVal Pno As Integer, ByVal no As Integer, ByRef sselect As String, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetSelectionName

        sselect = Space(128)

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcGetSelectName(Pno, no, sselect)

            Case VER_R010202
                ret = R010202_funcGetSelectName(Pno, no, sselect)

            Case VER_R010201
                ret = R010201_funcGetSelectName(Pno, no, sselect)


            Case VER_R010103
                ret = R010103_funcGetSelectName(Pno, no, sselect)


            Case VER_R010102
                ret = R010102_funcGetSelectName(Pno, no, sselect)

        End Select

        sselect = GetStringData(sselect)

        Return ret

    End Function

    ''' <summary>
    ''' Resolves a parameter number from its identifying name through funcSikibetu, which writes the
    ''' number into Pno. Any nonzero return is treated as failure.
    ''' </summary>
    Public Function GetParmNoByName(ByRef Pno As Integer, ByRef sName As String, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetParmNoByName

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcSikibetu(Pno, sName)

            Case VER_R010202
                ret = R010202_funcSikibetu(Pno, sName)

            Case VER_R010201
                ret = R010201_funcSikibetu(Pno, sName)


            Case VER_R010103
                ret = R010103_funcSikibetu(Pno, sName)


            Case VER_R010102
                ret = R010102_funcSikibetu(Pno, sName)

        End Select

        ' Example: an unknown name that makes the DLL return 1, or the -1 of an unmatched version,
        ' leaves Pno = 0 whatever was passed in, so 0 doubles as the not-found number.
        If ret <> 0 Then

            Pno = 0

        End If

        Return ret

    End Function

    ''' <summary>
    ''' Reads the current value of parameter Pno as text: the DLL fills a 128-character buffer that
    ''' is then trimmed at the first NUL.
    ''' </summary>
    Public Function GetReadPara(ByVal Pno As Integer, ByRef sData As String, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetReadPara

        sData = Space(128)

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcReadPara(Pno, sData)

            Case VER_R010202
                ret = R010202_funcReadPara(Pno, sData)

            Case VER_R010201
                ret = R010201_funcReadPara(Pno, sData)


            Case VER_R010103
                ret = R010103_funcReadPara(Pno, sData)


            Case VER_R010102
                ret = R010102_funcReadPara(Pno, sData)

        End Select

        sData = GetStringData(sData)

        Return ret

    End Function

    ''' <summary>
    ''' Hands the text value straight to funcWritePara for parameter Pno and returns its code; the
    ''' text is neither padded nor trimmed here.
    ''' </summary>
    Public Function SetWritePara(ByVal Pno As Integer, ByVal sData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.SetWritePara

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcWritePara(Pno, sData)

            Case VER_R010202
                ret = R010202_funcWritePara(Pno, sData)

            Case VER_R010201
                ret = R010201_funcWritePara(Pno, sData)

            Case VER_R010103
                ret = R010103_funcWritePara(Pno, sData)

            Case VER_R010102
                ret = R010102_funcWritePara(Pno, sData)

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Queries D-register information by Index: the DLL writes the register start and end, a flag
    ''' and a data type through references, and two title texts into 128-character buffers trimmed
    ''' afterwards. Index is passed by reference, so the DLL may change it too.
    ''' </summary>
    Public Function GetDregInf(ByRef Index As Integer, ByRef RegS As Integer, ByRef RegE As Integer, ByRef Pub As Integer, ByRef ClassName1 As String, ByRef ClassName2 As String, ByRef DataType As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetDregInf

        ClassName1 = Space(128)
        ClassName2 = Space(128)

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion

            Case VER_R020101
                ret = R020101_funcGetDregInf(Index, RegS, RegE, Pub, ClassName1, ClassName2, DataType)

            Case VER_R010202
                ret = R010202_funcGetDregInf(Index, RegS, RegE, Pub, ClassName1, ClassName2, DataType)

            Case VER_R010201
                ret = R010201_funcGetDregInf(Index, RegS, RegE, Pub, ClassName1, ClassName2, DataType)

            Case VER_R010103
                ret = R010103_funcGetDregInf(Index, RegS, RegE, Pub, ClassName1, ClassName2, DataType)

            Case VER_R010102
                ret = R010102_funcGetDregInf(Index, RegS, RegE, Pub, ClassName1, ClassName2, DataType)

        End Select

        ClassName1 = GetStringData(ClassName1)
        ClassName2 = GetStringData(ClassName2)

        Return ret

    End Function

    ''' <summary>
    ''' Forwards the four range references and returns the DLL's code unchanged; the caller's start
    ''' and end values go in and may be overwritten on return.
    ''' </summary>
    Public Function GetLimitParaNo(ByRef NormalStart As Integer, ByRef NormalEnd As Integer, ByRef F32Start As Integer, ByRef F32End As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetLimitParaNo

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion

            Case VER_R020101
                ret = R020101_funcGetLimitParaNo(NormalStart, NormalEnd, F32Start, F32End)

            Case VER_R010202
                ret = R010202_funcGetLimitParaNo(NormalStart, NormalEnd, F32Start, F32End)

            Case VER_R010201
                ret = R010201_funcGetLimitParaNo(NormalStart, NormalEnd, F32Start, F32End)

            Case VER_R010103
                ret = R010103_funcGetLimitParaNo(NormalStart, NormalEnd, F32Start, F32End)

            Case VER_R010102
                ret = R010102_funcGetLimitParaNo(NormalStart, NormalEnd, F32Start, F32End)

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Gets text for entry Index into a 128-character buffer; Index is by reference, so the DLL may
    ''' update it.
    ''' </summary>
    Public Function GetRevInf(ByRef Index As Integer, ByRef Data As String, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetRevInf

        Data = Space(128)

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion

            Case VER_R020101
                ret = R020101_funcGetRevInf(Index, Data)

            Case VER_R010202
                ret = R010202_funcGetRevInf(Index, Data)

            Case VER_R010201
                ret = R010201_funcGetRevInf(Index, Data)

            Case VER_R010103
                ret = R010103_funcGetRevInf(Index, Data)

            Case VER_R010102
                ret = R010102_funcGetRevInf(Index, Data)

        End Select

        Data = GetStringData(Data)

        Return ret

    End Function

    ''' <summary>
    ''' Returns the first and last D-register numbers of one parameter through RegNumFrom and
    ''' RegNumTo; both keep the caller's values when no version matches.
    ''' </summary>
    Public Function GetDRegNo(ByVal ParameterNum As Integer, ByRef RegNumFrom As Integer, ByRef RegNumTo As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetDRegNo

        Dim ret As Integer = -1
        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcGetDRegNo(ParameterNum, RegNumFrom, RegNumTo)

            Case VER_R010202
                ret = R010202_funcGetDRegNo(ParameterNum, RegNumFrom, RegNumTo)

            Case VER_R010201
                ret = R010201_funcGetDRegNo(ParameterNum, RegNumFrom, RegNumTo)

            Case VER_R010103
                ret = R010103_funcGetDRegNo(ParameterNum, RegNumFrom, RegNumTo)

            Case VER_R010102
                ret = R010102_funcGetDRegNo(ParameterNum, RegNumFrom, RegNumTo)

        End Select


        Return ret

    End Function

    ''' <summary>
    ''' Returns the DP value of parameter Pno as a plain Integer from funcGetDpReal, or -1 when no
    ''' version matches.
    ''' </summary>
    Public Function GetDPReal(ByVal Pno As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetDPReal

        Dim ret As Integer = -1

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcGetDpReal(Pno)

            Case VER_R010202
                ret = R010202_funcGetDpReal(Pno)

            Case VER_R010201
                ret = R010201_funcGetDpReal(Pno)

            Case VER_R010103
                ret = R010103_funcGetDpReal(Pno)

            Case VER_R010102
                ret = R010102_funcGetDpReal(Pno)

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Asks the DLL to check text sData against the limits of parameter Pno.
    ''' </summary>
    Public Function LimitCheck(ByVal Pno As Integer, ByVal sData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.LimitCheck

        ' The fallback here is 0 rather than -1, so with an unmatched version the caller receives
        ' 0 without any check having run.
        Dim ret As Integer = 0

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcLimitCheck(Pno, sData)

            Case VER_R010202
                ret = R010202_funcLimitCheck(Pno, sData)

            Case VER_R010201
                ret = R010201_funcLimitCheck(Pno, sData)

            Case VER_R010103
                ret = R010103_funcLimitCheck(Pno, sData)

            Case VER_R010102
                ret = R010102_funcLimitCheck(Pno, sData)

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' The RSDISP_Status value is passed as its underlying number to funcRSDISPRunStop; like
    ''' LimitCheck, an unmatched version returns 0.
    ''' </summary>
    Public Function RSDISPRunStop(ByVal Status As YSSAddin.IYSS_YSP.RSDISP_Status, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.RSDISPRunStop

        Dim ret As Integer = 0

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_funcRSDISPRunStop(Status)
            Case VER_R010202
                ret = R010202_funcRSDISPRunStop(Status)

            Case VER_R010201
                ret = R010201_funcRSDISPRunStop(Status)


            Case VER_R010103
                ret = R010103_funcRSDISPRunStop(Status)

            Case VER_R010102
                ret = R010102_funcRSDISPRunStop(Status)

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Same funcSikibetu lookup as GetParmNoByName, but DLLVersion has no default and PNo is not
    ''' reset on failure, so after a nonzero result it holds whatever the DLL left or the caller
    ''' passed.
    ''' </summary>
    Public Function GetParameterNoByKeyname(ByVal KeyName As String, ByRef PNo As Integer, ByVal DLLVersion As String) As Integer Implements YSSAddin.IYSS_YSP.GetParameterNoByKeyname

        Dim ret As Integer = -1
        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ' Appending an empty string turns a Nothing key into an empty string before it is
                ' marshalled.
                ret = R020101_funcSikibetu(PNo, KeyName & "")
            Case VER_R010202
                ret = R010202_funcSikibetu(PNo, KeyName & "")

            Case VER_R010201
                ret = R010201_funcSikibetu(PNo, KeyName & "")


            Case VER_R010103
                ret = R010103_funcSikibetu(PNo, KeyName & "")


            Case VER_R010102
                ret = R010102_funcSikibetu(PNo, KeyName & "")

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Looks up the DP value for a key name and casts the native Integer to TE_PARA_DP; 0 is
    ''' returned for an unmatched version.
    ''' </summary>
    Public Function GetDP(ByVal KeyName As String, Optional ByVal DLLVersion As String = "") As YSSAddin.IYSS_Host.TE_PARA_DP Implements YSSAddin.IYSS_YSP.GetDP

        Dim ret As YSSAddin.IYSS_Host.TE_PARA_DP = 0
        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_GetDp(KeyName & "")
            Case VER_R010202
                ret = R010202_GetDp(KeyName & "")

            Case VER_R010201
                ret = R010201_GetDp(KeyName & "")


            Case VER_R010103
                ret = R010103_GetDp(KeyName & "")


            Case VER_R010102
                ret = R010102_GetDp(KeyName & "")

        End Select

        Return ret

    End Function

    Public Function GetDpSourceInfo(ByVal Index As Integer, ByRef PNo As Integer, ByRef DRegNo As Integer, ByRef dptype As YSSAddin.IYSS_Host.TE_PARA_DP, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetDpSourceInfo

        ' Fallback result is 1 here, so an unmatched version is signalled by 1 with all three
        ' outputs left as passed in.
        Dim ret As Integer = 1
        ' The enum is copied to an Integer so it can go to the native ByRef Integer parameter;
        ' each Case copies the result back into dptype after the call.
        Dim p As Integer = dptype

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_GetDpSourceInfo(Index, PNo, DRegNo, p)
                dptype = p
            Case VER_R010202
                ret = R010202_GetDpSourceInfo(Index, PNo, DRegNo, p)
                dptype = p
            Case VER_R010201
                ret = R010201_GetDpSourceInfo(Index, PNo, DRegNo, p)
                dptype = p
            Case VER_R010103
                ret = R010103_GetDpSourceInfo(Index, PNo, DRegNo, p)
                dptype = p
            Case VER_R010102
                ret = R010102_GetDpSourceInfo(Index, PNo, DRegNo, p)
                dptype = p
        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Returns the attribute code of parameter PNo; the explicit Case Else gives 0, the same as the
    ''' initial value.
    ''' </summary>
    Public Function GetAttrib(ByVal PNo As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_YSP.GetAttrib
        Dim ret As Integer = 0


        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Select Case DLLVersion
            Case VER_R020101
                ret = R020101_GetAttrib(PNo)
            Case VER_R010202
                ret = R010202_GetAttrib(PNo)
            Case VER_R010201
                ret = R010201_GetAttrib(PNo)
            Case VER_R010103
                ret = R010103_GetAttrib(PNo)
            Case VER_R010102
                ret = R010102_GetAttrib(PNo)

            Case Else
                ret = 0
        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Resets the selected table DLL by looking up the parameter keyed PNO_MODEL and writing "0" to
    ''' it.
    ''' </summary>
    Public Sub InitializeDLL(ByVal DLLVersion As String) Implements YSSAddin.IYSS_YSP.InitializeDLL

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If

        Dim ret As Integer = -1
        Dim PNO_MODEL As Integer = 0

        ' The lookup must run first because the write goes to the number it leaves in PNO_MODEL,
        ' which starts at 0.
        ret = GetParameterNoByKeyname("PNO_MODEL", PNO_MODEL, DLLVersion)
        ' CancelErrMsg is passed as True and DLLVersion is already resolved, so both calls use the
        ' same generation.
        SetWritePara(PNO_MODEL, "0", True, DLLVersion)

    End Sub

    ''' <summary>
    ''' Tells whether the DLL file for a version string exists in the host's table folder; unknown
    ''' version strings return False.
    ''' </summary>
    Public Function ExistPARA_VER(ByVal PARA_VER As String) As Boolean Implements YSSAddin.IYSS_YSP.ExistPARA_VER

        Dim Path As String = ""
        ' The folder is read from Host before the version is examined, so Host must be assigned
        ' even for calls with unknown versions.
        Dim TableFolderPath As String = Host.GetFolderPath_VELNORIA_Table()
        Dim TableFileName As String = ""

        Select Case PARA_VER
            Case VER_R020101
                TableFileName = YSPAR020101
            Case VER_R010202
                TableFileName = YSPAR010202


            Case VER_R010201
                TableFileName = YSPAR010201

            Case VER_R010103
                TableFileName = YSPAR010103

            Case VER_R010102
                TableFileName = YSPAR010102
            Case Else
                Return False
        End Select

        ' Example: "R1.02.02" maps to YSPAR010202.dll, so the check is for that file inside the
        ' table folder.
        Path = System.IO.Path.Combine(TableFolderPath, TableFileName)

        Return System.IO.File.Exists(Path)

    End Function

    ''' <summary>
    ''' Returns the scaling kind of parameter PNo as TE_PARA_SCALE, or 0 when no version matches.
    ''' </summary>
    Public Function GetScaling(ByVal PNo As Integer, Optional ByVal DLLVersion As String = "") As YSSAddin.IYSS_Host.TE_PARA_SCALE Implements YSSAddin.IYSS_YSP.GetScaling

        Dim ret As YSSAddin.IYSS_Host.TE_PARA_SCALE = 0

        If String.IsNullOrEmpty(DLLVersion) Then

            DLLVersion = _LatestVer

        End If
        Select Case DLLVersion

            Case VER_R020101
                ret = R020101_GetScaling(PNo)
            Case VER_R010202
                ret = R010202_GetScaling(PNo)

            Case VER_R010201
                ret = R010201_GetScaling(PNo)

            Case VER_R010103
                ret = R010103_GetScaling(PNo)

            Case VER_R010102
                ret = R010102_GetScaling(PNo)

        End Select

        Return ret

    End Function

    ''' <summary>
    ''' Cuts a fixed buffer written by native code at its first NUL. Example: "AB" &amp; Chr(0)
    ''' &amp; spaces gives "AB"; a NUL at index 0 gives an empty string; no NUL at all returns the
    ''' input unchanged, trailing spaces included.
    ''' </summary>
    Private Function GetStringData(ByVal OldStringData As String) As String

        Dim n As Integer = OldStringData.IndexOf(Chr(0))

        If n > 0 Then
            Return OldStringData.Substring(0, n)
        ElseIf n = 0 Then
            Return ""
        Else
            Return OldStringData

        End If


    End Function

    ''' <summary>
    ''' Tableフォルダ内にある最新のPARA_VERを文字列で取得する
    ''' </summary>
    ''' <returns>PARA_VER　物がない場合は空白を返す</returns>
    ''' <remarks></remarks>
    Public Function GetLatestPARA_VER() As String Implements YSSAddin.IYSS_YSP.GetLatestPARA_VER

        ' Builds the path of the Table folder beside the running executable, found independently
        ' of the host's table folder used by ExistPARA_VER.
        Dim Path As String = IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath) & "\" & "Table"
        ' Only names matching YSPAR*.dll are considered; the folder must exist, or GetFiles
        ' throws.
        Dim files As String() = IO.Directory.GetFiles(Path, "YSPAR*.dll")
        Dim MaxNumber As Integer = 0
        Dim ThisNumber As Integer = 0
        Dim NumberString As String = ""
        Dim VersionInteger As Integer = 0

        ' Turns the cap "R2.01.01" into 20101 by dropping the R and the dots; file names are
        ' reduced to the same five-digit form below so the two compare as numbers.
        Int32.TryParse(MAX_YSPAR_VER.Replace("R", "").Replace(".", ""), VersionInteger)

        For Each f As String In files

            ' Example: "yspar020101.dll" is upper-cased to "YSPAR020101.DLL", leaving "020101".
            Dim tmp As String = IO.Path.GetFileName(f).ToUpper.Replace("YSPAR", "").Replace(".DLL", "")
            ' Drops the first digit so "020101" becomes "20101", matching the cap's form; "010202"
            ' becomes "10202".
            tmp = tmp.Substring(1, tmp.Length - 1)

            ' Names whose remainder is not an integer are skipped.
            If Int32.TryParse(tmp, ThisNumber) Then

                ' Files above the cap are ignored, e.g. 30101 from a YSPAR030101.dll, so a newer
                ' DLL placed in the folder is not chosen until the cap is raised.
                If ThisNumber <= VersionInteger Then

                    ' Keeps the largest number seen; with 10202 and 20101 present the loop ends on
                    ' 20101 whatever the file order.
                    If MaxNumber < ThisNumber Then

                        ' Rebuilds the version string from the five digits: "20101" gives
                        ' "R2.01.01" and "10202" gives "R1.02.02"; the result must equal a VER_
                        ' constant for the dispatch methods to match it.
                        NumberString = "R" & tmp.Substring(0, 1) & "." & tmp.Substring(1, 2) & "." & tmp.Substring(3)
                        MaxNumber = ThisNumber

                    End If

                End If

            End If

        Next

        ' Empty when no file qualified, which leaves default-version calls matching no Case.
        Return NumberString

    End Function


    ''' <summary>
    ''' パラメータファイルとパラメータテーブルのバージョン関係をを設定
    ''' </summary>
    ''' <remarks></remarks>
    Private _versionCombination As List(Of YSSAddin.IYSS_YSP.VersionCombination)

    ''' <summary>
    ''' Returns the list built in the constructor itself, not a copy, so changes a caller makes are
    ''' seen by every later caller.
    ''' </summary>
    Public Function GetVersionCombinationList() As List(Of YSSAddin.IYSS_YSP.VersionCombination) Implements YSSAddin.IYSS_YSP.GetVersionCombinationList

        Return _versionCombination
    End Function

#End Region

    Sub New()

        ' The folder scan happens here, so constructing this class fails if the Table folder
        ' beside the executable is missing.
        _LatestVer = GetLatestPARA_VER()

        _versionCombination = New List(Of YSSAddin.IYSS_YSP.VersionCombination)


        ' Each entry pairs one table version constant with a one-item list: the four R1 tables
        ' with "R1.01.01" and the R2.01.01 table with "R2.01.01".
        _versionCombination.Add(New YSSAddin.IYSS_YSP.VersionCombination(VER_R010102, New List(Of String) From {"R1.01.01"}))
        _versionCombination.Add(New YSSAddin.IYSS_YSP.VersionCombination(VER_R010103, New List(Of String) From {"R1.01.01"}))
        _versionCombination.Add(New YSSAddin.IYSS_YSP.VersionCombination(VER_R010201, New List(Of String) From {"R1.01.01"}))
        _versionCombination.Add(New YSSAddin.IYSS_YSP.VersionCombination(VER_R010202, New List(Of String) From {"R1.01.01"}))
        _versionCombination.Add(New YSSAddin.IYSS_YSP.VersionCombination(VER_R020101, New List(Of String) From {"R2.01.01"}))

    End Sub

End Class
