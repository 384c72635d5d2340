''' <summary>
''' Lays out the items of a ListView as a ruled, multi-page table for a PrintDocument, and also
''' supplies CSV field escaping and a comparison of prefixed version strings. Printing needs
''' PrintListView and PrintInitialized to be set up first. The caller then wires
''' PrintPageEventHandler to the page event, which stores the margins and calls PrintListviewData.
''' That method calls WriteHeaderFooter for the title, date, rules and page number, then asks
''' GetMaxRowCnt, through Fit_Width and GetStrWidth, how many wrapped lines each row needs. Page
''' position, fonts, column rates and the row where the next page resumes are module-level state
''' shared by all of these calls.
''' </summary>
Public Module Common

#Region "印刷系変数　宣言"
    ''' <summary>
    ''' Margin rectangle of the current page, copied from MarginBounds on every page event before
    ''' any layout is computed. WriteHeaderFooter derives all header, footer and table coordinates
    ''' from these four values.
    ''' </summary>
    Private pX As Single                 '印刷可能領域
    Private pY As Single
    Private pW As Single
    Private pH As Single
    ''' <summary>
    ''' Each entry is multiplied by the table width, so a value acts as a fraction of the width:
    ''' 0.25 on a table 600 wide gives a column 150 wide. The array needs at least as many entries
    ''' as the ListView has columns, because wrapping, text placement and separator lines all index
    ''' it per column.
    ''' </summary>
    Private _colWidthRate() As Single    '列幅(%)
    Private Font_Header As System.Drawing.Font              'ヘッダーフォント
    Private Font_DataArea As System.Drawing.Font            '印刷データー・エリアのフォント
    Private Font_Footer As System.Drawing.Font              '操作案内用フッターエリアのフォント
    Private X_Start As Single            '印刷データエリアの開始X座標
    Private X_End As Single              '印刷データエリアの終了X座標
    Private Y_Start As Single            '〃　開始Y座標
    Private Y_End As Single              '〃　終了Y座標
    ''' <summary>
    ''' NoClip lets text drawn at a point run past any layout bounds instead of being cut off.
    ''' </summary>
    Private LeftAlign As New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.NoClip)         'データー・エリア左寄せ
    ''' <summary>
    ''' Holds the ListView index of the row that did not fit on the previous page, so the next page
    ''' event resumes from it. It is reset to 0 once the last row has been drawn.
    ''' </summary>
    Private intWritedCnt As Integer = 0  '印刷済データー件数（ミラー票用）
    Private PrintFileName As String      '印刷タイトル
    Private PrintTitle As String         '明細表題
    Private _CmpFileName As String       'ファイル名もしくはパスワード
    ''' <summary>
    ''' PrintInitialized sets this to 0 and WriteHeaderFooter increments it at the start of every
    ''' page, so the first printed page shows 1.
    ''' </summary>
    Private CurrentPage As Integer = 1   '印刷ページ番号
    ''' <summary>
    ''' True between a page that ended early and the next page event. While it is set, the loop
    ''' skips its end check and jumps to the saved row after the heading row instead of moving to
    ''' the next item.
    ''' </summary>
    Private blnLoopflg As Boolean = False '印刷ページ跨り継続フラグ
    ''' <summary>
    ''' Must be assigned before printing starts, since every layout method reads its Columns and
    ''' Items directly.
    ''' </summary>
    Public Property PrintListView() As System.Windows.Forms.ListView
        Get
            Return _PrintListView
        End Get
        Set(ByVal Value As System.Windows.Forms.ListView)
            _PrintListView = Value
        End Set
    End Property
    Private _PrintListView As ListView   '印刷対象一覧クラス
#End Region

    '----------------------------------------------------------------------------
    'CSVエスケープ処理
    '----------------------------------------------------------------------------
    '機能：指定された文字列をCSVファイルに適した形にエスケープして返す
    '　 　RFC 4180に沿う
    '----------------------------------------------------------------------------
    '引数：文字列
    '----------------------------------------------------------------------------
    '戻値：エスケープ後の文字列
    '----------------------------------------------------------------------------
    '備考：
    '----------------------------------------------------------------------------
    Public Function EscapeCSV(ByVal W_Str As String) As String
        ' Quoting is triggered by a comma, a double quote, a line break, or a half-width or
        ' full-width space; anything else comes back as is, so abc stays abc while a b becomes "a
        ' b".
        If InStr(W_Str, ",") <> 0 _
            OrElse InStr(W_Str, """") <> 0 _
            OrElse InStr(W_Str, vbCrLf) <> 0 _
            OrElse InStr(W_Str, vbLf) <> 0 _
            OrElse InStr(W_Str, " ") <> 0 _
            OrElse InStr(W_Str, "　") <> 0 Then
            ' Embedded quotes are doubled before wrapping, so a"b becomes "a""b".
            If InStr(W_Str, """") <> 0 Then
                W_Str = Replace(W_Str, """", """""")
            End If
            Return """" & W_Str & """"
        End If
        Return W_Str
    End Function

#Region "ListView印刷系　関数群"

    '--------------------------------------------------------------------------------
    '印刷関連初期処理。
    '--------------------------------------------------------------------------------
    '機能　　：　パラメータ受け取り後、初期処理として必要な行をサブルーチンへ反映します。
    '--------------------------------------------------------------------------------
    '引数　　：　なし
    '--------------------------------------------------------------------------------
    '戻り値　：　なし
    '--------------------------------------------------------------------------------
    '備考　　：　
    '--------------------------------------------------------------------------------
    Public Sub PrintInitialized(ByVal form As System.Windows.Forms.Form, ByVal sizeHeader As Single, ByVal sizeData As Single, ByVal sizeFooter As Single, ByVal FileName As String, ByVal Title As String, ByVal ColWidthRate() As Single)
        '印刷済フラグの初期化
        intWritedCnt = 0

        'フォントオブジェクト生成
        If Font_Header IsNot Nothing Then Font_Header.Dispose()
        If Font_DataArea IsNot Nothing Then Font_DataArea.Dispose()
        If Font_Footer IsNot Nothing Then Font_Footer.Dispose()
        ' All three fonts take the form's font face with the given sizes, and only the header font
        ' is bold. The previous fonts are disposed first, so repeated calls do not keep earlier
        ' font handles.
        Font_Header = New System.Drawing.Font(form.Font.Name, sizeHeader, System.Drawing.FontStyle.Bold)
        Font_DataArea = New System.Drawing.Font(form.Font.Name, sizeData, System.Drawing.FontStyle.Regular)
        Font_Footer = New System.Drawing.Font(form.Font.Name, sizeFooter, System.Drawing.FontStyle.Regular)

        ' These values are only stored here. The file name and title are drawn by
        ' WriteHeaderFooter on every page, and the rates drive the column widths, so this method
        ' has to run before the print job's first page event.
        PrintFileName = FileName
        PrintTitle = Title
        _colWidthRate = ColWidthRate

        '印刷ページ数初期化
        CurrentPage = 0
    End Sub

    '--------------------------------------------------------------------------------
    '印刷イベントハンドラー
    '--------------------------------------------------------------------------------
    '機能　　：　印刷イベントハンドラー。印刷プレビュー毎に通過。
    '--------------------------------------------------------------------------------
    '引数　　：　なし
    '--------------------------------------------------------------------------------
    '戻り値　：　なし
    '--------------------------------------------------------------------------------
    '備考　　：　・印刷プレビュー。および印刷実行毎に実行扱いです。
    '           ・改ページ処理等をここで実行します。
    '--------------------------------------------------------------------------------
    Public Sub PrintPageEventHandler(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        '-- 印刷可能領域サイズ(ページの度に必要な為)
        pX = e.MarginBounds.X
        pY = e.MarginBounds.Y
        pW = e.MarginBounds.Width
        pH = e.MarginBounds.Height

        'ListViewの全データを印刷対象とする
        PrintListviewData(e)
    End Sub

    '--------------------------------------------------------------------------------
    'ListView印刷
    '--------------------------------------------------------------------------------
    '機能　　：　ListViewの内容を印刷します。
    '　　　　　　複数ページに及ぶ場合は、改ページし、印刷を続けます。
    '　　　　　　※印刷実行時に事前改ページされます。
    '--------------------------------------------------------------------------------
    '引数　　：　ByVal e As System.Drawing.Printing.PrintPageEventArgs   印刷関連の情報
    '--------------------------------------------------------------------------------
    '戻り値　：　なし
    '--------------------------------------------------------------------------------
    '備考　　：　
    '--------------------------------------------------------------------------------
    Public Sub PrintListviewData(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        'ヘッダー・フッター出力
        ' X_Start, X_End, Y_Start, Y_End and the page number are set only inside
        ' WriteHeaderFooter. With an empty title the header is drawn without a title.
        WriteHeaderFooter(e, If(PrintTitle, String.Empty))
        '印刷データエリアの座標設定
        Dim X_Start_DataArea As Single = X_Start
        Dim X_End_DataArea As Single = X_End
        Dim Y_Start_DataArea As Single = Y_Start
        Dim Y_End_DataArea As Single = Y_End
        ' Fixed height of one wrapped text line in the table; a row with n wrapped lines takes n ×
        ' 20 units vertically.
        Dim RowHeight As Integer = 20   '表の行の高さ（ドット）
        Dim perRowData As Integer       '１行あたりの印刷データ件数
        ' Starts at -1 on every page, so the first row drawn on each page is the column headings,
        ' which GetMaxRowCnt reads when it gets -1.
        Dim intListRowCnt As Integer = -1           'ListView上の現在位置
        Dim colDivData()() As String = Nothing     '各列を分割後の印刷データ
        Dim dblCetentataY As Single     '印字中データY座標
        Dim X_Interval As Single = (X_End_DataArea - X_Start_DataArea) / PrintListView.Columns.Count
        Dim cntRow As Integer = 0       '行カウント（テーブル描画用）
        Dim g As System.Drawing.Graphics = e.Graphics   'Graphicsのシノニム

        Dim X_data As Single

        Try
            '先頭行罫線出力
            g.DrawLine(System.Drawing.Pens.Black, X_Start_DataArea, Y_Start_DataArea, X_End_DataArea, Y_Start_DataArea)
            'データ件数がなくなる、またはデータ件数の印刷済が最大データ件数到達までループ
            While True
                ' Top of the row about to be drawn. When the loop ends, this is also the bottom
                ' edge of the last drawn row, which the Finally block uses as the table's lower
                ' edge.
                dblCetentataY = Y_Start_DataArea + RowHeight * (cntRow)

                'ループを抜けたか判断（一回のrun中で改ページを迎えた顧問はフラグを立てて抜けて来ない）
                If Not blnLoopflg AndAlso intListRowCnt > PrintListView.Items.Count - 1 Then
                    Exit While
                End If

                '列幅(ヘル会坂時)を列幅データから算出
                Dim MaxColWidth(_colWidthRate.Length - 1) As Single
                For i As Integer = 0 To _colWidthRate.Length - 1
                    MaxColWidth(i) = _colWidthRate(i) * (X_End_DataArea - X_Start_DataArea)
                Next

                '次の１行に存在する全文字文字分割データを更新
                '各列中のデータを印刷エリア内に収めるまで改行した場合に、それらを改行分として扱う。
                '本関数は、各列中の行数に対して行数の大小が存在する場合、スペース等が返されることを想定して作成されている。
                '空白理由は、文字数で何行になるかを計算し、それらの最大行数になるまで他の列を割り振ることで、１行分データが１行に納まるようにしている為。
                '仕切線は各列中印刷分を出力後に戻って出力するため、描画後は最大数で何処か一つの列は納まる筈である。
                perRowData = GetMaxRowCnt(intListRowCnt, colDivData, MaxColWidth, e)

                'データ件数行を印刷後の次のページに改行した場合の座標
                Dim y_NextPageData As Single = Y_Start_DataArea + RowHeight * (cntRow + perRowData)

                If y_NextPageData >= Y_End_DataArea Then
                    '印刷位置が印刷可能領域を越えるため、事前改ページする
                    '次の改ページ延長処理時のデータを示すため、現在のListView処理位置-1を次回に意匠事項へ反映する
                    intWritedCnt = intListRowCnt
                    blnLoopflg = True
                    e.HasMorePages = True

                    Exit Sub
                End If

                'データ件数行出力
                For i As Integer = 0 To perRowData - 1
                    If i <> 0 Then
                        '改行の際は座標を再計算（最初は除く）
                        cntRow += 1     '現在の印刷位置を差進め
                        dblCetentataY = Y_Start_DataArea + RowHeight * (cntRow)
                    End If

                    ' Text starts 2 units right of the left border so it does not sit on the rule.
                    X_data = X_Start_DataArea + 2

                    For j As Integer = 0 To UBound(colDivData)
                        If j > 0 Then
                            ' Each column's left edge is the previous one plus that column's rate
                            ' times the table width, the same running sum used for the separator
                            ' lines in the Finally block.
                            X_data = X_data + _colWidthRate(j - 1) * (X_End_DataArea - X_Start_DataArea)
                        End If
                        If UBound(colDivData(j)) >= i Then
                            '印刷実行
                            g.DrawString(colDivData(j)(i), Font_DataArea, System.Drawing.Brushes.Black, X_data, CSng(dblCetentataY + RowHeight / 2 - Font_DataArea.Height / 2), LeftAlign)
                        End If
                    Next
                Next

                '行下に罫線を引く
                g.DrawLine(System.Drawing.Pens.Black, X_Start_DataArea, dblCetentataY + RowHeight, X_End_DataArea, dblCetentataY + RowHeight)

                '現在の印刷行位置を更新（while先頭の、)次回印刷開始Y座標に対してY座標を加算しない事にしているため、ここで印刷座標が設定される）
                cntRow += 1

                ' After a row, the next index is either the row saved on the previous page (only
                ' right after the heading row of a continuation page) or simply the following
                ' item.
                If blnLoopflg Then
                    '印刷所が跨る場合、blnLoopflg=TRUEの間（一回のRun中は初回一回のみになる筈）、前回最終印刷分を２分目の先頭データとして表示する。
                    '前回印刷位置はintWritedCntに保持してある。
                    intListRowCnt = intWritedCnt
                    blnLoopflg = False
                Else
                    '通常時はlistViewのデータを上から順に印刷する
                    intListRowCnt += 1

                End If
            End While

            'データを全出力した場合の後処理チェック
            intWritedCnt = 0
            e.HasMorePages = False

        Catch ex As Exception
            ' Any drawing error is passed on unchanged to the caller of the page event.
            Throw

        Finally

            '最終行罫線を出力
            g.DrawLine(System.Drawing.Pens.Black, X_Start_DataArea, dblCetentataY, X_End_DataArea, dblCetentataY)

            '列区切線
            Dim X_data_yokosen As Single = X_Start_DataArea
            ' Vertical separators run from the top rule down to the table's lower edge, at the
            ' same running column positions used when placing text; the first one falls on X_Start
            ' and coincides with the left border.
            For i As Integer = 0 To PrintListView.Columns.Count - 1
                If i > 0 Then
                    X_data_yokosen = X_data_yokosen + _colWidthRate(i - 1) * (X_End_DataArea - X_Start_DataArea)
                End If
                g.DrawLine(System.Drawing.Pens.Black, X_data_yokosen, Y_Start_DataArea, X_data_yokosen, dblCetentataY)
            Next

            '左右表外枠線
            g.DrawLine(System.Drawing.Pens.Black, X_Start_DataArea, Y_Start_DataArea, X_Start_DataArea, dblCetentataY)
            g.DrawLine(System.Drawing.Pens.Black, X_End_DataArea, Y_Start_DataArea, X_End_DataArea, dblCetentataY)

        End Try

        g = Nothing
    End Sub

    '--------------------------------------------------------------------------------
    '１件のデータが最大何行になるかを取得
    '--------------------------------------------------------------------------------
    '機能　　：　１件のデータが最大何行になるかを取得
    '--------------------------------------------------------------------------------
    '引数　　：　Integer　印刷対象のListViewの件数（-1の時、見出し取得）
    '　　　　ByRef DivStr() As String　折返し後の文字データ（見本）
    '　　　　MaxColWidth() As Int32　最大印字幅データ
    '--------------------------------------------------------------------------------
    '戻り値　：　見本のデータを印刷した場合の最大行数（整数）
    '--------------------------------------------------------------------------------
    '備考　　：　画面表示設定の文字列をベースに折り返し位置を確定するため
    '　　　　　　見本のデータを返すことで、画面上と同じデータを印刷することが可能
    '　　　　　　文字数で区切る場合、濁点やその他の文字と解釈されるか否かの問題に於いて画面表示と異なる
    '　　　　　　データが生成される可能性が多々ある。
    '--------------------------------------------------------------------------------
    Private Function GetMaxRowCnt(ByVal intListRowCnt As Integer, ByRef DivStr()() As String, ByVal MaxColWidth() As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Integer
        '戻り値
        '   見本のデータを印刷した場合の最大行数（整数）
        '　仮引数
        '　　 Integer　印刷対象のListViewの件数（-1の時、見出し取得）
        '　　 ByRef DivStr() As String　折返し後の文字データ（見本）
        '　　 Int32 MaxWidth 最大印字幅データ
        Dim colStr(PrintListView.Columns.Count - 1) As String   '各列中の取得文字列
        '
        For i As Integer = 0 To colStr.Length - 1
            ' An index of -1 reads the column header texts instead of an item, which is how every
            ' page gets its heading row. Each item must have at least as many SubItems as the
            ' ListView has Columns, because SubItems.Item(i) is read for every column index.
            If intListRowCnt = -1 Then
                '-1の時見出
                If Not IsNothing(PrintListView.Columns.Item(i).Text) Then
                    colStr(i) = PrintListView.Columns.Item(i).Text
                End If
            Else
                If Not IsNothing(PrintListView.Items.Item(intListRowCnt).SubItems.Item(i).Text) Then
                    colStr(i) = PrintListView.Items.Item(intListRowCnt).SubItems.Item(i).Text
                End If
            End If
        Next

        '本処理の結果、list項目の中で最大行となる項目を取得する。
        '列中の最大行数は各列データからその列が何行に渡るかを描画位置を特定して改行せずに取得
        '本データから列中最大行数を取得し、他の項目に対してスペース補完を行う。
        '仕切線が表示順１列目から順に表示するため、スペース保管第２列中以降の列が続く行が描画され
        '列中行数が少ない列中に描画時に仕切線が描画されないため、PDF等へ変換時に不正な表が生成される。
        '本現象を防ぐ目的で保管処理を取ったが、無理やり描画するのも無駄であり、描画しない場所においても
        '仕切線が描画されており、セル数が増加されている。改善事項となります。
        'セル数に関しては見出を描画後の幅を基に改行位置を確定する為、Excelへ出力した場合と画面表示での行数が異なることは
        '無く統一されている。
        DivStr = New String(PrintListView.Columns.Count - 1)() {}
        ' DivStr is replaced with a new jagged array holding one entry per column, so the caller's
        ' previous row data is discarded on every call.
        Dim tempVal(PrintListView.Columns.Count - 1) As Integer
        Dim tempArry() As String
        For i As Integer = 0 To DivStr.Length - 1
            tempArry = Nothing
            ' Each column is wrapped against its own width limit; tempArry is cleared before each
            ' call so every column gets its own array built from index 0.
            Fit_Width(colStr(i), MaxColWidth(i), tempArry, e)
            DivStr(i) = tempArry
            tempVal(i) = DivStr(i).Length
        Next
        ' Sorting the counts in ascending order and taking the last gives the maximum; for
        ' example, counts {1, 3, 2} sort to {1, 2, 3} and the row needs 3 lines.
        Array.Sort(tempVal)
        Return tempVal(tempVal.Length - 1)

    End Function

    '--------------------------------------------------------------------------------
    '出力幅に収るよう文字データを分割
    '--------------------------------------------------------------------------------
    '機能　　：　出力幅に収るよう文字データを分割
    '--------------------------------------------------------------------------------
    '引数　　：　strLongString  As String データ
    '　　　　　　Int32 MaxWidth 最大印字幅データ
    '--------------------------------------------------------------------------------
    '戻り値　：　ByRef strRowData() As String  分割後のデータ
    '--------------------------------------------------------------------------------
    '備考　　：　基本的に戻り値は一次元として返す
    '--------------------------------------------------------------------------------
    Public Sub Fit_Width(ByVal strLongString As String, ByVal intMAXWidth As Single, ByRef strRowData() As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' RowNo counts the lines written so far and is where the next line goes; preRowStr holds
        ' the characters of the line being built.
        Dim RowNo As Integer, j As Integer, WorkStr As String, preRowStr As String = "", allStr() As String

        ' Only LF splits explicit lines, so text with CRLF keeps a trailing CR on each piece.
        ' Every piece yields at least one output line.
        allStr = Split(strLongString, vbLf)

        For i As Integer = 0 To UBound(allStr)

            j = 0

            ' A piece that fits within 90% of the column width is kept whole; only wider pieces
            ' are broken up character by character.
            If GetStrWidth(allStr(i), e) > intMAXWidth * 0.9 Then
                Do
                    '文字が満たない場合は0で返す
                    If j > allStr(i).Length - 1 Then
                        ReDim Preserve strRowData(RowNo)
                        strRowData(RowNo) = preRowStr
                        preRowStr = ""
                        RowNo += 1
                        Exit Do
                    End If

                    ' Candidate line with one more character. It is measured with TextRenderer's
                    ' default device, while the whole-piece test uses the page's Graphics.
                    WorkStr = preRowStr & allStr(i).Chars(j)

                    '作業用TS依頼博に文字列の折返表記を求める
                    Dim tsStrSize As Size = TextRenderer.MeasureText(WorkStr, Font_DataArea)

                    '折返し後のサイズ
                    Dim lngWidth As Integer = tsStrSize.Width

                    ' The candidate overflowed, so the characters gathered before it become a line
                    ' and the current character starts the next one.
                    If lngWidth > intMAXWidth * 0.9 Then
                        '１行目を追加
                        ReDim Preserve strRowData(RowNo)

                        '2016/08/23 修正対応
                        '例えば"1 VPD 4000-S01"のような規格表示において問題になる。
                        'preRowStr変数に複数の単語が存在する場合、改行位置の取り方により
                        '行を跨る単語同士が結合する為、スペースを考慮して文字で分割するようにした
                        '片仮名等の場所は考慮していない。
                        For index As Integer = preRowStr.Length - 1 To 0 Step -1 '0020
                            ' Backs up to the last space so a word is not split. With 1 VPD
                            ' 4000-S01, if 1 VPD 40 overflows at the next 0 (j = 8), the space at
                            ' index 5 gives j = 8 - 2 = 6 and the line becomes 1 VPD with its
                            ' trailing space, so the next line restarts at 4000-S01. With no space
                            ' the line is cut at the current character.
                            If preRowStr(index).Equals(" "c) Then '0020
                                j = j - ((preRowStr.Length - 1) - index) '0020
                                preRowStr = Strings.Left(preRowStr, index + 1)
                                Exit For
                            End If
                        Next


                        'preRowStrを配列に追加
                        strRowData(RowNo) = preRowStr
                        preRowStr = ""
                        RowNo += 1

                    End If

                    ' The character at j, possibly rewound, is added after any line was written,
                    ' so it begins the new line.
                    preRowStr = preRowStr & allStr(i).Chars(j)
                    j += 1
                Loop
            Else
                ' Short pieces go straight into the output array, which grows by one slot per
                ' line.
                ReDim Preserve strRowData(RowNo)
                strRowData(RowNo) = allStr(i)
                RowNo += 1
            End If
        Next

    End Sub

    '--------------------------------------------------------------------------------
    '文字列幅（ピクセル）の取得
    '--------------------------------------------------------------------------------
    '機能　　：　文字列幅（ピクセル）の取得。デフォルトはListView内の文字列とする。
    '           同一フォントを用いる場合はこちらを利用してください。
    '--------------------------------------------------------------------------------
    '引数　　：　String 図りたい文字列
    '--------------------------------------------------------------------------------
    '戻り値　：　Single 文字列の描画幅(dot)
    '--------------------------------------------------------------------------------
    '備考　　：
    '--------------------------------------------------------------------------------
    Public Function GetStrWidth(ByVal strArg As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Single
        ' Width of the text in the data font as TextRenderer measures it on the printer's
        ' Graphics; Fit_Width compares it with 90% of the column width.
        Return TextRenderer.MeasureText(e.Graphics, strArg, Font_DataArea).Width

    End Function
    '--------------------------------------------------------------------------------
    '文字列幅（ピクセル）の取得 WriteFont指定
    '--------------------------------------------------------------------------------
    '機能　　：　文字列幅（ピクセル）の取得
    '--------------------------------------------------------------------------------
    '引数　　：　String 図りたい文字列,System.Drawing.Fontを指定
    '--------------------------------------------------------------------------------
    '戻り値　：　Single 文字列の描画幅(dot)
    '--------------------------------------------------------------------------------
    '備考　　：
    '--------------------------------------------------------------------------------
    Public Function GetStrWidth(ByVal strArg As String, ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal WriteFont As System.Drawing.Font) As Single
        ' Same measurement with a font chosen by the caller; WriteHeaderFooter uses it with the
        ' header and footer fonts to right-align the date and centre the page number.
        Return TextRenderer.MeasureText(e.Graphics, strArg, WriteFont).Width
    End Function

    '--------------------------------------------------------------------------------
    'ヘッダ・フッタ出力用メソッド
    '--------------------------------------------------------------------------------
    '機能　　：　ヘッダ出力メソッド
    '--------------------------------------------------------------------------------
    '引数　　：　なし
    '--------------------------------------------------------------------------------
    '戻り値　：　なし
    '--------------------------------------------------------------------------------
    '備考　　：
    '--------------------------------------------------------------------------------
    Private Sub WriteHeaderFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Title As String)
        '罫線用ペン
        Dim BottomPen As New System.Drawing.Pen(System.Drawing.Color.Black, 2)

        'ヘッダー座標設定
        Dim TitleHeight As Single 'ヘッダーにタイトルを描画するY座標

        '２行目座標
        Dim HeaderLine1 As Single

        '表題座標
        Dim HeaderLine2 As Single

        '表題下罫線座標
        Dim Line_HeaderBottom As Single

        '表書出座標
        Dim PageOutputX As Single  'ページ番号描画開始点X座標

        '印刷可能なページ（≒ｐ）数をカウント
        CurrentPage += 1

        'データ印刷エリア用座標設定
        X_Start = pX + 40
        ' The table is inset 40 from the left margin and ends 50 inside the right margin, since pX
        ' + 40 + pW - 90 = pX + pW - 50. With pX 100 and pW 650, X_Start is 140 and X_End is 700.
        X_End = X_Start + pW - 90

        Dim strHeaderUse As String

        'ページナンバー座標設定
        PageOutputX = CInt((X_End - X_Start) / 2)

        'ヘッダー座標設定
        TitleHeight = pY + Font_Header.Height
        ' Header items are spaced in header-font heights below the top margin: file name at 1,
        ' first rule at 2, title at 4. With pY 100 and a header font 20 high, these come to 120,
        ' 140 and 180.
        HeaderLine1 = pY + (Font_Header.Height * 2)
        HeaderLine2 = pY + (Font_Header.Height * 4)
        ' The lower rule sits four footer-font heights above the bottom margin, leaving room for
        ' the page number. That number is drawn one footer height above the bottom and centred by
        ' adding half the table width to X_Start and subtracting half its own width.
        Line_HeaderBottom = pY + pH - (Font_Footer.Height * 4)

        'ヘッダータイトル説明描画
        e.Graphics.DrawString(PrintFileName, Font_Header, System.Drawing.Brushes.Black, X_Start, TitleHeight, LeftAlign)

        '表計出力

        'ヘッダー描画（ヘッダー上段描画）
        strHeaderUse = "DATE : " & DateTime.Today.ToString("yy/MM/dd")    'ヘッダーで右寄せ表示するもの
        ' Right-aligned by starting at X_End minus the string's width in the header font; the date
        ' uses a two-digit year.
        e.Graphics.DrawString(strHeaderUse, Font_Header, System.Drawing.Brushes.Black, X_End - GetStrWidth(strHeaderUse, e, Font_Header), TitleHeight, LeftAlign)

        'ヘッダー罫線
        e.Graphics.DrawLine(BottomPen, X_Start, HeaderLine1, X_End, HeaderLine1)
        'ヘッダー中央部（上下罫線の中央）文言描画←表題名
        e.Graphics.DrawString(Title, Font_Header, System.Drawing.Brushes.Black, X_Start, HeaderLine2)
        'ヘッダーカラム名記載部下罫線
        e.Graphics.DrawLine(BottomPen, X_Start, Line_HeaderBottom, X_End, Line_HeaderBottom)
        ' The pen is created anew on every page and released once both rules are drawn.
        BottomPen.Dispose()

        'フッター描画
        'フッター罫線はなくて良い。

        'ページ番号印刷
        e.Graphics.DrawString(CurrentPage.ToString, Font_Footer, System.Drawing.Brushes.Black, X_Start + PageOutputX - GetStrWidth(CurrentPage.ToString, e, Font_Footer) / 2, pY + pH - (Font_Footer.Height * 1))

        'データ印刷エリア座標の更新
        Y_Start = HeaderLine2 + Font_DataArea.Height
        ' The table starts one data-font height below the title's top and ends one data-font
        ' height plus 5 above the lower rule. Continuing the example with a data font 16 high,
        ' Y_Start is 196. PrintListviewData breaks pages against Y_End.
        Y_End = Line_HeaderBottom - Font_DataArea.Height - 5

    End Sub

#End Region
#Region "バージョン比較メソッド "

    ''' <summary>
    ''' Ignores the first character of each string, such as a v prefix, and compares the rest as
    ''' System.Version values. Missing components rank below zero, so v1.0 against v1.0.0 returns
    ''' False.
    ''' </summary>
    Public Function VersionAIsGraterEqual(ByVal VersionA As String, ByVal VersionB As String) As Boolean
        Dim retBoolean As Boolean = False

        ' Any failure gives False. A Nothing argument fails in Substring, and the rest must parse
        ' as two to four numeric parts, so v3 or v1.x also gives False.
        Try

            'バージョンを数値に変換していたために"12.0"と"2.0"を比べると
            'データ上 12<2ということになってしまっていたため
            'バージョン情報をVersionクラスを使って比較するように変更しました。
            Dim ver1 As New Version(VersionA.Substring(1))
            Dim ver2 As New Version(VersionB.Substring(1))

            ' True when the parsed VersionA is greater than or equal to VersionB. Parts compare
            ' numerically, so "v12.0" against "v2.0" gives True.
            retBoolean = ver1.CompareTo(ver2) >= 0

        Catch ex As Exception
            ' Parse errors are not reported to the caller; they look the same as VersionA being
            ' the lower version.
            retBoolean = False
        End Try
        Return retBoolean
    End Function

#End Region

End Module
