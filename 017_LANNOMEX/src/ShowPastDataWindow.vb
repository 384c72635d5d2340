''' <summary>
''' Shows several past check results side by side in one read-only grid: two frozen label columns on
''' the left, then a block of six columns per result. On Load it fills the info text boxes from the
''' first result, then sizes the grid from HeadDataSetting and the result count, writes the row
''' labels and finally the values. Layout questions (which rows are row lines, where lines are
''' merged, text alignment) and value conversions are all answered by the owner, so MyOwner,
''' ShowHeadDataSetting and ShowPastData must be set before the form loads. Clicks, double-clicks
''' and cell entry select a whole six-column block on row-line rows, and custom painting draws
''' lines, cell text and the block-wide text of those rows.
''' </summary>
Public Class ShowPastDataWindow
    ''' <summary>
    ''' Owner used by every layout query and conversion below; if it is Nothing, Load and painting
    ''' throw as soon as they call into it.
    ''' </summary>
    Private _myOwner As LANNOMEX '親ウィンドウのハンドル

    ''' <summary>
    ''' Set in SetGridPastData: rowCount is HeadDataSetting.Length and colCount is 6 * PastNum + 2.
    ''' </summary>
    Private rowCount As Integer
    Private colCount As Integer
    Private rowNo As Integer
    Private colNo As Integer
    'セル編集完了後に値を変換し直すためのコントロール
    Private TextEditCtrl As DataGridViewTextBoxEditingControl

    'セルの表示制限をするための変数
    Private gridLeft As Integer     '現在のグリッドの表示位置
    Private gridRight As Integer     '現在のグリッドの表示位置
    Private pastNum As Integer
    ''' <summary>
    ''' Width of one result block; the handlers and fill routines write the literal 6, so a change
    ''' here alone does not move any column.
    ''' </summary>
    Private Const ColOneDataNum As Integer = 6

    ''' <summary>
    ''' One entry per grid row; its length fixes the row count, and the owner's layout queries take
    ''' it together with a row and column index.
    ''' </summary>
    Private HeadDataSetting() As LANNOMEX.ShowHeadDataSetting
    ''' <summary>
    ''' One CheckResult per column block; the last element also supplies the labels of rows 64 to
    ''' 73.
    ''' </summary>
    Private PastData() As CheckResult

    Public Property MyOwner() As LANNOMEX
        Get
            Return _myOwner
        End Get
        Set(ByVal value As LANNOMEX)
            _myOwner = value
        End Set
    End Property


    Public WriteOnly Property ShowHeadDataSetting() As LANNOMEX.ShowHeadDataSetting()
        Set(ByVal Value As LANNOMEX.ShowHeadDataSetting())
            HeadDataSetting = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be set before Load: Nothing fails on .Length, and an empty array fails in SetInfoData,
    ''' which reads element 0.
    ''' </summary>
    Public WriteOnly Property ShowPastData() As CheckResult()
        Set(ByVal Value As CheckResult())
            PastData = Value
        End Set
    End Property

    Public Property PastFileName() As String
        Get
            Return _PastFileName
        End Get
        Set(ByVal value As String)
            _PastFileName = value
        End Set
    End Property
    Private _PastFileName As String = String.Empty

    ''' <summary>
    ''' Cell of the most recent CellClick, kept because the DoubleClick event arguments carry no
    ''' cell position.
    ''' </summary>
    Private NowRowIndex As Integer
    Private NowColIndex As Integer


    Private Sub ShowPastDataWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ToolStripCheck.Dispose()
    End Sub

    ''' <summary>
    ''' pastNum must be set first, because SetGridPastData sizes the columns from it and
    ''' RowPostPaint loops over that many blocks.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        pastNum = PastData.Length
        SetInfoData(PastData)
        SetGridPastData(HeadDataSetting, PastData, pastNum)
        gridPastData.AllowUserToResizeColumns = False
        gridPastData.AllowUserToResizeRows = False

    End Sub

    ''' <summary>
    ''' On row-line rows, clicking any data column selects all six columns of its block. Example:
    ''' column 15 gives offset (13 Mod 6) = 1, start (12 / 6) * 6 + 2 = 14 and end 19. The division
    ''' is always exact after the offset is removed, so CInt never rounds.
    ''' </summary>
    Private Sub gridPastData_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridPastData.CellClick

        If MyOwner.IsRowLine(HeadDataSetting, e.RowIndex, 99) Then
            If e.ColumnIndex >= 2 Then
                Dim dataOfset As Integer
                Dim distanceStartCell As Integer
                Dim distanceEndCell As Integer

                dataOfset = (e.ColumnIndex - 2) Mod 6

                distanceStartCell = CInt((e.ColumnIndex - 2 - dataOfset) / 6) * 6 + 2
                distanceEndCell = CInt((e.ColumnIndex - 2 - dataOfset) / 6) * 6 + 2 + 5
                For i As Integer = distanceStartCell To distanceEndCell
                    Me.gridPastData.Item(i, e.RowIndex).Selected = True
                Next
            End If

        End If
        ' Stored even when no block was selected, so DoubleClick always works on the last clicked
        ' cell.
        Me.NowRowIndex = e.RowIndex
        Me.NowColIndex = e.ColumnIndex
    End Sub

    ''' <summary>
    ''' Repeats the block selection of CellClick for the stored cell, since a double-click gives no
    ''' cell index of its own.
    ''' </summary>
    Private Sub gridPastData_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridPastData.DoubleClick
        Dim dataOfset As Integer
        Dim distanceStartCell As Integer
        Dim distanceEndCell As Integer

        If MyOwner.IsRowLine(HeadDataSetting, Me.NowRowIndex, 99) Then
            If Me.NowColIndex >= 2 Then

                dataOfset = (Me.NowColIndex - 2) Mod 6

                distanceStartCell = CInt((Me.NowColIndex - 2 - dataOfset) / 6) * 6 + 2
                distanceEndCell = CInt((Me.NowColIndex - 2 - dataOfset) / 6) * 6 + 2 + 5
                For i As Integer = distanceStartCell To distanceEndCell
                    Me.gridPastData.Item(i, Me.NowRowIndex).Selected = True
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same block selection when the current cell changes without a click, for example by keyboard.
    ''' </summary>
    Private Sub gridPastData_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridPastData.CellEnter
        Dim dataOfset As Integer
        Dim distanceStartCell As Integer
        Dim distanceEndCell As Integer

        If MyOwner.IsRowLine(HeadDataSetting, e.RowIndex, 99) Then
            If e.ColumnIndex >= 2 Then

                dataOfset = (e.ColumnIndex - 2) Mod 6

                distanceStartCell = CInt((e.ColumnIndex - 2 - dataOfset) / 6) * 6 + 2
                distanceEndCell = CInt((e.ColumnIndex - 2 - dataOfset) / 6) * 6 + 2 + 5
                For i As Integer = distanceStartCell To distanceEndCell
                    Me.gridPastData.Item(i, e.RowIndex).Selected = True
                Next
            End If

        End If
    End Sub


    ''' <summary>
    ''' Draws every cell itself and sets Handled, so the default painting never runs: it fills the
    ''' background, adds the bottom and right grid lines where the owner reports no merge, and
    ''' writes the text except on row-line rows, whose text RowPostPaint draws across the block.
    ''' </summary>
    Private Sub gridPastData_CellPainting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellPaintingEventArgs) Handles gridPastData.CellPainting
        Dim myBackColor As SolidBrush
        Dim myForColor As SolidBrush
        Dim myGridColor As SolidBrush
        Dim myGridPen As Pen
        Dim adjRectangle As Rectangle
        Dim longLine As Boolean
        Dim showPlace As Integer
        Dim strSize As System.Drawing.Size
        Dim rec As Rectangle = e.CellBounds


        adjRectangle = New Rectangle(rec.X + 1, e.CellBounds.Y + 1, _
                                            e.CellBounds.Width - 4, _
                                            e.CellBounds.Height - 4)

        ' The default pen is replaced by the owner's pen whenever a line is drawn; each replaced
        ' pen is disposed first, so the Finally block only has the last one left to free.
        myGridColor = New SolidBrush(gridPastData.GridColor)
        myGridPen = New Pen(myGridColor)
        ' longLine starts False for each cell; the merge queries receive it before GetgridPen
        ' reads it.
        longLine = False
        'セルを選択している時の背景色を描く
        If (e.PaintParts And DataGridViewPaintParts.SelectionBackground) = _
                DataGridViewPaintParts.SelectionBackground AndAlso _
            (e.State And DataGridViewElementStates.Selected) = _
                DataGridViewElementStates.Selected Then
            ' Selection colors apply only when the selection background is being painted and the
            ' cell is selected; otherwise the normal back color with black text is used.
            myBackColor = New SolidBrush(e.CellStyle.SelectionBackColor)
            myForColor = New SolidBrush(e.CellStyle.SelectionForeColor)
        Else
            myBackColor = New SolidBrush(e.CellStyle.BackColor)
            myForColor = New SolidBrush(System.Drawing.Color.Black)
        End If


        Try

            ' The background is filled first so the grid lines and text drawn next stay on top of
            ' it.
            e.Graphics.FillRectangle(myBackColor, e.CellBounds)
            'デフォルト以外の線を引くとき可視線が変わって見えるので上線を引く
            If Not MyOwner.IsHorizontalMarge(HeadDataSetting, e.RowIndex, e.ColumnIndex, longLine) Then
                ' The old pen is disposed before it is replaced so that each created pen is freed
                ' exactly once.
                myGridPen.Dispose()
                myGridPen = MyOwner.GetgridPen(myGridColor, longLine)
                e.Graphics.DrawLine(myGridPen, _
                                       e.CellBounds.Left, _
                                       e.CellBounds.Bottom - 1, _
                                       e.CellBounds.Right - 1, _
                                       e.CellBounds.Bottom - 1)
            End If

            ' The vertical line sits at Right - 1 so it stays inside this cell's bounds, like the
            ' bottom line at Bottom - 1.
            If Not MyOwner.IsVerticalMarge(HeadDataSetting, e.RowIndex, e.ColumnIndex, longLine) Then
                myGridPen.Dispose()
                myGridPen = MyOwner.GetgridPen(myGridColor, longLine)
                e.Graphics.DrawLine(myGridPen, _
                                       e.CellBounds.Right - 1, _
                                       e.CellBounds.Top, _
                                       e.CellBounds.Right - 1, _
                                       e.CellBounds.Bottom)
            End If

            ' Row-line rows get no text here because RowPostPaint writes their block text after
            ' the row is painted.
            If Not MyOwner.IsRowLine(HeadDataSetting, e.RowIndex, e.ColumnIndex) Then
                '文字を描く
                If e.Value IsNot Nothing Then

                    ' The measured width is used only for right and centered placement.
                    strSize = TextRenderer.MeasureText(CStr(e.Value), _
                                                       e.CellStyle.Font)
                    ' 0 means left, 1 means right with a 3-pixel margin, anything else means
                    ' centered. With X = 100, width 50 and text width 20: right gives 100 + 50 -
                    ' 20 - 3 = 127 and centered gives 100 + 25 - 10 = 115.
                    showPlace = MyOwner.IsShowPlace(HeadDataSetting, e.RowIndex, e.ColumnIndex)

                    If showPlace = 0 Then
                        'ストリングの位置を強制的に変えているのでウィンドウサイズ変更時に崩れる。
                        e.Graphics.DrawString(CStr(e.Value), _
                           e.CellStyle.Font, _
                           myForColor, _
                           e.CellBounds.X, _
                           e.CellBounds.Y + 3, _
                           StringFormat.GenericDefault)
                    ElseIf showPlace = 1 Then
                        'ストリングの位置を強制的に変えているのでウィンドウサイズ変更時に崩れる。
                        e.Graphics.DrawString(CStr(e.Value), _
                           e.CellStyle.Font, _
                           myForColor, _
                           e.CellBounds.X + e.CellBounds.Width - strSize.Width - 3, _
                           e.CellBounds.Y + 3, _
                           StringFormat.GenericDefault)

                    Else
                        'ストリングの位置を強制的に変えているのでウィンドウサイズ変更時に崩れる。
                        e.Graphics.DrawString(CStr(e.Value), _
                           e.CellStyle.Font, _
                           myForColor, _
                           CSng(e.CellBounds.X + e.CellBounds.Width / 2 - strSize.Width / 2), _
                           e.CellBounds.Y + 3, _
                           StringFormat.GenericDefault)
                    End If
                End If
            End If
            ' With Handled set, what was drawn above is the cell's whole appearance; on row-line
            ' rows that is just background and lines.
            e.Handled = True
        Finally
            ' Runs even when an owner call throws, so none of the four GDI objects is left
            ' undisposed.
            myGridPen.Dispose()
            myGridColor.Dispose()
            myBackColor.Dispose()
            myForColor.Dispose()

        End Try


    End Sub

    ''' <summary>
    ''' On row-line rows, draws each block's value (the cell in column 2 + 6 * i) as one string that
    ''' can run across the whole block, clipped so it never paints over the two frozen label columns
    ''' when the grid is scrolled.
    ''' </summary>
    Private Sub gridPastData_RowPostPaint(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles gridPastData.RowPostPaint
        Dim brushForeColor As SolidBrush


        If Not MyOwner.IsRowLine(HeadDataSetting, e.RowIndex, 99) Then
            Exit Sub
        End If

        '行ヘッダーの矩形
        Dim headerBounds As New Rectangle(Me.gridPastData.RowHeadersWidth, _
                e.RowBounds.Top, _
                gridPastData.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Sum(Function(c) c.Width) - _
                gridPastData.HorizontalScrollingOffset + 1, _
                e.RowBounds.Height)

        '行ヘッダーの描画先（前景色）をセット
        brushForeColor = Nothing
        Try
            Dim RowDataVal As Object
            ' SharedRow reads the values without unsharing the row.
            For i As Integer = 0 To pastNum - 1

                RowDataVal = Me.gridPastData.Rows.SharedRow(e.RowIndex).Cells(i * 6 + 2).Value
                If RowDataVal IsNot Nothing Then
                    Dim strValue As String
                    Dim drawRect As Rectangle
                    strValue = RowDataVal.ToString()

                    ' The text X is headerBounds.X minus the scroll offset plus the widths of all
                    ' columns before the block, less half of column 2. Example for block 1 with
                    ' widths 175, 170 and 50: 175 + 170 + 6 * 50 = 645, minus 25 gives 620 past
                    ' RowHeadersWidth.
                    drawRect = headerBounds
                    drawRect.X = drawRect.X - Me.gridPastData.HorizontalScrollingOffset
                    For k As Integer = 0 To i * 6 + 1
                        drawRect.X = drawRect.X + Me.gridPastData.Columns(k).Width
                    Next
                    drawRect.X = drawRect.X - CInt(gridPastData.Columns(2).Width / 2)
                    ' Adds back the scroll offset that headerBounds subtracted from the width.
                    drawRect.Width = drawRect.Width + Me.gridPastData.HorizontalScrollingOffset
                    ' Together with the next line this moves the text a net 4 pixels below the row
                    ' top, whatever the row height or padding.
                    drawRect.Y += headerBounds.Height - e.InheritedRowStyle.Padding.Bottom
                    drawRect.Y -= headerBounds.Height - e.InheritedRowStyle.Padding.Bottom - 4

                    ' Each block gets a new brush, and the previous one is disposed first; the
                    ' last one is disposed in Finally.
                    If Not IsNothing(brushForeColor) Then
                        brushForeColor.Dispose()
                    End If
                    ' The color follows the selection of the block's first cell, which the click
                    ' handlers select along with the rest of the block.
                    If gridPastData.Item(i * 6 + 2, e.RowIndex).Selected Then
                        brushForeColor = New SolidBrush(e.InheritedRowStyle.SelectionForeColor)
                    Else
                        brushForeColor = New SolidBrush(e.InheritedRowStyle.ForeColor)
                    End If

                    Dim tmpR As RectangleF
                    Dim tmpR2 As RectangleF
                    tmpR = drawRect
                    ' The current clip is kept so it can be restored after each string.
                    tmpR2 = e.Graphics.ClipBounds

                    Dim dataG As DataGridView
                    Dim floorW As Integer
                    dataG = CType(sender, DataGridView)
                    ' floorW is the combined width of the two frozen label columns.
                    floorW = dataG.Columns(0).Width
                    floorW = floorW + dataG.Columns(1).Width

                    ' Moves the clip's left edge to floorW + 1 while keeping its right edge where
                    ' the text rectangle ends, so any text left of the frozen edge is cut off.
                    tmpR.Width = tmpR.Width - (floorW + 1 - tmpR.X)
                    tmpR.X = floorW + 1
                    e.Graphics.SetClip(tmpR)

                    e.Graphics.DrawString(strValue, _
                                    e.InheritedRowStyle.Font, _
                                    brushForeColor, _
                                    drawRect)

                    e.Graphics.SetClip(tmpR2)


                End If
            Next
        Finally
            If Not IsNothing(brushForeColor) Then
                brushForeColor.Dispose()

            End If
        End Try

    End Sub

    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        _myOwner.SavePastData(False)

    End Sub

    ''' <summary>
    ''' Writes the row labels into columns 0 and 1 for every row and the six captions of row 3 for
    ''' each block. Labels come from resource strings keyed by GroupID and CheckID, or for rows with
    ''' a nonzero headSpecial from the owner's SpecialConvHeadData, which receives both label cells'
    ''' values and the row setting.
    ''' </summary>
    Public Function SetGridItemKeyName(ByVal HeadDataSetting As LANNOMEX.ShowHeadDataSetting(), ByVal PastNum As Integer) As Boolean
        Dim rowIndex As Integer


        '繰り返し Index に、HeadDataSetting.Length - 1 へ 1 ずつカウントアップしながら
        '代入する。
        For rowIndex = 0 To HeadDataSetting.Length - 1
            'ヘッダの横軸を埋める（行削除なし）

            If HeadDataSetting(rowIndex).headSpecial = 0 Then
                gridPastData.Item(0, rowIndex).Value = My.Resources.ResourceManager.GetString(HeadDataSetting(rowIndex).GroupID)
                gridPastData.Item(1, rowIndex).Value = My.Resources.ResourceManager.GetString(HeadDataSetting(rowIndex).CheckID)
            Else
                _myOwner.SpecialConvHeadData(gridPastData.Item(0, rowIndex).Value, gridPastData.Item(1, rowIndex).Value, HeadDataSetting(rowIndex))

            End If
        Next

        ' The loop variable counts result blocks, not rows: block i fills columns 2 + 6 * i to 7 +
        ' 6 * i of the frozen row 3.
        For rowIndex = 0 To PastNum - 1
            gridPastData.Item(2 + 6 * rowIndex, 3).Value = My.Resources.CheckResult
            gridPastData.Item(3 + 6 * rowIndex, 3).Value = My.Resources.CheckResult_0
            gridPastData.Item(4 + 6 * rowIndex, 3).Value = My.Resources.CheckResult_25
            gridPastData.Item(5 + 6 * rowIndex, 3).Value = My.Resources.CheckResult_50
            gridPastData.Item(6 + 6 * rowIndex, 3).Value = My.Resources.CheckResult_75
            gridPastData.Item(7 + 6 * rowIndex, 3).Value = My.Resources.CheckResult_100

        Next
        Return True

    End Function
    ''' <summary>
    ''' Fills the values of every block. Rows 0 to 2 of the block's first column get date, author
    ''' and operation time; rows 4 and below get check results; rows 41 to 48 get X data and rows 49
    ''' to 56 get Y data in the block's other five columns.
    ''' </summary>
    Public Function SetGridItemData(ByVal pastData() As CheckResult _
                                    , ByVal headDataSetting() As LANNOMEX.ShowHeadDataSetting _
                                    ) As Boolean
        Dim fromatSt As String
        Dim rowIndex As Integer
        Dim colIndex As Integer
        Dim j As Integer
        Dim status As Integer

        ' Rows 64 to 73 of column 1 take Custom(0) to Custom(9) of the last result, replacing the
        ' labels SetGridItemKeyName wrote there; the grid therefore needs at least 74 rows.
        j = 0
        Do
            gridPastData.Item(1, 64 + j).Value = pastData(UBound(pastData)).Custom(j)
            j = j + 1
        Loop Until j > 9

        For colIndex = 0 To pastData.Length - 1

            gridPastData.Item(2 + colIndex * 6, 0).Value = _myOwner.Host.ChangeDateFormat(pastData(colIndex).Date)
            gridPastData.Item(2 + colIndex * 6, 1).Value = pastData(colIndex).Author
            gridPastData.Item(2 + colIndex * 6, 2).Value = pastData(colIndex).OperationTime.ToString("0.000")

            ' Results is read with its own counter that skips rows with DataSpecial 1, 2 or 3, so
            ' its index is not the row index. Example: if rows 4 to 9 are normal and row 10 is
            ' special, rows 4 to 9 take Results(0) to (5) and row 11 takes Results(6).
            status = 0
            For rowIndex = 4 To headDataSetting.Length - 1
                If headDataSetting(rowIndex).DataSpecial = 1 Or _
                    headDataSetting(rowIndex).DataSpecial = 2 Or _
                    headDataSetting(rowIndex).DataSpecial = 3 Then
                    'Xデータ特殊処理
                    Continue For
                End If

                ' A result of 0 whose SelectionItems entry, at the same index, is True leaves the
                ' cell empty; every other result shows the owner's text for it.
                If pastData(colIndex).Results(status) = 0 Then
                    If pastData(colIndex).SelectionItems(status) = True Then
                        gridPastData.Item(2 + colIndex * 6, rowIndex).Value = Nothing
                    Else
                        gridPastData.Item(2 + colIndex * 6, rowIndex).Value = _
                        _myOwner.ChangeStrResult(pastData(colIndex).Results(status))

                    End If
                Else
                    gridPastData.Item(2 + colIndex * 6, rowIndex).Value = _
                       _myOwner.ChangeStrResult(pastData(colIndex).Results(status))
                End If
                status = status + 1
            Next

            ' Eight X items times five segments fill rows 41 to 48 in columns 3 + 6c to 7 + 6c.
            ' When SelectionItems(66) is False, segments 1 and 3 show "-".
            For itemIndex As Integer = 0 To 7
                For segIndex As Integer = 0 To 4

                    If (pastData(colIndex).SelectionItems(66) = False And _
                        (segIndex = 1 Or segIndex = 3)) Then
                        gridPastData.Item(3 + colIndex * 6 + segIndex, 41 + itemIndex).Value = "-"
                    ElseIf Double.IsNaN(pastData(colIndex).X(itemIndex, segIndex)) Then
                        If gridPastData.Item(3 + colIndex * 6 - 1, 41 + itemIndex).Value = Nothing Then
                            gridPastData.Item(3 + colIndex * 6 + segIndex, 41 + itemIndex).Value = Nothing
                        Else
                            If gridPastData.Item(3 + colIndex * 6 - 1, 41 + itemIndex).Value.Equals("-") Then
                                gridPastData.Item(3 + colIndex * 6 + segIndex, 41 + itemIndex).Value = "-"
                            Else
                                gridPastData.Item(3 + colIndex * 6 + segIndex, 41 + itemIndex).Value = Nothing
                            End If
                        End If
                    Else
                        ' 4捨5入で調整する必要がある
                        pastData(colIndex).X(itemIndex, segIndex) = _myOwner.ToHalfAdjust(pastData(colIndex).X(itemIndex, segIndex), 2)
                        ' The rounded value has already been written back into pastData, so the
                        ' array held by the form keeps it.
                        gridPastData.Item(3 + colIndex * 6 + segIndex, 41 + itemIndex).Value = _
                            pastData(colIndex).X(itemIndex, segIndex).ToString("0.00")
                    End If

                Next
            Next

            ' Y items go in pairs of rows, value then percentage: itemIndex 0, 2, 4, 6 reads Y row
            ' itemIndex / 2 (0 to 3) and fills rows 49 to 56. SelectionItems(67) controls the "-"
            ' segments here.
            For itemIndex As Integer = 0 To 7 Step 2
                For segIndex As Integer = 0 To 4
                    If (pastData(colIndex).SelectionItems(67) = False And _
                        (segIndex = 1 Or segIndex = 3)) Then
                        gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex).Value = "-"
                        gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex + 1).Value = "-"
                    ElseIf Double.IsNaN(pastData(colIndex).Y(CInt(itemIndex / 2), segIndex)) Then
                        If gridPastData.Item(3 + colIndex * 6 - 1, 49 + itemIndex).Value = Nothing Then
                            gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex).Value = Nothing
                            gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex + 1).Value = Nothing
                        Else
                            If gridPastData.Item(3 + colIndex * 6 - 1, 49 + itemIndex).Value.Equals("-") Then
                                gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex).Value = "-"
                                gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex + 1).Value = "-"
                            Else
                                gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex).Value = Nothing
                                gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex + 1).Value = Nothing
                            End If

                        End If
                    Else
                        fromatSt = String.Empty
                        ' The value format comes from the owner per item and per result's Y3TP;
                        ' the percentage always uses two decimals.
                        fromatSt = _myOwner.GetYDataFormat(itemIndex, pastData(colIndex).Y3TP)
                        gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex).Value = _
                            pastData(colIndex).Y(CInt(itemIndex / 2), segIndex).ToString(fromatSt)
                        gridPastData.Item(3 + colIndex * 6 + segIndex, 49 + itemIndex + 1).Value = _
                            pastData(colIndex).YPercent(CInt(itemIndex / 2), segIndex).ToString("0.00")


                    End If

                Next
            Next

        Next
        Return True
    End Function
    ''' <summary>
    ''' Label captions come from resources; the text boxes show only the first result, with the
    ''' model passed through the owner's conversion.
    ''' </summary>
    Public Function SetInfoData(ByVal PastData() As CheckResult) As Boolean
        lblModel.Text = My.Resources.MODEL
        lblSerialNo.Text = My.Resources.SerialNo
        lblProductVer.Text = My.Resources.ProductVersion
        lblMCUVer.Text = My.Resources.MCUVersion
        lblDCUVer.Text = My.Resources.DCUVersion

        txtModel.Text = _myOwner.ConvertModel_NHM(PastData(0).Model)
        txtSerialNo.Text = PastData(0).SerialCode
        txtProductVer.Text = PastData(0).YSRev
        txtMCUVer.Text = PastData(0).MCU
        txtDCUVer.Text = PastData(0).DCU

        Return True
    End Function
    ''' <summary>
    ''' Builds the grid layout and then fills it. Example: PastNum 3 gives 6 * 3 + 2 = 20 columns.
    ''' Row 3 and columns 0 and 1 are frozen and gray, which requires at least four rows.
    ''' </summary>
    Public Function SetGridPastData(ByVal HeadDataSetting() As LANNOMEX.ShowHeadDataSetting _
                                     , ByVal PastData() As CheckResult _
                                     , ByVal PastNum As Integer _
                                     ) As Boolean


        colCount = 6 * PastNum + 2
        rowCount = HeadDataSetting.Length

        ' RowPostPaint draws with the inherited row font and colors, which Mono leaves empty unless
        ' the row style names them.
        gridPastData.RowTemplate.DefaultCellStyle.Font = gridPastData.Font
        ' Set before RowCount creates the rows, since new rows take their style from the template.
        gridPastData.RowTemplate.DefaultCellStyle.ForeColor = gridPastData.DefaultCellStyle.ForeColor
        gridPastData.RowTemplate.DefaultCellStyle.SelectionForeColor = gridPastData.DefaultCellStyle.SelectionForeColor
        ''rowCountで指定された数だけ行を作成する
        gridPastData.RowCount = rowCount
        ''colCountで指定された数だけ列を作成する
        gridPastData.ColumnCount = colCount
        ' With both header types hidden, RowPostPaint provides the only text that spans a block.
        gridPastData.RowHeadersVisible = False
        gridPastData.ColumnHeadersVisible = False

        gridPastData.Rows(3).Frozen = True    '表を固定
        gridPastData.Columns(1).Frozen = True    '表を固定

        gridPastData.ReadOnly = True

        gridPastData.Rows(3).DefaultCellStyle.BackColor = Color.LightGray
        gridPastData.Columns(0).DefaultCellStyle.BackColor = Color.LightGray
        gridPastData.Columns(1).DefaultCellStyle.BackColor = Color.LightGray

        ' Labels must be written before the data, because SetGridItemData then overwrites the
        ' labels of rows 64 to 73 with custom ones.
        SetGridItemKeyName(HeadDataSetting, PastNum)

        SetGridItemData(PastData, HeadDataSetting)
        Dim colI As Integer
        ' Data columns are 50 pixels and the label columns 175 and 170; RowPostPaint derives its
        ' text positions and clip edge from these widths.
        For colI = 2 To gridPastData.Columns.Count - 1
            gridPastData.Columns(colI).Width = 50
        Next

        gridPastData.Columns(0).Width = 175
        gridPastData.Columns(1).Width = 170
        Return True

    End Function

    ''' <summary>
    ''' Maps Y3TP through the ByRef pair: 0 gives 4 and 20, 1 gives 1 and 5, and any other value
    ''' gives 0 and 0.
    ''' </summary>
    Public Sub GetVoltage(ByRef volLow As Integer, _
                          ByRef volHigh As Integer, _
                           ByVal Y3TP As Integer)
        Select Case Y3TP
            Case 0
                volLow = 4
                volHigh = 20
            Case 1
                volLow = 1
                volHigh = 5
            Case Else
                volLow = 0
                volHigh = 0
        End Select
    End Sub

End Class
