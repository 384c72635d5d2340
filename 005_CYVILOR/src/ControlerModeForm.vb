' A dialog for choosing one of five control functions, each shown as a radio button whose Tag
' holds its ControlFunction value. On load, the button matching ControlFunc is checked. Hovering
' over or focusing a button shows that function's description resource in LabelDiscription, and
' leaving or losing focus restores the checked button's description. OK copies the checked
' button's Tag into ControlFunc and sets OKClosed before closing, so callers should trust
' ControlFunc only when OKClosed is True. Activation toggles MyOwner.IsActive, so MyOwner must be
' set before the form is shown.
#Region " ControlerModeForm "
Imports YSSAddin
Public Class ControlerModeForm

#Region "  メンバー変数  "
	''' <summary>
	''' Declared with upper bound 4, so it holds five buttons (indices 0 to 4); the constructor
	''' fills it in the same order that Load uses to map ControlFunc to an index.
	''' </summary>
	Friend _radioButton(4) As RadioButton				'ControlFuncタグ
	Private Const CTR_SINGLE As Integer = 0				'[単ループ制御]
	Private Const CTR_2LOOP As Integer = 1				'[2ループ制御]
	Private Const CTR_CAS As Integer = 2				'[カスケード制御]
	Private Const CTR_SEL As Integer = 3				'[セレクタ制御]
	Private Const CTR_NOTHING As Integer = 4			'[制御機能無し]
	Private Const RES_CTR_SINGLE As String = "DESC_CTR_SINGLE"	'[単ループ制御]説明
	Private Const RES_CTR_2LOOP As String = "DESC_CTR_2LOOP"	'[2ループ制御]説明
	Private Const RES_CTR_CAS As String = "DESC_CTR_CAS"		'[カスケード制御]説明
	Private Const RES_CTR_SEL As String = "DESC_CTR_SELECTOR"	'[セレクタ制御]説明
	Private Const RES_CTR_NOTHING As String = "DESC_CTR_NOTHING"	'[制御機能無し]説明
	Private _controlFunc As YSSAddin.IYSS_Host.ControlFunction					'制御機能定義
	''' <summary>
	''' Written by the five CheckedChanged handlers, so it follows the user's clicks live; it is
	''' separate from ControlFunc, which only OK changes.
	''' </summary>
	Private _SelectedCtrlFunc As YSSAddin.IYSS_Host.ControlFunction				'コントロールモードフォーム内で選択された制御機能
    Private _host As IYSS_Host                    'プロジェクト
    ''' <summary>
    ''' Only ButtonOK_Click sets this to True; Cancel, the menu close and the window's own close
    ''' leave it False.
    ''' </summary>
    Friend OKClosed As Boolean = False                  '終了ボタンを押された時True
    Public Property ControlFunc() As YSSAddin.IYSS_Host.ControlFunction
        Get
            Return _controlFunc
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.ControlFunction)
            _controlFunc = value
        End Set

    End Property   '制御機能定義
    Public Property SelectedControlFunc() As YSSAddin.IYSS_Host.ControlFunction
        Get
            Return _SelectedCtrlFunc
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.ControlFunction)
            _SelectedCtrlFunc = value
        End Set
    End Property

    ''' <summary>
    ''' コントロールモードフォームチェック状態
    ''' </summary>
    Public Property ControlBlockFormChecked() As Boolean
        Get
            ' Backed directly by the menu item's check state rather than a field, so reading it
            ' always matches the visible menu.
            Return ControlBlockWindowToolStripMenuItem.Checked
        End Get
        Set(ByVal value As Boolean)
            ControlBlockWindowToolStripMenuItem.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' 親クラス
    ''' </summary>
    Private _MyOwner As TextProgramAddin
    ''' <summary>
    ''' Activated and Deactivate dereference this, so it must be assigned before the form is first
    ''' activated or a NullReferenceException follows.
    ''' </summary>
    Public Property MyOwner() As TextProgramAddin
        Get
            Return _MyOwner
        End Get
        Set(ByVal value As TextProgramAddin)
            _MyOwner = value
        End Set
    End Property


#End Region

#Region "  ControlMode form アクティブ化イベント  "
	Public Delegate Sub ControlModeFormActivateEventHandler()
	Public Event ControlModeFormActivate As ControlModeFormActivateEventHandler
#End Region

#Region "  コントロールモードフォーム表示"
    Public Delegate Sub ControlBlockFormShowEventHandler()
    Public Event ControlBlockFormShow As ControlBlockFormShowEventHandler
#End Region

#Region "  コントロールモードフォームクローズイベント "
    Public Delegate Sub ControlBlockFormCloseEventHandler()
    Public Event ControlBlockFormClose As ControlBlockFormCloseEventHandler
#End Region

#Region "  文章プログラムフォーム表示"
    Public Delegate Sub TextProgramFormShowEventHandler()
    Public Event TextProgramFormShow As TextProgramFormShowEventHandler
