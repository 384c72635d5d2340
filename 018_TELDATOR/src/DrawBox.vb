''' <summary>
''' Draws rectangles on a parent control out of four black 1-pixel Label controls, one per edge, so
''' the outline sits above the parent's other children without custom painting. MouseMoveBox follows
''' a dragged item: Initialize records the press point, the item's offset and its size in unscaled
''' units, CurrentPoint moves the outline with the mouse, and Distance and BaseParent report the
''' result; MyScale redraws the outline at a new zoom. MouseSelectBox is a rubber-band selection
''' anchored at the press point and clipped to the panel area under that point. Reset hides either
''' box and marks its anchor as -1,-1.
''' </summary>
Friend Class MouseMoveBox : Implements IDisposable

#Region " IDisposable Support "

    Protected disposed As Boolean = False

    ''' <summary>
    ''' Releases the four edge labels only on an explicit Dispose, detaching each from its parent
    ''' first; the disposed flag turns later calls into no-ops.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then

                _tLine.Parent = Nothing
                _tLine.Dispose()
                _lLine.Parent = Nothing
                _lLine.Dispose()
                _rLine.Parent = Nothing
                _rLine.Dispose()
                _bLine.Parent = Nothing
                _bLine.Dispose()
                _baseParent = Nothing

                _PointIni = Nothing

            End If
        End If
        Me.disposed = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    ''' <summary>
    ''' Set and read by the caller; Initialize and Reset both clear these two flags.
    ''' </summary>
    Private _isMoveAction As Boolean
    Private _isPaste As Boolean

    Private _baseParent As Control             '基準となるコントロール
    Private _tLine As Label                    '上頂点とライン
    Private _lLine As Label                    '左頂点とライン
    Private _rLine As Label                    '右上頂点とライン
    Private _bLine As Label                    '下頂点とライン
    Private _PointIni As Point                 '初期ポイント
    Private _PointCur As Point                 '現在ポイント

    ''' <summary>
    ''' Offset from the press point to the item's top-left corner in unscaled units (pixels divided
    ''' by _MyScale), so it stays valid when the zoom changes.
    ''' </summary>
    Private _OffsetX As Integer
    Private _OffsetY As Integer
    ''' <summary>
    ''' Item size in unscaled units; the MyScale setter multiplies it back to pixels.
    ''' </summary>
    Private _Size As Size
    ''' <summary>
    ''' Pixels per unscaled unit on each axis. Input is divided by it and output multiplied, so a
    ''' zero component makes the divisions produce infinity, which CInt rejects with an
    ''' OverflowException.
    ''' </summary>
    Private _MyScale As SizeF
    ''' <summary>
    ''' Panel area under the press point as given by ProgramPanel.PanelAreaType; AreaNone after
    ''' Reset.
    ''' </summary>
    Private _PanelType As ProgramPanel.TypePanelArea

    ''' <summary>Creates the four 1-pixel outline labels at the given scale, hidden.</summary>
    Public Sub New(ByVal scale As SizeF)
        _tLine = NewLine()
        _lLine = NewLine()
        _rLine = NewLine()
        _bLine = NewLine()
        _MyScale = scale
        Reset()
    End Sub

    ''' <summary>
    ''' With AutoSize off the label keeps exactly the size it is given, and its black background is
    ''' what draws the line.
    ''' </summary>
    Private Shared Function NewLine() As Label
        Dim l As New Label
        l.AutoSize = False
        l.BackColor = Color.Black
        l.Size = New Size(1, 1)
        l.Visible = False
        Return l
    End Function

    ''' <summary>
    ''' Starts a move from a press at mousePoint on an item at location with the given size, all in
    ''' scaled pixels. At scale 2, mousePoint (100,60) and location (80,40) give _PointIni (50,30)
    ''' and offsets (-10,-10), so the outline starts at (80,40). CInt rounds to the nearest unscaled
    ''' unit, with halves going to even.
    ''' </summary>
    Public Sub Initialize(ByVal mousePoint As Point, ByVal location As Point, ByVal size As Size)
        _isMoveAction = False
        _isPaste = False
        _baseParent = Nothing
        ' With _baseParent already cleared, the outline starts parentless and the first non-null
        ' Parent assigned afterwards becomes BaseParent.
        Me.Parent = Nothing
        ' The lines are visible but show nothing until the caller assigns a Parent.
        Me.Visible = True

        _PointIni.X = CInt(mousePoint.X / _MyScale.Width)
        _PointIni.Y = CInt(mousePoint.Y / _MyScale.Height)
        _PanelType = ProgramPanel.PanelAreaType(mousePoint, _MyScale)

        _OffsetX = CInt(location.X / _MyScale.Width) - _PointIni.X
        _OffsetY = CInt(location.Y / _MyScale.Height) - _PointIni.Y

        _Size.Width = CInt(size.Width / _MyScale.Width)
        _Size.Height = CInt(size.Height / _MyScale.Height)

        ' The lines are sized in scaled pixels; only the stored _Size is unscaled.
        _tLine.Size = New Size(size.Width, 1)
        _lLine.Size = New Size(1, size.Height)
        _rLine.Size = New Size(1, size.Height)
        _bLine.Size = New Size(size.Width, 1)

        ' This call must come after the offsets and line sizes are set, because CurrentPoint
        ' positions the lines from them.
        CurrentPoint(mousePoint)
    End Sub

    ''' <summary>
    ''' Hides the box and sets the -1,-1 press point; the parent and line sizes are left as they
    ''' are.
    ''' </summary>
    Public Sub Reset()
        _isMoveAction = False
        _isPaste = False
        _baseParent = Nothing
        Me.Visible = False
        _PanelType = ProgramPanel.TypePanelArea.AreaNone

        _PointIni.X = -1
        _PointIni.Y = -1
    End Sub

    Public Property Parent() As Control
        Get
            Return _tLine.Parent
        End Get
        Set(ByVal value As Control)
            ' Only the first parent assigned since Initialize or Reset is kept, so moving the
            ' outline onto other controls during a drag leaves BaseParent unchanged.
            If _baseParent Is Nothing Then _baseParent = value

            ' Layout is suspended so the four reparenting steps are applied as one batch;
            ' BringToFront puts each line above the parent's existing children.
            If Not value Is Nothing Then value.SuspendLayout()
            _tLine.Parent = value
            _tLine.BringToFront()
            _lLine.Parent = value
            _lLine.BringToFront()
            _rLine.Parent = value
            _rLine.BringToFront()
            _bLine.Parent = value
            _bLine.BringToFront()
            If Not value Is Nothing Then value.ResumeLayout(False)
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return _tLine.Visible
        End Get
        Set(ByVal value As Boolean)
            ' The parent is read from the top line, which the Parent setter keeps in step with the
            ' other three.
            If Not _tLine.Parent Is Nothing Then _tLine.Parent.SuspendLayout()
            _tLine.Visible = value
            _lLine.Visible = value
            _rLine.Visible = value
            _bLine.Visible = value
            If Not _tLine.Parent Is Nothing Then _tLine.Parent.ResumeLayout(False)
        End Set
    End Property

    Public ReadOnly Property BaseParent() As Control
        Get
            Return _baseParent
        End Get
    End Property

    ''' <summary>
    ''' Keeps the outline at its press-time offset from the mouse. Continuing the Initialize example
    ''' at scale 2, mousePoint (120,70) gives tempX 120-20=100 and tempY 70-20=50, and _PointCur
    ''' becomes (60,35).
    ''' </summary>
    Public Sub CurrentPoint(ByVal mousePoint As Point)
        _PointCur.X = CInt(mousePoint.X / _MyScale.Width)
        _PointCur.Y = CInt(mousePoint.Y / _MyScale.Height)

        Dim tempX As Integer = mousePoint.X + CInt(_OffsetX * _MyScale.Width)
        Dim tempY As Integer = mousePoint.Y + CInt(_OffsetY * _MyScale.Height)

        _tLine.Location = New Point(tempX, tempY)
        _lLine.Location = New Point(tempX, tempY)
        ' The right and bottom lines sit at x+width and y+height, so the outline covers width+1 by
        ' height+1 pixels.
        _rLine.Location = New Point(tempX + _tLine.Width, tempY)
        _bLine.Location = New Point(tempX, tempY + _lLine.Height)
    End Sub

    Public ReadOnly Property Rectangle() As Rectangle
        Get
            ' Built from the lines' current pixel positions, so it reflects the last CurrentPoint
            ' or MyScale update.
            Return New Rectangle(_tLine.Left, _lLine.Top, _tLine.Width, _lLine.Height)
        End Get
    End Property

    ''' <summary>
    ''' Gives the rectangle the outline would have at mousePoint, using the same offset arithmetic
    ''' as CurrentPoint, without moving any line.
    ''' </summary>
    Public ReadOnly Property Rectangle(ByVal mousePoint As Point) As Rectangle
        Get
            Return New Rectangle(mousePoint.X + CInt(_OffsetX * _MyScale.Width), mousePoint.Y + CInt(_OffsetY * _MyScale.Height), _tLine.Width, _lLine.Height)
        End Get
    End Property

    Public ReadOnly Property Location() As Point
        Get
            Return _tLine.Location
        End Get
    End Property

    Public ReadOnly Property Size() As Size
        Get
            Return New Size(_tLine.Width, _lLine.Height)
        End Get
    End Property

    Public ReadOnly Property Distance() As Point
        Get
            ' Move since the press in unscaled units; with the examples above, (60,35)-(50,30)
            ' gives (10,5). After Reset it is measured from -1,-1.
            Return New Point(_PointCur.X - _PointIni.X, _PointCur.Y - _PointIni.Y)
        End Get
    End Property

    Public Property IsMoveAction() As Boolean
        Get
            Return _isMoveAction
        End Get
        Set(ByVal value As Boolean)
            _isMoveAction = value
        End Set
    End Property

    Public Property IsPaste() As Boolean
        Get
            Return _isPaste
        End Get
        Set(ByVal value As Boolean)
            _isPaste = value
        End Set
    End Property

    Public ReadOnly Property PanelType() As ProgramPanel.TypePanelArea
        Get
            Return _PanelType
        End Get
    End Property

    Public Property MyScale() As SizeF
        Get
            Return _MyScale
        End Get
        Set(ByVal value As SizeF)
            _MyScale = value

            ' _PointCur, the offsets and _Size are unscaled, so multiplying them by the new scale
            ' redraws the box at the new zoom.
            Dim x As Integer = CInt(_PointCur.X * _MyScale.Width) + CInt(_OffsetX * _MyScale.Width)
            Dim y As Integer = CInt(_PointCur.Y * _MyScale.Height) + CInt(_OffsetY * _MyScale.Height)
            Dim w As Integer = CInt(_Size.Width * _MyScale.Width)
            Dim h As Integer = CInt(_Size.Height * _MyScale.Height)

            ' With _PointCur (60,35), offset -10 and width 30, a scale of 1.5 puts the left edge
            ' at 90-15=75 and the width at 45. Position and offset are rounded separately, so the
            ' edge can differ by a pixel from what CurrentPoint would give.
            _tLine.Location = New Point(x, y)
            _tLine.Size = New Size(w, 1)
            _lLine.Location = New Point(x, y)
            _lLine.Size = New Size(1, h)
            _rLine.Location = New Point(x + w, y)
            _rLine.Size = New Size(1, h)
            _bLine.Location = New Point(x, y + h)
            _bLine.Size = New Size(w, 1)
        End Set
    End Property

End Class
''' <summary>
''' Rubber-band box from the anchor set by Initialize to the latest CurrentPoint, kept in scaled
''' pixels only.
''' </summary>
Friend Class MouseSelectBox : Implements IDisposable

#Region " IDisposable Support "

    Protected disposed As Boolean = False

    ''' <summary>
    ''' Same disposal as MouseMoveBox: the four labels are detached and released once.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposed Then
            If disposing Then

                _tLine.Parent = Nothing
                _tLine.Dispose()
                _lLine.Parent = Nothing
                _lLine.Dispose()
                _rLine.Parent = Nothing
                _rLine.Dispose()
                _bLine.Parent = Nothing
                _bLine.Dispose()

            End If
        End If
        Me.disposed = True
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

#End Region

    Private _tLine As Label                    '上頂点とライン
    Private _lLine As Label                    '左頂点とライン
    Private _rLine As Label                    '右上頂点とライン
    Private _bLine As Label                    '下頂点とライン
    ''' <summary>
    ''' Anchor of the selection in scaled pixels; -1,-1 after Reset.
    ''' </summary>
    Private _mousePoint As Point               '初期ポイント
    Private _MyScale As SizeF


    ''' <summary>Creates the four 1-pixel outline labels at the given scale, hidden.</summary>
    Public Sub New(ByVal scale As SizeF)
        _tLine = NewLine()
        _lLine = NewLine()
        _rLine = NewLine()
        _bLine = NewLine()
        _MyScale = scale
        Reset()
    End Sub

    Private Shared Function NewLine() As Label
        Dim l As New Label
        l.AutoSize = False
        l.BackColor = Color.Black
        l.Size = New Size(1, 1)
        l.Visible = False
        Return l
    End Function

    ''' <summary>
    ''' Draws a zero-size box at the anchor but does not show it; the caller sets Visible.
    ''' </summary>
    Public Sub Initialize(ByVal mousePoint As Point)
        _mousePoint = mousePoint
        CurrentPoint(mousePoint)
    End Sub

    ''' <summary>
    ''' Hides the box and marks the anchor as -1,-1; the parent is kept.
    ''' </summary>
    Public Sub Reset()
        Me.Visible = False

        _mousePoint.X = -1
        _mousePoint.Y = -1
    End Sub

    Public Property Parent() As Control
        Get
            Return _tLine.Parent
        End Get
        Set(ByVal value As Control)
            If Not value Is Nothing Then value.SuspendLayout()
            _tLine.Parent = value
            _tLine.BringToFront()
            _lLine.Parent = value
            _lLine.BringToFront()
            _rLine.Parent = value
            _rLine.BringToFront()
            _bLine.Parent = value
            _bLine.BringToFront()
            If Not value Is Nothing Then value.ResumeLayout(False)
        End Set
    End Property

    Public Property Visible() As Boolean
        Get
            Return _tLine.Visible
        End Get
        Set(ByVal value As Boolean)
            If Not _tLine.Parent Is Nothing Then _tLine.Parent.SuspendLayout()
            _tLine.Visible = value
            _lLine.Visible = value
            _rLine.Visible = value
            _bLine.Visible = value
            If Not _tLine.Parent Is Nothing Then _tLine.Parent.ResumeLayout(False)
        End Set
    End Property

    ''' <summary>
    ''' Turns the anchor and mousePoint into a top-left corner and a non-negative size, whichever
    ''' way the mouse moved, then clips to the rectangle that ProgramPanel.PanelAreaRectangle gives
    ''' for the anchor.
    ''' </summary>
    Public Sub CurrentPoint(ByVal mousePoint As Point)
        Dim x As Integer = CInt(IIf(_mousePoint.X <= mousePoint.X, _mousePoint.X, mousePoint.X))
        Dim y As Integer = CInt(IIf(_mousePoint.Y <= mousePoint.Y, _mousePoint.Y, mousePoint.Y))
        Dim w As Integer = Math.Abs(mousePoint.X - _mousePoint.X)
        Dim h As Integer = Math.Abs(mousePoint.Y - _mousePoint.Y)
        Dim myRect As Rectangle = ProgramPanel.PanelAreaRectangle(_mousePoint, _MyScale)

        ' For an area spanning X 100 to 300 with anchor X 150: mouse X 80 gives x 80, w 70,
        ' clipped to x 100, w 50; mouse X 350 gives x 150, w 200, clipped to w 150.
        If x < myRect.X Then
            w = w + (x - myRect.X)
            x = myRect.X
        ElseIf myRect.Right < x + w Then
            w = myRect.Right - x
        End If

        If y < myRect.Y Then
            h = h + (y - myRect.Y)
            y = myRect.Y
        ElseIf myRect.Bottom < y + h Then
            h = myRect.Bottom - y
        End If

        ' Layout is suspended so the eight position and size changes are applied together.
        If Not _tLine.Parent Is Nothing Then _tLine.Parent.SuspendLayout()
        _tLine.Location = New Point(x, y)
        _tLine.Size = New Size(w, 1)
        _lLine.Location = New Point(x, y)
        _lLine.Size = New Size(1, h)
        _rLine.Location = New Point(x + w, y)
        _rLine.Size = New Size(1, h)
        _bLine.Location = New Point(x, y + h)
        _bLine.Size = New Size(w, 1)
        If Not _tLine.Parent Is Nothing Then _tLine.Parent.ResumeLayout(False)
    End Sub

    Public ReadOnly Property Rectangle() As Rectangle
        Get
            Return New Rectangle(_tLine.Left, _lLine.Top, _tLine.Width, _lLine.Height)
        End Get
    End Property

    Public Property MyScale() As SizeF
        Get
            Return _MyScale
        End Get
        Set(ByVal value As SizeF)
            ' Only stores the scale; nothing is redrawn until the next CurrentPoint, which uses it
            ' for the clipping area.
            _MyScale = value
        End Set
    End Property

End Class
