' Lays out a fixed panel of five regions in unscaled design units: a left page strip, an input
' band, a module area, an output band and a right page strip. It maps those regions to screen
' pixels by multiplying by a SizeF factor. MyScale stores that factor in _MyScale, sizes the
' control and repaints, and OnPaint then fills each region using the scaled rectangles. The shared
' area properties classify a scaled mouse point into a region, return that region's rectangle, or
' turn the point into an unscaled offset inside it. AreaPointToPanelPoint goes the other way,
' adding a region's unscaled origin to an area-relative point.
Imports YSSAddin

Partial Public Class ProgramPanel

#Region " Constant "
    ''' <summary>
    ''' AreaControl is never returned by PanelAreaType, and PanelAreaRectangle maps it, like
    ''' AreaNone, to the empty rectangle.
    ''' </summary>
    Public Enum TypePanelArea
        AreaNone = -1
        AreaControl = 0
        AreaPagePrev
        AreaInput
        AreaModule
        AreaOutput
        AreaPageNext
    End Enum

    ''' <summary>
    ''' These are design units before scaling; the whole panel is 150 + 1168 + 150 = 1468 wide and
    ''' 72 + 1500 + 102 = 1674 high.
    ''' </summary>
    Private Const W_Page As Integer = 150
    Private Const W_Module As Integer = 1168
    Private Const H_Input As Integer = 72
    Private Const H_Module As Integer = 1500
    Private Const H_Output As Integer = 102

    Private Const W_Disp As Integer = W_Page + W_Module + W_Page
    Private Const H_Disp As Integer = H_Input + H_Module + H_Output

    ''' <summary>
    ''' X_Page_N = 1318 is where the right page strip starts, and Y_Output = 1572 is the top of the
    ''' output band.
    ''' </summary>
    Private Const X_Page_N As Integer = W_Page + W_Module
    Private Const Y_Output As Integer = +H_Input + H_Module

    ''' <summary>
    ''' This empty rectangle at the origin is returned when a point or area type matches no region.
    ''' </summary>
    Private Shared ReadOnly RECANGLE_None As New Rectangle(0, 0, 0, 0)
#End Region

#Region " Rectangle "
    ''' <summary>
    ''' Both page strips span the full 1674 height, and the three middle bands share x = 150 and
    ''' width 1168, stacked at y = 0, 72 and 1572, so the five regions tile the panel without
    ''' overlap; the control rectangle has the same bounds as the left page strip.
    ''' </summary>
    Private Shared ReadOnly _RECTANGLE_PageInput As New Rectangle(0, 0, W_Page, H_Input + H_Module + H_Output)
    Private Shared ReadOnly _RECTANGLE_Input As New Rectangle(W_Page, 0, W_Disp - W_Page - W_Page, H_Input)
    Private Shared ReadOnly _RECTANGLE_Module As New Rectangle(W_Page, H_Input, W_Disp - W_Page - W_Page, H_Module)
    Private Shared ReadOnly _RECTANGLE_Output As New Rectangle(W_Page, H_Input + H_Module, W_Disp - W_Page - W_Page, H_Output)
    Private Shared ReadOnly _RECTANGLE_PageOutput As New Rectangle(X_Page_N, 0, W_Page, H_Input + H_Module + H_Output)
    Private Shared ReadOnly _RECTANGEL_Control As New Rectangle(0, 0, W_Page, H_Disp)

    Public Shared ReadOnly Property RECTANGLE_PageInput() As Rectangle
        Get
            Return _RECTANGLE_PageInput
        End Get
    End Property

    ''' <summary>
    ''' Each factor overload scales X, Y, width and height separately with CInt, which rounds to
    ''' nearest with halves going to even; at factor 0.5 the module band (150, 72, 1168, 1500)
    ''' becomes (75, 36, 584, 750).
    ''' </summary>
    Public Shared ReadOnly Property RECTANGLE_PageInput(ByVal factor As SizeF) As Rectangle
        Get
            Return New Rectangle(CInt(_RECTANGLE_PageInput.X * factor.Width), CInt(_RECTANGLE_PageInput.Y * factor.Height), _
                                 CInt(_RECTANGLE_PageInput.Width * factor.Width), CInt(_RECTANGLE_PageInput.Height * factor.Height))
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGLE_Input() As Rectangle
        Get
            Return _RECTANGLE_Input
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGLE_Input(ByVal factor As SizeF) As Rectangle
        Get
            Return New Rectangle(CInt(_RECTANGLE_Input.X * factor.Width), CInt(_RECTANGLE_Input.Y * factor.Height), _
                                 CInt(_RECTANGLE_Input.Width * factor.Width), CInt(_RECTANGLE_Input.Height * factor.Height))
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGLE_Module() As Rectangle
        Get
            Return _RECTANGLE_Module
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGLE_Module(ByVal factor As SizeF) As Rectangle
        Get
            Return New Rectangle(CInt(_RECTANGLE_Module.X * factor.Width), CInt(_RECTANGLE_Module.Y * factor.Height), _
                                 CInt(_RECTANGLE_Module.Width * factor.Width), CInt(_RECTANGLE_Module.Height * factor.Height))
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGLE_Output() As Rectangle
        Get
            Return _RECTANGLE_Output
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGLE_Output(ByVal factor As SizeF) As Rectangle
        Get
            Return New Rectangle(CInt(_RECTANGLE_Output.X * factor.Width), CInt(_RECTANGLE_Output.Y * factor.Height), _
                                 CInt(_RECTANGLE_Output.Width * factor.Width), CInt(_RECTANGLE_Output.Height * factor.Height))
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGLE_PageOutput() As Rectangle
        Get
            Return _RECTANGLE_PageOutput
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGLE_PageOutput(ByVal factor As SizeF) As Rectangle
        Get
            Return New Rectangle(CInt(_RECTANGLE_PageOutput.X * factor.Width), CInt(_RECTANGLE_PageOutput.Y * factor.Height), _
                                 CInt(_RECTANGLE_PageOutput.Width * factor.Width), CInt(_RECTANGLE_PageOutput.Height * factor.Height))
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGEL_Control() As Rectangle
        Get
            Return _RECTANGEL_Control
        End Get
    End Property

    Public Shared ReadOnly Property RECTANGEL_Control(ByVal factor As SizeF) As Rectangle
        Get
            Return New Rectangle(CInt(_RECTANGEL_Control.X * factor.Width), CInt(_RECTANGEL_Control.Y * factor.Height), _
                                 CInt(_RECTANGEL_Control.Width * factor.Width), CInt(_RECTANGEL_Control.Height * factor.Height))
        End Get
    End Property
#End Region

#Region " Color "
    ReadOnly COLOR_PanelPageInput As Color = System.Drawing.Color.LavenderBlush
    ReadOnly COLOR_PanelInput As Color = System.Drawing.Color.Gray
    ReadOnly COLOR_PanelModule As Color = System.Drawing.Color.FromArgb(&HFF40)
    ReadOnly COLOR_PanelOutput As Color = System.Drawing.Color.Gray
    ''' <summary>
    ''' Instance fields are initialised in declaration order, so this copies the page input colour
    ''' that is already set.
    ''' </summary>
    ReadOnly COLOR_PanelPageOutput As Color = COLOR_PanelPageInput
#End Region

    ''' <summary>
    ''' OnPaint reads this scale factor; it stays (0, 0) until MyScale is called, so every painted
    ''' rectangle has zero size before then.
    ''' </summary>
    Private _MyScale As SizeF

#Region " Panel Paint "
    ''' <summary>
    ''' Fills the five regions at the current scale first, then calls the base handler so Paint
    ''' subscribers draw on top of the backgrounds.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        Using brush As New SolidBrush(COLOR_PanelPageInput)
            e.Graphics.FillRectangle(brush, RECTANGLE_PageInput(_MyScale))
        End Using
        Using brush As New SolidBrush(COLOR_PanelInput)
            e.Graphics.FillRectangle(brush, RECTANGLE_Input(_MyScale))
        End Using
        Using brush As New SolidBrush(COLOR_PanelModule)
            e.Graphics.FillRectangle(brush, RECTANGLE_Module(_MyScale))
        End Using
        Using brush As New SolidBrush(COLOR_PanelOutput)
            e.Graphics.FillRectangle(brush, RECTANGLE_Output(_MyScale))
        End Using
        Using brush As New SolidBrush(COLOR_PanelPageOutput)
            e.Graphics.FillRectangle(brush, RECTANGLE_PageOutput(_MyScale))
        End Using
        MyBase.OnPaint(e)
    End Sub
