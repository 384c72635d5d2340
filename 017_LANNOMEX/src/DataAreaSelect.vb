' A dialog that shows 40 data slots as a 4-column by 10-row grid, each cell holding the date of
' the check data stored in that slot. Before showing the dialog, the caller sets MyOwner, the open
' type and the check results. Load fills the grid, picks one slot with GetOperateNo and pins a
' highlight on it. The download and delete buttons write that slot number to the owner's
' GetDataAreaNo, with -1 meaning nothing was chosen. Upload validates the two area text boxes with
' CheckAreaInput and expands them with CheckAreaRange into a list of occupied slots, which goes to
' GetUpLoadAreaNo.
Imports YSSAddin

Public Class DataAreaSelect

    'UC登録
    Private _MyOwner As LANNOMEX             '自分を呼び出したクラス
    ''' <summary>
    ''' Check results by slot index 0 to 39; a Nothing entry marks an empty slot. Load reads all 40
    ''' entries, so the array must have at least 40 elements.
    ''' </summary>
    Private CommAllCheckData() As CheckResult

    Private OpenType As ILANNOMEX.DataAreaWindowOpenType

    ''' <summary>
    ''' Must be set before the form loads, because Load writes straight into the owner.
    ''' </summary>
    Public WriteOnly Property MyOwner() As LANNOMEX
        Set(ByVal value As LANNOMEX)
            _MyOwner = CType(value, LANNOMEX)
        End Set
    End Property

    Public WriteOnly Property SetOpenType() As ILANNOMEX.DataAreaWindowOpenType
        Set(ByVal value As ILANNOMEX.DataAreaWindowOpenType)
            OpenType = value
        End Set
    End Property

    Public WriteOnly Property SetCommAllCheckData() As CheckResult()
        Set(ByVal value As CheckResult())
            CommAllCheckData = value
        End Set
    End Property

    ''' <summary>
    ''' Slot dates by slot index; Nothing (Date.MinValue) means the slot is empty.
    ''' </summary>
    Dim DataDate(39) As Date
    ''' <summary>
    ''' Slot chosen by GetOperateNo; the download and delete buttons use it as the result.
    ''' </summary>
    Dim NewDateNo As Integer
    ''' <summary>
    ''' Grid position of the highlighted slot; it stays -1 when no slot was chosen, so CellEnter
    ''' then highlights no cell.
    ''' </summary>
    Dim CullentCellRow As Integer = -1
    Dim CullentCellCol As Integer = -1

    ''' <summary>
    ''' Load overwrites entries 0 to 39 of this array from CommAllCheckData anyway.
    ''' </summary>
    Public WriteOnly Property SetDataDate() As Date()
        Set(ByVal value As Date())
            DataDate = value
        End Set
    End Property

    Private Sub DataAreaSelect_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim cnt As Integer

        MinimizeBox = False
        MaximizeBox = False

        DataGridView1.ReadOnly = True           'UC追加

        ' Resets both results first, so closing the window without a button reports nothing
        ' chosen.
        _MyOwner.GetDataAreaNo = -1         'UC追加
        _MyOwner.GetUpLoadAreaNo = Nothing  'UC追加

        For cnt = 0 To DataGridView1.ColumnCount - 1
            DataGridView1.Columns(cnt).SortMode = DataGridViewColumnSortMode.NotSortable
        Next

        DataGridView1.SelectionMode = DataGridViewSelectionMode.CellSelect

        ' Download allows only the download button, upload allows only the area inputs, and any
        ' other type allows only delete.
        If OpenType = ILANNOMEX.DataAreaWindowOpenType.download Then
            BtnDownLoad.Enabled = True
            BtnDelete.Enabled = False
            GroupBox2.Enabled = False

        ElseIf OpenType = ILANNOMEX.DataAreaWindowOpenType.upload Then
            BtnDownLoad.Enabled = False
            BtnDelete.Enabled = False
            GroupBox2.Enabled = True
        Else    '削除　追加
            BtnDownLoad.Enabled = False
            BtnDelete.Enabled = True
            GroupBox2.Enabled = False
        End If

        ' Ten rows, with headers numbered 1 to 10.
        For cnt = 0 To 9
            DataGridView1.Rows.Add()
            DataGridView1.Rows(cnt).HeaderCell.Value = (cnt + 1).ToString
        Next

        For cnt = 0 To 39
            If IsNothing(CommAllCheckData(cnt)) Then
                DataDate(cnt) = Nothing
            Else
                DataDate(cnt) = CommAllCheckData(cnt).Date
            End If
        Next

        '扱うデータは4列10行。⇒0～39
        '表示上は列が上から下。
        '先頭行(0)は日付の一番古い日付のデータの場所(順次データを入れていく仕様より判別)

        For colCount As Integer = 0 To 3
            For rowCount As Integer = 0 To 9
                ' Slot index is column * 10 + row, so slots run down each column. For example, row
                ' 3 of column 2 is slot 23.
                If DataDate(colCount * 10 + rowCount) = Nothing Then
                    DataGridView1.Rows(rowCount).Cells(colCount).Value = String.Empty
                Else
                    DataGridView1.Rows(rowCount).Cells(colCount).Value = _MyOwner.Host.ChangeDateFormat(DataDate(colCount * 10 + rowCount).Date)
                End If
            Next rowCount
        Next colCount

        ' Returns -1 only when nothing can be offered. In that case the else branch disables
        ' delete and reports an error.
        NewDateNo = GetOperateNo(DataDate, OpenType)
        If NewDateNo <> -1 Then

            ' Inverse of the grid mapping. For example, slot 23 gives row 3 and column 2.
            CullentCellRow = (NewDateNo Mod 10)
            CullentCellCol = (NewDateNo \ 10)

            DataGridView1.CurrentCell = DataGridView1(CullentCellCol, CullentCellRow)   'カレントセルの背景色等を設定

            'セレクトCourが例外発生するため、事前にセレクトコールでカレントセルを解除する
            DataGridView1.CurrentCell.Style.BackColor = DataGridView1.DefaultCellStyle.SelectionBackColor
            DataGridView1.CurrentCell.Style.SelectionBackColor = DataGridView1.DefaultCellStyle.SelectionBackColor
            DataGridView1.CurrentCell.Style.SelectionForeColor = DataGridView1.DefaultCellStyle.SelectionForeColor
            DataGridView1.CurrentCell.Style.ForeColor = DataGridView1.DefaultCellStyle.SelectionForeColor

            ' With the grid disabled the user cannot move the selection, so the highlighted cell
            ' stays the one the buttons act on.
            DataGridView1.Enabled = False
            DataGridView1(CullentCellCol, CullentCellRow).Style.BackColor = DataGridView1.DefaultCellStyle.SelectionBackColor
            DataGridView1(CullentCellCol, CullentCellRow).Style.SelectionBackColor = DataGridView1.DefaultCellStyle.SelectionBackColor
            DataGridView1(CullentCellCol, CullentCellRow).Style.SelectionForeColor = DataGridView1.DefaultCellStyle.SelectionForeColor
            DataGridView1(CullentCellCol, CullentCellRow).Style.ForeColor = DataGridView1.DefaultCellStyle.SelectionForeColor

        Else
            BtnDelete.Enabled = False
            MsgBox(My.Resources.MSG_ERR_ERASE_DATA, MsgBoxStyle.Information, Me.Text)
        End If

    End Sub

    Private Sub BtnDownLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDownLoad.Click
        Dim Msg As String = Replace(My.Resources.MSG_Q_DOWNLOAD, LANNOMEX_Const.CRLF, vbCrLf)


        ' An occupied target slot needs confirmation before overwriting; answering No reports -1.
        ' An empty slot is taken without asking.
        If DataDate(NewDateNo) <> Nothing Then      'データが存在する

            If MsgBox(Msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Yes Then
                _MyOwner.GetDataAreaNo = NewDateNo
            Else
                _MyOwner.GetDataAreaNo = -1
            End If
        Else
            _MyOwner.GetDataAreaNo = NewDateNo
        End If

        Me.Close()
    End Sub

    ''' <summary>
    ''' StartArea and EndArea stay -1 for a blank text box. UpLoadAreaNo receives the 0-based slots
    ''' to upload.
    ''' </summary>
    Private Sub BtnUpLoad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpLoad.Click
        Dim UpLoadAreaNo() As Byte = Nothing
        Dim StartArea As Integer
        Dim EndArea As Integer

        StartArea = -1
        EndArea = -1
        ' Rejects the input when both boxes are blank, when text is not a number, or when a number
        ' is outside 1 to 40.
        If Not (CheckAreaInput(StartArea, EndArea)) Then
            MsgBox(My.Resources.MSG_ERR_UPLOAD_AREA, MsgBoxStyle.Information, Me.Text)
            Return
        End If

        ' Fails when no slot in the requested range holds data.
        If Not (CheckAreaRange(UpLoadAreaNo, StartArea, EndArea)) Then
            MsgBox(My.Resources.MSG_ERR_UPLOAD_DATA, MsgBoxStyle.Information, Me.Text)
            Return
        End If

        _MyOwner.GetUpLoadAreaNo = UpLoadAreaNo
        Me.Close()
    End Sub

    ''' <summary>
    ''' DefaultButton2 makes No the default answer for the erase question.
    ''' </summary>
    Private Sub BtnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnDelete.Click

        If MsgBox(My.Resources.MSG_Q_ERASE, MsgBoxStyle.YesNo Or _
            MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.Yes Then
            _MyOwner.GetDataAreaNo = NewDateNo
        Else
            _MyOwner.GetDataAreaNo = -1
        End If

        Me.Close()

    End Sub

    ''' <summary>
    ''' Keeps the selection colours on the chosen slot only. Any other cell the grid enters is drawn
    ''' with normal colours, so it does not look selected.
    ''' </summary>
    Private Sub DataGridView1_CellEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        If DataGridView1.CurrentCell.RowIndex = CullentCellRow And DataGridView1.CurrentCell.ColumnIndex = CullentCellCol Then
            DataGridView1.CurrentCell.Style.BackColor = DataGridView1.DefaultCellStyle.SelectionBackColor
            DataGridView1.CurrentCell.Style.SelectionBackColor = DataGridView1.DefaultCellStyle.SelectionBackColor
            DataGridView1.CurrentCell.Style.SelectionForeColor = DataGridView1.DefaultCellStyle.SelectionForeColor
            DataGridView1.CurrentCell.Style.ForeColor = DataGridView1.DefaultCellStyle.SelectionForeColor
        Else
            DataGridView1.CurrentCell.Style.BackColor = DataGridView1.DefaultCellStyle.BackColor
            DataGridView1.CurrentCell.Style.SelectionBackColor = DataGridView1.DefaultCellStyle.BackColor
            DataGridView1.CurrentCell.Style.SelectionForeColor = DataGridView1.DefaultCellStyle.ForeColor
            DataGridView1.CurrentCell.Style.ForeColor = DataGridView1.DefaultCellStyle.ForeColor
        End If

    End Sub

    ''' <summary>
    ''' Finds the newest slot by scanning the class field DataDate in index order. It returns the
    ''' slot after the newest for download, and the newest slot itself otherwise.
    ''' </summary>
    Private Function GetOperateNo(ByVal sortDate() As Date, ByVal Opentype As ILANNOMEX.DataAreaWindowOpenType) As Integer
        Dim DownbaseDate As Date
        Dim DownCnt As Integer
        Dim flag As Boolean

        DownbaseDate = Nothing
        DownCnt = -1
        flag = False

        ' Skips empty slots and follows rising dates until the first drop. For example, with dates
        ' D1 < D2 < D3 in slots 0 to 2 and an older date in slot 3, the loop stops with DownCnt =
        ' 2.
        For counter As Integer = 0 To 39
            If DataDate(counter) = Nothing Then         'データが無竣工以降でbreakしてしまう為⇒Nothing以外で判断するように修正
                Continue For
            End If
            '////////////////////////////////////////////////////////////////////////
            If DownbaseDate > DataDate(counter) Then
                '表示上の列が上から下へ表示されるため ⇒ 行 
                Exit For
            Else
                DownbaseDate = DataDate(counter)
                DownCnt = counter
            End If
        Next counter

        '//2011 Change Start//
        For counter As Integer = 1 To 39
            ' A flag that stays False means all 40 entries equal slot 0's value: either every slot
            ' is empty or every slot has the same date.
            If Not (DataDate(0).Equals(DataDate(counter))) Then '0番目と同じ日付ともっていないデータが存在すればTrue
                flag = True '候補を絞る必要なし
                Exit For
            End If
        Next counter

        ' In that uniform case the scan result is replaced. The 0 branch (commented as download)
        ' gives -1, and the 1 branch (commented as upload) gives 0. Other types give -1 when every
        ' slot is empty, and 39 otherwise.
        If Not (flag) Then '絞る必要ないなら空きデータの一番上を選択する
            '表示上の列が上から下へ表示されるため ⇒ 行 
            If Opentype = 0 Then 'ダウンロード
                DownCnt = -1
            ElseIf Opentype = 1 Then 'アップロード
                DownCnt = 0
            Else
                If DataDate(0) = Nothing Then
                    DownCnt = -1
                Else
                    DownCnt = 39
                End If
            End If

        End If
        '//2011 Change End//

        'DownCntで行う。消費年月日、異常点の数、自動上書きの制約にて
        If Opentype = ILANNOMEX.DataAreaWindowOpenType.download Then 'ダウンロード
            ' Download targets the slot after the newest, wrapping 39 to 0. For example, newest
            ' slot 2 gives 3, and -1 or 39 gives 0.
            If DownCnt = -1 Or DownCnt = 39 Then
                DownCnt = 0 '消費年月日2009/4/1,異常点の数変化無 ⇒ 上書きエラーは出ない   
            Else
                DownCnt = DownCnt + 1 '消費年月日2009/4/1,異常点の数あり ⇒ 上書きエラー出る対象
            End If

        End If

        Return DownCnt

    End Function

    ''' <summary>
    ''' Converts the 1-based area numbers typed by the user into 0-based slots. A blank box leaves
    ''' its value at -1, and at least one box must be filled.
    ''' </summary>
    Private Function CheckAreaInput(ByRef StartArea As Integer, ByRef EndArea As Integer) As Boolean

        StartArea = -1
        EndArea = -1

        If String.IsNullOrEmpty(txtStartArea.Text) And String.IsNullOrEmpty(txtEndArea.Text) Then
            Return False
        End If

        If Not (String.IsNullOrEmpty(txtStartArea.Text)) Then               'Null以外に作成する
            If Not Integer.TryParse(txtStartArea.Text, StartArea) Then 'エリアNo数値比較
                Return False
            End If

            If Not ((1 <= StartArea) And (StartArea <= 40)) Then 'エリアNo範囲チェック
                Return False
            End If

            ' For example, input 5 becomes slot 4.
            StartArea -= 1

        End If

        If Not (String.IsNullOrEmpty(txtEndArea.Text)) Then         'Null以外に作成する
            If Not Integer.TryParse(txtEndArea.Text, EndArea) Then 'エリアNo数値比較
                Return False
            End If


            If Not ((1 <= EndArea) And (EndArea <= 40)) Then 'エリアNo範囲チェック
                Return False
            End If

            EndArea -= 1

        End If

        Return True

    End Function

    ''' <summary>
    ''' Expands the start and end slots into a run of slot numbers and keeps only the occupied ones,
    ''' in run order, in UpLoadAreaNo. If only one end is given, that single slot is checked.
    ''' </summary>
    Private Function CheckAreaRange(ByRef UpLoadAreaNo() As Byte, ByVal StartArea As Integer, ByVal EndArea As Integer) As Boolean
        Dim RangeAreaNo(0) As Integer
        Dim flg As Boolean

        Dim cnt As Integer      'For Loop用

        flg = False

        '(0≦x≦39)
        '■のパターン①
        ' 　i)終点(Less) --> 開始(Grater)エリアが設定
        ' 　ii)終点<開始以外      -->   終了を起点に開始(Grater)まで巡回

        '■のパターン②
        ' 　iii)始点(Less) --> 終点(Grater)エリアが設定

        '起点
        ' 　iv) 始点(Less)としか決定がいけない

        '始点
        '　v)始点設定CaseのみBittnDow無効((1<=x<=40) --> (0<=x<=39)変換)
        Dim ii As Integer 'Integer範囲対応

        cnt = 0

        ' Both -1 means neither box was filled.
        If (StartArea = -1) And (EndArea = -1) Then         '点検データのエリアが存在しない（入力エラー）
            Return False
        End If

        'パターン②の例外を取り除き、パターン①に統一する
        If (StartArea = -1) Then            '指定が無い
            '終点以降の連続データが全に連続データを設定
            RangeAreaNo(0) = EndArea
        ElseIf (EndArea = -1) Then
            '始点以降の最初のデータが始点(StartArea)に連続データを設定
            RangeAreaNo(0) = StartArea
        Else 'パターン①
            ' Equal start and end also take this branch and give a single slot.
            If (StartArea <= EndArea) Then
                ReDim RangeAreaNo(EndArea - StartArea)
            Else
                ' A start after the end wraps past 39. For example, start 37 and end 2 size the
                ' array to 6 elements: 37, 38, 39, 0, 1, 2.
                ReDim RangeAreaNo(EndArea + 40 - StartArea)
            End If

            For ii = 0 To RangeAreaNo.Length - 1
                ' Folds indexes past 39 back to the start of the 40-slot table.
                If StartArea + ii >= 40 Then
                    RangeAreaNo(ii) = StartArea + ii - 40
                Else
                    RangeAreaNo(ii) = StartArea + ii
                End If
            Next

        End If

        ' Sized for the worst case, where every slot in the run is occupied. It is trimmed below
        ' to the number actually kept.
        ReDim UpLoadAreaNo(RangeAreaNo.Length - 1)

        cnt = 0
        flg = False
        For AreaCount As Integer = 0 To RangeAreaNo.Length - 1
            '配列数が足りない＞または、該当エリアに点検データが存続する（Date型はNothingの場合Minmumに評価される）
            'Date型配列のELN数にはIndex最大値を用いる
            '配列は０起番のため配列要素は必ず正を設定の前提
            '配列エラーの回避の為に、G0c数が上回る場合には存在なしと評価するため条件にあり。
            If (DataDate.Length - 1 >= RangeAreaNo(AreaCount)) AndAlso (DataDate(RangeAreaNo(AreaCount)) <> Nothing) Then
                ' Occupied slots are packed to the front in run order. Values 0 to 39 fit in a
                ' Byte.
                UpLoadAreaNo(cnt) = RangeAreaNo(AreaCount)
                cnt += 1
                flg = True
            End If
        Next AreaCount

        If Not (flg) Then           '有効なデータ（点検データ)が無竣工以降
            Return False
        Else    '配列の再作成
            ' Shrinks the array to the cnt entries filled. This is only reached when cnt is at
            ' least 1.
            ReDim Preserve UpLoadAreaNo(cnt - 1)
            Return True
        End If
    End Function

End Class
