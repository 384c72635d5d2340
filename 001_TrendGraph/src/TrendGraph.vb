' Declares a Windows Forms user control's child controls and its member state, and overrides
' Dispose so the designer's component container is released together with the control. The fields
' hold a toolbar of buttons and a combo box, two split containers, a picture box, many labels,
' sixteen DigitalLoop controls and a color dialog. Beside them sit integer constants, Boolean
' flags, counters, time strings and arrays. Every field is only declared here, so array fields
' stay Nothing and numeric fields stay zero until assigned.
Imports System.Array
Imports System.Math
Imports System.Timers
Imports System.Runtime.InteropServices
Imports DigitalLoop

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TrendGraph
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is only created when the designer adds non-control components, so it can be
        ' Nothing. When disposing is False the call comes from the finalizer, and other managed
        ' objects must not be touched then.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call must run on both paths so that the control's window handle and its child
        ' controls are still released.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Declaring the controls WithEvents lets Handles clauses bind to them. Assigning a new object
    ''' to one of these fields moves its handlers from the old instance to the new one.
    ''' </summary>
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnStartPosition As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn1of4Left As System.Windows.Forms.ToolStripButton
    Friend WithEvents btn1of4Right As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNewPosition As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRecordStart As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRecordStop As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmbTimeScale As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnHarfLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHarfRight As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer2 As System.Windows.Forms.SplitContainer
    Friend WithEvents PictureBoxArea As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTime6 As System.Windows.Forms.Label
    Friend WithEvents LabelTime5 As System.Windows.Forms.Label
    Friend WithEvents LabelTime3 As System.Windows.Forms.Label
    Friend WithEvents LabelTime2 As System.Windows.Forms.Label
    Friend WithEvents LabelTime4 As System.Windows.Forms.Label
    Friend WithEvents LabelTime1 As System.Windows.Forms.Label
    Friend WithEvents LabelTime7 As System.Windows.Forms.Label
    Friend WithEvents LabelScale110 As System.Windows.Forms.Label
    Friend WithEvents LabelScale210 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint211 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint210 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint209 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint208 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint207 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint206 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint205 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint204 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint203 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint202 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint201 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint111 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint110 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint109 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint108 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint107 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint106 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint105 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint104 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint103 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint102 As System.Windows.Forms.Label
    Friend WithEvents LabelPoint101 As System.Windows.Forms.Label
    Friend WithEvents LabelScale202 As System.Windows.Forms.Label
    Friend WithEvents LabelScale203 As System.Windows.Forms.Label
    Friend WithEvents LabelScale204 As System.Windows.Forms.Label
    Friend WithEvents LabelScale205 As System.Windows.Forms.Label
    Friend WithEvents LabelScale206 As System.Windows.Forms.Label
    Friend WithEvents LabelScale207 As System.Windows.Forms.Label
    Friend WithEvents LabelScale208 As System.Windows.Forms.Label
    Friend WithEvents LabelScale209 As System.Windows.Forms.Label
    Friend WithEvents LabelScale201 As System.Windows.Forms.Label
    Friend WithEvents LabelScale102 As System.Windows.Forms.Label
    Friend WithEvents LabelScale103 As System.Windows.Forms.Label
    Friend WithEvents LabelScale104 As System.Windows.Forms.Label
    Friend WithEvents LabelScale105 As System.Windows.Forms.Label
    Friend WithEvents LabelScale106 As System.Windows.Forms.Label
    Friend WithEvents LabelScale107 As System.Windows.Forms.Label
    Friend WithEvents LabelScale108 As System.Windows.Forms.Label
    Friend WithEvents LabelScale109 As System.Windows.Forms.Label
    Friend WithEvents LabelScale101 As System.Windows.Forms.Label
    Friend WithEvents LabelLine2 As System.Windows.Forms.Label
    Friend WithEvents LabelScale111 As System.Windows.Forms.Label
    Friend WithEvents LabelLine1 As System.Windows.Forms.Label
    Friend WithEvents LabelScale211 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    ''' <summary>
    ''' These sixteen fields keep their names as declared, and each is typed as the DigitalLoop
    ''' class from the imported DigitalLoop namespace.
    ''' </summary>
    Friend WithEvents DegitalLoop16 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop15 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop14 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop13 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop12 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop11 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop10 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop9 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop8 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop7 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop6 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop5 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop4 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop3 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop2 As DigitalLoop.DigitalLoop
    Friend WithEvents DegitalLoop1 As DigitalLoop.DigitalLoop
    Friend WithEvents LabelTimeBand As System.Windows.Forms.Label
    Friend WithEvents LabelNowTime As System.Windows.Forms.Label
    Friend WithEvents LabelToday As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog

