' Shows one register output terminal as a user control whose child labels and picture boxes
' display a name, an order number and two inputs, Input and the enable input InputEN. Clicks,
' mouse moves and key presses on the children are raised again as this control's own events.
' Clicks, drags and drops on the two link labels go out as events tagged with the input they hit.
' TerminalType chooses which children are visible and widens or narrows the control. MyScale and
' the shadowed Location keep a logical position separate from the scaled one on screen, and
' ConnectPoint gives the parent coordinates where lines attach to each input.
Imports YSSAddin

Public Class YSOutput

    ''' <summary>
    ''' OutputIO values also index _PointColor, so Input is 0 and InputEN is 1.
    ''' </summary>
    Public Enum OutputIO
        Input
        InputEN
    End Enum

    ''' <summary>
    ''' RegisterTerminal and SUBOutTerminal hide the enable input and use the narrow layout;
    ''' EnableSwitchRegisterTerminal shows it and uses the wide one.
    ''' </summary>
    Public Enum TypeTerminal
        RegisterTerminal
        EnableSwitchRegisterTerminal
        SUBOutTerminal
    End Enum

#Region "イベント引き渡し定義"
    Public Event LinkClick(ByVal sender As Object, ByVal type As OutputIO)
    ''' <summary>
    ''' The same DragEventArgs object is passed on, so a handler that sets e.Effect in DragEnter or
    ''' DragOver decides whether a drop onto that link label is allowed.
    ''' </summary>
    Public Event DragEnterRegister(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal outputIO As OutputIO)
    Public Event DragDropRegister(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal outputIO As OutputIO)
    Public Event DragOverRegister(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs, ByVal outputIO As OutputIO)
#End Region

#Region "定義定数"
    ''' <summary>幅比較用の比較サイズ。仮でCHOKDITYサイズ以外全てを想定しておき、画面位置を比較する。</summary>
    Private Const COMPAT_SIZE As Integer = 43
#End Region

#Region "サブフォーム用　対応仮MainForm.ForFucus用"
    ''' <summary>
    ''' Key presses arrive at ForFocus, which OnClick focuses, so they are raised again here as this
    ''' control's KeyDown.
    ''' </summary>
    Private Sub ForFocus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ForFocus.KeyDown
        Me.OnKeyDown(e)
    End Sub
#End Region

