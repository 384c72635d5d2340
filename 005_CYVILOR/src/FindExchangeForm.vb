''' <summary>
''' Implements a find-and-replace dialog for its owner TextProgramForm, which searches either every
''' page held in the owner's TextData or only the current selection, and steps through the hits in
''' RichTextBox2. The search is built on the first Find click. Each page is scanned by substring or
''' whole-word matching into the strFP list of (offset, page) pairs, subFindPointSet picks the hit
''' next to the caret, and later clicks only move nFindTarget by nUpper through that list. Replace
''' edits the selected hit in place, shifts the stored offsets of later hits on the same page, and
''' then runs Find again; Replace All repeats Replace until the search state is reset. Shared
''' fields, including the loop counters i, j, k and h, carry state between these methods, and
''' subCleared resets them when an option or the find text changes, or when focus leaves outside a
''' running operation, so the next Find rebuilds the list.
''' </summary>
Public Class FindExchangeForm
    ''' <summary>
    ''' Text currently being scanned: one page of sAllText, or the selected text when the scope is
    ''' the selection.
    ''' </summary>
    Dim sText As String
    Dim sAllText() As String
    Dim sFindText As String
    ''' <summary>
    ''' Scan offset inside sText; subAllFind and subWordFind advance it and record it as the offset
    ''' of each hit.
    ''' </summary>
    Dim nPosition As Integer
    ''' <summary>
    ''' Caret position in RichTextBox2 when the list was built; subFindPointSet compares hit offsets
    ''' against it to choose the first hit to show.
    ''' </summary>
    Dim nStartPosition As Integer
    ''' <summary>
    ''' Start and length of the selection when searching inside it; hit offsets are then relative to
    ''' the selected text, so this start is added back when selecting a hit, and both values restore
    ''' the selection when the search ends.
    ''' </summary>
    Dim nSelectStartPosition As Integer
    Dim nSelectTextNum As Integer
    ''' <summary>
    ''' One hit: nPosi is the offset in the page text (or in the selected text) and nPage the tab
    ''' index; the pair (-1,-1) marks a list with no hits yet.
    ''' </summary>
    Private Structure FindPosition
        Public nPosi As Integer
        Public nPage As Integer
        Public Sub setFindPosition(ByVal posi As Integer, ByVal page As Integer)
            nPosi = posi
            nPage = page
        End Sub
    End Structure
    ''' <summary>
    ''' Hits in page order, then offset order, because pages are scanned in order and each scan only
    ''' moves forward.
    ''' </summary>
    Dim strFP() As FindPosition
    ''' <summary>
    ''' -1 means no hit list exists, so the next Find click rebuilds it.
    ''' </summary>
    Dim nFindTarget As Integer = -1    '検索検索箇所
    Dim nStartFindTarget As Integer    'スタート検索場所
    Dim nUpLow As StringComparison = StringComparison.CurrentCultureIgnoreCase    '大文字小文字判定
    Dim nUpper As Integer = 1                                               'あり：１  なし：-1
    ''' <summary>
    ''' Shared counters: h is the page being scanned and is read by the scan routines as each hit's
    ''' page, k is the index of the last recorded hit (-1 for none) and is later reused by
    ''' subFindPointSet, and i and j serve the scan loops and ExchangeButton_Click.
    ''' </summary>
    Dim i, j, k, h As Integer
    ''' <summary>
    ''' bAllExFlg is set for the whole Replace All run to count replacements and silence the message
    ''' in subFindActive; ExchangeAllFlg is raised only after the run's first Find and silences the
    ''' end-of-list message in FindButton_Click.
    ''' </summary>
    Dim bAllExFlg As Boolean
    Dim nAllExCnt As Integer
    Dim ExchangeAllFlg As Boolean = False
    ''' <summary>
    ''' Tab index where the search began; subCleared does not reset it, so Replace All can return to
    ''' this tab afterward.
    ''' </summary>
    Dim nStartPage As Integer
    ''' <summary>
    ''' Net number of steps taken through the list; subFindActive ends the search once it goes
    ''' beyond the hit count in either direction.
    ''' </summary>
    Dim nAroundCnt As Integer

    Dim bFindExchangeFlg As Boolean
    ''' <summary>
    ''' True while a Find or Replace click runs, so the Deactivate handler keeps the hit list when a
    ''' message box takes focus mid-operation.
    ''' </summary>
    Dim _findexec As Boolean = False

    Public Enum DefaultModeType
        FindMode
        ReplaceMode
    End Enum
    Private _defaultmode As DefaultModeType = DefaultModeType.ReplaceMode
    Public Property DefaultMode() As DefaultModeType
        Get
            Return _defaultmode
        End Get
        Set(ByVal value As DefaultModeType)
            ' The early exit matters because DefaultModeSetteing moves controls relative to their
            ' current position, so applying the same mode twice would shift them twice.
            If _defaultmode = value Then Exit Property
            _defaultmode = value
            DefaultModeSetteing(_defaultmode)
        End Set
    End Property
    Private Sub FindExchangeForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        ' Leaving the dialog outside an operation discards the list, so edits made meanwhile in
        ' the editor are picked up by the next search.
        If _findexec = True Then Exit Sub
        Call subCleared()
    End Sub

    Private Sub FindExchangeForm_Load(ByVal sender As Object, _
                                      ByVal e As System.EventArgs) _
                                          Handles MyBase.Load
        Dim mform As TextProgramForm = Owner
        Dim str() As String
        Dim rec As Boolean

        ' With nothing selected the scope is index 1, i.e. not the selection.
        If mform.RichTextBox2.SelectionLength = 0 Then
            FindComboBox.SelectedIndex = 1
        Else
            ' A selection ending in one line break, e.g. "abc" & vbLf, splits into {"abc", ""} and
            ' still counts as one line, so it is copied into the find box; a selection over more
            ' lines switches to searching inside the selection.
            str = Split(mform.RichTextBox2.SelectedText, vbLf)
            rec = True
            Select Case str.Length
                Case Is <= 1
                    rec = True
                Case 2
                    rec = String.IsNullOrEmpty(str(1))
                Case Else
                    rec = False
            End Select
            If rec Then
                FindComboBox.SelectedIndex = 1
                FindTextBox.Text = mform.RichTextBox2.SelectedText
            Else
                FindComboBox.SelectedIndex = 0
            End If
        End If
        If _defaultmode = DefaultModeType.FindMode Then
            ToolStripButton1.Checked = True
            ToolStripButton2.Checked = False
        Else
            ToolStripButton1.Checked = False
            ToolStripButton2.Checked = True
        End If
        Call SetButtonEnabled()
        Call subCleared()
    End Sub

    Private Sub findExchangeForm_FormClosing(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim mform As TextProgramForm = Owner

        ' Clears the owner's field that refers to this dialog once it closes.
        mform._findexchangeForm = Nothing
    End Sub

    Private Sub FindButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles FindButton.Click
        Dim mform As TextProgramForm = Owner
        _findexec = True
        ' The hit list is built only on the first click after a reset; later clicks reuse it.
        If nFindTarget = -1 Then
            sAllText = mform.TextData
            sFindText = FindTextBox.Text
            nStartPage = mform.TabControl1.SelectedIndex
            ' The live editor text replaces the stored copy of the current page, so offsets match
            ' what is on screen even for edits not yet in TextData.
            sAllText(nStartPage) = mform.RichTextBox2.Text
            nPosition = mform.RichTextBox2.SelectionStart
            nStartPosition = nPosition
            ' Reset to the sentinel entry; the first recorded hit overwrites it because k starts
            ' at -1.
            ReDim strFP(0)
            strFP(0).setFindPosition(-1, -1)

            i = 0
            j = 0
            k = -1
            '全てのページ内を捜索
            For h = 0 To sAllText.Length - 1

                sText = sAllText(h)
                nPosition = 0
                If FindComboBox.SelectedIndex = 0 Then
                    '選択しているテキストを対象とする
                    nSelectStartPosition = mform.RichTextBox2.SelectionStart
                    nSelectTextNum = mform.RichTextBox2.SelectionLength
                    sText = mform.RichTextBox2.SelectedText
                    ' In selection scope only one pass is made, and h is set to the current page
                    ' so the hits record that page.
                    h = nStartPage
                End If
                If WordCheckBox.Checked = False Then
                    '通常の捜索
                    Call subAllFind()
                Else
                    '単語の捜索
                    Call subWordFind()
                End If
                If FindComboBox.SelectedIndex = 0 Then
                    '選択しているテキストを対象とした場合は、ここでループを抜ける
                    Exit For
                End If
            Next
            ' subFindPointSet leaves nFindTarget one step before the hit to show, so the common
            ' step below lands on it.
            Call subFindPointSet()
        End If

        ' With no hits subFindPointSet left -2, so this step gives -1 forward or -3 upward and the
        ' no-hit branch below runs.
        nFindTarget = nFindTarget + nUpper
        nAroundCnt = nAroundCnt + nUpper
        If nFindTarget < 0 Then
            '検索が最初まで行った場合。
            nFindTarget = strFP.Length - 1
            MsgBox(My.Resources.FINDTEXT_ERR_NOHIT & vbCrLf & vbCrLf & _
                    Chr(34) & sFindText & Chr(34), _
                     MsgBoxStyle.Information, My.Resources.TITLEMSG)
            ' When searching inside a selection, the original selection is restored before the
            ' state is cleared.
            If FindComboBox.SelectedIndex = 0 Then
                mform.RichTextBox2.Select(nSelectStartPosition, nSelectTextNum)
            End If
            Call subCleared()
            Exit Sub
        End If
        ' Forward search does not wrap; the reset makes the next click start a new search from the
        ' caret.
        If nFindTarget >= strFP.Length Then
            '検索が最後まで行った場合。
            If ExchangeAllFlg = False Then
                nFindTarget = 0
                MsgBox(My.Resources.FINDTEXT_ERR_NOHIT & vbCrLf & vbCrLf & _
                        Chr(34) & sFindText & Chr(34), _
                        MsgBoxStyle.Information, My.Resources.TITLEMSG)
            End If
            If FindComboBox.SelectedIndex = 0 Then
                mform.RichTextBox2.Select(nSelectStartPosition, nSelectTextNum)
            End If
            Call subCleared()
            Exit Sub
        End If

        Call subFindActive()
        _findexec = False
    End Sub

    Private Sub ExchangeButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles ExchangeButton.Click
        Dim mform As TextProgramForm = Owner
        Dim sFindText As String
        Dim sExcText As String
        Dim bFlg As Boolean
        Dim nLen As Integer
        Dim nPLine As Integer       '最初の文字を調査する行
        Dim pfirst As Integer
        Dim posi As Integer         'カーソル位置文字列

        sExcText = ExchangeTextBox.Text
        sFindText = FindTextBox.Text
        bFlg = False
        _findexec = True
        ' Replaces only when the editor's selection equals the find text under the current case
        ' rule; otherwise the click only advances to the next hit.
        If String.Equals(mform.RichTextBox2.SelectedText, sFindText, _
            nUpLow) And Not sFindText.Equals("") Then
            If strFP(0).nPage = -1 And strFP(0).nPosi = -1 Then
                '置換の場合、まだ検索をしていなかったら検索を行う 
                FindButton.PerformClick()
                ' k is -1 here only when that search ended in a reset, such as finding nothing.
                If k = -1 Then
                    _findexec = False
                    Exit Sub
                End If
            End If
            Call mform.SetRichTextBoxEventHandler(False)   'イベントハンドラを外す
            mform.RichTextBox2.SelectedText = sExcText
            '行のデータチェック
            nLen = mform.RichTextBox2.SelectionLength
            posi = mform.RichTextBox2.SelectionStart
            pfirst = mform.RichTextBox2.GetFirstCharIndexOfCurrentLine
            nPLine = mform.RichTextBox2.GetLineFromCharIndex(pfirst)
            mform.ChekeLine(mform.RichTextBox2.Lines(nPLine), pfirst)
            mform.RichTextBox2.SelectionStart = posi
            mform.RichTextBox2.SelectionLength = nLen
            Call mform.SetUndoData()                     'UNDOの設定
            Call mform.SetRichTextBoxEventHandler(True)  'イベントハンドラを元に戻す

            mform.Modified = True     '保存要求
            If bAllExFlg = True Then
                nAllExCnt += 1
            End If
            ' Replacing "ab" with "xyz" gives +1, so a later hit on this page stored at 10 moves
            ' to 11 and the list stays valid without rescanning; nSelectTextNum grows likewise so
            ' a restored selection covers the edited text.
            nLen = sExcText.Length - sFindText.Length
            nSelectTextNum += nLen
            For i = 0 To strFP.Length - 1
                If strFP(i).nPosi > strFP(nFindTarget).nPosi And _
                                        strFP(i).nPage = mform.TabControl1.SelectedIndex Then
                    strFP(i).nPosi += nLen
                End If
            Next
        End If
        '置換した場所の一つ後に移動する
        FindButton.PerformClick()
        _findexec = False

    End Sub

    Private Sub ExchangeAllButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles ExchangeAllButton.Click
        Dim mform As TextProgramForm = Owner

        ' Starts from a fresh list so every hit from the caret onward is included.
        Call subCleared()
        bAllExFlg = True
        FindButton.PerformClick()
        ExchangeAllFlg = True
        ' Each Replace ends with a Find; the loop stops once that Find runs past the last hit or
        ' finds nothing, because the reset sets nFindTarget back to -1.
        Do While nFindTarget <> -1
            ExchangeButton.PerformClick()
        Loop
        ExchangeAllFlg = False
        ' "$" in the message resource is replaced by the number of replacements made.
        MsgBox(My.Resources.ALLEXCHANGE_MSG.Replace("$", nAllExCnt.ToString), _
                    MsgBoxStyle.Information, My.Resources.TITLEMSG)
        mform.TabControl1.SelectedIndex = nStartPage
        nAllExCnt = 0
        bAllExFlg = False
    End Sub

#Region "SubText"
    ''' <summary>
    ''' Returns the search to the no-list state: strFP holds only the sentinel, nFindTarget and k
    ''' are -1, so the next Find click rebuilds the list.
    ''' </summary>
    Private Sub subCleared()
        sText = ""
        sFindText = ""
        nPosition = 0
        nStartPosition = 0
        nSelectStartPosition = 0
        nSelectTextNum = 0
        ReDim strFP(0)
        strFP(0).setFindPosition(-1, -1)
        nFindTarget = -1
        i = 0
        j = 0
        k = -1
        h = 0
        nAroundCnt = 0
    End Sub

    ''' <summary>
    ''' Records every occurrence in sText under the current comparison, resuming one character after
    ''' each hit so overlaps are kept, e.g. "aa" in "aaa" gives offsets 0 and 1. i only bounds the
    ''' loop, which does not run when the text is shorter than the find text.
    ''' </summary>
    Private Sub subAllFind()
        For i = 0 To sText.Length - sFindText.Length
            nPosition = sText.IndexOf(sFindText, nPosition, nUpLow)
            If nPosition = -1 Then
                Exit For
            End If
            k = k + 1
            ReDim Preserve strFP(k)
            strFP(k).setFindPosition(nPosition, h)
            nPosition = nPosition + 1
        Next
    End Sub

    ''' <summary>
    ''' Matches the find text as a run of whole tokens split on space, tab, ideographic space or
    ''' line feed. nPosition tracks where token i starts by adding its length plus one, which holds
    ''' because each separator is one character; for "ab cd ab" and find "ab" the tokens start at 0,
    ''' 3 and 6, giving hits at 0 and 6.
    ''' </summary>
    Private Sub subWordFind()
        Dim SplitStt() As String = New String() {" ", vbTab, "　", vbLf}
        Dim SplitWd() As String = New String() {" ", vbTab, "　"}
        Dim sTargetTrim As String
        Dim sFindTextTrim As String

        sTargetTrim = sText
        sFindTextTrim = sFindText
        Dim wword() As String = sTargetTrim.Split(SplitStt, StringSplitOptions.None)
        Dim searchword() As String = sFindTextTrim.Split(SplitStt, StringSplitOptions.None)

        For i = 0 To wword.Length - searchword.Length
            '検索文字列の一文字目と同じ場合
            If String.Equals(searchword(0), wword(i), nUpLow) Then
                '検索文字列と同じかどうか。
                For j = 0 To searchword.Length - 1
                    If Not String.Equals(searchword(j), wword(i + j), nUpLow) Then
                        Exit For
                    End If
                Next
                ' j reaches searchword.Length only when the inner loop finished without an early
                ' exit.
                If j = searchword.Length Then
                    ' All tokens matched; the running offset is where the phrase starts in sText.
                    k = k + 1
                    ReDim Preserve strFP(k)
                    strFP(k).setFindPosition(nPosition, h)
                End If
            End If
            nPosition = nPosition + wword(i).Length + 1
        Next i
    End Sub

    ''' <summary>
    ''' Forward, the loop stops at the first hit on the start page at or after the caret, or the
    ''' first on a later page, and nFindTarget is set one below it; upward it stops at the same
    ''' place and nFindTarget is that index. Example: hits at 3, 10 and 20 with the caret at 15 stop
    ''' at index 2, showing 20 forward and 10 upward. If no hit stops the loop, k ends equal to
    ''' strFP.Length.
    ''' </summary>
    Private Sub subFindPointSet()
        Dim mform As TextProgramForm = Owner
        '検索カーソルの開始位置を設定する
        If k = -1 Then
            ' -2 makes the next step give a negative index, which FindButton_Click reports as no
            ' hit.
            nFindTarget = -2
        Else
            For k = 0 To strFP.Length - 1
                If strFP(k).nPage = nStartPage Then
                    If (nUpper = 1) Then
                        If strFP(k).nPosi + nSelectStartPosition < nStartPosition Then
                            '次のカーソル位置を探す
                            Continue For
                        End If
                        Exit For
                    Else
                        If strFP(k).nPosi + nSelectStartPosition >= nStartPosition Then
                            Exit For
                        End If
                    End If
                ElseIf strFP(k).nPage > nStartPage Then
                    Exit For
                End If
            Next
            If nUpper = 1 Then
                nFindTarget = k - 1
            Else
                nFindTarget = k - 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Switches to the hit's tab and selects it in RichTextBox2, adding the selection start back
    ''' for selection scope; otherwise it reports and resets the search.
    ''' </summary>
    Private Sub subFindActive()
        Dim mform As TextProgramForm = Owner
        Dim nFindCnt As Integer

        If -strFP.Length <= nAroundCnt And _
            nAroundCnt <= strFP.Length And k <> -1 Then
            mform.TabControl1.SelectedIndex = strFP(nFindTarget).nPage
            mform.RichTextBox2.Select(strFP(nFindTarget).nPosi + _
                nSelectStartPosition, sFindText.Length)
        Else
            nFindCnt = k
            If nFindCnt = -1 Then
                MsgBox(My.Resources.FINDTEXT_ERR_NOHIT & vbCrLf & vbCrLf & _
                    Chr(34) & sFindText & Chr(34), _
                     MsgBoxStyle.Information, My.Resources.TITLEMSG)
            Else
                ' No message during Replace All, which reports its own total.
                If bAllExFlg = False Then
                    MsgBox(My.Resources.FINDTEXT_ERR, _
                        MsgBoxStyle.Information, My.Resources.TITLEMSG)
                End If
            End If
            nFindTarget = -1
            If FindComboBox.SelectedIndex = 0 Then
                mform.RichTextBox2.Select(nSelectStartPosition, nSelectTextNum)
            End If
            Call subCleared()
        End If
        ' Brings the dialog back to the front after the editor selection changed.
        Activate()
    End Sub
#End Region

    Private Sub ToolStripButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        DefaultMode = DefaultModeType.FindMode
    End Sub

    Private Sub ToolStripButton2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButton2.Click
        DefaultMode = DefaultModeType.ReplaceMode

    End Sub

    Private Sub WordCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles WordCheckBox.CheckedChanged
        ' Changing a search option discards the list, since it was built with the old option.
        Call subCleared()
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        If CheckBox1.Checked = False Then
            nUpLow = StringComparison.CurrentCultureIgnoreCase
        Else
            nUpLow = StringComparison.CurrentCulture
        End If
        Call subCleared()
    End Sub

    Private Sub UpCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles UpCheckBox.CheckedChanged
        If UpCheckBox.Checked = False Then
            nUpper = 1
        Else
            nUpper = -1
        End If
        Call subCleared()
    End Sub

    Private Sub FindExchangeForm_KeyDown(ByVal sender As Object, _
                                         ByVal e As System.Windows.Forms.KeyEventArgs) _
                                             Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                Me.Close()
        End Select
    End Sub

    ''' <summary>
    ''' Shows the replace controls only in replace mode, moves the lower controls by 45 pixels and
    ''' sizes the dialog to end just above or below ExchangeAllButton; the moves are relative, so
    ''' each call must switch modes.
    ''' </summary>
    Private Sub DefaultModeSetteing(ByVal Mode As DefaultModeType)
        Label2.Visible = (Mode = DefaultModeType.ReplaceMode)
        ExchangeTextBox.Visible = (Mode = DefaultModeType.ReplaceMode)
        ExchangeButton.Visible = (Mode = DefaultModeType.ReplaceMode)
        ExchangeAllButton.Visible = (Mode = DefaultModeType.ReplaceMode)
        If Mode = DefaultModeType.FindMode Then
            Label3.Top -= 45
            FindComboBox.Top -= 45
            GroupBox1.Top -= 45
            FindButton.Top -= 45
            Me.Size = New Size(287, ExchangeAllButton.Top - 1)
        Else
            Label3.Top += 45
            FindComboBox.Top += 45
            GroupBox1.Top += 45
            FindButton.Top += 45
            Me.Size = New Size(287, ExchangeAllButton.Top + ExchangeAllButton.Height + 40)
        End If
        ToolStripButton1.Checked = (Mode = DefaultModeType.FindMode)
        ToolStripButton2.Checked = (Mode = DefaultModeType.ReplaceMode)
    End Sub

    Private Sub FindTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles FindTextBox.GotFocus
        ' Selecting all on focus lets typing replace the previous text at once.
        FindTextBox.SelectAll()
    End Sub

    Private Sub ExchangeTextBox_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExchangeTextBox.GotFocus
        ExchangeTextBox.SelectAll()
    End Sub

    ''' <summary>
    ''' Find and both replace buttons are enabled only when the find text is non-empty; the list is
    ''' cleared because it belongs to the previous text.
    ''' </summary>
    Private Sub SetButtonEnabled()
        Dim rec As Boolean
        rec = Not String.IsNullOrEmpty(FindTextBox.Text)
        FindButton.Enabled = rec
        ExchangeButton.Enabled = rec
        ExchangeAllButton.Enabled = rec
        Call subCleared()
    End Sub

    Private Sub FindTextBox_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles FindTextBox.TextChanged
        Call SetButtonEnabled()
    End Sub
End Class
