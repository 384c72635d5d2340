' Shows a check list in two grids: DataGridView1 holds the record header (date, author,
' temperature, humidity, two tags, operation time, memo) with limited editing, and DataGridView2
' holds a read-only results table whose rows and captions come from the ShowHeadDataSetting array.
' The caller must set the owner, YSInfo, head data settings, check items and open type before the
' form loads, because the Load handler builds both grids from them. Results are written cell by
' cell through the default indexed property. After the form has been shown, those writes and
' changed header edits raise the Modified flag. Painting of DataGridView2 is done in CellPainting
' and RowPostPaint, which ask the owner which borders to draw and where to place text.
Imports System.ComponentModel
Imports System.Drawing.Printing
Imports LANNOMEX.LANNOMEX
Imports YSSAddin
Imports System.Text.RegularExpressions

Public Class CheckListWindow

    '*****************************************************************************
    '機能概要 : サブフォーム(チェックリスト) 宣言セクション
    '引数     : 
    '戻り値   : 
    '備考     : 
    '*****************************************************************************
    Private Const HEADER_WIDTH As Integer = 170 'ヘッダー幅
    ''' <summary>
    ''' Width of DataGridView2 column 1. HEADER_WIDTH is used for the row header width and for
    ''' column 0.
    ''' </summary>
    Private Const HEADER_WIDTH2 As Integer = 125 'ヘッダー幅
    ''' <summary>
    ''' Applied in Load to every result column from 2 to 7, so the table is 170 + 125 + 6 × 54 = 619
    ''' pixels wide.
    ''' </summary>
    Private Const DATA_WIDTH As Integer = 54 'データー幅
    Private Const MinusPage As Integer = &H5 '裏面の場合ページ(イベント登録)
    Private Const PassStr As String = "-"    'PASSの場合の表示値
    ''' <summary>
    ''' Set True only in the Shown handler. ListUpdate checks it so that values written while the
    ''' form is being set up do not raise Modified.
    ''' </summary>
    Private InitFlg As Boolean = False

    ReadOnly Property GetCheckCompAll() As Boolean
        Get
            Return CheckCompAll()
        End Get
    End Property

    '2013/1/26 Property追加
    'グリッド側の変更フラグ（get、set）
    Private _Modified As Boolean

    ''' <summary>
    ''' Raised by ListUpdate after Shown and by CellEndEdit when a header cell's text changes.
    ''' Nothing in this form sets it back to False, so the caller resets it.
    ''' </summary>
    Public Property Modified() As Boolean
        Get
            Return _Modified
        End Get
        Set(ByVal value As Boolean)
            _Modified = value
        End Set
    End Property


    WriteOnly Property SetPassPage() As Integer
        Set(ByVal value As Integer)
            '未定のため処理を保留
        End Set
    End Property

    ''' <summary>
    ''' Lets the caller write results as form(row, col) = text. ListUpdate ignores indexes at or
    ''' beyond the grid size: with 8 columns, a column index of 8 is dropped.
    ''' </summary>
    Default WriteOnly Property SetResultData(ByVal RowNo As Integer, ByVal ColNo As Integer) As String
        Set(ByVal value As String)
            ListUpdate(RowNo, ColNo, value)
        End Set
    End Property

    Private _myOwner As LANNOMEX
    ''' <summary>
    ''' Used for date formatting, model conversion and every painting query, so it must be assigned
    ''' before the form loads.
    ''' </summary>
    Property MyOwner() As LANNOMEX
        Get
            Return _myOwner
        End Get
        Set(ByVal value As LANNOMEX)
            _myOwner = value
        End Set
    End Property

    'チェック項目格納配列
    Private CheckItem As CheckItems()
    ''' <summary>
    ''' Handed to SetGridItemKeyName when the form loads.
    ''' </summary>
    WriteOnly Property SetCheckItem() As CheckItems()
        Set(ByVal value As CheckItems())
            CheckItem = value
        End Set
    End Property

    '呼出し元でセットされた情報を取得
    Private YSInfos As ILANNOMEX.YSInfo
    ''' <summary>
    ''' Read by the header labels, the DataGridView1 values and the custom caption rows.
    ''' SetChecListWindowHedder reads it without a Nothing check, so it must be set before Load.
    ''' </summary>
    WriteOnly Property SetYSInfo() As ILANNOMEX.YSInfo
        Set(ByVal value As ILANNOMEX.YSInfo)
            YSInfos = value
        End Set
    End Property

    Private HeadDataSetting() As ShowHeadDataSetting
    ''' <summary>
    ''' One entry per detail row. Its length sets the DataGridView2 row count, and the array is
    ''' passed to the owner's merge, placement and row-type queries while painting.
    ''' </summary>
    WriteOnly Property ShowHeadDataSetting() As ShowHeadDataSetting()
        Set(ByVal value As ShowHeadDataSetting())
            HeadDataSetting = value
        End Set
    End Property

    ''' <summary>
    ''' Index of the first row whose GroupID is "GRP_X", or -1 until SetGridItemKeyName finds one.
    ''' The -1 test means a later call keeps the earlier value.
    ''' </summary>
    Private _XRowIndex As Integer = -1
    ReadOnly Property XRowIndex() As Integer
        Get
            Return _XRowIndex
        End Get
    End Property

    ''' <summary>
    ''' Index of the first "GRP_Y" row, found the same way as _XRowIndex.
    ''' </summary>
    Private _YRowIndex As Integer = -1
    ReadOnly Property YRowIndex() As Integer
        Get
            Return _YRowIndex
        End Get
    End Property

    ''' <summary>
    ''' Index of the first "GRP_CUS" row. It is also the start of the ten rows that receive
    ''' YSInfos.Custom captions.
    ''' </summary>
    Private _CustomRowIndex As Integer = -1
    ReadOnly Property CustomRowIndex() As Integer
        Get
            Return _CustomRowIndex
        End Get
    End Property

    ' チェックリストのオープン種別
    Private _OpenType As CheckListOpenType
    ''' <summary>
    ''' FileOpen makes SetDataGridView1 fill rows 0 to 3 from the loaded data. It also makes
    ''' CellBeginEdit lock rows 0 and 1.
    ''' </summary>
    Property OpenType() As CheckListOpenType
        Get
            Return _OpenType
        End Get
        Set(ByVal Value As CheckListOpenType)
            _OpenType = Value
        End Set
    End Property

    Private _ValidatFlg As Boolean = False
    ReadOnly Property ValidatFlg() As Boolean
        Get
            Return _ValidatFlg
        End Get
    End Property

    ''' <summary>
    ''' Holds the header grid's text editor between EditingControlShowing and CellEndEdit, so the
    ''' KeyPress handler can be attached and later removed from the same control.
    ''' </summary>
    Private TextEditCtrl As DataGridViewTextBoxEditingControl
    ''' <summary>
    ''' Chosen per row in CellBeginEdit, then used both as the editor's MaxLength and as the limit
    ''' in TextEditCtrl_KeyPress.
    ''' </summary>
    Private _MaxInputLength As Integer
    ''' <summary>
    ''' Text of the cell when editing began. CellEndEdit compares against it to decide whether
    ''' Modified is raised.
    ''' </summary>
    Private _OldCellValue As String = String.Empty

