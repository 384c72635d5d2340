' Searches the owner editor's pages for a phrase and lists each hit with its page, row and matched
' text. FindButton_Click gathers the page texts and runs FindAll (substring search) or FindWord
' (whole-token search) on each page. Both append page/offset pairs to the shared strFP array, with
' k as the last filled index, and DispFinedResult turns each pair into a list row. A double-click
' on a row reads strFP at the row's index, so rows must be added in strFP order. Changing the
' search text or starting a new search resets the shared state through subCleared.
Imports System.Windows.Forms.ListView

Public Class FindListForm

    Private sText As String '検索するための文字列
    Private sAllText() As String '全ページに対しての検索
    Private sFindText As String '検索する文字列
    Private nPosition As Integer '次の検索開始位置
    Private nStartPosition As Integer '検索開始位置 '最初の検索位置'置換の先頭の位置を保持
    Private nSelectStartPosition As Integer '選択開始位置 範囲指定する
    Private nSelectTextNum As Integer '選択文字数
    ''' <summary>
    ''' Grown one slot per hit with ReDim Preserve; k is the index of the last filled slot, and -1
    ''' means no hits.
    ''' </summary>
    Private strFP() As FindPosition '検索位置(構造体で複数)
    Private nFindTarget As Integer = -1 '検索対象 0:選択部、-1:全文
    Private nStartFindTarget As Integer '開始時の検索対象
    Private nUpper As Integer '大文字と小文字の区別
    Private nUpLow As System.StringComparison '大文字と小文字の区別
    ''' <summary>
    ''' These loop variables are fields, so their values carry across methods: FindWord reads j
    ''' after its inner loop to tell a full match, and DispFinedResult reuses k as its page counter.
    ''' </summary>
    Private i, j As Integer 'For文用
    Private k As Integer

    ''' <summary>
    ''' One hit: a zero-based page index, which is also the owner's tab index, and a character
    ''' offset within that page's text.
    ''' </summary>
    Private Structure FindPosition
        Dim nPage As Integer
        Dim nPosition As Integer
        Sub setFindPosition(ByVal page As Integer, ByVal position As Integer)
            nPage = page
            nPosition = position
        End Sub
    End Structure
    Private nStartPage As Integer

    Private Sub FindButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FindButton.Click

        Dim nPageLoopcnt As Integer
        Dim theForm As TextProgramForm = Me.Owner

        subCleared() '変数の初期化
        ListView1.Items.Clear()

        ' CheckBox1 chooses case-sensitive or case-insensitive comparison, and both search methods
        ' use the chosen comparison.
        If CheckBox1.Checked = False Then nUpLow = StringComparison.CurrentCultureIgnoreCase ' 大文字小文字を区別しない
        If CheckBox1.Checked = True Then nUpLow = StringComparison.CurrentCulture '大文字小文字を区別する

        sAllText = theForm.TextData '表示ページ以外のデータを含める

        nStartPage = theForm.TabControl1.SelectedIndex
        ' The stored copy of the visible page may be older than the editor text, so the editor
        ' text replaces it before the search.
        sAllText(nStartPage) = theForm.RichTextBox2.Text '検索開始するページの最新の文字列を取得してから検索する

        sFindText = FindTextBox.Text() '検索する文字列
        nPosition = theForm.RichTextBox2.SelectionStart
        nStartPosition = nPosition

        Array.Clear(strFP, 0, strFP.Length - 1)

        ' ---- 検索 -----
        i = Nothing : j = Nothing
        ' k starts at -1 so that the first hit fills strFP(0).
        k = -1
        For nPageLoopcnt = 0 To sAllText.Length - 1 '全ページ分検索する
            sText = sAllText(nPageLoopcnt)
            nPosition = 0

            If FindComboBox.SelectedIndex = 0 Then
                nSelectStartPosition = theForm.RichTextBox2.SelectionStart
                nSelectTextNum = theForm.RichTextBox2.SelectionLength
                sText = theForm.RichTextBox2.SelectedText 'ここでも(再々度検索) '現在のデータに差し替え
                ' In selection mode only the selected text is searched. Hits are recorded against
                ' the visible page, and nSelectStartPosition shifts offsets from the selection
                ' back to page offsets.
                nPageLoopcnt = nStartPage
            End If

            If WordCheckBox.Checked = False Then
                FindAll(nPageLoopcnt)
            Else
                FindWord(nPageLoopcnt)
            End If

            If FindComboBox.SelectedIndex = 0 Then Exit For '選択文字列の場合は一回のみ
        Next

        '一覧表示
        DispFinedResult()

    End Sub
    Private Sub FindWord(ByVal Page As Integer)

        ' Every delimiter is one character long, which lets the offset grow by token length plus
        ' one. For example, in "ab cd ef" a search for "cd" is found at 0+2+1 = 3.
        Dim delim1 As String() = {" ", vbTab, "　", vbLf}
        Dim delim2 As String() = {" ", vbTab, "　"}
        Dim aryText As String() = sText.Split(delim1, StringSplitOptions.None)
        Dim aryFindText As String() = sFindText.Split(delim1, StringSplitOptions.None)

        ' The start index stops early enough that the tokens of the search phrase never run past
        ' the end of the text.
        For i = 0 To aryText.Length - aryFindText.Length

            If String.Equals(aryFindText(0), aryText(i), nUpLow) Then

                For j = 0 To aryFindText.Length - 1
                    If String.Equals(aryFindText(j), aryText(i + j), nUpLow) = False Then Exit For
                Next

                '違う単語の中に含まれているときcontinue?単語の単位で部分的に検索する
                If j = aryFindText.Length Then

                    ' All tokens matched; the running offset is where the phrase starts in sText.
                    k += 1
                    ReDim Preserve strFP(k)
                    '検索位置格納 
                    strFP(k).setFindPosition(Page, nPosition + nSelectStartPosition)

                End If

            End If

            ' This step runs whether or not the token matched, so nPosition always holds the start
            ' offset of token i+1.
            nPosition += aryText(i).Length + 1
        Next

    End Sub

    Private Sub FindAll(ByVal Page As Integer)

        ' ---- 検索 -----
        For i = 0 To sText.Length - sFindText.Length

            ' The search restarts one character after the previous hit, so overlapping hits are
            ' all found. For example, "aa" in "aaa" is found at 0 and at 1.
            nPosition = sText.IndexOf(sFindText, nPosition, nUpLow) 'センチネルに出くわす '最初の検索位置

            If nPosition = -1 Then Exit For '見つからなかった
            k += 1
            ReDim Preserve strFP(k)
            '検索位置格納 
            strFP(k).setFindPosition(Page, nPosition + nSelectStartPosition)

            nPosition += 1 '検索位置カウントアップ

        Next

    End Sub

    Private Sub DispFinedResult()

        Dim delim As String() = {vbLf}
        '一覧表示 
        If k <> -1 Then

            Dim nLine As Integer = 0
            Dim asText As String() '改行コード区切りの配列
            Dim asFindText As String()
            Dim nPositionCnt As Integer
            Dim nCharCnt As Integer
            Dim nPage As Integer
            Dim nLine2 As Integer

            ' Pages are visited in ascending order, which is also the order in which hits were
            ' stored, so each list row index equals its strFP index.
            For k = 0 To sAllText.Length - 1
                asText = sAllText(k).Split(delim, StringSplitOptions.None)

                For i = 0 To strFP.Length - 1 '見つかった箇所の数
                    If strFP(i).nPage = k Then

                        nCharCnt = 0 'もし複数行選択でrow数大
                        For j = 0 To asText.Length - 1 '改行 
                            If nCharCnt <= strFP(i).nPosition And strFP(i).nPosition < nCharCnt + asText(j).Length + 1 Then Exit For 'j行目のとき
                            nCharCnt += asText(j).Length + 1
                        Next

                        Dim strList(2) As String '表示用配列
                        strList(0) = (strFP(i).nPage + 1).ToString 'page                   
                        ' nLine holds the line count of earlier pages, so rows are numbered
                        ' continuously across pages.
                        nLine2 = nLine + j + 1
                        strList(1) = (nLine2).ToString 'row
                        ' The text comes from the page itself, so it shows the casing actually
                        ' found.
                        strList(2) = sAllText(k).Substring(strFP(i).nPosition, sFindText.Length)

                        asFindText = strList
                        ListView1.Items.Add(New ListViewItem(asFindText))

                    End If
                Next

                nLine += asText.Length
            Next
          
        Else
            MsgBox(My.Resources.FINDTEXT_ERR_NOHIT & vbNewLine & vbNewLine & """" & sFindText & """", MsgBoxStyle.Information, My.Resources.TITLEMSG)
        End If

    End Sub

    Private Sub FindTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FindTextBox.GotFocus
        FindTextBox.SelectAll()
    End Sub

    Private Sub FindTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FindTextBox.TextChanged

        SetButtonEnabled()
        '全変数の初期化
        subCleared()
        ' The old rows and offsets no longer match the new search text.
        ListView1.Items.Clear()

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        Dim theForm As TextProgramForm = Me.Owner
        Dim nClientPos As System.Drawing.Point
        Dim lvi As ListViewItem
        ' The item is found from the cursor position, and its index is used directly as the strFP
        ' index.
        nClientPos = ListView1.PointToClient(System.Windows.Forms.Cursor.Position)
        lvi = ListView1.GetItemAt(nClientPos.X, nClientPos.Y)
        theForm.TabControl1.SelectedIndex = strFP(lvi.Index).nPage
        theForm.RichTextBox2.Select(strFP(lvi.Index).nPosition, FindTextBox.Text.Length)
    End Sub

    ''' <summary>
    ''' 変数すべてクリア
    ''' </summary>
    Sub subCleared()

        sText = ""
        sFindText = ""
        nPosition = 0
        nStartPosition = 0
        nSelectStartPosition = 0
        nSelectTextNum = 0
        ReDim strFP(0)
        nFindTarget = -1
        nUpLow = StringComparison.CurrentCulture
        nUpper = 0
        i = 0
        j = 0
        k = -1
    End Sub

    Private Sub FindListForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim theForm As TextProgramForm = Me.Owner
        theForm._findlistForm = Nothing
    End Sub

    Private Sub FindListForm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    Private Sub FindListForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim f As Boolean
        Dim theForm As TextProgramForm = Me.Owner

        ' With no selection the whole document is searched. With a single-line selection the
        ' selected text becomes the search text. A selection of several lines is searched inside
        ' instead.
        If theForm.RichTextBox2.SelectionLength = 0 Then
            FindComboBox.SelectedIndex = 1
        Else
            Dim arySplitText As String() = Split(theForm.RichTextBox2.SelectedText, vbLf, , CompareMethod.Binary)
            f = True
            Select Case arySplitText.Length
                Case Is <= 1
                    f = True
                Case 2
                    ' A selection that ends in a line break, such as "abc" plus a line feed,
                    ' splits into "abc" and an empty string, so it still counts as one line.
                    f = String.IsNullOrEmpty(arySplitText(1))
                Case Else
                    f = False
            End Select
            If f = True Then
                FindComboBox.SelectedIndex = 1
                FindTextBox.Text = theForm.RichTextBox2.SelectedText
            Else
                FindComboBox.SelectedIndex = 0
            End If
        End If

        SetButtonEnabled()

    End Sub

    Private Sub SetButtonEnabled()

        FindButton.Enabled = Not String.IsNullOrEmpty(FindTextBox.Text)

    End Sub

End Class
