' A composite input control that shows a text value, a link label carrying a register mark, and a
' picture box whose center marks a connection point just below the control. Mouse moves and clicks
' on child controls are passed on as this control's own events, with mouse coordinates shifted
' into this control's space. Clicks, drags and double clicks on the link label are raised again
' through the public events, with this control as sender. A click moves keyboard focus to
' ForFocus, whose key presses come back as this control's KeyDown. Location keeps the unscaled
' position, while the base location is multiplied by the scale that MyScale sets.
Imports System.Math
Imports YSSAddin

Partial Public Class YSInput

#Region "イベントの宣言"

    Public Event LinkClick(ByVal sender As Object)
    Public Event DragEnterRegister(ByVal sender As Object, ByVal e As DragEventArgs)
    Public Event DragDropRegister(ByVal sender As Object, ByVal e As DragEventArgs)
    Public Event DragOverRegister(ByVal sender As Object, ByVal e As DragEventArgs)
    Public Event Input_DoubleClick(ByVal sender As YSInput, ByVal e As EventArgs)

#End Region

#Region "変数の宣言"

    ''' <summary>
    ''' MyScale divides by these components, so they must stay nonzero; starting at 1,1 makes the
    ''' first MyScale call scale by the full new factor.
    ''' </summary>
    Dim _MyScale As SizeF = New SizeF(1, 1)
    ''' <summary>
    ''' Unscaled position as given to the Location setter, not the on-screen position.
    ''' </summary>
    Dim _Location As Point
    Dim _DRegisterInfo As DRegisterInfo

    Dim _PointColor As Boolean

#End Region

#Region "イベント処理"

    Private Sub ForFocus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ForFocus.KeyDown
        Me.OnKeyDown(e)
    End Sub

    Private Sub _Click(ByVal sender As Object, ByVal e As EventArgs) Handles Input_Label.Click, Input_PictureBox.Click, FocusBorder.Click
        Me.OnClick(e)
    End Sub

    Private Sub _MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Input_PictureBox.MouseMove, Input_Label.MouseMove, FocusBorder.MouseMove
        ' The child's location is added to its local mouse point so that handlers get coordinates
        ' relative to this control; a move at (3,4) inside a child at (10,20) is reported at
        ' (13,24).
        Dim p As Point = CType(sender, Control).Location
        Dim e2 As New MouseEventArgs(e.Button, e.Clicks, p.X + e.X, p.Y + e.Y, e.Delta)
        Me.OnMouseMove(e2)
    End Sub

    Private Sub Input_LinkLabel_LinkClicked(sender As Object, e As System.EventArgs) _
        Handles Input_LinkLabel.Click
        RaiseEvent LinkClick(Me)
    End Sub

    Private Sub Input_LinkLabel_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Input_LinkLabel.DragEnter
        RaiseEvent DragEnterRegister(Me, e)
    End Sub

    Private Sub Input_LinkLabel_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Input_LinkLabel.DragOver
        RaiseEvent DragOverRegister(Me, e)
    End Sub

    Private Sub Input_LinkLabel_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles Input_LinkLabel.DragDrop
        RaiseEvent DragDropRegister(Me, e)
    End Sub

    Private Sub Input_LinkLabel_DoubleClickByVal(sender As Object, e As EventArgs) Handles Input_LinkLabel.DoubleClick, Input_Label.DoubleClick
        RaiseEvent Input_DoubleClick(Me, e)
    End Sub

#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal parent As Control, ByVal name As String, ByVal location As Point)

        InitializeComponent()

        Me.Name = name
        Me.Location = location
        ' AutoScaleMode is set to None below, so only MyScale changes this control's size.
        Me.Parent = parent

        Me.ForFocus.ContextMenu = New ContextMenu()
        AutoScaleMode = Windows.Forms.AutoScaleMode.None

    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        ' Focus goes to ForFocus so that keystrokes reach ForFocus_KeyDown and are raised again as
        ' this control's KeyDown.
        Me.ForFocus.Focus()
    End Sub

    Public WriteOnly Property SetCursor() As Cursor
        Set(ByVal value As Cursor)
            Me.Input_LinkLabel.Cursor = value
        End Set
    End Property

    Public ReadOnly Property ConnectPoint() As Point
        Get
            ' With Left 100, picture box Left 8 and Width 20, the point is (118, Bottom + 1);
            ' integer division drops the half pixel of odd widths.
            Return New Point(Me.Left + Me.Input_PictureBox.Left + Me.Input_PictureBox.Width \ 2, Me.Bottom + 1)
        End Get
    End Property

    Public Property DRegisterInfo() As DRegisterInfo
        Get
            Return Me._DRegisterInfo
        End Get
        Set(ByVal value As DRegisterInfo)
            Me._DRegisterInfo = value
            ' The link label shows the new mark only when it is set through this property.
            Me.Input_LinkLabel.Text = Me._DRegisterInfo.sDRegMark
        End Set
    End Property

    Public Property StrValue() As String
        Get
            Return Me.Input_Label.Text
        End Get
        Set(ByVal value As String)
            Me.Input_Label.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Reports whether the focus boxes are shown, not whether the control has keyboard focus.
    ''' </summary>
    Public Property Focused() As Boolean
        Get
            Return FocusBox0.Visible
        End Get
        Set(ByVal value As Boolean)

            If Me.Focused = value Then Exit Property

            ' Layout is suspended on both parent and self so that the border change and the eight
            ' box toggles cause no layout passes in between; ResumeLayout(False) then does not
            ' force one.
            If Not Parent Is Nothing Then Parent.SuspendLayout()
            SuspendLayout()

            If value Then
                FocusBorder.BorderStyle = BorderStyle.FixedSingle
            Else
                FocusBorder.BorderStyle = BorderStyle.None
            End If
            FocusBorder.SendToBack() ' Mono recreates the label's window above the others: it goes back under them,
            ForFocus.SendToBack()    ' and the focus box behind it, as the designer orders them.

            Me.FocusBox0.Visible = value
            Me.FocusBox1.Visible = value
            Me.FocusBox2.Visible = value
            Me.FocusBox3.Visible = value
            Me.FocusBox4.Visible = value
            Me.FocusBox5.Visible = value
            Me.FocusBox6.Visible = value
            Me.FocusBox7.Visible = value

            ResumeLayout(False)
            If Not Parent Is Nothing Then Parent.ResumeLayout(False)

        End Set
    End Property

    Public Property PointColor() As Boolean

        Get
            PointColor = _PointColor
        End Get

        Set(ByVal value As Boolean)

            ' Each set swaps the colors, so without this check setting True twice would swap them
            ' back and leave them out of step with the flag.
            If _PointColor = value Then Exit Property

            '背景色と文字色を入れ替える
            Dim Col As Color = Input_LinkLabel.ForeColor
            Input_LinkLabel.ForeColor = Input_LinkLabel.BackColor
            Input_LinkLabel.BackColor = Col

            _PointColor = value

        End Set

    End Property