#Region "サブフォーム用　対応イベント再送信"

    ''' <summary>
    ''' A click on any child becomes this control's Click, which runs the OnClick override and moves
    ''' focus to ForFocus.
    ''' </summary>
    Private Sub _Click(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles Input_PictureBox.Click, Name_Label.Click, Order_Label.Click, InputEN_PictureBox.Click, InputEN_Label.Click, Input_Label.Click _
        , FocusBorder.Click


        Me.OnClick(e)
    End Sub

    Private Sub _MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
        Handles Input_PictureBox.MouseMove, Name_Label.MouseMove, Order_Label.MouseMove, InputEN_PictureBox.MouseMove, InputEN_Label.MouseMove, Input_Label.MouseMove _
        , FocusBorder.MouseMove

        ' Child mouse coordinates are relative to the child, so its Location is added to express
        ' them in this control's coordinates; a move at (3, 4) inside a label placed at (20, 5) is
        ' reported as (23, 9).
        Dim sd As System.Windows.Forms.Control = CType(sender, System.Windows.Forms.Control)
        Dim ea As System.Windows.Forms.MouseEventArgs = New System.Windows.Forms.MouseEventArgs(e.Button, e.Clicks, sd.Location.X + e.X, sd.Location.Y + e.Y, e.Delta)

        Me.OnMouseMove(ea)
    End Sub
#End Region

#Region "LinkLabelイベント"
    ''' <summary>
    ''' Link clicks carry which input was clicked, so one handler can serve both.
    ''' </summary>
    Private Sub Input_LinkLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Input_LinkLabel.Click
        RaiseEvent LinkClick(Me, OutputIO.Input)
    End Sub

    Private Sub InputEN_LinkLabel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles InputEN_LinkLabel.Click
        RaiseEvent LinkClick(Me, OutputIO.InputEN)
    End Sub


    Private Sub Output_LinkLabel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Input_LinkLabel.DragEnter
        RaiseEvent DragEnterRegister(Me, e, OutputIO.Input)
    End Sub

    Private Sub Output_LinkLabel_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Input_LinkLabel.DragOver
        RaiseEvent DragOverRegister(Me, e, OutputIO.Input)
    End Sub

    Private Sub Output_LinkLabel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Input_LinkLabel.DragDrop
        RaiseEvent DragDropRegister(Me, e, OutputIO.Input)
    End Sub

    Private Sub OutputEN_LinkLabel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles InputEN_LinkLabel.DragEnter
        RaiseEvent DragEnterRegister(Me, e, OutputIO.InputEN)
    End Sub

    Private Sub OutputEN_LinkLabel_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles InputEN_LinkLabel.DragOver
        RaiseEvent DragOverRegister(Me, e, OutputIO.InputEN)
    End Sub

    Private Sub OutputEN_LinkLabel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles InputEN_LinkLabel.DragDrop
        RaiseEvent DragDropRegister(Me, e, OutputIO.InputEN)
    End Sub

#End Region

#Region "コンストラクタ"

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' location goes through the shadowed Location, so it is stored as the logical position and
    ''' placed at location times _MyScale, which is still (1, 1) here.
    ''' </summary>
    Public Sub New(ByVal parent As Control, ByVal name As String, ByVal location As Point)
        Me.New()

        Me.Name = name
        Me.Location = location
        Me.Parent = parent

        Me.ForFocus.ContextMenu = New ContextMenu

        ' With automatic scaling off, size changes come only through MyScale.
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    End Sub

    ''' <summary>
    ''' Focus moves to ForFocus so that later key presses come back through ForFocus_KeyDown.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Me.ForFocus.Focus()
    End Sub

#End Region

#Region "クラス変数"
    ''' <summary>
    ''' True once the narrow layout has been applied; it starts False, paired with the
    ''' EnableSwitchRegisterTerminal default below, which TerminalType treats as the wide layout.
    ''' </summary>
    Private _IsSmallSize As Boolean
    Private _TerminalType As TypeTerminal = TypeTerminal.EnableSwitchRegisterTerminal
    Private _DRegisterInfo As DRegisterInfo
    Private _OrderViewMode As Boolean
    ''' <summary>
    ''' An upper bound of OutputIO.InputEN gives one flag per input, at indexes 0 and 1; each
    ''' records whether that link label's colors are currently swapped.
    ''' </summary>
    Private _PointColor(OutputIO.InputEN) As Boolean
    ''' <summary>
    ''' Current scale factor: MyScale uses it to compute the relative step, Location uses it to map
    ''' positions and TerminalType uses it to scale the width change.
    ''' </summary>
    Private _MyScale As SizeF = New SizeF(1, 1)
    Private _Location As Point
#End Region

#Region "プロパティ"

    ''' <summary>
    ''' While the type is SUBOutTerminal the value is ignored and the label reads "SUB OUT".
    ''' </summary>
    Private WriteOnly Property _NameLabel() As String
        Set(ByVal value As String)

            If Me.TerminalType = TypeTerminal.SUBOutTerminal Then
                Me.Name_Label.Text = "SUB OUT"
            Else
                Me.Name_Label.Text = value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Only the two link labels get the cursor, not the rest of the control.
    ''' </summary>
    Public WriteOnly Property SetCursor() As Cursor
        Set(ByVal value As Cursor)
            Me.Input_LinkLabel.Cursor = value
            Me.InputEN_LinkLabel.Cursor = value
        End Set
    End Property

    ''' <summary>
    ''' Points are in parent coordinates just outside the control: Input sits above the top edge,
    ''' centred on Input_PictureBox, and InputEN sits right of the right edge, centred on
    ''' InputEN_PictureBox. With Left 100, Input_PictureBox.Left 10 and width 11, Input's X is 100 +
    ''' 10 + 5 = 115. Any other value returns the default Point (0, 0).
    ''' </summary>
    Default Public ReadOnly Property ConnectPoint(ByVal oubputIO As OutputIO) As Point
        Get
            Select Case oubputIO
                Case OutputIO.Input
                    Return New Point(Me.Left + Me.Input_PictureBox.Left + Me.Input_PictureBox.Width \ 2, Me.Top - 1)
                Case OutputIO.InputEN
                    Return New Point(Me.Right + 1, Me.Top + Me.InputEN_PictureBox.Top + Me.InputEN_PictureBox.Height \ 2)
            End Select
        End Get
    End Property

    Public Property DRegisterInfo() As DRegisterInfo
        Get
            Return _DRegisterInfo
        End Get
        Set(ByVal value As DRegisterInfo)
            _DRegisterInfo = value
            ' Setting the info also updates the name label, subject to the SUB OUT rule in
            ' _NameLabel.
            _NameLabel = _DRegisterInfo.sDRegMark
        End Set
    End Property

    Public Property TerminalType() As TypeTerminal
        Get
            Return _TerminalType
        End Get
        Set(ByVal value As TypeTerminal)
            ' Width difference between the wide and narrow layouts at the current scale. At scale
            ' 1 it is 43, and the middle focus boxes move 43 \ 2 = 21; at scale 1.5 the Single
            ' 64.5 rounds to even, giving 64 and 32.
            Dim moveWidth As Integer = COMPAT_SIZE * Me._MyScale.Width

            If Not Me.Parent Is Nothing Then Me.Parent.SuspendLayout()

            Dim isSmallSize As Boolean = True
            ' Setting the same type again does nothing, so the width change is never applied
            ' twice.
            If _TerminalType <> value Then

                Me._NameLabel = _DRegisterInfo.sDRegMark
                ' Name_Label's back colour is set before OrderViewMode is reassigned below,
                ' because that setter copies it onto Order_Label when view mode is off.
                Me.Name_Label.BackColor = Color.LightCyan

                ' Children are first reset to the narrow state; the Select then turns on what the
                ' new type needs.
                Me.InputEN_LinkLabel.Visible = False
                Me.InputEN_PictureBox.Visible = False
                Me.InputEN_Label.Visible = False
                Me.Order_Label.Visible = True

                Select Case value
                    Case TypeTerminal.EnableSwitchRegisterTerminal
                        isSmallSize = False
                        Me.InputEN_LinkLabel.Visible = True
                        Me.InputEN_PictureBox.Visible = True
                        Me.InputEN_Label.Visible = True
                    Case TypeTerminal.SUBOutTerminal
                        Me.Order_Label.Visible = False
                        Me.Name_Label.BackColor = Color.Empty
                    ' Any other value, including an integer outside the enum, is stored as
                    ' RegisterTerminal.
                    Case Else
                        value = TypeTerminal.RegisterTerminal
                End Select

                'オーダー
                Me.OrderViewMode = Me.OrderViewMode

                Me._TerminalType = value

                ' The control widens only on a change from narrow to wide and shrinks only on a
                ' change from wide to narrow, so a switch between RegisterTerminal and
                ' SUBOutTerminal changes no sizes. FocusBox1, 3 and 5 move by the full width, and
                ' FocusBox6 and 7 by half of it.
                If Me._IsSmallSize Then
                    If Not isSmallSize Then
                        Me.Size = New System.Drawing.Size(Me.Size.Width + moveWidth, Me.Size.Height)
                        Me.FocusBorder.Size = New System.Drawing.Size(Me.FocusBorder.Size.Width + moveWidth, Me.FocusBorder.Size.Height)
                        Me.FocusBox1.Location = New System.Drawing.Point(Me.FocusBox1.Location.X + moveWidth, Me.FocusBox1.Location.Y)
                        Me.FocusBox3.Location = New System.Drawing.Point(Me.FocusBox3.Location.X + moveWidth, Me.FocusBox3.Location.Y)
                        Me.FocusBox5.Location = New System.Drawing.Point(Me.FocusBox5.Location.X + moveWidth, Me.FocusBox5.Location.Y)
                        Me.FocusBox6.Location = New System.Drawing.Point(Me.FocusBox6.Location.X + moveWidth \ 2, Me.FocusBox6.Location.Y)
                        Me.FocusBox7.Location = New System.Drawing.Point(Me.FocusBox7.Location.X + moveWidth \ 2, Me.FocusBox7.Location.Y)

                        Me.Refresh()
                    End If
                ElseIf isSmallSize Then
                    ' Shrinking reverses the widening step for step, so at an unchanged _MyScale a
                    ' widen followed by a shrink returns every box to its earlier place.
                    Me.FocusBox1.Location = New System.Drawing.Point(Me.FocusBox1.Location.X - moveWidth, Me.FocusBox1.Location.Y)
                    Me.FocusBox3.Location = New System.Drawing.Point(Me.FocusBox3.Location.X - moveWidth, Me.FocusBox3.Location.Y)
                    Me.FocusBox5.Location = New System.Drawing.Point(Me.FocusBox5.Location.X - moveWidth, Me.FocusBox5.Location.Y)
                    Me.FocusBox6.Location = New System.Drawing.Point(Me.FocusBox6.Location.X - moveWidth \ 2, Me.FocusBox6.Location.Y)
                    Me.FocusBox7.Location = New System.Drawing.Point(Me.FocusBox7.Location.X - moveWidth \ 2, Me.FocusBox7.Location.Y)
                    Me.FocusBorder.Size = New System.Drawing.Size(Me.FocusBorder.Size.Width - moveWidth, Me.FocusBorder.Size.Height)
                    Me.Size = New System.Drawing.Size(Me.Size.Width - moveWidth, Me.Size.Height)

                    Me.Refresh()
                End If
                ' This is recorded only on a type change, so the next change compares against the
                ' layout that was actually applied.
                Me._IsSmallSize = isSmallSize
            End If

            If Not Me.Parent Is Nothing Then Me.Parent.ResumeLayout(False)
        End Set
    End Property

    ''' <summary>
    ''' Other values read Nothing, and writes to them are ignored.
    ''' </summary>
    Public Property IOValue(ByVal outputIO As OutputIO) As String
        Get
            Select Case outputIO
                Case OutputIO.Input
                    Return Me.Input_Label.Text
                Case OutputIO.InputEN
                    Return Me.InputEN_Label.Text
                Case Else
                    Return Nothing
            End Select
        End Get
        Set(ByVal value As String)
            Select Case outputIO
                Case OutputIO.Input
                    Me.Input_Label.Text = value
                Case OutputIO.InputEN
                    Me.InputEN_Label.Text = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Sets the text of the link label for that input; other values are ignored.
    ''' </summary>
    Public WriteOnly Property IODRegMark(ByVal outputIO As OutputIO) As String
        Set(ByVal value As String)
            Select Case outputIO
                Case OutputIO.Input
                    Me.Input_LinkLabel.Text = value
                Case OutputIO.InputEN
                    Me.InputEN_LinkLabel.Text = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' FocusBox0's visibility serves as the focus state, so the setter acts only when it differs
    ''' from the requested value.
    ''' </summary>
    Public Property Focused() As Boolean
        Get
            Return Me.FocusBox0.Visible
        End Get
        Set(ByVal value As Boolean)

            If Me.Focused <> value Then

                If Not Me.Parent Is Nothing Then Me.Parent.SuspendLayout()
                Me.SuspendLayout()

                If value Then
                    Me.FocusBorder.BorderStyle = BorderStyle.FixedSingle
                Else
                    Me.FocusBorder.BorderStyle = BorderStyle.None
                End If
                Me.FocusBorder.SendToBack() ' Mono recreates the label's window above the others: it goes back under them,
                Me.ForFocus.SendToBack()    ' and the focus box behind it, as the designer orders them.

                Me.FocusBox0.Visible = value
                Me.FocusBox1.Visible = value
                Me.FocusBox2.Visible = value
                Me.FocusBox3.Visible = value
                Me.FocusBox4.Visible = value
                Me.FocusBox5.Visible = value
                Me.FocusBox6.Visible = value
                Me.FocusBox7.Visible = value

                Me.ResumeLayout(False)
                If Not Me.Parent Is Nothing Then Me.Parent.ResumeLayout(False)

            End If
        End Set
    End Property

    Public Property Order() As Integer
        Get
            ' CInt converts the label text, so this throws if the text is not numeric.
            Return CInt(Me.Order_Label.Text)
        End Get
        Set(ByVal value As Integer)
            Me.Order_Label.Text = value.ToString
        End Set
    End Property

    Public Property OrderViewMode() As Boolean
        Get
            Return _OrderViewMode
        End Get
        Set(ByVal value As Boolean)

            If Not Me.Parent Is Nothing Then Me.Parent.SuspendLayout()

            _OrderViewMode = value
            ' With view mode on, the order label is white on blue. With it off, it takes
            ' Name_Label's current back colour, so it has to be re-applied whenever that colour
            ' changes, as TerminalType does.
            If _OrderViewMode Then
                Me.Order_Label.BackColor = Color.Blue
                Me.Order_Label.ForeColor = Color.White
            Else
                Me.Order_Label.BackColor = Name_Label.BackColor
                Me.Order_Label.ForeColor = Color.Black
            End If

            If Not Me.Parent Is Nothing Then Me.Parent.ResumeLayout(False)
        End Set
    End Property

    Public Property PointColor(ByVal outputIO As OutputIO) As Boolean
        Get
            ' Values outside the array bounds read False, and AndAlso keeps them from indexing the
            ' array.
            Return Me._PointColor.GetLowerBound(0) <= outputIO And outputIO <= Me._PointColor.GetUpperBound(0) AndAlso Me._PointColor(outputIO)
        End Get
        Set(ByVal value As Boolean)
            Dim lb As Label
            Select Case outputIO
                Case OutputIO.Input
                    lb = Me.Input_LinkLabel
                Case OutputIO.InputEN
                    lb = Me.InputEN_LinkLabel
                Case Else
                    Exit Property
            End Select

            ' Colors are swapped only when the flag changes, so setting True twice swaps once, and
            ' a later False restores the original colors.
            If Me._PointColor(outputIO) <> value Then
                Dim bc As Color = lb.ForeColor
                lb.ForeColor = lb.BackColor
                lb.BackColor = bc
                Me._PointColor(outputIO) = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Control.Scale multiplies the current size by the factor, so only the ratio of the new
    ''' factor to the previous one is applied. Repeating the same factor is skipped.
    ''' </summary>
    Public Sub MyScale(ByVal newScale As SizeF)
        If newScale.Equals(Me._MyScale) Then Exit Sub
        ' For example, going from (1, 1) to (1.5, 1.5) scales the control by 1.5; a later (2, 2)
        ' scales it by 2 / 1.5, about 1.33, for a total of 2.
        Dim oldScale As SizeF = Me._MyScale
        Me._MyScale = newScale
        Me.Scale(New SizeF(newScale.Width / oldScale.Width, newScale.Height / oldScale.Height))
    End Sub

    Public Shadows Property Location() As Point
        Get
            Return Me._Location
        End Get
        Set(ByVal value As Point)
            Me._Location.X = value.X
            Me._Location.Y = value.Y

            ' For example, a logical (100, 40) at scale (1.5, 1.5) is placed at (150, 60);
            ' fractional products are rounded to Integer when the Point is built.
            Dim p As New Point(Me._Location.X * Me._MyScale.Width, Me._Location.Y * Me._MyScale.Height)

            MyBase.Location = p
        End Set
    End Property

#End Region

End Class
