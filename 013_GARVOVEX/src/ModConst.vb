Option Strict Off
Option Explicit On

''' <summary>
''' Each value is a resource name passed to gfnc_sGetResource, so it must match an entry in the
''' resources exactly. A name with no entry yields Nothing rather than a message.
''' </summary>
Module ModConst

    '========================================================================================
    '   メッセージコード 
    '========================================================================================
    'エラー
    Friend Const ERDBLLBL As String = "ERMSG1"
    ''' <summary>
    ''' Key numbers are grouped in tens (1–2, 11–12, 21–25 and so on), so the codes are not
    ''' consecutive and a new key cannot be found by adding one to the previous key.
    ''' </summary>
    Friend Const ERDBLSUB As String = "ERMSG2"
    ''' <summary>
    ''' ERSTOVR and ERSSTOVR differ by one letter, as do ERNOEND and ERSNOEND below, so a mistyped
    ''' name still compiles and silently picks the neighbouring message.
    ''' </summary>
    Friend Const ERSTOVR As String = "ERMSG11"
    Friend Const ERSSTOVR As String = "ERMSG12"
    Friend Const ERUNDCMD As String = "ERMSG21"
    Friend Const ERINVCHR As String = "ERMSG22"
    Friend Const ERDBLCMD As String = "ERMSG23"
    Friend Const ERINVLBL As String = "ERMSG24"
    Friend Const ERNOLBL As String = "ERMSG25"
    Friend Const ERNOEND As String = "ERMSG31"
    Friend Const ERSNOEND As String = "ERMSG32"
    Friend Const ERAFSBEND As String = "ERMSG33"
    Friend Const ERUNDLBL As String = "ERMSG41"
    Friend Const ERUNDSUB As String = "ERMSG51"
    Friend Const ERRTNMAIN As String = "ERMSG52"
    Friend Const ERNORTN As String = "ERMSG61"
    Friend Const ERSIMRTN As String = "ERMSG62"
    Friend Const ERSUBSUB As String = "ERMSG63"
    Friend Const ERSGO As String = "ERMSG71"
    Friend Const ERMSGO As String = "ERMSG72"
    Friend Const ERMSUBFR As String = "ERMSG81"
    Friend Const ERSIMER As String = "ERMSG82"
    Friend Const ERMNYLBL As String = "ERMSG91"
    Friend Const ERCHRLBL As String = "ERMSG92"
    ''' <summary>
    ''' Keys turn three-digit here, and ERMSG111 is a different resource name from ERMSG11, so the
    ''' full string must match.
    ''' </summary>
    Friend Const ERINVMDL As String = "ERMSG111"
    Friend Const ERDUPMDL As String = "ERMSG112"
    ''' <summary>
    ''' The 900 range sits apart from the groups above and stays below ERMSG999, which is reserved
    ''' for ERROVER.
    ''' </summary>
    Friend Const ERNOPRG As String = "ERMSG901"
    Friend Const ERPRM1 As String = "ERMSG911"
    Friend Const ERPRM2 As String = "ERMSG912"
    '最後のエラーにはERROVERを使用する
    Friend Const ERROVER As String = "ERMSG999"

    '   エラーの最大数
    Friend Const MAXERRNUM As Integer = 50

    '   最大実行ステップ数
    Friend Const MAXSTEP As Integer = 1000
    '   最大シミュレーションステップ数
    Friend Const MAXSIMSTEP As Integer = 50

    '    ラベルの文字数
    Friend Const MAXLBLCHAR As Integer = 10


    '   シミュレーション時のから参照する本体のプロジェクト情報
    Friend Const SIMPR As String = "@SIMPR"


    '   エラートラップ機能
    Friend Const CSCPR1 As String = "@CSCPR1"
    ''' <summary>
    ''' Like SIMPR, this value starts with "@" rather than following the ERMSG pattern, and it
    ''' differs from CSCPR1 only in its last digit.
    ''' </summary>
    Friend Const CSCPR2 As String = "@CSCPR2"

    '========================================================================================
End Module