#Region "GRIDビューイベント"

    '*****************************************************************************
    '機能概要 : クローズイベント
    '引数     : 
    '戻り値   : 
    '備考     : 
    '*****************************************************************************
    Private Sub CheckListWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Releases the tool strip when the window closes.
        Me.ToolStripCheck.Dispose()
    End Sub


    '*****************************************************************************
    '機能概要 : フォームロードイベント
    '引数     : 
    '戻り値   : 
    '備考     : 
    '*****************************************************************************
    Private Sub CheckListVindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'DN100 2015.09 add start▽
        Dim inti As Integer = 0
        '常設非表示ラベルに項目のタイトルをセットする
        lblModelTitle.Text = My.Resources.MODEL         'MODEL:
        lblSerialTitle.Text = My.Resources.SerialNo     'SerialNo:
        lblRevTitle.Text = My.Resources.ProductVersion  'Revision No:
        lblMainCPUTitle.Text = My.Resources.M_Cpu       'Main Cpu:
        lblDispCPUTitle.Text = My.Resources.D_Cpu       'Disp Cpu:
        '非表示ラベルに値をセットする
        SetChecListWindowHedder()
        'DataGridView1の設定
        Me.DataGridView1.Rows.Add(8)
        Me.DataGridView1.ColumnHeadersVisible = False
        Me.DataGridView1.RowHeadersVisible = True
        ' Row order set here is used by index in CellBeginEdit, CellValidating and
        ' SetDataGridView1: 0 date, 1 author, 2 temperature, 3 humidity, 4 and 5 tags, 6 operation
        ' time, 7 memo. Reordering these rows breaks those checks.
        Me.DataGridView1.Rows(inti).HeaderCell.Value = My.Resources.CheckDate
        inti = inti + 1
        Me.DataGridView1.Rows(inti).HeaderCell.Value = My.Resources.CheckMan
        inti = inti + 1
        Me.DataGridView1.Rows(inti).HeaderCell.Value = My.Resources.Temperature
        inti = inti + 1
        Me.DataGridView1.Rows(inti).HeaderCell.Value = My.Resources.Humidity
        inti = inti + 1
        Me.DataGridView1.Rows(inti).HeaderCell.Value = My.Resources.Tag1
        inti = inti + 1
        Me.DataGridView1.Rows(inti).HeaderCell.Value = My.Resources.Tag2
        inti = inti + 1
        Me.DataGridView1.Rows(inti).HeaderCell.Value = My.Resources.OperationTime
        inti = inti + 1
        Me.DataGridView1.Rows(inti).HeaderCell.Value = My.Resources.Memo
        ' The memo row wraps, is 150 pixels tall and aligns to the top left, so long notes up to
        ' its 500-character limit stay readable.
        Me.DataGridView1.Rows(inti).DefaultCellStyle.WrapMode = DataGridViewTriState.True
        Me.DataGridView1.Rows(inti).Height = 150
        Me.DataGridView1.Rows(inti).HeaderCell.Style.Alignment = DataGridViewContentAlignment.TopLeft
        Me.DataGridView1.Rows(inti).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
        Me.DataGridView1.RowHeadersWidth = 295
        Me.DataGridView1.Columns(0).Width = 324
        Dim pad As New Padding()
        pad = New Padding(0, 1, 0, 20)
        ' The 20-pixel bottom padding leaves room under each result row. RowPostPaint reads
        ' Padding.Bottom when placing its text.
        Me.DataGridView2.RowTemplate.DefaultCellStyle.Padding = pad
        ' RowPostPaint draws with the inherited row font and colors, which Mono leaves empty unless
        ' the row style names them.
        Me.DataGridView2.RowTemplate.DefaultCellStyle.Font = Me.DataGridView2.Font
        Me.DataGridView2.RowTemplate.DefaultCellStyle.ForeColor = Me.DataGridView2.DefaultCellStyle.ForeColor
        Me.DataGridView2.RowTemplate.DefaultCellStyle.SelectionForeColor = Me.DataGridView2.DefaultCellStyle.SelectionForeColor
        ' ファイルオープン種別の場合のみヘッダーのDataGridView1に表示する
        SetDataGridView1()
        'DataGridView2の設定
        Me.DataGridView2.RowCount = HeadDataSetting.Length + 1 'ヘッダー+明細
        ' Columns 0 and 1 take the group and item captions, column 2 the unit, and columns 3 to 7
        ' the five percentage results.
        Me.DataGridView2.ColumnCount = 8
        Me.DataGridView2.RowHeadersVisible = False
        Me.DataGridView2.ColumnHeadersVisible = False
        '1行目を固定する
        Me.DataGridView2.Rows(0).Frozen = True
        '1列目を固定する
        Me.DataGridView2.Columns(1).Frozen = True
        '読み取り専用
        Me.DataGridView2.ReadOnly = True
        '1行目を灰色にする
        Me.DataGridView2.Rows(0).DefaultCellStyle.BackColor = Me.DataGridView2.ColumnHeadersDefaultCellStyle.BackColor
        ' Freezing column 1 keeps columns 0 and 1 in view while scrolling. Together with row 0,
        ' they are painted in the column header color so they read as headings.
        Me.DataGridView2.Columns(0).DefaultCellStyle.BackColor = Me.DataGridView2.ColumnHeadersDefaultCellStyle.BackColor
        Me.DataGridView2.Columns(1).DefaultCellStyle.BackColor = Me.DataGridView2.ColumnHeadersDefaultCellStyle.BackColor
        ''ヘッダー設定
        SetGridItemKeyName(HeadDataSetting, CheckItem)
        ' Widths are set after the captions are written, using the constants above.
        Me.DataGridView2.RowHeadersWidth = HEADER_WIDTH
        Me.DataGridView2.Columns(0).Width = HEADER_WIDTH
        Me.DataGridView2.Columns(1).Width = HEADER_WIDTH2

        For i As Integer = 2 To Me.DataGridView2.Columns.Count - 1
            Me.DataGridView2.Columns(i).Width = DATA_WIDTH
        Next

        '行、列の追加と削除禁止
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView2.AllowUserToAddRows = False
        '行、列のサイズ変更不可
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView2.AllowUserToResizeColumns = False
        Me.DataGridView2.AllowUserToResizeRows = False
        'DN100 2015.09 add end△

        'e4070 add->Start
        'チェックリスト作成日(現在の日付を半角に変換する)
        Me.DataGridView1(0, 0).Value = _myOwner.Host.ChangeDateFormat(Now())
        'e4070 add->End
    End Sub

    ''' <summary>
    ''' データーグリットビュー１セル入力（使用不可）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView1_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles DataGridView1.CellBeginEdit
        ' Cleared first so a cancelled edit leaves no stale text for CellEndEdit to compare
        ' against.
        Me._OldCellValue = String.Empty

        ' Rows 4, 5 and 6 (tags and operation time) are never editable, while row 7 (memo) is.
        ' Rows 0 to 3 are editable unless the list was opened from a file, which also locks rows 0
        ' and 1.
        If e.RowIndex >= 4 And e.RowIndex <> 7 Then
            e.Cancel = True
        ElseIf e.RowIndex <= 1 And Me.OpenType = CheckListOpenType.FileOpen Then
            e.Cancel = True
        Else

            ' Per-row length limits: 10 fits a four-digit year, two slashes and two-digit month
            ' and day; 23 for author, temperature and humidity; 500 for the memo.
            Select Case e.RowIndex
                Case 0
                    Me._MaxInputLength = 10
                Case 1, 2, 3
                    Me._MaxInputLength = 23
                Case 7
                    Me._MaxInputLength = 500
                Case Else
                    Me._MaxInputLength = 0
            End Select

            ' The starting text is kept so that CellEndEdit can tell whether the edit changed
            ' anything.
            If DirectCast(sender, DataGridView).Item(e.ColumnIndex, e.RowIndex).Value IsNot Nothing Then
                Me._OldCellValue = DataGridView1.Item(e.ColumnIndex, e.RowIndex).Value.ToString
            End If

        End If

    End Sub

    ''' <summary>
    ''' データーグリットビュー１セル入力値チェック（使用不可）
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataGridView1_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DataGridView1.CellValidating
        Dim mt As System.Text.RegularExpressions.Match = Nothing

        _ValidatFlg = False
        ' Each rejection below calls CancelEdit, which restores the cell's previous value instead
        ' of keeping the user in the cell with e.Cancel.
        If e.ColumnIndex <> 0 Then
            DataGridView1.CancelEdit()
            Exit Sub
        End If
        If IsNothing(e.FormattedValue) Then
            DataGridView1.CancelEdit()
            Exit Sub
        End If

        ' Uses the same row rule as CellBeginEdit, so the tag and operation time rows can never be
        ' committed.
        If e.RowIndex >= 4 And e.RowIndex <> 7 Then
            DataGridView1.CancelEdit()
            Exit Sub
        ElseIf e.RowIndex = 0 Then
            ' The pattern requires four digits, a slash, digits, a slash and digits. TryParse then
            ' rejects text that matches but is not a real date, such as a month of 13.
            mt = Regex.Match(e.FormattedValue.ToString(), "^[0-9]{4}/[0-9]+/[0-9]+$")
            If Not mt.Success Then
                DataGridView1.CancelEdit()
                Exit Sub
            End If

            Dim inputDateStr As String = e.FormattedValue.ToString
            Dim inputDate As DateTime = DateTime.Now
            If Not DateTime.TryParse(inputDateStr, inputDate) Then
                DataGridView1.CancelEdit()
                Exit Sub
            End If
        End If
    End Sub

