''' <summary>
''' Provides three helpers: a CSV field escaper, a version comparer, and a ListView printer that
''' wraps cell text to fit each column. Printing needs a set order: assign PrintListView, call
''' PrintInitialized, then attach PrintPageEventHandler to a PrintDocument's PrintPage event. Each
''' page event records the margins. WriteHeaderFooter then draws the header and footer and sets the
''' drawable bounds, and PrintListviewData draws the column titles and the rows it can fit, using
''' GetMaxRowCnt and Fit_Width to split text into lines. Fonts, the page counter, the resume row and
''' the loop flag are module-level, so every caller shares them. A row that does not fit is stored
''' in intWritedCnt and blnLoopflg, and the next page repeats the column titles and then continues
''' from that row.
''' </summary>
Public Module Common

#Region "ユーティリティ"

    ''' <summary>
    ''' CSVエスケープ処理関数
    ''' </summary>
    ''' <param name="W_Str">対象文字列</param>
    ''' <returns>エスケープ後の文字列を返す</returns>
    ''' <remarks></remarks>
    Public Function EscapeCSV(ByVal W_Str As String) As String

        ' Quoting applies when the text holds a comma, double quote, line feed, half-width space
        ' or full-width space. For example a,b becomes "a,b", and say "hi" becomes "say ""hi""".
        ' Text without these characters, such as abc, is returned unchanged. InStr returns 0 for
        ' Nothing, so Nothing passes through as is.
        If InStr(W_Str, ",") <> 0 _
            OrElse InStr(W_Str, """") <> 0 _
            OrElse InStr(W_Str, vbCrLf) <> 0 _
            OrElse InStr(W_Str, vbLf) <> 0 _
            OrElse InStr(W_Str, " ") <> 0 _
            OrElse InStr(W_Str, "　") <> 0 Then

            'ダブルクォーテーションが含まれている場合は調査する
            If (InStr(W_Str, """") <> 0) Then

                'ダブルクォエーションを二重にする
                W_Str = Replace(W_Str, """", """""")
            End If

            '全体をダブルクォーテーションで囲む
            EscapeCSV = """" & W_Str & """"
            Exit Function
        End If

        '上記以外はそのまま出力
        EscapeCSV = W_Str

    End Function

#End Region

#Region " 印刷処理用 "

    ''' <summary>
    ''' ページカウント用
    ''' </summary>
    ''' <remarks></remarks>
    Private intWritedCnt As Integer = 0

    ''' <summary>
    ''' 印刷ページ番号
    ''' </summary>
    ''' <remarks></remarks>
    Private CurrentPage As Integer = 1

    ''' <summary>
    ''' ループフラグ
    ''' </summary>
    ''' <remarks>ループする時はTrue</remarks>
    Private blnLoopflg As Boolean = False

    ''' <summary>
    ''' 印刷対象のリストビュー
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PrintListView() As ListView
        Get
            ' Every printing routine below reads this list view, so it must be assigned before
            ' PrintInitialized and the first PrintPage event.
            Return _PrintListView
        End Get
        Set(ByVal value As ListView)
            _PrintListView = value
        End Set
    End Property

    ''' <summary>
    ''' The margin rectangle of the current page, copied on each PrintPage event and used by
    ''' WriteHeaderFooter to derive the drawable bounds.
    ''' </summary>
    Private pX As Single                                                                            '有効印刷エリア
    Private pY As Single                                                                            '有効印刷エリア
    Private pW As Single                                                                            '有効印刷エリア
    Private pH As Single                                                                            '有効印刷エリア
    ''' <summary>
    ''' One fraction per column. Each fraction is multiplied by X_End minus X_Start to give that
    ''' column's width, and the fractions are summed to place the grid lines.
    ''' </summary>
    Private _colWidthRate() As Single                                                               '各列の幅
    Private Font_Header As Font                                                                     'ヘッダー･フッター用フォント
    Private Font_DataArea As Font                                                                   'データエリア用フォント
    Private Font_Footer As Font                                                                     'ヘッダー･フッター用フォント
    ''' <summary>
    ''' X_Start, X_End, Y_Start and Y_End are recalculated by WriteHeaderFooter on every page,
    ''' before any row is positioned.
    ''' </summary>
    Private X_Start As Single                                                                       '印刷可能開始X座標
    Private X_End As Single                                                                         '印刷可能終了X座標
    Private Y_Start As Single                                                                       '印刷可能開始Y座標
    Private Y_End As Single                                                                         '印刷可能終了Y座標
    Private PrintFileName As String                                                                 'ヘッダーに表示するファイル名
    Private PrintTitle As String                                                                    'ヘッダーに表示するタイトル
    Private _CmpFileName As String                                                                  '作成者
    Private _PrintListView As System.Windows.Forms.ListView                                         '印刷対象のリストビュー
    ''' <summary>
    ''' NoClip lets text that is longer than its column draw past the column edge instead of being
    ''' cut off.
    ''' </summary>
    Private LeftAlign As New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.NoClip)    '印刷時の文字列描画時の位置合わせ指定

    ''' <summary>
    ''' 印刷前の初期設定処理
    ''' </summary>
    ''' <param name="form">設定対象の画面</param>
    ''' <param name="sizeHeader">ヘッダーサイズ指定（ポイント数）</param>
    ''' <param name="sizeData">データ部のサイズ指定（ポイント数）</param>
    ''' <param name="sizeFooter">フッターサイズ指定（ポイント数）</param>
    ''' <param name="FileName">ヘッダーに表示するファイル名</param>
    ''' <param name="Title">ヘッダーに表示するタイトル</param>
    ''' <param name="ColWidthRate">印刷対象の列幅情報</param>
    ''' <remarks>
    ''' 印刷対象の列幅を設定する。
    ''' </remarks>
    Public Sub PrintInitialized(ByVal form As Form, _
                                ByVal sizeHeader As Single, _
                                ByVal sizeData As Single, _
                                ByVal sizeFooter As Single, _
                                ByVal FileName As String, _
                                ByVal Title As String, _
                                ByVal ColWidthRate() As Single)

        ' Clears the resume row so a new print job starts with no saved page-break position.
        intWritedCnt = 0

        ' The old fonts are released before new ones replace them, so repeated initialisation does
        ' not keep GDI font handles alive.
        If Font_Header IsNot Nothing Then Font_Header.Dispose()
        If Font_DataArea IsNot Nothing Then Font_DataArea.Dispose()
        If Font_Footer IsNot Nothing Then Font_Footer.Dispose()
        ' All three fonts use the form's font family at the given point sizes. Only the header
        ' font is bold.
        Font_Header = New Font(form.Font.Name, sizeHeader, FontStyle.Bold)
        Font_DataArea = New Font(form.Font.Name, sizeData, FontStyle.Regular)
        Font_Footer = New Font(form.Font.Name, sizeFooter, FontStyle.Regular)
        PrintFileName = FileName
        PrintTitle = Title
        ' The array is stored as given. Entries that total 1 put the last column's right edge at
        ' X_End.
        _colWidthRate = ColWidthRate

        CurrentPage = 0

    End Sub

    ''' <summary>
    ''' 印刷の実処理（PrintPageイベント）
    ''' </summary>
    ''' <param name="sender">イベント発生元オブジェクト</param>
    ''' <param name="e">印刷時のページ情報</param>
    ''' <remarks>
    ''' 現在はリストビューの全データを印刷する処理になっているが、
    ''' 用紙サイズを超える行については未対応。実際の印刷処理は、
    ''' より汎用的な処理として作成（PrintListViewData）。
    ''' </remarks>
    Public Sub PrintPageEventHandler(ByVal sender As Object, _
                                     ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' The margins must be stored before PrintListviewData runs, because its first step,
        ' WriteHeaderFooter, builds the header, footer and row bounds from them.
        pX = e.MarginBounds.X
        pY = e.MarginBounds.Y
        pW = e.MarginBounds.Width
        pH = e.MarginBounds.Height

        PrintListviewData(e)

    End Sub

    ''' <summary>
    ''' 印刷処理（実処理）
    ''' </summary>
    ''' <param name="e">印刷時のページ情報</param>
    ''' <remarks>
    ''' 対象のリストビューをページに合わせて印刷する。
    ''' 行が複数ページにまたがる時のヘッダー、フッタ位置の再計算と印刷は
    ''' どうしたほうがよいか。
    ''' 
    ''' 今の処理は、1行が複数ページにまたがるとき再計算が行われるだけ。
    ''' それぞれのページのヘッダー情報は合わない。
    ''' </remarks>
    Public Sub PrintListviewData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim strTitle As String                                  'タイトル

        '引数のタイトルが入力されている場合ヘッダーに挿入する（引数にタイトル設定があった場合）
        ' Besides drawing, this call sets X_Start, X_End, Y_Start and Y_End, which all row and
        ' grid positions below read. With an empty title the header is drawn without a title.
        WriteHeaderFooter(e, If(PrintTitle, String.Empty))

        ' リストデータを印刷

        Dim x1 As Single = X_Start                              '印刷開始位置(X座標)
        Dim x2 As Single = X_End                                '印刷位置（X座標）単位：
        Dim y1 As Single = Y_Start                              '印刷開始位置(Y座標)
        Dim DivideStr(,) As String                              '可変長文字列用2次元配列
        ' Vertical pitch of one printed text line. Every row top and separator is a multiple of
        ' this from Y_Start.
        Dim intColumsCount As Integer = 20                      '印刷間隔
        ' -1 stands for the column title row. Data rows count from 0.
        Dim intListRowCnt As Integer = -1                       '出力済みの行数
        Dim intRowCnt As Integer                                '現在のページで印字した行数
        Dim y2 As Single                                        '印刷位置（Y座標）単位：
        Dim y As Single                                         '現在の印刷行の位置（Y座標）単位：
        Dim RowChangeSize As Single                             '複数行表示に伴う空行のサイズ（１X空行項目数）
        Dim MakeColWidth() As Single                            '列幅一時保管用
        Dim MaxCol As Integer                                   '行書き込み行数
        Dim blnFlg As Boolean = True                            '複数行印刷フラグ
        Dim dblColWidth As Single                               '１列の印刷幅

        ' GetMaxRowCnt fills this for each row with one array of wrapped lines per column.
        Dim aryTargetArray As String()() = Nothing

        '---- １列の横幅を求める（等幅のため必要ない）
        dblColWidth = (x2 - x1) / PrintListView.Columns.Count

        ' 印刷

        Dim myGraphic As Graphics = e.Graphics

        ' Finally also runs on the Exit Sub for a full page, so grid lines are drawn on every
        ' page. Any exception is rethrown after the grid lines are drawn.
        Try

            ' 行ごとに出力

            '---- タイトル行印字
            myGraphic.DrawLine(Pens.Black, x1, y1, x2, y1)

            ' Each pass prints one list row, which may span several text lines, then draws its
            ' separator.
            Do
                ' 開始位置計算

                y = intColumsCount * intRowCnt
                ' y2 is the top of the row about to be printed. On a page break it is also the
                ' bottom of the last row printed.
                y2 = y1 + y

                ' 行ループ（行ごと）

                If Not blnLoopflg AndAlso intListRowCnt > PrintListView.Items.Count - 1 Then

                    ' 行列ループチェック

                    Exit Do

                End If

                ' Column widths in page units, for example a rate of 0.25 on a 560-wide area gives
                ' 140.
                ReDim MakeColWidth(_colWidthRate.Length - 1)
                For lngCnt1 As Integer = 0 To _colWidthRate.Length - 1
                    MakeColWidth(lngCnt1) = _colWidthRate(lngCnt1) * (x2 - x1)
                Next lngCnt1

                ' Returns the largest number of wrapped lines needed by any cell in this row.
                MaxCol = GetMaxRowCnt(intListRowCnt, aryTargetArray, MakeColWidth, e)
                ' The page-fit test uses the row's full wrapped height. With a 20-unit pitch, 5
                ' lines already used and a 3-line row, the row ends at y1 + 160 and must stay
                ' below Y_End, unless it is the first row under the header, which no page could hold.
                RowChangeSize = intColumsCount * (intRowCnt + MaxCol)
                y = y1 + RowChangeSize
                ' Comparing with intWritedCnt means a row that has already caused a break is
                ' printed on the next page even if it still overflows, so the job cannot loop on
                ' the same row. Saving the row and setting blnLoopflg makes the next page draw the
                ' titles first and then jump back to this row.
                If y >= Y_End AndAlso intListRowCnt <> intWritedCnt Then
                    intWritedCnt = intListRowCnt
                    blnLoopflg = True
                    e.HasMorePages = True

                    '---- ページ超過時には印刷処理は行わない
                    Exit Sub
                End If
                '文字が複数行の印刷
                For lngCntRow As Integer = 0 To MaxCol - 1
                    ' The first text line of a row uses the y2 from the top of the loop. Each
                    ' further line moves down one pitch and also advances intRowCnt, so later rows
                    ' start below it.
                    If lngCntRow <> 0 Then
                        intRowCnt += 1
                        y2 = y1 + intColumsCount * intRowCnt
                    End If
                    ' Text starts 2 units right of the column's left grid line.
                    Dim PosX As Single = x1 + 2

                    ' PosX moves right by the width of the previous column, matching the grid
                    ' lines drawn in Finally.
                    For lngCnt2 As Integer = 0 To UBound(aryTargetArray)

                        If lngCnt2 > 0 Then
                            PosX += _colWidthRate(lngCnt2 - 1) * (x2 - x1)
                        End If

                        ' A cell with fewer wrapped lines than the tallest cell in the row leaves
                        ' its lower lines blank.
                        If aryTargetArray(lngCnt2).Length > lngCntRow Then
                            ' Centres the text vertically in its band. With pitch 20 and a font
                            ' height of 12, the text top is y2 + 10 − 6 = y2 + 4.
                            myGraphic.DrawString(aryTargetArray(lngCnt2)(lngCntRow), Font_DataArea, Brushes.Black, PosX, CType(y2 + intColumsCount / 2 - Font_DataArea.Height / 2, Single), LeftAlign)
                        End If

                    Next lngCnt2

                Next lngCntRow



                '---- 行区切り罫線印字
                myGraphic.DrawLine(Pens.Black, x1, y2 + intColumsCount, x2, y2 + intColumsCount)

                '---- 行カウンタ更新
                intRowCnt += 1

                ' On a continuation page, the title row has just been printed, so the index jumps
                ' to the saved row. For example, a break at row 7 gives titles and then row 7 on
                ' the next page.
                If blnLoopflg Then
                    intListRowCnt = intWritedCnt
                    blnLoopflg = False
                Else
                    ' Normal advance. On the first page this moves from the title row (-1) to data
                    ' row 0.
                    intListRowCnt += 1
                End If


            Loop

            ' An Integer set to Nothing becomes 0, so the resume row is cleared once the last row
            ' has printed.
            intWritedCnt = Nothing
            e.HasMorePages = False


        Catch ex As Exception
            ' Rethrows with the original stack trace, after Finally has drawn the grid.
            Throw
        Finally

            '---- 終了罫線印字
            myGraphic.DrawLine(Pens.Black, x1, y2, x2, y2)
            '---- 縦線の描画
            Dim pos As Single = x1
            ' Draws the left edge of each column. Positions are the running sum of the previous
            ' columns' rates times the width.
            For i As Integer = 0 To PrintListView.Columns.Count - 1
                If i > 0 Then
                    pos += _colWidthRate(i - 1) * (x2 - x1)
                End If
                myGraphic.DrawLine(Pens.Black, pos, y1, pos, y2)
            Next i

            ' The outer left and right borders are drawn at X_Start and X_End whatever the rates
            ' total.
            myGraphic.DrawLine(Pens.Black, x1, y1, x1, y2)
            myGraphic.DrawLine(Pens.Black, x2, y1, x2, y2)


        End Try


        myGraphic = Nothing


    End Sub

    ''' <summary>
    ''' 対象リストビューの指定行を印字するのに必要な最大行数を返す
    ''' </summary>
    ''' <param name="intListRowCnt">調査するリストビューの行オフセット</param>
    ''' <param name="DivStr">リストビューの対象行を加工した配列へのポインタ（処理内部で実体を設定する）</param>
    ''' <param name="MaxColWidth">各列の印字幅</param>
    ''' <param name="e">印刷ページ情報</param>
    ''' <remarks>
    ''' 行の書き込み行数と書き込み写像をデバイスの特性や指定フォントに基づいて
    ''' 算出する
    ''' </remarks>
    Private Function GetMaxRowCnt(ByVal intListRowCnt As Integer, _
                                  ByRef DivStr As String()(), _
                                  ByVal MaxColWidth() As Single, _
                                  ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer

        '一時格納する配列のサイズをリストビューの列数に合わせる
        Dim strRowData(PrintListView.Columns.Count - 1) As String

        '配列に今の行のデータを入れる
        For lngCnt1 As Integer = 0 To strRowData.Length - 1

            'ヘッダーを出力する時
            If intListRowCnt = -1 Then
                ' A Nothing text leaves that entry as Nothing in the array passed to Fit_Width.
                If Not IsNothing(PrintListView.Columns(lngCnt1).Text) Then
                    '一時格納する配列に今の列のデータを格納
                    strRowData(lngCnt1) = PrintListView.Columns(lngCnt1).Text
                End If

                'データ部分を出力する時
            Else
                'Nullでない時は、一時格納する配列に今の列のデータを格納
                If Not IsNothing(PrintListView.Items(intListRowCnt).SubItems(lngCnt1).Text) Then

                    '一時格納する配列に今の列のデータを格納
                    strRowData(lngCnt1) = PrintListView.Items(intListRowCnt).SubItems(lngCnt1).Text

                End If
            End If
        Next lngCnt1

        ' One wrapped-line array per list view column, replacing whatever the caller passed in.
        ReDim DivStr(PrintListView.Columns.Count - 1)

        Dim arrRowsCnts(PrintListView.Columns.Count - 1) As Integer

        '変換した配列全てに対して作業を行う
        For lngCnt1 As Integer = 0 To DivStr.Length - 1
            Dim objStr() As String = Nothing

            'Fit_Widthにて、改行やスペースを含む文字列を処理に合わせて分割する
            Fit_Width(strRowData(lngCnt1), MaxColWidth(lngCnt1), objStr, e)

            '行データ部の出力内容を初期化する
            DivStr(lngCnt1) = objStr
            '各項目の必要行数を保存
            arrRowsCnts(lngCnt1) = DivStr(lngCnt1).Length

        Next lngCnt1

        ' An ascending sort leaves the largest count last. For example, counts 1, 3 and 2 sort to
        ' 1, 2, 3 and the row needs 3 lines.
        Array.Sort(arrRowsCnts)

        Dim Row As Integer = arrRowsCnts(arrRowsCnts.Length - 1)
        GetMaxRowCnt = Row

    End Function

    ''' <summary>
    ''' 一文字づつ判定し、印字可能な大きさを超えていたら印字可能幅ぎりぎり
    ''' のところで改行を入れる
    ''' </summary>
    ''' <param name="strLongString">元となる文字列</param>
    ''' <param name="intMAXWidth">印字に使用できる幅（長さ）</param>
    ''' <param name="strRowData">印字する各行の情報</param>
    ''' <param name="e">印刷ページ情報</param>
    ''' <remarks></remarks>
    Public Sub Fit_Width(ByVal strLongString As String, _
                         ByVal intMAXWidth As Single, _
                         ByRef strRowData() As String, _
                         ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' intRowCnt is also the next free slot in strRowData, which grows one entry at a time from
        ' the caller's empty array.
        Dim intRowCnt As Integer                '出力行数のカウント
        Dim intCharCnt As Integer               '一文字づつのカウント
        Dim intSumlen As Integer
        Dim strBuffer As String                 '文字列一時待避用
        Dim strNextMOJI As String               '一文字分の待避
        Dim strArray() As String                '指定された長さでクリッピングされた文字列の配列
        ' Only line feeds split the text. With CR LF input, each piece before the last keeps its
        ' trailing carriage return.
        Dim kaigyo As String = vbLf
        strBuffer = ""
        strArray = Split(strLongString, kaigyo)
        intRowCnt = 0

        ' Every line-feed segment adds at least one output line, even when it is empty.
        For j As Integer = 0 To UBound(strArray)

            intCharCnt = 0
            'GetStrWidthによって文字列の幅を取得する。
            intSumlen = GetStrWidth(strArray(j), e)

            ' A segment whose measured width is within 90% of the column width is kept whole. Only
            ' wider segments are wrapped character by character.
            If intSumlen > intMAXWidth * 0.9 Then

                ' strBuffer holds the characters of the current output line taken so far, and
                ' intCharCnt is the next character of the segment to add.
                Do Until intCharCnt > strArray(j).Length - 1

                    strNextMOJI = strBuffer & strArray(j).Chars(intCharCnt)

                    '一文字加えて幅を調べる
                    Dim g As Graphics = e.Graphics
                    Dim fontArg As Font = Font_DataArea
                    ' This measure uses no device context, while GetStrWidth above measures
                    ' against the printer Graphics. The two can give different widths for the same
                    ' text.
                    Dim intSumlen2 As Integer = Windows.Forms.TextRenderer.MeasureText(strNextMOJI, fontArg).Width

                    '幅が出力可能幅を超えたとき
                    If intSumlen2 > intMAXWidth * 0.9 Then

                        ' A finished line is about to be stored, so one slot is added.
                        ReDim Preserve strRowData(intRowCnt)

                        '指定のFont・Sizeにて印刷可能であるこの値の物は印刷し、改行する
                        '文字列の最後の方にスペースがなければ、文字列の長さから長さギリギリで改行する
                        For cnt = strBuffer.Length - 1 To 0 Step -1

                            'スペースなら、元の文字位置を戻し、その場所までの長さで改行する
                            If strBuffer(cnt).Equals(" "c) Then
                                ' Moves the read position back to the first character after the
                                ' last space in the buffer. For example, with buffer "ab cd" and
                                ' the next character "e" at index k, the space is at 2, so
                                ' intCharCnt becomes k−2, which points to "c". "ab " is stored and
                                ' the next line restarts from "c".
                                intCharCnt = intCharCnt - (strBuffer.Length - 1 - cnt)

                                'スペース位置までにバッファを切り詰める
                                strBuffer = Left(strBuffer, cnt + 1)
                                Exit For
                            End If

                        Next cnt

                        ' If no space was found, the whole buffer becomes the line, and the
                        ' character that overflowed starts the next line.
                        strRowData(intRowCnt) = strBuffer

                        '一文字分のバッファをクリア
                        strBuffer = ""

                        intRowCnt = intRowCnt + 1

                    End If
                    ' Adds the character at the current position, which after a space break is the
                    ' first character after the space.
                    strBuffer = strBuffer & strArray(j).Chars(intCharCnt)
                    intCharCnt = intCharCnt + 1
                Loop

                '残りの文字列を出力する
                ReDim Preserve strRowData(intRowCnt)

                ' Stores whatever is left after the last break as the final line of this segment.
                strRowData(intRowCnt) = strBuffer

                strBuffer = ""

                intRowCnt = intRowCnt + 1
            Else

                ' Narrow segments are stored unchanged as a single line.
                ReDim Preserve strRowData(intRowCnt)

                strRowData(intRowCnt) = strArray(j)
                intRowCnt = intRowCnt + 1
            End If
        Next j

    End Sub

    ''' <summary>
    ''' 文字列の表示時の幅を返す。
    ''' </summary>
    ''' <param name="strArg">対象文字列</param>
    ''' <param name="e">印刷ページ情報</param>
    ''' <returns>デバイス依存の文字長さが返される</returns>
    ''' <remarks></remarks>
    Public Function GetStrWidth(ByVal strArg As String, _
                                ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Single

        ' TextRenderer measures with the data-area font against the printer Graphics. The width is
        ' a whole number returned as Single.
        Dim g As Graphics = e.Graphics
        Dim fontArg As Font = Font_DataArea

        GetStrWidth = Windows.Forms.TextRenderer.MeasureText(g, strArg, fontArg).Width

    End Function

    ''' <summary>
    ''' 文字列の表示時の幅を返す。（任意のフォントの時）
    ''' </summary>
    ''' <param name="strArg">対象文字列</param>
    ''' <param name="e">印刷ページ情報</param>
    ''' <param name="WriteFont">任意の書き込みフォント</param>
    ''' <returns>デバイス依存の文字長さが返される</returns>
    ''' <remarks></remarks>
    Public Function GetStrWidth(ByVal strArg As String, _
                                ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                ByVal WriteFont As System.Drawing.Font) As Single

        Dim g As Graphics = e.Graphics
        ' Same measurement with a caller-chosen font, used for the header date and the footer page
        ' number.
        GetStrWidth = Windows.Forms.TextRenderer.MeasureText(g, strArg, WriteFont).Width

    End Function

    ''' <summary>
    ''' ページ印刷用ヘッダー･フッター処理
    ''' </summary>
    ''' <param name="e">印刷ページ情報</param>
    ''' <param name="Title">ヘッダーに印字する識別名称</param>
    ''' <remarks></remarks>
    Private Sub WriteHeaderFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                  ByVal Title As String)

        ' The 2-unit pen draws the header and footer rules and is released at the end of the
        ' routine.
        Dim MyPen As New Pen(Color.Black, 2)
        Dim strDate As String
        Dim HeadCenter As Single
        Dim hY2 As Single
        Dim hY3 As Single
        Dim hY4 As Single
        Dim fY As Single

        ' The page number is counted here, once for every page.
        ' PrintInitialized sets it to 0, so the first page shows 1.
        CurrentPage = CurrentPage + 1

        ' The drawable width is inset 40 units on the left and 50 on the right. For example, pX
        ' 100 and pW 650 give X_Start 140 and X_End 700.
        X_Start = pX + 40
        X_End = X_Start + pW - 90

        ' Half the drawable width, rounded to a whole number. The footer page number is centred on
        ' it.
        HeadCenter = CInt((X_End - X_Start) / 2)

        ' Header layout in header-font heights below the top margin: file name and date at 1, rule
        ' at 2, title at 4.
        Dim hY As Single = pY + Font_Header.Height
        hY2 = pY + Font_Header.Height * 2
        hY3 = pY + Font_Header.Height * 4
        ' The footer rule sits four footer-font heights above the bottom margin, and the page
        ' number sits one height above it.
        fY = pY + pH - Font_Footer.Height * 4

        e.Graphics.DrawString(PrintFileName, Font_Header, Brushes.Black, X_Start, hY, LeftAlign)

        ' 日付
        strDate = "DATE : " & System.DateTime.Today.ToString("yy/MM/dd")

        ' Right-aligns the date by starting it its own measured width before X_End. In the custom
        ' format, "/" becomes the current culture's date separator.
        e.Graphics.DrawString(strDate, Font_Header, Brushes.Black, _
                              X_End - GetStrWidth(strDate, e, Font_Header) _
                              , hY, LeftAlign)

        e.Graphics.DrawLine(MyPen, X_Start, hY2, X_End, hY2)
        '印刷範囲最上部にバージョン情報を出力する。
        e.Graphics.DrawString(Title, Font_Header, Brushes.Black, X_Start, hY3)

        e.Graphics.DrawLine(MyPen, X_Start, fY, X_End, fY)

        ' Centres the page number by subtracting half its measured width from the centre point.
        e.Graphics.DrawString(CurrentPage.ToString, Font_Footer, Brushes.Black _
                              , X_Start + HeadCenter - GetStrWidth(CurrentPage.ToString, e, Font_Footer) / 2 _
                              , pY + pH - Font_Footer.Height * 1)

        ' Rows are drawn from one data-font height below the title line down to one data-font
        ' height plus 5 above the footer rule.
        Y_Start = hY3 + Font_DataArea.Height
        Y_End = fY - Font_DataArea.Height - 5

        MyPen.Dispose()

    End Sub

#End Region

    ''' <summary>
    ''' バージョン比較処理
    ''' </summary>
    ''' <param name="VersionA">比較元</param>
    ''' <param name="VersionB">比較先</param>
    ''' <returns>True：内部的に正しい時
    ''' 　　　　False：パラメータが異常な時</returns>
    ''' <remarks></remarks>
    Public Function VersionAIsGraterEqual(ByVal VersionA As String, ByVal VersionB As String) As Boolean

        ' Stays False unless both strings parse and A is at least B.
        Dim aBackup As Boolean = False

        Try

            '変数宣言
            Dim verA As New Version(VersionA.Substring(1))
            ' The first character of each string is dropped before parsing. System.Version needs
            ' at least major.minor, so "v2" throws and gives False.
            Dim verB As New Version(VersionB.Substring(1))

            ' The result is True when A is greater than or equal to B. For example, "v1.10" against
            ' "v1.2" compares 1.10 with 1.2 and gives True.
            aBackup = (verA.CompareTo(verB) >= 0)

        Catch ex As Exception

            ' Any failure gives False, including a Nothing or empty argument, a value that cannot
            ' be parsed, or a component that is too large.
            aBackup = False

        End Try

        Return aBackup

    End Function

End Module
