' Shows editable text as a fixed label that switches to a text box for editing, with eight square
' handles around it. Double-click on the mask, F2, or Input() clears ReadOnly on Input_Area. The
' ReadOnlyChanged handler, attached in OnLoad, then hides the mask and handles and raises
' InputStart. Escape, losing focus, or InputStop() sets ReadOnly back. The handler then shows the
' mask, refits the control to the text through _Resize, restores the handles from _Focused and
' raises InputEnd. Location and MyScale keep an unscaled position in _Location and a cumulative
' scale in _MyScale, and Comment reapplies both after each text change.
Imports System.Text

Public Class BrisaFen
    ''' <summary>
    ''' Side length of each square handle; _Size places handles by it and _FocusVisible uses it to
    ''' decide which ones fit.
    ''' </summary>
    Private Const FOCUSBOX As Integer = 7
    Private Const PADDINGSIZE As Integer = 5
    Private Const TEXTMARGIN As Integer = 0
    ''' <summary>
    ''' Upper limit on the text's byte count under Encoding.Default, enforced in
    ''' Input_Area_TextChanged, so double-byte characters count as more than one.
    ''' </summary>
    Private Const CanInputBytes As Integer = 160

    Private _Focused As Boolean
    Private _MyScale As SizeF = New SizeF(1, 1)
    ''' <summary>
    ''' Unscaled position as given to Location; the real position is this times _MyScale.
    ''' </summary>
    Private _Location As Point

    Private Sub _Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Input_Mask.Click
        Me.OnClick(e)
    End Sub

    Private Sub _MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Input_Mask.MouseMove
        Dim ctl As System.Windows.Forms.Control
        ctl = CType(sender, System.Windows.Forms.Control)
        Dim oEarg As MouseEventArgs
        ' Mouse coordinates arrive relative to the mask, so the mask's own location is added to
        ' make them relative to this control before re-raising.
        oEarg = New MouseEventArgs(e.Button, e.Clicks, ctl.Location.X + e.X, ctl.Location.Y + e.Y, e.Delta)
        Me.OnMouseMove(oEarg)
    End Sub

    ''' <summary>
    ''' Double-clicking the mask starts editing; SetDoubleClick can detach this handler.
    ''' </summary>
    Private Sub Input_Mask_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Input_Mask.DoubleClick
        Input_Area.Focus()
        Input_Area.ReadOnly = False
    End Sub


    Private Sub Input_Area_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Input_Area.KeyDown
        If Input_Area.ReadOnly Then
            If e.KeyCode = Keys.F2 Then
                Input_Area.ReadOnly = False
            Else
                ' While not editing, keys other than F2 are passed on so the host sees them as
                ' this control's key events.
                Me.OnKeyDown(e)
            End If
        Else
            If e.KeyCode = Keys.Escape Then
                Input_Area.ReadOnly = True
            ElseIf e.Control And e.KeyCode = Keys.A Then
                Input_Area.SelectAll()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Leaving the text box always ends editing, which triggers the resize and the InputEnd event.
    ''' </summary>
    Private Sub Input_Area_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Input_Area.LostFocus
        Input_Area.ReadOnly = True
    End Sub

    Private Sub Input_Area_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Input_Area.TextChanged
        Dim TextData As String
        Dim startPosition As Integer

        ' 全角文字を考慮してバイト数で文字列の制限をする
        TextData = String.Copy(Input_Area.Text)
        ' Each pass drops one character, so the loop stops at the longest prefix within the limit.
        ' Setting Text below fires this handler again, but the text then already fits and nothing
        ' changes.
        While (Encoding.Default.GetByteCount(TextData) > CanInputBytes)
            TextData = Microsoft.VisualBasic.Left(TextData, Len(TextData) - 1)
        End While
        If Not String.Equals(TextData, Input_Area.Text) Then
            ' The caret position is kept so trimming does not jump it to the start.
            startPosition = Input_Area.SelectionStart
            Input_Area.Text = TextData
            Input_Area.SelectionStart = startPosition
        End If
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal parent As Control, ByVal name As String, ByVal location As Point)
        Me.New()

        Me.Name = name
        Me.Location = location
        Me.Parent = parent
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        MyBase.OnLoad(e)
        Me._Size(Me.Size.Width, Me.Size.Height)
        ' The handler is only attached here, so ReadOnly changes before load raise no InputStart
        ' or InputEnd and cause no resize.
        AddHandler Input_Area.ReadOnlyChanged, AddressOf Input_Area_ReadOnlyChanged
    End Sub

    Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
        MyBase.OnClick(e)
        Input_Area.Focus()
    End Sub

    ''' <summary>
    ''' Sets the outer size and fits the text box and mask 6 pixels smaller in each direction. It
    ''' then puts handles at the four corners and the four edge midpoints. Example: 40 by 30 gives
    ''' x=20, y=15, r=3, so the left-middle box sits at (0,12) and the top-middle box at (17,0).
    ''' </summary>
    Private Sub _Size(ByVal iWidth As Integer, ByVal iHeight As Integer)
        Dim x, y, r As Integer

        x = iWidth \ 2
        y = iHeight \ 2
        r = FOCUSBOX \ 2
        ' ラベルのサイズ変更は、親コントロールが変わる時に計算が入り不必要に時間がかかるため
        ' 実行中はレイアウト情報を一時的に無効に
        If Not Me.Parent Is Nothing Then Me.Parent.SuspendLayout()

        Me.Size = New System.Drawing.Size(iWidth, iHeight)
        Input_Area.Size = New System.Drawing.Size(iWidth - PADDINGSIZE - 1, iHeight - PADDINGSIZE - 1)
        Input_Mask.Size = Input_Area.Size

        ' Both are sent to the back so the handles stay drawn on top of them.
        Input_Mask.SendToBack()
        Input_Area.SendToBack()

        FocusBox0.Location = New Point(0, 0)
        FocusBox1.Location = New Point(Me.Width - FOCUSBOX, 0)
        FocusBox2.Location = New Point(0, Me.Height - FOCUSBOX)
        FocusBox3.Location = New Point(Me.Width - FOCUSBOX, Me.Height - FOCUSBOX)
        FocusBox4.Location = New Point(0, y - r)
        FocusBox5.Location = New Point(Me.Width - FOCUSBOX, y - r)
        FocusBox6.Location = New Point(x - r, 0)
        FocusBox7.Location = New Point(x - r, Me.Height - FOCUSBOX)
        If Not Me.Parent Is Nothing Then Me.Parent.ResumeLayout(False)
    End Sub

    Private Sub _Resize()
        Dim iHeight, iWidth As Integer

        ' ラベルのサイズ変更は、親コントロールが変わる時に計算が入り不必要に時間がかかるため
        ' 実行中はレイアウト情報を一時的に無効に
        If Not Me.Parent Is Nothing Then Me.Parent.SuspendLayout()
        ' The mask is switched to AutoSize only long enough to measure the current text. One extra
        ' font line of height is added, and the width never drops below 10. Example: measured 50
        ' by 15 with a 15-pixel font gives a 56 by 36 control.
        Input_Mask.Text = Input_Area.Text
        Input_Mask.AutoSize = True
        iWidth = Input_Mask.Size.Width
        If iWidth < 10 Then iWidth = 10
        iHeight = Input_Mask.Size.Height + Input_Mask.Font.Height + TEXTMARGIN
        Input_Mask.AutoSize = False

        _Size(iWidth + PADDINGSIZE + 1, iHeight + PADDINGSIZE + 1)
        If Not Me.Parent Is Nothing Then Me.Parent.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' When showing, the middle handles on a side are hidden if that side is shorter than 23
    ''' pixels, the room for three boxes plus two pixels. At width 22 only the six corner and
    ''' left/right boxes appear.
    ''' </summary>
    Private WriteOnly Property _FocusVisible() As Boolean
        Set(ByVal value As Boolean)
            ' ラベルのサイズ変更は、親コントロールが変わる時に計算が入り不必要に時間がかかるため
            ' 実行中はレイアウト情報を一時的に無効に
            If Not Me.Parent Is Nothing Then Me.Parent.SuspendLayout()
            Me.SuspendLayout()

            FocusBox0.Visible = value
            FocusBox1.Visible = value
            FocusBox2.Visible = value
            FocusBox3.Visible = value
            FocusBox4.Visible = value
            FocusBox5.Visible = value
            FocusBox6.Visible = value
            FocusBox7.Visible = value

            If value Then
                If Me.Size.Width < FOCUSBOX * 3 + 2 Then
                    FocusBox6.Visible = False
                    FocusBox7.Visible = False
                End If
                If Me.Size.Height < FOCUSBOX * 3 + 2 Then
                    FocusBox4.Visible = False
                    FocusBox5.Visible = False
                End If
            End If

            Me.ResumeLayout(False)
            If Not Me.Parent Is Nothing Then Me.Parent.ResumeLayout(False)
        End Set
    End Property

    Event InputStart(ByVal sender As Object)
    Event InputEnd(ByVal sender As Object)

    ''' <summary>
    ''' Hiding the handles while editing and restoring them from _Focused afterwards keeps the
    ''' Focused setting across an edit.
    ''' </summary>
    Private Sub Input_Area_ReadOnlyChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Not Me.Parent Is Nothing Then Me.Parent.SuspendLayout()
        Input_Mask.Visible = Input_Area.ReadOnly

        If Input_Area.ReadOnly Then
            _Resize()
            _FocusVisible = _Focused
            RaiseEvent InputEnd(Me)
        Else
            _FocusVisible = False
            RaiseEvent InputStart(Me)
        End If
        If Not Me.Parent Is Nothing Then Me.Parent.ResumeLayout(False)
    End Sub

    ''' <summary>
    ''' Only True has an effect; it stops mask double-clicks from starting editing, and False does
    ''' not reattach the handler.
    ''' </summary>
    WriteOnly Property SetDoubleClick() As Boolean
        Set(ByVal value As Boolean)
            If value Then RemoveHandler Input_Mask.DoubleClick, AddressOf Input_Mask_DoubleClick
        End Set
    End Property

    Public Sub Input(ByVal imeMode As ImeMode)
        Input_Area.Focus()
        Input_Area.ReadOnly = False
        Input_Area.ImeMode = imeMode
    End Sub

    Public Sub InputStop()
        Input_Area.ReadOnly = True
    End Sub

    ''' <summary>
    ''' True disables the IME for the text box; False leaves IME state uncontrolled.
    ''' </summary>
    WriteOnly Property InputMode() As Boolean
        Set(ByVal value As Boolean)
            If value = True Then
                Input_Area.ImeMode = ImeMode.Disable
            Else
                Input_Area.ImeMode = ImeMode.NoControl
            End If
        End Set
    End Property

    Property EditShortCutMenu() As ContextMenuStrip
        Get
            EditShortCutMenu = Input_Area.ContextMenuStrip
        End Get
        Set(ByVal bValue As ContextMenuStrip)
            Input_Area.ContextMenuStrip = bValue
        End Set
    End Property

    Public Shadows Property ForeColor() As Color
        Get
            ForeColor = Input_Area.ForeColor
        End Get
        Set(ByVal p_value As Color)
            Input_Area.ForeColor = p_value
            Input_Mask.ForeColor = p_value
            ' The back color is derived from the new fore color so the text stays readable, and
            ' the mask is kept in the same colors.
            Input_Area.BackColor = ReverseColor.calcReverseColor(Input_Area.ForeColor)
            Input_Mask.BackColor = Input_Area.BackColor
        End Set
    End Property

    Public Shadows Property BackColor() As Color
        Get
            BackColor = Input_Area.BackColor
        End Get
        Set(ByVal p_value As Color)
            Input_Area.BackColor = p_value
            Input_Mask.BackColor = p_value
            Input_Area.ForeColor = ReverseColor.calcReverseColor(Input_Area.BackColor)
            Input_Mask.ForeColor = Input_Area.ForeColor
        End Set
    End Property

    ''' <summary>
    ''' The handles are shown only while not editing, so setting this during editing is applied when
    ''' editing ends.
    ''' </summary>
    Property Focused() As Boolean
        Get
            Focused = _Focused
        End Get
        Set(ByVal bValue As Boolean)
            If _Focused <> bValue Then
                _Focused = bValue
                _FocusVisible = bValue
            End If
        End Set
    End Property

    Property Comment() As String
        Get
            Comment = Input_Area.Text
        End Get
        Set(ByVal p_value As String)
            If Not Me.Parent Is Nothing Then
                Me.Parent.SuspendLayout()
                Me.Visible = False
            End If
            ' The control is hidden while refitting so the size and position changes appear at
            ' once.
            Input_Area.Text = p_value

            _Resize()
            ' Position is reset to the unscaled _Location and then Scale applies _MyScale to both
            ' position and size. Example: _Location (10,20) with scale 1.5 ends at (15,30).
            MyBase.Location = _Location
            Me.Scale(_MyScale)
            If Not Me.Parent Is Nothing Then
                Me.Visible = True
                Me.Parent.ResumeLayout(False)
            End If
        End Set
    End Property

    Public Sub CommentCopy()
        If Input_Area.SelectionLength > 0 Then Input_Area.Copy()
    End Sub

    Public Sub CommentPaste()
        ' Paste runs only when the clipboard holds text.
        If Clipboard.GetDataObject.GetDataPresent(DataFormats.Text) Then Input_Area.Paste()
    End Sub

    Public Sub CommentCut()
        If Input_Area.SelectionLength > 0 Then Input_Area.Cut()
    End Sub

    Public Sub CommentDelete()
        If Input_Area.SelectionLength > 0 Then Input_Area.SelectedText = ""
    End Sub

    Public Sub CommentUndo()
        If Input_Area.CanUndo Then Input_Area.Undo()
    End Sub

    Public Sub CommentSelectAll()
        Input_Area.SelectAll()
    End Sub

    ReadOnly Property CommentCanUndo() As Boolean
        Get
            CommentCanUndo = Input_Area.CanUndo
        End Get
    End Property

    ReadOnly Property SelectedText() As String
        Get
            SelectedText = Input_Area.SelectedText
        End Get
    End Property

    ' 画面フォントの変更に対応するため
    Public Sub MyScale(ByVal newScale As SizeF)
        If newScale.Equals(_MyScale) Then Exit Sub   ' 通常は、一時的に親の Scale を Reset された場合
        Dim oldScale As SizeF = _MyScale
        _MyScale = newScale
        ' Scale multiplies the current size, so only the ratio to the previous scale is applied.
        ' Going from 1.25 to 1.5 scales by 1.2.
        Me.Scale(New SizeF(newScale.Width / oldScale.Width, newScale.Height / oldScale.Height))
    End Sub


    '---------------------------------------------------------------------------
    '   class BrisaFen
    '       Public Property Location
    '
    '   機能     : コメントコントロールのロケーション情報を設定します。
    '
    '   パラメータ: p_value As Point 、座標
    '
    '   戻り値   : なし
    '
    '---------------------------------------------------------------------------
    Public Overloads Property Location() As Point
        Get
            Location = _Location
        End Get
        Set(ByVal p_value As Point)
            _Location.X = p_value.X
            _Location.Y = p_value.Y
            Dim newLocation As Point
            ' The stored point stays unscaled, so later MyScale or Comment calls can recompute the
            ' scaled position from it.
            newLocation = New Point(p_value.X * _MyScale.Width, p_value.Y * _MyScale.Height)
            MyBase.Location = newLocation
        End Set
    End Property
End Class
