''' <summary>
''' One control loop of the PartsData panel: tag and unit, PV/SV/MV bar graphs with their values,
''' the control mode and function texts, and one button per operation mode (PNO_LS selection).
''' </summary>
Public Class Loopctrl
    Inherits UserControl

    ''' <summary>Number of decimals of a value (PNO_SCDPn, DP rules dp_0..dp_5).</summary>
    Public Enum DecimalPoint
        Non = 0
        DP1 = 1
        DP2 = 2
        DP3 = 3
        DP4 = 4
        DP5 = 5
    End Enum

    ''' <summary>Raised when an operation-mode button is clicked; index = selection index of PNO_LS.</summary>
    Friend Event ModeButtonClick(ByVal index As Integer)

    Private ReadOnly _title As New Label
    Private ReadOnly _tag As New Label
    Private ReadOnly _mode As New Label
    Private ReadOnly _bars As New TableLayoutPanel
    ''' <summary>
    ''' The three arrays share one index: 0 is PV, 1 is SV and 2 is MV, matching the columns built
    ''' in the constructor.
    ''' </summary>
    Private ReadOnly _barPanels(2) As Panel
    Private ReadOnly _valueLabels(2) As Label
    ''' <summary>
    ''' Fill level of each bar, from 0 to 100, set by SetValues and read by Bar_Paint.
    ''' </summary>
    Private ReadOnly _percent(2) As Single
    Private ReadOnly _buttons As New FlowLayoutPanel
    ''' <summary>
    ''' Engineering-scale limits of PV and SV; they stay 0 to 100 until SetScale is called.
    ''' </summary>
    Private _top As Double = 100
    Private _under As Double = 0
    ''' <summary>
    ''' -1 matches no button, because button tags start at 0, so nothing is highlighted until a mode
    ''' is selected.
    ''' </summary>
    Private _selectedMode As Integer = -1

    Public Sub New()
        Dim names() As String = {"PV", "SV", "MV"}
        Dim colors() As Color = {Color.Red, Color.Green, Color.Blue}

        Me.Size = New Size(200, 240)
        _title.Dock = DockStyle.Top
        _title.Height = 18
        _title.Font = New Font(Me.Font, FontStyle.Bold)
        _tag.Dock = DockStyle.Top
        _tag.Height = 18
        _mode.Dock = DockStyle.Top
        _mode.Height = 18

        _bars.Dock = DockStyle.Fill
        _bars.ColumnCount = 3
        _bars.RowCount = 3
        For i As Integer = 0 To 2
            _bars.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 33.3F))
        Next
        ' Header row and value row have fixed heights; the bar row takes the rest of the height.
        _bars.RowStyles.Add(New RowStyle(SizeType.Absolute, 18))
        _bars.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        _bars.RowStyles.Add(New RowStyle(SizeType.Absolute, 20))
        For i As Integer = 0 To 2
            Dim head As New Label With {.Text = names(i), .TextAlign = ContentAlignment.MiddleCenter, .Dock = DockStyle.Fill}
            ' The panel's Tag holds the bar's fill colour, which Bar_Paint reads back.
            Dim bar As New Panel With {.Dock = DockStyle.Fill, .BorderStyle = BorderStyle.FixedSingle, .BackColor = Color.White, .Tag = colors(i)}
            Dim value As New Label With {.Text = "", .TextAlign = ContentAlignment.MiddleCenter, .Dock = DockStyle.Fill}
            AddHandler bar.Paint, AddressOf Bar_Paint
            _barPanels(i) = bar
            _valueLabels(i) = value
            _bars.Controls.Add(head, i, 0)
            _bars.Controls.Add(bar, i, 1)
            _bars.Controls.Add(value, i, 2)
        Next

        _buttons.Dock = DockStyle.Bottom
        _buttons.Height = 30

        ' Docked controls are laid out from the last added to the first, so _title lands at the
        ' very top, then _tag and _mode, the button strip at the bottom, and the Fill table gets
        ' the space left over.
        Me.Controls.Add(_bars)
        Me.Controls.Add(_buttons)
        Me.Controls.Add(_mode)
        Me.Controls.Add(_tag)
        Me.Controls.Add(_title)
    End Sub

    Friend WriteOnly Property Title() As String
        Set(ByVal value As String)
            _title.Text = value
        End Set
    End Property

    ''' <summary>Tag name and engineering unit of the loop.</summary>
    Friend Sub SetTag(ByVal tagName As String, ByVal unit As String)
        _tag.Text = tagName & "  [" & unit & "]"
    End Sub

    ''' <summary>Control mode and control function texts of the loop.</summary>
    Friend Sub SetModeText(ByVal text As String)
        _mode.Text = text
    End Sub

    ''' <summary>PV/SV scale: raw scale values with ScaleDP decimals (e.g. 1000 with DP 1 = 100.0).</summary>
    Friend Sub SetScale(ByVal topScale As Integer, ByVal underScale As Integer, ByVal scaleDP As Integer)
        ' A negative decimal count is treated as 0, so the raw values are used unchanged.
        If scaleDP < 0 Then scaleDP = 0
        ' For example, topScale 2000 and underScale -500 with scaleDP 2 give 20.00 and -5.00.
        _top = topScale / (10 ^ scaleDP)
        _under = underScale / (10 ^ scaleDP)
    End Sub

    ''' <summary>PV, SV (engineering scale) and MV (percent) as the texts read from the controller.</summary>
    Friend Sub SetValues(ByVal pv As String, ByVal sv As String, ByVal mv As String)
        Dim texts() As String = {pv, sv, mv}
        For i As Integer = 0 To 2
            _valueLabels(i).Text = texts(i)
            Dim v As Double
            ' Text that does not parse is still shown in the label, but its bar is empty.
            If Double.TryParse(texts(i), v) Then
                ' MV is already a percentage; PV and SV are mapped onto the scale, for example 50
                ' on a 0 to 200 scale gives 25.
                If i = 2 Then
                    _percent(i) = CSng(v)
                ElseIf _top <> _under Then
                    _percent(i) = CSng((v - _under) * 100 / (_top - _under))
                Else
                    ' Equal limits would divide by zero, so the bar is left empty instead.
                    _percent(i) = 0
                End If
            Else
                _percent(i) = 0
            End If
            ' Values outside the scale are clamped, so 130 draws a full bar and -10 an empty one.
            _percent(i) = Math.Max(0, Math.Min(100, _percent(i)))
            ' Invalidate makes the panel repaint through Bar_Paint with the new level.
            _barPanels(i).Invalidate()
        Next
    End Sub

    ''' <summary>One button per operation-mode selection text.</summary>
    Friend Sub SetModes(ByVal modes() As String)
        ' Earlier buttons are removed first, so Nothing leaves the strip empty.
        _buttons.Controls.Clear()
        If IsNothing(modes) Then Exit Sub
        For i As Integer = 0 To modes.Length - 1
            ' Tag holds the selection index, read by SelectedMode and by the click handler.
            Dim b As New Button With {.Text = modes(i), .Tag = i, .Width = 48, .Height = 24}
            AddHandler b.Click, AddressOf ModeButton_Click
            _buttons.Controls.Add(b)
        Next
        ' Reapplies the current highlight to the newly created buttons.
        SelectedMode = _selectedMode
    End Sub

    ''' <summary>Highlights the button of the current operation mode.</summary>
    Friend Property SelectedMode() As Integer
        Get
            Return _selectedMode
        End Get
        Set(ByVal value As Integer)
            _selectedMode = value
            ' A value that matches no Tag, such as -1, leaves every button in its normal colour.
            For Each b As Button In _buttons.Controls
                If CInt(b.Tag) = value Then
                    b.BackColor = Color.LightGreen
                Else
                    b.BackColor = SystemColors.Control
                    b.UseVisualStyleBackColor = True
                End If
            Next
        End Set
    End Property

    Friend Property ModesEnabled() As Boolean
        Get
            Return _buttons.Enabled
        End Get
        Set(ByVal value As Boolean)
            ' Disabling the strip disables every mode button inside it.
            _buttons.Enabled = value
        End Set
    End Property

    Private Sub ModeButton_Click(ByVal sender As Object, ByVal e As EventArgs)
        RaiseEvent ModeButtonClick(CInt(CType(sender, Button).Tag))
    End Sub

    Private Sub Bar_Paint(ByVal sender As Object, ByVal e As PaintEventArgs)
        Dim bar As Panel = CType(sender, Panel)
        Dim i As Integer = Array.IndexOf(_barPanels, bar)
        ' For example, a bar 100 pixels high at 25 percent fills 25 pixels, drawn from y = 75 down
        ' to the bottom edge.
        Dim h As Integer = CInt(bar.ClientSize.Height * _percent(i) / 100)
        Using br As New SolidBrush(CType(bar.Tag, Color))
            e.Graphics.FillRectangle(br, 0, bar.ClientSize.Height - h, bar.ClientSize.Width, h)
        End Using
    End Sub
End Class