#End Region
	
#Region " コンストラクタとデストラクタ "

	''' <summary>
	''' コンストラクタ
	''' </summary>
	Public Sub New()
		' この呼び出しは、Windows フォーム デザイナで必要です。
		Me.InitializeComponent()
		
		' InitializeComponent() 呼び出しの後で初期化を追加します。
		_radioButton(0) = RadioButton1
		_radioButton(1) = RadioButton2
		_radioButton(2) = RadioButton3
		_radioButton(3) = RadioButton4
		_radioButton(4) = RadioButton5
		
		' Every other handler reads the selection back from Tag (MouseEnter as an integer, OK and
		' GotFocus as ControlFunction), so each button's Tag must be the value matching its label.
		_radioButton(0).Tag = YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
		_radioButton(1).Tag = YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
		_radioButton(2).Tag = YSSAddin.IYSS_Host.ControlFunction.CascadeControl
		_radioButton(3).Tag = YSSAddin.IYSS_Host.ControlFunction.SelectorControl
		_radioButton(4).Tag = YSSAddin.IYSS_Host.ControlFunction.NoUseControl
		
		' All five buttons share the same hover and focus handlers, which tell them apart only
		' through sender's Tag.
		For i As Integer = 0 To _radioButton.Length - 1
			AddHandler _radioButton(i).MouseEnter, AddressOf LinkLabel_MouseEnter
			AddHandler _radioButton(i).MouseLeave, AddressOf LinkLabel_MouseLeave
			AddHandler _radioButton(i).GotFocus, AddressOf RadioButton_GotFocus
			AddHandler _radioButton(i).LostFocus, AddressOf RadioButton_LostFocus
		Next
		
		' The label stays blank until a button is hovered, focused or left.
		LabelDiscription.Text = ""
	End Sub

	''' <summary>
	''' Maps the hovered button's Tag to its description resource; a Tag outside the five values
	''' blanks the label.
	''' </summary>
	Private Sub LinkLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim rdo As RadioButton = CType(sender, RadioButton)
        Dim str As String
        Select Case CInt(rdo.Tag)
            Case YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
                str = My.Resources.DESC_CTR_SINGLE
            Case YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
                str = My.Resources.DESC_CTR_2LOOP
            Case YSSAddin.IYSS_Host.ControlFunction.CascadeControl
                str = My.Resources.DESC_CTR_CAS
            Case YSSAddin.IYSS_Host.ControlFunction.SelectorControl
                str = My.Resources.DESC_CTR_SELECTOR
            Case YSSAddin.IYSS_Host.ControlFunction.NoUseControl
                str = My.Resources.DESC_CTR_NOTHING
            Case Else
                str = ""
        End Select

        LabelDiscription.Text = str

    End Sub
	''' <summary>
	''' Restores the checked button's text; if no button is checked, Disp_Description finds nothing
	''' and the hovered text stays.
	''' </summary>
	Private Sub LinkLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
		Disp_Description()
	End Sub

    Private Sub ControlerModeForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        RaiseEvent ControlModeFormActivate()
        ControlBlockWindowToolStripMenuItem.Checked = Me.ControlBlockFormChecked
        ' Paired with Deactivate, so the owner knows whether this dialog currently has focus.
        Me.MyOwner.IsActive = True
    End Sub

    Private Sub ControlerModeForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Me.MyOwner.IsActive = False
    End Sub

    ''' <summary>
    ''' Translates ControlFunc to an array index, e.g. CascadeControl gives i = 2 and checks
    ''' RadioButton3. Any other value exits early and leaves every button unchecked. Checking a
    ''' button also fires its CheckedChanged handler, which updates _SelectedCtrlFunc.
    ''' </summary>
    Private Sub ControlerModeForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim i As Integer = 0
        Select Case Me.ControlFunc
            Case YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl '単ループ制御
                i = 0
            Case YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl '2ループ制御
                i = 1
            Case YSSAddin.IYSS_Host.ControlFunction.CascadeControl 'カスケード制御
                i = 2
            Case YSSAddin.IYSS_Host.ControlFunction.SelectorControl 'セレクタ制御
                i = 3
            Case YSSAddin.IYSS_Host.ControlFunction.NoUseControl '制御機能なし
                i = 4
            Case Else
                Exit Sub
        End Select
        _radioButton(i).Checked = True
    End Sub

#End Region

    ''' <summary>
    ''' 制御の[OK]ボタンクリック
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click

        '選択されたラジオボタンを調べる
        For i As Integer = 0 To _radioButton.Length - 1
            ' The first checked button wins. If none is checked, ControlFunc keeps its loaded
            ' value, yet OKClosed is still set True below.
            If _radioButton(i).Checked Then

                'タグにコントロールモード値（0～4）が定義されている
                Me.ControlFunc = CType(_radioButton(i).Tag, YSSAddin.IYSS_Host.ControlFunction)

                Exit For
            End If
        Next

        'モードフォームを消す
        OKClosed = True


        ' OKClosed is set before Close so that any code reacting to the close already sees the OK
        ' result.
        Me.Close()

    End Sub

