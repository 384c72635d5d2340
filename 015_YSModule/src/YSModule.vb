' A WinForms UserControl that draws one module block, with up to four input points on its top
' edge, up to four parameter points on its right edge and one output point on its bottom edge, and
' reports each point's position in the parent's coordinates through ConnectPoint. Setting
' ModuleInfo decides how many points are shown and widens or narrows the block. ForeColor and
' BackColor recolor every part, pairing each color with its inverse, while _PointColor keeps
' per-point highlights inverted across recolors. Clicks, mouse moves and key presses on child
' controls are forwarded as the module's own events, and link-label clicks and drags are raised as
' custom events that carry the ModuleIO value. ModuleSubName reads ModuleInfo, and Location reads
' the scale stored by MyScale, so each depends on that other state being set first.
Imports YSSAddin

Partial Public Class YSModule
    Inherits System.Windows.Forms.UserControl

#Region "構造とメンバ"

    '------------------------------------------------------
    'カスタムイベント
    'ジャンプボタンクリック
    Public Event JumpClick(ByVal sender As YSModule) 'コントロール.イベント名
    '入力、出力、パラメータラベルクリック
    Public Event LinkClick(ByVal sender As Object, ByVal value As ModuleIO)
    '入力、出力、パラメータラベル内でのドラッグイベント登録
    Public Event DragEnterRegister(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal moduleIO As YSModule.ModuleIO)
    Public Event DragOverRegister(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal moduleIO As YSModule.ModuleIO)
    ''' <summary>
    ''' The three drag events pass the original DragEventArgs through unchanged, so whatever a
    ''' handler sets on e, such as Effect, reaches the drag operation on the link label itself.
    ''' </summary>
    Public Event DragDropRegister(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal moduleIO As YSModule.ModuleIO)

    'モジュールの接続ポイント用の列挙値の定義
    '範囲外の場合のデフォルトは0
    Public Enum ModuleIO
        ''' <summary>
        ''' The values 0 to 8 also serve directly as indices into _PointColor, so the order and
        ''' numbering here must stay in step with that array's size.
        ''' </summary>
        Input1 = &H0
        Input2 = &H1
        Input3 = &H2
        Input4 = &H3
        Parameter1 = &H4
        Parameter2 = &H5
        Parameter3 = &H6
        Parameter4 = &H7
        Output = &H8
    End Enum
    Private Const _ModuleIO_Min = ModuleIO.Input1
    ''' <summary>
    ''' Sets the upper bound of _PointColor, so that array gets one slot for every ModuleIO value
    ''' from Input1 up to Output.
    ''' </summary>
    Private Const _ModuleIO_Max = ModuleIO.Output
    '-------------------------------------------------------

    Private _MyScale As SizeF = New SizeF(1, 1)
    ''' <summary>
    ''' Unscaled position last given to the Location property; the control's real position is this
    ''' value multiplied by _MyScale.
    ''' </summary>
    Private _Location As Point
    Private _ModuleInfo As ModuleInfo
    Private _DRegisterInfo As DRegisterInfo
    Private _ModuleSubName As String
    Private _OrderViewMode As Boolean
    ''' <summary>
    ''' Declared with upper bound 8, which gives nine flags, one per ModuleIO, all False at first.
    ''' True means that point's link label currently shows its colors swapped.
    ''' </summary>
    Private _PointColor(_ModuleIO_Max) As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Me.Location goes through this class's own Location property, so the point is stored unscaled
    ''' and applied at the initial scale of (1,1). Parent is only attached after that.
    ''' </summary>
    Public Sub New(ByVal parent As Control, ByVal name As String, ByVal location As Point)
        InitializeComponent()
        'InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.Name = name
        Me.Location = location
        Me.Parent = parent
        Me.ForFocus.ContextMenu = New ContextMenu
        ' Automatic font and DPI scaling is turned off, so the control's size changes only through
        ' MyScale and the width changes made in the ModuleInfo setter.
        Me.AutoScaleMode = AutoScaleMode.None
    End Sub
    ''' <summary>
    ''' Every click on the module ends by moving focus to ForFocus, and ForFocus_KeyDown forwards
    ''' that control's key presses back to this module.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        ForFocus.Focus()
    End Sub
    ''' <summary>
    ''' One assignment sets the cursor on all nine link labels, for example while a caller shows a
    ''' connect or drag mode.
    ''' </summary>
    Public WriteOnly Property SetCursor() As Cursor
        '全てのリンクラベルのカーソルを設定する
        Set(ByVal value As Cursor)
            Input1_LinkLabel.Cursor = value
            Input2_LinkLabel.Cursor = value
            Input3_LinkLabel.Cursor = value
            Input4_LinkLabel.Cursor = value
            Parameter1_LinkLabel.Cursor = value
            Parameter2_LinkLabel.Cursor = value
            Parameter3_LinkLabel.Cursor = value
            Parameter4_LinkLabel.Cursor = value
            Output_LinkLabel.Cursor = value
        End Set
    End Property
    ''' <summary>
    ''' As the default property, it lets callers write module(ModuleIO.Output). Points are in the
    ''' parent's client coordinates: inputs sit one pixel above the top edge at the middle of their
    ''' picture box, parameters one pixel right of the right edge, and the output one pixel below
    ''' the bottom. A value outside the cases falls through and yields Point's default, (0,0).
    ''' </summary>
    Default Public ReadOnly Property ConnectPoint(ByVal type As ModuleIO) As Point
        Get
            'モジュールのConnectPoint格納対象がアクセスされた場合の処理
            Select Case type
                Case ModuleIO.Input1    '入力1の接続ポイント
                    ' Example: Left 100, Input1_PictureBox.Left 10 and Width 9 give x = 100 + 10 +
                    ' 9 \ 2 = 114; integer division drops the half pixel.
                    Return New Point(Me.Left + Input1_PictureBox.Left + Input1_PictureBox.Width \ 2, Me.Top - 1)
                Case ModuleIO.Input2    '入力2の接続ポイント
                    Return New Point(Me.Left + Input2_PictureBox.Left + Input2_PictureBox.Width \ 2, Me.Top - 1)
                Case ModuleIO.Input3    '入力3の接続ポイント
                    Return New Point(Me.Left + Input3_PictureBox.Left + Input3_PictureBox.Width \ 2, Me.Top - 1)
                Case ModuleIO.Input4    '入力4の接続ポイント
                    Return New Point(Me.Left + Input4_PictureBox.Left + Input4_PictureBox.Width \ 2, Me.Top - 1)
                Case ModuleIO.Parameter1 '定数1の接続ポイント
                    ' Here the vertical middle of the picture box is used, so Top 40 with
                    ' Parameter1_PictureBox.Top 20 and Height 9 gives y = 40 + 20 + 4 = 64.
                    Return New Point(Me.Right + 1, Me.Top + Parameter1_PictureBox.Top + Parameter1_PictureBox.Height \ 2)
                Case ModuleIO.Parameter2 '定数2の接続ポイント
                    Return New Point(Me.Right + 1, Me.Top + Parameter2_PictureBox.Top + Parameter2_PictureBox.Height \ 2)
                Case ModuleIO.Parameter3 '定数3の接続ポイント
                    Return New Point(Me.Right + 1, Me.Top + Parameter3_PictureBox.Top + Parameter3_PictureBox.Height \ 2)
                Case ModuleIO.Parameter4 '定数4の接続ポイント
                    Return New Point(Me.Right + 1, Me.Top + Parameter4_PictureBox.Top + Parameter4_PictureBox.Height \ 2)
                Case ModuleIO.Output    '出力の接続ポイント
                    Return New Point(Me.Left + Output_PictureBox.Left + Output_PictureBox.Width \ 2, Me.Bottom + 1)
            End Select
        End Get
    End Property
    ''' <summary>
    ''' The setter measures the layout of the old ModuleInfo against the new one, resizes by the
    ''' difference, and then applies visibility and tooltips from the new value. After that it
    ''' reassigns ModuleSubName to itself, which rebuilds the name label from the new sModuleMark.
    ''' </summary>
    Property ModuleInfo() As ModuleInfo
        Get
            Return _ModuleInfo
        End Get
        Set(ByVal value As ModuleInfo)

            '呼出し元で自動描画停止しているがここでも停止に
            If Parent IsNot Nothing Then
                ' Parent and self layout are suspended together and resumed at the end with False,
                ' so no layout pass runs between the many position and visibility changes.
                Call Parent.SuspendLayout()
            End If
            Call SuspendLayout()

            '0と4で規制する
            If value.iInput < 0 Or 4 < value.iInput Then value.iInput = 0
            ' Clamping happens before any width is measured, so a count such as 7 is treated as 0
            ' both for layout and for visibility.
            If value.iParam < 0 Or 4 < value.iParam Then value.iParam = 0

            ' Each wEdt value is the old extra width minus the new extra width for one optional
            ' region. A positive total widens the control and a negative one narrows it.
            Dim wDel, wEdt_In4_P1, wEdt_P4_PB, wEdt_Jmp_Param23 As Integer

            ' The minus one likely lets neighbouring controls overlap by a shared pixel border;
            ' the code only subtracts it.
            Dim iWidth_Modu_In4_P4 As Integer = Input4_LinkLabel.Width - 1

            '入力4までの個数の変化
            Dim iDef_In4_Exist As Integer = 0
            ' An absent fourth input, meaning three or fewer inputs, counts as width that is taken
            ' away. Compare the old state here with the new state on the next lines.
            If _ModuleInfo.iInput <= 3 Then iDef_In4_Exist = iWidth_Modu_In4_P4
            Dim iVal_In4_Exist As Integer = 0
            If value.iInput <= 3 Then iVal_In4_Exist = iWidth_Modu_In4_P4
            ' Example with Input4_LinkLabel.Width 20: going from 2 inputs to 4 gives 19 - 0 = 19,
            ' so the block grows by 19; going back from 4 to 2 gives -19.
            wEdt_In4_P1 = iDef_In4_Exist - iVal_In4_Exist
            'パラメータ1の個数の変化
            Dim iWidth_P4_PB As Integer = Parameter1_PictureBox.Right - Input4_Label.Right
            ' With no parameters at all, the strip between the fourth input label's right edge and
            ' the first parameter box's right edge is removed.
            Dim iDef_Param1_Exist As Integer = 0
            If _ModuleInfo.iParam = 0 Then iDef_Param1_Exist = iWidth_P4_PB
            Dim iVal_Param1_Exist As Integer = 0
            If value.iParam = 0 Then iVal_Param1_Exist = iWidth_P4_PB
            ' This delta, and the jump delta below, change only the total width; only wEdt_In4_P1
            ' moves the parameter column and the fourth-input controls.
            wEdt_P4_PB = iDef_Param1_Exist - iVal_Param1_Exist
            'ジャンプボタンの非表示
            Dim iWidth_Modu_Jmp As Integer = Jump_Button.Width - 1
            Dim iDef_Jmp_Exist As Integer = 0
            ' The jump-button column is dropped only when all three hold together: fewer than
            ' three inputs, no parameters, and no jump.
            If _ModuleInfo.iInput < 3 And _ModuleInfo.iParam = 0 And _ModuleInfo.Jump = False Then iDef_Jmp_Exist = iWidth_Modu_Jmp
            Dim iVal_Jmp_Exist As Integer = 0
            If value.iInput < 3 And value.iParam = 0 And value.Jump = False Then iVal_Jmp_Exist = iWidth_Modu_Jmp
            wEdt_Jmp_Param23 = iDef_Jmp_Exist - iVal_Jmp_Exist
            '合計で修正
            wDel = wEdt_In4_P1 + wEdt_P4_PB + wEdt_Jmp_Param23

            ' The new value is stored only after all three deltas are computed, because each one
            ' reads the previous counts from _ModuleInfo; storing it earlier would make every
            ' delta zero.
            _ModuleInfo = value
            '------------------------------------

            If wDel <> 0 Then
                '全体幅の調整
                '------------------------------------
                Me.Width += wDel
                ' The focus frame grows with the body. Boxes 1, 3 and 5 shift with the right edge,
                ' and boxes 6 and 7 are centered instead; for example, width 120 puts them at 60.
                FocusBorder.Width += wDel

                FocusBox1.Left += wDel
                FocusBox3.Left += wDel
                FocusBox5.Left += wDel
                FocusBox6.Left = Me.Width \ 2
                FocusBox7.Left = Me.Width \ 2

                ' Only the fourth-input change moves the right-hand column, so the parameter
                ' widgets, the jump button and Input4 shift together and keep their spacing.
                If wEdt_In4_P1 <> 0 Then
                    'パラメータPictureBox
                    '------------------------------------
                    Parameter1_PictureBox.Left += wEdt_In4_P1
                    Parameter2_PictureBox.Left += wEdt_In4_P1
                    Parameter3_PictureBox.Left += wEdt_In4_P1
                    Parameter4_PictureBox.Left += wEdt_In4_P1
                    Jump_Button.Left += wEdt_In4_P1
                    'パラメータLinkLabel
                    '------------------------------------
                    Parameter1_LinkLabel.Left += wEdt_In4_P1
                    Parameter2_LinkLabel.Left += wEdt_In4_P1
                    Parameter3_LinkLabel.Left += wEdt_In4_P1
                    Parameter4_LinkLabel.Left += wEdt_In4_P1
                    'パラメータLabel
                    '------------------------------------
                    Parameter1_Label.Left += wEdt_In4_P1
                    Parameter2_Label.Left += wEdt_In4_P1
                    Parameter3_Label.Left += wEdt_In4_P1
                    Parameter4_Label.Left += wEdt_In4_P1
                    'モジュール名ラベル
                    '------------------------------------
                    ModuleName_Label.Width += wEdt_In4_P1
                    ' Re-centering keeps the two-line module name in the middle of the resized
                    ' label.
                    ModuleName_Label.TextAlign = ContentAlignment.MiddleCenter
                    '入力4ラベル
                    '------------------------------------
                    Input4_Label.Left += wEdt_In4_P1
                    '入力4ボタン
                    '------------------------------------
                    Input4_LinkLabel.Left += wEdt_In4_P1
                    '入力4PictureBox
                    '------------------------------------
                    Input4_PictureBox.Left += wEdt_In4_P1
                End If
            End If
            '------------------------------------------------------
            'その他コントロールの表示設定
            '------------------------------------------------------
            'ToopTipデータ全削除
            ToolTip_Info.RemoveAll()
            ' Visibility uses the clamped value, while tooltips read _ModuleInfo; both now hold
            ' the same data.
            Jump_Button.Visible = value.Jump    'ジャンプボタン

            ' Point N is shown when the count is at least N, so iInput 2 shows Input1 and Input2
            ' and hides Input3 and Input4.
            Input1_LinkLabel.Visible = (0 < value.iInput)
            Input1_PictureBox.Visible = (0 < value.iInput)   'Input1
            Input1_Label.Visible = (0 < value.iInput)   'Input1
            ' Tooltips were cleared with RemoveAll above, so each point gets the current text
            ' only, even when it is hidden.
            ToolTip_Info.SetToolTip(Input1_LinkLabel, _ModuleInfo.sAinfo)

            Input2_LinkLabel.Visible = (1 < value.iInput)
            Input2_PictureBox.Visible = (1 < value.iInput)   'Input2
            Input2_Label.Visible = (1 < value.iInput)   'Input2
            ToolTip_Info.SetToolTip(Input2_LinkLabel, _ModuleInfo.sBinfo)

            Input3_LinkLabel.Visible = (2 < value.iInput)
            Input3_PictureBox.Visible = (2 < value.iInput)   'Input3
            Input3_Label.Visible = (2 < value.iInput)   'Input3
            ToolTip_Info.SetToolTip(Input3_LinkLabel, _ModuleInfo.sCinfo)

            Input4_LinkLabel.Visible = (3 < value.iInput)
            Input4_PictureBox.Visible = (3 < value.iInput)   'Input4
            Input4_Label.Visible = (3 < value.iInput)   'Input4
            ToolTip_Info.SetToolTip(Input4_LinkLabel, _ModuleInfo.sDinfo)

            Parameter1_LinkLabel.Visible = (0 < value.iParam)
            Parameter1_PictureBox.Visible = (0 < value.iParam)   'Parameter1
            Parameter1_Label.Visible = (0 < value.iParam)   'Parameter1
            ToolTip_Info.SetToolTip(Parameter1_LinkLabel, _ModuleInfo.sEinfo)

            Parameter2_LinkLabel.Visible = (1 < value.iParam)
            Parameter2_PictureBox.Visible = (1 < value.iParam)   'Parameter2
            Parameter2_Label.Visible = (1 < value.iParam)   'Parameter2
            ToolTip_Info.SetToolTip(Parameter2_LinkLabel, _ModuleInfo.sFinfo)

            Parameter3_LinkLabel.Visible = (2 < value.iParam)
            Parameter3_PictureBox.Visible = (2 < value.iParam)   'Parameter3
            Parameter3_Label.Visible = (2 < value.iParam)   'Parameter3
            ToolTip_Info.SetToolTip(Parameter3_LinkLabel, _ModuleInfo.sGinfo)

            Parameter4_LinkLabel.Visible = (3 < value.iParam)
            Parameter4_PictureBox.Visible = (3 < value.iParam)   'Parameter4
            Parameter4_Label.Visible = (3 < value.iParam)   'Parameter4
            ToolTip_Info.SetToolTip(Parameter4_LinkLabel, _ModuleInfo.sHinfo)

            'Output設定
            ToolTip_Info.SetToolTip(Output_LinkLabel, _ModuleInfo.sJinfo)
            'ModuleSubName設定
            ModuleSubName = _ModuleSubName

            '呼出し元で自動描画停止に対応
            Call ResumeLayout(False)
            If Parent IsNot Nothing Then
                Call Parent.ResumeLayout(False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Besides storing the value, the output link label shows its sDRegMark. IODRegMark does not
    ''' touch the output label, so this setter is what fills it.
    ''' </summary>
    Property DRegisterInfo() As DRegisterInfo
        Get
            Return _DRegisterInfo
        End Get
        Set(ByVal value As DRegisterInfo)
            _DRegisterInfo = value
            Output_LinkLabel.Text = value.sDRegMark
        End Set
    End Property
    ''' <summary>
    ''' Reads or writes the value label next to a connection point. A value outside the cases
    ''' returns an empty string on get and is ignored on set.
    ''' </summary>
    Property IOValue(ByVal iModuleIO As ModuleIO) As String
        Get
            Dim valueTemp As String = ""
            Select Case iModuleIO
                Case ModuleIO.Input1
                    valueTemp = Input1_Label.Text
                Case ModuleIO.Input2
                    valueTemp = Input2_Label.Text
                Case ModuleIO.Input3
                    valueTemp = Input3_Label.Text
                Case ModuleIO.Input4
                    valueTemp = Input4_Label.Text
                Case ModuleIO.Output
                    valueTemp = Output_Label.Text
                Case ModuleIO.Parameter1
                    valueTemp = Parameter1_Label.Text
                Case ModuleIO.Parameter2
                    valueTemp = Parameter2_Label.Text
                Case ModuleIO.Parameter3
                    valueTemp = Parameter3_Label.Text
                Case ModuleIO.Parameter4
                    valueTemp = Parameter4_Label.Text
            End Select
            Return valueTemp
        End Get
        Set(ByVal value As String)
            Select Case iModuleIO
                Case ModuleIO.Input1
                    Input1_Label.Text = value
                Case ModuleIO.Input2
                    Input2_Label.Text = value
                Case ModuleIO.Input3
                    Input3_Label.Text = value
                Case ModuleIO.Input4
                    Input4_Label.Text = value
                Case ModuleIO.Output
                    Output_Label.Text = value
                Case ModuleIO.Parameter1
                    Parameter1_Label.Text = value
                Case ModuleIO.Parameter2
                    Parameter2_Label.Text = value
                Case ModuleIO.Parameter3
                    Parameter3_Label.Text = value
                Case ModuleIO.Parameter4
                    Parameter4_Label.Text = value
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Sets the mark text on an input or parameter link label; these are the same labels that carry
    ''' the click and drag events.
    ''' </summary>
    WriteOnly Property IODRegMark(ByVal ioPoint As ModuleIO) As String
        Set(ByVal value As String)
            Select Case ioPoint
                Case ModuleIO.Input1
                    Input1_LinkLabel.Text = value
                Case ModuleIO.Input2
                    Input2_LinkLabel.Text = value
                Case ModuleIO.Input3
                    Input3_LinkLabel.Text = value
                Case ModuleIO.Input4
                    Input4_LinkLabel.Text = value
                ' Output is matched so that it does nothing here; its link text comes from
                ' DRegisterInfo instead.
                Case ModuleIO.Output
                Case ModuleIO.Parameter1
                    Parameter1_LinkLabel.Text = value
                Case ModuleIO.Parameter2
                    Parameter2_LinkLabel.Text = value
                Case ModuleIO.Parameter3
                    Parameter3_LinkLabel.Text = value
                Case ModuleIO.Parameter4
                    Parameter4_LinkLabel.Text = value
            End Select
        End Set
    End Property
    ''' <summary>
    ''' The label text is sModuleMark, a line break, then the sub name in parentheses when it is not
    ''' empty. For example, mark "ADD" with sub name "x" shows "ADD", then "(x)" on the next line.
    ''' Because it reads ModuleInfo, setting it before ModuleInfo builds the label from whatever
    ''' ModuleInfo holds at that moment.
    ''' </summary>
    Property ModuleSubName() As String
        Get
            Return _ModuleSubName
        End Get
        Set(ByVal value As String)
            _ModuleSubName = value
            ModuleName_Label.Text = ModuleInfo.sModuleMark + vbCrLf + _
                                    CStr(IIf(_ModuleSubName = "", "", "(" + _ModuleSubName + ")"))
        End Set
    End Property
    ''' <summary>
    ''' Applies a color pair to one link label, honoring its highlight flag: a highlighted point
    ''' gets the pair swapped, so a recolor keeps it inverted against the others.
    ''' </summary>
    Private Sub setLinkLabelColor(ByVal ioPoint As ModuleIO, ByVal foreColor As Color, ByVal backColor As Color)
        Dim ctrl As Label
        Select Case ioPoint
            Case ModuleIO.Input1
                ctrl = Input1_LinkLabel
            Case ModuleIO.Input2
                ctrl = Input2_LinkLabel
            Case ModuleIO.Input3
                ctrl = Input3_LinkLabel
            Case ModuleIO.Input4
                ctrl = Input4_LinkLabel
            Case ModuleIO.Parameter1
                ctrl = Parameter1_LinkLabel
            Case ModuleIO.Parameter2
                ctrl = Parameter2_LinkLabel
            Case ModuleIO.Parameter3
                ctrl = Parameter3_LinkLabel
            Case ModuleIO.Parameter4
                ctrl = Parameter4_LinkLabel
            Case ModuleIO.Output
                ctrl = Output_LinkLabel
            Case Else
                Return
        End Select
        ' _PointColor is read here but not changed, so the PointColor setter's later toggling
        ' stays consistent with what is on screen.
        If _PointColor(ioPoint) Then
            ctrl.BackColor = foreColor
            ctrl.ForeColor = backColor
        Else
            ctrl.BackColor = backColor
            ctrl.ForeColor = foreColor
        End If
    End Sub
    ''' <summary>
    ''' Shadows the inherited ForeColor, so the UserControl's own ForeColor is not changed. The
    ''' getter reports the name label's color. The background is derived from value through
    ''' ReverseColor.calcReverseColor.
    ''' </summary>
    Shadows Property ForeColor() As Color
        Get
            Return ModuleName_Label.ForeColor
        End Get
        Set(ByVal value As Color)
            '呼出し元で自動描画停止しているがここでも停止に
            If Parent IsNot Nothing Then
                Call Parent.SuspendLayout()
            End If
            Call SuspendLayout()
            ' This derived color becomes the background of every label and link label, so text
            ' always sits on its computed contrasting color.
            Dim colorBackColor As Color = ReverseColor.calcReverseColor(value)
            'フォント色の反転。入力１の接続ポイント
            setLinkLabelColor(ModuleIO.Input1, value, colorBackColor)
            'フォント色の反転。入力２の接続ポイント
            setLinkLabelColor(ModuleIO.Input2, value, colorBackColor)
            'フォント色の反転。入力３の接続ポイント
            setLinkLabelColor(ModuleIO.Input3, value, colorBackColor)
            'フォント色の反転。入力４の接続ポイント
            setLinkLabelColor(ModuleIO.Input4, value, colorBackColor)
            'フォント色の反転。パラメータ１の接続ポイント
            setLinkLabelColor(ModuleIO.Parameter1, value, colorBackColor)
            'フォント色の反転。パラメータ２の接続ポイント
            setLinkLabelColor(ModuleIO.Parameter2, value, colorBackColor)
            'フォント色の反転。パラメータ３の接続ポイント
            setLinkLabelColor(ModuleIO.Parameter3, value, colorBackColor)
            'フォント色の反転。パラメータ４の接続ポイント
            setLinkLabelColor(ModuleIO.Parameter4, value, colorBackColor)
            'フォント色の反転。出力の接続ポイント
            setLinkLabelColor(ModuleIO.Output, value, colorBackColor)

            'モジュール名と順番
            ModuleName_Label.BackColor = colorBackColor
            ModuleName_Label.ForeColor = value
            Parameter1_Label.BackColor = colorBackColor
            Parameter1_Label.ForeColor = value
            Parameter2_Label.BackColor = colorBackColor
            Parameter2_Label.ForeColor = value
            Parameter3_Label.BackColor = colorBackColor
            Parameter3_Label.ForeColor = value
            Parameter4_Label.BackColor = colorBackColor
            Parameter4_Label.ForeColor = value

            ' Reassigning the current mode reapplies the order label's colors; in normal mode they
            ' copy ModuleName_Label, so this must run after that label is recolored.
            OrderViewMode = _OrderViewMode

            '呼出し元で自動描画停止に対応
            Call ResumeLayout(False)
            If Parent IsNot Nothing Then
                Call Parent.ResumeLayout(False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The mirror of ForeColor: value becomes the background and its computed inverse becomes the
    ''' text color of every link label and name or parameter label, including highlighted points
    ''' through setLinkLabelColor.
    ''' </summary>
    Shadows Property BackColor() As Color
        Get
            Return ModuleName_Label.BackColor
        End Get
        Set(ByVal value As Color)
            '呼出し元で自動描画停止しているがここでも停止に
            If Parent IsNot Nothing Then
                Call Parent.SuspendLayout()
            End If
            Call SuspendLayout()
            ' The Order label is colored only through the OrderViewMode reassignment further down,
            ' not directly here.
            Dim colorForeColor As Color = ReverseColor.calcReverseColor(value)
            'フォント色の反転。入力１の接続ポイント
            setLinkLabelColor(ModuleIO.Input1, colorForeColor, value)
            'フォント色の反転。入力２の接続ポイント
            setLinkLabelColor(ModuleIO.Input2, colorForeColor, value)
            'フォント色の反転。入力３の接続ポイント
            setLinkLabelColor(ModuleIO.Input3, colorForeColor, value)
            'フォント色の反転。入力４の接続ポイント
            setLinkLabelColor(ModuleIO.Input4, colorForeColor, value)
            'フォント色の反転。パラメータ１の接続ポイント
            setLinkLabelColor(ModuleIO.Parameter1, colorForeColor, value)
            'フォント色の反転。パラメータ２の接続ポイント
            setLinkLabelColor(ModuleIO.Parameter2, colorForeColor, value)
            'フォント色の反転。パラメータ３の接続ポイント
            setLinkLabelColor(ModuleIO.Parameter3, colorForeColor, value)
            'フォント色の反転。パラメータ４の接続ポイント
            setLinkLabelColor(ModuleIO.Parameter4, colorForeColor, value)
            'フォント色の反転。出力の接続ポイント
            setLinkLabelColor(ModuleIO.Output, colorForeColor, value)

            'モジュール名と順番
            ModuleName_Label.BackColor = value
            ModuleName_Label.ForeColor = colorForeColor
            Parameter1_Label.BackColor = value
            Parameter1_Label.ForeColor = colorForeColor
            Parameter2_Label.BackColor = value
            Parameter2_Label.ForeColor = colorForeColor
            Parameter3_Label.BackColor = value
            Parameter3_Label.ForeColor = colorForeColor
            Parameter4_Label.BackColor = value
            Parameter4_Label.ForeColor = colorForeColor

            ' This call must come after ModuleName_Label changes, because normal order mode copies
            ' its new colors.
            OrderViewMode = _OrderViewMode

            '呼出し元で自動描画停止に対応
            Call ResumeLayout(False)
            If Parent IsNot Nothing Then
                Call Parent.ResumeLayout(False)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The focus state lives in FocusBox0's visibility, not in keyboard focus; the setter draws or
    ''' clears the border and the eight focus boxes.
    ''' </summary>
    Property Focused() As Boolean
        Get
            Return FocusBox0.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Setting the current state again returns at once, so the layout is not suspended and
            ' the z-order is not changed for nothing.
            If Me.Focused <> value Then
                '呼出し元で自動描画停止しているがここでも停止に
                If Parent IsNot Nothing Then
                    Call Parent.SuspendLayout()
                End If
                Call SuspendLayout()

                If value Then
                    FocusBorder.BorderStyle = BorderStyle.FixedSingle
                Else
                    FocusBorder.BorderStyle = BorderStyle.None
                End If
                FocusBorder.SendToBack() ' Mono recreates the label's window above the others: it goes back under them,
                ForFocus.SendToBack()    ' and the focus box behind it, as the designer orders them.

                ' All eight boxes are switched together, so FocusBox0 alone reflects the state the
                ' getter reports.
                FocusBox0.Visible = value
                FocusBox1.Visible = value
                FocusBox2.Visible = value
                FocusBox3.Visible = value
                FocusBox4.Visible = value
                FocusBox5.Visible = value
                FocusBox6.Visible = value
                FocusBox7.Visible = value

                '呼出し元で自動描画停止に対応
                Call ResumeLayout(False)
                If Parent IsNot Nothing Then
                    Call Parent.ResumeLayout(False)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' An empty order label reads as 0. Any other text is converted with CInt, so the label is
    ''' expected to hold a number written by the setter.
    ''' </summary>
    Property Order() As Integer
        Get
            Return CInt(IIf(Order_Label.Text = "", 0, Order_Label.Text))
        End Get
        Set(ByVal value As Integer)
            Order_Label.Text = CStr(value)
        End Set
    End Property
    ''' <summary>
    ''' Highlight mode paints the order label white on blue; normal mode makes it blend in with the
    ''' module name label's current colors.
    ''' </summary>
    Property OrderViewMode() As Boolean
        Get
            Return _OrderViewMode
        End Get
        Set(ByVal value As Boolean)
            _OrderViewMode = value
            If _OrderViewMode Then
                Order_Label.BackColor = Color.Blue
                Order_Label.ForeColor = Color.White
            Else
                Order_Label.BackColor = ModuleName_Label.BackColor
                Order_Label.ForeColor = ModuleName_Label.ForeColor
            End If
        End Set
    End Property
    ''' <summary>
    ''' The getter indexes _PointColor directly, so only the nine ModuleIO values 0 to 8 are valid.
    ''' The setter swaps the link label's current fore and back colors only when the flag actually
    ''' changes, so setting True twice does not swap twice.
    ''' </summary>
    Property PointColor(ByVal ioPoint As ModuleIO) As Boolean
        Get
            '指定されたポイントの現在の表示状態を返す
            Return _PointColor(ioPoint)
        End Get
        Set(ByVal value As Boolean)
            Dim ctrl As Control
            Select Case ioPoint
                Case ModuleIO.Input1
                    ctrl = Input1_LinkLabel
                Case ModuleIO.Input2
                    ctrl = Input2_LinkLabel
                Case ModuleIO.Input3
                    ctrl = Input3_LinkLabel
                Case ModuleIO.Input4
                    ctrl = Input4_LinkLabel
                Case ModuleIO.Parameter1
                    ctrl = Parameter1_LinkLabel
                Case ModuleIO.Parameter2
                    ctrl = Parameter2_LinkLabel
                Case ModuleIO.Parameter3
                    ctrl = Parameter3_LinkLabel
                Case ModuleIO.Parameter4
                    ctrl = Parameter4_LinkLabel
                Case ModuleIO.Output
                    ctrl = Output_LinkLabel
                Case Else
                    Return
            End Select

            ' The swap uses the label's present colors rather than ForeColor or BackColor, so
            ' toggling on and off restores exactly what was shown before.
            If _PointColor(ioPoint) <> value Then
                Dim wColor As Color = ctrl.ForeColor
                ctrl.ForeColor = ctrl.BackColor
                ctrl.BackColor = wColor
                _PointColor(ioPoint) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The stored factor starts at (1,1). Going to (2,2) scales by 2, and a later return to (1,1)
    ''' scales by 0.5, which brings size and position back.
    ''' </summary>
    Public Sub MyScale(ByVal newScale As SizeF)
        'Scaleがフィールドと異なった場合スケール変更
        Dim oldScale As SizeF = _MyScale
        ' _MyScale is updated before Me.Scale, so any Location set afterwards uses the new factor.
        If newScale.Equals(_MyScale) Then
            Return
        Else
            _MyScale = newScale
        End If
        ' Control.Scale multiplies the current size and position, so only the ratio of the new
        ' factor to the previous one is applied. The equality check above skips an unchanged factor.
        Me.Scale(New SizeF(newScale.Width / oldScale.Width, newScale.Height / oldScale.Height))
    End Sub
    ''' <summary>
    ''' Shadows the base Location. The getter returns the unscaled point stored here, not the
    ''' on-screen position, so callers work in unscaled coordinates throughout.
    ''' </summary>
    Property Location() As Point
        'モジュールのPLが設定された場合PLを格納し、
        'X,Y各々にスケールファクタを掛けて本来のロケーションを計算し、ロケーションに設定する
        Get
            Return _Location
        End Get
        Set(ByVal value As Point)
            _Location.X = value.X
            _Location.Y = value.Y
            ' _Location keeps the unscaled position and only the base Location is scaled. Example:
            ' (100, 50) at scale (1.5, 2) is placed at (150, 100).
            Dim scalingLocation As New Point(CInt(value.X * _MyScale.Width), CInt(value.Y * _MyScale.Height))
            ' Me.Scale in MyScale moves the base position but leaves _Location as it is, so
            ' _Location stays the unscaled point to reapply later.
            MyBase.Location = scalingLocation
        End Set
    End Property

#End Region

    'Inputイベントが発生しない時があるので追加
    Private Sub ForFocus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ForFocus.KeyDown
        ' Key presses on ForFocus, which holds focus after any click, are raised as the module's
        ' own KeyDown.
        Me.OnKeyDown(e)
    End Sub
    'クリックイベント
    Private Sub _Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Order_Label.Click, ModuleName_Label.Click, _
        FocusBorder.Click, Input1_PictureBox.Click, _
        Input1_Label.Click, Input2_PictureBox.Click, Input2_Label.Click, Input3_PictureBox.Click, Input3_Label.Click, Input4_PictureBox.Click, _
        Input4_Label.Click, Parameter1_PictureBox.Click, Parameter1_Label.Click, Parameter2_PictureBox.Click, Parameter2_Label.Click, _
        Parameter3_PictureBox.Click, Parameter3_Label.Click, Parameter4_PictureBox.Click, Parameter4_Label.Click, Output_PictureBox.Click, Output_Label.Click
        ' Every child listed here reports its click as the module's Click, which also moves focus
        ' through OnClick. Link labels and the jump button are not listed; they have their own
        ' handlers.
        OnClick(e)
    End Sub
    'ドラッグのためのマウス押下    
    Private Sub _MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Order_Label.MouseMove, ModuleName_Label.MouseMove, _
        FocusBorder.MouseMove, Input1_PictureBox.MouseMove, Jump_Button.MouseMove, _
        Input1_Label.MouseMove, Input2_PictureBox.MouseMove, Input2_Label.MouseMove, Input3_PictureBox.MouseMove, Input3_Label.MouseMove, Input4_PictureBox.MouseMove, _
        Input4_Label.MouseMove, Parameter1_PictureBox.MouseMove, Parameter1_Label.MouseMove, Parameter2_PictureBox.MouseMove, Parameter2_Label.MouseMove, _
        Parameter3_PictureBox.MouseMove, Parameter3_Label.MouseMove, Parameter4_PictureBox.MouseMove, Parameter4_Label.MouseMove, Output_PictureBox.MouseMove, Output_Label.MouseMove
        ' Child coordinates become module coordinates by adding the child's Location; a move at
        ' (5,3) over a label placed at (10,40) is raised as (15,43). The jump button takes part in
        ' this, so a drag can start from it.
        Dim ctrl As Control = sender
        Dim mouseEventArgs As New MouseEventArgs(e.Button, e.Clicks, ctrl.Location.X + e.X, ctrl.Location.Y + e.Y, e.Delta)
        OnMouseMove(mouseEventArgs)
    End Sub
    'ジャンプボタンクリック
    Private Sub Jump_Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Jump_Button.Click
        ' The module's Click, and so the focus change, comes before JumpClick, so handlers of
        ' JumpClick see the module as focused.
        OnClick(e)
        RaiseEvent JumpClick(Me)
    End Sub

    ''' <summary>
    ''' Maps the clicked link label to its ModuleIO and raises LinkClick. No OnClick is called, so
    ''' these clicks do not move focus to ForFocus.
    ''' </summary>
    Private Sub LinkLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Input1_LinkLabel.Click, Input2_LinkLabel.Click, Input3_LinkLabel.Click, Input4_LinkLabel.Click, _
        Parameter1_LinkLabel.Click, Parameter2_LinkLabel.Click, Parameter3_LinkLabel.Click, Parameter4_LinkLabel.Click, Output_LinkLabel.Click

        Dim ioPoint As ModuleIO
        If sender Is Input1_LinkLabel Then
            ioPoint = ModuleIO.Input1
        ElseIf sender Is Input2_LinkLabel Then
            ioPoint = ModuleIO.Input2
        ElseIf sender Is Input3_LinkLabel Then
            ioPoint = ModuleIO.Input3
        ElseIf sender Is Input4_LinkLabel Then
            ioPoint = ModuleIO.Input4
        ElseIf sender Is Parameter1_LinkLabel Then
            ioPoint = ModuleIO.Parameter1
        ElseIf sender Is Parameter2_LinkLabel Then
            ioPoint = ModuleIO.Parameter2
        ElseIf sender Is Parameter3_LinkLabel Then
            ioPoint = ModuleIO.Parameter3
        ElseIf sender Is Parameter4_LinkLabel Then
            ioPoint = ModuleIO.Parameter4
        ElseIf sender Is Output_LinkLabel Then
            ioPoint = ModuleIO.Output
        Else
            ' Reached only if this handler is wired to a control outside the nine link labels; no
            ' event is raised then.
            Exit Sub
        End If
        RaiseEvent LinkClick(Me, ioPoint)
    End Sub
    ''' <summary>
    ''' Output_LinkLabel is wired here but has no branch, so a drag entering the output point falls
    ''' to Exit Sub and raises nothing; the same holds for DragOver and DragDrop below.
    ''' </summary>
    Private Sub LinkLabel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Input1_LinkLabel.DragEnter, Input2_LinkLabel.DragEnter, Input3_LinkLabel.DragEnter, Input4_LinkLabel.DragEnter, Parameter1_LinkLabel.DragEnter, Parameter2_LinkLabel.DragEnter, Parameter3_LinkLabel.DragEnter, Parameter4_LinkLabel.DragEnter, Output_LinkLabel.DragEnter
        Dim ioPoint As ModuleIO
        If sender Is Input1_LinkLabel Then
            ioPoint = ModuleIO.Input1
        ElseIf sender Is Input2_LinkLabel Then
            ioPoint = ModuleIO.Input2
        ElseIf sender Is Input3_LinkLabel Then
            ioPoint = ModuleIO.Input3
        ElseIf sender Is Input4_LinkLabel Then
            ioPoint = ModuleIO.Input4
        ElseIf sender Is Parameter1_LinkLabel Then
            ioPoint = ModuleIO.Parameter1
        ElseIf sender Is Parameter2_LinkLabel Then
            ioPoint = ModuleIO.Parameter2
        ElseIf sender Is Parameter3_LinkLabel Then
            ioPoint = ModuleIO.Parameter3
        ElseIf sender Is Parameter4_LinkLabel Then
            ioPoint = ModuleIO.Parameter4
        Else
            Exit Sub
        End If
        RaiseEvent DragEnterRegister(Me, e, ioPoint)
    End Sub
    ''' <summary>
    ''' Uses the same mapping as DragEnter, so a drag over the output link label raises no
    ''' DragOverRegister.
    ''' </summary>
    Private Sub LinkLabel_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Input1_LinkLabel.DragOver, Input2_LinkLabel.DragOver, Input3_LinkLabel.DragOver, Input4_LinkLabel.DragOver, Parameter1_LinkLabel.DragOver, Parameter2_LinkLabel.DragOver, Parameter3_LinkLabel.DragOver, Parameter4_LinkLabel.DragOver, Output_LinkLabel.DragOver
        Dim ioPoint As ModuleIO
        If sender Is Input1_LinkLabel Then
            ioPoint = ModuleIO.Input1
        ElseIf sender Is Input2_LinkLabel Then
            ioPoint = ModuleIO.Input2
        ElseIf sender Is Input3_LinkLabel Then
            ioPoint = ModuleIO.Input3
        ElseIf sender Is Input4_LinkLabel Then
            ioPoint = ModuleIO.Input4
        ElseIf sender Is Parameter1_LinkLabel Then
            ioPoint = ModuleIO.Parameter1
        ElseIf sender Is Parameter2_LinkLabel Then
            ioPoint = ModuleIO.Parameter2
        ElseIf sender Is Parameter3_LinkLabel Then
            ioPoint = ModuleIO.Parameter3
        ElseIf sender Is Parameter4_LinkLabel Then
            ioPoint = ModuleIO.Parameter4
        Else
            Exit Sub
        End If
        RaiseEvent DragOverRegister(Me, e, ioPoint)
    End Sub

    Private Sub LinkLabel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Input1_LinkLabel.DragDrop, Input2_LinkLabel.DragDrop, Input3_LinkLabel.DragDrop, Input4_LinkLabel.DragDrop, Parameter1_LinkLabel.DragDrop, Parameter2_LinkLabel.DragDrop, Parameter3_LinkLabel.DragDrop, Parameter4_LinkLabel.DragDrop, Output_LinkLabel.DragDrop
        Dim ioPoint As ModuleIO
        If sender Is Input1_LinkLabel Then
            ioPoint = ModuleIO.Input1
        ElseIf sender Is Input2_LinkLabel Then
            ioPoint = ModuleIO.Input2
        ElseIf sender Is Input3_LinkLabel Then
            ioPoint = ModuleIO.Input3
        ElseIf sender Is Input4_LinkLabel Then
            ioPoint = ModuleIO.Input4
        ElseIf sender Is Parameter1_LinkLabel Then
            ioPoint = ModuleIO.Parameter1
        ElseIf sender Is Parameter2_LinkLabel Then
            ioPoint = ModuleIO.Parameter2
        ElseIf sender Is Parameter3_LinkLabel Then
            ioPoint = ModuleIO.Parameter3
        ElseIf sender Is Parameter4_LinkLabel Then
            ioPoint = ModuleIO.Parameter4
        Else
            Exit Sub
        End If
        ' Handlers receive the module itself as sender, not the link label, together with the
        ' point the drop landed on.
        RaiseEvent DragDropRegister(Me, e, ioPoint)
    End Sub
End Class