#End Region


    '*****************************************************************************
    '機能概要 : チェック完了処理
    '引数     : なし 
    '戻り値   : Boolean True:完了 False:未完了
    '備考     : 
    '*****************************************************************************
    Private Function CheckCompAll() As Boolean


    End Function

    '*****************************************************************************
    '機能概要 : 
    '引数     : なし 
    '戻り値   : なし
    '備考     : 
    '*****************************************************************************
    Private Sub ListUpdate(ByVal RowNo As Integer, ByVal ColNo As Integer, ByVal Value As String)
        ' Indexes at or beyond the row or column count are ignored rather than raising an error.
        If RowNo >= Me.DataGridView2.RowCount Or ColNo >= Me.DataGridView2.ColumnCount Then
            Exit Sub
        End If

        Me.DataGridView2.Item(ColNo, RowNo).Value = Value

        ' Writes made during setup, before Shown, leave Modified untouched.
        If InitFlg Then
            Modified = True
        End If

    End Sub

    '***********************************************************************************
    '機能概要 : チェックリストにチェック結果を3段で表示する
    '引数     : ByVal HeadDataSetting() As ShowHeadDataSetting   : D214使用
    '         : [IN]ヘッダーデータ
    '         : [IN]チェック項目
    '戻り値   : 
    '備考     : Indexの２はチェック結果のスペースとして取得（結果は入らない）
    '***********************************************************************************
    Public Function SetGridItemKeyName(ByVal HeadDataSetting() As ShowHeadDataSetting, ByVal CheckItem() As CheckItems) As Boolean
        ' Writes the result captions into row 0, then the caption columns for each HeadDataSetting
        ' entry. It records the first X, Y and custom group rows, fills ten custom captions, and
        ' for one model and controller mode relabels the rows around CHK_Y_3. It always returns
        ' True.
        Dim InputCnt As Integer = 0
        Dim BlankCnt As Integer = 0
        Dim Y3Tp As Integer = 0
        Dim TempString As String

        Const CODA_Y_CNT As Integer = 20
        Const ANA_Y_CNT As Integer = 5


        'ヘッダー設定
        Me.DataGridView2.Item(2, 0).Value = My.Resources.CheckResult        '単位
        Me.DataGridView2.Item(3, 0).Value = My.Resources.CheckResult_0      '0%
        Me.DataGridView2.Item(4, 0).Value = My.Resources.CheckResult_25     '25%
        Me.DataGridView2.Item(5, 0).Value = My.Resources.CheckResult_50     '50%
        Me.DataGridView2.Item(6, 0).Value = My.Resources.CheckResult_75     '75%
        Me.DataGridView2.Item(7, 0).Value = My.Resources.CheckResult_100    '100%

        Dim bHBookVisible As Boolean = False
        'ヘッダー部 項目名表示
        For RowNo As Integer = 0 To HeadDataSetting.Length - 1
            If HeadDataSetting(RowNo).headSpecial = 0 Then
                ' GetString returns Nothing for a key that is not in the resources, which leaves
                ' the cell empty.
                Me.DataGridView2.Item(0, RowNo).Value = My.Resources.ResourceManager.GetString(HeadDataSetting(RowNo).GroupID)
                Me.DataGridView2.Item(1, RowNo).Value = My.Resources.ResourceManager.GetString(HeadDataSetting(RowNo).CheckID)
            Else
                ' 汎用系においてY3の値がTP=1の場合、コンデンサの単位となる
                MyOwner.SpecialConvHeadData(DataGridView2(0, RowNo).Value, DataGridView2(1, RowNo).Value, HeadDataSetting(RowNo))
            End If

            ' Y3Tp is the row just before the CHK_Y_3 entry, and the last match wins. With CHK_Y_3
            ' at row 12, the caption goes to row 11 and the unit to row 12.
            If HeadDataSetting(RowNo).CheckID.Equals("CHK_Y_3") Then
                Y3Tp = RowNo - 1
            End If

            If HeadDataSetting(RowNo).GroupID.Equals("GRP_X") AndAlso XRowIndex = -1 Then
                _XRowIndex = RowNo
            End If

            If HeadDataSetting(RowNo).GroupID.Equals("GRP_Y") AndAlso YRowIndex = -1 Then
                _YRowIndex = RowNo
            End If

            If HeadDataSetting(RowNo).GroupID.Equals("GRP_CUS") AndAlso CustomRowIndex = -1 Then
                _CustomRowIndex = RowNo
            End If

        Next

        For columnCnt As Integer = 0 To 9
            ' Column 1 of rows CustomRowIndex to CustomRowIndex + 9 gets Custom(0) to Custom(9). A
            ' GRP_CUS entry followed by nine more rows and a ten-element Custom array are
            ' required.
            DataGridView2.Item(1, CustomRowIndex + columnCnt).Value = YSInfos.Custom(columnCnt)
        Next

        ' Only for a YS1700 in programmable mode. Row Y3Tp gets the Y3TP caption and the row after
        ' it gets the unit: electric value for a capacitor, otherwise voltage.
        If YSInfos.Model = IYSS_Host.YS_Model.YS1700 And YSInfos.CTL = IYSS_Host.ControllerModes.ProgramableMode Then
            ' CODA全て共通の設定(接続されているCODAにより違う?)
            Me.DataGridView2.Item(0, Y3Tp).Value = My.Resources.Y3TP
            TempString = String.Empty        '単位

            ' A capacitor setting for Y3 selects the electric value unit; any other setting
            ' selects the voltage unit.
            If YSInfos.Y3TP = Y3_TP_Model._Capacitor Then
                'DN096　2015.12 modf
                BlankCnt = 4
                InputCnt = CODA_Y_CNT

                TempString = My.Resources.ElectricValue
            Else
                BlankCnt = 1
                InputCnt = ANA_Y_CNT

                TempString = My.Resources.VoltageValue
            End If
            ' The unit goes into column 0 of the CHK_Y_3 row itself.
            Me.DataGridView2.Item(0, Y3Tp + 1).Value = TempString


        End If

        Return True
    End Function

    '*****************************************************************************
    '機能概要 : チェックリストにヘッダー情報を表示する
    '引数     : なし 
    '戻り値   : なし
    '備考     : 
    '*****************************************************************************
    Private Sub SetChecListWindowHedder() ' DN096
        'DN085 modify Start
        If Not String.IsNullOrEmpty(YSInfos.strModel) Then
            ' The owner converts the model text only when it is not empty. The other labels take
            ' YSInfos values unchanged.
            lblModel.Text = MyOwner.ConvertModel_NHM(YSInfos.strModel)       'MODEL:
        End If
        'DN085 modify End
        lblSerialNo.Text = YSInfos.SerialCode   'SerialNo:
        lblRev.Text = YSInfos.YSRev             'Revision No:
        lblMCU.Text = YSInfos.MCU               'Main Cpu:
        lblDCU.Text = YSInfos.DCU               'Disp Cpu:
    End Sub

    ''' <summary>
    ''' ヘッダー部分を設定する
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetDataGridView1()
        Dim inti As Integer = 0
        ' Without YSInfo the header grid stays empty, apart from the date that Load writes into
        ' row 0.
        If IsNothing(YSInfos) Then
            Exit Sub
        End If
        ' ファイルオープン種別の場合ファイルの値を表示する
        If OpenType = CheckListOpenType.FileOpen Then
            'e4070 add->Start
            Me.DataGridView1(0, inti).Value = _myOwner.Host.ChangeDateFormat(YSInfos.Date)         'e4070
            'e4070 add->End
            inti = inti + 1
            Me.DataGridView1(0, inti).Value = YSInfos.Author
            inti = inti + 1
            Me.DataGridView1(0, inti).Value = YSInfos.Temperature
            inti = inti + 1
            Me.DataGridView1(0, inti).Value = YSInfos.Humidity
            inti = inti + 1
        Else
            ' For other open types, rows 0 to 3 are left for the user, and filling starts at the
            ' tag rows.
            inti = 4
        End If
        Me.DataGridView1(0, inti).Value = YSInfos.TAG1
        inti = inti + 1
        Me.DataGridView1(0, inti).Value = YSInfos.TAG2
        ' Row 6 shows OperationTime with exactly three decimals, so 12.5 becomes 12.500.
        inti = inti + 1
        '2014.4.10 小数点第三位まで表示するための変更
        Me.DataGridView1(0, inti).Value = YSInfos.OperationTime.ToString("0.000")
        '2014.4.10 add end
        inti = inti + 1
        Me.DataGridView1(0, inti).Value = YSInfos.Memo

        inti = inti + 1


    End Sub

