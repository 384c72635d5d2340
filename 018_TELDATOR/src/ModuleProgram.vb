' Designer half of a partial Windows Forms class for a program-editing window. It releases the
' designer's component container on dispose and declares the toolbar, menu, context-menu, timer
' and status-bar controls as WithEvents fields, so handlers in the other half can bind to them
' with Handles clauses. It also holds the form's private state: the window type and modified flag,
' the host reference, sheet and page controls, and communication request data and counters. The
' public events let an owner react to undo/redo changes, parts-file saving and comment-window
' requests.
Imports YSSAddin
Imports YSModule
Imports YSInput

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class ModuleProgram
    Inherits System.Windows.Forms.Form

    'Form は、Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Child components are released only on an explicit Dispose, not from the finalizer, and
        ' only when the container was actually created; otherwise components is still Nothing.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in every case, so the form's own window handle and child controls are
        ' released even when there is no component container.
        MyBase.Dispose(disposing)
    End Sub
    ''' <summary>
    ''' Because these fields are WithEvents, assigning a new object to one moves its Handles-bound
    ''' handlers to that object, and setting it to Nothing detaches them.
    ''' </summary>
    Friend WithEvents ToolBAR_OrderChange As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBAR_Search As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBAR_Color As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBAR_Block As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolBAR_Zoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents ToolBAR As System.Windows.Forms.ToolStrip
    Friend WithEvents ViewArea As System.Windows.Forms.Panel
    Friend WithEvents ShortCutMenu_Sheet As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShortCutMenu_Sheet_AddSheet_Sub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Sheet_AddSheet_SSub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Sheet_AddSheet_CSCPR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Sheet_AddSheet_SIMPR As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Sheet_DeleteSheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Page As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShortCutMenu_Page_AddPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Page_InstPage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_Page_DeletePage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewProgramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_100 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_90 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_80 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_70 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_60 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Zoom_50 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_Sp4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_Edit_SUB_SetSubName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_SUB_ModSheetNO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_SSUB_SetSubName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit_SSUB_ModSheetNO As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MsgToolStripStatusLabel As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShortCutMenu_Title As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ShortCutMenu_TitleUndo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TitleSP As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShortCutMenu_TitleCut As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TitleCopy As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TitlePaste As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShortCutMenu_TitleDelete As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TimerSequence As System.Windows.Forms.Timer
    Friend WithEvents StatusBar_Cycle As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents ToolTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ProgramCheckToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StatusBAR_Comm As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents OptionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExclusionWarningToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents MonitorMToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowInsideValueToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DataReadCycleToolStripMenuItem As ToolStripMenuItem

    ''' <summary>
    ''' RaiseEvent on this event does nothing when no handler is attached, so raising it needs no
    ''' listener check.
    ''' </summary>
    Public Event ChangedUndoRedo As ChangedUndoRedoEventHandler

    Private _WindowType As ITELDATOR.ModuleWindowType    'ウィンドウタイプ
    Private _Modified As Boolean                        '変更フラグ
    Private _Host As IYSS_Host                          'Hostインスタンス
    ''' <summary>
    ''' Being Const, the value 160 is fixed when compiled, and every use of this name follows any
    ''' change to it.
    ''' </summary>
    Private Const CanInputBytes As Integer = 160        '入力可能バイト数

    ''' <summary>シート一覧</summary>
    Friend WithEvents Program_Sheets As ProgramSheets

    ''' <summary>ページ一覧</summary>
    Friend WithEvents Program_Pages As ProgramPages

    ''' <summary>Pageコントロール（プログラム入力コントロール）</summary>
    Friend WithEvents Program_Page As ProgramPage

    '検索ウィンドウ
    Friend _searchwindow As Search
    'MODウィンドウオーナークラス
    Friend _MyOwner As TELDATOR
    'プログラムシートデータプロパティ
    Friend _ProgramData As ProgramData

    Private ThisFormTitle As String
    ''' <summary>
    ''' Each key string equals its constant's name, so a key looked up elsewhere under the same text
    ''' matches without a separate mapping.
    ''' </summary>
    Private Const PNO_PINIT As String = "PNO_PINIT"
    Private Const PNO_LDMAX As String = "PNO_LDMAX"   'テープ記録用キー
    Private Const PNO_RSDISP As String = "PNO_RSDISP"
    ''' <summary>
    ''' Declared without a size, this array stays Nothing until assigned, so any code that indexes
    ''' or loops over it must run after it is filled.
    ''' </summary>
    Private DP_List() As IYSS_Host.DPList
    Private CommRequest As IYSS_Host.uCommRequest
    Private _Commset As IYSS_Host.uCommSet
    ''' <summary>
    ''' A Date field starts at Date.MinValue, so an elapsed-time comparison made before the first
    ''' assignment measures from that minimum date.
    ''' </summary>
    Private _CommRequestTime As Date
    ''' <summary>
    ''' Like the other Boolean flags here, this starts as False when the form is created.
    ''' </summary>
    Private CommCycleRecived As Boolean
    ''' <summary>
    ''' Both the array and each of its NameValueCollection elements are Nothing until created, so an
    ''' element must be allocated before keys are added to it.
    ''' </summary>
    Private RegKeyNames As Specialized.NameValueCollection()
    Private intMaxLoad As Integer
    Private _MonitorValue As String
    Private mblnFormClosing As Boolean

    ''' <summary>
    ''' Holds a value of type TypeCtrlStatus; the trailing comment ties it to the host's PLC scan
    ''' state.
    ''' </summary>
    Private _CtrlStatus As TypeCtrlStatus           'yss_Host.PLC.SCAN状態取得用

    Private DataSetW As DataSetWindow
    ''' <summary>
    ''' The three counters below count requests by kind: cyclic read, write and re-read. The array
    ''' itself stays Nothing until it is allocated.
    ''' </summary>
    Private _CommType() As CommType                  'YSS_HOSTからのコミニュケーション要求スレット用
    Private CommTypesCycle As Integer                'コミニュケーション要求（周期読込）要求数
    Private CommTypesWrite As Integer                'コミニュケーション要求（書込）要求数
    Private CommTypesReRead As Integer               'コミニュケーション要求（再読込）要求数
    ''' <summary>
    ''' Starts as False, so code that checks it treats the window as not yet activated until it is
    ''' set.
    ''' </summary>
    Private _ActivateWindow As Boolean               'Activateしたか

    Private _Activate_CommunicationForm As Boolean  '通信中フォームAtivate
    ''' <summary>
    ''' Both flags start as False, so no communication form counts as active and no cancellation
    ''' counts as pending until they are set.
    ''' </summary>
    Private _CancelCommRequest As Boolean           'リルック通信の要求キャンセル中

    Private _CommentText As String

    ''' <summary>
    ''' These save events hand parts-file saving to whatever handler the owner attaches; with no
    ''' handler attached, raising them has no effect.
    ''' </summary>
    Public Event PartsFileSaveDialog As PartsFileSaveDialogEventHandler
    Public Event PartsFileSave As PartsFileSaveEventHandler

    Public Event ShowCommentWindow As ShowCommentWindowEventHandler
End Class
