' Lets the user pick one of five control-function modes with radio buttons, shows a resource
' description for the option under the mouse, focused or checked, and keeps its View menu in step
' with the owner's host windows. The constructor puts the five buttons in _radioButton and tags
' each with its ControlFunction, so every later handler reads the mode from Tag. The caller sets
' MyOwner and ControlFunc before showing the form. Load checks the matching button, and OK writes
' the checked button's mode back to ControlFunc and sets OKClosed. Activated and Deactivate keep
' MyOwner.IsActive current and refresh the menu checks from the host.
Imports System.Windows.Forms

Public Class ControlerModeForm

    Const CTR_SINGLE As Integer = 0
    Const CTR_2LOOP As Integer = 1
    Const CTR_CAS As Integer = 2
    Const CTR_SEL As Integer = 3
    Const CTR_NOTHING As Integer = 4

    Const RES_CTR_SINGLE As String = "DESC_CTR_SINGLE"
    Const RES_CTR_2LOOP As String = "DESC_CTR_2LOOP"
    Const RES_CTR_CAS As String = "DESC_CTR_CAS"
    Const RES_CTR_SEL As String = "DESC_CTR_SELECTOR"
    Const RES_CTR_NOTHING As String = "DESC_CTR_NOTHING"

    ''' <summary>
    ''' Bound 4 gives five slots, indices 0 to 4, in the same order Load uses to map a mode to an
    ''' index: Single=0, TwoLoop=1, Cascade=2, Selector=3, NoUse=4.
    ''' </summary>
    Friend _radioButton(4) As RadioButton

    Dim _host As YSSAddin.IYSS_Host
    ''' <summary>
    ''' Only ButtonOK_Click sets this True. Cancel, the ControlFunc menu item and the window's own
    ''' close box all leave it False, so the caller should read ControlFunc only when this is True.
    ''' </summary>
    Friend OKClosed As Boolean = False

    ''' <summary>
    ''' Serves as both input and output: Load reads it to preselect a button, and OK overwrites it
    ''' with the chosen mode. If the dialog is not closed by OK, it keeps the caller's value.
    ''' </summary>
    Public Property ControlFunc() As YSSAddin.IYSS_Host.ControlFunction
        Get
            Return _controlFunc
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.ControlFunction)
            _controlFunc = value
        End Set
    End Property
    Dim _controlFunc As YSSAddin.IYSS_Host.ControlFunction

    ''' <summary>
    ''' Must be set before the form loads or activates, because Load, Activated, Deactivate and the
    ''' menu handlers all dereference it without a check.
    ''' </summary>
    Public Property MyOwner() As TELDATOR
        Get
            Return _MyOwner
        End Get
        Set(ByVal value As TELDATOR)
            _MyOwner = value
        End Set
    End Property
    Dim _MyOwner As TELDATOR


    ''' <summary>
    ''' ファイルの新規生成フラグ
    ''' </summary>
    Public Property IsNew() As Boolean
        Get
            Return _IsNew
        End Get
        Set(ByVal value As Boolean)
            _IsNew = value
        End Set
    End Property
    Dim _IsNew As Boolean

    ''' <summary>
    ''' Written by the five CheckedChanged handlers. These fire when a button is checked and also
    ''' when it is unchecked, so the value is whichever handler ran last. ButtonOK_Click does not
    ''' use it; it reads Checked directly.
    ''' </summary>
    Public Property SelectedControlFunc() As YSSAddin.IYSS_Host.ControlFunction
        Get
            Return _SelectedCtrlFunc
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.ControlFunction)
            _SelectedCtrlFunc = value
        End Set
    End Property
    Dim _SelectedCtrlFunc As YSSAddin.IYSS_Host.ControlFunction


    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _radioButton(0) = RadioButton1
        _radioButton(1) = RadioButton2
        _radioButton(2) = RadioButton3
        _radioButton(3) = RadioButton4
        _radioButton(4) = RadioButton5

        ' Every handler recovers the mode from Tag, not from the button's identity. Adding an
        ' option therefore needs a Tag, a slot in the fixed-size array and a case in each Select.
        _radioButton(0).Tag = YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
        _radioButton(1).Tag = YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
        _radioButton(2).Tag = YSSAddin.IYSS_Host.ControlFunction.CascadeControl
        _radioButton(3).Tag = YSSAddin.IYSS_Host.ControlFunction.SelectorControl
        _radioButton(4).Tag = YSSAddin.IYSS_Host.ControlFunction.NoUseControl


        Dim i As Integer
        ' All five buttons share the same four handlers. Hover and focus show that option's text,
        ' and leaving or losing focus falls back to the checked option's text.
        For i = 0 To _radioButton.Length - 1
            AddHandler _radioButton(i).MouseEnter, AddressOf LinkLabel_MouseEnter
            AddHandler _radioButton(i).MouseLeave, AddressOf LinkLabel_MouseLeave

            AddHandler _radioButton(i).GotFocus, AddressOf RadioButton_GotFocus
            AddHandler _radioButton(i).LostFocus, AddressOf RadioButton_LostFocus
        Next

        ' Blank until the first hover or focus, or until Load checks a button and focus lands on
        ' it.
        Me.LabelDiscription.Text = ""
    End Sub

    ''' <summary>
    ''' CInt(r.Tag) is compared with the enum cases, and a Tag outside the five modes yields an
    ''' empty label. This mapping repeats Disp_Desctiption's, so the two must be changed together.
    ''' </summary>
    Private Sub LinkLabel_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim r As RadioButton = DirectCast(sender, RadioButton)
        Dim desc As String
        ' コントロールタイプの識別
        Select Case CInt(r.Tag)
            Case YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
                desc = My.Resources.Resources.DESC_CTR_SINGLE
            Case YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
                desc = My.Resources.Resources.DESC_CTR_2LOOP
            Case YSSAddin.IYSS_Host.ControlFunction.CascadeControl
                desc = My.Resources.Resources.DESC_CTR_CAS
            Case YSSAddin.IYSS_Host.ControlFunction.SelectorControl
                desc = My.Resources.Resources.DESC_CTR_SELECTOR
            Case YSSAddin.IYSS_Host.ControlFunction.NoUseControl
                desc = My.Resources.Resources.DESC_CTR_NOTHING
            Case Else
                desc = ""
        End Select

        Me.LabelDiscription.Text = desc

    End Sub

    ''' <summary>
    ''' Restores the checked option's text. If no button is checked, Disp_Description finds nothing
    ''' and the label keeps the hovered text.
    ''' </summary>
    Private Sub LinkLabel_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        Disp_Description()
    End Sub

    Public Event ControlModeFormActivate()
    ''' <summary>
    ''' Raises the event before refreshing, then re-reads every check mark from the owner and host,
    ''' because the windows may have been toggled elsewhere while this form was inactive.
    ''' </summary>
    Private Sub ControlerModeForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        RaiseEvent ControlModeFormActivate()

        MenuBAR_View_ControlBlockWindow.Checked = MyOwner.IsRunCtlBlockWindow

        MyOwner.IsActive = True

        MenuBAR_View_FileWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow)
        MenuBAR_View_PartsWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.PartsWindow)
        MenuBAR_View_ModuleWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow)
        MenuBAR_View_RegisterWindow.Checked = MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow)
        MenuBAR_View_ToolBar.Checked = MyOwner.Host.ToolBar_Visible
        MenuBAR_View_StatusBar.Checked = MyOwner.Host.StatusBar_Visible
    End Sub

    Private Sub ControlerModeForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        MyOwner.IsActive = False
    End Sub

    ''' <summary>
    ''' Maps ControlFunc to a button index, for example CascadeControl gives i=2 and checks
    ''' RadioButton3. An unmatched value exits early, so no button is checked and the
    ''' ControlBlockWindow item's Enabled state is not set from MyOwner.
    ''' </summary>
    Private Sub ControlerModeForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim i As Integer = 0
        Select Case ControlFunc
            Case YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
                i = 0
            Case YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
                i = 1
            Case YSSAddin.IYSS_Host.ControlFunction.CascadeControl
                i = 2
            Case YSSAddin.IYSS_Host.ControlFunction.SelectorControl
                i = 3
            Case YSSAddin.IYSS_Host.ControlFunction.NoUseControl
                i = 4
            Case Else
                Exit Sub
        End Select
        MenuBAR_View_ControlBlockWindow.Enabled = MyOwner.IsRunProgramWindow
        ' Setting Checked also raises CheckedChanged, so SelectedControlFunc is updated here too.
        _radioButton(i).Checked = True
    End Sub

    ''' <summary>
    ''' Takes the first checked button's Tag. If none is checked, ControlFunc is left unchanged, yet
    ''' OKClosed still becomes True.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim i As Integer
        For i = 0 To _radioButton.Length - 1
            If _radioButton(i).Checked = True Then
                ControlFunc = CType(_radioButton(i).Tag, YSSAddin.IYSS_Host.ControlFunction)
                Exit For
            End If
        Next

        OKClosed = True

        Me.Close()
    End Sub

    ''' <summary>
    ''' Closes without touching ControlFunc or OKClosed, so the caller sees the values it passed in.
    ''' </summary>
    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keyboard counterpart of the MouseEnter handler: tabbing or arrowing onto a button shows its
    ''' description.
    ''' </summary>
    Private Sub RadioButton_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim r As RadioButton = CType(sender, RadioButton)
        Dim t As YSSAddin.IYSS_Host.ControlFunction = CType(r.Tag, YSSAddin.IYSS_Host.ControlFunction)
        Disp_Desctiption(t)
    End Sub

    Private Sub RadioButton_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Disp_Description()
    End Sub

    ''' <summary>
    ''' Shared lookup from mode to resource text. A mode outside the five cases leaves desc as "",
    ''' which clears the label.
    ''' </summary>
    Private Sub Disp_Desctiption(ByVal ControlerMode As YSSAddin.IYSS_Host.ControlFunction)
        Dim desc As String = ""

        Select Case ControlerMode
            Case YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
                desc = My.Resources.Resources.DESC_CTR_SINGLE
            Case YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
                desc = My.Resources.Resources.DESC_CTR_2LOOP
            Case YSSAddin.IYSS_Host.ControlFunction.CascadeControl
                desc = My.Resources.Resources.DESC_CTR_CAS
            Case YSSAddin.IYSS_Host.ControlFunction.SelectorControl
                desc = My.Resources.Resources.DESC_CTR_SELECTOR
            Case YSSAddin.IYSS_Host.ControlFunction.NoUseControl
                desc = My.Resources.Resources.DESC_CTR_NOTHING
        End Select

        Me.LabelDiscription.Text = desc
    End Sub

    ''' <summary>
    ''' Scans in array order and shows the description of the first checked button. With none
    ''' checked it writes nothing.
    ''' </summary>
    Private Sub Disp_Description()

        Dim i As Integer
        For i = 0 To _radioButton.Length - 1
            If _radioButton(i).Checked = True Then
                Dim c As YSSAddin.IYSS_Host.ControlFunction = CType(_radioButton(i).Tag, YSSAddin.IYSS_Host.ControlFunction)
                Disp_Desctiption(c)
                Exit For
            End If
        Next

    End Sub

    Public Event TextProgramFormShow()

    Public Event ControlBlockFormShow()
    Private Sub ControlBlockWindowToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent ControlBlockFormShow()
        MenuBAR_View_ControlBlockWindow.Checked = True
    End Sub

    ''' <summary>
    ''' Each handler records its own fixed mode, whether its button became checked or unchecked.
    ''' </summary>
    Private Sub RadioButton1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
    End Sub

    Private Sub RadioButton2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton2.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
    End Sub

    Private Sub RadioButton3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton3.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.CascadeControl
    End Sub

    Private Sub RadioButton4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton4.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.SelectorControl
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        _SelectedCtrlFunc = YSSAddin.IYSS_Host.ControlFunction.NoUseControl
    End Sub

    ''' <summary>
    ''' Closes like Cancel: OKClosed stays False and ControlFunc is unchanged.
    ''' </summary>
    Private Sub MenuBAR_View_ControlFunc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ControlFunc.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opening the window is left to the owner. The check mark here is refreshed only on the next
    ''' Activated.
    ''' </summary>
    Private Sub MenuBAR_View_ControlBlockWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ControlBlockWindow.Click
        MyOwner.ShowControlBlockWindow()
    End Sub

    Private Sub NewProgramToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewProgramToolStripMenuItem.Click
        MyOwner.NewProgram()
    End Sub

    '////////////////////////////////////////////////////////////////////////////////
    ' ウィンドウメニュー関連
    '
    Private Sub MenuBAR_View_FileWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_FileWindow.Click
        ' Passes the item's Checked state at click time to the host. Activated reads the host
        ' back, so menu and host agree the next time this form is activated.
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow) = MenuBAR_View_FileWindow.Checked
    End Sub

    Private Sub MenuBAR_View_PartsWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_PartsWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.PartsWindow) = MenuBAR_View_PartsWindow.Checked
    End Sub

    Private Sub MenuBAR_View_ModuleWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ModuleWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.ModuleWindow) = MenuBAR_View_ModuleWindow.Checked
    End Sub

    Private Sub MenuBAR_View_RegisterWindow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_RegisterWindow.Click
        MyOwner.Host.VisibleWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow) = MenuBAR_View_RegisterWindow.Checked
    End Sub

    Private Sub MenuBAR_View_ToolBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_ToolBar.Click
        ' Same pattern for the toolbar: the menu state is pushed to the host here and pulled back
        ' in Activated.
        MyOwner.Host.ToolBar_Visible = MenuBAR_View_ToolBar.Checked
    End Sub

    Private Sub MenuBAR_View_StatusBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuBAR_View_StatusBar.Click
        ' Same pattern for the status bar, with Activated re-reading StatusBar_Visible.
        MyOwner.Host.StatusBar_Visible = MenuBAR_View_StatusBar.Checked
    End Sub

End Class