#Region " [キャンセル]ボタン押下処理  "
    ''' <summary>
    ''' [キャンセル]ボタン押下処理
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        ' Closes without touching ControlFunc or OKClosed, so the caller sees the original setting
        ' and a False flag.
        Me.Close()

    End Sub
#End Region

#Region " RadioButtonのフォーカス獲得時処理  "
    Private Sub RadioButton_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim rdo As RadioButton = CType(sender, RadioButton)
        Dim cf As YSSAddin.IYSS_Host.ControlFunction
        cf = CType(rdo.Tag, YSSAddin.IYSS_Host.ControlFunction)

        ' Gives keyboard users the same description a mouse hover would show, by passing the
        ' focused button's Tag to the shared display routine.
        Disp_Desctiption(cf)
    End Sub
#End Region

#Region " RadioButtonのフォーカス消失時処理  "
    Private Sub RadioButton_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Reverts to the checked button's description, matching what MouseLeave does.
        Disp_Description()
    End Sub
#End Region

#Region " コントロールモードウィンドウへチェック処理  "
    Private Sub ControlBlockWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlBlockWindowToolStripMenuItem.Click
        ' Branches on the menu item's state at click time: checked asks for the block form to be
        ' shown, unchecked asks for it to be closed.
        If Me.ControlBlockWindowToolStripMenuItem.Checked Then
            'ブロック編集画面表示イベント送信
            RaiseEvent ControlBlockFormShow()
        Else
            'ブロック編集画面クローズイベント送信
            RaiseEvent ControlBlockFormClose()
        End If
    End Sub
#End Region

#Region " ControlerMode  "
    '1:単ループ制御
    '2:2ループ制御
    '3:カスケード制御
    '4:セレクタ制御
    '0:制御機能なし
#Region "  1:単ループ制御Checked変更した時処理  "
    ''' <summary>
    ''' Each of these five handlers stores its own fixed value whenever its button's Checked state
    ''' changes, without inspecting sender.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
    End Sub
#End Region

#Region "  2:2ループ制御Checked変更した時処理  "
    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
    End Sub
#End Region

#Region "  3:ｶｽｹｰﾄﾞ制御Checked変更した時処理  "
    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.CascadeControl
    End Sub
#End Region

#Region "  4:ｾﾚｸﾀ制御Checked変更した時処理  "
    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.SelectorControl
    End Sub
#End Region

#Region "  0:制御機能なしChecked変更した時処理  "
    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.NoUseControl
    End Sub
#End Region

#End Region

#Region " 説明文を表示する  "
    ''' <summary>
    ''' Same Tag-to-resource mapping as LinkLabel_MouseEnter, but taking the value directly. An
    ''' unmatched value leaves str at its empty initial value.
    ''' </summary>
    Private Sub Disp_Desctiption(ByVal ControlerMode As YSSAddin.IYSS_Host.ControlFunction)
        Dim str As String = ""

        Select Case ControlerMode
            Case YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
                str = My.Resources.DESC_CTR_SINGLE
            Case YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
                str = My.Resources.DESC_CTR_2LOOP
            Case YSSAddin.IYSS_Host.ControlFunction.CascadeControl
                str = My.Resources.DESC_CTR_CAS
            Case YSSAddin.IYSS_Host.ControlFunction.SelectorControl
                str = My.Resources.DESC_CTR_SELECTOR
            Case YSSAddin.IYSS_Host.ControlFunction.NoUseControl
                str = My.Resources.DESC_CTR_NOTHING
        End Select

        LabelDiscription.Text = str

    End Sub
    ''' <summary>
    ''' Scans for the checked button and shows its description; with no checked button, the label is
    ''' left untouched.
    ''' </summary>
    Private Sub Disp_Description()
        Dim cf As YSSAddin.IYSS_Host.ControlFunction
        'チェックされているラジオボタンを調べる
        For i As Integer = 0 To _radioButton.Length - 1
            If _radioButton(i).Checked Then
                cf = CType(_radioButton(i).Tag, YSSAddin.IYSS_Host.ControlFunction)
                Disp_Desctiption(cf)
                Exit For
            End If
        Next
    End Sub
#End Region

#Region "  [制御機能]チェック時の処理 "
    Private Sub ControlFuncToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ControlFuncToolStripMenuItem.Click
        ' Closes the dialog when the menu item is unchecked; like Cancel, it leaves OKClosed
        ' False, so the close does not count as a confirmed selection.
        If Not Me.ControlFuncToolStripMenuItem.Checked Then Me.Close()
    End Sub
#End Region

End Class
'コードの終わり
#End Region