#End Region

#Region " Panel Location "
    '----------------------------------------------------------------------
    ' Procedure:    MyScale
    ' Description:  Displayの調整
    ' History:      2009/03/28
    ' Parameters:   factor      [IN]    調整比率
    '----------------------------------------------------------------------
    Public Sub MyScale(ByVal factor As SizeF)
        ' Refresh repaints at once through OnPaint, which reads _MyScale, so the factor must be
        ' stored before that call.
        Me._MyScale = factor
        ' At factor (0.5, 0.5) the panel becomes CInt(734) by CInt(837) = 734 by 837 pixels.
        Me.Width = CInt(W_Disp * _MyScale.Width)
        Me.Height = CInt(H_Disp * _MyScale.Height)
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Tests the regions in a fixed order against the scaled rectangles. Contains includes the left
    ''' and top edges but not the right and bottom, so at factor 1, x = 149 lies in the
    ''' previous-page strip while x = 150 already falls in a middle band. For example, (200, 100)
    ''' misses the strip and the input band (y ≥ 72) and lands in AreaModule, and any point at x ≥
    ''' 1468 gives AreaNone.
    ''' </summary>
    Public Shared ReadOnly Property PanelAreaType(ByVal mousePoint As Point, ByVal factor As SizeF) As TypePanelArea
        Get
            If RECTANGLE_PageInput(factor).Contains(mousePoint) Then
                Return TypePanelArea.AreaPagePrev
            ElseIf RECTANGLE_Input(factor).Contains(mousePoint) Then
                Return TypePanelArea.AreaInput
            ElseIf RECTANGLE_Module(factor).Contains(mousePoint) Then
                Return TypePanelArea.AreaModule
            ElseIf RECTANGLE_Output(factor).Contains(mousePoint) Then
                Return TypePanelArea.AreaOutput
            ElseIf RECTANGLE_PageOutput(factor).Contains(mousePoint) Then
                Return TypePanelArea.AreaPageNext
            End If
            Return TypePanelArea.AreaNone
        End Get
    End Property

    ''' <summary>
    ''' Returns the scaled rectangle for a region type; AreaNone and AreaControl fall through to the
    ''' empty rectangle.
    ''' </summary>
    Public Shared ReadOnly Property PanelAreaRectangle(ByVal panelAreaType As TypePanelArea, ByVal factor As SizeF) As Rectangle
        Get
            Select Case panelAreaType
                Case TypePanelArea.AreaPagePrev
                    Return ProgramPanel.RECTANGLE_PageInput(factor)
                Case TypePanelArea.AreaInput
                    Return ProgramPanel.RECTANGLE_Input(factor)
                Case TypePanelArea.AreaModule
                    Return ProgramPanel.RECTANGLE_Module(factor)
                Case TypePanelArea.AreaOutput
                    Return ProgramPanel.RECTANGLE_Output(factor)
                Case TypePanelArea.AreaPageNext
                    Return ProgramPanel.RECTANGLE_PageOutput(factor)
            End Select
            Return ProgramPanel.RECANGLE_None
        End Get
    End Property

    ''' <summary>
    ''' Uses the same test order as PanelAreaType but returns the matching scaled rectangle itself,
    ''' so its Location is the region origin in pixels.
    ''' </summary>
    Public Shared ReadOnly Property PanelAreaRectangle(ByVal mousePoint As Point, ByVal factor As SizeF) As Rectangle
        Get
            Dim rec As Rectangle = RECTANGLE_PageInput(factor)
            If rec.Contains(mousePoint) Then Return rec
            rec = RECTANGLE_Input(factor)
            If rec.Contains(mousePoint) Then Return rec
            rec = RECTANGLE_Module(factor)
            If rec.Contains(mousePoint) Then Return rec
            rec = RECTANGLE_Output(factor)
            If rec.Contains(mousePoint) Then Return rec
            rec = RECTANGLE_PageOutput(factor)
            If rec.Contains(mousePoint) Then Return rec
            Return RECANGLE_None
        End Get
    End Property

    Public Shared ReadOnly Property PanelAreaOffset(ByVal mousePoint As Point, ByVal factor As SizeF) As Point
        Get
            ' A point in no region yields location (0, 0), so the offset is then the whole point
            ' divided by the factor.
            Dim location As Point = PanelAreaRectangle(mousePoint, factor).Location
            ' Converts the pixel offset back to design units. At factor 0.5, the point (100, 50)
            ' lies in the module band scaled to origin (75, 36), so the offset is (25 / 0.5, 14 /
            ' 0.5) = (50, 28). A zero factor component makes the quotient infinite or NaN, and
            ' CInt then raises an OverflowException.
            Return New Point(CInt((mousePoint.X - location.X) / factor.Width), CInt((mousePoint.Y - location.Y) / factor.Height))
        End Get
    End Property

    ''' <summary>
    ''' Works entirely in unscaled units and pairs with PanelAreaOffset by adding the unscaled
    ''' region origin to an area-relative location. Comment parts share the module origin, and both
    ''' extra output kinds share the output origin; for example, TypeOutput at (10, 20) gives (160,
    ''' 1592).
    ''' </summary>
    Public Shared ReadOnly Property AreaPointToPanelPoint(ByVal partsType As ITELDATOR.TypePartsInfo, ByVal location As Point) As Point
        Get
            Select Case partsType
                Case ITELDATOR.TypePartsInfo.TypePagePrev
                    Return New Point(location.X + RECTANGLE_PageInput.X, location.Y + RECTANGLE_PageInput.Y)
                Case ITELDATOR.TypePartsInfo.TypeInput
                    Return New Point(location.X + RECTANGLE_Input.X, location.Y + RECTANGLE_Input.Y)
                Case ITELDATOR.TypePartsInfo.TypeModule, ITELDATOR.TypePartsInfo.TypeComment
                    Return New Point(location.X + RECTANGLE_Module.X, location.Y + RECTANGLE_Module.Y)
                Case ITELDATOR.TypePartsInfo.TypeOutput, ITELDATOR.TypePartsInfo.TypeOutputEN, ITELDATOR.TypePartsInfo.TypeSUBOUT
                    Return New Point(location.X + RECTANGLE_Output.X, location.Y + RECTANGLE_Output.Y)
                Case ITELDATOR.TypePartsInfo.TypePageNext
                    Return New Point(location.X + RECTANGLE_PageOutput.X, location.Y + RECTANGLE_PageOutput.Y)
                Case Else
                    ' Any other parts type gives (0, 0), which cannot be told apart from a real
                    ' point at the panel origin.
                    Return Point.Empty
            End Select
        End Get
    End Property
#End Region

End Class
