' Shows one comparison or conversion result list in a grid and lets the user save it as CSV or
' print it. A constructor overload picks the mode from the element type of the array it receives
' and keeps that array, and Load then sets DataGridView1's headers, drops the designer columns
' that mode does not use and fills one row per entry. OutPutCsv and the print path both read back
' from the grid rather than from the arrays, so the columns and cell styles set at load time are
' what get exported and printed. A print job runs PrintSettings and Init_Print before Print; each
' PrintPage call then draws the page frame via WriteHeaderFooter and as many wrapped rows as fit
' via PrintListView, carrying the resume row across pages in intWritedCnt and blnLoopflg. In
' conversion mode, a user-initiated close also writes the list to a time-stamped CSV file.
Imports YSSAddin
Public Class CompareList

    '--------------------------------------------------------------------------------
    '   定数定義
    '--------------------------------------------------------------------------------
    Private Const FormHight As Integer = 700
    ''' <summary>
    ''' Client width set on load; the client height comes from Sizes, so the window opens with a 590
    ''' by 350 client area.
    ''' </summary>
    Private Const FormWidth As Integer = 590
    Private Const Sizes As Integer = 350
    Private Const DIV As Char = ","

    '画面エラー単位
    Private Enum EvtCol
        ''' <summary>
        ''' Column indexes of DataGridView1 in event mode; LoadFormEvt keeps exactly these five
        ''' columns, 0 through 4.
        ''' </summary>
        No = 0
        EvtDisp
        Para
        TVal
        CVal
    End Enum

    ''' <summary>
    ''' Column indexes for parameter mode; six columns are kept and the seventh designer column is
    ''' removed.
    ''' </summary>
    Private Enum ParaCol
        No = 0
        Mark
        TVal
        TUni
        CVal
        CUni
    End Enum

    ''' <summary>
    ''' Column indexes for text mode; only these four columns remain after LoadFormTxt removes the
    ''' rest.
    ''' </summary>
    Private Enum TxtCol
        No = 0
        Line
        TVal
        CVal
    End Enum

    ''' <summary>
    ''' Column indexes for module mode; all seven designer columns are used, index 6 being the
    ''' compared value.
    ''' </summary>
    Private Enum ModCol
        No = 0
        Sheettype
        Page
        Order
        ModType
        TVal
        CVal
    End Enum

    ''' <summary>
    ''' Column indexes for conversion mode, starting implicitly at 0; six columns are kept.
    ''' </summary>
    Private Enum ConvParaCol
        No
        BeforePara
        BeforeData
        AfterPara
        AfterData
        Result
    End Enum
    '--------------------------------------------------------------------------------
    '   列挙体定義
    '--------------------------------------------------------------------------------

    Private Const HEADER_FONT_SIZE As Integer = 8
    ''' <summary>
    ''' Point sizes are passed both to the fonts built in Init_Print and to Common.PrintInitialized,
    ''' so the local and shared print fonts use the same sizes.
    ''' </summary>
    Private Const DATA_AREA_FONT_SIZE As Integer = 10
    Private Const FOOTER_FONT_SIZE As Integer = 5
    Private Const Cyousei_5 As Integer = 5
    ''' <summary>
    ''' Height of one printed text line in page units; every wrapped line of a row takes one such
    ''' band, so a row wrapping to three lines uses 60.
    ''' </summary>
    Private Const Cyousei_20 As Integer = 20


    '--------------------------------------------------------------------------------
    '   構造体宣言
    '--------------------------------------------------------------------------------
    Public Structure ParameterErr
        ''' <summary>
        ''' One differing parameter: a mark plus value and unit on the tool side (T) and the
        ''' compared side (C), shown as one grid row.
        ''' </summary>
        Friend Mark As String
        Friend TVal As String
        Friend TUni As String
        Friend CVal As String
        Friend CUni As String
    End Structure
    Public Structure TextErr
        ''' <summary>
        ''' Written to the grid through ToString and right-aligned per cell, so it also prints
        ''' right-aligned.
        ''' </summary>
        Friend Line As Long
        Friend TVal As String
        Friend CVal As String
    End Structure
    Public Structure ModuleErr
        ''' <summary>
        ''' Only SheetName, Page, Order, PartsType, TVal and CVal reach the grid; SheetType and
        ''' SheetNO are carried but not displayed by this form.
        ''' </summary>
        Friend SheetName As String
        Friend Page As String
        Friend Order As String
        Friend PartsType As String
        Friend TVal As String
        Friend CVal As String
        Friend SheetType As TypeSheet
        Friend SheetNO As Integer
    End Structure
    Public Structure EventErr
        ''' <summary>
        ''' When Parameter equals the COMPARE_RTF resource, TVal and CVal are treated as RTF markup
        ''' and shown as plain text; Parameter must not be Nothing because Equals is called on it.
        ''' </summary>
        Friend EventDisp As String
        Friend Parameter As String
        Friend TVal As String
        Friend CVal As String
    End Structure

    Public Structure ParameterConv
        ''' <summary>
        ''' One conversion entry: parameter name and value before and after conversion plus a result
        ''' text, shown as one grid row.
        ''' </summary>
        Friend beforePara As String
        Friend beforeData As String
        Friend afterPara As String
        Friend afterData As String
        Friend Result As String
    End Structure

    Friend Enum EventErrTypes
        Trigger = 0
        EventFlag = 1
        BackColor = 2
        LineColor = 3
        RTF = 4
        Language = 5
    End Enum
    Public Structure ColorData
        Public ColorName As String
        Public FColor As Color
    End Structure
    '--------------------------------------------------------------------------------
    '   変数定義
    '--------------------------------------------------------------------------------
    Private _CompType As CompareForm.CmpTypes
    ''' <summary>
    ''' Only the array matching _CompType is set by the constructor; the others stay Nothing and are
    ''' never read in that mode.
    ''' </summary>
    Private _ErrPara() As ParameterErr
    Private _ErrEvt() As EventErr
    Private _ErrTxt() As TextErr
    Private _ErrMod() As ModuleErr
    Private _CnvPara() As ParameterConv
    ''' <summary>
    ''' Parent window whose ShowSaveFileDialog the CSV button uses; it has to be set before that
    ''' button is clicked.
    ''' </summary>
    Public Property Mdi As MDIParent
        Get
            Return _Mdi
        End Get
        Set(ByVal value As MDIParent)
            _Mdi = value
        End Set
    End Property
    Private _Mdi As MDIParent
    ''' <summary>
    ''' Copied from MarginBounds on every PrintPage call, before WriteHeaderFooter derives the
    ''' header, footer and table positions from them.
    ''' </summary>
    Private pX, pY As Single    ' 印刷領域の原点座標
    Private pW, pH As Single    ' 印刷領域の幅と高さ
    ''' <summary>
    ''' Created afresh by Init_Print for each print job; the fonts of the previous job are disposed
    ''' there first.
    ''' </summary>
    Private Font_Header As Font
    Private Font_DataArea As Font
    Private Font_Footer As Font
    ''' <summary>
    ''' NoClip lets strings extend past their layout point without being clipped; both formats are
    ''' replaced on every page by WriteHeaderFooter.
    ''' </summary>
    Private LeftAlign As New StringFormat(StringFormatFlags.NoClip)
    Private RightAlign As New StringFormat(LeftAlign)
    ''' <summary>
    ''' Table edges for the current page, set by WriteHeaderFooter and copied into locals by
    ''' PrintListView right after that call.
    ''' </summary>
    Private X_Start As Single
    Private X_End As Single
    Private Y_Start As Single
    Private Y_End As Single
    ''' <summary>
    ''' Also serves as the grid row the next page resumes from; set when a row does not fit and
    ''' reset to 0 when a job starts or all rows are printed.
    ''' </summary>
    Private intWritedCnt As Integer = 0                'ページ印刷中の一覧の書込み済み行数
    ''' <summary>
    ''' Init_Print resets it to 0 and WriteHeaderFooter increments it before drawing, so the first
    ''' page prints as 1.
    ''' </summary>
    Private CurrentPage As Integer = 1                'ページ数
    ''' <summary>
    ''' Set when a page ends early; on the next page PrintListView prints the header row first, then
    ''' jumps to intWritedCnt and clears the flag.
    ''' </summary>
    Private blnLoopflg As Boolean = False           '印刷中フラグ
    Private _CmpFileName As String

    ''' <summary>
    ''' Shown in the window title, as the first CSV line and as the page header text; when empty the
    ''' CSV starts directly with the column headers.
    ''' </summary>
    Public Property CmpFileName() As String
        Get
            Return _CmpFileName
        End Get
        Set(value As String)
            _CmpFileName = value
        End Set
    End Property

    ''' <summary>
    ''' The overloads differ only in the element type of the array, which fixes _CompType and
    ''' therefore what Load builds; an empty array gives an empty grid, a Nothing array fails when
    ''' Load reads its Length.
    ''' </summary>
    Public Sub New(ByVal ErrPara() As ParameterErr)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        _CompType = CompareForm.CmpTypes.Para         'Form作成時：パラメータ
        _ErrPara = ErrPara                          'エラー情報セット()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    Public Sub New(ByVal ErrEvt() As EventErr)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        _CompType = CompareForm.CmpTypes.Evt          'Form作成時：ユーザー文字列
        _ErrEvt = ErrEvt                             'エラー情報セット
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    Public Sub New(ByVal ErrTxt() As TextErr)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        _CompType = CompareForm.CmpTypes.UsrPg_Txt    'Form作成時：ユーザー文字列
        _ErrTxt = ErrTxt                             'エラー情報セット
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    Public Sub New(ByVal ErrMod() As ModuleErr)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        _CompType = CompareForm.CmpTypes.UsrPg_Mdl    'Form作成時：ユーザー文字列
        _ErrMod = ErrMod                             'エラー情報セット
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    ''' <summary>
    ''' Conversion mode is also the only mode that writes a CSV automatically when the user closes
    ''' the window.
    ''' </summary>
    Public Sub New(ByVal cnvPara() As ParameterConv)
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        _CompType = CompareForm.CmpTypes.cnvPara    'Form作成時：ユーザー文字列
        _CnvPara = cnvPara                          'エラー情報セット
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
    End Sub
    ''' <summary>
    ''' フォーム終了時(Xボタン)、一覧情報を出力する
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CompareList_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only user-initiated closes produce the automatic file; closes for any other reason skip
        ' it.
        If e.CloseReason = CloseReason.UserClosing Then
            Dim strFileName As String = ""
            Dim dtmCsvDate As DateTime = DateTime.Now
            Dim _XMLIO As New XMLIO
            ' The output folder comes from the settings that RoadSetting loads into DirInfo.
            Dim DirInfo As New XMLIO.DirSetting '-----<v6.0.0.1追加>-----
            _XMLIO.RoadSetting(DirInfo) '-----<v6.0.0.1追加>-----
            Dim strFoldPath As String = DirInfo.ConvertFileDirPath    ' -----<v6.0.0.1>----
            If _CompType = CompareForm.CmpTypes.cnvPara Then
                ' Created on demand so the writes in OutPutCsv do not fail on a missing folder.
                If Not System.IO.Directory.Exists(strFoldPath) Then
                    System.IO.Directory.CreateDirectory(strFoldPath)
                End If
                ' Name is Convert plus month, day, hour and minute, two digits each: closing at
                ' 09:05 on 3 July gives Convert07030905.csv. There is no year or second, so a
                ' second close in the same minute replaces that file, since OutPutCsv's first
                ' write does not append.
                strFileName = strFoldPath & "\Convert" & dtmCsvDate.Month.ToString("00") & dtmCsvDate.Day.ToString("00") & dtmCsvDate.Hour.ToString("00") & dtmCsvDate.Minute.ToString("00") & ".csv"
                Dim blnRtn As Boolean = OutPutCsv(strFileName, Me.CmpFileName)
            End If
        End If

    End Sub
    ''' <summary>
    ''' フォームロード(データ表示)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CompareList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '2015/03/10 比較明不明瞭修正 ADD START
        If CmpFileName <> "" Then
            ' The compared file name is appended in angle brackets; in conversion mode
            ' LoadFormConvPara later replaces the whole title.
            Me.Text = Me.Text & "<" & CmpFileName & ">"
        End If
        '2015/03/10 比較明不明瞭修正 ADD END
        Me.ClientSize = Me.SizeFromClientSize(New Size(FormWidth, Sizes))
        ' Each LoadForm routine sets headers, removes the designer columns it does not use and
        ' fills rows from the array stored by the constructor.
        Select Case _CompType
            Case CompareForm.CmpTypes.Para
                Call LoadFormPara()
                Exit Select
            Case CompareForm.CmpTypes.Evt
                Call LoadFormEvt()
                Exit Select
            Case CompareForm.CmpTypes.UsrPg_Txt
                Call LoadFormTxt()
                Exit Select
            Case CompareForm.CmpTypes.UsrPg_Mdl
                Call LoadFormMod()
                Exit Select
            Case CompareForm.CmpTypes.cnvPara
                'パラメータセットでの変換テキストを一覧表示する
                Call LoadFormConvPara()
        End Select
    End Sub

    ''' <summary>
    ''' OKボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' CSV出力ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonCsv_Click(ByVal sender As System.Object, _
            ByVal e As System.EventArgs) Handles BtnCSV.Click

        Dim sFile As String = ""
        ' Returns False when the dialog is cancelled, so nothing is written; on OK, sFile holds
        ' the chosen path.
        If Not _Mdi.ShowSaveFileDialog(".csv", _
            My.Resources.CSVFilter, _
            My.Resources.MSG_FILE_TYPE_ERR_CSV, _
            sFile, "") Then Exit Sub

        Dim DefReturn As Boolean = OutPutCsv(sFile, Me.CmpFileName)
    End Sub
    ''' <summary>
    ''' 印刷ボタン押下
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        Dim pd As Printing.PrintDocument = Nothing
        Dim pdlg As New PrintDialog()
        Try
            ' PrintSettings creates pd through its ByRef argument and resets fonts and page state,
            ' so each click starts a fresh job at the first row and page 1.
            Call PrintSettings(e, pd)
            pdlg.Document = pd
            pdlg.AllowPrintToFile = False
            ' Print raises PrintPage once per page until the handler leaves HasMorePages False.
            If pdlg.ShowDialog() = Windows.Forms.DialogResult.OK Then
                pd.Print()
            End If
        Catch ex As Exception
            'エラー時は警告メッセージを表示する。
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
        ' Reached whether printing succeeded, failed or was cancelled, so the document is released
        ' in each case.
        pd.Dispose()
    End Sub
    ''' <summary>
    ''' イベントプロシージャ(PrintPage)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub evt_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PDoc.PrintPage
        ' 印刷領域の原点座標と幅と高さを取得する
        pX = e.MarginBounds.X
        pY = e.MarginBounds.Y
        pW = e.MarginBounds.Width
        pH = e.MarginBounds.Height

        ' 印刷処理
        Call PrintListView(e)
    End Sub
    ''' <summary>
    ''' Form作成時　初期設定(パラメータ)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadFormPara()

        With DataGridView1

            'ヘッダー部設定
            .Columns(ParaCol.No).HeaderText = My.Resources.COMPARE_NUMBER                 '番号
            .Columns(ParaCol.Mark).HeaderText = My.Resources.COMPARE_MARK               'マーク
            .Columns(ParaCol.TVal).HeaderText = My.Resources.COMPARE_TOOLDATA           'ツールデータ
            .Columns(ParaCol.TUni).HeaderText = My.Resources.COMPARE_UNIT               '単位
            .Columns(ParaCol.CVal).HeaderText = My.Resources.COMPARE_COMPARSON          '比較
            .Columns(ParaCol.CUni).HeaderText = My.Resources.COMPARE_UNIT               '単位
            ' Removing index 6 drops the seventh designer column, leaving the six ParaCol columns
            ' that CSV export and printing later iterate.
            .Columns.RemoveAt(6)
            ' These column defaults are overridden per cell below; PrintListView checks only the
            ' cell-level Style when choosing right or left alignment.
            .Columns(ParaCol.No).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(ParaCol.Mark).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ParaCol.TUni).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ParaCol.CUni).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ParaCol.No).FillWeight = 75
            ' An empty array yields no rows; the No column is 1-based, so entry i shows as i + 1.
            For i As Integer = 0 To _ErrPara.Length - 1

                '比較データ項目格納
                .Rows.Add()
                .Rows(i).Cells(ParaCol.No).Value = i + 1
                .Rows(i).Cells(ParaCol.Mark).Value = _ErrPara(i).Mark
                .Rows(i).Cells(ParaCol.TVal).Value = _ErrPara(i).TVal
                .Rows(i).Cells(ParaCol.TUni).Value = _ErrPara(i).TUni
                .Rows(i).Cells(ParaCol.CVal).Value = _ErrPara(i).CVal
                .Rows(i).Cells(ParaCol.CUni).Value = _ErrPara(i).CUni
                .Rows(i).Cells(ParaCol.No).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(ParaCol.Mark).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                '値が数値なら右寄せ
                If IsNumeric(_ErrPara(i).TVal) Then
                    ' IsNumeric accepts text such as 12.5 or -3, so such values right-align on
                    ' screen and, through the cell style, on paper; text such as ON stays
                    ' left-aligned.
                    .Rows(i).Cells(ParaCol.TVal).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                Else
                    .Rows(i).Cells(ParaCol.TVal).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If

                .Rows(i).Cells(ParaCol.TUni).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                '値が数値なら右寄せ
                If IsNumeric(_ErrPara(i).CVal) Then
                    .Rows(i).Cells(ParaCol.CVal).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                Else
                    .Rows(i).Cells(ParaCol.CVal).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                End If

                .Rows(i).Cells(ParaCol.CUni).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            Next

        End With
    End Sub
    ''' <summary>
    ''' Form作成時　初期設定(イベント)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadFormEvt()
        ' RichTextBox that is never shown, reused to turn RTF markup into plain text for both
        ' values of each RTF row.
        Dim RTF As New RichTextBox
        With DataGridView1
            'ヘッダー部設定
            .Columns(EvtCol.No).HeaderText = My.Resources.COMPARE_NUMBER          '番号
            .Columns(EvtCol.EvtDisp).HeaderText = My.Resources.COMPARE_EVENT            'イベント
            .Columns(EvtCol.Para).HeaderText = My.Resources.COMPARE_PARAMETER           'パラメータ
            .Columns(EvtCol.TVal).HeaderText = My.Resources.COMPARE_TOOLDATA            'ツールデータ
            .Columns(EvtCol.CVal).HeaderText = My.Resources.COMPARE_COMPARSON           '比較
            ' Each RemoveAt(5) removes whichever column sits at index 5 at that moment, so the two
            ' calls drop the sixth and seventh designer columns and leave the five EvtCol columns.
            .Columns.RemoveAt(5)
            .Columns.RemoveAt(5)
            .Columns(EvtCol.No).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(EvtCol.EvtDisp).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(EvtCol.Para).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(EvtCol.TVal).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(EvtCol.CVal).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(EvtCol.No).FillWeight = 75

            For i As Integer = 0 To _ErrEvt.Length - 1

                '比較データ項目格納
                .Rows.Add()
                .Rows(i).Cells(EvtCol.No).Value = i + 1
                .Rows(i).Cells(EvtCol.EvtDisp).Value = _ErrEvt(i).EventDisp
                .Rows(i).Cells(EvtCol.Para).Value = _ErrEvt(i).Parameter

                If _ErrEvt(i).Parameter.Equals(My.Resources.COMPARE_RTF) Then

                    'RTFの場合
                    RTF.Rtf = _ErrEvt(i).TVal
                    ' Assigning Rtf and then reading Text yields the plain text; TVal is taken
                    ' before CVal overwrites the control's content.
                    .Rows(i).Cells(EvtCol.TVal).Value = RTF.Text
                    RTF.Rtf = _ErrEvt(i).CVal
                    .Rows(i).Cells(EvtCol.CVal).Value = RTF.Text

                Else

                    '文字列の場合
                    .Rows(i).Cells(EvtCol.TVal).Value = _ErrEvt(i).TVal
                    .Rows(i).Cells(EvtCol.CVal).Value = _ErrEvt(i).CVal

                End If

                .Rows(i).Cells(EvtCol.No).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(EvtCol.EvtDisp).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(EvtCol.Para).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(EvtCol.TVal).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(EvtCol.CVal).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                ' RTF rows get wrapping text, a row height equal to the control's height and a
                ' TVal column as wide as the control.
                If _ErrEvt(i).Parameter.Equals(My.Resources.COMPARE_RTF) Then

                    .Rows(i).Cells(EvtCol.TVal).Style.WrapMode = DataGridViewTriState.True
                    .Rows(i).Height = RTF.Height
                    .Columns(EvtCol.TVal).Width = RTF.Width
                    .Rows(i).Cells(EvtCol.CVal).Style.WrapMode = DataGridViewTriState.True

                End If

            Next
        End With
    End Sub
    ''' <summary>
    ''' Form作成時　初期設定(テキスト)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadFormTxt()
        With DataGridView1
            'ヘッダー部設定
            .Columns(TxtCol.No).HeaderText = My.Resources.COMPARE_NUMBER              '番号
            .Columns(TxtCol.Line).HeaderText = My.Resources.COMPARE_LINE                'No
            .Columns(TxtCol.TVal).HeaderText = My.Resources.COMPARE_TOOLDATA           'ツールデータ
            .Columns(TxtCol.CVal).HeaderText = My.Resources.COMPARE_COMPARSON          '比較
            ' Three removals at index 4 drop the fifth to seventh designer columns, leaving the
            ' four TxtCol columns.
            .Columns.RemoveAt(4)
            .Columns.RemoveAt(4)
            .Columns.RemoveAt(4)
            .Columns(TxtCol.No).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(TxtCol.Line).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(TxtCol.TVal).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(TxtCol.CVal).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(TxtCol.No).FillWeight = 75
            .Columns(TxtCol.Line).FillWeight = 75
            For i As Integer = 0 To _ErrTxt.Length - 1

                '比較データ項目格納
                .Rows.Add()
                .Rows(i).Cells(TxtCol.No).Value = i + 1
                .Rows(i).Cells(TxtCol.Line).Value = _ErrTxt(i).Line.ToString
                .Rows(i).Cells(TxtCol.TVal).Value = _ErrTxt(i).TVal
                .Rows(i).Cells(TxtCol.CVal).Value = _ErrTxt(i).CVal
                .Rows(i).Cells(TxtCol.No).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(TxtCol.Line).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Rows(i).Cells(TxtCol.TVal).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(TxtCol.CVal).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            Next
        End With
    End Sub
    ''' <summary>
    ''' Form作成時　初期設定(ユーザーモジュール)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadFormMod()
        ' All seven designer columns are used here, so none is removed.
        With DataGridView1
            'ヘッダー部設定
            .Columns(ModCol.No).HeaderText = My.Resources.COMPARE_NUMBER         'No.
            .Columns(ModCol.Sheettype).HeaderText = My.Resources.COMPARE_PROGRAMSHEET   'プログラムシート
            .Columns(ModCol.Page).HeaderText = My.Resources.COMPARE_PAGE                'ページ
            .Columns(ModCol.Order).HeaderText = My.Resources.COMPARE_EXECUTIVEORDER     '実行順序
            .Columns(ModCol.ModType).HeaderText = My.Resources.COMPARE_OBJECTTYPE       '対象
            .Columns(ModCol.TVal).HeaderText = My.Resources.COMPARE_TOOLDATA            'ツールデータ
            .Columns(ModCol.CVal).HeaderText = My.Resources.COMPARE_COMPARSON          '比較
            .Columns(ModCol.No).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(ModCol.Sheettype).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ModCol.Page).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(ModCol.Order).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns(ModCol.ModType).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ModCol.TVal).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ModCol.CVal).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ModCol.No).FillWeight = 75
            .Columns(ModCol.Page).FillWeight = 75
            .Columns(ModCol.Order).FillWeight = 75

            For i As Integer = 0 To _ErrMod.Length - 1

                '比較データ項目格納
                .Rows.Add()
                .Rows(i).Cells(ModCol.No).Value = i + 1
                .Rows(i).Cells(ModCol.Sheettype).Value = _ErrMod(i).SheetName
                .Rows(i).Cells(ModCol.Page).Value = _ErrMod(i).Page
                .Rows(i).Cells(ModCol.Order).Value = _ErrMod(i).Order
                .Rows(i).Cells(ModCol.ModType).Value = _ErrMod(i).PartsType
                .Rows(i).Cells(ModCol.TVal).Value = _ErrMod(i).TVal
                .Rows(i).Cells(ModCol.CVal).Value = _ErrMod(i).CVal
                .Rows(i).Cells(ModCol.No).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(ModCol.Sheettype).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                ' Page and Order are right-aligned per cell, which also makes them print
                ' right-aligned.
                .Rows(i).Cells(ModCol.Page).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Rows(i).Cells(ModCol.Order).Style.Alignment = DataGridViewContentAlignment.MiddleRight
                .Rows(i).Cells(ModCol.ModType).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(ModCol.TVal).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(ModCol.CVal).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            Next
        End With
    End Sub

    ''' <summary>
    ''' Form作成時　初期設定(変換パラメータ)
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadFormConvPara()

        '2017/04/05　項目を増やしたので複数名を設定する
        With DataGridView1
            'ヘッダー部設定
            .Columns(ConvParaCol.No).HeaderText = My.Resources.CONVERT_NUMBER              '番号
            .Columns(ConvParaCol.BeforePara).HeaderText = My.Resources.CONVERT_BEFOREPARA        '変換前
            .Columns(ConvParaCol.BeforeData).HeaderText = My.Resources.CONVERT_BEFOREDATA            '値
            .Columns(ConvParaCol.AfterPara).HeaderText = My.Resources.CONVERT_AFTERPARA          '変換後
            .Columns(ConvParaCol.AfterData).HeaderText = My.Resources.CONVERT_AFTERDATA          '値
            .Columns(ConvParaCol.Result).HeaderText = My.Resources.CONVERT_RESULT           '結果
            ' Drops the seventh designer column so the six ConvParaCol columns remain.
            .Columns.RemoveAt(6)
            .Columns(ConvParaCol.No).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ConvParaCol.BeforePara).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ConvParaCol.BeforeData).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ConvParaCol.AfterPara).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ConvParaCol.AfterData).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ConvParaCol.Result).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns(ConvParaCol.No).FillWeight = 75
            For i As Integer = 0 To _CnvPara.Length - 1

                '変換パラメータ項目格納
                .Rows.Add()
                .Rows(i).Cells(ConvParaCol.No).Value = i + 1
                .Rows(i).Cells(ConvParaCol.BeforePara).Value = _CnvPara(i).beforePara
                .Rows(i).Cells(ConvParaCol.BeforeData).Value = _CnvPara(i).beforeData
                .Rows(i).Cells(ConvParaCol.AfterPara).Value = _CnvPara(i).afterPara
                .Rows(i).Cells(ConvParaCol.AfterData).Value = _CnvPara(i).afterData
                .Rows(i).Cells(ConvParaCol.Result).Value = _CnvPara(i).Result
                ' BottomLeft rather than a Middle value; for printing, any alignment other than
                ' MiddleRight is drawn left-aligned.
                .Rows(i).Cells(ConvParaCol.No).Style.Alignment = DataGridViewContentAlignment.BottomLeft
                .Rows(i).Cells(ConvParaCol.BeforePara).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(ConvParaCol.BeforeData).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(ConvParaCol.AfterPara).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(ConvParaCol.AfterData).Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                .Rows(i).Cells(ConvParaCol.Result).Style.Alignment = DataGridViewContentAlignment.MiddleLeft

            Next

        End With

        ' Hiding the CSV button also makes PrintListView print the conversion title, since it
        ' tests BtnCSV.Visible; OK moves into the freed place.
        BtnCSV.Visible = False
        BtnOK.Left = BtnCSV.Left
        ' Replaces the title set in Load, including any appended file name.
        Me.Text = My.Resources.COVERT_DIF
    End Sub

    ''' <summary>
    ''' 一覧のデータをCSVに出力する
    ''' </summary>
    ''' <param name="WriteFileName"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OutPutCsv(ByVal WriteFileName As String, ByVal CompareFileName As String) As Boolean
        'ファイル名をファイルの一番先頭行に書き込む(CSV出力以外では出力なし)
        If CmpFileName <> "" Then
            ' Creates or truncates the file only when a file name is set; otherwise the header
            ' write below starts the file. The text written is the CompareFileName argument, and
            ' both callers pass CmpFileName.
            My.Computer.FileSystem.WriteAllText(WriteFileName, Common.EscapeCSV(CompareFileName) & vbCrLf, False, System.Text.Encoding.Default)
        End If

        '見出し行を作成
        Dim str_header As String = ""
        ' Every header text goes through Common.EscapeCSV and is joined by commas, the last one
        ' followed by CRLF, so three columns give A,B,C plus a line break.
        For col As Integer = 0 To Me.DataGridView1.Columns.Count - 1
            If col = Me.DataGridView1.Columns.Count - 1 Then
                str_header &= Common.EscapeCSV(Me.DataGridView1.Columns(col).HeaderText) & vbCrLf
            Else
                str_header &= Common.EscapeCSV(Me.DataGridView1.Columns(col).HeaderText) & ","
            End If
        Next
        '見出し行を出力
        If CmpFileName <> "" Then
            ' Appending here keeps the name line; without a name the header write starts the file
            ' afresh, so an older file at the same path is replaced either way.
            My.Computer.FileSystem.WriteAllText(WriteFileName, str_header, True, System.Text.Encoding.Default)
        Else
            My.Computer.FileSystem.WriteAllText(WriteFileName, str_header, False, System.Text.Encoding.Default)
        End If


        ' Each grid row becomes one CSV line, a Nothing cell value becoming an empty field, and
        ' each line is appended to the file with its own write.
        Dim td As String
        '明細のデータsを出力
        For row As Integer = 0 To Me.DataGridView1.Rows.Count - 1
            '一行分のデータを作成
            td = ""
            For col As Integer = 0 To Me.DataGridView1.Columns.Count - 1
                If col = Me.DataGridView1.Columns.Count - 1 Then
                    If IsNothing(Me.DataGridView1.Rows(row).Cells(col).Value) Then
                        td &= Common.EscapeCSV(String.Empty) & vbCrLf
                    Else
                        td &= Common.EscapeCSV(Me.DataGridView1.Rows(row).Cells(col).Value.ToString) & vbCrLf
                    End If
                Else
                    If IsNothing(Me.DataGridView1.Rows(row).Cells(col).Value) Then
                        td &= Common.EscapeCSV(String.Empty) & ","
                    Else
                        td &= Common.EscapeCSV(Me.DataGridView1.Rows(row).Cells(col).Value.ToString) & ","
                    End If

                End If
            Next
            '指定されたファイルにテキストを一行出力
            My.Computer.FileSystem.WriteAllText(WriteFileName, td, True, System.Text.Encoding.Default)
        Next

    End Function
    ''' <summary>
    ''' 印刷設定
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="pd"></param>
    ''' <remarks></remarks>
    Private Sub PrintSettings(ByVal e As EventArgs, ByRef pd As Printing.PrintDocument)
        ' PrintDocument オブジェクトを生成し，
        ' PrintPage イベントハンドラを設定する
        pd = New Printing.PrintDocument()
        ' Attaching evt_PrintPage to the new document is what links this job to the form's page
        ' drawing.
        AddHandler pd.PrintPage, AddressOf evt_PrintPage

        '印刷前にWriteHeaderFooter_PreviewLayoutに通すと印刷範囲の設定内容が反映される
        Init_Print(e)

        '余白を設定
        Dim wPrinting As New Printing.Margins(0, 0, 0, 40)
        ' Margins are left, right, top and bottom in hundredths of an inch; only the bottom has
        ' 40, so MarginBounds, and thus pX to pH, cover most of the page.
        pd.DefaultPageSettings.Margins = wPrinting

    End Sub

    ''' <summary>
    ''' 印刷初期化
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Init_Print(ByVal e As EventArgs)

        'ページ数の初期化
        intWritedCnt = 0
        ' Fonts from an earlier print job are disposed before new ones replace them.
        If Font_Header IsNot Nothing Then Font_Header.Dispose()
        If Font_DataArea IsNot Nothing Then Font_DataArea.Dispose()
        If Font_Footer IsNot Nothing Then Font_Footer.Dispose()
        Font_Header = New Font(Me.Font.Name, HEADER_FONT_SIZE, FontStyle.Bold)
        Font_DataArea = New Font(Me.Font.Name, DATA_AREA_FONT_SIZE, FontStyle.Regular)
        Font_Footer = New Font(Me.Font.Name, FOOTER_FONT_SIZE, FontStyle.Regular)
        ' Common.Fit_Width wraps the cells measuring with Common's data font, which only PrintInitialized sets.
        Common.PrintInitialized(Me, HEADER_FONT_SIZE, DATA_AREA_FONT_SIZE, FOOTER_FONT_SIZE, CmpFileName, Me.Text, Nothing)
        CurrentPage = 0

    End Sub
    ''' <summary>
    ''' リスト表示内容印刷
    ''' </summary>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintListView(ByVal e As Printing.PrintPageEventArgs)
        ' A value of -1 stands for the header row: every page begins by printing the column
        ' headers, then data rows.
        Dim intListRowCnt As Integer                    '一覧の書込み行No
        Dim Y_OffseCnt As Integer = 0              'Ｙ軸座標オフセット用
        Dim strArrayData()() As String = Nothing    '一覧の書込み文字列一時保管用
        Dim intArrayRowCnt As Integer
        Dim blnConvTypeFlg As Boolean = False
        ' A hidden CSV button marks conversion mode, which prints the conversion title instead of
        ' the comparison title.
        If Not BtnCSV.Visible Then
            blnConvTypeFlg = True
        End If
        If blnConvTypeFlg Then
            WriteHeaderFooter(e, My.Resources.COVERT_DIF)
        Else
            WriteHeaderFooter(e, My.Resources.COMPARE_DIF)
        End If
        Dim Y As Single
        ' Local copies of the edges WriteHeaderFooter has just computed for this page.
        Dim __X_Start As Single = X_Start
        Dim __X_End As Single = X_End
        Dim __Y_Start As Single = Y_Start
        Dim __Y_End As Single = Y_End

        ' Each wrapped text line is drawn in a band of this height.
        Dim __STR_HIGHT As Integer = Cyousei_20
        '   @@　　　　　　初期設定　　　　@@
        intListRowCnt = -1

        'ディスプレイ主画面のフィールドの画面表示列数分の幅を求める(区切り線用）
        Dim sglColWidth As Single = (__X_End - __X_Start) / DataGridView1.Columns.Count
        ' sglColWidth gives every printed column the same width: the table width divided by the
        ' column count, so 660 units over 6 columns gives 110 each, whatever the on-screen widths.
        Dim Y_Current As Single
        Dim Y_Next As Single
        Dim Y_Bottom As Single
        Dim wCntvar As Integer
        With e.Graphics

            ' The Finally block draws the closing horizontal line, the column dividers and both
            ' side borders down to Y, also when the page ends early through Exit Sub.
            Try
                '開始ラインを表示
                .DrawLine(Pens.Black, __X_Start, __Y_Start, __X_End, __Y_Start)

                ' Each pass prints one grid row, or the header row at -1, possibly spread over
                ' several wrapped lines.
                Do

                    'デフォルトの印刷開始位置Ｙにオフセット値を加算
                    Y_Current = __STR_HIGHT * Y_OffseCnt

                    'Ｙ路線引座標値を取得
                    Y = __Y_Start + Y_Current

                    '印刷開始時の処理(出力行のセットと印刷データの作成）

                    '改行後の処理
                    '改行後の出力行をセット
                    '改行後は値を入れておいた…(初期化を行うため)
                    If blnLoopflg AndAlso intListRowCnt >= 0 Then

                        'Do句の処理を行う場合（改ページ後は見出し行を書いてから続きの行へ）
                        intListRowCnt = intWritedCnt
                        ' Reached on a continued page right after its header row: jumps to the row
                        ' that did not fit on the previous page. Being an ElseIf chain, the
                        ' end-of-rows test is not made on this pass.
                        blnLoopflg = False

                    ElseIf intListRowCnt > DataGridView1.Rows.Count - 1 Then

                        'Loop文の終了する時
                        Exit Do

                    End If

                    '一行あたりの項目の最大行数を求める
                    wCntvar = GetMaxRowCnt(intListRowCnt, strArrayData, sglColWidth, e)

                    '一行あたりの印刷後Ｙ軸の値を取得
                    Y_Next = __STR_HIGHT * (Y_OffseCnt + wCntvar)
                    ' Bottom the row would reach: with Y_Start 120, five bands already used and a
                    ' row wrapping to 3 lines, it is 120 + 20 × 8 = 280, which must stay below
                    ' Y_End.
                    Y_Bottom = __Y_Start + Y_Next

                    'Ｙ軸の印刷後の値と印刷許可Ｙ軸の値比べる
                    If Y_Bottom >= __Y_End Then

                        'Trueの場合　印刷終了の処理にまわる

                        intWritedCnt = intListRowCnt
                        ' The row does not fit: remember it, ask for another page and leave; the
                        ' next PrintPage call prints the headers and then resumes at intWritedCnt.
                        blnLoopflg = True

                        e.HasMorePages = True

                        Exit Sub

                    End If

                    '一行あたり最大印刷行数で印刷処理
                    For intArrayRowCnt = 0 To wCntvar - 1

                        'ラインの改行処理
                        If intArrayRowCnt <> 0 Then
                            ' Each further wrapped line moves down one band; the first line uses
                            ' the Y computed at the top of the pass.
                            Y_OffseCnt += 1
                            Y_Current = __STR_HIGHT * Y_OffseCnt
                            Y = __Y_Start + Y_Current
                        End If

                        ' strArrayData holds one array of wrapped lines per column; a column with
                        ' fewer lines than wCntvar draws nothing on the lower lines.
                        For C As Integer = 0 To UBound(strArrayData)
                            If intListRowCnt = -1 Then
                                'ヘッダー行の書込み
                                If strArrayData(C).Length > intArrayRowCnt Then
                                    ' Header texts are always left-aligned; the Y offset centres
                                    ' the font in its band by moving down half the band and up
                                    ' half the font height.
                                    .DrawString(strArrayData(C)(intArrayRowCnt), _
                                    Font_DataArea, Brushes.Black, __X_Start + 2 + sglColWidth * (C), _
                                    CSng((Y + __STR_HIGHT / 2) - (Font_DataArea.Height / 2)), LeftAlign)
                                End If
                            ElseIf DataGridView1.Rows(intListRowCnt).Cells(C).Style.Alignment = DataGridViewContentAlignment.MiddleRight Then
                                'データの右寄せ書込み
                                If strArrayData(C).Length > intArrayRowCnt Then
                                    ' With Far alignment the x given is the right edge of column C
                                    ' plus 2, so right-aligned text ends at the column divider.
                                    .DrawString(strArrayData(C)(intArrayRowCnt), _
                                    Font_DataArea, Brushes.Black, __X_Start + 2 + sglColWidth * (C + 1), _
                                    CSng((Y + __STR_HIGHT / 2) - (Font_DataArea.Height / 2)), RightAlign)
                                End If
                            Else
                                'レコードデータの書込み
                                If strArrayData(C).Length > intArrayRowCnt Then
                                    .DrawString(strArrayData(C)(intArrayRowCnt), _
                                    Font_DataArea, Brushes.Black, __X_Start + 2 + sglColWidth * (C), _
                                    CSng((Y + __STR_HIGHT / 2) - (Font_DataArea.Height / 2)), LeftAlign)
                                End If
                            End If
                        Next
                    Next
                    '一行ごとのラインを書込み
                    .DrawLine(Pens.Black, __X_Start, Y + __STR_HIGHT, __X_End, Y + __STR_HIGHT)

                    ' The next row starts one band below the last wrapped line, on the separator
                    ' just drawn, so Y at the top of the next pass equals that line.
                    Y_OffseCnt += 1

                    '書込み行の更新
                    intListRowCnt += 1

                Loop
                '印刷終了処理
                intWritedCnt = 0
                ' All rows are printed: the resume row is reset so the next job starts at the top.
                e.HasMorePages = False
            Catch ex As Exception
                Throw
            Finally
                '縦線の終了印刷
                .DrawLine(Pens.Black, __X_Start, Y, __X_End, Y)

                For intClC As Integer = 0 To DataGridView1.Columns.Count - 1
                    ' Column dividers at each multiple of sglColWidth, running from the table top
                    ' down to Y, the last separator reached.
                    .DrawLine(Pens.Black, __X_Start + sglColWidth * intClC, __Y_Start, __X_Start + sglColWidth * intClC, Y)
                Next

                '枠の印刷終了処理
                .DrawLine(Pens.Black, __X_Start, __Y_Start, __X_Start, Y)
                .DrawLine(Pens.Black, __X_End, __Y_Start, __X_End, Y)
            End Try

        End With

    End Sub


    ''' <summary>
    ''' DataGridView用
    ''' 与えられた指定された列の文字列を指定幅に分割することによって、一行に対しての最大行数を取得する
    ''' </summary>
    ''' <param name="intListRowCnt">取得対象行</param>
    ''' <param name="DivStr">取得文字列保管用配列(返り値用)</param>
    ''' <param name="MaxColWidth">一列あたりの最大幅</param>
    ''' <returns>Integer 配列の最大行数</returns>
    ''' <remarks></remarks>
    Private Function GetMaxRowCnt(ByVal intListRowCnt As Integer, _
            ByRef DivStr()() As String, _
            ByVal MaxColWidth As Single, _
            ByVal e As Printing.PrintPageEventArgs) As Integer

        ' Holds the texts of the requested row, or the header texts when intListRowCnt is -1; a
        ' Nothing value leaves its entry Nothing.
        Dim StrArray(0 To DataGridView1.Columns.Count - 1) As String    '文字列保管用(ArrayString)
        '2012/06/25 RowCntArray()をInteger型の可変長配列に変更
        Dim RowCntArray() As Integer    '各列に対しての最大行数保管用
        For iCnt As Integer = 0 To StrArray.Length - 1
            If intListRowCnt = -1 Then
                If Not IsNothing(DataGridView1.Columns(iCnt).HeaderText) Then
                    StrArray(iCnt) = DataGridView1.Columns(iCnt).HeaderText
                End If
            Else
                If Not IsNothing(DataGridView1.Rows(intListRowCnt).Cells(iCnt).Value) Then
                    StrArray(iCnt) = DataGridView1.Rows(intListRowCnt).Cells(iCnt).Value.ToString
                End If
            End If
        Next

        ' DivStr is rebuilt on every call, one entry per column, and handed back to PrintListView
        ' through ByRef.
        ReDim DivStr(DataGridView1.Columns.Count - 1)
        ReDim RowCntArray(DataGridView1.Columns.Count - 1)
        For intStrCnt As Integer = 0 To DivStr.Length - 1
            Dim ArrayStr() As String = Nothing
            ' Common.Fit_Width splits the text into lines that fit MaxColWidth; the number of
            ' lines for each column is recorded next to it.
            Common.Fit_Width(StrArray(intStrCnt), MaxColWidth, ArrayStr, e)
            DivStr(intStrCnt) = ArrayStr
            RowCntArray(intStrCnt) = DivStr(intStrCnt).Length
        Next

        ' Sorting ascending puts the largest count last, which is the row's line count: counts 1,
        ' 3, 2 sort to 1, 2, 3 and 3 is returned. Only the count array is sorted, so DivStr keeps
        ' its column order.
        Array.Sort(RowCntArray)
        Return RowCntArray(RowCntArray.Length - 1)

    End Function

    ''' <summary>
    ''' 改行後のヘッダー部フッター部の印刷
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="Title"></param>
    ''' <remarks></remarks>
    Private Sub WriteHeaderFooter(ByVal e As Printing.PrintPageEventArgs, ByVal Title As String)

        ' Draws the page frame and sets the table area; it must run before any row of the page is
        ' drawn, because X_Start, X_End, Y_Start and Y_End come from here.
        Dim Footer_Middle_CenterX As Single                     'ヘッダー部中心線からのラインの長さ
        Dim HeaderLine_X As Single                              'ヘッダー区切りライン
        Dim TitleLine_Y As Single                               'タイトル区切りラインの座標値
        Dim FooterLine_Y As Single                              'フッター区切りライン始まりのY座標
        Dim Footer_Y As Single                                  'フッター部と一覧の区切り線のY座標
        Dim PenObj As New Pen(Color.Black, 2)                   '区切り線用オブジェクト生成

        CurrentPage += 1

        '印刷開始時のＸ軸座標を設定
        X_Start = pX + 40

        '印刷終了時のＸ軸座標を設定
        X_End = X_Start + pW - 90

        ' With X_Start = pX + 40 and X_End = X_Start + pW - 90 the table is pW - 90 wide; pW 750
        ' gives 660, and this half-width of 330 centres the page number.
        Footer_Middle_CenterX = CInt((X_End - X_Start) / 2)

        '-------------------------------------------------------------------------------
        '	　　　　　　初期設定
        '-------------------------------------------------------------------------------
        'フォント設定
        Dim str As String

        '日付及び印字行Ｙ軸設定
        HeaderLine_X = pY + Font_Header.Height
        ' Layout in header-font heights h below pY: file name and date at 1h, thick rule at 2h,
        ' title at 4h; table rows then start one data-font height below the title and must end one
        ' data-font height plus 5 above the footer rule.
        TitleLine_Y = pY + Font_Header.Height * 2
        FooterLine_Y = pY + Font_Header.Height * 4

        ' The footer rule lies four footer-font heights above the bottom of the margin area; the
        ' page number is drawn one footer height above that bottom.
        Footer_Y = pY + pH - Font_Footer.Height * 4
        'ヘッダー部(表題)、フッター部(日付等)の作成
        e.Graphics.DrawString(CmpFileName, Font_Header, _
                Brushes.Black, X_Start, HeaderLine_X, LeftAlign)

        ' The date is right-aligned by subtracting its measured width from X_End.
        str = "DATE : " & DateTime.Today.ToString("yy/MM/dd")
        e.Graphics.DrawString(str, Font_Header, _
                Brushes.Black, X_End - Common.GetStrWidth(str, e, Font_Header), HeaderLine_X, LeftAlign)

        'ヘッダー部とタイトル区切りの二重線を印字
        e.Graphics.DrawLine(PenObj, X_Start, TitleLine_Y, X_End, TitleLine_Y)

        'タイトルの作成
        e.Graphics.DrawString(Title, Font_Header, _
                Brushes.Black, X_Start, FooterLine_Y)

        'フッター部と一覧の区切りの二重線を印字
        e.Graphics.DrawLine(PenObj, X_Start, Footer_Y, X_End, Footer_Y)
        PenObj.Dispose()

        ' ページ番号の印字
        e.Graphics.DrawString(CurrentPage.ToString, Font_Footer, _
                Brushes.Black, X_Start + Footer_Middle_CenterX - Common.GetStrWidth(CurrentPage.ToString, e, Font_Footer) / 2, pY + pH - Font_Footer.Height * 1)

        'タイトル区切り線よりデータ開始行Ｙ座標値セット
        Y_Start = FooterLine_Y + Font_DataArea.Height

        'フッター部と一覧の区切りの二重線より印字行終了Ｙ座標値セット
        Y_End = Footer_Y - Font_DataArea.Height - 5

        ' Both formats are rebuilt on every page, and only here is the copy made for RightAlign
        ' given Far alignment, before PrintListView draws any cell that uses it.
        LeftAlign.Dispose()
        RightAlign.Dispose()
        LeftAlign = New StringFormat(StringFormatFlags.NoClip)
        RightAlign = New StringFormat(LeftAlign)
        RightAlign.Alignment = StringAlignment.Far


    End Sub

End Class