#Region "MyScale、Location、Size、Scale、"

    Public Sub MyScale(ByVal newScale As SizeF)

        If newScale.Equals(_MyScale) Then Exit Sub

        'スケールの保存
        Dim oldScale As SizeF = Me._MyScale
        ' Scale gets the ratio of new to old scale: from 1,1 to 1.5,2 it scales by 1.5,2, and then
        ' to 3,2 it scales by 2,1.
        Me._MyScale = newScale

        'スケール
        Scale(New SizeF(newScale.Width / oldScale.Width, newScale.Height / oldScale.Height))

    End Sub

    Public Overloads Property Location() As Point
        Get
            Return _Location
        End Get
        Set(ByVal value As Point)

            'flowLayoutからはLeft、Topは一気に変更してはいけない(ダブルでコールされるため)
            'そのため、inputではendedの状態だけでカウントする(Designerも同じだと思う)
            '(そうしないと、無駄に表示のちらつきが増える)

            'Designer用の位置を保持
            _Location.X = value.X
            _Location.Y = value.Y

            'スケール後の位置にする
            Dim value2 As New Point(CType(value.X * _MyScale.Width, Single), CType(value.Y * _MyScale.Height, Single))
            ' With value (40,10) and scale (1.5,2), the base location becomes (60,20) while the
            ' getter still returns (40,10).
            MyBase.Location = value2

        End Set
    End Property

#End Region

End Class