#Region "ペイント制御"
    '*****************************************************************************
    '機能概要 : GRIDビュー2セルエンターイベント
    '引数     : sender : オブジェクト
    '       : e : イベント
    '戻り値   : 
    '備考     : 
    '*****************************************************************************
    Private Sub DataGridView2_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView2.CellEnter
        '行がヘッダー項目かどうか判断する
        If MyOwner.IsRowLine(HeadDataSetting, e.RowIndex, 99) Then       'ヘッダー項目だったら処理を行わない
            ' For rows where the owner's IsRowLine returns True with column 99, entering any
            ' result column selects the whole six-column block it belongs to.
            If e.ColumnIndex >= 2 Then

                'ヘッダー設定
                Dim LineNo As Integer = (e.ColumnIndex - 2) Mod 6
                ' Block bounds for column 5: LineNo = 3, (5 − 2 − 3) / 6 = 0, so StartIndex = 2
                ' and EndIndex = 7. With 8 columns, 2 to 7 is the only block.
                Dim StartIndex As Integer = CInt(((e.ColumnIndex - 2) - LineNo) / 6) * 6 + 2  '処理開始するグリッドの開始Index番号算出
                Dim EndIndex As Integer = CInt(((e.ColumnIndex - 2) - LineNo) / 6) * 6 + 2 + 5 '処理開始するグリッドの終端Index番号算出

                'ヘッダー部 項目名表示
                For Ci As Integer = StartIndex To EndIndex
                    Me.DataGridView2.Item(Ci, e.RowIndex).Selected = True   '同じヘッダーを選択する
                Next
            End If
        End If

    End Sub

    '*****************************************************************************
    '機能概要 : DataGridView2CellPainting
    '引数     : sender : オブジェクト
    '       : e : イベント
    '戻り値   : 
    '備考     : 
    '*****************************************************************************
    Private Sub DataGridView2_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles DataGridView2.CellPainting
        '要求されているパーツに基づいて、セルを描写
        Dim backColorBrush As SolidBrush
        Dim foreColorBrush As SolidBrush
        Dim gridLineColorBrush As SolidBrush
        Dim gridLinePen As Pen
        Dim cellRect As Rectangle

        Dim cellPaddedBounds As Rectangle = e.CellBounds
        cellRect = New Rectangle(cellPaddedBounds.X + 1, e.CellBounds.Y + 1, e.CellBounds.Width - 4, e.CellBounds.Height - 4)                                        'CellBounds　ペイントされるセル範囲を取得
        'グリッドの色・ペン
        gridLineColorBrush = New SolidBrush(Me.DataGridView2.GridColor)
        ' The default pen from the grid color is replaced for each border the owner asks to draw.
        ' The Finally block disposes whichever pen is current at the end.
        gridLinePen = New Pen(gridLineColorBrush)
        '水平方向マージの発見処理
        Dim PreviousCellParts As Boolean = False

        '選択セル色設定
        If ((e.PaintParts And DataGridViewPaintParts.SelectionBackground) = DataGridViewPaintParts.SelectionBackground) AndAlso _
        ((e.State And DataGridViewElementStates.Selected) = DataGridViewElementStates.Selected) Then
            ' Selection colors are used only when the selection background is requested and the
            ' cell is selected. Otherwise text is black whatever the style's ForeColor is.
            backColorBrush = New SolidBrush(e.CellStyle.SelectionBackColor)
            foreColorBrush = New SolidBrush(e.CellStyle.SelectionForeColor)
        Else
            backColorBrush = New SolidBrush(e.CellStyle.BackColor)
            foreColorBrush = New SolidBrush(Color.Black)
        End If


        Try
            '背景色をクリアし、指定したブラシで背景を塗る
            e.Graphics.FillRectangle(backColorBrush, e.CellBounds)

            '水平方向マージの描写（可視部分）
            If Not MyOwner.IsHorizontalMarge(HeadDataSetting, e.RowIndex, e.ColumnIndex, PreviousCellParts) Then
                ' The previous pen is disposed before being replaced, so only one pen is alive at
                ' a time. The bottom edge is drawn only when IsHorizontalMarge returns False.
                gridLinePen.Dispose()
                gridLinePen = MyOwner.GetgridPen(gridLineColorBrush, PreviousCellParts)
                e.Graphics.DrawLine(gridLinePen, e.CellBounds.Left, e.CellBounds.Bottom - 1, e.CellBounds.Right - 1, e.CellBounds.Bottom - 1)
            End If

            '垂直方向マージの描写（可視部分）
            If Not MyOwner.IsVerticalMarge(HeadDataSetting, e.RowIndex, e.ColumnIndex, PreviousCellParts) Then
                ' The right edge is drawn only when IsVerticalMarge returns False, with the pen
                ' chosen from the PreviousCellParts value.
                gridLinePen.Dispose()
                gridLinePen = MyOwner.GetgridPen(gridLineColorBrush, PreviousCellParts)
                e.Graphics.DrawLine(gridLinePen, e.CellBounds.Right - 1, e.CellBounds.Top, e.CellBounds.Right - 1, e.CellBounds.Bottom)
            End If


            '行の境界線の場合
            If Not MyOwner.IsRowLine(HeadDataSetting, e.RowIndex, e.ColumnIndex) Then
                ' Cells for which IsRowLine returns True get no text here; for rows flagged with
                ' column 99, RowPostPaint draws the column 2 text across the row instead.
                If e.Value IsNot Nothing Then
                    'テキストのサイズを取得
                    Dim ValueSize As Size = TextRenderer.MeasureText(e.Value, e.CellStyle.Font)
                    'テキストの表示位置を取得
                    Dim Place As Integer = MyOwner.IsShowPlace(HeadDataSetting, e.RowIndex, e.ColumnIndex)
                    ' Text is placed 3 pixels from the top. For a 54-pixel cell with 20-pixel
                    ' text: Place 0 draws at the left edge, Place 1 at X + 31 (3 pixels from the
                    ' right), and any other value at X + 17.
                    Select Case Place
                        Case 0  '左詰め
                            e.Graphics.DrawString(e.Value, e.CellStyle.Font, foreColorBrush, e.CellBounds.X, e.CellBounds.Y + 3, StringFormat.GenericDefault)
                        Case 1 '右詰め
                            e.Graphics.DrawString(e.Value, e.CellStyle.Font, foreColorBrush, e.CellBounds.X + e.CellBounds.Width - ValueSize.Width - 3, e.CellBounds.Y + 3, StringFormat.GenericDefault)
                        Case Else      'センター
                            e.Graphics.DrawString(e.Value, e.CellStyle.Font, foreColorBrush, e.CellBounds.X + (e.CellBounds.Width / 2) - (ValueSize.Width / 2), e.CellBounds.Y + 3, StringFormat.GenericDefault)
                    End Select
                End If
            End If
            ' Marking the event handled stops the default painting, so the grid lines and text
            ' drawn above are all the cell shows.
            e.Handled = True
        Finally
            'Clean up
            gridLinePen.Dispose()
            ' The brushes and pen are created for every painted cell, so they are released here
            ' even if drawing throws.
            gridLineColorBrush.Dispose()
            backColorBrush.Dispose()
            foreColorBrush.Dispose()
        End Try

    End Sub

    '************************************************************************************
    '機能概要 : グリットビュー2を描写
    '引数     : sender : オブジェクト
    '       : e : イベント
    '戻り値   : 
    '備考     : 
    '************************************************************************************
    Private Sub DataGridView2_RowPostPaint(sender As Object, e As System.Windows.Forms.DataGridViewRowPostPaintEventArgs) Handles DataGridView2.RowPostPaint
        ' Only rows for which the owner's IsRowLine returns True with column 99 get the overlay
        ' text.
        If Not MyOwner.IsRowLine(HeadDataSetting, e.RowIndex, 99) Then
            Exit Sub
        End If
        ' The bounds span the visible column widths less the scroll offset plus one pixel; for 619
        ' pixels of columns with no scroll, the width is 620.
        Dim headerBounds As Rectangle = New Rectangle(DataGridView2.Left, e.RowBounds.Top, DataGridView2.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).Sum(Function(c) c.Width) - _
                                                      DataGridView2.HorizontalScrollingOffset + 1, e.RowBounds.Height)
        Dim headerBrush As SolidBrush = Nothing

        Try
            '項目が設定されていなければ動作しない
            Dim val As Object = DataGridView2.Rows.SharedRow(e.RowIndex).Cells(2).Value
            If val Is Nothing Then
                Exit Sub
            End If
            Dim valStr As String = val.ToString

            Dim rectanglex As Rectangle = headerBounds
            ' 列のオフセット値を減じる
            rectanglex.X -= DataGridView2.HorizontalScrollingOffset
            ' 指定した列の手前の全ヘッダー幅を足す
            For j As Integer = 0 To 1
                ' Moves the text start past columns 0 and 1 so it sits over column 2.
                rectanglex.X += DataGridView2.Columns(j).Width
            Next

            Dim textSize As Size = TextRenderer.MeasureText(valStr, e.InheritedRowStyle.Font)
            ' Centers the text on column 2: a 54-pixel column with 30-pixel text adds 27 − 15 =
            ' 12.
            rectanglex.X += CInt(DataGridView2.Columns(2).Width / 2 - textSize.Width / 2)
            ' Widens the rectangle by the scroll offset that was subtracted from X, so the text
            ' area keeps its full length.
            rectanglex.Width += DataGridView2.HorizontalScrollingOffset
            ' These two steps cancel out except for 4 pixels. With height 40 and padding 20, Y
            ' gains 20 and then loses 16, ending 4 pixels below the row top.
            rectanglex.Y += (headerBounds.Height - e.InheritedRowStyle.Padding.Bottom)
            rectanglex.Y -= (headerBounds.Height - e.InheritedRowStyle.Padding.Bottom - 4)

            ' The brush follows the selection state of column 2, matching the colors CellPainting
            ' uses for that cell.
            If DataGridView2.Item(2, e.RowIndex).Selected Then
                headerBrush = New SolidBrush(e.InheritedRowStyle.SelectionForeColor)
            Else
                headerBrush = New SolidBrush(e.InheritedRowStyle.ForeColor)
            End If

            ' DataGridの範囲外に表示されることを防ぐ
            Dim cb As RectangleF = CType(rectanglex, RectangleF)
            ' The current clip is saved so it can be restored after drawing this row's text.
            Dim clipstateStorage As RectangleF = e.Graphics.ClipBounds
            Dim dg As DataGridView = CType(sender, DataGridView)
            Dim totalWidth As Integer = dg.Columns(0).Width
            totalWidth += dg.Columns(1).Width
            ' The clip rectangle now starts just right of the frozen columns 0 and 1 while keeping
            ' its right edge, so scrolled text never draws over them.
            cb.Width -= (totalWidth + 1) - cb.X
            cb.X = CSng(totalWidth + 1)

            e.Graphics.SetClip(cb)
            e.Graphics.DrawString(valStr, e.InheritedRowStyle.Font, headerBrush, rectanglex)
            ' Restores the clip so later painting of other rows is not limited to this row's
            ' rectangle.
            e.Graphics.SetClip(clipstateStorage)

        Finally
            If Not IsNothing(headerBrush) Then
                headerBrush.Dispose()
            End If
        End Try

    End Sub

