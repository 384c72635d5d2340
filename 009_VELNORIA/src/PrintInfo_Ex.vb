''' <summary>
''' Collects the parts and wires of a printable diagram page on top of the inherited print
''' information. Parts_Add appends one Partsinfo_Ex per call and routes its four rectangle groups
''' through the two AddRect overloads, which turn colours into brushes and store them in RectF
''' holders. Wire_Add appends a WireInfo that holds a dot point and a point list. The nested RectF
''' class shrinks a font until text fits its rectangle and then centres the text, so FontStr must
''' run before PtRectStr. AddTrp builds four-point triangle marks for inputs, parameters and the
''' output through SetTrp.
''' </summary>
Friend Class PrintInfo_Ex
    Inherits YSSAddin.ITELDATOR.PrintInfo

    Private _PartsInfos() As Partsinfo_Ex
    Private _WireInfos() As WireInfo

    Public PageTitle(,) As String
    Public SheetName() As String

    Sub New()
        MyBase.New()
        ' ReDim to upper bound -1 makes zero-length arrays, so the Length-based appends in
        ' Parts_Add and Wire_Add work on the first call.
        ReDim _PartsInfos(-1)
        ReDim _WireInfos(-1)
    End Sub
    Sub New(ByVal partsInfos() As Partsinfo_Ex, _
            ByVal wireInfos() As WireInfo)
        MyBase.New()
        ReDim _PartsInfos(-1)
        ReDim _WireInfos(-1)
        ' The caller's arrays are kept by reference. A later append with ReDim Preserve swaps in a
        ' new array, so the caller's original arrays do not see the added items.
        _PartsInfos = partsInfos
        _WireInfos = wireInfos
    End Sub


    Public Property PartsInfos() As Partsinfo_Ex()
        Get
            Return _PartsInfos
        End Get
        Set(ByVal Value As Partsinfo_Ex())
            _PartsInfos = Value
        End Set
    End Property

    Public Property WireInfos() As WireInfo()
        Get
            Return _WireInfos
        End Get
        Set(ByVal Value As WireInfo())
            _WireInfos = Value
        End Set
    End Property

    Public Enum ScaleFlg As Integer
        ScaleX = 0
        ScaleY = 1
    End Enum


    Public Overloads Sub Parts_Add(ByVal BColor As System.Drawing.Color, _
                                   ByVal FColor As System.Drawing.Color, _
                                   ByVal strFont As System.Drawing.Font, _
                                   ByVal Input() As String, _
                                   ByVal InputRect() As System.Drawing.RectangleF, _
                                   ByVal Locate As System.Drawing.PointF, _
                                   ByVal MainRect As System.Drawing.RectangleF, _
                                   ByVal Order As String, _
                                   ByVal OutRect As System.Drawing.RectangleF, _
                                   ByVal Output As String, _
                                   ByVal Parameter() As String, _
                                   ByVal ParaRect() As System.Drawing.RectangleF, _
                                   ByVal PartsID As Integer, _
                                   ByVal PartsType As YSSAddin.ITELDATOR.TypePartsInfo, _
                                   ByVal Siz As System.Drawing.SizeF, _
                                   ByVal SubName As String, _
                                   ByVal Text As String, _
                                   ByVal InTrps() As Partsinfo_Ex.SomeTrp, _
                                   ByVal ParaTrps() As Partsinfo_Ex.SomeTrp, _
                                   ByVal OutTrp As Partsinfo_Ex.SomeTrp)

        ' Grows the array by one. The new upper bound equals the old length, so a 2-element array
        ' becomes 3 elements and index 2 is the fresh slot filled below.
        ReDim Preserve _PartsInfos(_PartsInfos.Length)
        _PartsInfos(_PartsInfos.Length - 1) = New Partsinfo_Ex
        With _PartsInfos(_PartsInfos.Length - 1)
            Dim InputColorBack As System.Drawing.Color
            Dim ParaColorBack As System.Drawing.Color
            ' For the two call part types, the main rectangle is filled PaleTurquoise and the
            ' input, output and parameter rectangles get the default (empty) Color. For every
            ' other type, all four use BColor.
            Select Case PartsType
                Case YSSAddin.ITELDATOR.TypePartsInfo.T_CALL, YSSAddin.ITELDATOR.TypePartsInfo.T_CALLP
                    ParaColorBack = System.Drawing.Color.PaleTurquoise
                    InputColorBack = Nothing
                Case Else
                    ParaColorBack = BColor
                    InputColorBack = BColor
            End Select

            ' Each rectangle reaches the AddRect overload that matches its type. InputRect and
            ' ParaRect are arrays and go to the array overload, which acts only on the Input and
            ' Para modes. MainRect and OutRect are single rectangles and go to the other overload,
            ' which acts only on Main and Out.
            .AddRect(FColor, strFont, Text, InputColorBack, InputRect, Partsinfo_Ex.TrpAddMode.Input)
            .AddRect(FColor, strFont, Text, ParaColorBack, MainRect, Partsinfo_Ex.TrpAddMode.Main)
            .AddRect(FColor, strFont, Text, InputColorBack, OutRect, Partsinfo_Ex.TrpAddMode.Out)
            .AddRect(FColor, strFont, Text, InputColorBack, ParaRect, Partsinfo_Ex.TrpAddMode.Para)
            .Input = Input
            .Location = Locate
            .Order = Order
            .Output = Output
            .Parameter = Parameter
            .PartsID = PartsID
            .PartsType = PartsType
            .Size = Siz
            ' A non-empty name is wrapped in parentheses, so "Sub1" becomes "(Sub1)". An empty or
            ' Nothing name stays empty, because VB string comparison treats Nothing as "". IIf
            ' returns Object, hence the ToString.
            .SubName = IIf(SubName = "", "", "(" & SubName & ")").ToString
            .Text = Text
            .InTrps = InTrps
            .ParaTrps = ParaTrps
            .OutTrp = OutTrp
        End With
    End Sub

    Public Overloads Sub Wire_Add(ByVal Dot As System.Drawing.PointF, _
                                  ByVal Pos() As System.Drawing.PointF)


        ' Same grow-by-one append as Parts_Add. The new WireInfo always lands at the last index.
        ReDim Preserve _WireInfos(_WireInfos.Length)
        _WireInfos(_WireInfos.Length - 1) = New WireInfo
        With _WireInfos(_WireInfos.Length - 1)
            .dot = Dot
            .pos = Pos
        End With
    End Sub

    ''' <summary>
    ''' One printable part: four RectF holders (input, main, parameter, output) with their brushes,
    ''' plus triangle marks for inputs, parameters and a single output.
    ''' </summary>
    Public Class Partsinfo_Ex
        Inherits YSSAddin.ITELDATOR.PrintInfo.PartsInfo

        Public Const X_Scale As Single = 0.5
        Public Const Y_Scale As Single = 0.5
        ''' <summary>
        ''' Distance in X and in Y from a triangle mark's tip to each of its base corners, used by
        ''' SetTrp.
        ''' </summary>
        Public Const TrLengthY As Single = 3
        Public Const TrLengthX As Single = 3

        Private _InTrps() As SomeTrp
        Private _ParaTrps() As SomeTrp
        Private _OutTrp As SomeTrp

        ''' <summary>
        ''' Each holder is created once per part. AddRect only changes its contents, so the
        ''' read-only properties below keep returning the same objects.
        ''' </summary>
        Private _InputRect As New RectF
        Private _MainRect As New RectF
        Private _ParaRect As New RectF
        Private _OutRect As New RectF


        Sub New()
            MyBase.New()
            ' Zero-length arrays let AddTrp append with Length from the first call.
            ReDim _InTrps(-1)
            ReDim _ParaTrps(-1)
        End Sub
        Public ReadOnly Property InputRect() As RectF
            Get
                Return _InputRect
            End Get
        End Property

        Public ReadOnly Property MainRect() As RectF
            Get
                Return _MainRect
            End Get
        End Property

        Public ReadOnly Property ParaRect() As RectF
            Get
                Return _ParaRect
            End Get
        End Property

        Public ReadOnly Property OutRect() As RectF
            Get
                Return _OutRect
            End Get
        End Property

        Public Property InTrps() As SomeTrp()
            Get
                Return _InTrps
            End Get
            Set(ByVal Value As SomeTrp())
                _InTrps = Value
            End Set
        End Property

        Public Property ParaTrps() As SomeTrp()
            Get
                Return _ParaTrps
            End Get
            Set(ByVal Value As SomeTrp())
                _ParaTrps = Value
            End Set
        End Property

        Public Property OutTrp() As SomeTrp
            Get
                Return _OutTrp
            End Get
            Set(ByVal Value As SomeTrp)
                _OutTrp = Value
            End Set
        End Property

        Public Enum TrMode As Integer
            Down = 0
            Right = 1
            Left = 2
        End Enum

        Public Enum TrpAddMode As Integer
            Input = 0
            Main = 1
            Para = 2
            Out = 3
        End Enum

        ''' <summary>
        ''' Holds the outline of one triangle mark as SetTrp builds it: the tip, two base corners,
        ''' then the tip again to close the shape.
        ''' </summary>
        Public Class SomeTrp

            ''' <summary>
            ''' Four zero points until Trp is assigned.
            ''' </summary>
            Private _Trp(3) As System.Drawing.PointF

            Public Property Trp() As System.Drawing.PointF()
                Get
                    Return _Trp
                End Get
                Set(ByVal Value As System.Drawing.PointF())
                    _Trp = Value
                End Set
            End Property


        End Class

        ''' <summary>
        ''' Holds one or more rectangles with their fill and text brushes, and fits and centres text
        ''' inside a rectangle.
        ''' </summary>
        Public Class RectF

            Private _Rect() As System.Drawing.RectangleF
            Private _FontStr As System.Drawing.Brush
            Private _RectColor As System.Drawing.Brush
            Private _PtRectStr() As System.Drawing.PointF

            Public Property Rect() As System.Drawing.RectangleF
                Get
                    ' Reads only the first element, so Rect or a non-empty Rects must have been
                    ' set first.
                    Return _Rect(0)
                End Get
                Set(ByVal Value As System.Drawing.RectangleF)
                    ' Replaces any earlier Rects array with a single-element one.
                    ReDim _Rect(0)
                    _Rect(0) = Value
                End Set
            End Property

            Public Property Rects() As System.Drawing.RectangleF()
                Get
                    Return _Rect
                End Get
                Set(ByVal Value As System.Drawing.RectangleF())
                    _Rect = Value
                End Set
            End Property

            Public Property RectColor() As System.Drawing.Brush
                Get
                    Return _RectColor
                End Get
                Set(ByVal Value As System.Drawing.Brush)
                    _RectColor = Value
                End Set
            End Property

            Public Property FontColor() As System.Drawing.Brush
                Get
                    Return _FontStr
                End Get
                Set(ByVal Value As System.Drawing.Brush)
                    _FontStr = Value
                End Set
            End Property

            ''' <summary>
            ''' Font last chosen by FontStr. PtRectStr measures with it, so FontStr must be called
            ''' first for the same text.
            ''' </summary>
            Private NewFont As System.Drawing.Font

            ''' <summary>
            ''' Centres argStr in Rect using the fitted font. For example, a 100×40 rectangle at
            ''' (0,0) and text measuring 60×20 give a drawing point of (20,10).
            ''' </summary>
            Public Function PtRectStr(ByVal Device As System.Drawing.Graphics, ByVal Rect As System.Drawing.RectangleF, ByVal argStr As String) As System.Drawing.PointF
                Dim TxtSize As New System.Drawing.SizeF
                TxtSize = GetTextSize(argStr, Device, NewFont)
                Return WriteCenter(Rect, TxtSize)
            End Function

            ''' <summary>
            ''' Shrinks the font one unit at a time until the text fits argRect. For example, a
            ''' 10-unit font that overflows tries 9, then 8, and so on. It stops at the last size
            ''' above 0 (1 for a whole-number starting size) and returns that font even if the
            ''' text still overflows.
            ''' </summary>
            Public Function FontStr(ByVal argFont As System.Drawing.Font, ByVal argStr As String, ByVal Device As System.Drawing.Graphics, ByVal argRect As System.Drawing.RectangleF) As System.Drawing.Font
                Dim Buff As System.Drawing.Font = argFont
                NewFont = argFont
                While ChekFontSize(argStr, Device, argRect.Size, NewFont) = False
                    If NewFont.Size - 1 <= 0 Then
                        Exit While
                    End If

                    Buff = New System.Drawing.Font(NewFont.FontFamily.Name, NewFont.Size - 1, NewFont.Style, NewFont.Unit, NewFont.GdiCharSet, NewFont.GdiVerticalFont)
                    ' Intermediate fonts made in this loop are disposed when replaced. argFont
                    ' belongs to the caller and is left alone.
                    If NewFont IsNot argFont Then NewFont.Dispose()
                    NewFont = Buff
                    Buff = Nothing
                End While
                ' The result is either argFont itself, when it already fits, or a new font that
                ' replaced it.
                Return NewFont
            End Function

            Private Function WriteCenter(ByVal RectP As System.Drawing.RectangleF, ByVal TxtSize As System.Drawing.SizeF) As System.Drawing.PointF
                Dim PtRectTxt As New Drawing.PointF
                ' Subtracts half the text size from the rectangle's centre. Text larger than the
                ' rectangle gives a point above or left of the rectangle's corner.
                PtRectTxt.X = RectP.X + RectP.Width / 2 - TxtSize.Width / 2
                PtRectTxt.Y = RectP.Y + RectP.Height / 2 - TxtSize.Height / 2
                Return PtRectTxt
            End Function


            Private Function GetTextSize(ByVal strTxt As String, ByVal Device As System.Drawing.Graphics, ByVal argFont As System.Drawing.Font) As System.Drawing.SizeF
                ' MeasureText returns an integer Size, which is widened to SizeF here.
                Dim TxtSize As System.Drawing.SizeF = System.Windows.Forms.TextRenderer.MeasureText(Device, strTxt, argFont)
                Return TxtSize
            End Function

            Private Function ChekFontSize(ByVal strTxt As String, ByVal Device As System.Drawing.Graphics, ByVal RSize As System.Drawing.SizeF, ByVal argFont As System.Drawing.Font) As Boolean
                Dim TxtSize As System.Drawing.SizeF = GetTextSize(strTxt, Device, argFont)
                ' Text fits only when both width and height are within the rectangle. An equal
                ' size counts as fitting.
                If TxtSize.Width > RSize.Width Or TxtSize.Height > RSize.Height Then
                    Return False
                Else
                    Return True
                End If
            End Function
        End Class


        ''' <summary>
        ''' Array overload, for the Input and Parameter rectangle groups. Main and Out modes pass
        ''' through unchanged here.
        ''' </summary>
        Public Overloads Sub AddRect(ByVal FColor As System.Drawing.Color, ByVal StrFont As System.Drawing.Font, ByVal StrTxt As String, _
                     ByVal BColor As System.Drawing.Color, ByVal Rect() As System.Drawing.RectangleF, _
                     ByVal AddMode As TrpAddMode)
            ' A Nothing array leaves the holder exactly as it was.
            If IsNothing(Rect) = True Then
                Exit Sub
            End If
            ' New brushes are made on every call and simply replace the holder's previous ones.
            Dim FontColor As New System.Drawing.SolidBrush(FColor)
            Dim RectColor As New System.Drawing.SolidBrush(BColor)
            Dim PtRectStr(Rect.Length - 1) As System.Drawing.PointF
            Select Case AddMode
                Case TrpAddMode.Input
                    _InputRect.FontColor = FontColor
                    _InputRect.RectColor = RectColor
                    ' The caller's array is stored by reference, not copied.
                    _InputRect.Rects = Rect


                Case TrpAddMode.Para
                    _ParaRect.FontColor = FontColor
                    _ParaRect.RectColor = RectColor
                    _ParaRect.Rects = Rect

            End Select
        End Sub

        ''' <summary>
        ''' Single-rectangle overload, for the Main and Out holders. Input and Para modes pass
        ''' through unchanged here.
        ''' </summary>
        Public Overloads Sub AddRect(ByVal FColor As System.Drawing.Color, ByVal StrFont As System.Drawing.Font, ByVal StrTxt As String, _
                      ByVal BColor As System.Drawing.Color, ByVal Rect As System.Drawing.RectangleF, _
                      ByVal AddMode As TrpAddMode)
            Dim FontColor As New System.Drawing.SolidBrush(FColor)
            Dim RectColor As New System.Drawing.SolidBrush(BColor)

            Select Case AddMode
                Case TrpAddMode.Main
                    ' Setting Rect resets the holder's Rects to this one rectangle.
                    _MainRect.Rect = Rect
                    _MainRect.FontColor = FontColor
                    _MainRect.RectColor = RectColor

                Case TrpAddMode.Out
                    _OutRect.Rect = Rect
                    _OutRect.FontColor = FontColor
                    _OutRect.RectColor = RectColor
            End Select
        End Sub
        ''' <summary>
        ''' Builds a triangle mark at (SngX, SngY). Input and parameter marks are appended to their
        ''' arrays; the output mark replaces the previous one. Main mode adds nothing.
        ''' </summary>
        Public Overloads Sub AddTrp(ByVal SngX As Single, ByVal Sngy As Single, _
                                   ByVal TrType As TrMode, _
                                   ByVal AddMode As TrpAddMode)
            Dim Ptr() As System.Drawing.PointF = SetTrp(SngX, Sngy, TrType)
            Select Case AddMode
                Case TrpAddMode.Input
                    ' Grows by one with the new mark at the last index, as in Parts_Add.
                    ReDim Preserve _InTrps(_InTrps.Length)
                    _InTrps(_InTrps.Length - 1) = New SomeTrp
                    _InTrps(_InTrps.Length - 1).Trp = Ptr

                Case TrpAddMode.Para
                    ReDim Preserve _ParaTrps(_ParaTrps.Length)
                    _ParaTrps(_ParaTrps.Length - 1) = New SomeTrp
                    _ParaTrps(_ParaTrps.Length - 1).Trp = Ptr

                Case TrpAddMode.Out
                    ' Only one output mark is kept. A second call overwrites the first.
                    _OutTrp = New SomeTrp
                    _OutTrp.Trp = Ptr

            End Select
        End Sub

        ''' <summary>
        ''' Returns a closed four-point triangle with its tip at (SngX, SngY) and its base
        ''' TrLengthX/TrLengthY away.
        ''' </summary>
        Private Function SetTrp(ByVal SngX As Single, ByVal SngY As Single, ByVal Tr As TrMode) As System.Drawing.PointF()

            Dim DotTr(3) As System.Drawing.PointF
            Select Case Tr
                ' Base lies above the tip, and Y grows downward in GDI, so the mark points down.
                ' Example: (10,20) gives (10,20), (7,17), (13,17), (10,20).
                Case TrMode.Down
                    DotTr(0).X = SngX
                    DotTr(0).Y = SngY
                    DotTr(1).X = SngX - TrLengthX
                    DotTr(1).Y = SngY - TrLengthY
                    DotTr(2).X = SngX + TrLengthX
                    DotTr(2).Y = SngY - TrLengthY
                    ' Repeating the tip closes the outline.
                    DotTr(3) = DotTr(0)

                ' Base lies to the right, so the mark points left. Example: (10,20) gives (10,20),
                ' (13,17), (13,23), (10,20).
                Case TrMode.Left
                    DotTr(0).X = SngX
                    DotTr(0).Y = SngY
                    DotTr(1).X = SngX + TrLengthX
                    DotTr(1).Y = SngY - TrLengthY
                    DotTr(2).X = SngX + TrLengthX
                    DotTr(2).Y = SngY + TrLengthY
                    DotTr(3) = DotTr(0)


                ' Base lies to the left, so the mark points right. Example: (10,20) gives (10,20),
                ' (7,17), (7,23), (10,20).
                Case TrMode.Right
                    DotTr(0).X = SngX
                    DotTr(0).Y = SngY
                    DotTr(1).X = SngX - TrLengthX
                    DotTr(1).Y = SngY - TrLengthY
                    DotTr(2).X = SngX - TrLengthX
                    DotTr(2).Y = SngY + TrLengthY
                    DotTr(3) = DotTr(0)


            End Select
            ' An unmatched TrMode value returns four zero points.
            Return DotTr
        End Function

    End Class
End Class
