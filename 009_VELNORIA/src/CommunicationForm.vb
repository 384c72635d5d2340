' Declares the designer half of a Windows Forms window. Its only logic releases the designer's
' component container when the form is disposed. The rest are fields: controls, two timers and a
' serial port, all declared WithEvents so handlers elsewhere in the class can bind to them with
' Handles clauses. It also holds constants and per-form state fields, which keep their type
' defaults until other code of the class assigns them.
#Region " CommunicationForm "

Imports System.IO.Ports

Imports YSSAddin

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class CommunicationForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only a disposing call touches the managed container; the finalizer path passes False and
        ' skips it. The IsNot Nothing test covers a form whose designer never created the
        ' container.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' Base disposal runs after the container is released, so the form's own handle and child
        ' controls go last, on both the True and False paths.
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls. Assigning a new instance to one of
    ''' these fields moves its handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents RadioButtonHex As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButtonDec As System.Windows.Forms.RadioButton
    Friend WithEvents MaskedTextBoxEthernet_Serial As System.Windows.Forms.MaskedTextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxDecimal As System.Windows.Forms.TextBox
    Friend WithEvents ButtonConnect As System.Windows.Forms.Button
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBoxController_Status As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonTEST2 As System.Windows.Forms.Button
    Friend WithEvents ButtonTEST1 As System.Windows.Forms.Button
    Friend WithEvents ButtonSTOP As System.Windows.Forms.Button
    Friend WithEvents ButtonRUN As System.Windows.Forms.Button
    Friend WithEvents ButtonExec As System.Windows.Forms.Button
    Friend WithEvents ButtonDisconnect As System.Windows.Forms.Button
    ''' <summary>
    ''' Because the serial port is WithEvents, its events such as DataReceived can use Handles
    ''' clauses. Those events are raised on a worker thread, so touching controls from them needs
    ''' Invoke.
    ''' </summary>
    Friend WithEvents SerialPort1 As System.IO.Ports.SerialPort
    Friend WithEvents GroupBoxAlarm As System.Windows.Forms.GroupBox
    Friend WithEvents LabelALM_CALC As System.Windows.Forms.Label
    Friend WithEvents LabelALM_OVER As System.Windows.Forms.Label
    Friend WithEvents LabelALM_PROG As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxSerialaddress As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabelStatus As System.Windows.Forms.ToolStripStatusLabel
    ''' <summary>
    ''' Being System.Windows.Forms.Timer, this timer and TimerWait raise Tick on the UI thread, so
    ''' their handlers may touch controls directly.
    ''' </summary>
    Friend WithEvents TimerSequence As System.Windows.Forms.Timer
    Friend WithEvents ToolStripProgressBar1 As System.Windows.Forms.ToolStripProgressBar
    Friend WithEvents LabelRSDISP As System.Windows.Forms.Label
    Friend WithEvents TimerWait As System.Windows.Forms.Timer
    Friend WithEvents ToolStripStatusWaitLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripStatusLabelMsg As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents UsePasswordCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents lblExeMsg As System.Windows.Forms.Label


#Region "DEFINE"

    ''' <summary>
    ''' These are Private Const values, fixed at compile time and visible only inside this class.
    ''' </summary>
    Const FRASHROM_SECTOR_EVENT As Integer = 9
    Const FRASHROM_SECTOR_USERPRG As Integer = 5
    Const FRASHROM_SECTOR_FILEINF As Integer = 7
    Const FRASHROM_SECTOR_CHECK As Integer = 3

    Const INTERVAL_COMM As Integer = 1000
#End Region


    Const WAIT_TIMER_SEQ As Integer = 99999


    '/// <summary>Waitの終了時間</summary>
    Dim _WaitEnd_Time As Date

    '/// <summary>
    '/// WAIT終了後の処理区分
    '///   0: 何もしない
    '///   1: シーケンス次へ
    '/// </summary>
    Dim _Wait_Kbn As Integer

    ''' <summary>
    ''' A Boolean field starts as False until code of the class sets it.
    ''' </summary>
    Dim _CTLRunCheck As Boolean

    Dim YSInfo As YSSAddin.ILANNOMEX.YSInfo

    ''' <summary>
    ''' Declared without bounds, so the array is Nothing until assigned or ReDim'd. Indexing it
    ''' earlier throws NullReferenceException; the same holds for CheckUpLoadAria.
    ''' </summary>
    Dim CheckAllData() As Byte

    Dim CheckUpLoadAria() As Integer

    ''入力イベントデリゲート
    Public Event CommnunicationForm_CommRequest As CommnunicationForm_CommRequestEventHandler