#Region "構造体の定義及びグローバル変数"
  ''' <summary>
  ''' At class level Const and Dim members are Private by default, so these index constants and the
  ''' fields below are visible only inside this class.
  ''' </summary>
  Const MONITORNO As Integer = 1
  Const LOOPNO As Integer = 3
  Const TRENDSCALENO As Integer = 3
  Const DISPLAYCOLOR As Integer = 4
  Const TRENDDATADATE As Integer = 0
  Const TRENDDATATIME As Integer = 1
  Const STARTOFTRENDSETTING As Integer = 43
  Const STARTOFTRENDDATA As Integer = 62

  ''' <summary>
  ''' A jagged array declared without bounds is Nothing, so both it and each inner row must be
  ''' allocated before any element is read or written. Otherwise a NullReferenceException is thrown.
  ''' </summary>
  Dim _lbl()() As Label
  Dim DLoop As DigitalLoop.DigitalLoop 'データを編集するために使う宣言
  ''' <summary>
  ''' A structGraphdata array, like every bare array field here, starts as Nothing and needs ReDim
  ''' or an assignment before use.
  ''' </summary>
  Dim TuningData() As structGraphdata

  'メンバ変数の宣言
  Dim _ReadCycle As UInteger
  Dim GraphDataLoadFlg As Boolean
  Dim _Loop2Flg As Boolean
  Dim _ReadCycleChange As Boolean
  Dim _ControlF As ControlFacilit
  Dim _ControlerMode As String
  Dim _SelectGraphColorFlg As Boolean
  Dim _CustomColors() As Integer
#End Region

#Region "デリゲート宣言"
  ''' <summary>
  ''' The fields in this region are arrays of DigitalLoop references and graph-data rows. The region
  ''' contains no delegate types.
  ''' </summary>
  Private _degitalloop() As DigitalLoop.DigitalLoop
  Private _Graphdata()() As structGraphdata

  'プロパティの設定
  Dim _TrendMode As DigitalLoop.DigitalLoop.TrendModes
  ''' <summary>
  ''' System.Drawing.Color is a structure, so this field starts as Color.Empty, not Nothing.
  ''' </summary>
  Dim _TrendColor As System.Drawing.Color
#End Region

#Region "追加宣言"
  Dim _EndTime As String
  Dim _StartTime As String
  Dim _GraphWidth As Long
  Dim _GraphHeight As Long
  Dim _lblTime() As Label

  ''' <summary>
  ''' Both names on this line are String fields, and both start as Nothing, not as empty strings.
  ''' </summary>
  Dim graphEndTime, graphStartTime As String
  Dim timeScale As Integer
  Dim TimeFormat As String
  Dim GraphDrawCount As Integer
  Dim GraphDataCount As Integer

  ''' <summary>
  ''' Integer fields start at 0, so code that divides by this value or uses it as a scale factor
  ''' must first see it assigned.
  ''' </summary>
  Dim perZoom As Integer

  ''' <summary>
  ''' Because CSVText is Public, code outside the control can replace the whole array or change
  ''' individual rows.
  ''' </summary>
  Public CSVText()() As String
  Dim CSVLineNum As Integer
  ''' <summary>
  ''' arrayEditNum and thisEditNum are plain fields with no built-in bounds. Any index taken from
  ''' thisEditNum must be kept within the allocated length of arrayEditNum.
  ''' </summary>
  Dim arrayEditNum() As Integer
  Dim thisEditNum As Integer
  Dim flgUndoRedo As Boolean

  Dim iniBool As Boolean
#End Region

#Region "スケール関連"

  ''' <summary>
  ''' Visual Basic names are case-insensitive, so the MIN and MAX constants below shadow the Min and
  ''' Max functions imported from System.Math. Inside this class those functions must be written as
  ''' Math.Min and Math.Max, because a bare Max resolves to the constant 4.
  ''' </summary>
  Const SCALETYPE As Integer = 2
  Const MIN As Integer = 3
  Const MAX As Integer = 4
  Const STARTOFSCALEPARAM As Integer = 23

  Dim _TrendScaleEnum As DigitalLoop.DigitalLoop.TrendScales

  '内部変数の宣言
  Dim _ScaleMax() As Integer
  Dim _ScaleMin() As Integer
  Dim _DecimalPoint() As Integer
  Private _ScaleMinMax As ScaleMinMax

  ''' <summary>
  ''' saveScaleMax and saveScaleMin are Public arrays, so callers can read or overwrite the stored
  ''' scale limits directly.
  ''' </summary>
  Public saveScaleMax() As Single
  Public saveScaleMin() As Single

  Public scaleNum() As DigitalLoop.DigitalLoop.TrendScales
  ''' <summary>
  ''' scaleZoom is Public and starts at 0 like every other Integer field here.
  ''' </summary>
  Public scaleZoom As Integer
#End Region

End Class