#End Region


    Private Sub DataGridView1_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles DataGridView1.EditingControlShowing

        ' Only text box editors get a length limit and key filtering.
        If e.Control.GetType IsNot GetType(DataGridViewTextBoxEditingControl) Then
            Exit Sub
        End If

        Me.TextEditCtrl = DirectCast(e.Control, DataGridViewTextBoxEditingControl)
        ' CellBeginEdit runs before the editor appears, so _MaxInputLength already holds the
        ' current row's limit.
        Me.TextEditCtrl.MaxLength = Me._MaxInputLength
        ' The editor control can be reused between edits, so CellEndEdit removes this handler to
        ' keep it from being attached more than once.
        AddHandler Me.TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress

    End Sub

    Private Sub DataGridView1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEndEdit

        ' Detaches the key handler added in EditingControlShowing before checking for a change.
        If Not IsNothing(TextEditCtrl) Then
            RemoveHandler Me.TextEditCtrl.KeyPress, AddressOf TextEditCtrl_KeyPress
            Me.TextEditCtrl = Nothing
        End If


        Dim newCellValue As String = String.Empty
        ' Modified is raised only when the cell ends with text that differs from the text captured
        ' in CellBeginEdit. A cell that ends as Nothing leaves it unchanged.
        If DirectCast(sender, DataGridView).Item(e.ColumnIndex, e.RowIndex).Value IsNot Nothing Then
            newCellValue = DirectCast(sender, DataGridView).Item(e.ColumnIndex, e.RowIndex).Value.ToString

            If Not Me._OldCellValue.Equals(newCellValue) Then
                Me._Modified = True
            End If
        End If
    End Sub

    Private Sub TextEditCtrl_KeyPress(sender As Object, e As KeyPressEventArgs)
        ' A key is refused when the text would grow past _MaxInputLength and no text is selected.
        ' With the date limit of 10 and ten characters already typed, the next key is refused.
        Dim newCeilStr As String = Me.TextEditCtrl.Text
        Dim inputChar As Char = e.KeyChar

        '範囲指定中の場合無条件にキー入力を受け付ける
        If Me.TextEditCtrl.SelectionLength > 0 Then

        ElseIf Asc(inputChar).Equals(System.Windows.Forms.Keys.Back) Then
            'バックスペースキーの場合、無条件にキー入力を受け付ける

        ElseIf (newCeilStr.Length + 1) > Me._MaxInputLength Then
            'キー入力後の長さ＞制限数の場合、無条件にキーを無効にする
            ' キー入力後の長さが制限数と同じ(１字)の場合、制限数を超していない場合は、キー入力に任せる（無効／有効(任意の文字のみ)）
            e.Handled = True
        End If
    End Sub

    Private Sub CheckListWindow_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' Shown follows Load, so setting the flag here marks the end of setup for ListUpdate.
        InitFlg = True
    End Sub
End Class
