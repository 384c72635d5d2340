''' <summary>サブプログラム名入力画面</summary>
Public Class SelectSubprogram

    ''' <summary>選択状態の行背景色</summary>
    Private _backcolor As Color = Color.LightGoldenrodYellow

    Public Enum TypeMode
        '   サブプログラム名設定
        SUBSetSubName
        '   モジュールシート作成
        SUBModSheetNO
        '   サブルーチン名設定
        SSUBSetSubName
        '   モジュールシート作成
        SSUBModSheetNO
    End Enum

    ''' <summary>画面呼び出し目的</summary>
    Private _ModeType As TypeMode = TypeMode.SUBSetSubName
    ''' <summary>番号入力範囲　下限</summary>
    Private _MinNumber As Integer = 1
    ''' <summary>番号入力範囲　上限</summary>
    Private _MaxNumber As Integer = 200
    ''' <summary>初期選択状態のセルインデックス</summary>
    Private _SelIndex As Integer = -1

    ''' <summary>画面初期化</summary>
    ''' <param name="modeType">画面呼び出し目的</param>
    ''' <param name="minNumber">番号入力範囲　下限</param>
    ''' <param name="maxNumber">番号入力範囲　上限</param>
    Public Sub New(ByVal modeType As TypeMode, ByVal minNumber As Integer, ByVal maxNumber As Integer)

        ' この呼び出しは、Windows フォーム デザイナーで必要です。
        InitializeComponent()

        '   処理モードに応じてタイトル等を設定
        _ModeType = modeType
        ' The range is stored before the grid is built because the row count and each row's number
        ' come from it. For example, min 1 and max 200 give 200 rows numbered 1 to 200. Min equal
        ' to max plus one gives an empty grid.
        _MinNumber = minNumber
        _MaxNumber = maxNumber

        ' It starts as False, so only the two SetSubName modes below make the name column
        ' editable. Both ModSheetNO modes, and any value that matches no branch, leave it
        ' read-only.
        Dim enableEdit As Boolean = False
        If _ModeType = TypeMode.SUBSetSubName Then
            Me.Text = My.Resources.TITLE_SUBSetSubName
            Me.LabelDescription.Text = My.Resources.MSG_CONTENS_SetSubName
            enableEdit = True
        ElseIf _ModeType = TypeMode.SUBModSheetNO Then
            Me.Text = My.Resources.TITLE_SUBModSheetNO
            Me.LabelDescription.Text = My.Resources.MSG_CONTENS_ModSheetNO
        ElseIf _ModeType = TypeMode.SSUBSetSubName Then
            Me.Text = My.Resources.TITLE_SSUBSetSubName
            Me.LabelDescription.Text = My.Resources.MSG_CONTENS_SetSubName
            enableEdit = True
        ElseIf _ModeType = TypeMode.SSUBModSheetNO Then
            Me.Text = My.Resources.TITLE_SSUBModSheetNO
            Me.LabelDescription.Text = My.Resources.MSG_CONTENS_ModSheetNO
        End If

        '   データグリッドビューの初期化
        Me.DataGridView1.RowCount = _MaxNumber - _MinNumber + 1
        Me.DataGridView1.RowHeadersVisible = False
        ' EditOnEnter puts a cell into edit mode as soon as it becomes current, so
        ' EditingControlShowing fires at once and attaches the key filter before any typing.
        Me.DataGridView1.EditMode = DataGridViewEditMode.EditOnEnter
        ' IME is kept off so keystrokes arrive as direct characters, matching the ASCII-only
        ' KeyPress filter.
        Me.DataGridView1.ImeMode = System.Windows.Forms.ImeMode.Off
        '   データ列
        Me.DataGridView1.Columns(1).ReadOnly = Not enableEdit
        '   行     
        For i As Integer = 0 To Me.DataGridView1.RowCount - 1
            ' Rows keep a fixed height so the user cannot drag them taller or shorter.
            Me.DataGridView1.Rows(i).Resizable = DataGridViewTriState.False
            '   番号列
            Me.DataGridView1.Rows(i).Cells(0).ValueType = GetType(Integer)
            ' Row i shows number _MinNumber + i. Every other member turns a sheet number into a
            ' row index with sheetNO - _MinNumber, the inverse of this. For example, with min 5,
            ' row 0 shows 5 and sheet 7 lands on row 2.
            Me.DataGridView1.Rows(i).Cells(0).Value = _MinNumber + i
            Me.DataGridView1.Rows(i).Cells(0).Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            '   データ列
            Me.DataGridView1.Rows(i).Cells(1).ValueType = GetType(String)
        Next

    End Sub

    ''' <summary>画面初期化</summary>
    ''' <param name="modeType">画面呼び出し目的</param>
    ''' <param name="minNumber">番号入力範囲　下限</param>
    ''' <param name="maxNumber">番号入力範囲　上限</param>
    ''' <param name="sheetNO">初期選択状態のシート名</param>
    Public Sub New(ByVal modeType As TypeMode, ByVal minNumber As Integer, ByVal maxNumber As Integer, ByVal sheetNO As Integer)

        ' The three-argument constructor runs first so the grid and _MinNumber exist. The index
        ' computed afterwards is applied only in the Load handler.
        Me.New(modeType, minNumber, maxNumber)

        '   選択状態のシート番号を設定
        _SelIndex = sheetNO - _MinNumber

    End Sub

    ''' <summary>シートの情報を設定</summary>
    ''' <param name="sheetNO">セル番号</param>
    ''' <param name="isUsed">セル使用状態</param>
    ''' <param name="sheetSubName">セルのサブプログラム名</param>
    Public Sub SetSheetInfo(ByVal sheetNO As Integer, ByVal isUsed As Boolean, ByVal sheetSubName As String)

        ' Out-of-range sheet numbers are silently ignored, so callers can pass any number without
        ' an exception.
        If _MinNumber > sheetNO Then
            Return
        End If
        If sheetNO > _MaxNumber Then
            Return
        End If

        ' With min 1, sheet 10 maps to row 9. The row is highlighted when used and painted white
        ' when not, and the name is written to column 1 either way.
        Dim rowIndex As Integer = sheetNO - _MinNumber
        Me.DrawBackColor(rowIndex, isUsed)
        Me.DataGridView1.Rows(rowIndex).Cells(1).Value = sheetSubName

    End Sub

    ''' <summary>設定されたシート名を取得</summary>
    ''' <returns>シート名。範囲外のシート番号が指定された場合 nullを返す</returns>
    Default ReadOnly Property SheetSubName(ByVal sheetNO As Integer) As String
        Get
            '   範囲外のシート番号が設定されていた場合 nullを返す
            If _MinNumber > sheetNO Then
                Return Nothing
            End If
            If sheetNO > _MaxNumber Then
                Return Nothing
            End If

            ' Column 1 of the mapped row is read back, holding whatever SetSheetInfo or the user's
            ' edit left there.
            Return CStr(Me.DataGridView1.Rows(sheetNO - _MinNumber).Cells(1).Value)
        End Get
    End Property

    ''' <summary>選択されているセル番号を取得</summary>
    ''' <returns>選択されているセル番号。同時に複数セルを選択している場合 -1を返す</returns>
    ReadOnly Property SelectedSheetNO() As Integer
        Get
            '   選択行
            Dim selectedRows As DataGridViewSelectedRowCollection = Me.DataGridView1.SelectedRows
            ' -1 covers both no selected row and several selected rows.
            If selectedRows.Count <> 1 Then
                '   未選択 または 複数選択時
                Return -1
            End If

            '   単一行選択
            Dim vSelectNO As Object = selectedRows(0).Cells(0).Value
            ' Column 0 holds the sheet number rather than the row index, so the result needs no
            ' further conversion.
            Return CInt(vSelectNO)
        End Get
    End Property

    ''' <summary>背景色設定</summary>
    ''' <param name="Row">設定する行インデックス</param>
    ''' <param name="bSet">Trueならば色設定、Falseならば白</param>
    Private Sub DrawBackColor(ByVal Row As Integer, ByVal bSet As Boolean)

        ' Layout is suspended while each cell's style changes, then resumed once for the whole
        ' row.
        Me.DataGridView1.SuspendLayout()
        '   対象行の全セルに使用色を設定する 
        For Each cel As DataGridViewCell In Me.DataGridView1.Rows(Row).Cells
            ' Every cell, the number column included, is painted so the whole row reads as in use
            ' or free.
            If bSet Then
                cel.Style.BackColor = _backcolor
            Else
                cel.Style.BackColor = Color.White
            End If
        Next
        Me.DataGridView1.ResumeLayout()

    End Sub

    ''' <summary>サブプログラム名設定</summary>
    ''' <param name="sender">イベントの発生源。</param>
    ''' <param name="e">イベント データを格納している System.Windows.Forms.DataGridViewCellEventArgs。</param>
    Private Sub DataGridView1_CellEndEdit(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit

        '   ２列目(データ列)にセル値が設定されている場合 色を設定
        If Me.DataGridView1.Rows(e.RowIndex).Cells(1).Value Is Nothing Then
            ' A row whose name cell is still Nothing after editing keeps its current colour. Once
            ' it holds a value, the row is marked as used.
            Return
        End If

        Me.DrawBackColor(e.RowIndex, True)

    End Sub

    ''' <summary>
    ''' Holds the editing control last shown by the grid. Because the grid can hand back the same
    ''' control for later edits, the handler wiring below must guard against duplicates.
    ''' </summary>
    Dim _TextEditCtl As DataGridViewTextBoxEditingControl

    ''' <summary>セル編集イベント発生時、文字入力制限を行う</summary>
    ''' <param name="sender">イベントの発生源。</param>
    ''' <param name="e">イベント データを格納している System.Windows.Forms.DataGridViewEditingControlShowingEventArgs。</param>
    Private Sub DataGridView1_EditingControlShowing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing
        ' An exact type comparison is used, so only the plain text-box editing control gets the
        ' filter.
        If e.Control.GetType IsNot GetType(DataGridViewTextBoxEditingControl) Then
            Return
        End If

        '   入力コントロール
        _TextEditCtl = CType(e.Control, DataGridViewTextBoxEditingControl)
        'コンテキストメニュー設定
        If _TextEditCtl.ContextMenu Is Nothing Then
            ' An empty menu takes the place of the text box's default cut/copy/paste menu, so text
            ' cannot be pasted through a right click, which would not pass through KeyPress.
            Dim cms As New ContextMenu
            _TextEditCtl.ContextMenu = cms
        End If
        ' Removing the handler before adding it leaves exactly one subscription when the same
        ' control is reused. Otherwise each edit would add another call.
        RemoveHandler _TextEditCtl.KeyPress, AddressOf Me._TextEditCtl_KeyPress
        AddHandler _TextEditCtl.KeyPress, AddressOf Me._TextEditCtl_KeyPress

    End Sub

    ''' <summary>入力制御</summary>
    ''' <param name="sender">イベントの発生源。</param>
    ''' <param name="e">イベント データを格納している System.Windows.Forms.KeyPressEventArgs。</param>
    Private Sub _TextEditCtl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Only ASCII letters, digits, underscore and backspace pass through. Any other character
        ' is marked handled and never reaches the cell. CheckSubnameChar rechecks the final text
        ' on close.
        Select Case e.KeyChar
            Case "a"c To "z"c, _
                "A"c To "Z"c, _
                "0"c To "9"c, _
                "_"c, _
                vbBack      'BACKSPACEコマンド
            Case Else
                e.Handled = True
        End Select
    End Sub

    ''' <summary>フォームを閉じる際のチェック処理</summary>
    ''' <returns>チェックOK=Trueを返す</returns>
    Private Function CheckSubnameChar() As Boolean

        ' The pending edit is committed first so that text still being typed in a cell is part of
        ' the check.
        Me.DataGridView1.CommitEdit(DataGridViewDataErrorContexts.Commit)

        Dim subname As String
        For i As Integer = 0 To Me.DataGridView1.RowCount - 1
            ' Empty names are allowed and skipped.
            subname = CStr(Me.DataGridView1(1, i).Value)
            If String.IsNullOrEmpty(subname) = True Then
                Continue For
            End If

            '１０文字超ならエラー
            If subname.Length > 10 Then
                ' On the first name longer than 10 characters, for example 11, the cell is
                ' selected and made current so the user lands on it. The scan stops there.
                Me.DataGridView1(1, i).Selected = True
                Me.DataGridView1.CurrentCell = Me.DataGridView1(1, i)
                Return False
            End If

            '規定外文字列が含まれていればエラー
            For j As Integer = 0 To subname.Length - 1
                ' Same character set as the KeyPress filter. This catches text that reached a cell
                ' by some route other than typed keys.
                Select Case subname(j)
                    Case "a"c To "z"c, "A"c To "Z"c, "0"c To "9"c, "_"c
                        'OK
                    Case Else
                        Me.DataGridView1(1, i).Selected = True
                        Me.DataGridView1.CurrentCell = Me.DataGridView1(1, i)
                        Return False
                End Select
            Next
        Next

        ' True only when every non-empty name is at most 10 characters and uses only the allowed
        ' characters.
        Return True

    End Function

    ''' <summary>フォームを閉じる場合の処理</summary>
    ''' <param name="sender">イベントの発生源。</param>
    ''' <param name="e">イベント データを格納している System.Windows.Forms.FormClosingEventArgs。</param>
    Private Sub SelectSubprogram_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        '   チェック
        If Not Me.CheckSubnameChar() Then
            ' Cancelling the close keeps the form open, whatever started the close, until the
            ' offending name is corrected. The check runs in every mode.
            MsgBox(My.Resources.MSG_ERR_CHAR, MsgBoxStyle.Exclamation, Me.Text)
            e.Cancel = True
            Return
        End If

    End Sub

    ''' <summary>
    ''' The preselection is applied at load time rather than in the constructor.
    ''' </summary>
    Private Sub SelectSubprogram_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' A negative index, left at -1 by the three-argument constructor or produced by a sheet
        ' number below the minimum, means no row is preselected.
        If _SelIndex < 0 Then
            Return
        End If

        Me.DataGridView1.Rows(_SelIndex).Selected = True

    End Sub
End Class