#Region "uClient IYSS_HOST Property"


    Dim CommRequest As IYSS_Host.uCommRequest

#Region "Local Memory"

    '/// <summary>通信要求時間</summary>
    Dim _CommRequestTime As Date
    ''' <summary>
    ''' Starts as False, while _CommRequestTime starts at Date.MinValue until a request stores a
    ''' time.
    ''' </summary>
    Dim _CommRecived As Boolean

    Dim _OpenType As YSSAddin.IYSS_Host.CommunicationFormOopenType

    Dim _OpenType_All As YSSAddin.IYSS_Host.CommunicationFormOopenType


    ''' <summary>コントローラのパラメータVer</summary>
    Dim _GetPARA_VER As String

    ''' <summary>パラメータVer要求Mode</summary>
    Dim _PARA_VERMode As IYSS_Host.PARA_VERMode

    Dim _COMP_VERMode As IYSS_Host.COMP_VERMode

    ''' <summary>タイムアウト値(秒)</summary>
    Dim _Timeout As Integer

    ''' <summary>ダウンロード中</summary>
    Dim _Downloading As Boolean

    ''' <summary>モジュールのXMLが格納されているフォルダ パス</summary>
    Dim _ModuleXMLPath As String

    ''' <summary>アップロードされたパラメータ情報</summary>
    Dim _UploadParameter() As IELLEZA.Parameter

    ''' <summary>プラグインコンポーネントVer情報</summary>
    Dim _YS_COMP_VER As String

    '/// <summary>接続されているLineの初期化完了状態</summary>


#End Region

#Region "Property"


    Dim _SysData As YSSAddin.IYSS_Host.SysData

    ''' <summary>RSDISP</summary>
    Dim _RSDISP As Integer

    Dim _COMWR As Integer

    Dim _ETRWR As Integer


    ''' <summary>LCID</summary>
    Dim _LCID As Integer


    ''' <summary>ユーザープログラム実行時パスワード</summary>
    Dim _UserProgramPassword As String

    ''' <summary>コントロールFunc</summary>
    Dim _ControlFunc As IYSS_Host.ControlFunction

    Dim _serialnumber As String

    ''' <summary>DP指定情報</summary>
    Dim _dp_List As IYSS_Host.DPList()

    Dim _CommUtil As CommUtil


    Dim NewCheckDate As Date

    Dim _CommSet As IYSS_Host.uCommSet

    ''' <summary>パラメータVer</summary>
    Dim _USE_PARA_VER As String

    ''' <summary>プラグインVer</summary>
    Dim _USE_COMP_VER As String

#End Region

    ''' <summary>
    ''' These string arrays are Nothing until filled, so any code that reads or binds them must run
    ''' after their assignment.
    ''' </summary>
    Dim StopBit() As String
    Dim Paritie() As String
    Dim BaudRate() As String
    Dim DataLength() As String
    Dim Addresse() As String

    ''' <summary>
    ''' IPADD starts as Nothing and Ports as 0. A connection built from them before assignment gets
    ''' those defaults.
    ''' </summary>
    Dim IPADD As String
    Dim Ports As Integer

    ''' <summary>
    ''' These Integer fields start at 0, so a zero reading cannot be told apart from a value never
    ''' set.
    ''' </summary>
    Dim Modele As Integer 'InfoModel
    Dim OptionCodes As Integer  'InfoOptionCode
    Dim CommOptions1 As Integer 'InfoCommOption1
    Dim CommOptions2 As Integer 'InfoCommOption2

    Dim ParameterTableRev1 As String 'InfoParameterTableRev    
    Dim ProguramTableRev1 As String  'InfoProguramTableRev

    Dim ConTtrollersMode As Integer
    Dim ProgramsStyle As Integer

    Dim ControllerStatu As Integer
    Dim LoadsRate As Integer
    Dim MaxLoadsRate As Integer

    Dim CommnicationType As IYSS_Host.CommunicationType

    Dim CommState As LineStatus

    Dim YSStatus As uYSStatus

    ''' <summary>
    ''' Like the other unbounded arrays, _CommExecType is Nothing until assigned. _INF likewise
    ''' holds its type's default until set.
    ''' </summary>
    Dim _CommExecType() As CommExecType
    Dim _INF As INF




#End Region


End Class
#End Region
