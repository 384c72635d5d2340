' Shows the results of a program check as a details list, one row per error or warning, and lets
' the user jump to the part involved, export the rows to CSV or print them. Assigning ErrList
' stores the array and calls DispErrList. That method turns each entry into a severity label, a
' description resource, a sheet name, a 1-based page and an object name, using GetSheetNameByID
' and GetObjectName. MyOwner should be set before ErrList, because GetObjectName asks MyOwner.Host
' for register marks on output-related states. Rows keep the array order, and
' ListView1_ItemActivate relies on that to map a selected row back to its entry.
Partial Public Class ProgramErrListForm

    ''' <summary>
    ''' Owner supplies the host (register lookups, CSV export, file name for printing), the parts
    ''' table and the jump to a faulty part.
    ''' </summary>
    Private _MyOwner As TELDATOR
    Public Property MyOwner() As TELDATOR
        Get
            Return _MyOwner
        End Get
        Set(ByVal Value As TELDATOR)
            _MyOwner = Value
        End Set
    End Property
    ''' <summary>
    ''' Nothing means no check result; the CSV and Print buttons are disabled in that case.
    ''' </summary>
    Private _ErrList() As TELDATOR.ErrList
    Public Property ErrList() As TELDATOR.ErrList()
        Get
            Return _ErrList
        End Get
        Set(ByVal Value As TELDATOR.ErrList())
            ' Storing first matters, since DispErrList reads _ErrList rather than Value.
            _ErrList = Value
            '一覧表示
            DispErrList()
        End Set
    End Property

    ''' <summary>
    ''' Rebuilds the whole list from _ErrList on each call, so repeated assignments never accumulate
    ''' rows.
    ''' </summary>
    Private Sub DispErrList()
        Dim str(4) As String
        Dim ImageKey As Integer
        Dim lvitem As ListViewItem
        Dim i As Integer
        Dim j As Integer

        ListView1.Items.Clear()
        ListView1.MultiSelect = False
        ListView1.View = View.Details
        ListView1.FullRowSelect = True
        ' An empty but non-Nothing array enables both buttons while adding no rows.
        BtnCSV.Enabled = Not IsNothing(_ErrList)
        BtnPrint.Enabled = Not IsNothing(_ErrList)
        If IsNothing(_ErrList) Then
            Exit Sub
        End If

        Dim ErrState As TELDATOR.ErrState
        ' One row per entry, in array order, so row index i always corresponds to _ErrList(i).
        For i = 0 To _ErrList.Length - 1
            ErrState = _ErrList(i).State
            ' Errors use image index 0 and the error label, while warnings use image index 1 and
            ' the warning label. Column 1 is the description resource, and columns 2 to 4 give
            ' sheet, page and object.
            If ErrState = TELDATOR.ErrState.E_SizeOver Then
                ' データ容量オーバー
                ImageKey = 0
                str(0) = My.Resources.ERRLIST_ERR
                str(1) = My.Resources.ERR_DESC_DATASIZEOVER
                ' Size overflow concerns the whole data, so it has no sheet, page or object.
                str(2) = ""
                str(3) = ""
                str(4) = ""

            ElseIf ErrState = TELDATOR.ErrState.E_CTLFunc Then
                ImageKey = 0
                str(0) = My.Resources.ERRLIST_ERR
                str(1) = My.Resources.ERR_DESC_CTLMODE
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                ' PageIndex is zero-based; for example PageIndex 0 is shown as page 1.
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.E_DoubleByte Then
                ' 2バイト文字
                ImageKey = 0
                str(0) = My.Resources.ERRLIST_ERR
                str(1) = My.Resources.ERR_DESC_2BYTECHAR
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.E_NOSetting Then
                ' 未設定
                ImageKey = 0
                str(0) = My.Resources.ERRLIST_ERR
                str(1) = My.Resources.ERR_DESC_UNSET_REG
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.E_NODefine Then
                ' 未定義ラベル
                ImageKey = 0
                str(0) = My.Resources.ERRLIST_ERR
                str(1) = My.Resources.ERR_DESC_UNDIFINED_SUB
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.E_PGM Then
                ' プログラム普通
                ImageKey = 0
                str(0) = My.Resources.ERRLIST_ERR
                str(1) = My.Resources.ERR_DESC_PGM
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.E_PGMOrder Then
                ' プログラム順番
                ImageKey = 0
                str(0) = My.Resources.ERRLIST_ERR
                str(1) = My.Resources.ERR_DESC_PGM_ORDER
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.E_SUBOUT Then
                ' サブ出力
                ImageKey = 0
                str(0) = My.Resources.ERRLIST_ERR
                str(1) = My.Resources.ERR_DESC_SUBOUT
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.W_OUTTerminal Then
                ' 出力接点オーバー
                ImageKey = 1
                str(0) = My.Resources.ERRLIST_WARNING
                str(1) = My.Resources.ERR_DESC_OUTTERMINAL
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.W_ModuleOver Then
                ' モジュールオーバー
                ImageKey = 1
                str(0) = My.Resources.ERRLIST_WARNING
                str(1) = My.Resources.ERR_DESC_MODULE_OVER
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.W_SUB_SSUB Then
                ' サブ、スモールサブ出力接点未使用
                ImageKey = 1
                str(0) = My.Resources.ERRLIST_WARNING
                str(1) = My.Resources.ERR_DESC_SUB_OUTTERMINAL
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.W_NOSetting_SUBOUT Then
                ' サブ、スモールサブ出力接点未設定
                ImageKey = 1
                str(0) = My.Resources.ERRLIST_WARNING
                ' Shares its description resource with E_NOSetting, so only the warning label in
                ' column 0 tells the two apart.
                str(1) = My.Resources.ERR_DESC_UNSET_REG
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            ElseIf ErrState = TELDATOR.ErrState.W_ERR_WAR_OVER Then
                ' エラーワーニング一覧登録オーバー
                ImageKey = 1
                str(0) = My.Resources.ERRLIST_WARNING
                str(1) = My.Resources.MSG_ERRLIST_OVER
                ' This entry marks that the list itself hit its limit, so it carries no location.
                str(2) = ""
                str(3) = ""
                str(4) = ""

            ElseIf ErrState = TELDATOR.ErrState.W_LimitUseOverMathModule Then
                '使用限界数の警告　2016/11/29
                '使用限界数を超えるとNGとしてしまうモジュールが警告
                'モジュールオーバー
                ImageKey = 1
                str(0) = My.Resources.ERRLIST_WARNING
                ' Shares the module-over description with W_ModuleOver; GetObjectName returns the
                ' key name for both.
                str(1) = My.Resources.ERR_DESC_MODULE_OVER
                str(2) = GetSheetNameByID(_ErrList(i).PartsInfoData.SheetType, _ErrList(i).PartsInfoData.SheetNO)
                str(3) = (_ErrList(i).PartsInfoData.PageIndex + 1).ToString
                str(4) = GetObjectName(_ErrList(i))

            End If
            ' The Integer argument is an image index into the list view's image list. Adding
            ' subitems 1 to 4 gives every row five columns, which the CSV export, printing and
            ' CheckAddErrList all expect.
            lvitem = ListView1.Items.Add(str(0), ImageKey)
            For j = 1 To 4
                lvitem.SubItems.Add(str(j))
            Next
        Next
    End Sub

    ' 同じエラー、ワーニングデータがある場合にはFalseを返す
    Private Function CheckAddErrList(ByVal ErrList As System.Windows.Forms.ListView, ByVal strItem() As String) As Boolean
        Dim max As Integer
        Dim i As Integer
        ' Returns True only when strItem has at least five texts and no existing row matches them
        ' all. A Nothing or short array gives False.
        If IsNothing(strItem) = True Then
            Return False
        End If
        If strItem.Length < 5 Then
            Return False
        End If
        max = ErrList.Items.Count - 1
        For i = 0 To max
            ' A row with fewer than five columns stops the scan and reports False, as if it were a
            ' duplicate.
            If ErrList.Items(i).SubItems.Count < 5 Then
                Return False
            End If
            ' Texts are compared exactly, case included, on all five columns; a single differing
            ' column keeps the scan going.
            If ErrList.Items(i).SubItems(0).Text.Equals(strItem(0)) And _
                ErrList.Items(i).SubItems(1).Text.Equals(strItem(1)) And _
                ErrList.Items(i).SubItems(2).Text.Equals(strItem(2)) And _
                ErrList.Items(i).SubItems(3).Text.Equals(strItem(3)) And _
                ErrList.Items(i).SubItems(4).Text.Equals(strItem(4)) Then
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' Linear search of the owner's parts table by PartsID. Returns the first match, or Nothing
    ''' when no part has that ID.
    ''' </summary>
    Private Function GetPartsInfo(ByVal ID As Integer) As YSSAddin.ITELDATOR.PartsInfo
        Dim i As Integer
        For i = 0 To MyOwner.PartsInfos.Length - 1
            If (MyOwner.PartsInfos(i).PartsID = ID) Then
                Return MyOwner.PartsInfos(i)
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Builds the sheet label shown in column 2. For example, TypeSUB with 3 gives "SUB@3" and
    ''' TypeCSCPR with 2 gives "SUB@CSCPR2". TypeSIMPR ignores the number, and any other type yields
    ''' an empty string.
    ''' </summary>
    Private Function GetSheetNameByID(ByVal SheetType As YSSAddin.ITELDATOR.TypeSheet, ByVal SheetNo As Integer) As String
        Dim SheetName As String = ""
        Select Case SheetType
            Case YSSAddin.ITELDATOR.TypeSheet.TypeMAIN
                ' MAIN
                SheetName = "MAIN"

            Case YSSAddin.ITELDATOR.TypeSheet.TypeSUB
                ' SUB
                SheetName = "SUB@" & SheetNo.ToString

            Case YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
                ' SSUB
                SheetName = "SSUB@" & SheetNo.ToString

            Case YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR
                SheetName = "SUB@CSCPR" & SheetNo.ToString

            Case YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR
                SheetName = "SUB@SIMPR"

            Case Else

        End Select
        Return SheetName
    End Function

    ' OBJECTを返す
    Private Function GetObjectName(ByVal ErrList As TELDATOR.ErrList) As String
        ' Picks the object column text by state. Part-based states return the part's key name,
        ' output-related ones resolve it to a register mark through the host, and states not
        ' listed fall through to an empty string.
        Dim State As TELDATOR.ErrState = ErrList.State
        If State = TELDATOR.ErrState.E_SizeOver Then
            ' データ容量オーバー
            Return ""
        ElseIf State = TELDATOR.ErrState.E_CTLFunc Then
            ' 制御命令使用
            Return ErrList.PartsInfoData.KeyName
        ElseIf State = TELDATOR.ErrState.E_DoubleByte Then
            ' 2バイト文字
            If ErrList.PartsInfoData.PartsID = -1 Then
                ' The code treats PartsID -1 as the page title rather than a part's comment.
                Return My.Resources.OBJECT_PAGETITLE
            Else
                Return My.Resources.OBJECT_COMMENT
            End If
        ElseIf State = TELDATOR.ErrState.E_NOSetting Or _
                State = TELDATOR.ErrState.W_NOSetting_SUBOUT Then
            ' 未設定
            Select Case ErrList.PartsInfoData.PartsType
                Case YSSAddin.ITELDATOR.TypePartsInfo.TypeModule
                    Return ErrList.PartsInfoData.KeyName
                ' Output parts are shown by the host's register mark for their key name, looked up
                ' with the owner's PARA_VER.
                Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput, YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN
                    '　Mod 2015/08/03 Host.GetDRegInfoByKeynameは2つのパラメータが必要
                    Dim RegInfo As YSSAddin.IYSS_Host.DRegisterInfo = MyOwner.Host.GetDRegInfoByKeyname(ErrList.PartsInfoData.KeyName, MyOwner.PARA_VER)
                    Return RegInfo.sDRegMark
                Case YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT
                    ' Fixed text, since a sub output is shown without a key name.
                    Return "SUB OUT"
                Case Else
                    Return ""
            End Select
        ElseIf State = TELDATOR.ErrState.E_NODefine Then
            ' 未定義ラベル
            Return ErrList.PartsInfoData.KeyName
        ElseIf State = TELDATOR.ErrState.E_PGM Or _
                State = TELDATOR.ErrState.E_PGMOrder Then
            ' プログラム普通、ＰＧＭ順序
            Return ErrList.PartsInfoData.KeyName
        ElseIf State = TELDATOR.ErrState.E_SUBOUT Then
            ' サブ出力
            Return "SUB OUT"
        ElseIf State = TELDATOR.ErrState.W_OUTTerminal Then
            ' 出力接点オーバー
            '　Mod 2015/08/03 Host.GetDRegInfoByKeynameは2つのパラメータが必要
            Dim RegInfo As YSSAddin.IYSS_Host.DRegisterInfo = MyOwner.Host.GetDRegInfoByKeyname(ErrList.PartsInfoData.KeyName, MyOwner.PARA_VER)
            ' Same host lookup as for unset outputs, so a warning row shows the register mark
            ' instead of the raw key name.
            Return RegInfo.sDRegMark
        ElseIf State = TELDATOR.ErrState.W_ModuleOver Then
            ' モジュールオーバー
            Return ErrList.PartsInfoData.KeyName
        ElseIf State = TELDATOR.ErrState.W_SUB_SSUB Then
            ' サブ、スモールサブ出力接点未使用
            '　Mod 2015/08/03 Host.GetDRegInfoByKeynameは2つのパラメータが必要
            Dim RegInfo As YSSAddin.IYSS_Host.DRegisterInfo = MyOwner.Host.GetDRegInfoByKeyname(ErrList.PartsInfoData.KeyName, MyOwner.PARA_VER)
            Return RegInfo.sDRegMark
        ElseIf State = TELDATOR.ErrState.W_LimitUseOverMathModule Then
            '使用限界数の警告　2016/11/29
            '使用限界数を超えるとNGとしてしまうモジュールが警告
            ' モジュールオーバー
            Return ErrList.PartsInfoData.KeyName
        End If
        ' Any state without a branch above gets an empty object column.
        Return ""
    End Function
    Private Sub ListView1_ItemActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.ItemActivate
        Dim LvObj As System.Windows.Forms.ListView = CType(sender, System.Windows.Forms.ListView)
        Dim Index As Integer
        ' MultiSelect is off, so there is exactly one selected index on activation. Because rows
        ' follow array order, it indexes _ErrList directly.
        Index = LvObj.SelectedIndices.Item(0)
        ' A size overflow has no part to show, so activating it does nothing.
        If _ErrList(Index).State = TELDATOR.ErrState.E_SizeOver Then
            ' データオーバーはフィードバックなし
            Exit Sub
        End If
        '対象Partsをアクティブにする
        MyOwner.JumpProgramErr(_ErrList(Index))
    End Sub

    Public Sub New()
        ' InitializeComponent must run first, so ListView1 and the buttons exist before ErrList is
        ' assigned.
        MyBase.New()

        'このメソッドは、Windows フォーム デザイナで必要です。
        InitializeComponent()

        'InitializeComponent() 呼び出しの後で初期化を追加

    End Sub

    Private Sub BtnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Only closes the form; the owner keeps whatever state it had.
        Me.Close()
    End Sub

    Private Sub BtnCSV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnCSV.Click
        ' Passes the displayed columns and rows, so the CSV holds the same texts the user sees,
        ' including resource strings.
        MyOwner.Host.SaveCSV(ListView1.Columns, ListView1.Items)
    End Sub

    Private Sub BtnPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        ' Using disposes the print document after printing or after an exception, so the PrintPage
        ' handler added below goes with it.
        Using Printdocument As New System.Drawing.Printing.PrintDocument
            Try

                '印刷にはPrintDialogコンポーネントの設定を使用します
                Dim pdi As New System.Windows.Forms.PrintDialog
                '印刷ボタンがクリックされたときのイベントハンドラを追加します
                AddHandler Printdocument.PrintPage, AddressOf Common.PrintPageEventHandler

                '印刷する列幅
                Dim colreratio As Single() = {0.1F, 0.4F, 0.2F, 0.1F, 0.2F}

                '共通処理の初期化
                Common.PrintListView = ListView1
                ' Common keeps the list view and print settings in shared members, so they must be
                ' set before Print raises PrintPage. The column ratios add up to 1.0, one fraction
                ' for each of the five columns.
                Common.PrintInitialized(Me, 8, 10, 5, MyOwner.Host.FileName, Me.Text, colreratio)

                ' Margins are in hundredths of an inch, so only the bottom gets space, about 0.4
                ' inch.
                Printdocument.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(0, 0, 0, 40)

                '印刷するドキュメントを設定します
                pdi.Document = Printdocument
                'ダイアログに［ファイルに出力する］チェックボックスを表示しない
                pdi.AllowPrintToFile = False

                '印刷ダイアログを表示する
                If pdi.ShowDialog() = DialogResult.OK Then
                    'OKがクリックされた時は印刷処理する
                    Printdocument.Print()   '印刷処理開始
                End If

            Catch ex As Exception
                ' Any failure in setup, the dialog or printing is reported and the form stays
                ' open.
                MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
            End Try
        End Using
    End Sub
End Class
