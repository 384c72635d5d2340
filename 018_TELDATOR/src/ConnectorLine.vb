' Routes right-angled wires between the parts of one program page and places connector buttons for
' links to parts on other pages. It then draws the result on a panel and exports it as print
' records. Calc rebuilds all per-page tables: part rectangles keyed by PartsID, connector tables
' keyed by button name, and the wire list. _AddWire grows each wire corner by corner. It
' alternates _CalcRoute, which steps toward the end point, with _CheckLine, _CalcRouteBack or
' _CalcRouteForward, which move the new corner around part rectangles. Drawing, prnPartsInfos and
' prnWireInfos only read what the last Calc left, so Calc must run before them.
Option Strict On
Option Explicit On


Imports System.Text.RegularExpressions
Imports YSSAddin

''' <summary>
''' Keeps per-page state between calls: Calc fills the tables, and the click handlers, Drawing and
''' the two print properties read them. All coordinates are panel pixels with Y growing downward, so
''' a larger Y is lower on the page and ToBottom means increasing Y.
''' </summary>
Public Class ConnectorLine
    ''' <summary>
    ''' Upper limit on connectors per column, checked in _AddPageConnector against the table count.
    ''' Each slot takes _PageConnector_Height + _PageConnector_Span = 29 pixels, so the 50th and
    ''' last slot starts 10 + 49 * 29 = 1431 pixels below the column top.
    ''' </summary>
    Private Const CONST_PAGECONNECTOR_MAX As Integer = 50
    ''' <summary>
    ''' Font shrink steps for connector buttons, tested longest first in Drawing. A name longer than
    ''' 22 characters loses 2.5 points, one of 19 to 22 characters loses 1.5 points, and shorter
    ''' names keep the button's font.
    ''' </summary>
    Private Const CONST_FONT_DIFFSIZE2 As Single = -2.5F
    Private Const CONST_FONT_LENGTH2 As Integer = 22
    Private Const CONST_FONT_DIFFSIZE1 As Single = -1.5F
    Private Const CONST_FONT_LENGTH1 As Integer = 18
    ''' <summary>
    ''' Back color for the wire legs and dots whose start or end PartsID equals
    ''' ProgramData.BringPartsID; every other leg and dot is black.
    ''' </summary>
    Private CONST_COLOR_BRING As Color = Color.Red
    ''' <summary>
    ''' Raised by both click handlers with the PartsID stored in the clicked connector, which is the
    ''' part on the other page, not a part of this page.
    ''' </summary>
    Public Event PageConnectorClick(ByVal partsID As Integer)
    Private _ProgramData As ProgramData
    ''' <summary>
    ''' Part rectangles of the current page keyed by PartsID, in panel coordinates. Every obstacle
    ''' search in _CheckLine, _CalcRouteBack and _CalcRouteForward copies its values into a sorted
    ''' array.
    ''' </summary>
    Private _htObjectInfos As New Hashtable
    ''' <summary>
    ''' One ObjectInformation per finished wire leg, keyed 0, 1, 2 and so on by the table count at
    ''' insertion, so keys cannot collide until Calc clears the table.
    ''' </summary>
    Private _htPointInfos As New Hashtable
    ''' <summary>
    ''' Previous-page connectors keyed by button name. The name is also the button text, which is
    ''' how _PageConnectorInputClick finds the entry again; equal names share one button.
    ''' </summary>
    Private _htPageInput As New Hashtable
    ''' <summary>
    ''' Next-page connectors keyed by button name, looked up again by _PageConnectorOutputClick
    ''' through the button text.
    ''' </summary>
    Private _htPageOutput As New Hashtable
    ''' <summary>
    ''' Wires in routing order. The branch-dot pass in Calc, Drawing and prnWireInfos all walk this
    ''' order, so the first wire from a source point is the one left without a dot.
    ''' </summary>
    Private _WireInfos As New ObjectModel.Collection(Of WireInfomation)
    ''' <summary>
    ''' Last wire leg found lying on the line of a leg with the same destination part. The three
    ''' checks set it, clear it to Nothing when a real obstacle is hit, and Calc resets it.
    ''' </summary>
    Private _CrossObjectInfo As ObjectInformation = Nothing

    Private Sub _PageConnectorInputClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The clicked button's text is the key. A text with no entry yields Nothing from the
        ' Hashtable, DirectCast passes Nothing through, and no event is raised.
        Dim objPageConnector As PageConnector = DirectCast(_htPageInput(DirectCast(sender, Control).Text), PageConnector)
        If objPageConnector IsNot Nothing Then RaiseEvent PageConnectorClick(objPageConnector.PartsID)
    End Sub
    Private Sub _PageConnectorOutputClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Same lookup in the next-page table; each handler is attached only to buttons built from
        ' its own table, so it searches the table the button came from.
        Dim objPageConnector As PageConnector = DirectCast(_htPageOutput(DirectCast(sender, Control).Text), PageConnector)
        If objPageConnector IsNot Nothing Then RaiseEvent PageConnectorClick(objPageConnector.PartsID)
    End Sub

    ''' <summary>
    ''' Direction a leg travels in. The geometry helpers return Errors when a step cannot be placed
    ''' or two points are not on one axis, and _AddWire stops routing that wire on it.
    ''' </summary>
    Public Enum TypeDirection
        [Errors] = -1
        ToTop = 0
        ToLeft = 1
        ToRight = 2
        ToBottom = 3
        None = 4
        Fine = 5
    End Enum
    ''' <summary>
    ''' One end of a wire. PartsIO is the input slot index, 0 for a next-page connector end, or
    ''' OUTPUT_PARTSIO for a source. DirectionType is the direction the last leg must travel to
    ''' enter the point, and _CalcRoute reads it only from the end point.
    ''' </summary>
    Private Class PointInformation
        Public PartsID As Integer
        Public PartsIO As Integer
        Public Pos As Point
        Public DirectionType As TypeDirection = TypeDirection.ToTop
    End Class
    ''' <summary>
    ''' Either a part rectangle, with PartsID set and LinePartsID left at -1, or a wire leg, whose
    ''' LinePartsID is the destination PartsID and whose wireInfo and posIndex name the leg. The
    ''' checks branch on LinePartsID being 0 or more, and treat a leg rectangle of Width 1 as
    ''' vertical and Height 1 as horizontal.
    ''' </summary>
    Private Class ObjectInformation
        Public PartsID As Integer = -1
        Public Rectangle As Rectangle
        Public LinePartsID As Integer = -1
        Public wireInfo As WireInfomation = Nothing
        Public posIndex As Integer = -1
    End Class
    ''' <summary>
    ''' A connector button. Its name is also its text and its table key, PartsID is the part on the
    ''' other page, and Rectangle is its slot in the column.
    ''' </summary>
    Private Class PageConnector
        Public ButtonName As String
        Public Rectangle As Rectangle
        Public PartsID As Integer
    End Class
    ''' <summary>
    ''' A routed wire. pos lists the corners from start to end, and after a successful route each
    ''' pair of neighbors shares X or Y. dot is the branch point to mark, or (-1, -1) for none.
    ''' </summary>
    Private Class WireInfomation
        Public PointInfoS As PointInformation
        Public PointInfoE As PointInformation
        Public pos() As Point
        Public dot As Point
    End Class
    Private Class SorterCalcPartsInfo
        Implements IComparer(Of PartsInfo)
        ''' <summary>
        ''' Orders parts by sheet type, then sheet number, page index and finally Order, so Calc
        ''' routes wires in a fixed sequence. Each step returns the plain difference, so only its
        ''' sign matters to the sort.
        ''' </summary>
        Public Function Compare(ByVal x As PartsInfo, ByVal y As PartsInfo) As Integer Implements IComparer(Of PartsInfo).Compare
            If x.SheetType <> y.SheetType Then Return (x.SheetType - y.SheetType)
            If x.SheetNO <> y.SheetNO Then Return (x.SheetNO - y.SheetNO)
            If x.PageIndex <> y.PageIndex Then Return (x.PageIndex - y.PageIndex)
            Return x.Order - y.Order
        End Function

    End Class
    Private Class SorterCheckLine
        Implements IComparer(Of ObjectInformation)
        Public DirectionType As TypeDirection = TypeDirection.ToRight
        ''' <summary>
        ''' Sorts obstacles by the edge a moving line meets first: ascending Top for ToBottom,
        ''' descending Right for ToLeft, ascending Left for ToRight, descending Bottom for ToTop.
        ''' _CheckLine stops at the first hit, which is therefore the nearest obstacle ahead.
        ''' </summary>
        Public Function Compare(ByVal x As ObjectInformation, ByVal y As ObjectInformation) As Integer Implements IComparer(Of ObjectInformation).Compare
            Select Case DirectionType
                Case TypeDirection.ToBottom
                    Return x.Rectangle.Top - y.Rectangle.Top
                Case TypeDirection.ToRight
                    Return x.Rectangle.Left - y.Rectangle.Left
                Case TypeDirection.ToLeft
                    Return y.Rectangle.Right - x.Rectangle.Right
                Case TypeDirection.ToTop
                    Return y.Rectangle.Bottom - x.Rectangle.Bottom
                Case Else
                    Return 0
            End Select
        End Function

    End Class
    Private Class SorterCalcRouteBack
        Implements IComparer(Of ObjectInformation)
        Public DirectionType As TypeDirection = TypeDirection.ToRight
        Public LineDirection As TypeDirection = TypeDirection.ToBottom
        ''' <summary>
        ''' Reverse of the near-first order along the first leg: for ToBottom it is descending Top,
        ''' so the farthest obstacle comes first. _CalcRouteBack scans every entry and pulls the
        ''' corner back at each hit, so later, nearer obstacles are tested against the corner
        ''' already pulled back.
        ''' </summary>
        Public Function Compare(ByVal x As ObjectInformation, ByVal y As ObjectInformation) As Integer Implements IComparer(Of ObjectInformation).Compare
            Select Case DirectionType
                Case TypeDirection.ToBottom
                    Return y.Rectangle.Top - x.Rectangle.Top
                Case TypeDirection.ToRight
                    Return y.Rectangle.Left - x.Rectangle.Left
                Case TypeDirection.ToLeft
                    Return x.Rectangle.Right - y.Rectangle.Right
                Case TypeDirection.ToTop
                    Return x.Rectangle.Bottom - y.Rectangle.Bottom
                Case Else
                    Return 0
            End Select
        End Function

    End Class
    Private Class SorterCalcRouteForward
        Implements IComparer(Of ObjectInformation)
        Public DirectionType As TypeDirection = TypeDirection.ToRight
        Public LineDirection As TypeDirection = TypeDirection.ToBottom
        ''' <summary>
        ''' Orders by the far edge along the first leg: ascending Bottom for ToBottom, ascending
        ''' Right for ToRight, descending Left for ToLeft, descending Top for ToTop.
        ''' _CalcRouteForward pushes the corner past each hit in turn, so an obstacle whose far edge
        ''' lies beyond the new corner is still tested after an earlier push.
        ''' </summary>
        Public Function Compare(ByVal x As ObjectInformation, ByVal y As ObjectInformation) As Integer Implements IComparer(Of ObjectInformation).Compare
            Select Case DirectionType
                Case TypeDirection.ToBottom
                    Return x.Rectangle.Bottom - y.Rectangle.Bottom
                Case TypeDirection.ToRight
                    Return x.Rectangle.Right - y.Rectangle.Right
                Case TypeDirection.ToLeft
                    Return y.Rectangle.Left - x.Rectangle.Left
                Case TypeDirection.ToTop
                    Return y.Rectangle.Top - x.Rectangle.Top
                Case Else
                    Return 0
            End Select
        End Function

    End Class
    ''' <summary>
    ''' Direction from p0 to p1 when they share X or Y. Example: (10, 5) to (10, 40) is ToBottom and
    ''' (40, 5) to (10, 5) is ToLeft. Equal points, or (10, 5) to (12, 40), give Errors, which every
    ''' caller passes on as a failed step.
    ''' </summary>
    Public Shared Function GetDirectionType(ByVal p0 As Point, ByVal p1 As Point) As TypeDirection
        If p0.X = p1.X Then
            If p0.Y < p1.Y Then
                Return TypeDirection.ToBottom
            ElseIf p1.Y < p0.Y Then
                Return TypeDirection.ToTop
            Else
                Return TypeDirection.Errors
            End If
        ElseIf p0.Y = p1.Y Then
            If p0.X < p1.X Then
                Return TypeDirection.ToRight
            ElseIf p1.X < p0.X Then
                Return TypeDirection.ToLeft
            Else
                Return TypeDirection.Errors
            End If
        Else
            Return TypeDirection.Errors
        End If
    End Function

    ''' <summary>
    ''' Connector slot layout inside a column rectangle: a 10-pixel margin on the left, right and
    ''' top, slots 24 pixels high, and 5 pixels between slots.
    ''' </summary>
    Private Const _PageConnector_Height As Integer = 24
    Private Const _PageConnector_Span As Integer = 5
    Private Const _PageConnector_Margin As Integer = 10

    ''' <summary>
    ''' Clearance kept between a wire and a part, and the length of one stub step. Many tests
    ''' compare against WIRE_BLANK * 2 = 20, the room needed to step out 10 and turn back 10.
    ''' </summary>
    Private Const WIRE_BLANK As Integer = 10
    ''' <summary>
    ''' Side of the square branch dot; Drawing centers it by subtracting 5 \ 2 = 2 from the dot
    ''' point.
    ''' </summary>
    Private Const DRAWDOTSIZE As Integer = 5

    ''' <summary>
    ''' PartsIO of the source end of a wire, kept apart from the input slot indices.
    ''' </summary>
    Private Const OUTPUT_PARTSIO As Integer = 99
    ''' <summary>
    ''' Routing passes per wire in _AddWire. Each pass appends one corner, so a wire routed within
    ''' the limit has at most 11 points; otherwise the three-leg fallback is used.
    ''' </summary>
    Private Const MAX_WIRECOUNT As Integer = 10

    ''' <summary>
    ''' The wires of the selected page are worked out by Calc.
    ''' </summary>
    Public Sub New(ByVal programData As ProgramData)
        ' Drawing and the print properties read _ProgramData; Calc replaces it with the data it is
        ' given.
        _ProgramData = programData
    End Sub

    ''' <summary>
    ''' Works out the wires and page connectors of the selected sheet and page. A connection whose
    ''' source is on this page gets a wire from the source's output point to the input point;
    ''' one whose source is on another page gets a connector button in the previous-page column
    ''' and a wire from it; a source here with a consumer on another page gets a connector in the
    ''' next-page column. Returns False when a wire could not be routed.
    ''' </summary>
    Public Function Calc(ByVal programData As ProgramData) As Boolean
        ' Every table is cleared first, so each call rebuilds the page from scratch and no
        ' connector, wire or leg from an earlier page survives.
        _ProgramData = programData
        _htObjectInfos.Clear()
        _htPointInfos.Clear()
        _htPageInput.Clear()
        _htPageOutput.Clear()
        _WireInfos.Clear()
        _CrossObjectInfo = Nothing

        ' The list is copied before sorting, so the order of the list held by programData is left
        ' unchanged. The sorted order fixes which wire from a shared source is routed first and in
        ' which slot order the connectors appear.
        Dim pageParts As New List(Of PartsInfo)(programData.PartsInfoList(True))
        pageParts.Sort(New SorterCalcPartsInfo)
        For Each objPartsInfo As PartsInfo In pageParts
            Dim objectInfo As New ObjectInformation
            objectInfo.PartsID = objPartsInfo.PartsID
            ' The part's area location is converted to panel coordinates by part type, and the
            ' rectangle keeps the part's size. These rectangles are the obstacles for every later
            ' wire, so all of them are built before any routing starts.
            objectInfo.Rectangle = New Rectangle(ProgramPanel.AreaPointToPanelPoint(objPartsInfo.PartsType, objPartsInfo.Location), objPartsInfo.Size)
            ' Assignment instead of Add, so a repeated PartsID keeps only the last rectangle
            ' instead of throwing.
            _htObjectInfos(objPartsInfo.PartsID) = objectInfo
        Next

        Dim bSuccess As Boolean = True
        For Each objPartsInfo As PartsInfo In pageParts
            ' The destination rectangle decides from which side each input point is entered.
            Dim rcDst As Rectangle = DirectCast(_htObjectInfos(objPartsInfo.PartsID), ObjectInformation).Rectangle
            ' Index i is the input slot; empty slots are skipped, so an unconnected input gets no
            ' wire.
            For i As Integer = 0 To objPartsInfo.PartsInfoIn.Length - 1
                Dim objSrc As PartsInfo = objPartsInfo.PartsInfoIn(i)
                If objSrc Is Nothing Then Continue For

                Dim pointE As New PointInformation
                pointE.PartsID = objPartsInfo.PartsID
                pointE.PartsIO = i
                pointE.Pos = objPartsInfo.PartsPointIn(i)
                ' Points on the right side (parameters, EN switch) are entered leftwards, the
                ' others downwards from above.
                If rcDst.Right <= pointE.Pos.X Then
                    pointE.DirectionType = TypeDirection.ToLeft
                Else
                    pointE.DirectionType = TypeDirection.ToBottom
                End If

                Dim pointS As New PointInformation
                pointS.PartsIO = OUTPUT_PARTSIO
                Dim directS As TypeDirection = TypeDirection.ToBottom
                ' A source on this page gets a direct wire from its output point, leaving
                ' downward.
                If _htObjectInfos.ContainsKey(objSrc.PartsID) Then
                    pointS.PartsID = objSrc.PartsID
                    pointS.Pos = objSrc.PartsPointOut
                ElseIf objSrc.PageIndex < 0 Then
                    Continue For
                Else
                    ' 別ページからの入力
                    Dim oConnector As PageConnector = _AddPageConnector(_htPageInput, ProgramPanel.RECTANGLE_PageInput, CreatePageConnectButtonName(objSrc, False), objSrc.PartsID)
                    If oConnector Is Nothing Then
                        bSuccess = False
                        Continue For
                    End If
                    pointS.PartsID = objSrc.PartsID
                    ' The wire starts one pixel right of the button at its vertical middle and
                    ' leaves rightwards. Example: a button at Top 50 with Height 24 gives Y = 50 +
                    ' 24 \ 2 = 62.
                    pointS.Pos = New Point(oConnector.Rectangle.Right + 1, oConnector.Rectangle.Top + oConnector.Rectangle.Height \ 2)
                    directS = TypeDirection.ToRight
                End If
                If Not _AddWire(pointS, pointE, directS) Then bSuccess = False
            Next

            ' 別ページへの出力
            For Each objDst As PartsInfo In objPartsInfo.PartsInfoOut
                ' Consumers on this page are already wired from their own input loop, so only
                ' consumers elsewhere get a next-page connector.
                If _htObjectInfos.ContainsKey(objDst.PartsID) Then Continue For
                If objDst.PageIndex < 0 Then Continue For
                Dim sName As String = CreatePageConnectButtonName(objDst, True)
                ' One connector and one wire per distinct name. A second consumer with the same
                ' sheet, page and mark is skipped here, unlike the previous-page case where every
                ' input gets a wire.
                If _htPageOutput.ContainsKey(sName) Then Continue For
                Dim oConnector As PageConnector = _AddPageConnector(_htPageOutput, ProgramPanel.RECTANGLE_PageOutput, sName, objDst.PartsID)
                If oConnector Is Nothing Then
                    bSuccess = False
                    Continue For
                End If
                Dim pointS As New PointInformation
                pointS.PartsID = objPartsInfo.PartsID
                pointS.PartsIO = OUTPUT_PARTSIO
                pointS.Pos = objPartsInfo.PartsPointOut
                Dim pointE As New PointInformation
                pointE.PartsID = objDst.PartsID
                ' The end is the connector, not a real input, so slot 0 is used, and the PartsID
                ' is that of the consumer on the other page, which Drawing compares with
                ' BringPartsID.
                pointE.PartsIO = 0
                ' The wire ends one pixel left of the button at its vertical middle and must
                ' arrive moving right.
                pointE.Pos = New Point(oConnector.Rectangle.Left - 1, oConnector.Rectangle.Top + oConnector.Rectangle.Height \ 2)
                pointE.DirectionType = TypeDirection.ToRight
                If Not _AddWire(pointS, pointE, TypeDirection.ToBottom) Then bSuccess = False
            Next
        Next

        ' Wires leaving the same source point share their first leg; a dot marks the branch.
        Dim htSource As New Hashtable
        For Each wireInfo As WireInfomation In _WireInfos
            Dim key As String = wireInfo.PointInfoS.Pos.ToString()
            ' The key is the start position as text, so wires leaving the same point fall
            ' together. The first wire seen keeps no dot, and each later one with at least two
            ' points gets a dot at its own first corner. Example: two wires both start at (100,
            ' 50), and the second one's first corner is (100, 60), so that point becomes its dot.
            If htSource.ContainsKey(key) And 1 < wireInfo.pos.Length Then
                wireInfo.dot = wireInfo.pos(1)
            Else
                htSource(key) = wireInfo
            End If
        Next
        ' False when any connector did not fit or any wire fell back to the three-leg line.
        ' Everything else was still built and can be drawn.
        Return bSuccess
    End Function

    ''' <summary>次の空き位置に接続ボタンを置く。上限を超えるとNothing</summary>
    Private Function _AddPageConnector(ByVal htTable As Hashtable, ByVal rcColumn As Rectangle, ByVal sName As String, ByVal iPartsID As Integer) As PageConnector
        ' An existing name returns its connector even when the column is full, so only a new name
        ' can fail.
        If htTable.ContainsKey(sName) Then Return DirectCast(htTable(sName), PageConnector)
        If CONST_PAGECONNECTOR_MAX <= htTable.Count Then Return Nothing
        Dim oConnector As New PageConnector
        oConnector.ButtonName = sName
        oConnector.PartsID = iPartsID
        ' Slot n, where n is the count before adding, lies at column top + 10 + n * 29. Example: a
        ' column at (600, 40) that is 120 wide and already holds two connectors gives the third
        ' one at (610, 108), 100 by 24.
        oConnector.Rectangle = New Rectangle(rcColumn.X + _PageConnector_Margin, _
                                             rcColumn.Y + _PageConnector_Margin + htTable.Count * (_PageConnector_Height + _PageConnector_Span), _
                                             rcColumn.Width - _PageConnector_Margin * 2, _PageConnector_Height)
        ' Added only after the rectangle is built, because the slot index is the count before this
        ' add.
        htTable.Add(sName, oConnector)
        Return oConnector
    End Function

    ''' <summary>
    ''' Routes one wire with _CalcRoute until it reaches its end point. A wire that cannot be
    ''' routed is drawn as a plain three-leg line and reported as False.
    ''' </summary>
    Private Function _AddWire(ByVal pointS As PointInformation, ByVal pointE As PointInformation, ByVal directS As TypeDirection) As Boolean
        Dim wireInfo As New WireInfomation
        wireInfo.PointInfoS = pointS
        wireInfo.PointInfoE = pointE
        wireInfo.pos = New Point() {}
        ' (-1, -1) is the no-dot marker tested in Drawing; the dot pass in Calc may replace it.
        wireInfo.dot = New Point(-1, -1)
        ' The wire is listed before routing, so it is drawn and exported even if routing fails.
        _WireInfos.Add(wireInfo)

        Dim bFine As Boolean = False
        ' Each pass appends one corner through _CalcRoute and then adjusts it, and the heading
        ' returned feeds the next pass. The loop ends when the last point is the end point, when a
        ' step returns Errors, or after MAX_WIRECOUNT passes.
        For n As Integer = 0 To MAX_WIRECOUNT - 1
            directS = _CalcRoute(wireInfo, directS)
            If directS = TypeDirection.Errors Then Exit For
            If wireInfo.pos.Length = 2 Then
                ' A straight first leg is shortened before the first part in its way.
                directS = _CheckLine(wireInfo, directS)
            Else
                ' A new corner is pulled back before, or pushed past, the parts it runs into.
                Dim directB As TypeDirection = _CalcRouteBack(wireInfo, directS)
                ' _CalcRouteBack writes no points when it returns Errors, so _CalcRouteForward
                ' sees the same corners.
                If directB = TypeDirection.Errors Then directB = _CalcRouteForward(wireInfo, directS)
                directS = directB
            End If
            If directS = TypeDirection.Errors Then Exit For
            ' Points compare by X and Y, so the wire counts as complete only when its last corner
            ' lands exactly on the end point.
            If wireInfo.pos(wireInfo.pos.Length - 1) = pointE.Pos Then
                bFine = True
                Exit For
            End If
        Next
        If Not bFine Then
            ' The fallback ignores parts and the arrival direction: it goes vertically from the
            ' start to the middle height, across, then vertically to the end. Example: start (100,
            ' 50) and end (300, 150) give yMid 100 and the points (100, 50), (100, 100), (300,
            ' 100), (300, 150).
            Dim yMid As Integer = (pointS.Pos.Y + pointE.Pos.Y) \ 2
            wireInfo.pos = New Point() {pointS.Pos, New Point(pointS.Pos.X, yMid), New Point(pointE.Pos.X, yMid), pointE.Pos}
        End If

        ' Each leg becomes an obstacle line of this wire.
        For i As Integer = 0 To wireInfo.pos.Length - 2
            Dim objectInfo As New ObjectInformation
            objectInfo.LinePartsID = pointE.PartsID
            objectInfo.wireInfo = wireInfo
            objectInfo.posIndex = i
            Dim p0 As Point = wireInfo.pos(i)
            Dim p1 As Point = wireInfo.pos(i + 1)
            ' Each rectangle includes both points, so a vertical leg has Width 1 and a horizontal
            ' one Height 1, which the checks use to tell a leg's orientation. Example: (100, 50)
            ' to (100, 100) gives (100, 50, 1, 51).
            objectInfo.Rectangle = New Rectangle(Math.Min(p0.X, p1.X), Math.Min(p0.Y, p1.Y), Math.Abs(p1.X - p0.X) + 1, Math.Abs(p1.Y - p0.Y) + 1)
            ' The key is the count before insertion, giving keys 0, 1, 2 and so on.
            _htPointInfos(_htPointInfos.Count) = objectInfo
        Next
        ' True only when the loop reached the end point.
        Return bFine
    End Function

    ''' <summary>
    ''' Builds the connector text from the other part's sheet name, its page as a 1-based number
    ''' (PageIndex + 1) and its mark. Next-page names end with "-&gt;" and previous-page names begin
    ''' with it. Example: sheet name "A", PageIndex 1 and mark "M" give "A.P2.M-&gt;" or
    ''' "-&gt;A.P2.M". The name is also the table key, so parts that give the same text share one
    ''' connector.
    ''' </summary>
    Private Function CreatePageConnectButtonName(ByVal objPartsInfoDst As PartsInfo, ByVal bToOutput As Boolean) As String
        Dim sDRegMark As String
        sDRegMark = objPartsInfoDst.DRegisterInfo.sDRegMark
        ' A SUB OUT part shows the fixed text "SUB OUT" in place of its register mark.
        If objPartsInfoDst.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT Then
            sDRegMark = "SUB OUT"
        End If
        If bToOutput Then
            Return _ProgramData.SheetName(objPartsInfoDst.SheetType, objPartsInfoDst.SheetNO) & ".P" & (objPartsInfoDst.PageIndex + 1).ToString() & "." & sDRegMark & "->"
        Else
            Return "->" & _ProgramData.SheetName(objPartsInfoDst.SheetType, objPartsInfoDst.SheetNO) & ".P" & (objPartsInfoDst.PageIndex + 1).ToString() & "." & sDRegMark
        End If
    End Function
    ''' <summary>
    ''' Acts only on a two-point wire whose second point is already the end point, a straight shot
    ''' from start to end; any other wire passes through with its heading unchanged. It sorts the
    ''' part rectangles nearest-first along the leg. At the first part in the way other than the
    ''' destination, it stops the leg WIRE_BLANK before the part's near edge and picks a new heading
    ''' toward the part's nearer side. It returns Errors when that stop point lies behind the start.
    ''' </summary>
    Private Function _CheckLine(ByVal wireInfo As WireInfomation, ByVal directionType As TypeDirection) As TypeDirection
        Dim posindex As Integer = wireInfo.pos.Length
        If posindex <> 2 Then Return directionType
        Dim p2 As Point = wireInfo.pos(posindex - 2)
        Dim p3 As Point = wireInfo.pos(posindex - 1)
        If p3.X <> wireInfo.PointInfoE.Pos.X Then Return directionType
        If p3.Y <> wireInfo.PointInfoE.Pos.Y Then Return directionType
        Dim sorter As New SorterCheckLine
        sorter.DirectionType = GetDirectionType(p2, p3)
        If sorter.DirectionType = TypeDirection.Errors Then Return TypeDirection.Errors
        Dim RectangleAry As ObjectInformation() = New ObjectInformation(_htObjectInfos.Count - 1) {}
        _htObjectInfos.Values.CopyTo(RectangleAry, 0)
        Array.Sort(Of ObjectInformation)(RectangleAry, sorter)
        Select Case sorter.DirectionType
            ' Example: start (100, 50), end (100, 300), and a part with Left 80, Right 160, Top
            ' 150, Bottom 200. The part is in the way since 70 < 100 < 170, 140 < 300 and 50 <=
            ' 200, so the leg stops at (100, 140). Because 100 - 80 = 20 is less than 160 - 100 =
            ' 60, the wire turns ToLeft, toward the closer side.
            Case TypeDirection.ToBottom
                For Each objectInfo As ObjectInformation In RectangleAry
                    Dim bCheck As Boolean = False
                    If 0 <= objectInfo.LinePartsID Then
                        If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                            ' A leg of the same destination is only recorded in _CrossObjectInfo;
                            ' such an entry never blocks the line.
                            If objectInfo.Rectangle.Left <= p2.X And p2.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p3.Y And p2.Y <= objectInfo.Rectangle.Bottom Then
                                _CrossObjectInfo = objectInfo
                            End If
                        Else
                            ' Another wire's vertical leg blocks when it lies within WIRE_BLANK of
                            ' the line's X and reaches into the span from the start to WIRE_BLANK
                            ' above the end.
                            bCheck = (objectInfo.Rectangle.Width = 1 And objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK And objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y) And p2.Y <= objectInfo.Rectangle.Bottom
                        End If
                    Else
                        ' The destination part itself is never an obstacle, since the line has to
                        ' reach it.
                        If wireInfo.PointInfoE.PartsID <> objectInfo.PartsID Then
                            bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK And objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y) And p2.Y <= objectInfo.Rectangle.Bottom
                        End If
                    End If
                    If bCheck Then
                        _CrossObjectInfo = Nothing
                        p3.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                        ' Errors when the cut point would lie above the start.
                        If p3.Y < p2.Y Then Return TypeDirection.Errors
                        ' The test is strictly less-than, so a line exactly at the part's
                        ' horizontal center turns right.
                        If p3.X - objectInfo.Rectangle.Left < objectInfo.Rectangle.Right - p3.X Then
                            directionType = TypeDirection.ToLeft
                        Else
                            directionType = TypeDirection.ToRight
                        End If
                        Exit For
                    End If
                Next
            ' Mirror of the ToBottom case along X. The leg stops WIRE_BLANK right of the part's
            ' Right edge and turns ToTop or ToBottom toward the nearer edge, and a line exactly at
            ' the center turns down.
            Case TypeDirection.ToLeft
                For Each objectInfo As ObjectInformation In RectangleAry
                    Dim bCheck As Boolean = False
                    If 0 <= objectInfo.LinePartsID Then
                        If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                            If objectInfo.Rectangle.Top <= p2.Y And p2.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p2.X And p3.X <= objectInfo.Rectangle.Right Then
                                _CrossObjectInfo = objectInfo
                            End If
                        Else
                            bCheck = (objectInfo.Rectangle.Height = 1 And objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK And objectInfo.Rectangle.Left <= p2.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK)
                        End If
                    Else
                        If wireInfo.PointInfoE.PartsID <> objectInfo.PartsID Then
                            bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK And objectInfo.Rectangle.Left <= p2.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK)
                        End If
                    End If
                    If bCheck Then
                        _CrossObjectInfo = Nothing
                        p3.X = objectInfo.Rectangle.Right + WIRE_BLANK
                        If p2.X < p3.X Then Return TypeDirection.Errors
                        If p3.Y - objectInfo.Rectangle.Top < objectInfo.Rectangle.Bottom - p3.Y Then
                            directionType = TypeDirection.ToTop
                        Else
                            directionType = TypeDirection.ToBottom
                        End If
                        Exit For
                    End If
                Next
            ' The leg stops WIRE_BLANK left of the part's Left edge. Here the tie test is
            ' less-or-equal, so a line exactly at the vertical center turns up.
            Case TypeDirection.ToRight
                For Each objectInfo As ObjectInformation In RectangleAry
                    Dim bCheck As Boolean = False
                    If 0 <= objectInfo.LinePartsID Then
                        If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                            If objectInfo.Rectangle.Top <= p2.Y And p2.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p3.X And p2.X <= objectInfo.Rectangle.Right Then
                                _CrossObjectInfo = objectInfo
                            End If
                        Else
                            bCheck = (objectInfo.Rectangle.Height = 1 And objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK And objectInfo.Rectangle.Left - WIRE_BLANK < p3.X) And p2.X <= objectInfo.Rectangle.Right
                        End If
                    Else
                        If wireInfo.PointInfoE.PartsID <> objectInfo.PartsID Then
                            bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK And objectInfo.Rectangle.Left - WIRE_BLANK < p3.X) And p2.X <= objectInfo.Rectangle.Right
                        End If
                    End If
                    If bCheck Then
                        _CrossObjectInfo = Nothing
                        p3.X = objectInfo.Rectangle.Left - WIRE_BLANK
                        If p3.X < p2.X Then Return TypeDirection.Errors
                        If p3.Y - objectInfo.Rectangle.Top <= objectInfo.Rectangle.Bottom - p3.Y Then
                            directionType = TypeDirection.ToTop
                        Else
                            directionType = TypeDirection.ToBottom
                        End If
                        Exit For
                    End If
                Next
            ' The leg stops WIRE_BLANK below the part's Bottom. The tie test is less-or-equal, so
            ' a line exactly at the horizontal center turns left.
            Case TypeDirection.ToTop
                For Each objectInfo As ObjectInformation In RectangleAry
                    Dim bCheck As Boolean = False
                    If 0 <= objectInfo.LinePartsID Then
                        If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                            If objectInfo.Rectangle.Left <= p2.X And p2.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p2.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                _CrossObjectInfo = objectInfo
                            End If
                        Else
                            bCheck = (objectInfo.Rectangle.Width = 1 And objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK And objectInfo.Rectangle.Top <= p2.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK)
                        End If
                    Else
                        If wireInfo.PointInfoE.PartsID <> objectInfo.PartsID Then
                            bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK And objectInfo.Rectangle.Top <= p2.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK)
                        End If
                    End If
                    If bCheck Then
                        _CrossObjectInfo = Nothing
                        p3.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                        If p2.Y < p3.Y Then Return TypeDirection.Errors
                        If p3.X - objectInfo.Rectangle.Left <= objectInfo.Rectangle.Right - p3.X Then
                            directionType = TypeDirection.ToLeft
                        Else
                            directionType = TypeDirection.ToRight
                        End If
                        Exit For
                    End If
                Next
        End Select
        ' Writes the possibly shortened leg back. p2 is never changed here, so only the end of the
        ' first leg moves.
        wireInfo.pos(posindex - 2) = p2
        wireInfo.pos(posindex - 1) = p3
        Return directionType
    End Function
    ''' <summary>
    ''' Appends one corner. It moves the last point p2 along the current heading only, so the new
    ''' leg stays on one axis, and returns the heading for the next leg. Where the corner stops
    ''' depends on where the end point is and on the direction the end must be entered from
    ''' (directE). It returns Errors when the end is too close to turn around it. When p2 already
    ''' lines up with the end along the heading, it moves exactly onto the end and keeps the
    ''' heading.
    ''' </summary>
    Private Function _CalcRoute(ByVal wireInfo As WireInfomation, ByVal directS As TypeDirection) As TypeDirection
        ' The first call seeds the list with the start point, so the first appended corner forms
        ' the first leg.
        If wireInfo.pos.Length = 0 Then
            ReDim Preserve wireInfo.pos(0)
            wireInfo.pos(0) = wireInfo.PointInfoS.Pos
        End If

        Dim p2 As Point = wireInfo.pos(wireInfo.pos.Length - 1)
        Dim p3 As Point = wireInfo.PointInfoE.Pos
        Dim directE As TypeDirection = wireInfo.PointInfoE.DirectionType


        Select Case directS
            Case TypeDirection.ToBottom
                Select Case directE
                    ' Heading down and entering down: if the end is not above, the corner stops
                    ' WIRE_BLANK above it and turns toward its X, or goes straight onto it when X
                    ' already matches. Example: p2 (100, 50) and end (200, 300) give corner (100,
                    ' 290) and heading ToRight. The next call moves to (200, 290), and the one
                    ' after reaches (200, 300).
                    Case TypeDirection.ToBottom
                        If p2.Y <= p3.Y Then
                            If p2.X < p3.X Then
                                p2.Y = p3.Y - WIRE_BLANK
                                directS = TypeDirection.ToRight
                            ElseIf p3.X < p2.X Then
                                p2.Y = p3.Y - WIRE_BLANK
                                directS = TypeDirection.ToLeft
                            Else
                                p2.Y = p3.Y
                            End If
                        Else
                            ' The end is above, so the wire steps WIRE_BLANK further down and
                            ' turns sideways toward the end's X, to come round later.
                            p2.Y += WIRE_BLANK
                            If p2.X <= p3.X Then
                                directS = TypeDirection.ToRight
                            Else
                                directS = TypeDirection.ToLeft
                            End If
                        End If
                    ' Heading down and entering leftwards, so the wire must reach the end from its
                    ' right side.
                    Case TypeDirection.ToLeft
                        ' The end is left of and below p2, so the wire drops to the end's Y and
                        ' heads left straight into it.
                        If p3.X < p2.X And p2.Y < p3.Y Then
                            p2.Y = p3.Y
                            directS = TypeDirection.ToLeft
                        ElseIf p3.X <= p2.X - WIRE_BLANK * 2 Then
                            If p2.Y <= p3.Y Then
                                p2.Y = p3.Y + WIRE_BLANK
                            Else
                                p2.Y += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToLeft
                        ElseIf p2.Y + WIRE_BLANK * 2 <= p3.Y Then
                            p2.Y = p3.Y - WIRE_BLANK
                            directS = TypeDirection.ToRight
                        ElseIf p2.X + WIRE_BLANK <= p3.X Or p3.Y <= p2.Y - WIRE_BLANK Then
                            If p2.Y <= p3.Y Then
                                p2.Y = p3.Y + WIRE_BLANK
                            Else
                                p2.Y += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToRight
                        Else
                            directS = TypeDirection.Errors
                        End If
                    ' Entering rightwards, so the wire must reach the end from its left side.
                    ' Example: p2 (100, 50) and end (300, 200) put the end right of and below p2,
                    ' so the corner becomes (100, 200) heading ToRight, straight into the end.
                    Case TypeDirection.ToRight
                        If p2.X < p3.X And p2.Y < p3.Y Then
                            p2.Y = p3.Y
                            directS = TypeDirection.ToRight
                        ElseIf p2.X + WIRE_BLANK * 2 <= p3.X Then
                            If p2.Y <= p3.Y Then
                                p2.Y = p3.Y + WIRE_BLANK
                            Else
                                p2.Y += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToRight
                        ElseIf p2.Y + WIRE_BLANK * 2 <= p3.Y Then
                            p2.Y = p3.Y - WIRE_BLANK
                            directS = TypeDirection.ToLeft
                        ElseIf p3.X <= p2.X - WIRE_BLANK Or p3.Y <= p2.Y - WIRE_BLANK Then
                            If p2.Y <= p3.Y Then
                                p2.Y = p3.Y + WIRE_BLANK
                            Else
                                p2.Y += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToLeft
                        Else
                            directS = TypeDirection.Errors
                        End If
                    ' Entering upward, so the wire must come from below the end. Each branch drops
                    ' below or beside the end and turns toward its side. The result is Errors when
                    ' the end is less than 10 away horizontally and less than 20 away vertically.
                    Case TypeDirection.ToTop
                        If p3.X <= p2.X - WIRE_BLANK Then
                            If p2.Y <= p3.Y Then
                                p2.Y = p3.Y + WIRE_BLANK
                            Else
                                p2.Y += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToLeft
                        ElseIf p2.X + WIRE_BLANK <= p3.X Then
                            If p2.Y <= p3.Y Then
                                p2.Y = p3.Y + WIRE_BLANK
                            Else
                                p2.Y += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToRight
                        ElseIf p2.Y + WIRE_BLANK * 2 <= p3.Y Then
                            p2.Y = p3.Y - WIRE_BLANK
                            directS = TypeDirection.ToRight
                        ElseIf p3.Y <= p2.Y - WIRE_BLANK * 2 Then
                            p2.Y += WIRE_BLANK
                            directS = TypeDirection.ToLeft
                        Else
                            directS = TypeDirection.Errors
                        End If
                End Select
            ' Heading left: the same decisions as the downward case with X and Y swapped, and each
            ' branch moves p2.X only.
            Case TypeDirection.ToLeft
                Select Case directE
                    Case TypeDirection.ToBottom
                        If p3.X < p2.X And p2.Y < p3.Y Then
                            p2.X = p3.X
                            directS = TypeDirection.ToBottom
                        ElseIf p2.Y + WIRE_BLANK <= p3.Y Then
                            If p3.X <= p2.X Then
                                p2.X = p3.X - WIRE_BLANK
                            Else
                                p2.X -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToBottom
                        ElseIf p3.X <= p2.X - WIRE_BLANK * 2 Then
                            p2.X = p3.X - WIRE_BLANK
                            directS = TypeDirection.ToTop
                        ElseIf p2.X + WIRE_BLANK <= p3.X Or p3.Y <= p2.Y - WIRE_BLANK Then
                            If p3.X <= p2.X Then
                                p2.X = p3.X - WIRE_BLANK
                            Else
                                p2.X += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToTop
                        Else
                            directS = TypeDirection.Errors
                        End If
                    ' Heading left and entering left: like the down/down case, the corner stops
                    ' WIRE_BLANK right of the end and turns toward its Y, or lands on it when Y
                    ' matches. If the end is to the right, the wire first steps WIRE_BLANK further
                    ' left.
                    Case TypeDirection.ToLeft
                        If p3.X <= p2.X Then
                            If p2.Y < p3.Y Then
                                p2.X = p3.X + WIRE_BLANK
                                directS = TypeDirection.ToBottom
                            ElseIf p3.Y < p2.Y Then
                                p2.X = p3.X + WIRE_BLANK
                                directS = TypeDirection.ToTop
                            Else
                                p2.X = p3.X
                            End If
                        Else
                            p2.X -= WIRE_BLANK
                            If p2.Y <= p3.Y Then
                                directS = TypeDirection.ToBottom
                            Else
                                directS = TypeDirection.ToTop
                            End If
                        End If
                    ' Entering rightwards while heading left, so the wire must get to the left of
                    ' the end. It moves to WIRE_BLANK left of the end's X, or 10 further left,
                    ' before turning up or down.
                    Case TypeDirection.ToRight
                        If p3.Y <= p2.Y - WIRE_BLANK Then
                            If p3.X <= p2.X Then
                                p2.X = p3.X - WIRE_BLANK
                            Else
                                p2.X -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToTop
                        ElseIf p2.Y + WIRE_BLANK <= p3.Y Then
                            If p3.X <= p2.X Then
                                p2.X = p3.X - WIRE_BLANK
                            Else
                                p2.X -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToBottom
                        ElseIf p3.X <= p2.X - WIRE_BLANK * 2 Then
                            p2.X = p3.X + WIRE_BLANK
                            directS = TypeDirection.ToBottom
                        ElseIf p2.X + WIRE_BLANK * 2 <= p3.X Then
                            p2.X -= WIRE_BLANK
                            directS = TypeDirection.ToTop
                        Else
                            directS = TypeDirection.Errors
                        End If
                    Case TypeDirection.ToTop
                        If p3.X < p2.X And p3.Y < p2.Y Then
                            p2.X = p3.X
                            directS = TypeDirection.ToTop
                        ElseIf p3.Y <= p2.Y - WIRE_BLANK * 2 Then
                            If p3.X <= p2.X Then
                                p2.X = p3.X - WIRE_BLANK
                            Else
                                p2.X -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToTop
                        ElseIf p3.X <= p2.X - WIRE_BLANK * 2 Then
                            p2.X = p3.X + WIRE_BLANK
                            directS = TypeDirection.ToBottom
                        ElseIf p2.X + WIRE_BLANK <= p3.X Or p2.Y + WIRE_BLANK <= p3.Y Then
                            If p3.X <= p2.X Then
                                p2.X = p3.X - WIRE_BLANK
                            Else
                                p2.X -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToBottom
                        Else
                            directS = TypeDirection.Errors
                        End If
                End Select
            ' Heading right: the rightward mirror of the leftward case, moving p2.X only.
            Case TypeDirection.ToRight
                Select Case directE
                    Case TypeDirection.ToBottom
                        If p2.X < p3.X And p2.Y < p3.Y Then
                            p2.X = p3.X
                            directS = TypeDirection.ToBottom
                        ElseIf p2.Y + WIRE_BLANK * 2 <= p3.Y Then
                            If p2.X <= p3.X Then
                                p2.X = p3.X + WIRE_BLANK
                            Else
                                p2.X += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToBottom
                        ElseIf p2.X + WIRE_BLANK * 2 <= p3.X Then
                            p2.X = p3.X - WIRE_BLANK
                            directS = TypeDirection.ToTop
                        ElseIf p3.X <= p2.X - WIRE_BLANK Or p3.Y <= p2.Y - WIRE_BLANK Then
                            If p2.X <= p3.X Then
                                p2.X = p3.X + WIRE_BLANK
                            Else
                                p2.X += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToBottom
                        Else
                            directS = TypeDirection.Errors
                        End If
                    Case TypeDirection.ToLeft
                        If p2.Y + WIRE_BLANK <= p3.Y Then
                            If p2.X <= p3.X Then
                                p2.X = p3.X + WIRE_BLANK
                            Else
                                p2.X += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToBottom
                        ElseIf p3.Y <= p2.Y - WIRE_BLANK Then
                            If p2.X <= p3.X Then
                                p2.X = p3.X + WIRE_BLANK
                            Else
                                p2.X += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToTop
                        ElseIf p2.X + WIRE_BLANK * 2 <= p3.X Then
                            p2.X += WIRE_BLANK
                            directS = TypeDirection.ToTop
                        ElseIf p3.X <= p2.X - WIRE_BLANK * 2 Then
                            p2.X = p3.X - WIRE_BLANK
                            directS = TypeDirection.ToBottom
                        Else
                            directS = TypeDirection.Errors
                        End If
                    ' Heading right and entering right: the corner stops WIRE_BLANK left of the
                    ' end and turns up or down toward it, or lands on it when Y matches. If p2 is
                    ' already past the end, it steps 10 further right and turns.
                    Case TypeDirection.ToRight
                        If p2.X <= p3.X Then
                            If p3.Y < p2.Y Then
                                p2.X = p3.X - WIRE_BLANK
                                directS = TypeDirection.ToTop
                            ElseIf p2.Y < p3.Y Then
                                p2.X = p3.X - WIRE_BLANK
                                directS = TypeDirection.ToBottom
                            Else
                                p2.X = p3.X
                            End If
                        Else
                            p2.X += WIRE_BLANK
                            If p3.Y <= p2.Y Then
                                directS = TypeDirection.ToTop
                            Else
                                directS = TypeDirection.ToBottom
                            End If
                        End If
                    Case TypeDirection.ToTop
                        If p2.X < p3.X And p3.Y < p2.Y Then
                            p2.X = p3.X
                            directS = TypeDirection.ToTop
                        ElseIf p3.Y <= p2.Y - WIRE_BLANK * 2 Then
                            If p2.X <= p3.X Then
                                p2.X = p3.X + WIRE_BLANK
                            Else
                                p2.X += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToTop
                        ElseIf p2.X + WIRE_BLANK * 2 <= p3.X Then
                            p2.X = p3.X - WIRE_BLANK
                            directS = TypeDirection.ToBottom
                        ElseIf p3.X <= p2.X - WIRE_BLANK Or p2.Y + WIRE_BLANK <= p3.Y Then
                            If p2.X <= p3.X Then
                                p2.X = p3.X + WIRE_BLANK
                            Else
                                p2.X += WIRE_BLANK
                            End If
                            directS = TypeDirection.ToBottom
                        Else
                            directS = TypeDirection.Errors
                        End If
                End Select
            ' Heading up: the downward case with the vertical sense reversed, moving p2.Y only.
            Case TypeDirection.ToTop
                Select Case directE
                    Case TypeDirection.ToBottom
                        If p2.X + WIRE_BLANK <= p3.X Then
                            If p3.Y <= p2.Y Then
                                p2.Y = p3.Y - WIRE_BLANK
                            Else
                                p2.Y -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToRight
                        ElseIf p3.X <= p2.X - WIRE_BLANK Then
                            If p3.Y <= p2.Y Then
                                p2.Y = p3.Y - WIRE_BLANK
                            Else
                                p2.Y -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToLeft
                        ElseIf p3.Y <= p2.Y - WIRE_BLANK * 2 Then
                            p2.Y = p3.Y + WIRE_BLANK
                            directS = TypeDirection.ToLeft
                        ElseIf p2.Y + WIRE_BLANK * 2 <= p3.Y Then
                            p2.Y -= WIRE_BLANK
                            directS = TypeDirection.ToRight
                        Else
                            directS = TypeDirection.Errors
                        End If
                    Case TypeDirection.ToLeft
                        If p3.X < p2.X And p3.Y < p2.Y Then
                            p2.Y = p3.Y
                            directS = TypeDirection.ToLeft
                        ElseIf p3.X <= p2.X - WIRE_BLANK Then
                            If p3.Y <= p2.Y Then
                                p2.Y = p3.Y - WIRE_BLANK
                            Else
                                p2.Y -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToLeft
                        ElseIf p3.Y <= p2.Y - WIRE_BLANK * 2 Then
                            p2.Y = p3.Y - WIRE_BLANK
                            directS = TypeDirection.ToRight
                        ElseIf p2.X + WIRE_BLANK <= p3.X Or p2.Y + WIRE_BLANK <= p3.Y Then
                            If p3.Y <= p2.Y Then
                                p2.Y = p3.Y - WIRE_BLANK
                            Else
                                p2.Y -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToRight
                        Else
                            directS = TypeDirection.Errors
                        End If
                    Case TypeDirection.ToRight
                        If p2.X < p3.X And p3.Y < p2.Y Then
                            p2.Y = p3.Y
                            directS = TypeDirection.ToRight
                        ElseIf p2.X + WIRE_BLANK * 2 <= p3.X Then
                            If p3.Y <= p2.Y Then
                                p2.Y = p3.Y - WIRE_BLANK
                            Else
                                p2.Y -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToRight
                        ElseIf p3.Y <= p2.Y - WIRE_BLANK * 2 Then
                            p2.Y = p3.Y + WIRE_BLANK
                            directS = TypeDirection.ToLeft
                        ElseIf p3.X <= p2.X - WIRE_BLANK Or p2.Y + WIRE_BLANK <= p3.Y Then
                            If p3.Y <= p2.Y Then
                                p2.Y = p3.Y - WIRE_BLANK
                            Else
                                p2.Y -= WIRE_BLANK
                            End If
                            directS = TypeDirection.ToLeft
                        Else
                            directS = TypeDirection.Errors
                        End If
                    ' Heading up and entering up: the corner stops WIRE_BLANK below the end and
                    ' turns toward its X, or lands on it. If p2 is already above the end, it steps
                    ' 10 further up and turns.
                    Case TypeDirection.ToTop
                        If p3.Y <= p2.Y Then
                            If p2.X < p3.X Then
                                p2.Y = p3.Y + WIRE_BLANK
                                directS = TypeDirection.ToRight
                            ElseIf p3.X < p2.X Then
                                p2.Y = p3.Y + WIRE_BLANK
                                directS = TypeDirection.ToLeft
                            Else
                                p2.Y = p3.Y
                            End If
                        Else
                            p2.Y -= WIRE_BLANK
                            If p3.X <= p2.X Then
                                directS = TypeDirection.ToLeft
                            Else
                                directS = TypeDirection.ToRight
                            End If
                        End If
                End Select
        End Select

        ' The moved p2 is appended as a new corner, and earlier corners are left as they are.
        Dim indexS As Integer = wireInfo.pos.Length
        ReDim Preserve wireInfo.pos(indexS)
        wireInfo.pos(indexS) = p2
        Return directS
    End Function
    ''' <summary>
    ''' Works on the last three corners: the leg from p2 to p3 and the newest leg from p3 to p4,
    ''' which must be perpendicular for any change. It scans parts from far to near. Each part
    ''' crossing either leg pulls the corner p3 back to WIRE_BLANK before the part along the first
    ''' leg, and p4 follows so the second leg stays on one axis. It returns Errors when p3 ends up
    ''' behind p2. Otherwise it returns the heading from p4 toward the end's Y (or X), keeping the
    ''' given heading when they already match.
    ''' </summary>
    Private Function _CalcRouteBack(ByVal wireInfo As WireInfomation, ByVal directiontype As TypeDirection) As TypeDirection
        Dim posindex As Integer = wireInfo.pos.Length
        ' Fewer than three points leave no corner to move.
        If posindex < 3 Then Return directiontype
        Dim p2 As Point = wireInfo.pos(posindex - 3)
        Dim p3 As Point = wireInfo.pos(posindex - 2)
        Dim p4 As Point = wireInfo.pos(posindex - 1)
        Dim sorter As New SorterCalcRouteBack
        sorter.DirectionType = GetDirectionType(p2, p3)
        If sorter.DirectionType = TypeDirection.Errors Then Return TypeDirection.Errors
        ' Direction of the newest leg; a leg that is not on one axis gives Errors here.
        sorter.LineDirection = GetDirectionType(p3, p4)
        If sorter.LineDirection = TypeDirection.Errors Then Return TypeDirection.Errors
        Dim RectangleAry As ObjectInformation() = New ObjectInformation(_htObjectInfos.Count - 1) {}
        _htObjectInfos.Values.CopyTo(RectangleAry, 0)
        Array.Sort(Of ObjectInformation)(RectangleAry, sorter)

        Select Case sorter.DirectionType
            Case TypeDirection.ToBottom
                Select Case sorter.LineDirection
                    Case TypeDirection.ToLeft
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    ' A leg with the same destination crosses the first leg: p3
                                    ' moves to that leg's top edge and p4 is set equal to p3.
                                    If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p3.Y And p2.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p3.Y = objectInfo.Rectangle.Top
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        If objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right Then
                                            _CrossObjectInfo = objectInfo
                                            p4.X = objectInfo.Rectangle.Right - 1
                                        End If
                                    End If
                                Else
                                    ' Another wire's leg. A horizontal one blocks when it lies
                                    ' within WIRE_BLANK of the second leg's height and overlaps it
                                    ' in X. A vertical one blocks when it lies within WIRE_BLANK
                                    ' of the first leg's X and overlaps it in Y.
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p3.Y And p2.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                ' And binds tighter than Or. A part blocks when the corner's
                                ' height lies in (Top - 10, Bottom] and the second leg overlaps
                                ' the part in X. It also blocks when the corner's X lies within
                                ' the part and the first leg reaches into (Top - 10, Bottom].
                                bCheck = ((objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y <= objectInfo.Rectangle.Bottom) And (objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right) Or (objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right) And (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p2.Y <= objectInfo.Rectangle.Bottom))
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                ' When p4 is the end point, it moves 9 pixels back along the
                                ' second leg, and the corner is kept at least WIRE_BLANK above the
                                ' end. The last point then no longer equals the end, so _AddWire
                                ' keeps routing.
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.X += 9
                                    ' Example: a part with Top 150 pulls the corner to Y 140. With
                                    ' the end at Y 145, the cap lowers the corner's Y to 145 - 10
                                    ' = 135.
                                    p3.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                    If wireInfo.PointInfoE.Pos.Y - WIRE_BLANK < p3.Y Then
                                        p3.Y = wireInfo.PointInfoE.Pos.Y - WIRE_BLANK
                                    End If
                                Else
                                    p3.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                End If
                                ' For a part rather than a leg, p4 is extended to WIRE_BLANK
                                ' beyond the part's left side so the next vertical leg clears it.
                                ' This happens only while that X stays right of the module area's
                                ' left edge.
                                If objectInfo.LinePartsID = -1 Then
                                    If ProgramPanel.RECTANGLE_Module.Left < objectInfo.Rectangle.Left - WIRE_BLANK And objectInfo.Rectangle.Left - WIRE_BLANK <= p4.X Then
                                        p4.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                    End If
                                End If
                                ' The second leg follows the corner's new height.
                                p4.Y = p3.Y
                            End If
                        Next
                    ' Mirror of the leftward case: an end-point p4 moves 9 pixels left, and p4
                    ' extends to WIRE_BLANK past the part's right side while that stays inside the
                    ' module area.
                    Case TypeDirection.ToRight
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p3.Y And p2.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p3.Y = objectInfo.Rectangle.Top
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        If objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right Then
                                            _CrossObjectInfo = objectInfo
                                            p4.X = objectInfo.Rectangle.Left
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p3.Y And p2.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                bCheck = ((objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y <= objectInfo.Rectangle.Bottom) And (objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right) Or (objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right) And (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p2.Y <= objectInfo.Rectangle.Bottom))
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.X -= 9
                                    p3.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                    If wireInfo.PointInfoE.Pos.Y - WIRE_BLANK < p3.Y Then
                                        p3.Y = wireInfo.PointInfoE.Pos.Y - WIRE_BLANK
                                    End If
                                Else
                                    p3.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                End If
                                If objectInfo.LinePartsID = -1 Then
                                    If objectInfo.Rectangle.Right + WIRE_BLANK < ProgramPanel.RECTANGLE_Module.Right And p4.X <= objectInfo.Rectangle.Right + WIRE_BLANK Then
                                        p4.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                    End If
                                End If
                                p4.Y = p3.Y
                            End If
                        Next
                End Select
                ' The corner may not be pulled above the leg's start. After that check, the next
                ' heading points from p4 toward the end's height.
                If p3.Y < p2.Y Then Return TypeDirection.Errors
                If p4.Y < wireInfo.PointInfoE.Pos.Y Then
                    directiontype = TypeDirection.ToBottom
                ElseIf wireInfo.PointInfoE.Pos.Y < p4.Y Then
                    directiontype = TypeDirection.ToTop
                End If
            ' First leg leftward: the corner p3 is pulled right to WIRE_BLANK past a part's Right
            ' edge, and p4 follows in X.
            Case TypeDirection.ToLeft
                Select Case sorter.LineDirection
                    Case TypeDirection.ToBottom
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p2.X And p3.X <= objectInfo.Rectangle.Right Then
                                        _CrossObjectInfo = objectInfo
                                        p3.X = objectInfo.Rectangle.Right - 1
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right Then
                                        If objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                            _CrossObjectInfo = objectInfo
                                            p4.Y = objectInfo.Rectangle.Top
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p2.X And p3.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                bCheck = ((objectInfo.Rectangle.Left <= p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom) Or (objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom) And (objectInfo.Rectangle.Left <= p2.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK))
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                ' With p4 on the end point, p4 moves 9 pixels up and the corner is
                                ' kept at least WIRE_BLANK right of the end.
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.Y -= 9
                                    p3.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                    If p3.X < wireInfo.PointInfoE.Pos.X + WIRE_BLANK Then
                                        p3.X = wireInfo.PointInfoE.Pos.X + WIRE_BLANK
                                    End If
                                Else
                                    p3.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                End If
                                ' p4 extends to WIRE_BLANK below the part so the next horizontal
                                ' leg passes under it, unless that would leave the module area.
                                If objectInfo.LinePartsID = -1 Then
                                    If objectInfo.Rectangle.Bottom + WIRE_BLANK < ProgramPanel.RECTANGLE_Module.Bottom And p4.Y <= objectInfo.Rectangle.Bottom + WIRE_BLANK Then
                                        p4.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                    End If
                                End If
                                p4.X = p3.X
                            End If
                        Next
                    Case TypeDirection.ToTop
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p2.X And p3.X <= objectInfo.Rectangle.Right Then
                                        _CrossObjectInfo = objectInfo
                                        p3.X = objectInfo.Rectangle.Right - 1
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right Then
                                        If objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom Then
                                            _CrossObjectInfo = objectInfo
                                            p4.Y = objectInfo.Rectangle.Bottom - 1
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p2.X And p3.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                bCheck = ((objectInfo.Rectangle.Left <= p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom) Or (objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom) And (objectInfo.Rectangle.Left <= p2.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK))
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.Y += 9
                                    p3.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                    If p3.X < wireInfo.PointInfoE.Pos.X + WIRE_BLANK Then
                                        p3.X = wireInfo.PointInfoE.Pos.X + WIRE_BLANK
                                    End If
                                Else
                                    p3.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                End If
                                If objectInfo.LinePartsID = -1 Then
                                    If ProgramPanel.RECTANGLE_Module.Top < objectInfo.Rectangle.Top - WIRE_BLANK And objectInfo.Rectangle.Top - WIRE_BLANK <= p4.Y Then
                                        p4.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                    End If
                                End If
                                p4.X = p3.X
                            End If
                        Next
                End Select
                ' A corner pulled right of the leg's start fails; otherwise the heading points
                ' toward the end's X.
                If p2.X < p3.X Then Return TypeDirection.Errors
                If p4.X < wireInfo.PointInfoE.Pos.X Then
                    directiontype = TypeDirection.ToRight
                ElseIf wireInfo.PointInfoE.Pos.X < p4.X Then
                    directiontype = TypeDirection.ToLeft
                End If
            ' First leg rightward: mirror of the leftward case, pulling the corner to WIRE_BLANK
            ' before a part's Left edge.
            Case TypeDirection.ToRight
                Select Case sorter.LineDirection
                    Case TypeDirection.ToBottom
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p3.X And p2.X <= objectInfo.Rectangle.Right Then
                                        _CrossObjectInfo = objectInfo
                                        p3.X = objectInfo.Rectangle.Left
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right Then
                                        If objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                            _CrossObjectInfo = objectInfo
                                            p4.Y = objectInfo.Rectangle.Top
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p3.X And p2.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                bCheck = ((objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X <= objectInfo.Rectangle.Right) And (objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom) Or (objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom) And (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p2.X <= objectInfo.Rectangle.Right))
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.Y -= 9
                                    p3.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                    If wireInfo.PointInfoE.Pos.X - WIRE_BLANK < p3.X Then
                                        p3.X = wireInfo.PointInfoE.Pos.X - WIRE_BLANK
                                    End If
                                Else
                                    p3.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                End If
                                If objectInfo.LinePartsID = -1 Then
                                    If objectInfo.Rectangle.Bottom + WIRE_BLANK < ProgramPanel.RECTANGLE_Module.Bottom And p4.Y <= objectInfo.Rectangle.Bottom + WIRE_BLANK Then
                                        p4.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                    End If
                                End If
                                p4.X = p3.X
                            End If
                        Next
                    Case TypeDirection.ToTop
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p3.X And p2.X <= objectInfo.Rectangle.Right Then
                                        _CrossObjectInfo = objectInfo
                                        p3.X = objectInfo.Rectangle.Left
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right Then
                                        If objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom Then
                                            _CrossObjectInfo = objectInfo
                                            p4.Y = objectInfo.Rectangle.Bottom - 1
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p3.X And p2.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                bCheck = ((objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X <= objectInfo.Rectangle.Right) And (objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom) Or (objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom) And (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p2.X <= objectInfo.Rectangle.Right))
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.Y += 9
                                    p3.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                    If wireInfo.PointInfoE.Pos.X - WIRE_BLANK < p3.X Then
                                        p3.X = wireInfo.PointInfoE.Pos.X - WIRE_BLANK
                                    End If
                                Else
                                    p3.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                End If
                                If objectInfo.LinePartsID = -1 Then
                                    If ProgramPanel.RECTANGLE_Module.Top < objectInfo.Rectangle.Top - WIRE_BLANK And objectInfo.Rectangle.Top - WIRE_BLANK <= p4.Y Then
                                        p4.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                    End If
                                End If
                                p4.X = p3.X
                            End If
                        Next
                End Select
                If p3.X < p2.X Then Return TypeDirection.Errors
                If p4.X < wireInfo.PointInfoE.Pos.X Then
                    directiontype = TypeDirection.ToRight
                ElseIf wireInfo.PointInfoE.Pos.X < p4.X Then
                    directiontype = TypeDirection.ToLeft
                End If
            ' First leg upward: the corner is pulled down to WIRE_BLANK below a part's Bottom, and
            ' p4 follows in Y.
            Case TypeDirection.ToTop
                Select Case sorter.LineDirection
                    Case TypeDirection.ToLeft
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p2.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p3.Y = objectInfo.Rectangle.Bottom - 1
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        If objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right Then
                                            _CrossObjectInfo = objectInfo
                                            p4.X = objectInfo.Rectangle.Right - 1
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p2.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                bCheck = ((objectInfo.Rectangle.Top <= p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right) Or (objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right) And (objectInfo.Rectangle.Top <= p2.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK))
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.X += 9
                                    p3.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                    If p3.Y < wireInfo.PointInfoE.Pos.Y + WIRE_BLANK Then
                                        p3.Y = wireInfo.PointInfoE.Pos.Y + WIRE_BLANK
                                    End If
                                Else
                                    p3.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                End If
                                If objectInfo.LinePartsID = -1 Then
                                    If ProgramPanel.RECTANGLE_Module.Left < objectInfo.Rectangle.Left - WIRE_BLANK And objectInfo.Rectangle.Left - WIRE_BLANK <= p4.X Then
                                        p4.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                    End If
                                End If
                                p4.Y = p3.Y
                            End If
                        Next
                    Case TypeDirection.ToRight
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p2.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p3.Y = objectInfo.Rectangle.Bottom - 1
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        If objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right Then
                                            _CrossObjectInfo = objectInfo
                                            p4.X = objectInfo.Rectangle.Left
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p2.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                bCheck = ((objectInfo.Rectangle.Top <= p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right) Or (objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right) And (objectInfo.Rectangle.Top <= p2.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK))
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.X -= 9
                                    p3.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                    If p3.Y < wireInfo.PointInfoE.Pos.Y + WIRE_BLANK Then
                                        p3.Y = wireInfo.PointInfoE.Pos.Y + WIRE_BLANK
                                    End If
                                Else
                                    p3.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                End If
                                If objectInfo.LinePartsID = -1 Then
                                    If objectInfo.Rectangle.Right + WIRE_BLANK < ProgramPanel.RECTANGLE_Module.Right And p4.X <= objectInfo.Rectangle.Right + WIRE_BLANK Then
                                        p4.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                    End If
                                End If
                                p4.Y = p3.Y
                            End If
                        Next
                End Select
                ' A corner pulled below the leg's start fails.
                If p2.Y < p3.Y Then Return TypeDirection.Errors
                If p4.Y < wireInfo.PointInfoE.Pos.Y Then
                    directiontype = TypeDirection.ToBottom
                ElseIf wireInfo.PointInfoE.Pos.Y < p4.Y Then
                    directiontype = TypeDirection.ToTop
                End If
        End Select


        ' Written back only on success; every Errors return above leaves the points as they were.
        wireInfo.pos(posindex - 3) = p2
        wireInfo.pos(posindex - 2) = p3
        wireInfo.pos(posindex - 1) = p4
        Return directiontype
    End Function
    ''' <summary>
    ''' Counterpart of _CalcRouteBack, used when pulling back fails. It pushes the corner p3 past
    ''' each part crossing the second leg, to WIRE_BLANK beyond the part's far edge, and p4 follows.
    ''' valueLimit tracks the nearest part standing on the first leg's line ahead of p2. The corner
    ''' may not pass that limit and may not leave the module area.
    ''' </summary>
    Private Function _CalcRouteForward(ByVal wireInfo As WireInfomation, ByVal directionType As TypeDirection) As TypeDirection
        Dim posindex As Integer = wireInfo.pos.Length
        If posindex < 3 Then Return directionType
        Dim p2 As Point = wireInfo.pos(posindex - 3)
        Dim p3 As Point = wireInfo.pos(posindex - 2)
        Dim p4 As Point = wireInfo.pos(posindex - 1)
        Dim sorter As New SorterCalcRouteForward
        sorter.DirectionType = GetDirectionType(p2, p3)
        If sorter.DirectionType = TypeDirection.Errors Then Return TypeDirection.Errors
        sorter.LineDirection = GetDirectionType(p3, p4)
        If sorter.LineDirection = TypeDirection.Errors Then Return TypeDirection.Errors
        Dim RectangleAry As ObjectInformation() = New ObjectInformation(_htObjectInfos.Count - 1) {}
        _htObjectInfos.Values.CopyTo(RectangleAry, 0)
        Array.Sort(Of ObjectInformation)(RectangleAry, sorter)
        Select Case sorter.DirectionType
            Case TypeDirection.ToBottom
                ' -1 means that no part has been found on the line yet.
                Dim valueLimit As Integer = -1
                Select Case sorter.LineDirection
                    Case TypeDirection.ToLeft
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p3.Y And p2.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p3.Y = objectInfo.Rectangle.Top
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        If objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right Then
                                            _CrossObjectInfo = objectInfo
                                            p4.X = objectInfo.Rectangle.Right - 1
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p3.Y And p2.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                ' For a part straddling the first leg's X at or below p2,
                                ' valueLimit becomes the smallest Top - WIRE_BLANK. Example: parts
                                ' with Top 200 and 150 give 140. A limit at or above p2 fails at
                                ' once.
                                If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And p2.Y <= objectInfo.Rectangle.Top And (valueLimit = -1 Or objectInfo.Rectangle.Top - WIRE_BLANK < valueLimit) Then
                                    valueLimit = objectInfo.Rectangle.Top - WIRE_BLANK
                                    If valueLimit <= p2.Y Then Return TypeDirection.Errors
                                End If
                                ' A part blocks the second leg when the corner's Y lies in [Top,
                                ' Bottom + 10) and the leg overlaps the part in X. The corner then
                                ' moves to Bottom + WIRE_BLANK.
                                bCheck = (objectInfo.Rectangle.Top <= p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK And objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right)
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                ' When p4 is the end point, it moves 9 pixels off it, and the
                                ' corner stays at least WIRE_BLANK below the end.
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.X += 9
                                    p3.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                    If p3.Y < wireInfo.PointInfoE.Pos.Y + WIRE_BLANK Then
                                        p3.Y = wireInfo.PointInfoE.Pos.Y + WIRE_BLANK
                                    End If
                                Else
                                    p3.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                End If
                                p4.Y = p3.Y
                            End If
                        Next
                    Case TypeDirection.ToRight
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p3.Y And p2.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p3.Y = objectInfo.Rectangle.Top
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        If objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right Then
                                            _CrossObjectInfo = objectInfo
                                            p4.X = objectInfo.Rectangle.Left
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p3.Y And p2.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And p2.Y <= objectInfo.Rectangle.Top And (valueLimit = -1 Or objectInfo.Rectangle.Top - WIRE_BLANK < valueLimit) Then
                                    valueLimit = objectInfo.Rectangle.Top - WIRE_BLANK
                                    If valueLimit <= p2.Y Then Return TypeDirection.Errors
                                End If
                                bCheck = (objectInfo.Rectangle.Top <= p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK And (objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right))
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.X -= 9
                                    p3.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                    If p3.Y < wireInfo.PointInfoE.Pos.Y + WIRE_BLANK Then
                                        p3.Y = wireInfo.PointInfoE.Pos.Y + WIRE_BLANK
                                    End If
                                Else
                                    p3.Y = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                End If
                                p4.Y = p3.Y
                            End If
                        Next
                End Select
                ' Fails when the corner leaves the module area or goes past the nearest part on
                ' its own line. Example: a limit of 140 with the corner pushed to 210 fails.
                If ProgramPanel.RECTANGLE_Module.Bottom < p3.Y Then Return TypeDirection.Errors
                If valueLimit <> -1 Then
                    If valueLimit < p3.Y Then Return TypeDirection.Errors
                End If
                If p4.Y < wireInfo.PointInfoE.Pos.Y Then
                    directionType = TypeDirection.ToBottom
                ElseIf wireInfo.PointInfoE.Pos.Y < p4.Y Then
                    directionType = TypeDirection.ToTop
                End If
            ' First leg leftward: the corner is pushed left to WIRE_BLANK before a part's Left
            ' edge. valueLimit is the largest Right + WIRE_BLANK among parts on the line left of
            ' p2.
            Case TypeDirection.ToLeft
                Dim valueLimit As Integer = -1
                Select Case sorter.LineDirection
                    Case TypeDirection.ToBottom
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p2.X And p3.X <= objectInfo.Rectangle.Right Then
                                        _CrossObjectInfo = objectInfo
                                        p3.X = objectInfo.Rectangle.Right - 1
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p4.Y = objectInfo.Rectangle.Top
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p2.X And p3.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                ' Example: parts on the line with Right 100 and 60 give a limit of
                                ' 110, so the corner may not go left of X 110.
                                If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Right <= p2.X And (valueLimit = -1 Or valueLimit < objectInfo.Rectangle.Right + WIRE_BLANK) Then
                                    valueLimit = objectInfo.Rectangle.Right + WIRE_BLANK
                                    If p2.X <= valueLimit Then Return TypeDirection.Errors
                                End If
                                bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK) < p3.X And p3.X <= objectInfo.Rectangle.Right _
                                           And (objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.Y -= 9
                                    p3.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                    If wireInfo.PointInfoE.Pos.X - WIRE_BLANK < p3.X Then
                                        p3.X = wireInfo.PointInfoE.Pos.X - WIRE_BLANK
                                    End If
                                Else
                                    p3.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                End If
                                p4.X = p3.X
                            End If
                        Next
                    Case TypeDirection.ToTop
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p2.X And p3.X <= objectInfo.Rectangle.Right Then
                                        _CrossObjectInfo = objectInfo
                                        p3.X = objectInfo.Rectangle.Right - 1
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p4.Y = objectInfo.Rectangle.Bottom - 1
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p2.X And p3.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Right <= p2.X And (valueLimit = -1 Or valueLimit < objectInfo.Rectangle.Right + WIRE_BLANK) Then
                                    valueLimit = objectInfo.Rectangle.Right + WIRE_BLANK
                                    If p2.X <= valueLimit Then Return TypeDirection.Errors
                                End If
                                bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK) < p3.X And p3.X <= objectInfo.Rectangle.Right _
                                           And (objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom)
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.Y += 9
                                    p3.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                    If wireInfo.PointInfoE.Pos.X - WIRE_BLANK < p3.X Then
                                        p3.X = wireInfo.PointInfoE.Pos.X - WIRE_BLANK
                                    End If
                                Else
                                    p3.X = objectInfo.Rectangle.Left - WIRE_BLANK
                                End If
                                p4.X = p3.X
                            End If
                        Next
                End Select
                ' The corner must stay inside the module area and may not go left of the limit.
                If p3.X < ProgramPanel.RECTANGLE_Module.Left Then Return TypeDirection.Errors
                If valueLimit <> -1 Then
                    If p3.X < valueLimit Then Return TypeDirection.Errors
                End If
                If p4.X < wireInfo.PointInfoE.Pos.X Then
                    directionType = TypeDirection.ToRight
                ElseIf wireInfo.PointInfoE.Pos.X < p4.X Then
                    directionType = TypeDirection.ToLeft
                End If
            ' First leg rightward: the corner is pushed to Right + WIRE_BLANK of each blocking
            ' part. The limit is the smallest Left - WIRE_BLANK among parts on the line right of
            ' p2.
            Case TypeDirection.ToRight
                Dim valueLimit As Integer = -1
                Select Case sorter.LineDirection
                    Case TypeDirection.ToBottom
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p3.X And p2.X <= objectInfo.Rectangle.Right Then
                                        _CrossObjectInfo = objectInfo
                                        p3.X = objectInfo.Rectangle.Left
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right Then
                                        If objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                            _CrossObjectInfo = objectInfo
                                            p4.Y = objectInfo.Rectangle.Top
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p3.X And p2.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And p2.X <= objectInfo.Rectangle.Left And (valueLimit = -1 Or objectInfo.Rectangle.Left - WIRE_BLANK < valueLimit) Then
                                    valueLimit = objectInfo.Rectangle.Left - WIRE_BLANK
                                    If valueLimit <= p2.X Then Return TypeDirection.Errors
                                End If
                                bCheck = (objectInfo.Rectangle.Left <= p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) _
                                           And (objectInfo.Rectangle.Top <= p4.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.Y -= 9
                                    p3.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                    If p3.X < wireInfo.PointInfoE.Pos.X + WIRE_BLANK Then
                                        p3.X = wireInfo.PointInfoE.Pos.X + WIRE_BLANK
                                    End If
                                Else
                                    p3.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                End If
                                p4.X = p3.X
                            End If
                        Next
                    Case TypeDirection.ToTop
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And objectInfo.Rectangle.Left <= p3.X And p2.X <= objectInfo.Rectangle.Right Then
                                        _CrossObjectInfo = objectInfo
                                        p3.X = objectInfo.Rectangle.Left
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right Then
                                        If objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom Then
                                            _CrossObjectInfo = objectInfo
                                            p4.Y = objectInfo.Rectangle.Bottom - 1
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p3.X And p2.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                If objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom And p2.X <= objectInfo.Rectangle.Left And (valueLimit = -1 Or objectInfo.Rectangle.Left - WIRE_BLANK < valueLimit) Then
                                    valueLimit = objectInfo.Rectangle.Left - WIRE_BLANK
                                    If valueLimit <= p2.X Then Return TypeDirection.Errors
                                End If
                                bCheck = (objectInfo.Rectangle.Left <= p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) _
                                           And (objectInfo.Rectangle.Top <= p3.Y And p4.Y <= objectInfo.Rectangle.Bottom)
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.Y += 9
                                    p3.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                    If p3.X < wireInfo.PointInfoE.Pos.X + WIRE_BLANK Then
                                        p3.X = wireInfo.PointInfoE.Pos.X + WIRE_BLANK
                                    End If
                                Else
                                    p3.X = objectInfo.Rectangle.Right + WIRE_BLANK
                                End If
                                p4.X = p3.X
                            End If
                        Next
                End Select
                If ProgramPanel.RECTANGLE_Module.Right < p3.X Then Return TypeDirection.Errors
                If valueLimit <> -1 Then
                    If valueLimit < p3.X Then Return TypeDirection.Errors
                End If
                If p4.X < wireInfo.PointInfoE.Pos.X Then
                    directionType = TypeDirection.ToRight
                ElseIf wireInfo.PointInfoE.Pos.X < p4.X Then
                    directionType = TypeDirection.ToLeft
                End If
            ' First leg upward: the corner is pushed to Top - WIRE_BLANK of each blocking part.
            ' The limit is the largest Bottom + WIRE_BLANK among parts on the line above p2.
            Case TypeDirection.ToTop
                Dim valueLimit As Integer = -1
                Select Case sorter.LineDirection
                    Case TypeDirection.ToLeft
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p2.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p3.Y = objectInfo.Rectangle.Bottom - 1
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        If objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right Then
                                            _CrossObjectInfo = objectInfo
                                            p4.X = objectInfo.Rectangle.Right - 1
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p2.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Bottom <= p2.Y And (valueLimit = -1 Or valueLimit < objectInfo.Rectangle.Bottom + WIRE_BLANK) Then
                                    valueLimit = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                    If p2.Y < valueLimit Then Return TypeDirection.Errors
                                End If
                                bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK) < p3.Y And p3.Y <= objectInfo.Rectangle.Bottom _
                                           And (objectInfo.Rectangle.Left <= p3.X And p4.X <= objectInfo.Rectangle.Right)
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.X += 9
                                    p3.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                    If wireInfo.PointInfoE.Pos.Y - WIRE_BLANK < p3.Y Then
                                        p3.Y = wireInfo.PointInfoE.Pos.Y - WIRE_BLANK
                                    End If
                                Else
                                    p3.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                End If
                                p4.Y = p3.Y
                            End If
                        Next
                    Case TypeDirection.ToRight
                        For Each objectInfo As ObjectInformation In RectangleAry
                            Dim bCheck As Boolean = False
                            If 0 <= objectInfo.LinePartsID Then
                                If objectInfo.LinePartsID = wireInfo.PointInfoE.PartsID Then
                                    If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Top <= p2.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        _CrossObjectInfo = objectInfo
                                        p3.Y = objectInfo.Rectangle.Bottom - 1
                                        p4 = p3
                                    ElseIf objectInfo.Rectangle.Top <= p3.Y And p3.Y <= objectInfo.Rectangle.Bottom Then
                                        If objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right Then
                                            _CrossObjectInfo = objectInfo
                                            p4.X = objectInfo.Rectangle.Left
                                        End If
                                    End If
                                Else
                                    If objectInfo.Rectangle.Height = 1 Then
                                        bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK < p3.Y And p3.Y < objectInfo.Rectangle.Bottom + WIRE_BLANK) And (objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right)
                                    ElseIf objectInfo.Rectangle.Width = 1 Then
                                        bCheck = (objectInfo.Rectangle.Left - WIRE_BLANK < p3.X And p3.X < objectInfo.Rectangle.Right + WIRE_BLANK) And (objectInfo.Rectangle.Top <= p2.Y And p3.Y <= objectInfo.Rectangle.Bottom)
                                    End If
                                End If
                            Else
                                If objectInfo.Rectangle.Left <= p3.X And p3.X <= objectInfo.Rectangle.Right And objectInfo.Rectangle.Bottom <= p2.Y And (valueLimit = -1 Or valueLimit < objectInfo.Rectangle.Bottom + WIRE_BLANK) Then
                                    valueLimit = objectInfo.Rectangle.Bottom + WIRE_BLANK
                                    If p2.Y < valueLimit Then Return TypeDirection.Errors
                                End If
                                bCheck = (objectInfo.Rectangle.Top - WIRE_BLANK) < p3.Y And p3.Y <= objectInfo.Rectangle.Bottom _
                                           And (objectInfo.Rectangle.Left <= p4.X And p3.X <= objectInfo.Rectangle.Right)
                            End If
                            If bCheck Then
                                _CrossObjectInfo = Nothing
                                If p4.X = wireInfo.PointInfoE.Pos.X And p4.Y = wireInfo.PointInfoE.Pos.Y Then
                                    p4.X -= 9
                                    p3.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                    If wireInfo.PointInfoE.Pos.Y - WIRE_BLANK < p3.Y Then
                                        p3.Y = wireInfo.PointInfoE.Pos.Y - WIRE_BLANK
                                    End If
                                Else
                                    p3.Y = objectInfo.Rectangle.Top - WIRE_BLANK
                                End If
                                p4.Y = p3.Y
                            End If
                        Next
                End Select
                If p3.Y < ProgramPanel.RECTANGLE_Module.Top Then Return TypeDirection.Errors
                If valueLimit <> -1 Then
                    If p3.Y < valueLimit Then Return TypeDirection.Errors
                End If
                If p4.Y < wireInfo.PointInfoE.Pos.Y Then
                    directionType = TypeDirection.ToBottom
                ElseIf wireInfo.PointInfoE.Pos.Y < p4.Y Then
                    directionType = TypeDirection.ToTop
                End If
        End Select
        ' Reached only when no check failed, so the adjusted corners replace the last three
        ' points.
        wireInfo.pos(posindex - 3) = p2
        wireInfo.pos(posindex - 2) = p3
        wireInfo.pos(posindex - 1) = p4
        Return directionType
    End Function


    ''' <summary>
    ''' Replaces the panel's previous output with new controls: a button per connector, a thin label
    ''' per wire leg and a small square label per branch dot. All are named "line" so the next call
    ''' can find and remove them. Each control is placed in unscaled panel coordinates and then
    ''' scaled by factor.
    ''' </summary>
    Public Sub Drawing(ByVal objProgramPanel As ProgramPanel, ByVal factor As SizeF)
        ' Each pass disposes one control, which also removes it from the panel, so the loop
        ' runs until no "line" control remains.
        Do
            If objProgramPanel.Controls.ContainsKey("line") = False Then Exit Do
            Dim oldLine As Control = objProgramPanel.Controls("line")
            Dim oldFont As Font = oldLine.Font
            ' Only a font set on the control itself is disposed. A control without one reports the
            ' panel's font, which must stay alive.
            Dim bOwnFont As Boolean = oldFont IsNot objProgramPanel.Font
            oldLine.Dispose()
            If bOwnFont Then oldFont.Dispose()
        Loop
        Dim _Label As Windows.Forms.Button
        Dim oPageConnector As PageConnector
        Dim _Label1 As Windows.Forms.Button
        Dim oPageConnector1 As PageConnector
        ' Previous-page buttons get the input handler and next-page buttons the output handler, so
        ' a click looks up the table its button came from.
        For Each oPageConnector In _htPageInput.Values
            _Label = New Windows.Forms.Button
            _Label.Name = "line"
            _Label.AutoSize = False
            _Label.Location = oPageConnector.Rectangle.Location
            _Label.Size = oPageConnector.Rectangle.Size
            _Label.Text = oPageConnector.ButtonName
            ' Example: a 20-character name gets the button font less 1.5 points, and a
            ' 23-character one less 2.5 points.
            If CONST_FONT_LENGTH2 < oPageConnector.ButtonName.Length Then
                _Label.Font = New Font(_Label.Font.FontFamily, _Label.Font.Size + CONST_FONT_DIFFSIZE2)
            ElseIf CONST_FONT_LENGTH1 < oPageConnector.ButtonName.Length Then
                _Label.Font = New Font(_Label.Font.FontFamily, _Label.Font.Size + CONST_FONT_DIFFSIZE1)
            End If
            ' Scale multiplies location and size by factor, so connectors computed in unscaled
            ' coordinates land in place on the zoomed panel.
            _Label.Scale(factor)
            ' Setting Parent adds the control to the panel's Controls, where the removal loop
            ' finds it by name on the next call.
            _Label.Parent = objProgramPanel
            _Label.BringToFront()
            AddHandler _Label.Click, New EventHandler(AddressOf _PageConnectorInputClick)
        Next
        For Each oPageConnector1 In _htPageOutput.Values
            _Label1 = New Windows.Forms.Button
            _Label1.Name = "line"
            _Label1.AutoSize = False
            _Label1.Location = oPageConnector1.Rectangle.Location
            _Label1.Size = oPageConnector1.Rectangle.Size
            _Label1.Text = oPageConnector1.ButtonName
            If CONST_FONT_LENGTH2 < oPageConnector1.ButtonName.Length Then
                _Label1.Font = New Font(_Label1.Font.FontFamily, _Label1.Font.Size + CONST_FONT_DIFFSIZE2)
            ElseIf CONST_FONT_LENGTH1 < oPageConnector1.ButtonName.Length Then
                _Label1.Font = New Font(_Label1.Font.FontFamily, _Label1.Font.Size + CONST_FONT_DIFFSIZE1)
            End If
            _Label1.Scale(factor)
            _Label1.Parent = objProgramPanel
            _Label1.BringToFront()
            AddHandler _Label1.Click, New EventHandler(AddressOf _PageConnectorOutputClick)
        Next
        Dim _line As Windows.Forms.Label
        Dim _Label2 As Windows.Forms.Label

        For Each wireInfo As WireInfomation In _WireInfos
            Dim bBring As Boolean = False
            ' A wire is highlighted when either end belongs to the selected part. For connector
            ' wires, that end's PartsID is the part on the other page.
            If wireInfo.PointInfoS.PartsID = _ProgramData.BringPartsID Or wireInfo.PointInfoE.PartsID = _ProgramData.BringPartsID Then bBring = True

            ' One label per leg, covering both end points inclusively. Example: (100, 50) to (100,
            ' 100) gives Left 100, Top 50, Width 1, Height 51.
            For i As Integer = wireInfo.pos.GetLowerBound(0) To wireInfo.pos.GetUpperBound(0) - 1
                _line = New Windows.Forms.Label
                _line.Name = "line"
                _line.AutoSize = False
                _line.BorderStyle = BorderStyle.None
                If wireInfo.pos(i).X < wireInfo.pos(i + 1).X Then
                    _line.Left = wireInfo.pos(i).X
                    _line.Width = wireInfo.pos(i + 1).X - wireInfo.pos(i).X + 1
                Else
                    _line.Left = wireInfo.pos(i + 1).X
                    _line.Width = wireInfo.pos(i).X - wireInfo.pos(i + 1).X + 1
                End If
                If wireInfo.pos(i).Y < wireInfo.pos(i + 1).Y Then
                    _line.Top = wireInfo.pos(i).Y
                    _line.Height = wireInfo.pos(i + 1).Y - wireInfo.pos(i).Y + 1
                Else
                    _line.Top = wireInfo.pos(i + 1).Y
                    _line.Height = wireInfo.pos(i).Y - wireInfo.pos(i + 1).Y + 1
                End If
                _line.Scale(factor)
                ' Scaling a 1-pixel side by a factor below 1 can round it to 0, which would hide
                ' the line, so it is set back to 1.
                If _line.Width = 0 Then _line.Width = 1
                If _line.Height = 0 Then _line.Height = 1
                _line.Parent = objProgramPanel
                ' Highlighted legs are moved above the other controls, so where they cross black
                ' legs the highlighted color shows.
                If bBring Then
                    _line.BackColor = CONST_COLOR_BRING
                    _line.BringToFront()
                Else
                    _line.BackColor = Color.Black
                End If
            Next

            ' The (-1, -1) marker means the wire has no branch dot.
            If wireInfo.dot.X = -1 And wireInfo.dot.Y = -1 Then
            Else
                _Label2 = New Windows.Forms.Label
                _Label2.Name = "line"
                _Label2.AutoSize = False
                _Label2.BorderStyle = BorderStyle.None
                ' Centered on the dot: 5 \ 2 = 2, so dot (100, 60) gives a 5 by 5 square at (98,
                ' 58) before scaling.
                _Label2.Location = New Point(wireInfo.dot.X - DRAWDOTSIZE \ 2, wireInfo.dot.Y - DRAWDOTSIZE \ 2)
                _Label2.Size = New Size(DRAWDOTSIZE, DRAWDOTSIZE)
                _Label2.Scale(factor)
                If _Label2.Width = 0 Then _Label2.Width = 1
                If _Label2.Height = 0 Then _Label2.Height = 1
                _Label2.Parent = objProgramPanel

                If bBring Then
                    _Label2.BackColor = CONST_COLOR_BRING
                    _Label2.BringToFront()
                Else
                    _Label2.BackColor = Color.Black
                End If

            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds print records from the page's parts and from the connectors of the last Calc. Each
    ''' read rebuilds the whole array and creates and disposes two helper controls.
    ''' </summary>
    Public ReadOnly Property prnPartsInfos() As YSSAddin.ITELDATOR.PrintInfo.PartsInfo()
        Get
            Dim i As Integer
            Dim index As Integer = 0
            Dim arrPartsInfos() As YSSAddin.ITELDATOR.PrintInfo.PartsInfo = New YSSAddin.ITELDATOR.PrintInfo.PartsInfo() {}
            Dim maxpartsid As Integer = 0

            ' The helpers serve only to read the ForeColor they choose for a given BackColor;
            ' module and comment records get that color pair.
            Dim objYSModule As New YSModule.YSModule
            Dim objBrisaFen As New BrisaFen.BrisaFen
            ' maxpartsid tracks the largest part ID, so connector records can get IDs above every
            ' part.
            For Each objCalcPartsInfo As PartsInfo In _ProgramData.PartsInfoList(True)
                maxpartsid = Math.Max(maxpartsid, objCalcPartsInfo.PartsID)
                Dim objOutputPartsInfo As New YSSAddin.ITELDATOR.PrintInfo.PartsInfo()
                objOutputPartsInfo.PartsID = objCalcPartsInfo.PartsID
                objOutputPartsInfo.Location = ProgramPanel.AreaPointToPanelPoint(objCalcPartsInfo.PartsType, objCalcPartsInfo.Location)
                objOutputPartsInfo.Size = objCalcPartsInfo.Size
                objOutputPartsInfo.PartsType = objCalcPartsInfo.PartsType
                ' Record text by part type: the register mark for inputs and outputs, "SUB OUT"
                ' for a SUB OUT part, the module mark for modules, and the comment text for
                ' comments.
                If (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeInput) Then
                    objOutputPartsInfo.Text = objCalcPartsInfo.DRegisterInfo.sDRegMark
                ElseIf (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput) Or (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN) Then
                    objOutputPartsInfo.Order = objCalcPartsInfo.Order.ToString
                    objOutputPartsInfo.Text = objCalcPartsInfo.DRegisterInfo.sDRegMark
                ElseIf (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT) Then
                    objOutputPartsInfo.Text = "SUB OUT"
                ElseIf (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule) Then
                    objYSModule.BackColor = objCalcPartsInfo.BackColor
                    objOutputPartsInfo.ForeColor = objYSModule.ForeColor
                    objOutputPartsInfo.BackColor = objCalcPartsInfo.BackColor
                    objOutputPartsInfo.Order = objCalcPartsInfo.Order.ToString
                    objOutputPartsInfo.Text = objCalcPartsInfo.ModuleInfo.sModuleMark
                    objOutputPartsInfo.Output = objCalcPartsInfo.DRegisterInfo.sDRegMark
                    ' A module mark matching the subprogram pattern names a sheet through the
                    ' groups SheetType and SheetNO, where "SUB" selects TypeSUB and anything else
                    ' TypeSSUB. SubName is that sheet's name when the sheet exists and Nothing
                    ' when it does not. It is left unset when the mark does not match.
                    Dim m As Match = ProgramData.CheckSubProgram(objCalcPartsInfo.ModuleInfo.sModuleMark)
                    If m.Success Then
                        Dim eSheetType As YSSAddin.ITELDATOR.TypeSheet
                        If m.Groups("SheetType").Value.Equals("SUB") Then
                            eSheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSUB
                        Else
                            eSheetType = YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
                        End If
                        Dim iSheetNo As Integer = CInt(m.Groups("SheetNO").Value)
                        If _ProgramData.SheetExists(eSheetType, iSheetNo) Then
                            objOutputPartsInfo.SubName = _ProgramData.SheetSubName(eSheetType, iSheetNo)
                        Else
                            objOutputPartsInfo.SubName = Nothing
                        End If
                    End If
                ElseIf (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeComment) Then
                    objBrisaFen.BackColor = objCalcPartsInfo.BackColor
                    objOutputPartsInfo.ForeColor = objBrisaFen.ForeColor
                    objOutputPartsInfo.BackColor = objCalcPartsInfo.BackColor
                    objOutputPartsInfo.Text = objCalcPartsInfo.Comment
                Else
                    objOutputPartsInfo.Output = Nothing
                End If

                If (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeModule) Then
                    ' Input slots 0 to iInput - 1 map to PartsInfoIn(i), and a zero or negative
                    ' count leaves Input as Nothing. Each entry is the source's register mark, or
                    ' Nothing for an unconnected slot.
                    If (objCalcPartsInfo.ModuleInfo.iInput <= 0) Then
                        objOutputPartsInfo.Input = Nothing
                    Else
                        ReDim Preserve objOutputPartsInfo.Input(objCalcPartsInfo.ModuleInfo.iInput - 1)
                        For i = objOutputPartsInfo.Input.GetLowerBound(0) To objOutputPartsInfo.Input.GetUpperBound(0)
                            Dim objPartsInfoParts As PartsInfo = objCalcPartsInfo.PartsInfoIn(i)
                            If (objPartsInfoParts Is Nothing) Then
                                objOutputPartsInfo.Input(i) = Nothing
                            Else
                                objOutputPartsInfo.Input(i) = objPartsInfoParts.DRegisterInfo.sDRegMark
                            End If
                        Next
                    End If
                    If (objCalcPartsInfo.ModuleInfo.iParam <= 0) Then
                        objOutputPartsInfo.Parameter = Nothing
                    Else
                        ReDim Preserve objOutputPartsInfo.Parameter(objCalcPartsInfo.ModuleInfo.iParam - 1)
                        For i = objOutputPartsInfo.Parameter.GetLowerBound(0) To objOutputPartsInfo.Parameter.GetUpperBound(0)
                            ' Parameters follow the inputs in PartsInfoIn, so parameter i is read
                            ' from slot ParamStartNum + i.
                            Dim objPartsInfoParts2 As PartsInfo = objCalcPartsInfo.PartsInfoIn(PartsInfo.ParamStartNum + i)
                            If (objPartsInfoParts2 Is Nothing) Then
                                objOutputPartsInfo.Parameter(i) = Nothing
                            Else
                                objOutputPartsInfo.Parameter(i) = objPartsInfoParts2.DRegisterInfo.sDRegMark
                            End If
                        Next
                    End If
                ElseIf (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput) Or (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT) Then
                    ' Output and SUB OUT parts have one input, from slot 0, and no parameters.
                    ReDim Preserve objOutputPartsInfo.Input(0)
                    Dim objPartsInfoParts3 As PartsInfo = objCalcPartsInfo.PartsInfoIn(0)
                    If (objPartsInfoParts3 Is Nothing) Then
                        objOutputPartsInfo.Input(0) = Nothing
                    Else
                        objOutputPartsInfo.Input(0) = objPartsInfoParts3.DRegisterInfo.sDRegMark
                    End If
                    objOutputPartsInfo.Parameter = Nothing
                ElseIf (objCalcPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN) Then
                    ReDim Preserve objOutputPartsInfo.Input(0)
                    Dim objPartsInfoParts4 As PartsInfo = objCalcPartsInfo.PartsInfoIn(0)
                    If (objPartsInfoParts4 Is Nothing) Then
                        objOutputPartsInfo.Input(0) = Nothing
                    Else
                        objOutputPartsInfo.Input(0) = objPartsInfoParts4.DRegisterInfo.sDRegMark
                    End If
                    ReDim Preserve objOutputPartsInfo.Parameter(0)
                    objPartsInfoParts4 = objCalcPartsInfo.PartsInfoIn(1)
                    If (objPartsInfoParts4 Is Nothing) Then
                        objOutputPartsInfo.Parameter(0) = Nothing
                    Else
                        objOutputPartsInfo.Parameter(0) = objPartsInfoParts4.DRegisterInfo.sDRegMark
                    End If
                End If

                ' The array grows by one per record, so records follow the order of the part list.
                ReDim Preserve arrPartsInfos(index)
                arrPartsInfos(index) = objOutputPartsInfo
                index += 1
            Next

            ' Connectors get new IDs counting up from the largest part ID, previous-page ones
            ' first. Example: parts up to ID 12 with two previous-page connectors and one
            ' next-page connector give 13, 14 and 15. Within each table the order is Hashtable
            ' enumeration order, not insertion order.
            For Each objPageConnector As PageConnector In _htPageInput.Values
                maxpartsid += 1
                Dim objOutputPartsInfo As New YSSAddin.ITELDATOR.PrintInfo.PartsInfo()
                objOutputPartsInfo.PartsID = maxpartsid
                objOutputPartsInfo.Location = objPageConnector.Rectangle.Location
                objOutputPartsInfo.Size = objPageConnector.Rectangle.Size
                objOutputPartsInfo.Text = objPageConnector.ButtonName
                objOutputPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypePagePrev
                ReDim Preserve arrPartsInfos(index)
                arrPartsInfos(index) = objOutputPartsInfo
                index += 1
            Next
            For Each objPageConnector As PageConnector In _htPageOutput.Values
                maxpartsid += 1
                Dim objOutputPartsInfo As New YSSAddin.ITELDATOR.PrintInfo.PartsInfo()
                objOutputPartsInfo.PartsID = maxpartsid
                objOutputPartsInfo.Location = objPageConnector.Rectangle.Location
                objOutputPartsInfo.Size = objPageConnector.Rectangle.Size
                objOutputPartsInfo.Text = objPageConnector.ButtonName
                objOutputPartsInfo.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypePageNext
                ReDim Preserve arrPartsInfos(index)
                arrPartsInfos(index) = objOutputPartsInfo
                index += 1
            Next
            objYSModule.Dispose()
            objBrisaFen.Dispose()

            Return arrPartsInfos
        End Get
    End Property

    ''' <summary>
    ''' Copies each wire of the last Calc into a print record in routing order: every corner in
    ''' sequence plus its dot, which is (-1, -1) when there is none. Each read builds a new array.
    ''' </summary>
    Public ReadOnly Property prnWireInfos() As YSSAddin.ITELDATOR.PrintInfo.WireInfo()
        Get
            Dim index As Integer = 0
            Dim arrWireInfos() As YSSAddin.ITELDATOR.PrintInfo.WireInfo = New YSSAddin.ITELDATOR.PrintInfo.WireInfo() {}

            Dim n As Integer
            Dim objOutputWireInfo As YSSAddin.ITELDATOR.PrintInfo.WireInfo
            For Each objCalcWireInfo As WireInfomation In _WireInfos
                objOutputWireInfo = New YSSAddin.ITELDATOR.PrintInfo.WireInfo()
                For n = objCalcWireInfo.pos.GetLowerBound(0) To objCalcWireInfo.pos.GetUpperBound(0)
                    ' The record's point array grows by one per point. Point is a value type, so
                    ' the record holds its own copies of the corners.
                    ReDim Preserve objOutputWireInfo.pos(n)
                    objOutputWireInfo.pos(n) = objCalcWireInfo.pos(n)
                Next
                objOutputWireInfo.dot = objCalcWireInfo.dot

                ReDim Preserve arrWireInfos(index)
                arrWireInfos(index) = objOutputWireInfo
                index += 1
            Next

            Return arrWireInfos
        End Get
    End Property
End Class
