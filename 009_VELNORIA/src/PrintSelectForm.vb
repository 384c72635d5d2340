' Lets the user tick which sections of the current data to print (data sheet, parameter list,
' event setup, program listing and control blocks), then previews or prints them through one
' PrintDocument. Preview and Print both call PrintSettings, which hooks evt_PrintPage, refills the
' work copy from the MDI parent in Read_Data and resets all page state in Init_Print. Each
' PrintPage call draws one page: evt_PrintPage picks a routine from Page_Flg, and that routine
' first calls WriteHeaderFooter, which also fixes the data-area bounds for the page. A routine
' that runs out of room saves its position in shared intWrited fields, sets blnLoopflg and
' requests another page; when its section ends it moves Page_Flg to the next ticked section in a
' fixed order. After the last section, Init_Print runs again so that a further pass over the same
' document starts from the first section.
Imports System.Drawing.Printing

''' <summary>
''' Expects to be shown as an MDI child of an MDIParent, with the YSS_Data property set before the
''' form loads; closing the form clears the parent's _printForm reference.
''' </summary>
Public Class PrintSelectForm
    ''' <summary>
    ''' Set in Load from MdiParent; every data lookup during printing (work data, XML resources,
    ''' parameter tables, register trees) goes through it, so printing needs the form to have loaded
    ''' as an MDI child first.
    ''' </summary>
    Private mdi As MDIParent
    ''' <summary>
    ''' Refilled by mdi.GetWorkData at every Preview or Print, so each run prints the parent's data
    ''' as it is at that moment; every page routine reads from this object, not from _m_YSS_Data.
    ''' </summary>
    Private Print_YSS_Data As New YSS_Data              '印刷実行時のワークエリア
    ''' <summary>
    ''' Only read by Load (model and controller-mode check) and through the YSS_Data property; if it
    ''' is still Nothing when Load runs, reading SystemData raises NullReferenceException.
    ''' </summary>
    Private _m_YSS_Data As YSS_Data                     '生成元のデータ

#Region "定数"
    '共通定数（変更の場合は同様にCreateBMPに要修正）
    Private Const HEADER_FONT_SIZE As Integer = 8
    ''' <summary>
    ''' Font_DataArea is built from this size and is also the font Fit_Width and GetStrWidth measure
    ''' with, so wrapping and column widths change with it; rows keep a fixed pitch of Cyousei_20,
    ''' so a taller font no longer fits inside one row.
    ''' </summary>
    Private Const DATA_AREA_FONT_SIZE As Integer = 10
    ''' <summary>
    ''' The footer font also sets the footer layout, because WriteHeaderFooter places the footer
    ''' rule and both footer lines at multiples of Font_Footer.Height above the bottom margin.
    ''' </summary>
    Private Const FOOTER_FONT_SIZE As Integer = 5
    ''' <summary>
    ''' Printed as the trigger text for EvtTrigger.Off and for any trigger value the enum does not
    ''' list.
    ''' </summary>
    Private Const OFF As String = "OFF"
    ''' <summary>
    ''' Placed between a label and its value in the header, for example the file-name label, this
    ''' text, then strFileName.
    ''' </summary>
    Private Const KORON As String = " : "

    ' 文字列矩形内での座標を決めるための定数
    Private Const Cyousei_5 As Integer = 5
    Private Const Cyousei_10 As Integer = 10
    ''' <summary>
    ''' Cyousei_20 is also the row pitch of every table on these pages (GyouKeisan,
    ''' strLongStrdgtHeight, intRowHeight) and a horizontal pad in the parameter columns, so
    ''' changing it moves both.
    ''' </summary>
    Private Const Cyousei_20 As Integer = 20
    Private Const Cyousei_40 As Integer = 40
    ''' <summary>
    ''' Used as the indent of program-listing text, leaving room for the four-character line number
    ''' at the data-area left edge.
    ''' </summary>
    Private Const Cyousei_50 As Integer = 50
    Private Const Cyousei_60 As Integer = 60
    ''' <summary>
    ''' Width of the colour swatches and of the event-picture slot; Data_Space = (intX_Div6 -
    ''' Cyousei_80) / 2 centres an item of this width in one sixth-width event column.
    ''' </summary>
    Private Const Cyousei_80 As Integer = 80

    ''' <summary>
    ''' Values held in Page_Flg; evt_PrintPage dispatches on them, and every section routine chooses
    ''' its successor by walking the checkboxes in this same order. Page_Flg is 0 until Init_Print
    ''' sets it.
    ''' </summary>
    Private Enum PageFlg
        DataSheet = 1
        ParameterData = 2
        EventData = 3
        Program = 4
        CtrlBlock = 5
    End Enum

    ''' <summary>
    ''' Indexes both the strTitle array in Print_DataSheet and the sub-routine it calls; Title_Num
    ''' holds one of these values while the data sheet prints.
    ''' </summary>
    Private Enum Title_No
        FileInfo = 0
        IO = 1
        PPara = 2
        KPara = 3
    End Enum

    ''' <summary>
    ''' Compared with the integer Trigger of each event in getStrTrigger.
    ''' </summary>
    Private Enum EvtTrigger
        Off = 0
        Zero_to_One = 1
        One_to_Zero = 2
    End Enum
#End Region

#Region "変数"
    ''' <summary>
    ''' Built once per run by GetSystemModel and drawn on the third header row of every page.
    ''' </summary>
    Private _Type_And_CtrlMode_And_HukaShiyoCd As String

    ''' <summary>
    ''' Built in Read_Data as a space, the application title, " R" and the major, minor and build
    ''' numbers, the last two padded to two digits: version 1.2.3 gives " &lt;title&gt; R1.02.3"
    ''' with build 3 padded to "03"; printed after PRINTED_BY in the footer.
    ''' </summary>
    Private _ToolName As String             'ランタイムバージョン
    ''' <summary>
    ''' Set True by ChkButton_CheckedChanged just before it clears ChkAll, so the ChkAll handler
    ''' leaves the other boxes alone; set False again whenever a section box is ticked.
    ''' </summary>
    Private blnCheckOffFlg As Boolean       'AllOFFのイベントで、OFFと判確させないようにするためのフラグ

    ''' <summary>
    ''' Filled in Read_Data from the "PNO_CTL_1700" selection table and indexed by
    ''' SystemData.ControllerMode when the header is drawn.
    ''' </summary>
    Private ControllerModes() As String         '制御機種
    ''' <summary>
    ''' Page_Flg chosen by Init_Print for the first page; every end-of-document branch copies it
    ''' back into Page_Flg, so another pass over the document starts at the first ticked section
    ''' again.
    ''' </summary>
    Private intFirstPrintPageFlg As Integer     '初回印刷ページフラグ

    ''' <summary>
    ''' Kept across previews so the next Preview closes and disposes the old dialog before opening a
    ''' new one; FormClosed disposes the last one.
    ''' </summary>
    Private ppd As PrintPreviewDialog           '印刷プレビュー用のダイアログ

    'ページの印刷可能範囲（アプリ座標）
    Dim X As Integer
    ''' <summary>
    ''' X, Y, _Width and _Hight are copied from e.MarginBounds at the start of each page;
    ''' WriteHeaderFooter derives the header, footer and data-area positions from them.
    ''' </summary>
    Dim Y As Integer
    Dim _Width As Integer
    Dim _Hight As Integer

    '印刷範囲設定用
    Dim intX_DataAreaStart As Integer
    ''' <summary>
    ''' The four data-area bounds are written by WriteHeaderFooter on every page and read by each
    ''' section routine afterwards, so a routine must call WriteHeaderFooter before it draws.
    ''' </summary>
    Dim intX_DataAreaEnd As Integer
    Dim intY_DataAreaStart As Integer
    Dim intY_DataAreaEnd As Integer

    ''' <summary>
    ''' One sixth of the data-area width, the column unit of the parameter table and the event
    ''' table; with a data area 737 wide, 737 / 6 = 122.83 is stored as 123.
    ''' </summary>
    Dim intX_Div6 As Integer = 0
    ''' <summary>
    ''' Data-area left edge plus the measured width of "K100" in the data font, i.e. the boundary
    ''' between the P/K number column and the comment column of the parameter-comment pages.
    ''' </summary>
    Dim intX_ParaDiv As Integer

    'フォント
    Dim Font_Header As Font
    ''' <summary>
    ''' Created anew in Init_Print from the form's own font family on every run.
    ''' </summary>
    Dim Font_DataArea As Font
    Dim Font_Footer As Font

    ''' <summary>
    ''' Also serves as the TextProgramData index in Print_Program_Text and as the parent-node index
    ''' in Print_RegData; Init_Print resets it and each routine sets it back to 0 when its part is
    ''' done.
    ''' </summary>
    Dim intWritedCnt As Integer = 0               'DataSheet,Parameter,Eventにて、印刷済みデータ数を保持
    ''' <summary>
    ''' True while a routine has stopped part-way through a page; the next call of that routine
    ''' reads its saved intWrited positions, clears this flag and carries on from there.
    ''' </summary>
    Dim blnLoopflg As Boolean = False
    Dim blnFirstLoopFlg As Boolean = True

    Dim strFileName As String
    ''' <summary>
    ''' Incremented by WriteHeaderFooter before the page number is drawn; Init_Print sets it to 0,
    ''' so the first page reads Page1.
    ''' </summary>
    Dim CurrentPage As Integer = 1
    ''' <summary>
    ''' Evaluated once when the form is constructed, so every page of every preview or print from
    ''' this form shows that same time stamp.
    ''' </summary>
    Dim Print_Date As String = Format(Now, "yyyy/MM/dd  HH:mm:ss")
    ''' <summary>
    ''' Holds a PageFlg value; evt_PrintPage draws nothing when it names a section whose box is not
    ''' ticked.
    ''' </summary>
    Dim Page_Flg As Integer = 0
    ''' <summary>
    ''' Reset to FileInfo by Init_Print and advanced by each data-sheet sub-routine when it
    ''' finishes.
    ''' </summary>
    Dim Title_Num As Integer

    ''' <summary>
    ''' Wrapped-row index inside the file-information item that was cut off by a page break, used
    ''' when the item resumes on the next page.
    ''' </summary>
    Dim intWritedMemoRowCnt As Integer = 0
    ''' <summary>
    ''' While True, Print_Para gives the next heading two rows instead of three, omitting the blank
    ''' spacer row that would otherwise sit at the top of the page.
    ''' </summary>
    Dim blnPageTopFlg As Boolean   'パラメータ、イベントデータで、１ページ目に印刷する項目の切りかえに使用する
    ''' <summary>
    ''' Group, display and ParaInfo indices at which Print_Para stopped, restored on the next page
    ''' when blnLoopflg is set.
    ''' </summary>
    Dim intWritedGCnt As Integer = 0
    Dim intWritedDcnt As Integer = 0
    Dim intWritedParaCnt As Integer = 0

    ''' <summary>
    ''' Replaced each time Print_Program_Text takes up a TextProgramData entry; a resumed page
    ''' rebuilds it from the same entry.
    ''' </summary>
    Dim strDivTextProgramStr() As String                        'プログラムリストの１行（\n区切り）を配列に分割した文字列を格納
    ''' <summary>
    ''' Line number printed before each source line of the text listing; 1 after Init_Print, raised
    ''' once per source line, back to 1 when the listing ends.
    ''' </summary>
    Dim intRowNum As Integer

    'プログラム関連　**********************************************************
    Private PModuleDatas() As YSSAddin.ITELDATOR.PrintInfo        'プリントモジュール用のデータ
    ''' <summary>
    ''' PModuleDatas, PModulePageTitle and PModulePageName are parallel arrays built by Read_Data:
    ''' slot n holds the print data, title text and "name PageN" label of the n-th printable module
    ''' page.
    ''' </summary>
    Private PModulePageTitle() As String                        'ページタイトルを保持
    Private PModulePageName() As String                         'ページ名を保持
    ''' <summary>
    ''' Index into the three PModule arrays of the page Print_Program_Module draws next; one step
    ''' per printed page.
    ''' </summary>
    Dim intPModCnt As Integer                                   '印刷対象ページのインデックス
    ''' <summary>
    ''' Index of the LF-split line inside the current TextProgramData entry where the text listing
    ''' resumes.
    ''' </summary>
    Dim intWritedTxtPgRowCnt As Integer = 0
    ''' <summary>
    ''' Index of the wrapped piece inside that line where the text listing resumes.
    ''' </summary>
    Dim intWritedDivRowDataCnt As Integer = 0

    ''' <summary>
    ''' DrawConnectLine centres the square on the junction by subtracting DotLength \ 2, which is 2
    ''' for a side of 4.
    ''' </summary>
    Private Const DotLength As Single = 4.0  ' 導通点を表す四角の1辺の長さ

    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *
    '* * * * * * * * * * * * * * * 制御ブロック定数 * * * * * * * * * * * * * 
    '* * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * * *
#Region "制御ブロック定数を定義"
    ''' <summary>
    ''' States of the control-block pages: for each block a picture page (png), then its LOAD
    ''' register table (regLD), then its STORE register table (regST); Print_CtrlBlock moves from
    ''' one state to the next as each page completes.
    ''' </summary>
    Private Enum CtlBlkFlg
        IOpng
        IOregLD
        IOregST
        BSC1png
        BSC1regLD
        BSC1regST
        BSC2png
        BSC2regLD
        BSC2regST
        CSCpng
        CSCregLD
        CSCregST
        SSCpng
        SSCregLD
        SSCregST
    End Enum
#End Region

    ''' <summary>
    ''' Init_Print puts it back to IOpng, so the control-block section always opens with the IO
    ''' picture.
    ''' </summary>
    Private BlkFlg As CtlBlkFlg = CtlBlkFlg.IOpng

#End Region

    ''' <summary>
    ''' Source data the form inspects on Load; printing itself uses the copy fetched in Read_Data.
    ''' </summary>
    Public Property YSS_Data() As YSS_Data
        Get
            Return _m_YSS_Data
        End Get
        Set(ByVal Value As YSS_Data)
            _m_YSS_Data = Value
        End Set
    End Property

    Private Sub PrintSelectForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' CType raises InvalidCastException when the MDI parent is not an MDIParent.
        mdi = CType(Me.MdiParent, MDIParent)

        ' On a YS1700 in programmable mode, the program and control-block boxes start cleared. Their
        ' group is enabled only when mdi.IsPasswordLowLevel returns False. This must run before
        ' ChkAll is set below, because the ChkAll handler ticks those two boxes only while the
        ' group is enabled.
        If _m_YSS_Data.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 And
                _m_YSS_Data.SystemData.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then
            GrpPGFunction.Enabled = Not mdi.IsPasswordLowLevel(True, "")
            ChkProgram.Checked = False
            ChkCtrlBlock.Checked = False
        End If

        ' Ticking ChkAll fires CheckBoxAll_CheckedChanged, so all permitted section boxes start
        ' ticked.
        ChkAll.Checked = True

    End Sub

    ''' <summary>
    ''' The preview dialog lives as a separate MDI child, so it is closed with this form rather than
    ''' left showing pages from a form that no longer exists.
    ''' </summary>
    Private Sub PrintSelectForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' IsNothing guards the case where no preview was ever opened.
        If Not IsNothing(ppd) Then
            ppd.Dispose()
            ppd = Nothing
        End If

        'マップ印刷フォームを閉じる際にインスタンスを破棄
        mdi._printForm = Nothing
    End Sub
    '-----------------------------------------------------------------------------------------------------
    Private Sub CheckBoxAll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkAll.CheckedChanged
        ' Ticking ChkAll ticks the three data boxes always, and the program and control-block
        ' boxes only while their group is enabled.
        If ChkAll.Checked = True Then
            ChkDataSheet.Checked = True
            ChkParameter.Checked = True
            ChkEvent.Checked = True
            If GrpPGFunction.Enabled = True Then
                ChkProgram.Checked = True
                ChkCtrlBlock.Checked = True
            End If
        Else
            ' Unticking ChkAll directly clears every section box; when the untick came from a
            ' section box being cleared, blnCheckOffFlg is True and the remaining boxes keep their
            ' state.
            If ChkAll.Checked = False AndAlso blnCheckOffFlg = False Then
                ChkDataSheet.Checked = False
                ChkParameter.Checked = False
                ChkEvent.Checked = False
                ChkProgram.Checked = False
                ChkCtrlBlock.Checked = False
            End If
        End If

    End Sub
    '-----------------------------------------------------------------------------------------------------
    Private Sub ChkButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
    Handles ChkDataSheet.CheckedChanged, ChkParameter.CheckedChanged, ChkEvent.CheckedChanged, _
            ChkProgram.CheckedChanged, ChkCtrlBlock.CheckedChanged
        ' Clearing any section box unticks ChkAll with blnCheckOffFlg raised, so the other boxes
        ' stay as they are; ticking a box only lowers the flag and never re-ticks ChkAll, even
        ' when all five become ticked.
        If CType(sender, CheckBox).Checked = False Then
            blnCheckOffFlg = True
            ChkAll.Checked = False
        Else
            blnCheckOffFlg = False
        End If


    End Sub

    ''' <summary>
    ''' Builds a fresh PrintDocument and shows it in a non-modal preview docked in the MDI parent.
    ''' </summary>
    Private Sub ButtonPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPreview.Click
        'チェックがすべてOFFならば、プレビューをしない
        If ChkDataSheet.Checked = False And ChkParameter.Checked = False And ChkEvent.Checked = False And
        ChkProgram.Checked = False And ChkCtrlBlock.Checked = False Then
            ' With no section ticked, Init_Print would find no first page and nothing would print.
            Exit Sub
        End If

        Try
            Dim pd As PrintDocument = Nothing

            ' Only one preview exists at a time: an earlier dialog is closed and disposed, then a
            ' new one is made for the new document.
            If IsNothing(ppd) Then
                ppd = New PrintPreviewDialog
            Else
                ppd.Close()
                ppd.Dispose()
                ppd = Nothing
                ppd = New PrintPreviewDialog
            End If

            ' PrintSettings assigns pd through its ByRef parameter, so pd is Nothing until this
            ' call returns.
            PrintSettings(e, pd)

            '---------------------------------------------------------------------------------------------------
            'Print after pushing print button
            ppd.StartPosition = FormStartPosition.Manual
            ' Assigning the document does not render it; the pages are generated by the
            ' DrawToBitmap call that follows.
            ppd.Document = pd
            ' The pages are drawn here, before the preview joins the MDI parent: on Mono the modal helper form of the event
            ' pictures (getBMP) repaints every open form, which would restart a preview drawn on its first paint.
            ppd.PrintPreviewControl.DrawToBitmap(New Bitmap(1, 1), New Rectangle(0, 0, 1, 1))

            ' Made an MDI child only after its pages exist, then shown non-modally so the user can
            ' keep working in the parent.
            ppd.MdiParent = Me.MdiParent
            ppd.Show()

        Catch ex As Exception
            ' Any failure while building or rendering the document, including a missing settings
            ' file or image, ends up in this message box.
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Same document set-up as Preview, but sent to a printer chosen in PdDialog.
    ''' </summary>
    Private Sub ButtonPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click
        'データシート・パラメータデータのチェックがすべてOFFならば、印刷をしない
        If ChkDataSheet.Checked = False And ChkParameter.Checked = False And ChkEvent.Checked = False And
        ChkProgram.Checked = False And ChkCtrlBlock.Checked = False Then
            ' With every box cleared there is nothing for Init_Print to choose as a first page.
            Exit Sub
        End If

        Dim pd As PrintDocument = Nothing

        Try
            ' The document is fully set up before the dialog opens, so the dialog shows and edits
            ' the settings of this document.
            PrintSettings(e, pd)
            'ダイアログごとにプリントの設定を変えないのならば、ダイアログを出
            'す前に設定を行う（ダイアログを出してからOKボタンが押され初めて設定が行われるため）

            PdDialog.Document = pd
            ' Printing is limited to real printers; the print-to-file option is not offered.
            PdDialog.AllowPrintToFile = False

            If PdDialog.ShowDialog() = DialogResult.OK Then
                ' Print calls evt_PrintPage once per page until a routine leaves HasMorePages
                ' False.
                pd.Print()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

        ' Runs whether printing succeeded, failed or was cancelled; pd is never Nothing here
        ' because PrintSettings creates it before anything that can fail.
        pd.Dispose()

    End Sub

    ''' <summary>
    ''' Creates the document and prepares every field the page routines read; the order matters
    ''' because Init_Print uses the file name read by Read_Data.
    ''' </summary>
    Private Sub PrintSettings(ByVal e As System.EventArgs, ByRef pd As PrintDocument)
        ' A new document per run, so handlers attached to earlier documents never fire for this
        ' one.
        pd = New PrintDocument
        ' The same handler is also bound by Handles to the designer component PDoc, so both
        ' documents share one page state.
        AddHandler pd.PrintPage, AddressOf evt_PrintPage

        ' Must run before Init_Print: it sets strFileName and loads the work data, XML resources,
        ' PNG paths and module page list.
        Read_Data()

        ' Resets counters, fonts and the first section; afterwards the page margins are set to
        ' left, right and top 0 with a bottom margin of Cyousei_40.
        Init_Print(e)

        '印刷開始位置とマージンの設定（0, 0にするとプリンタ設定のデフォルト値を得る）
        pd.DefaultPageSettings.Margins = New Margins(0, 0, 0, Cyousei_40)

    End Sub

    ''' <summary>
    ''' Draws exactly one page per call by handing it to the routine of the current section; each
    ''' routine decides HasMorePages and which section follows.
    ''' </summary>
    Private Sub evt_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PDoc.PrintPage

        '印刷領域の座標を得る
        X = e.MarginBounds.X
        ' MarginBounds can differ between printers and between preview and print, so the bounds
        ' are read again on every page.
        Y = e.MarginBounds.Y

        _Width = e.MarginBounds.Width
        _Hight = e.MarginBounds.Height

        ' A section runs only if Page_Flg names it and its box is still ticked; if neither holds
        ' for any section, the page stays empty and HasMorePages keeps its default False, which
        ' ends the document.
        If ChkDataSheet.Checked = True And Page_Flg = PageFlg.DataSheet Then
            Print_DataSheet(e)
            Exit Sub
        End If

        ' Each branch returns at once, so one call can never draw two sections on one page.
        If ChkParameter.Checked = True And Page_Flg = PageFlg.ParameterData Then
            Print_Para(e)
            Exit Sub
        End If

        If ChkEvent.Checked = True And Page_Flg = PageFlg.EventData Then
            Print_Event(e)
            Exit Sub
        End If

        If ChkProgram.Checked = True And Page_Flg = PageFlg.Program Then
            Print_Program(e)
            Exit Sub
        End If

        If ChkCtrlBlock.Checked = True And Page_Flg = PageFlg.CtrlBlock Then
            Print_CtrlBlock(e)
            Exit Sub
        End If

    End Sub

    'ワークエリアの内容をPrint_YSS_Dataにコピーする。
    Private Sub Read_Data()
        ' Taken from the parent on every run, so a file saved under a new name since the last run
        ' prints under the new name.
        Dim Curr_Title As String = mdi.FileName

        If Not String.IsNullOrEmpty(Curr_Title) Then
            strFileName = Curr_Title
        Else
            ' Left empty here; Init_Print replaces an empty name with "New File".
            strFileName = ""
        End If

        ' The parent fills Print_YSS_Data; everything drawn afterwards comes from this object.
        mdi.GetWorkData(Print_YSS_Data)

        'XMLResource
        If Print_YSS_Data.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Modules Then
            'XMLResourceの読込
            Call mdi.ReadXML(XmlData_Mod)
        Else
            ' The XML resource set depends on the program type; WriteTreeData later passes the
            ' same array to the matching TreeViewSet call.
            Call mdi.ReadXML(XmlData_Txt)
        End If

        ' Xml設定ファイルから、PNG画像のパスを取得する
        ReadYSSetting_PNGPath()

        ' mycnt starts at 0 on every run, so the PModule arrays are rebuilt from slot 0 each time.
        Dim mod_idx, info_idx, mycnt As Integer
        Dim Info As YSSAddin.ITELDATOR.PrintInfo
        Dim pagename As String

        ' Module pages are collected only for module programs; text programs print from
        ' TextProgramData instead.
        If Print_YSS_Data.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Modules Then
            ' モジュールデータの印刷を可能にする初期化処理
            mdi.InitPrintModule(Print_YSS_Data.Module_SheetInfo, Print_YSS_Data.Module_PartsInfo)

            ' Walks every sheet and every title on that sheet, asking the parent for the print
            ' data of that one page.
            For mod_idx = 0 To UBound(Print_YSS_Data.Module_SheetInfo)             'Module_SheetInfoデータ数分繰返し
                For info_idx = 0 To UBound(Print_YSS_Data.Module_SheetInfo(mod_idx).Title)

                    Info = mdi.GetPrintInfoData_AtPage(Print_YSS_Data.Module_SheetInfo(mod_idx).SheetType, _
                    Print_YSS_Data.Module_SheetInfo(mod_idx).SheetNo, info_idx)

                    ' Pages with no print data are skipped, so a slot in the PModule arrays
                    ' matches a printable page, not a sheet or title number.
                    If Not IsNothing(Info) Then
                        ' Each found page grows all three arrays by one slot so they stay the same
                        ' length.
                        ReDim Preserve Me.PModuleDatas(mycnt)
                        ReDim Preserve Me.PModulePageTitle(mycnt)
                        ReDim Preserve Me.PModulePageName(mycnt)

                        Me.PModuleDatas(mycnt) = Info
                        Me.PModulePageTitle(mycnt) = Print_YSS_Data.Module_SheetInfo(mod_idx).Title(info_idx)

                        pagename = ""
                        ' Page names by sheet type: TypeSSUB with SheetNo 3 and title index 0
                        ' becomes "SSUB@3 Page1"; TypeSUB with SheetNo 2 and title index 1 becomes
                        ' "SUB@2 Page2"; any unlisted type leaves the name empty, giving " Page1".
                        Select Case Print_YSS_Data.Module_SheetInfo(mod_idx).SheetType
                            Case YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR
                                pagename = "SUB@CSCPR" & Print_YSS_Data.Module_SheetInfo(mod_idx).SheetNo
                            Case YSSAddin.ITELDATOR.TypeSheet.TypeMAIN
                                pagename = "MAIN"
                            Case YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR
                                pagename = "SUB@SIMPR"
                            Case YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
                                pagename = "SSUB@" & Print_YSS_Data.Module_SheetInfo(mod_idx).SheetNo
                            Case YSSAddin.ITELDATOR.TypeSheet.TypeSUB
                                pagename = SUBPG & Print_YSS_Data.Module_SheetInfo(mod_idx).SheetNo
                        End Select

                        ' The page part counts from 1 within its own sheet.
                        Me.PModulePageName(mycnt) = pagename & " Page" & (info_idx + 1)

                        mycnt += 1
                    End If


                Next
            Next
        End If

        '制御ブロック用のデータを読込み
        _Type_And_CtrlMode_And_HukaShiyoCd = GetSystemModel()
        ' Needed by WriteHeaderFooter, which looks up the controller-mode text by index on every
        ' page.
        ControllerModes = mdi.GetParaSelectionByName("PNO_CTL_1700", Print_YSS_Data.SystemData.USE_PARA_VER)

        ' Rebuilt on every run from the running assembly's title and version.
        _ToolName = " " & My.Application.Info.Title & " R" _
        & My.Application.Info.Version.Major.ToString() & "." _
        & My.Application.Info.Version.Minor.ToString().PadLeft(2, "0"c) & "." _
        & My.Application.Info.Version.Build.ToString().PadLeft(2, "0"c)

    End Sub

    ''' <summary>
    ''' Resets every counter and flag the page routines share and selects the first section; it is
    ''' called before printing and again from whichever routine ends the document.
    ''' </summary>
    Private Sub Init_Print(ByVal e As System.EventArgs)
        ' All resume positions go back to zero so the first page of each section starts at its
        ' first item.
        intWritedCnt = 0
        intWritedGCnt = 0
        intWritedDcnt = 0
        intWritedParaCnt = 0
        intWritedMemoRowCnt = 0
        intWritedTxtPgRowCnt = 0

        ' Gives an unnamed document a visible name in every page header.
        If strFileName = "" Then strFileName = "New File"

        ' Fonts are rebuilt here so a change to the form's font family takes effect from the next
        ' run.
        Font_Header = New Font(Font.Name, HEADER_FONT_SIZE, FontStyle.Bold)
        Font_DataArea = New Font(Font.Name, DATA_AREA_FONT_SIZE, FontStyle.Regular)
        Font_Footer = New Font(Font.Name, FOOTER_FONT_SIZE, FontStyle.Regular)

        ' Select Case True takes the first ticked box in the fixed order DataSheet, Parameter,
        ' Event, Program, CtrlBlock; when none is ticked Page_Flg keeps its old value, which the
        ' button handlers prevent.
        Select Case True
            Case ChkDataSheet.Checked
                Page_Flg = PageFlg.DataSheet
            Case ChkParameter.Checked
                Page_Flg = PageFlg.ParameterData
            Case ChkEvent.Checked
                Page_Flg = PageFlg.EventData
            Case ChkProgram.Checked
                Page_Flg = PageFlg.Program
            Case ChkCtrlBlock.Checked
                Page_Flg = PageFlg.CtrlBlock
        End Select

        ' The first parameter heading of a run starts at the top of the page with the two-row
        ' spacing.
        blnPageTopFlg = True

        ' Saved so the end-of-document branches can restore the first section.
        intFirstPrintPageFlg = Page_Flg
        Title_Num = 0

        'プログラム印刷
        '-------------------------------
        '　プログラムリスト初期化処理
        intRowNum = 1               '行番号を初期化
        ' The module listing starts again at the first collected page.
        intPModCnt = 0               '印刷対象ページインデックスを初期化
        '-------------------------------
        CurrentPage = 0

        '制御ブロック系用印刷Flg
        BlkFlg = CtlBlkFlg.IOpng
        '------------------------------------------------
        'パラディビジョン
        Title_Num = 0
        blnFirstLoopFlg = True
    End Sub

    ''' <summary>
    ''' Draws the page title, page number, file and system details, the header and footer rules and
    ''' the footer lines, and sets the data-area bounds every section routine draws within.
    ''' </summary>
    Private Sub WriteHeaderFooter(ByVal e As System.Drawing.Printing.PrintPageEventArgs, ByVal Title As String)

        'ページNo
        CurrentPage += 1

        ' A three-unit pen for the two horizontal rules; disposed before returning.
        Dim blackPen As Pen = New Pen(Color.Black, 3)

        '===========================================================================
        ' 印刷可能領域内でのデータ出力範囲を計算
        '===========================================================================
        intX_DataAreaStart = X + Cyousei_40
        ' The data area ends 50 units inside the right margin edge: start is X + 40, end is X + 40
        ' + _Width - 90 = X + _Width - 50.
        intX_DataAreaEnd = intX_DataAreaStart + _Width - 90
        ' Integer assignment rounds: a data area of 737 gives 122.83, stored as 123.
        intX_Div6 = (intX_DataAreaEnd - intX_DataAreaStart) / 6

        ' Sized so that labels up to "K100" fit left of the divider on the parameter-comment
        ' pages.
        intX_ParaDiv = intX_DataAreaStart + GetStrWidth("K100", e)

        Dim intY_HeaderLine1 As Integer
        Dim intY_HeaderLine2 As Integer
        Dim intY_HeaderLine3 As Integer
        Dim intY_HeaderLine4 As Integer
        Dim intY_HeaderLine5 As Integer
        Dim intY_HeaderLine6 As Integer
        Dim intY_CtrlModeLine As Integer
        Dim intY_DCpuLine As Integer
        Dim intY_CmpLine As Integer

        Dim intY_FooterLine1 As Integer
        Dim intY_FooterLine2 As Integer
        Dim intY_FooterLine3 As Integer

        Dim mPageCount As String
        Dim intX_DataWidth As Integer

        Dim intX_Left As Integer = X + Cyousei_40
        ' Centre of the data area for the right-hand header entries; with start 40 and width 737,
        ' 40 + 368.5 rounds to 408 because .5 rounds to the even number.
        Dim intX_Center As Integer = intX_DataAreaStart + (intX_DataAreaEnd - intX_DataAreaStart) / 2
        intX_DataWidth = intX_DataAreaEnd - intX_DataAreaStart

        ' Header rows are one header-font height apart, starting one height below the top margin:
        ' rows 1 to 5 hold text and row 6 holds the rule under the header.
        intY_HeaderLine1 = Y + Font_Header.Height
        intY_HeaderLine2 = intY_HeaderLine1 + Font_Header.Height * 1
        intY_HeaderLine3 = intY_HeaderLine1 + Font_Header.Height * 2
        intY_CtrlModeLine = intY_HeaderLine3
        intY_HeaderLine4 = intY_HeaderLine1 + Font_Header.Height * 3
        intY_DCpuLine = intY_HeaderLine4
        intY_HeaderLine5 = intY_HeaderLine1 + Font_Header.Height * 4
        intY_CmpLine = intY_HeaderLine5
        intY_HeaderLine6 = intY_HeaderLine1 + Font_Header.Height * 5

        intY_FooterLine1 = Y + _Hight - Font_Footer.Height * 4
        intY_FooterLine2 = Y + _Hight - Font_Footer.Height * 3
        intY_FooterLine3 = Y + _Hight - Font_Footer.Height * 1

        '===========================================================================
        '上下左右のマージンを考慮してから印刷開始
        '===========================================================================

        '項目名印刷
        e.Graphics.DrawString(Title, Font_Header, Brushes.Black, intX_Left, intY_HeaderLine1)

        'ページNOの出力
        mPageCount = PAGE & CurrentPage.ToString()
        ' Right-aligned by subtracting its own measured width from the data-area right edge; it
        ' shares header row 2 with the file name, which starts at the left.
        e.Graphics.DrawString(mPageCount, Font_Header, Brushes.Black, _
                                (intX_Left + intX_DataWidth) - GetStrWidth(mPageCount, e, Font_Header), _
                                intY_HeaderLine2)

        'ファイル名の出力
        e.Graphics.DrawString(My.Resources.File_Name & KORON & strFileName, Font_Header, Brushes.Black, intX_Left, intY_HeaderLine2)

        ' The model text from GetSystemModel, built once per run.
        e.Graphics.DrawString(_Type_And_CtrlMode_And_HukaShiyoCd, Font_Header, Brushes.Black, intX_Left, intY_HeaderLine3)

        ' The controller-mode entry is looked up by SystemData.ControllerMode, so ControllerModes
        ' must hold an element at that index for this model.
        If (Print_YSS_Data.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 Or _
            Print_YSS_Data.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1700) Then
            e.Graphics.DrawString(My.Resources.CTL_1700 & KORON & ControllerModes(Print_YSS_Data.SystemData.ControllerMode), Font_Header, Brushes.Black, _
                        intX_Center, intY_CtrlModeLine)
        End If

        e.Graphics.DrawString(My.Resources.M_Cpu & KORON & Print_YSS_Data.SystemData.MCU_VER, Font_Header, Brushes.Black, intX_Left, intY_HeaderLine4)
        e.Graphics.DrawString(My.Resources.D_Cpu & KORON & Print_YSS_Data.SystemData.DCU_VER, Font_Header, Brushes.Black, intX_Center, intY_DCpuLine)
        e.Graphics.DrawString(My.Resources.Para & KORON & Print_YSS_Data.SystemData.PARA_VER, Font_Header, Brushes.Black, intX_Left, intY_HeaderLine5)
        ' The COMP version is printed only for this model.
        If Print_YSS_Data.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 Then
            e.Graphics.DrawString(My.Resources.Cmp & KORON & Print_YSS_Data.SystemData.COMP_VER, Font_Header, Brushes.Black, intX_Center, intY_CmpLine)
        End If

        ' The two rules bracket the data area, from the left edge across the full data width.
        e.Graphics.DrawLine(blackPen, intX_Left, intY_HeaderLine6, intX_Left + intX_DataWidth, intY_HeaderLine6)
        e.Graphics.DrawLine(blackPen, intX_Left, intY_FooterLine1, intX_Left + intX_DataWidth, intY_FooterLine1)

        'フッダー
        '日付
        e.Graphics.DrawString(Print_Date, Font_Footer, Brushes.Black, intX_Left, intY_FooterLine2)

        '作成ソフト及び、バージョン名の出力
        e.Graphics.DrawString(My.Resources.PRINTED_BY & _ToolName, Font_Footer, Brushes.Black, intX_Left, intY_FooterLine3)

        'ヘッダーとフッダー領域を除いた領域
        intY_DataAreaStart = intY_HeaderLine6 + Font_DataArea.Height
        ' The data area starts one data-font height below the header rule and ends one height plus
        ' 5 above the footer rule; with a data-font height of 15 the end lies 20 above that rule.
        intY_DataAreaEnd = intY_FooterLine1 - Font_DataArea.Height - 5

        blackPen.Dispose()
    End Sub

    ''' <summary>
    ''' Joins the display text of the current value of each system-setting table into one string,
    ''' with "-" after the model part only; a table the parent does not return, or a value whose
    ''' index falls outside its list, adds nothing.
    ''' </summary>
    Private Function GetSystemModel() As String

        Dim s() As String

        ' The order here must match the Select Case below, which maps each index to one SystemData
        ' field.
        Dim tblName() As String = { _
            "PNO_MODEL", _
            "PNO_USAGE", _
            "PNO_TYPE", _
            "PNO_POWER", _
            "PNO_SCARD", _
            "PNO_COMM1", _
            "PNO_COMM2", _
            "PNO_FM"}

        Dim intTemp As Integer
        Dim strItem As String = ""
        Dim sText As String = ""

        Dim intRngTemp As Integer
        Dim dblRngLo As Double
        Dim dblRngHi As Double

        ' Newer parameter versions have a ninth table, handled by Case 8.
        If PARA_VER_R10202Later(Print_YSS_Data.SystemData.PARA_VER) Then
            ' Grows the array from 8 to 9 elements; the new last slot gets the extra table name.
            ReDim Preserve tblName(tblName.Length)
            tblName(tblName.Length - 1) = "PNO_CSA"
        End If

        For intTemp = 0 To tblName.Length - 1
            ' A table the parent cannot find returns Nothing and is skipped.
            s = mdi.GetParaSelectionByName(tblName(intTemp), Print_YSS_Data.SystemData.USE_PARA_VER)
            If Not IsNothing(s) Then
                ' Reset for every table, so only the model entry carries the trailing "-".
                strItem = ""

                Select Case intTemp
                    Case 0
                        intRngTemp = Print_YSS_Data.SystemData.Model
                        strItem = "-"
                    Case 1
                        intRngTemp = Print_YSS_Data.SystemData.Usage
                    Case 2
                        intRngTemp = Print_YSS_Data.SystemData.Type
                    Case 3
                        intRngTemp = Print_YSS_Data.SystemData.Power
                    Case 4
                        intRngTemp = Print_YSS_Data.SystemData.Scard
                    Case 5
                        intRngTemp = Print_YSS_Data.SystemData.Comm1
                    Case 6
                        intRngTemp = Print_YSS_Data.SystemData.Comm2
                    Case 7
                        intRngTemp = Print_YSS_Data.SystemData.FM
                    Case 8
                        intRngTemp = Print_YSS_Data.SystemData.CSA
                End Select

                ' Both bounds start at zero for each table before the parent is asked for that
                ' table's range.
                dblRngLo = 0
                dblRngHi = 0
                ' The value is turned into a list index by subtracting the upper bound: a value of
                ' 3 with dblRngHi 1 reads list item 2.
                mdi.GetParamRangeByName(tblName(intTemp), dblRngLo, dblRngHi, Print_YSS_Data.SystemData.USE_PARA_VER)

                '範囲外チェック
                intRngTemp = intRngTemp - CInt(dblRngHi)
                ' An index below 0 or at or beyond the list length is left out without any
                ' message.
                If intRngTemp >= 0 And intRngTemp < s.Length Then
                    sText &= s(intRngTemp) & strItem
                End If

            End If

        Next

        ' An empty string results when no table yields an entry.
        GetSystemModel = sText
    End Function

    ''' <summary>
    ''' Splits text at LF, keeps each line that measures at most 90% of intMAXWidth as one row, and
    ''' breaks wider lines character by character into rows that each fit that limit. Rows are
    ''' written into strRowData from slot 0 and the array is resized to the row count, so earlier
    ''' contents are replaced; empty or Nothing text still yields one empty row, which callers rely
    ''' on when they take UBound.
    ''' </summary>
    Private Sub Fit_Width(ByVal strLongString As String, _
                        ByVal intMAXWidth As Integer, _
                        ByRef strRowData() As String, _
                        ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim s As Int32                      '　One LoopIndex
        Dim intOneRowCnt As Integer
        Dim strArrayCnt As Integer
        Dim intGetWidth2 As Integer
        Dim strOneRow As String
        Dim strSplited() As String          ' One 項目文字列（\nで区切られた後の文字列）

        strOneRow = ""

        '改行で分割
        strSplited = Split(strLongString, vbLf)

        ' Each LF-separated line is handled on its own, so an explicit line break always starts a
        ' new row.
        For s = 0 To UBound(strSplited)
            intOneRowCnt = 0

            intGetWidth2 = GetStrWidth(strSplited(s), e)
            ' The 90% margin keeps text clear of the column's right border: with intMAXWidth 245
            ' the limit is 220.5.
            If intGetWidth2 > intMAXWidth * 0.9 Then
                Do While True
                    ' The end of the line flushes the partly built row, so no characters are lost.
                    If intOneRowCnt > strSplited(s).Length - 1 Then
                        ReDim Preserve strRowData(strArrayCnt)
                        strRowData(strArrayCnt) = strOneRow
                        strOneRow = ""
                        strArrayCnt = strArrayCnt + 1
                        Exit Do
                    End If

                    ' Measures the row with the next character appended, using the data font.
                    Dim fitstr As String = strOneRow & strSplited(s).Chars(intOneRowCnt)
                    Dim sz As Size = TextRenderer.MeasureText(fitstr, Font_DataArea)

                    Dim intWidth As Int32 = sz.Width
                    ' When the next character would cross the limit, the row built so far is
                    ' stored and a new row starts with that character.
                    If intWidth > intMAXWidth * 0.9 Then
                        ReDim Preserve strRowData(strArrayCnt)
                        strRowData(strArrayCnt) = strOneRow
                        strOneRow = ""
                        strArrayCnt = strArrayCnt + 1
                    End If

                    strOneRow = strOneRow & strSplited(s).Chars(intOneRowCnt)

                    intOneRowCnt = intOneRowCnt + 1
                Loop
            Else
                ' A short line is stored unchanged as one row.
                ReDim Preserve strRowData(strArrayCnt)
                strRowData(strArrayCnt) = strSplited(s)
                strArrayCnt = strArrayCnt + 1
            End If
        Next s
    End Sub

    '引数の文字列、フォント（グローバル変数）からその文字列を出力した場合の幅を返す
    Private Function GetStrWidth(ByVal strArg As String, _
                                ByVal e As PrintPageEventArgs) As Single

        ' Measures with the page's Graphics and the data font; the result is a whole number of
        ' units.
        Dim sz As Size = TextRenderer.MeasureText(e.Graphics, strArg, Font_DataArea)

        Return sz.Width

    End Function

    ''' <summary>
    ''' Same measurement with a caller-chosen font, used for the header page number.
    ''' </summary>
    Private Function GetStrWidth(ByVal strArg As String, _
                                ByVal e As PrintPageEventArgs, _
                                ByVal WriteFont As Font) As Single

        Dim sz As Size = TextRenderer.MeasureText(e.Graphics, strArg, WriteFont)

        Return sz.Width

    End Function

    ''' <summary>
    ''' Title_Num selects both the header title and the routine. Each routine moves Title_Num on
    ''' when it finishes: FileInfo to IO, IO to PPara (YS1700 in programmable mode only), and PPara to
    ''' KPara.
    ''' </summary>
    Private Sub Print_DataSheet(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' One title per Title_No value, in the same order.
        Dim strTitle(3) As String

        strTitle(Title_No.FileInfo) = My.Resources.File_Information
        strTitle(Title_No.IO) = My.Resources.IO_Comment
        strTitle(Title_No.PPara) = My.Resources.P_Parameter_Comment
        strTitle(Title_No.KPara) = My.Resources.K_Parameter_Comment

        ' Called first so the data-area bounds fit this page before any sub-routine reads them.
        WriteHeaderFooter(e, strTitle(Title_Num))

        ' Each call draws one page of whichever data-sheet part Title_Num names.
        Select Case Title_Num
            Case Title_No.FileInfo
                Call Print_DataSheet_FileInfo(e)
            Case Title_No.IO
                Call Print_DataSheet_IO(e)
            Case Title_No.PPara
                Call Print_DataSheet_PPara(e)
            Case Title_No.KPara
                Call Print_DataSheet_KPara(e)
        End Select
    End Sub

    ''' <summary>
    ''' Prints 15 file-information items, each a pair of texts side by side in half-width columns;
    ''' the last two items span the full width. An item that would cross the bottom stops the page
    ''' and resumes on the next one at the same item, and a row-level break also saves which wrapped
    ''' row to resume at.
    ''' </summary>
    Private Sub Print_DataSheet_FileInfo(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim objStrFileInfo(,) As String
        Dim ReadCnt As Integer
        Dim ShiftRow As Integer
        Dim GyouKeisan As Integer
        Dim Height_Offset As Integer
        Dim ItemMaxCnt As Integer
        Dim intY_End As Integer 'プリント１行ごとに変わるため、１行ごとに１度ずつ計算する
        Dim intRowCnt As Integer
        Dim ColumHalfWidth As Integer                       '１列分の幅
        Dim intY_CenterOffset As Integer
        Dim intRowCurrentY_PrntStart As Integer
        Dim WriteStrWidth As Integer
        Dim WriteDistanceOffset As Integer
        Dim ColumWidth As Integer
        Dim Page_Rectangle_Length As Integer                '四角行数
        Dim intY As Integer

        ' Table top is the data-area start; Page_Rectangle_Length is the lowest Y a row may start
        ' at.
        intY = intY_DataAreaStart
        Page_Rectangle_Length = intY_DataAreaEnd

        WriteDistanceOffset = intX_DataAreaStart
        WriteStrWidth = intX_DataAreaEnd
        ColumWidth = WriteStrWidth - WriteDistanceOffset
        GyouKeisan = Cyousei_20
        ' Half of the data width; the second text of an item starts at this offset.
        ColumHalfWidth = (intX_DataAreaEnd - intX_DataAreaStart) / 2

        '---------------------------
        ReDim objStrFileInfo(14, 1)

        ' Reorders FileInfo: rows 0 to 3 stay, rows 6 to 14 move up to 4 to 12, and rows 4 and 5
        ' become 13 and 14, the two full-width items printed last; FileInfo therefore needs at
        ' least 15 rows.
        For SetCnt As Integer = 0 To 14
            If SetCnt <= 3 Then
                objStrFileInfo(SetCnt, 0) = Print_YSS_Data.DataSheetData.FileInfo(SetCnt, 0)
                objStrFileInfo(SetCnt, 1) = Print_YSS_Data.DataSheetData.FileInfo(SetCnt, 1)
            ElseIf SetCnt >= 4 And SetCnt <= 12 Then
                objStrFileInfo(SetCnt, 0) = Print_YSS_Data.DataSheetData.FileInfo(SetCnt + 2, 0)
                objStrFileInfo(SetCnt, 1) = Print_YSS_Data.DataSheetData.FileInfo(SetCnt + 2, 1)
            ElseIf SetCnt = 13 Then
                objStrFileInfo(SetCnt, 0) = Print_YSS_Data.DataSheetData.FileInfo(4, 0)
                objStrFileInfo(SetCnt, 1) = Print_YSS_Data.DataSheetData.FileInfo(4, 1)
            ElseIf SetCnt = 14 Then
                objStrFileInfo(SetCnt, 0) = Print_YSS_Data.DataSheetData.FileInfo(5, 0)
                objStrFileInfo(SetCnt, 1) = Print_YSS_Data.DataSheetData.FileInfo(5, 1)
            End If
        Next
        '---------------------------

        Do While True

            'Yポジション計算
            Height_Offset = GyouKeisan * intRowCnt
            ' intRowCnt counts rows already drawn on this page; each row is GyouKeisan high.
            intY_End = intY + Height_Offset
            ' Centres the font within a row: with a data-font height of 15, 10 - 7.5 = 2.5 is
            ' stored as 2.
            intY_CenterOffset = (CType(GyouKeisan, Double) / 2) - (CType(Font_DataArea.Height, Double) / 2)
            intRowCurrentY_PrntStart = intY_End + intY_CenterOffset

            ' On a continued page the item index and wrapped row are restored, and the flag is
            ' cleared so later items read normally.
            If blnLoopflg = True Then
                ReadCnt = intWritedCnt
                ShiftRow = intWritedMemoRowCnt
                blnLoopflg = False

            ElseIf ReadCnt > UBound(objStrFileInfo, 1) Then
                ' All 15 items are done.
                Exit Do
            End If

            Dim strPrntCol1() As String = Nothing
            Dim strPrntCol2() As String = Nothing

            ' Items 13 and 14 wrap at the full width and get no top line; every other item draws a
            ' line above it and wraps each text at half the width.
            If ReadCnt = 13 Or ReadCnt = 14 Then
                Fit_Width(objStrFileInfo(ReadCnt, 0), ColumWidth, strPrntCol1, e)
                Fit_Width(objStrFileInfo(ReadCnt, 1), ColumWidth, strPrntCol2, e)
            Else
                e.Graphics.DrawLine(Pens.Black, WriteDistanceOffset, intY_End, WriteStrWidth, intY_End)
                Fit_Width(objStrFileInfo(ReadCnt, 0), ColumHalfWidth, strPrntCol1, e)
                Fit_Width(objStrFileInfo(ReadCnt, 1), ColumHalfWidth, strPrntCol2, e)
            End If

            ' ItemMaxCnt is the last row index of the taller of the two texts.
            If UBound(strPrntCol1, 1) > UBound(strPrntCol2, 1) Then
                ItemMaxCnt = UBound(strPrntCol1, 1)
            Else
                ItemMaxCnt = UBound(strPrntCol2, 1)
            End If

            Dim intY_TempHeightEnd As Integer               'Fit_Width関数にて実際に表示する必要のある行数が取得された後Y軸のポジションをズラシて境界線を出す
            Dim intRowCurrentY_TemPrntHeight As Integer     '↑と合わせて使う。
            ' Y at which the item's last row would start: 3 rows drawn plus an item of 2 rows
            ' (ItemMaxCnt 1) gives start + 20 * 4.
            intY_TempHeightEnd = GyouKeisan * (intRowCnt + ItemMaxCnt)
            intRowCurrentY_TemPrntHeight = intY + intY_TempHeightEnd

            ' Item 14 skips this whole-item check and is cut row by row by the check inside the
            ' loop below.
            If ReadCnt <> 14 Then
                If intRowCurrentY_TemPrntHeight >= Page_Rectangle_Length Then
                    ' The page ends before this item, and the next page starts with it from its
                    ' first row.
                    intWritedCnt = ReadCnt
                    blnLoopflg = True
                    e.HasMorePages = True
                    Exit Sub
                End If
            End If

            'drow Str
            For WriteRow1 As Integer = ShiftRow To ItemMaxCnt
                ' Rows restart at ShiftRow, the wrapped row saved at a mid-item break.
                Height_Offset = GyouKeisan * intRowCnt
                intY_End = intY + Height_Offset
                intY_CenterOffset = (CType(GyouKeisan, Double) / 2) - (CType(Font_DataArea.Height, Double) / 2)
                intRowCurrentY_PrntStart = intY_End + intY_CenterOffset

                ' Mid-item break: the item index and the row to resume at are both saved.
                If intY_End >= Page_Rectangle_Length Then
                    intWritedCnt = ReadCnt
                    intWritedMemoRowCnt = WriteRow1
                    blnLoopflg = True
                    e.HasMorePages = True
                    Exit Sub
                End If

                ' The shorter text simply stops drawing once its rows run out.
                If WriteRow1 <= UBound(strPrntCol1, 1) Then
                    e.Graphics.DrawString(strPrntCol1(WriteRow1), Font_DataArea, Brushes.Black, WriteDistanceOffset, intRowCurrentY_PrntStart)
                End If
                If WriteRow1 <= UBound(strPrntCol2, 1) Then
                    e.Graphics.DrawString(strPrntCol2(WriteRow1), Font_DataArea, Brushes.Black, WriteDistanceOffset + ColumHalfWidth, intRowCurrentY_PrntStart)
                End If

                intRowCnt = intRowCnt + 1

            Next

            Height_Offset = GyouKeisan * intRowCnt
            intY_End = intY + Height_Offset
            ' Frames: item 0 gets a rectangle from the table top down to its last row plus one
            ' blank spacer row; item 13 a rectangle round its own rows; item 14 none; the rest a
            ' top line, both side lines and the centre divider.
            If ReadCnt = 0 Then
                e.Graphics.DrawRectangle(Pens.Black, WriteDistanceOffset, intY, ColumWidth, Height_Offset)
                intRowCnt = intRowCnt + 1
            ElseIf ReadCnt = 13 Then
                ' The rectangle's top is the current Y minus the item's full height of GyouKeisan
                ' * (ItemMaxCnt + 1).
                e.Graphics.DrawRectangle(Pens.Black, WriteDistanceOffset, intY_End - (GyouKeisan * (ItemMaxCnt + 1)), ColumWidth, GyouKeisan * (ItemMaxCnt + 1))

            ElseIf ReadCnt = 14 Then
                ' 枠線は描かない

            Else
                ' Top line and three verticals cover exactly the rows of this item.
                e.Graphics.DrawLine(Pens.Black, WriteDistanceOffset, intY_End - (GyouKeisan * (ItemMaxCnt + 1)), WriteStrWidth, intY_End - (GyouKeisan * (ItemMaxCnt + 1)))
                e.Graphics.DrawLine(Pens.Black, WriteDistanceOffset, intY_End - (GyouKeisan * (ItemMaxCnt + 1)), WriteDistanceOffset, intY_End)
                e.Graphics.DrawLine(Pens.Black, WriteDistanceOffset + ColumHalfWidth, intY_End - (GyouKeisan * (ItemMaxCnt + 1)), WriteDistanceOffset + ColumHalfWidth, intY_End)
                e.Graphics.DrawLine(Pens.Black, WriteStrWidth, intY_End - (GyouKeisan * (ItemMaxCnt + 1)), WriteStrWidth, intY_End)

            End If
            ReadCnt = ReadCnt + 1
        Loop

        ' Ends the file-information part; the IO comments follow on a new page.
        blnLoopflg = False
        intWritedCnt = 0
        e.HasMorePages = True
        Title_Num = 1
    End Sub
    ''' <summary>
    ''' Prints the IO comment table as two columns, the name one third of the width and the comment
    ''' two thirds. ReadCnt counts cells, two per IO row: an even ReadCnt prints column 0 of row
    ''' ReadCnt / 2, an odd one prints column 1 of the same row, and after an even cell the row
    ''' counter is wound back so the odd cell lands on the same lines.
    ''' </summary>
    Private Sub Print_DataSheet_IO(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim ReadCnt As Integer      'UBound 取得用の変数
        Dim GyouKeisan As Integer                       ' 行計算用
        Dim Height_Offset As Integer
        Dim intY_TempHeightEnd As Integer
        Dim intRowCurrentY_TemPrntHeight As Integer
        Dim intY_RowCurrentY_PrntStart As Integer
        Dim intRowCnt As Integer                        '描画済みの行数
        Dim intX_CenterOffset As Integer                '１列目の幅
        Dim strPrntCol1() As String
        Dim strPrntCol2() As String
        Dim intX_End As Integer
        Dim intX_Start As Integer
        Dim ColumWidth As Integer    '外枠の幅
        Dim intY_End As Integer
        Dim intY As Integer

        intX_Start = intX_DataAreaStart
        intX_End = intX_DataAreaEnd
        ColumWidth = intX_End - intX_Start

        intY = intY_DataAreaStart
        intY_End = intY_DataAreaEnd
        GyouKeisan = Cyousei_20

        Erase strPrntCol1
        Erase strPrntCol2

        ' The first column takes one third of the width; the second gets the remaining two thirds.
        intX_CenterOffset = ColumWidth / 3
        '--------------------------------
        'ページの一番左にある項目
        '--------------------------------
        Try
            ' Top border of the table on every page.
            e.Graphics.DrawLine(Pens.Black, intX_Start, intY, intX_End, intY)

            Do While True
                Height_Offset = GyouKeisan * intRowCnt

                intY_RowCurrentY_PrntStart = intY + Height_Offset

                ' A continued page restarts at the saved cell index.
                If blnLoopflg = True Then
                    ReadCnt = intWritedCnt
                    blnLoopflg = False
                Else
                    ' LongLength counts all cells of the two-column array, so ReadCnt visits every
                    ' cell once.
                    If ReadCnt > Print_YSS_Data.DataSheetData.IO.LongLength - 1 Then
                        Exit Do
                    End If

                End If

                ' Both cells of the row are wrapped each pass so intMaxRow covers the taller of
                ' the two, which keeps a row's halves the same height.
                Fit_Width(Print_YSS_Data.DataSheetData.IO(Int(ReadCnt / 2), 0), intX_CenterOffset, strPrntCol1, e)

                Fit_Width(Print_YSS_Data.DataSheetData.IO(Int(ReadCnt / 2), 1), ColumWidth - intX_CenterOffset, strPrntCol2, e)

                Dim intMaxRow As Integer                '描画開始より次の項目の描画開始までの行数

                If UBound(strPrntCol1) > UBound(strPrntCol2) Then
                    intMaxRow = UBound(strPrntCol1)
                Else
                    intMaxRow = UBound(strPrntCol2)
                End If

                ' Y at which the cell's last row would start; if that reaches the bottom, the page
                ' ends and the cell is printed on the next page.
                intY_TempHeightEnd = GyouKeisan * (intRowCnt + intMaxRow)
                intRowCurrentY_TemPrntHeight = intY + intY_TempHeightEnd

                ' 印刷する高さが、データシートの印刷するエリアを超えないかを判定する
                If intRowCurrentY_TemPrntHeight >= intY_End Then
                    intWritedCnt = ReadCnt
                    blnLoopflg = True
                    e.HasMorePages = True
                    Exit Sub
                End If

                For WriteRow As Integer = 0 To intMaxRow
                    Height_Offset = GyouKeisan * intRowCnt
                    intY_RowCurrentY_PrntStart = intY + Height_Offset

                    ' Even cells draw the name in the left column, odd cells the comment right of
                    ' the divider.
                    If (ReadCnt Mod 2) = 0 Then
                        If WriteRow <= UBound(strPrntCol1) Then
                            e.Graphics.DrawString(strPrntCol1(WriteRow), Font_DataArea, Brushes.Black, intX_Start + 2, intY_RowCurrentY_PrntStart + ((GyouKeisan / 2) - (Font_DataArea.Height / 2)))
                        End If

                    Else
                        If WriteRow <= UBound(strPrntCol2) Then
                            e.Graphics.DrawString(strPrntCol2(WriteRow), Font_DataArea, Brushes.Black, intX_Start + intX_CenterOffset + 2, intY_RowCurrentY_PrntStart + ((GyouKeisan / 2) - (Font_DataArea.Height / 2)))
                        End If
                    End If

                    intRowCnt = intRowCnt + 1

                Next

                ' After the left cell the row counter returns to where the row began, so the right
                ' cell draws beside it.
                If (ReadCnt Mod 2) = 0 Then
                    intRowCnt = intRowCnt - (intMaxRow + 1)
                End If

                ' Line under the cell's last row; the right cell repeats it for the same row.
                e.Graphics.DrawLine(Pens.Black, intX_Start, intY_RowCurrentY_PrntStart + GyouKeisan, intX_End, intY_RowCurrentY_PrntStart + GyouKeisan)
                ReadCnt = ReadCnt + 1
            Loop

            '改ページ処理
            e.HasMorePages = True
            ' The IO part always ends with a new page.
            intWritedCnt = 0

            ' Only a YS1700 in programmable mode continues with the P and K parameter comments. Other
            ' models leave the data sheet here and move on to the next checked section.
            If Print_YSS_Data.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 And _
               Print_YSS_Data.SystemData.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then
                Title_Num = Title_No.PPara
            Else
                Title_Num = Title_No.FileInfo

                ' Next section in the fixed order; if none is ticked the document ends and
                ' Init_Print prepares a fresh pass.
                Select Case True
                    Case ChkParameter.Checked
                        Page_Flg = PageFlg.ParameterData
                    Case ChkEvent.Checked
                        Page_Flg = PageFlg.EventData
                    Case ChkProgram.Checked
                        Page_Flg = PageFlg.Program
                    Case ChkCtrlBlock.Checked
                        Page_Flg = PageFlg.CtrlBlock
                    Case Else
                        e.HasMorePages = False

                        ' Restores the first section so the next pass starts there.
                        Page_Flg = intFirstPrintPageFlg
                        Init_Print(e)
                End Select
            End If

        Catch ex As Exception
            ' 処理できない例外が起こった場合ここで捕捉
        Finally
            ' Runs on every exit, including a page break: closes the table with its bottom line,
            ' the column divider and both outer sides, from the table top to the start of the last
            ' row drawn.
            e.Graphics.DrawLine(Pens.Black, intX_Start, intY_RowCurrentY_PrntStart, intX_End, intY_RowCurrentY_PrntStart)
            e.Graphics.DrawLine(Pens.Black, intX_Start + intX_CenterOffset, intY, intX_Start + intX_CenterOffset, intY_RowCurrentY_PrntStart)

            e.Graphics.DrawLine(Pens.Black, intX_Start, intY, intX_Start, intY_RowCurrentY_PrntStart)
            e.Graphics.DrawLine(Pens.Black, intX_End, intY, intX_End, intY_RowCurrentY_PrntStart)
        End Try
    End Sub
    ''' <summary>
    ''' Prints one row block per P parameter comment: the label "P" and the number counted from 1 at
    ''' the left, the wrapped comment right of intX_ParaDiv; a comment that would cross the bottom
    ''' moves whole to the next page.
    ''' </summary>
    Private Sub Print_DataSheet_PPara(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim ReadCnt As Integer
        Dim GyouKeisan As Integer                       ' 行計算用
        Dim Height_Offset As Integer
        Dim intY_TempHeightEnd As Integer
        Dim intRowCurrentY_TemPrntHeight As Integer
        Dim intY_RowCurrentY_PrntStart As Integer
        Dim intRowCnt As Integer
        Dim strPrntCol1() As String
        Dim intX_End As Integer
        Dim intX_Start As Integer
        Dim intY_End As Integer
        Dim intY As Integer

        intX_Start = intX_DataAreaStart
        intX_End = intX_DataAreaEnd

        intY = intY_DataAreaStart
        intY_End = intY_DataAreaEnd
        GyouKeisan = Cyousei_20

        Erase strPrntCol1

        '--------------------------------
        'ページの一番左にある項目
        '--------------------------------
        Try
            e.Graphics.DrawLine(Pens.Black, intX_Start, intY, intX_End, intY)

            Do While True
                Height_Offset = GyouKeisan * intRowCnt

                intY_RowCurrentY_PrntStart = intY + Height_Offset

                ' A continued page resumes at the saved parameter index.
                If blnLoopflg = True Then
                    ReadCnt = intWritedCnt
                    blnLoopflg = False
                Else
                    ' Ends once every entry of PPara has printed.
                    If ReadCnt > UBound(Print_YSS_Data.DataSheetData.PPara, 1) Then Exit Do
                End If

                ' Wrapped to the space right of the label column.
                Fit_Width(Print_YSS_Data.DataSheetData.PPara(ReadCnt), intX_End - intX_ParaDiv, strPrntCol1, e)

                ' Y at which this comment's last row would start; reaching the bottom ends the
                ' page before it.
                intY_TempHeightEnd = GyouKeisan * (intRowCnt + UBound(strPrntCol1))
                intRowCurrentY_TemPrntHeight = intY + intY_TempHeightEnd

                ' 印刷する高さが、データシートの印刷するエリアを超えないかを判定する
                If intRowCurrentY_TemPrntHeight >= intY_End Then
                    intWritedCnt = ReadCnt
                    blnLoopflg = True
                    e.HasMorePages = True
                    Exit Sub
                End If

                ' Index 0 prints as "P1".
                e.Graphics.DrawString("P" & (ReadCnt + 1), Font_DataArea, Brushes.Black, intX_Start + 2, intY_RowCurrentY_PrntStart + ((GyouKeisan / 2) - (Font_DataArea.Height / 2)))

                For WriteRow As Integer = 0 To UBound(strPrntCol1)

                    Height_Offset = GyouKeisan * intRowCnt
                    intY_RowCurrentY_PrntStart = intY + Height_Offset
                    e.Graphics.DrawString(strPrntCol1(WriteRow), Font_DataArea, Brushes.Black, intX_ParaDiv + 2, intY_RowCurrentY_PrntStart + ((GyouKeisan / 2) - (Font_DataArea.Height / 2)))

                    intRowCnt = intRowCnt + 1

                Next

                ' Line under the comment's last row.
                e.Graphics.DrawLine(Pens.Black, intX_Start, intY_RowCurrentY_PrntStart + GyouKeisan, intX_End, intY_RowCurrentY_PrntStart + GyouKeisan)
                ReadCnt = ReadCnt + 1
            Loop

            intWritedCnt = 0
            e.HasMorePages = True
            ' The K parameter comments follow on a new page.
            Title_Num = Title_No.KPara
        Catch ex As Exception
            ' 処理できない例外が起こった場合ここで捕捉
        Finally
            ' Closes the table on every exit with its bottom line, the label divider and both
            ' sides, down to the start of the last row drawn.
            e.Graphics.DrawLine(Pens.Black, intX_Start, intY_RowCurrentY_PrntStart, intX_End, intY_RowCurrentY_PrntStart)
            e.Graphics.DrawLine(Pens.Black, intX_ParaDiv, intY, intX_ParaDiv, intY_RowCurrentY_PrntStart)

            e.Graphics.DrawLine(Pens.Black, intX_Start, intY, intX_Start, intY_RowCurrentY_PrntStart)
            e.Graphics.DrawLine(Pens.Black, intX_End, intY, intX_End, intY_RowCurrentY_PrntStart)
        End Try
    End Sub

    ''' <summary>
    ''' Same layout as the P parameter page, labelled "K" and reading KPara; it is the last part of
    ''' the data sheet and chooses the section that follows.
    ''' </summary>
    Private Sub Print_DataSheet_KPara(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim ReadCnt As Integer
        Dim GyouKeisan As Integer                       ' 行計算用
        Dim Height_Offset As Integer
        Dim intY_TempHeightEnd As Integer
        Dim intRowCurrentY_TemPrntHeight As Integer
        Dim intY_RowCurrentY_PrntStart As Integer
        Dim intRowCnt As Integer
        Dim strPrntCol1() As String
        Dim intX_End As Integer
        Dim intX_Start As Integer
        Dim intY_End As Integer
        Dim intY As Integer

        intX_Start = intX_DataAreaStart
        intX_End = intX_DataAreaEnd

        intY = intY_DataAreaStart
        intY_End = intY_DataAreaEnd
        GyouKeisan = Cyousei_20

        Erase strPrntCol1

        '---------------------------
        Try
            e.Graphics.DrawLine(Pens.Black, intX_Start, intY, intX_End, intY)

            Do While True
                Height_Offset = GyouKeisan * intRowCnt

                intY_RowCurrentY_PrntStart = intY + Height_Offset

                If blnLoopflg = True Then
                    ReadCnt = intWritedCnt
                    blnLoopflg = False
                Else
                    ' Ends once every entry of KPara has printed.
                    If ReadCnt > UBound(Print_YSS_Data.DataSheetData.KPara, 1) Then Exit Do
                End If

                Fit_Width(Print_YSS_Data.DataSheetData.KPara(ReadCnt), intX_End - intX_ParaDiv, strPrntCol1, e)

                intY_TempHeightEnd = GyouKeisan * (intRowCnt + UBound(strPrntCol1))
                intRowCurrentY_TemPrntHeight = intY + intY_TempHeightEnd

                ' 印刷する高さが、データシートの印刷するエリアを超えないかを判定する
                If intRowCurrentY_TemPrntHeight >= intY_End Then
                    intWritedCnt = ReadCnt
                    blnLoopflg = True
                    e.HasMorePages = True
                    Exit Sub
                End If

                ' Index 0 prints as "K1".
                e.Graphics.DrawString("K" & (ReadCnt + 1), Font_DataArea, Brushes.Black, intX_Start + 2, intY_RowCurrentY_PrntStart + ((GyouKeisan / 2) - (Font_DataArea.Height / 2)))

                For WriteRow As Integer = 0 To UBound(strPrntCol1)

                    Height_Offset = GyouKeisan * intRowCnt
                    intY_RowCurrentY_PrntStart = intY + Height_Offset
                    e.Graphics.DrawString(strPrntCol1(WriteRow), Font_DataArea, Brushes.Black, intX_ParaDiv + 2, intY_RowCurrentY_PrntStart + ((GyouKeisan / 2) - (Font_DataArea.Height / 2)))

                    intRowCnt = intRowCnt + 1

                Next

                e.Graphics.DrawLine(Pens.Black, intX_Start, intY_RowCurrentY_PrntStart + GyouKeisan, intX_End, intY_RowCurrentY_PrntStart + GyouKeisan)

                ' The label divider and both sides are also drawn after each comment, up to that
                ' comment's last row.
                e.Graphics.DrawLine(Pens.Black, intX_ParaDiv, intY, intX_ParaDiv, intY_RowCurrentY_PrntStart)
                e.Graphics.DrawLine(Pens.Black, intX_Start, intY, intX_Start, intY_RowCurrentY_PrntStart)
                e.Graphics.DrawLine(Pens.Black, intX_End, intY, intX_End, intY_RowCurrentY_PrntStart)

                ReadCnt = ReadCnt + 1
            Loop

            intWritedCnt = 0
            e.HasMorePages = True

            ' Next section in the fixed order; with none left the document ends and Init_Print
            ' resets for another pass.
            Select Case True
                Case ChkParameter.Checked
                    Page_Flg = PageFlg.ParameterData

                Case ChkEvent.Checked
                    Page_Flg = PageFlg.EventData

                Case ChkProgram.Checked
                    Page_Flg = PageFlg.Program

                Case ChkCtrlBlock.Checked
                    Page_Flg = PageFlg.CtrlBlock

                Case Else
                    e.HasMorePages = False
                    Page_Flg = intFirstPrintPageFlg
                    ' Returned to FileInfo so the data sheet starts at the file information next
                    ' time.
                    Title_Num = Title_No.FileInfo
                    Init_Print(e)
            End Select

        Catch ex As Exception

        Finally
            e.Graphics.DrawLine(Pens.Black, intX_Start, intY_RowCurrentY_PrntStart, intX_End, intY_RowCurrentY_PrntStart)
            e.Graphics.DrawLine(Pens.Black, intX_ParaDiv, intY, intX_ParaDiv, intY_RowCurrentY_PrntStart)

            e.Graphics.DrawLine(Pens.Black, intX_Start, intY, intX_Start, intY_RowCurrentY_PrntStart)
            e.Graphics.DrawLine(Pens.Black, intX_End, intY, intX_End, intY_RowCurrentY_PrntStart)
        End Try
    End Sub

    ''' <summary>
    ''' Prints every parameter as a table grouped by ParameterData group and ParaDisp display: each
    ''' display gets a heading line ("group - display") and a four-column header (mark, name, value,
    ''' unit), then one row block per ParaInfo. A heading or row block that would cross the bottom
    ''' ends the page, and the group, display and ParaInfo indices resume from the intWrited fields
    ''' on the next page.
    ''' </summary>
    Private Sub Print_Para(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Rows used so far on this page; every Y position is intY_Start + 20 * eRow.
        Dim eRow As Integer                 'このページ内で現在のpositionまでに何行描いたかを保持

        ' Called first so this page's data-area bounds are current.
        WriteHeaderFooter(e, My.Resources.Papameter_List)

        Dim Sp_Base_x1 As Integer
        Dim Sp_Base_x2 As Integer
        Dim Sp_Base_x3 As Integer
        Dim Sp_Totalwidth As Integer
        Dim ColumWidth As Integer       '外枠の幅
        Dim WriteDistanceOffset As Integer

        '===========================================================================
        '上下左右のマージンを考慮してから印刷開始
        '===========================================================================

        Dim strLongStrdgtHeight As Integer          '１行の高さ
        Dim intY_Start As Integer
        Dim intY_End As Integer

        Dim Height_Offset As Integer
        Dim intY_RowCurrentY_PrntStart As Integer
        Dim intY_HeaderStart As Integer             'グループ名の印刷位置
        Dim intY_HeaderRect As Integer              '見出し枠の印刷位置

        Dim GroupCurrentCnt As Integer
        ' This local CurrentPage is the ParaDisp index and hides the page-counter field, which
        ' stays untouched here.
        Dim CurrentPage As Integer
        Dim intMaxPage_MaxCnt As Integer

        WriteDistanceOffset = intX_DataAreaStart
        Sp_Totalwidth = intX_DataAreaEnd
        ColumWidth = intX_DataAreaEnd - intX_DataAreaStart

        intY_Start = intY_DataAreaStart
        intY_End = intY_DataAreaEnd
        strLongStrdgtHeight = Cyousei_20

        GroupCurrentCnt = 0
        CurrentPage = 0
        intMaxPage_MaxCnt = 0

        '見出しを印刷するかどうかの判定
        Dim Mode_Flg As Boolean = True

        ' Column edges with intX_Div6 123 and start 40: mark up to 40 + 62 + 20 = 122, name up to
        ' 40 + 492 = 532, value up to 40 + 652 + 20 = 712, unit to the data-area end.
        Sp_Base_x1 = WriteDistanceOffset + (CInt(intX_Div6 * 0.5F) + Cyousei_20)
        Sp_Base_x2 = WriteDistanceOffset + (intX_Div6 * 4)                               'ID POSTION
        Sp_Base_x3 = WriteDistanceOffset + (CInt(intX_Div6 * 5.3F) + Cyousei_20)

        ' Stays False only if the routine finishes here and no section follows; every break and
        ' section change sets it.
        e.HasMorePages = False

        Dim strFmtCtr As System.Drawing.StringFormat
        Dim strFmtRgt As System.Drawing.StringFormat


        strFmtCtr = New System.Drawing.StringFormat(System.Drawing.StringFormatFlags.NoClip)
        strFmtRgt = New System.Drawing.StringFormat(strFmtCtr)
        ' A right-aligned format, so numeric values end at the value/unit boundary.
        strFmtRgt.Alignment = System.Drawing.StringAlignment.Far


        Do While True
            '-----------------
            'Set_Count
            '-----------------
            If blnLoopflg = True Then
                ' Resume point saved at the last break.
                GroupCurrentCnt = intWritedGCnt
                CurrentPage = intWritedDcnt
                intMaxPage_MaxCnt = intWritedParaCnt
                blnLoopflg = False
            End If

            ' When the saved ParaInfo index is already past the last parameter of its display,
            ' moves on to the next display and forces a new heading.
            If Not IsNothing(Print_YSS_Data.ParameterData(GroupCurrentCnt).ParaDisp(CurrentPage).ParaInfo) AndAlso _
                intMaxPage_MaxCnt > UBound(Print_YSS_Data.ParameterData(GroupCurrentCnt).ParaDisp(CurrentPage).ParaInfo) Then
                '　一つのItemの印刷終了し、次の項目（ParaDisp)へ移った
                CurrentPage += 1
                intMaxPage_MaxCnt = 0
                Mode_Flg = True
            End If

            ' Skips displays that have no ParaInfo and moves to the next group when a group's
            ' displays run out; each group needs a ParaDisp array for UBound to succeed.
            Do While True
                '　Group内の要素数分まわした
                If CurrentPage > UBound(Print_YSS_Data.ParameterData(GroupCurrentCnt).ParaDisp) Then
                    GroupCurrentCnt += 1
                    CurrentPage = 0
                    Mode_Flg = True
                End If

                '　全グループまわした
                If GroupCurrentCnt > UBound(Print_YSS_Data.ParameterData) Then
                    blnLoopflg = False
                    Exit Do
                End If

                ' Stops at the first display that has parameters to print.
                If Not IsNothing(Print_YSS_Data.ParameterData(GroupCurrentCnt).ParaDisp(CurrentPage).ParaInfo) Then Exit Do

                CurrentPage += 1
            Loop

            ' Every group is done.
            If GroupCurrentCnt > UBound(Print_YSS_Data.ParameterData) Then Exit Do

            '-----------------------------------
            'ヘッダーの印刷
            '-----------------------------------
            If Mode_Flg Then
                Height_Offset = strLongStrdgtHeight * eRow
                intY_RowCurrentY_PrntStart = intY_Start + Height_Offset

                ' A heading at the top of the page takes two rows (name, column header); further
                ' down it takes three, with a blank spacer row: from eRow 10 the name goes in row
                ' 11, the header box in row 12 and data starts at row 13.
                If blnPageTopFlg Then
                    blnPageTopFlg = False
                    eRow = eRow + 2
                    intY_HeaderStart = intY_RowCurrentY_PrntStart
                Else
                    eRow = eRow + 3
                    intY_HeaderStart = intY_RowCurrentY_PrntStart + strLongStrdgtHeight * 1
                End If

                Height_Offset = strLongStrdgtHeight * eRow
                intY_RowCurrentY_PrntStart = intY_Start + Height_Offset

                ' 改ページ処理
                If intY_RowCurrentY_PrntStart >= intY_End Then
                    ' The heading does not fit: save the position and redraw the heading at the
                    ' top of the next page.
                    intWritedGCnt = GroupCurrentCnt
                    intWritedDcnt = CurrentPage
                    intWritedParaCnt = intMaxPage_MaxCnt
                    blnLoopflg = True
                    e.HasMorePages = True
                    Mode_Flg = True

                    blnPageTopFlg = True
                    Exit Sub
                End If

                ' The column-header box sits one row under the heading name.
                intY_HeaderRect = intY_HeaderStart + strLongStrdgtHeight
                e.Graphics.DrawRectangle(Pens.Black, WriteDistanceOffset, intY_HeaderRect, ColumWidth, strLongStrdgtHeight)

                e.Graphics.DrawLine(Pens.Black, Sp_Base_x1, intY_HeaderRect, Sp_Base_x1, intY_HeaderRect + strLongStrdgtHeight)
                e.Graphics.DrawLine(Pens.Black, Sp_Base_x2, intY_HeaderRect, Sp_Base_x2, intY_HeaderRect + strLongStrdgtHeight)
                e.Graphics.DrawLine(Pens.Black, Sp_Base_x3, intY_HeaderRect, Sp_Base_x3, intY_HeaderRect + strLongStrdgtHeight)


                'GroupNmae-DispNamePrint
                e.Graphics.DrawString(Print_YSS_Data.ParameterData(GroupCurrentCnt).GroupName & " - " _
                                        & Print_YSS_Data.ParameterData(GroupCurrentCnt).ParaDisp(CurrentPage).DispName, _
                                Font_DataArea, Brushes.Black, WriteDistanceOffset, intY_HeaderStart)


                ' Each column title is centred in its column: column mid-point minus half the
                ' title's measured width.
                e.Graphics.DrawString(My.Resources.Mark, Font_DataArea, Brushes.Black, _
                                        WriteDistanceOffset + (Sp_Base_x1 - WriteDistanceOffset) / 2 - CInt(GetStrWidth(My.Resources.Mark, e) / 2), _
                                        intY_HeaderStart + strLongStrdgtHeight + strLongStrdgtHeight / 2 - Font_DataArea.Height / 2)
                e.Graphics.DrawString(My.Resources.Name, Font_DataArea, Brushes.Black, _
                                        Sp_Base_x1 + (Sp_Base_x2 - Sp_Base_x1) / 2 - CInt(GetStrWidth(My.Resources.Name, e) / 2), _
                                        intY_HeaderStart + strLongStrdgtHeight + strLongStrdgtHeight / 2 - Font_DataArea.Height / 2)
                e.Graphics.DrawString(My.Resources.Establish_Value, Font_DataArea, Brushes.Black, _
                                        Sp_Base_x2 + (Sp_Base_x3 - Sp_Base_x2) / 2 - CInt(GetStrWidth(My.Resources.Establish_Value, e) / 2), _
                                        intY_HeaderStart + strLongStrdgtHeight + strLongStrdgtHeight / 2 - Font_DataArea.Height / 2)
                e.Graphics.DrawString(My.Resources.Unit, Font_DataArea, Brushes.Black, _
                                        Sp_Base_x3 + (Sp_Totalwidth - Sp_Base_x3) / 2 - CInt(GetStrWidth(My.Resources.Unit, e) / 2), _
                                        intY_HeaderStart + strLongStrdgtHeight + strLongStrdgtHeight / 2 - Font_DataArea.Height / 2)
                ' Headings print again only when a new display starts or a page breaks.
                Mode_Flg = False
            End If

            Height_Offset = strLongStrdgtHeight * eRow
            intY_RowCurrentY_PrntStart = intY_Start + Height_Offset

            ' No room even for one row: break before the parameter.
            If intY_RowCurrentY_PrntStart >= intY_End Then

                intWritedGCnt = GroupCurrentCnt
                intWritedDcnt = CurrentPage
                intWritedParaCnt = intMaxPage_MaxCnt
                blnLoopflg = True
                e.HasMorePages = True
                Mode_Flg = True

                blnPageTopFlg = True


                Exit Sub
            End If


            Dim strAsArray() As String
            Dim strIDAsArray() As String
            Dim strSetupValAsArray() As String
            Dim strUnitAsArray() As String


            strAsArray = Nothing
            strIDAsArray = Nothing
            strSetupValAsArray = Nothing
            strUnitAsArray = Nothing

            ' Wraps each of the four cells to its column; a string value wraps like text, a
            ' selection value becomes the combo item at index CInt(ParaData), and any other value
            ' is trimmed and passed through mdi.ExPeriodNumberToGlobalNumber as a single row.
            With Print_YSS_Data.ParameterData(GroupCurrentCnt).ParaDisp(CurrentPage).ParaInfo(intMaxPage_MaxCnt)
                Fit_Width(.ParaMark, Sp_Base_x1 - WriteDistanceOffset, strAsArray, e)
                Fit_Width(.ParaDispName, Sp_Base_x2 - Sp_Base_x1, strIDAsArray, e)

                Select Case .ParaType
                    Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING
                        Fit_Width(.ParaData, Sp_Base_x3 - Sp_Base_x2, strSetupValAsArray, e)

                    Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT, YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT
                        ReDim strSetupValAsArray(0)
                        ' The stored value must be a valid index into ParaComboItems.
                        strSetupValAsArray(0) = .ParaComboItems(CInt(.ParaData))

                    Case Else
                        ReDim strSetupValAsArray(0)
                        strSetupValAsArray(0) = mdi.ExPeriodNumberToGlobalNumber(Trim(.ParaData))
                End Select

                Fit_Width(.ParaUnit, Sp_Totalwidth - Sp_Base_x3, strUnitAsArray, e)

            End With


            Dim ArrIndex_MaxVal As Integer
            ' Sorting the four last-row indices puts the largest at the end, giving the block's
            ' height in rows minus one.
            Dim listCount(3) As Integer
            listCount(0) = UBound(strAsArray, 1) 'Mark
            listCount(1) = UBound(strIDAsArray, 1) 'ID
            listCount(2) = UBound(strSetupValAsArray, 1) 'SuetupVal
            listCount(3) = UBound(strUnitAsArray, 1) 'unit

            'Get Max-Length
            System.Array.Sort(listCount)
            ArrIndex_MaxVal = listCount(3)


            Dim intY_TempHeightEnd As Integer
            Dim intRowCurrentY_TemPrntHeight As Integer

            ' Y at which the block's last row would start; if it reaches the bottom the whole
            ' parameter moves to the next page.
            intY_TempHeightEnd = strLongStrdgtHeight * (eRow + ArrIndex_MaxVal)
            intRowCurrentY_TemPrntHeight = intY_Start + intY_TempHeightEnd

            '開始行〜開始行＋高さの行数が、ページからはみ出さないかを判定
            If intRowCurrentY_TemPrntHeight >= intY_End Then
                intWritedGCnt = GroupCurrentCnt
                intWritedDcnt = CurrentPage
                intWritedParaCnt = intMaxPage_MaxCnt
                blnLoopflg = True
                e.HasMorePages = True
                Mode_Flg = True

                blnPageTopFlg = True

                Exit Sub
            End If


            ' Draws the block row by row; columns with fewer wrapped rows leave their lower rows
            ' blank.
            For intAsAryIdx As Integer = 0 To ArrIndex_MaxVal
                Height_Offset = strLongStrdgtHeight * eRow
                intY_RowCurrentY_PrntStart = intY_Start + Height_Offset

                With Print_YSS_Data.ParameterData(GroupCurrentCnt).ParaDisp(CurrentPage).ParaInfo(intMaxPage_MaxCnt)
                    '---------------------------------
                    ' Write Params
                    '---------------------------------
                    ' データの印刷

                    If intAsAryIdx <= UBound(strAsArray, 1) Then
                        e.Graphics.DrawString(strAsArray(intAsAryIdx), Font_DataArea, Brushes.Black, WriteDistanceOffset, intY_RowCurrentY_PrntStart + (strLongStrdgtHeight / 2) - (Font_DataArea.Height / 2))
                    End If

                    If intAsAryIdx <= UBound(strIDAsArray, 1) Then
                        ' The name starts at the same X as the mark/name divider before it was
                        ' rounded.
                        e.Graphics.DrawString(strIDAsArray(intAsAryIdx), Font_DataArea, Brushes.Black, WriteDistanceOffset + intX_Div6 * 0.5F + strLongStrdgtHeight, intY_RowCurrentY_PrntStart + (strLongStrdgtHeight / 2) - (Font_DataArea.Height / 2))
                    End If

                    'PARA VALUE
                    '---------------------------------
                    If intAsAryIdx <= UBound(strSetupValAsArray, 1) Then

                        Select Case .ParaType
                            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING
                                e.Graphics.DrawString(strSetupValAsArray(intAsAryIdx), Font_DataArea, Brushes.Black, _
                                                        Sp_Base_x2 + 2, intY_RowCurrentY_PrntStart + (strLongStrdgtHeight / 2) - (Font_DataArea.Height / 2))

                            Case YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT, YSSAddin.IYSS_Host.TE_PARA_TYPE.type_SELECT
                                e.Graphics.DrawString(strSetupValAsArray(intAsAryIdx), Font_DataArea, Brushes.Black, _
                                                        Sp_Base_x2 + 2, intY_RowCurrentY_PrntStart + (strLongStrdgtHeight / 2) - (Font_DataArea.Height / 2))

                            Case Else
                                Dim DAttr, iLen As Integer
                                Dim paraBuf As String

                                ' Display attribute bits: 2 turns the value into 8-digit binary, 4
                                ' into 4-digit lower-case hex, so "10" becomes "00001010" or
                                ' "000a"; both changes require the text to convert with CInt.
                                DAttr = .DispAttr
                                paraBuf = strSetupValAsArray(intAsAryIdx)

                                ' Masking then dividing yields 1 when the bit is set and 0 when it
                                ' is clear.
                                iLen = (DAttr And &H2) / &H2
                                If iLen = 1 Then
                                    paraBuf = Convert.ToString(CInt(paraBuf), 2).PadLeft(8, "0"c) ' 2進
                                End If

                                iLen = (DAttr And &H4) / &H4
                                If iLen = 1 Then
                                    paraBuf = Convert.ToString(CInt(paraBuf), 16).PadLeft(4, "0"c) ' 16進
                                End If

                                ' Drawn right-aligned, ending at the value/unit boundary.
                                e.Graphics.DrawString(paraBuf, Font_DataArea, Brushes.Black,
                                        WriteDistanceOffset + intX_Div6 * 5.3F + 20, intY_RowCurrentY_PrntStart + (strLongStrdgtHeight / 2) - (Font_DataArea.Height / 2), strFmtRgt)
                        End Select

                    End If

                    'UNIT
                    '---------------------------------
                    If intAsAryIdx <= UBound(strUnitAsArray, 1) Then
                        ' The unit starts 2 units right of that same boundary.
                        e.Graphics.DrawString(strUnitAsArray(intAsAryIdx), Font_DataArea, Brushes.Black, _
                                            WriteDistanceOffset + intX_Div6 * 5.3F + 20 + 2, intY_RowCurrentY_PrntStart + (strLongStrdgtHeight / 2) - (Font_DataArea.Height / 2))
                    End If
                    '---------------------------------
                    eRow = eRow + 1

                    ' After the last row, a rectangle spans the whole block: top is this row minus
                    ' 20 * ArrIndex_MaxVal, height 20 * (ArrIndex_MaxVal + 1).
                    If intAsAryIdx = ArrIndex_MaxVal Then
                        e.Graphics.DrawRectangle(Pens.Black, WriteDistanceOffset, intY_RowCurrentY_PrntStart - (strLongStrdgtHeight * ArrIndex_MaxVal), ColumWidth, strLongStrdgtHeight * (ArrIndex_MaxVal + 1))
                    End If

                    ' The three column dividers are drawn from the block top to the bottom of the
                    ' current row, repeated on each row.
                    e.Graphics.DrawLine(Pens.Black, Sp_Base_x1, intY_RowCurrentY_PrntStart - (strLongStrdgtHeight * ArrIndex_MaxVal), Sp_Base_x1, intY_RowCurrentY_PrntStart + strLongStrdgtHeight)
                    e.Graphics.DrawLine(Pens.Black, Sp_Base_x2, intY_RowCurrentY_PrntStart - (strLongStrdgtHeight * ArrIndex_MaxVal), Sp_Base_x2, intY_RowCurrentY_PrntStart + strLongStrdgtHeight)
                    e.Graphics.DrawLine(Pens.Black, Sp_Base_x3, intY_RowCurrentY_PrntStart - (strLongStrdgtHeight * ArrIndex_MaxVal), Sp_Base_x3, intY_RowCurrentY_PrntStart + strLongStrdgtHeight)

                End With
            Next

            ' Next parameter of the same display; the checks at the top of the loop handle the
            ' move to the next display or group.
            intMaxPage_MaxCnt = intMaxPage_MaxCnt + 1
        Loop
        '-------------------------
        intMaxPage_MaxCnt = 0

        ' Only sections after the parameter list can follow; with none ticked the document ends
        ' and resets.
        Select Case True
            Case ChkEvent.Checked
                Page_Flg = PageFlg.EventData
                e.HasMorePages = True

            Case ChkProgram.Checked
                Page_Flg = PageFlg.Program
                e.HasMorePages = True

            Case ChkCtrlBlock.Checked
                Page_Flg = PageFlg.CtrlBlock
                e.HasMorePages = True

            Case Else
                e.HasMorePages = False

                Page_Flg = intFirstPrintPageFlg
                Title_Num = 0
                Init_Print(e)

        End Select

    End Sub

#Region "図を作成"
    ''' <summary>
    ''' 図に枠を付ける
    ''' </summary>
    ''' <param name="bmp">加工対象の画像</param>
    ''' <param name="borderColorARGB">枠色のARGB値</param>
    ''' <remarks></remarks>
    Public Sub addFrameToBMP(ByRef bmp As Bitmap, ByVal borderColorARGB As Integer)
        ' Draws a one-pixel border on the bitmap itself, inset by one on the right and bottom so
        ' it stays inside the image.
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.DrawRectangle(New Pen(getSolidBrush(borderColorARGB)), 0, 0, bmp.Size.Width - 1, bmp.Size.Height - 1)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' 図データを印刷
    ''' </summary>
    ''' <param name="e"></param>
    ''' <param name="intDataCnt">表示するイベントデータのインデックス</param>
    ''' <param name="evtPrintData"></param>
    ''' <remarks></remarks>
    Public Sub drawPerfectImage(ByRef e As System.Drawing.Printing.PrintPageEventArgs, _
                                ByVal intDataCnt As Integer, _
                                ByVal evtPrintData As EvtPrintData)

        ' Each call opens the picture form once and draws the returned bitmap framed in the
        ' event's border colour.
        Dim bmp As Bitmap = getBMP(intDataCnt)
        addFrameToBMP(bmp, Print_YSS_Data.EventsData.Events(intDataCnt).BorderColorARGB)
        ' Placed in the event's column 110 below the table top, at full width and 10 units shorter
        ' than the bitmap, which squeezes it vertically.
        e.Graphics.DrawImage(bmp, _
                             evtPrintData.X_PreviousColumnEnd + evtPrintData.Data_Space, _
                             evtPrintData.Y_WriteStart + 110, _
                             bmp.Size.Width, bmp.Size.Height - 10)
        ' The bitmap came from getBMP and is disposed here once drawn.
        bmp.Dispose()
    End Sub
#End Region

#Region "データシート用に新設"
    ''' <summary>
    ''' Positions for the one-page event table, filled by setEvtPrintData and drawColHeader and
    ''' updated per column by setX_PreviousColumnEnd.
    ''' </summary>
    Public Structure EvtPrintData
        Dim X_WriteStart As Integer
        Dim X_WriteEnd As Integer
        Dim X_WriteWidth As Integer
        Dim Y_WriteStart As Integer
        ''' <summary>
        ''' X of the divider between the language label and its value.
        ''' </summary>
        Dim W_Guide_Line As Integer
        Dim Data_Space As Integer
        ''' <summary>
        ''' Height of each of the five upper rows of the event table.
        ''' </summary>
        Dim intRowHeight As Integer
        ''' <summary>
        ''' Filled by drawColHeader for indices 1 to 5: the Y of the line under each of the first
        ''' five rows; index 0 is not set.
        ''' </summary>
        Dim intY_RowLine() As Integer
        ''' <summary>
        ''' Left X of the column of the event being drawn.
        ''' </summary>
        Dim X_PreviousColumnEnd As Integer

    End Structure

#Region "新しいprint処理に使う関数"

    ''' <summary>
    ''' イベントデータの印刷を行う場合の変数のセット
    ''' </summary>
    ''' <param name="evtPrintData"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Protected Sub setEvtPrintData(ByRef evtPrintData As EvtPrintData, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' The table spans the whole data area.
        evtPrintData.X_WriteStart = intX_DataAreaStart
        evtPrintData.X_WriteEnd = intX_DataAreaEnd
        evtPrintData.X_WriteWidth = evtPrintData.X_WriteEnd - evtPrintData.X_WriteStart

        evtPrintData.Y_WriteStart = intY_DataAreaStart
        ' The divider sits at the measured width of the language label, so the label fits in a
        ' single row.
        evtPrintData.W_Guide_Line = CInt(evtPrintData.X_WriteStart + GetStrWidth(My.Resources.Langugaue, e))  '言語印刷を１行で行なうためのcalc
        ' Left padding that centres an 80-wide item in a column: with intX_Div6 123, (123 - 80) /
        ' 2 = 21.5 is stored as 22.
        evtPrintData.Data_Space = (intX_Div6 - Cyousei_80) / 2
        evtPrintData.intRowHeight = Cyousei_20
    End Sub

    ''' <summary>
    ''' 現在出力しているdataの前のdataの右側を求める
    ''' </summary>
    ''' <param name="evtPrintData"></param>
    ''' <param name="intDataCnt"></param>
    ''' <remarks></remarks>
    Protected Sub setX_PreviousColumnEnd(ByRef evtPrintData As EvtPrintData, ByVal intDataCnt As Integer)
        ' Column 0 holds the row labels, so event n starts at X_WriteStart + intX_Div6 * (n + 1):
        ' start 40 and intX_Div6 123 put event 2 at 409.
        evtPrintData.X_PreviousColumnEnd = evtPrintData.X_WriteStart + (intX_Div6 * (intDataCnt + 1))
    End Sub
#End Region

    ''' <summary>
    ''' Prints the whole event table on a single page with no page break: column headers, row
    ''' labels, then trigger, flag, two colour swatches and the picture for each event, then the
    ''' language row and the outer frame.
    ''' </summary>
    Private Sub Print_Event(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        WriteHeaderFooter(e, My.Resources.Event_SetUp)

        Dim evtData As EvtPrintData
        ' Fills the fixed layout values from this page's data-area bounds.
        setEvtPrintData(evtData, e)

        ' Must come before the row labels and cells, since it fills intY_RowLine through its ByRef
        ' parameter.
        drawColHeader(e, evtData)
        drawRowHeader(e, evtData)
        With Print_YSS_Data.EventsData
            ' Every event gets its own sixth-width column.
            For intCnt As Integer = 0 To UBound(.Events)
                setX_PreviousColumnEnd(evtData, intCnt)

                drawStringTrigger(e, intCnt, evtData)
                drawStringEventFlg(e, intCnt, evtData)
                drawColors(e, intCnt, evtData)

                drawPerfectImage(e, intCnt, evtData)

            Next
        End With
        drawLanguage(e, evtData)
        drawOuterFrame(e, evtData)
        ' Chooses the next section or ends the document.
        afterWriteLastData(e)
    End Sub

    Protected Sub drawOuterFrame(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal evtPrintData As EvtPrintData)
        ' The frame is a fixed 260 units tall, matching the column dividers.
        e.Graphics.DrawRectangle(Pens.Black, evtPrintData.X_WriteStart, evtPrintData.Y_WriteStart, evtPrintData.X_WriteWidth, 260)
    End Sub

    Protected Sub drawColHeader(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef evtPrintData As EvtPrintData)
        ' For headers 1 to 5 draws the header text, the line under row col at Y + 20 * col,
        ' records that Y, and draws the column divider down the full 260 height.
        For col As Integer = 1 To 5

            e.Graphics.DrawString(My.Resources.Event_Show & col, Font_DataArea, Brushes.Black, _
                                        evtPrintData.X_WriteStart + (intX_Div6 * col), _
                                        evtPrintData.Y_WriteStart + getYPadding_CenteringText(evtPrintData))

            e.Graphics.DrawLine(Pens.Black, evtPrintData.X_WriteStart, evtPrintData.Y_WriteStart + (evtPrintData.intRowHeight * col), _
                                            evtPrintData.X_WriteEnd, evtPrintData.Y_WriteStart + (evtPrintData.intRowHeight * col))

            ' Grows the array each pass so index col is valid.
            ReDim Preserve evtPrintData.intY_RowLine(col)
            evtPrintData.intY_RowLine(col) = evtPrintData.Y_WriteStart + (evtPrintData.intRowHeight * col)

            e.Graphics.DrawLine(Pens.Black, evtPrintData.X_WriteStart + (intX_Div6 * col), evtPrintData.Y_WriteStart, evtPrintData.X_WriteStart + (intX_Div6 * col), evtPrintData.Y_WriteStart + 260)
        Next
    End Sub

    Protected Sub drawRowHeader(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByRef evtPrintData As EvtPrintData)
        ' Labels for rows 1 to 4; row n's label sits under intY_RowLine(n), the line ending the
        ' row above it.
        Dim str() As String = {My.Resources.Event_Trigger _
                            , My.Resources.Event_Flg _
                            , My.Resources.Back_Color _
                            , My.Resources.Line_Color}

        For row As Integer = 0 To str.Length - 1
            e.Graphics.DrawString(str(row), Font_DataArea, Brushes.Black, _
                                    evtPrintData.X_WriteStart + 2, _
                                    evtPrintData.intY_RowLine(row + 1) + getYPadding_CenteringText(evtPrintData))
        Next
        ' The contents label is centred in the tall band from the fifth row line to the frame
        ' bottom: with rows of 20 that band is 160 high, so the offset is 80 minus half the font
        ' height.
        e.Graphics.DrawString(My.Resources.Show_Contents, Font_DataArea, Brushes.Black, _
                                        evtPrintData.X_WriteStart + 2, _
                                        evtPrintData.intY_RowLine(5) + ((evtPrintData.Y_WriteStart + 260 - evtPrintData.intY_RowLine(5)) / 2 - Font_DataArea.Height / 2))

    End Sub

    Protected Function getStrTrigger(ByVal intDataCnt As Integer) As String
        ' An unlisted trigger value also prints as OFF.
        Select Case Print_YSS_Data.EventsData.Events(intDataCnt).Trigger
            Case EvtTrigger.Off : Return OFF
            Case EvtTrigger.Zero_to_One : Return My.Resources.EvtTrg_Zero_to_One
            Case EvtTrigger.One_to_Zero : Return My.Resources.EvtTrg_One_to_Zero
            Case Else : Return OFF
        End Select

    End Function

    Protected Sub drawStringTrigger(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal intDataCnt As Integer, ByRef evtPrintData As EvtPrintData)
        ' Drawn at the left edge of the event's column in the trigger row.
        e.Graphics.DrawString(getStrTrigger(intDataCnt), Font_DataArea, Brushes.Black, _
                            evtPrintData.X_PreviousColumnEnd, _
                            evtPrintData.intY_RowLine(1) + getYPadding_CenteringText(evtPrintData))
    End Sub

    Protected Function changeEventFlgToString(ByVal intDataCnt As Integer) As String
        ' Looks up the flag's register entry by its key for the file's parameter version and
        ' returns its mark text.
        Dim dReg As YSSAddin.IYSS_Host.DRegisterInfo = mdi.GetDRegInfoByKeyname(Print_YSS_Data.EventsData.Events(intDataCnt).FlagKey, Print_YSS_Data.SystemData.USE_PARA_VER)
        Return dReg.sDRegMark
    End Function

    Protected Sub drawStringEventFlg(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal intDataCnt As Integer, ByVal evtPrintData As EvtPrintData)
        ' An event without a flag key leaves its flag cell blank.
        If Not String.IsNullOrEmpty(Print_YSS_Data.EventsData.Events(intDataCnt).FlagKey) Then
            Dim txt As String = changeEventFlgToString(intDataCnt)
            e.Graphics.DrawString(txt, Font_DataArea, Brushes.Black, _
                                evtPrintData.X_PreviousColumnEnd + getXPadding_CenteringText(txt, e), _
                                evtPrintData.intY_RowLine(2) + getYPadding_CenteringText(evtPrintData))
        End If
    End Sub

    Protected Function getXPadding_CenteringText(ByVal strTxt As String, ByRef e As System.Drawing.Printing.PrintPageEventArgs) As Double
        ' Left padding that centres text in a sixth-width column: intX_Div6 123 and text width 40
        ' give 41.5.
        Return (intX_Div6 - CInt(GetStrWidth(strTxt, e))) / 2
    End Function

    Protected Function getYPadding_CenteringText(ByVal evtPrintData As EvtPrintData) As Double
        ' Top padding that centres the data font in a row: (20 - height) / 2.
        Return (evtPrintData.intRowHeight - Font_DataArea.Height) / 2
    End Function

    ''' <summary>
    ''' Fills the background-colour swatch inside the fourth row and the border-colour swatch inside
    ''' the fifth; the offsets 61 and 81 with height 18 leave one unit free at top and bottom of
    ''' each 20-unit row.
    ''' </summary>
    Protected Sub drawColors(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal intDataCnt As Integer, ByVal evtPrintData As EvtPrintData)

        '背景色
        e.Graphics.FillRectangle(getSolidBrush(Print_YSS_Data.EventsData.Events(intDataCnt).BackColorARGB), _
            evtPrintData.X_PreviousColumnEnd + evtPrintData.Data_Space, _
            evtPrintData.Y_WriteStart + 61, _
            Cyousei_80, 18)
        '枠色
        e.Graphics.FillRectangle(getSolidBrush(Print_YSS_Data.EventsData.Events(intDataCnt).BorderColorARGB), _
            evtPrintData.X_PreviousColumnEnd + evtPrintData.Data_Space, _
            evtPrintData.Y_WriteStart + 81, _
            Cyousei_80, 18)
    End Sub

    Protected Function getSolidBrush(ByVal colorARGB As Integer) As SolidBrush
        ' Color.FromArgb with one integer reads it as packed ARGB, alpha in the top byte.
        Return New SolidBrush(Color.FromArgb(colorARGB))
    End Function

    '透過度:0のまま描画
    Protected Sub drawImageByOpacityZero(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal intDataCnt As Integer, ByVal evtPrintData As EvtPrintData)
        ' Draws the picture at its own size, then outlines it in the event's border colour on the
        ' page instead of on the bitmap.
        Dim bmp As Bitmap = getBMP(intDataCnt)
        e.Graphics.DrawImage(bmp, _
                             evtPrintData.X_PreviousColumnEnd + evtPrintData.Data_Space, _
                             evtPrintData.Y_WriteStart + 110, _
                             bmp.Size.Width, bmp.Size.Height)
        e.Graphics.DrawRectangle(New Pen(getSolidBrush(Print_YSS_Data.EventsData.Events(intDataCnt).BorderColorARGB)), _
                                 evtPrintData.X_PreviousColumnEnd + evtPrintData.Data_Space, _
                                 evtPrintData.Y_WriteStart + 110, _
                                 bmp.Size.Width, bmp.Size.Height)
        bmp.Dispose()
    End Sub

    ''' <summary>
    ''' マップの図を作成するフォームからBmpを取得
    ''' </summary>
    ''' <param name="intDataCnt">表示するイベントデータのインデックス</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Function getBMP(ByVal intDataCnt As Integer) As Bitmap
        ' Opens CreateBMPForm modally, owned by the MDI parent and hidden, for one event, and
        ' takes its _Bmp once the dialog has closed; the caller is responsible for the returned
        ' bitmap.
        Dim f As New CreateBMPForm
        f.Owner = Me.MdiParent
        f.TopMost = True
        f.Visible = False
        f.ShowDialog(Print_YSS_Data.EventsData.Events(intDataCnt))

        Dim bmp As Bitmap = f._Bmp
        f.Dispose()
        Return bmp
    End Function

    '原因不明のエラーが発生して使用不能なため、メソッドとして残す
    <Obsolete()> _
    Protected Sub drawImageByGraphics(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal intDataCnt As Integer)

        ' Lays out the same picture slot as drawPerfectImage, 110 below the table top in the
        ' event's column.
        Dim intX_WriteStart, intY_WriteStart As Integer
        intX_WriteStart = intX_DataAreaStart
        intY_WriteStart = intY_DataAreaStart

        Dim data_Space As Integer = (intX_Div6 - Cyousei_80) / 2

        Dim clInModule, clBackground As SolidBrush

        '枠色
        clInModule = New SolidBrush(Color.FromArgb(Print_YSS_Data.EventsData.Events(intDataCnt).BorderColorARGB))
        ' Border colour fills the full 80 by 140 box; the background fill then covers all but a
        ' one-unit edge of it.
        e.Graphics.FillRectangle(clInModule, _
                                 intX_WriteStart + (intX_Div6 * (intDataCnt + 1)) + data_Space, _
                                 intY_WriteStart + 110, _
                                 Cyousei_80, 140)


        '背景色
        clBackground = New SolidBrush(Color.FromArgb(Print_YSS_Data.EventsData.Events(intDataCnt).BackColorARGB))
        e.Graphics.FillRectangle(clBackground, _
                                 intX_WriteStart + (intX_Div6 * (intDataCnt + 1)) + data_Space + 1, _
                                 intY_WriteStart + 110 + 1, _
                                 Cyousei_80 - 2, 140 - 2)


        ' The RTF text is loaded into a RichTextBox only to obtain its plain text and font.
        Dim rchtxBox As New System.Windows.Forms.RichTextBox()
        rchtxBox.Size = New Size(Cyousei_80, 150)
        rchtxBox.Rtf = Print_YSS_Data.EventsData.Events(intDataCnt).TextRTF

        Dim WriteText As TextBoxBase = rchtxBox

        ' The plain text is clipped to the 80 by 140 box.
        e.Graphics.DrawString(WriteText.Text, WriteText.Font, Brushes.Black, _
                              New RectangleF(intX_WriteStart + (intX_Div6 * (intDataCnt + 1)) + data_Space, _
                                             intY_WriteStart + 110, _
                                             80, 140))
    End Sub

    Protected Function getStrOutLanguage() As String
        ' A language the enum does not list prints as an empty value.
        Dim strOutLanguage As String = ""
        Select Case Print_YSS_Data.EventsData.Language
            Case YSSAddin.ISOLRELIX.EventLanguage.English : strOutLanguage = My.Resources.LANG_ENGLISH
            Case YSSAddin.ISOLRELIX.EventLanguage.Japanese : strOutLanguage = My.Resources.LANG_JAPANESE
            Case YSSAddin.ISOLRELIX.EventLanguage.Chinese : strOutLanguage = My.Resources.LANG_CHINESE
        End Select
        Return strOutLanguage
    End Function

    Protected Sub drawLanguage(ByRef e As System.Drawing.Printing.PrintPageEventArgs, ByVal evtPrintData As EvtPrintData)

        ' The language row sits 282 below the table top, 22 below the 260-high frame, with its own
        ' box and divider.
        e.Graphics.DrawRectangle(Pens.Black, evtPrintData.X_WriteStart, evtPrintData.Y_WriteStart + 282, evtPrintData.X_WriteWidth, evtPrintData.intRowHeight)
        e.Graphics.DrawLine(Pens.Black, evtPrintData.W_Guide_Line, evtPrintData.Y_WriteStart + 282, evtPrintData.W_Guide_Line, evtPrintData.Y_WriteStart + 282 + evtPrintData.intRowHeight)

        e.Graphics.DrawString(My.Resources.Langugaue, Font_DataArea, Brushes.Black, _
                              evtPrintData.X_WriteStart + 2, _
                              evtPrintData.Y_WriteStart + 282 + getYPadding_CenteringText(evtPrintData))

        ' Value X is W_Guide_Line + (X_WriteWidth - W_Guide_Line) / 2: divider 110 and width 737
        ' give 423.5.
        e.Graphics.DrawString(getStrOutLanguage(), Font_DataArea, Brushes.Black, _
                              evtPrintData.W_Guide_Line + ((evtPrintData.X_WriteWidth - evtPrintData.W_Guide_Line) / 2), _
                              evtPrintData.Y_WriteStart + 282 + getYPadding_CenteringText(evtPrintData))


    End Sub

    ''' <summary>
    ''' After the events only the program listing or the control blocks can follow; with neither
    ''' ticked the document ends and Init_Print prepares a fresh pass.
    ''' </summary>
    Protected Sub afterWriteLastData(e As System.Drawing.Printing.PrintPageEventArgs)
        Select Case True

            Case ChkProgram.Checked
                Page_Flg = PageFlg.Program
                e.HasMorePages = True

            Case ChkCtrlBlock.Checked
                Page_Flg = PageFlg.CtrlBlock
                e.HasMorePages = True

            Case Else
                e.HasMorePages = False
                Page_Flg = intFirstPrintPageFlg
                Title_Num = 0

                Init_Print(e)
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Draws the header, then one page of the listing in the form matching the program type; any
    ''' other type draws only the header and, with HasMorePages left False, ends the document.
    ''' </summary>
    Private Sub Print_Program(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        WriteHeaderFooter(e, My.Resources.ProgramList)

        If Print_YSS_Data.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Text Then
            Call Print_Program_Text(e)
        ElseIf Print_YSS_Data.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Modules Then    'モジュールデータから出力する
            Call Print_Program_Module(e)
        End If

    End Sub


    ''' <summary>
    ''' Prints TextProgramData as a numbered listing: each entry is split at line breaks, each line
    ''' wrapped to the page width, and the first piece of every line gets a line number. After the
    ''' last line of an entry the page ends, so every entry starts on a new page; a page filled
    ''' mid-entry resumes at the saved line and wrapped piece.
    ''' </summary>
    Private Sub Print_Program_Text(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim ReadRowCount As Integer     ' プリントrowデータcount
        Dim RealWriteRow As Integer     ' 実際のrow数
        Dim strDivValueRow As Integer
        Dim GyouKeisan As Integer       ' 1行の行間隔計算用
        Dim Height_Offset As Integer
        Dim intRowCurrentY_PrntStart As Integer
        Dim X_First_Char_Blank As Integer
        Dim X_First_String_Blank As Integer
        Dim intY_Start As Integer
        Dim intY_End As Integer
        Dim ColumWidth As Integer    '外枠の幅
        Dim WriteRow As Integer
        Dim strStr As String
        Dim WriteDistanceOffset As Integer
        Dim WriteStrWidth As Integer

        WriteDistanceOffset = intX_DataAreaStart
        WriteStrWidth = intX_DataAreaEnd
        ColumWidth = WriteStrWidth - WriteDistanceOffset

        intY_Start = intY_DataAreaStart
        ' One row is held back from the bottom of the data area.
        intY_End = intY_DataAreaEnd - Cyousei_20


        GyouKeisan = Cyousei_20 ' 20 ＝ 1row

        '左から空けるスペース
        X_First_Char_Blank = WriteDistanceOffset
        X_First_String_Blank = WriteDistanceOffset + Cyousei_50
        WriteRow = 0
        Dim strUserPGName As String = ""

        If IsNothing(Print_YSS_Data.SystemData.UserProgramName) = False Then
            strUserPGName = Print_YSS_Data.SystemData.UserProgramName
        End If

        ' The number after "Page" is intWritedCnt + 1, the index of the entry being printed plus
        ' one, not the document page number.
        e.Graphics.DrawString(PAGE & (intWritedCnt + 1).ToString & vbTab & _
                            My.Resources.UserPGName & ": " & strUserPGName, Font_DataArea, Brushes.Black, _
                            intX_DataAreaStart, intY_DataAreaStart)
        '印刷開始位置を一行分下げる
        intY_Start += GyouKeisan

        Do While True

            ' Restores entry, line and wrapped-piece positions saved at the last break.
            If blnLoopflg = True Then
                'インデックスを変数に保存
                ReadRowCount = intWritedCnt
                strDivValueRow = intWritedTxtPgRowCnt
                WriteRow = intWritedDivRowDataCnt
                blnLoopflg = False
            End If

            ' Lines ending in CRLF or LF are treated alike by the replace and split that follow.
            Dim strOneRow As String = Print_YSS_Data.TextProgramData(ReadRowCount)

            '改行コードで置き換え
            strOneRow = Replace(strOneRow, vbCrLf, vbLf)
            'strDivTextProgramStr()変数に格納する。
            Me.strDivTextProgramStr = Split(strOneRow, vbLf)

            ' All lines of this entry are printed: the position moves to the next entry and the
            ' page ends.
            If strDivValueRow > Me.strDivTextProgramStr.Length - 1 Then
                ReadRowCount = ReadRowCount + 1
                strDivValueRow = 0

                intWritedTxtPgRowCnt = strDivValueRow
                intWritedCnt = ReadRowCount
                intWritedDivRowDataCnt = 0
                blnLoopflg = True

                ' No entries left: fall out of the loop to choose the next section.
                If ReadRowCount > Print_YSS_Data.TextProgramData.Length - 1 Then    'テキストデータがもうなかったら
                    e.HasMorePages = False
                    Exit Do
                End If
                ' Otherwise the next entry begins on a fresh page.
                e.HasMorePages = True
                Exit Sub

            Else
                '現在位置を計算
                Height_Offset = GyouKeisan * RealWriteRow
                intRowCurrentY_PrntStart = intY_Start + Height_Offset


                ' The row would start below the bottom limit: save the line and piece, and
                ' continue on the next page.
                If intRowCurrentY_PrntStart > intY_End Then
                    intWritedTxtPgRowCnt = strDivValueRow

                    intWritedCnt = ReadRowCount
                    intWritedDivRowDataCnt = WriteRow

                    blnLoopflg = True
                    e.HasMorePages = True

                    Exit Sub
                End If

                '行番号を表示する
                If WriteRow = 0 Then
                    ' Left-padded with spaces to four characters: 7 becomes "   7", 12 becomes "
                    ' 12", and numbers of four digits or more are left as they are.
                    strStr = intRowNum.ToString

                    Dim loopCnt As Integer
                    For loopCnt = strStr.Length To 3
                        strStr = " " & strStr
                    Next

                    e.Graphics.DrawString(strStr, Font_DataArea, Brushes.Black, _
                                        X_First_Char_Blank, _
                                        intRowCurrentY_PrntStart)

                    ' Counts source lines, not wrapped pieces, so a wrapped line keeps one number.
                    intRowNum = intRowNum + 1
                End If

                Dim strWork() As String = Nothing
                ' Wraps one line to the full data width.
                Fit_Width(strDivTextProgramStr(strDivValueRow), ColumWidth, strWork, e)

                Do While True
                    ' WriteRow starts at the saved piece on a resumed page and at 0 otherwise.
                    If WriteRow > strWork.Length - 1 Then Exit Do

                    '現在位置を計算
                    Height_Offset = GyouKeisan * RealWriteRow
                    intRowCurrentY_PrntStart = intY_Start + Height_Offset

                    If intRowCurrentY_PrntStart > intY_End Then
                        intWritedTxtPgRowCnt = strDivValueRow

                        intWritedCnt = ReadRowCount
                        intWritedDivRowDataCnt = WriteRow

                        blnLoopflg = True
                        e.HasMorePages = True

                        Exit Sub
                    End If

                    e.Graphics.DrawString(strWork(WriteRow), Font_DataArea, Brushes.Black, _
                                        X_First_String_Blank, _
                                        intRowCurrentY_PrntStart)

                    ' WriteRow indexes pieces of this line; RealWriteRow counts rows used on this
                    ' page.
                    WriteRow += 1
                    RealWriteRow += 1
                Loop
            End If
            ' The next line starts at its first piece.
            WriteRow = 0
            strDivValueRow = strDivValueRow + 1
        Loop

        intWritedCnt = 0
        ' The next listing starts numbering from 1 again.
        intRowNum = 1
        ' The listing is done: no page resumes, so the control block does not start from a stale index.
        blnLoopflg = False

        ' Only the control blocks can follow the program listing.
        Select Case True
            Case ChkCtrlBlock.Checked
                Page_Flg = PageFlg.CtrlBlock
                e.HasMorePages = True

            Case Else
                e.HasMorePages = False

                Page_Flg = intFirstPrintPageFlg
                Title_Num = 0
                Init_Print(e)
        End Select
    End Sub

    '-------------------------------------------------------------------------------
    'ラダーモジュールプリント用
    '入力：e
    '処理：モジュールデータの整形 / 印刷処理
    '-------------------------------------------------------------------------------
    Private Sub Print_Program_Module(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        ' Holds this page's scaled parts and wires; SetZoom fills slot intPModCnt of its
        ' sheet-name and title arrays.
        Dim zoomdata As New PrintInfo_Ex        '印刷用に整形したデータ格納用

        '印刷用にデータ変換
        Call SetZoom(PModuleDatas(intPModCnt), zoomdata, e)
        '-------------------------------------------------------------------------------
        '　ページタイトル印刷
        '-------------------------------------------------------------------------------
        Dim pno As Integer
        Dim pcnt As Integer

        With zoomdata

            Dim strUserPGName As String = ""
            If IsNothing(Print_YSS_Data.SystemData.UserProgramName) = False Then
                strUserPGName = Print_YSS_Data.SystemData.UserProgramName
            End If

            ' User program name, then the sheet name one row lower, then the wrapped page title
            ' from the third row down; SetZoom moves the drawing down by the same rows, so the
            ' diagram starts under them.
            e.Graphics.DrawString(My.Resources.UserPGName & ": " & strUserPGName, Font_DataArea, Brushes.Black, intX_DataAreaStart, intY_DataAreaStart)
            e.Graphics.DrawString(.SheetName(intPModCnt), Font_DataArea, Brushes.Black, intX_DataAreaStart, intY_DataAreaStart + Font_DataArea.Height)                    'シート名

            ' One row per wrapped title piece.
            For pno = 0 To UBound(.PageTitle, 2)
                e.Graphics.DrawString(.PageTitle(intPModCnt, pno), Font_DataArea, Brushes.Black, intX_DataAreaStart, intY_DataAreaStart + (Font_DataArea.Height * (pno + 2)))     'ページタイトル
            Next

            '-------------------------------------------------------------------------------
            '　接続線印刷
            '-------------------------------------------------------------------------------
            '配線情報がある場合、描く
            If Not IsNothing(.WireInfos) Then
                ' Wires are drawn before the parts, so parts cover the wire ends.
                Call DrawConnectLine(e.Graphics, .WireInfos)     '図形描画
            End If

            '-------------------------------------------------------------------------------
            '　部品印刷
            '-------------------------------------------------------------------------------
            '図形描画
            If Not IsNothing(.PartsInfos) Then
                For pcnt = 0 To UBound(.PartsInfos)

                    ' Part types without a case here are not drawn.
                    Select Case .PartsInfos(pcnt).PartsType
                        Case YSSAddin.ITELDATOR.TypePartsInfo.TypeInput             '入力
                            Call DrawInputTerminal(e.Graphics, .PartsInfos(pcnt))

                        Case YSSAddin.ITELDATOR.TypePartsInfo.TypeModule            'ブロック図形（入出力端子、パラメータ端子を連結）
                            Call DrawModule(e.Graphics, .PartsInfos(pcnt))            '図形描画

                        Case YSSAddin.ITELDATOR.TypePartsInfo.TypeComment               'コメント
                            Call DrawComment(e.Graphics, .PartsInfos(pcnt))

                        Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN,
                            YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput,
                            YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT           '出力端子

                            Call DrawOutputTerminal(e.Graphics, .PartsInfos(pcnt))

                        Case YSSAddin.ITELDATOR.TypePartsInfo.TypePagePrev      'ページ送りボタン
                            Call DrawBtnPagePrev(e.Graphics, .PartsInfos(pcnt))

                        Case YSSAddin.ITELDATOR.TypePartsInfo.TypePageNext        '上に同じ
                            Call DrawBtnPageNext(e.Graphics, .PartsInfos(pcnt))

                    End Select

                Next
            End If

        End With

        ' Next collected module page; each call prints exactly one.
        intPModCnt = intPModCnt + 1
        ' More pages remain: request another and stay in this section.
        If intPModCnt <= UBound(PModuleDatas) Then
            'ページが残っていればblnLoopflg を立てて処理を次のloopに引き継ぐ
            blnLoopflg = True
            e.HasMorePages = True
        Else
            ' All module pages are done; only the control blocks can follow.
            blnLoopflg = False
            Select Case True
                Case ChkCtrlBlock.Checked
                    Page_Flg = PageFlg.CtrlBlock
                    e.HasMorePages = True

                Case Else
                    e.HasMorePages = False
                    Page_Flg = intFirstPrintPageFlg
                    Title_Num = 0
                    Init_Print(e)
            End Select
        End If
    End Sub

    '-------------------------------------------------------------------------------
    '座標値を印刷用の縮尺に変換する
    '入力：座標値,X/Y
    '出力：変換後の座標値
    '-------------------------------------------------------------------------------
    Private Function RoundByScale(ByVal sngValue As Single, ByVal ScaleMode As PrintInfo_Ex.ScaleFlg) As Single
        ' Both axes use the same factor of one half: 300 becomes 150.
        Select Case ScaleMode
            Case PrintInfo_Ex.ScaleFlg.ScaleX
                Return sngValue * 0.5F
            Case Else
                Return sngValue * 0.5F
        End Select
    End Function

    '-------------------------------------------------------------------------------
    '印刷用データの作成
    '入力：元データ,出力先
    '処理：モジュールの任意1ページのデータを印刷用に変換して返す
    '-------------------------------------------------------------------------------
    Private Sub SetZoom(ByVal ModulePageData As YSSAddin.ITELDATOR.PrintInfo, _
                        ByRef ZoomPageData As PrintInfo_Ex, _
                        ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim strPageTitles() As String
        Dim intPageTitcnt As Integer

        Dim partscnt As Integer
        Dim wirecnt As Integer


        '座標の初期設定
        Dim intX_WriteStart, intY_WriteStart As Integer
        Dim intX_WriteEnd, intY_WriteEnd As Integer
        Dim PageWidth As Integer
        intX_WriteStart = intX_DataAreaStart
        intX_WriteEnd = intX_DataAreaEnd
        PageWidth = intX_WriteEnd - intX_WriteStart
        intY_WriteStart = intY_DataAreaStart
        intY_WriteEnd = intY_DataAreaEnd

        ' Room for the user program name row.
        intY_WriteStart = intY_WriteStart + Font_DataArea.Height

        ReDim Preserve ZoomPageData.SheetName(intPModCnt)
        ' Stored at the slot of the current page index; lower slots stay empty.
        ZoomPageData.SheetName(intPModCnt) = PModulePageName(intPModCnt)    'シート名

        ' Room for the sheet-name row.
        intY_WriteStart = intY_WriteStart + Font_DataArea.Height   ' 表題行挿入分

        strPageTitles = Nothing
        ' The page title wraps to the full data width.
        Call Fit_Width(PModulePageTitle(intPModCnt), PageWidth, strPageTitles, e)

        ' ReDim Preserve can change only the last dimension, so the row bound is set first with
        ' one column, then the columns are widened to the wrapped-row count.
        ReDim Preserve ZoomPageData.PageTitle(intPModCnt, 0)
        ReDim Preserve ZoomPageData.PageTitle(intPModCnt, strPageTitles.Length - 1)

        For intPageTitcnt = 0 To strPageTitles.Length - 1 'ページタイトル
            ZoomPageData.PageTitle(intPModCnt, intPageTitcnt) = strPageTitles(intPageTitcnt)
            ' Each title row pushes the diagram down one data-font height.
            intY_WriteStart = intY_WriteStart + Font_DataArea.Height
        Next

        For partscnt = 0 To UBound(ModulePageData.PartsInfos)
            'パーツ単位
            With ModulePageData.PartsInfos(partscnt)
                Dim Input() As System.Drawing.RectangleF = Nothing
                Dim StdScaleSize As System.Drawing.RectangleF = New System.Drawing.RectangleF()
                Dim Parameter() As System.Drawing.RectangleF = Nothing
                Dim OutPut As System.Drawing.RectangleF = New System.Drawing.RectangleF()
                Dim Loc As System.Drawing.PointF
                Dim Size As System.Drawing.SizeF
                Dim sWork As Single                           '端子１つ分の幅
                Dim sHeight As Single                         '端子１つ分の高さ

                Dim ZoomPartsinfo As New PrintInfo_Ex.Partsinfo_Ex()

                Dim intRectNum As Integer                     ' 配列にいれる数格納用

                ' Example: a part at (200, 100) with the drawing origin at (40, 300) lands at
                ' (140, 350).
                Loc.X = intX_WriteStart + RoundByScale(.Location.X, PrintInfo_Ex.ScaleFlg.ScaleX)
                Loc.Y = intY_WriteStart + RoundByScale(.Location.Y, PrintInfo_Ex.ScaleFlg.ScaleY)
                Size.Width = RoundByScale(.Size.Width, PrintInfo_Ex.ScaleFlg.ScaleX)
                Size.Height = RoundByScale(.Size.Height, PrintInfo_Ex.ScaleFlg.ScaleY)

                Select Case .PartsType
                    Case YSSAddin.ITELDATOR.TypePartsInfo.TypeInput
                        ' An input terminal keeps the lower 55% of its height and 90% of its
                        ' width; source Y 100 and height 40 give Y = origin + (100 + 18) / 2 and
                        ' height 11.
                        Loc.Y = intY_WriteStart + RoundByScale(.Location.Y + (.Size.Height * 0.45), PrintInfo_Ex.ScaleFlg.ScaleY)
                        Size.Height = RoundByScale(.Size.Height * 0.55, PrintInfo_Ex.ScaleFlg.ScaleY)
                        Size.Width = RoundByScale(.Size.Width * 0.9, PrintInfo_Ex.ScaleFlg.ScaleX)

                        StdScaleSize.X = Loc.X
                        StdScaleSize.Y = Loc.Y
                        StdScaleSize.Width = Size.Width
                        StdScaleSize.Height = Size.Height - 3

                        ' One output triangle under the centre of the box, 3 below its bottom.
                        ZoomPartsinfo.AddTrp(StdScaleSize.X + (StdScaleSize.Width / 2), StdScaleSize.Y + StdScaleSize.Height + 3, PrintInfo_Ex.Partsinfo_Ex.TrMode.Down, PrintInfo_Ex.Partsinfo_Ex.TrpAddMode.Out)


                    Case YSSAddin.ITELDATOR.TypePartsInfo.TypeModule
                        '平行四辺形

                        '移動
                        Loc.X = Loc.X + 4.5F
                        ' The module body is moved right by 4.5 and down by 1.5 and shrunk by the
                        ' same amounts.
                        Loc.Y = Loc.Y + 1.5F

                        Size.Width = Size.Width - 4.5F
                        Size.Height = Size.Height - 1.5F

                        StdScaleSize.X = Loc.X
                        ' The body width and the terminal width sWork depend on whether the module
                        ' has parameters and how many inputs it has; the output box is placed near
                        ' the body centre.
                        If IsNothing(.Parameter) Then

                            If IsNothing(.Input) Then
                                StdScaleSize.Width = Size.Width - 3
                                sWork = StdScaleSize.Width / 3

                                OutPut.X = StdScaleSize.X + (StdScaleSize.Width / 2) - (sWork / 9)

                            Else

                                ' Four inputs: the body takes 8/9 of the width, split into four
                                ' terminal slots.
                                If .Input.Length = 4 Then
                                    StdScaleSize.Width = Size.Width * 8 / 9
                                    sWork = StdScaleSize.Width / 4

                                    OutPut.X = StdScaleSize.X + (StdScaleSize.Width / 2) - (sWork / 2)

                                ' Blocks named BSC1, BSC2, CSC or SSC, and any three-input module:
                                ' the body takes 6/7 of the width, split in three.
                                ElseIf .Text = "BSC1" Or .Text = "BSC2" Or .Text = "CSC" _
                                    Or .Text = "SSC" Or .Input.Length = 3 Then
                                    StdScaleSize.Width = Size.Width * 6 / 7
                                    sWork = StdScaleSize.Width / 3
                                    OutPut.X = StdScaleSize.X + (StdScaleSize.Width / 2)

                                ElseIf .Input.Length < 3 Then
                                    StdScaleSize.Width = Size.Width - 3
                                    sWork = StdScaleSize.Width / 3

                                    OutPut.X = StdScaleSize.X + (StdScaleSize.Width / 2) - (sWork / 9)
                                End If
                            End If

                        Else
                            ' With parameters, the body keeps 3/4 (or 4/5 for four inputs) of the
                            ' width, leaving room for the parameter column on its right.
                            If IsNothing(.Input) Then
                                StdScaleSize.Width = (Size.Width - 3) * 3 / 4
                                sWork = StdScaleSize.Width / 3

                                OutPut.X = StdScaleSize.X + ((Size.Width - 3) / 2) - (sWork / 2) - (sWork / 9)

                            ElseIf .Input.Length = 4 Then
                                StdScaleSize.Width = (Size.Width - 3) * 4 / 5
                                sWork = StdScaleSize.Width / 4
                                OutPut.X = StdScaleSize.X + (StdScaleSize.Width / 2) - (sWork / 2) - (sWork / 9)

                            Else
                                StdScaleSize.Width = (Size.Width - 3) * 3 / 4
                                sWork = StdScaleSize.Width / 3
                                OutPut.X = StdScaleSize.X + ((Size.Width - 3) / 2) - (sWork / 2) - (sWork / 9)

                            End If
                        End If

                        ' Six terminal heights fit in the height less 6: a height of 66 gives 10.
                        sHeight = (Size.Height - 6) / 6

                        'Input
                        '--------------------------------------------------------------------------------
                        If IsNothing(.Input) = False Then
                            ' Inputs sit side by side along the top, 3 below the part's top, each
                            ' with a triangle at its top centre.
                            For intRectNum = 0 To UBound(.Input)
                                ReDim Preserve Input(intRectNum)

                                Input(intRectNum).X = Loc.X + (sWork * intRectNum)
                                Input(intRectNum).Y = Loc.Y + 3
                                Input(intRectNum).Width = sWork
                                Input(intRectNum).Height = sHeight
                                ZoomPartsinfo.AddTrp(Input(intRectNum).X + (sWork / 2), Input(intRectNum).Y, PrintInfo_Ex.Partsinfo_Ex.TrMode.Down, PrintInfo_Ex.Partsinfo_Ex.TrpAddMode.Input)
                            Next
                        End If

                        ' The body sits below the input row and leaves room for the output row:
                        ' height 66 and sHeight 10 give a body from 13 to 53, the output box from
                        ' 53 to 63 and its triangle at 66.
                        StdScaleSize.Y = Loc.Y + sHeight + 3
                        StdScaleSize.Height = Size.Height - (sHeight * 2) - 6

                        '--------------------------------------------------------------------------------
                        'Para
                        If IsNothing(.Parameter) = False Then
                            ' Parameters stack down the right side of the body, each with a
                            ' triangle at its right edge, half a row down.
                            For intRectNum = 0 To UBound(.Parameter) 'Upper
                                ReDim Preserve Parameter(intRectNum)

                                Parameter(intRectNum).X = StdScaleSize.X + StdScaleSize.Width
                                Parameter(intRectNum).Y = StdScaleSize.Y + (sHeight * intRectNum)
                                Parameter(intRectNum).Width = sWork
                                Parameter(intRectNum).Height = sHeight
                                ZoomPartsinfo.AddTrp(Parameter(intRectNum).X + Parameter(intRectNum).Width, _
                                                        Parameter(intRectNum).Y + (Parameter(intRectNum).Height / 2), PrintInfo_Ex.Partsinfo_Ex.TrMode.Left, PrintInfo_Ex.Partsinfo_Ex.TrpAddMode.Para)
                            Next
                        End If

                        OutPut.Y = StdScaleSize.Y + StdScaleSize.Height
                        OutPut.Width = sWork
                        OutPut.Height = sHeight

                        ZoomPartsinfo.AddTrp(OutPut.X + (sWork / 2), _
                                               OutPut.Y + sHeight + 3, PrintInfo_Ex.Partsinfo_Ex.TrMode.Down, PrintInfo_Ex.Partsinfo_Ex.TrpAddMode.Out)


                    Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutput, _
                            YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT

                        Dim nHeight As Single
                        Dim nWidth As Single

                        ' Output and SUBOUT terminals: box 3/4 of the width, the input row a
                        ' quarter of the height, with the body below it.
                        nWidth = Size.Width * 3 / 4
                        nHeight = Size.Height / 4     'StdScaleSize.Heightの4分割の1

                        ReDim Preserve Input(0)

                        Input(0).X = Loc.X
                        Input(0).Y = Loc.Y + 3
                        Input(0).Width = nWidth
                        Input(0).Height = nHeight

                        StdScaleSize.X = Loc.X
                        StdScaleSize.Y = Input(0).Y + Input(0).Height
                        StdScaleSize.Width = nWidth
                        StdScaleSize.Height = Size.Height - 3 - nHeight

                        ZoomPartsinfo.AddTrp(Loc.X + (StdScaleSize.Width / 2), Loc.Y + 3, PrintInfo_Ex.Partsinfo_Ex.TrMode.Down, PrintInfo_Ex.Partsinfo_Ex.TrpAddMode.Input)


                    Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN       '（a接点）

                        Dim nHeight As Single
                        Dim nWidth As Single

                        ' Contact-type output: half the width less 3, with its parameter boxes on
                        ' the right-hand side.
                        nWidth = (Size.Width / 2) - 3
                        nHeight = Size.Height / 4     'StdScaleSize.Heightの4分割の1

                        ReDim Preserve Input(0)

                        Input(0).X = Loc.X
                        Input(0).Y = Loc.Y + 3
                        Input(0).Width = nWidth
                        Input(0).Height = nHeight

                        StdScaleSize.X = Loc.X
                        StdScaleSize.Y = Input(0).Y + Input(0).Height
                        StdScaleSize.Width = nWidth
                        StdScaleSize.Height = Size.Height - 3 - nHeight

                        ZoomPartsinfo.AddTrp(Loc.X + (StdScaleSize.Width / 2), Loc.Y + 3, PrintInfo_Ex.Partsinfo_Ex.TrMode.Down, PrintInfo_Ex.Partsinfo_Ex.TrpAddMode.Input)

                        ' This part type needs a Parameter array for UBound to succeed.
                        For intRectNum = 0 To UBound(.Parameter) 'Upper
                            ReDim Preserve Parameter(intRectNum)

                            Parameter(intRectNum).X = Loc.X + Size.Width - 6 - nWidth
                            Parameter(intRectNum).Y = Loc.Y + 3 + nHeight + (nHeight * intRectNum)

                            Parameter(intRectNum).Width = nWidth
                            Parameter(intRectNum).Height = nHeight

                            ZoomPartsinfo.AddTrp(Parameter(intRectNum).X + nWidth, _
                                                 Parameter(intRectNum).Y + (nHeight / 2), _
                                                 PrintInfo_Ex.Partsinfo_Ex.TrMode.Left, _
                                                 PrintInfo_Ex.Partsinfo_Ex.TrpAddMode.Para)

                        Next

                    Case YSSAddin.ITELDATOR.TypePartsInfo.TypePageNext        ' ページ名からSUB@を除く

                        ' Page buttons pointing to CSCPR or SIMPR pages lose the "SUB@" prefix:
                        ' "SUB@CSCPR2" becomes "CSCPR2".
                        If InStr(.Text, CSCPR) <> 0 Or InStr(.Text, SIMPR) <> 0 Then
                            .Text = .Text.Replace(SUBPG, "")
                        End If

                        ' The next-page button is moved 3 units right.
                        StdScaleSize.X = Loc.X + 3                    '横にずらす
                        StdScaleSize.Y = Loc.Y
                        StdScaleSize.Width = Size.Width
                        StdScaleSize.Height = Size.Height

                    Case YSSAddin.ITELDATOR.TypePartsInfo.TypePagePrev      ' ページ名からSUB@を除く
                        If InStr(.Text, CSCPR) <> 0 Or InStr(.Text, SIMPR) <> 0 Then
                            .Text = .Text.Replace(SUBPG, "")
                        End If

                        StdScaleSize.X = Loc.X
                        StdScaleSize.Y = Loc.Y
                        StdScaleSize.Width = Size.Width
                        StdScaleSize.Height = Size.Height

                    Case YSSAddin.ITELDATOR.TypePartsInfo.TypeComment
                        StdScaleSize.X = Loc.X
                        StdScaleSize.Y = Loc.Y
                        StdScaleSize.Width = Size.Width
                        StdScaleSize.Height = Size.Height
                End Select

                '-------------------------------------------------------------------------------
                '　部品結果

                ZoomPageData.Parts_Add(.BackColor, .ForeColor, Font_DataArea, _
                                        .Input, Input, _
                                        Loc, StdScaleSize, _
                                        .Order, OutPut, _
                                        .Output, .Parameter, _
                                        Parameter, .PartsID, .PartsType, _
                                        Size, .SubName, .Text, _
                                        ZoomPartsinfo.InTrps, ZoomPartsinfo.ParaTrps, ZoomPartsinfo.OutTrp)
            End With
        Next

        'Wire
        '-------------------------------------------------------------------------------
        For wirecnt = 0 To UBound(ModulePageData.WireInfos)
            'ある配線単位
            With ModulePageData.WireInfos(wirecnt)
                ' Each wire keeps its junction dot and its points, scaled like the parts.
                Dim DotLoc As System.Drawing.PointF
                Dim pattern2 As Integer

                DotLoc = New PointF

                ' A dot of (-1, -1) means no junction; DotLoc then stays at (0, 0), which
                ' DrawConnectLine skips because it draws only dots with both coordinates above
                ' zero.
                If Not (.dot.X = -1 And .dot.Y = -1) Then
                    DotLoc.X = intX_WriteStart + RoundByScale(.dot.X, PrintInfo_Ex.ScaleFlg.ScaleX)
                    DotLoc.Y = intY_WriteStart + RoundByScale(.dot.Y, PrintInfo_Ex.ScaleFlg.ScaleY)
                End If

                Dim Sloc() As System.Drawing.PointF = Nothing

                ' Every point of the wire is converted; DrawConnectLine joins consecutive points.
                For pattern2 = 0 To UBound(.pos)
                    ReDim Preserve Sloc(pattern2)

                    Sloc(pattern2).X = intX_WriteStart + RoundByScale(.pos(pattern2).X, PrintInfo_Ex.ScaleFlg.ScaleX)
                    Sloc(pattern2).Y = intY_WriteStart + RoundByScale(.pos(pattern2).Y, PrintInfo_Ex.ScaleFlg.ScaleY)
                Next

                '-------------------------------------------------------------------------------
                '　Wire結果
                ZoomPageData.Wire_Add(DotLoc, Sloc)

            End With

        Next
    End Sub

    '-------------------------------------------------------------------------------
    'Stringを渡されて、空だったら空文字を返す
    'Arg:String
    'Out:String
    '-------------------------------------------------------------------------------
    Private Function NothingToNullStr(ByVal str As String) As String
        ' Lets the drawing code pass empty labels to DrawString and FontStr without a Nothing
        ' check.
        If IsNothing(str) Then
            Return ""
        End If
        Return str
    End Function

    '-------------------------------------------------------------------------------
    '入力端子の描画
    'Arg:Graphics, Partsinfo_Ex
    '-------------------------------------------------------------------------------
    Private Sub DrawInputTerminal(ByVal g As Graphics, _
                                  ByVal PInfo As PrintInfo_Ex.Partsinfo_Ex)

        ' Orange box with its text, then the red output triangle below it.
        With PInfo
            With .MainRect
                '四角
                g.FillRectangle(Brushes.Orange, .Rect.X, .Rect.Y, .Rect.Width, .Rect.Height)
                g.DrawRectangle(Pens.Black, .Rect.X, .Rect.Y, .Rect.Width, .Rect.Height)

                '文字列
                g.DrawString(PInfo.Text, .FontStr(Font_DataArea, PInfo.Text, g, .Rect), Brushes.Black, _
                                    .PtRectStr(g, .Rect, PInfo.Text))

                '三角形
                g.FillPolygon(Brushes.Red, PInfo.OutTrp.Trp)
            End With
        End With
    End Sub

    '-------------------------------------------------------------------------------
    '平行四辺形モジュールの描画
    'Arg:Graphics, Partsinfo_Ex
    '-------------------------------------------------------------------------------
    Private Sub DrawModule(ByVal g As Graphics, _
                           ByVal PInfo As PrintInfo_Ex.Partsinfo_Ex)
        ' The body is split into three equal horizontal bands for the labels.
        Const FRACTION = 3 ' 行を分割する数
        Const SUB_FRACTION = 4 ' 行を分割する数(SUBの場合)

        With PInfo

            Dim rgn As New Region()

            Dim i As Integer
            Dim str As String

            Dim MarkRect As RectangleF
            Dim NameRect As RectangleF
            Dim SuubirituchiRect As RectangleF

            'input描画
            If Not IsNothing(.Input) Then
                ' Each input box is filled unless its brush is the shared white brush, then
                ' outlined, labelled and given its blue triangle.
                For i = 0 To UBound(.Input)
                    With .InputRect
                        str = NothingToNullStr(PInfo.Input(i))

                        '矩形塗りつぶし
                        If .RectColor IsNot Brushes.White Then
                            g.FillRectangle(.RectColor, .Rects(i))
                        End If

                        '矩形描画
                        g.DrawRectangle(Pens.Black, .Rects(i).X, .Rects(i).Y, .Rects(i).Width, .Rects(i).Height)

                        '文字列描画
                        g.DrawString(str, .FontStr(Font_DataArea, str, g, .Rects(i)), .FontColor, _
                                     .PtRectStr(g, .Rects(i), str))

                    End With

                    '三角形描画
                    g.FillPolygon(Brushes.Blue, .InTrps(i).Trp)
                    g.DrawPolygon(Pens.Blue, .InTrps(i).Trp)
                Next
            End If


            '矩形塗りつぶし
            With .MainRect
                ' Body fill and outline come before the labels so the text stays visible.
                g.FillRectangle(.RectColor, .Rect)

                '矩形描画
                g.DrawRectangle(Pens.Black, .Rect.X, .Rect.Y, .Rect.Width, .Rect.Height)

                ' 横罫線を分割して描画
                MarkRect = New RectangleF(.Rect.X, .Rect.Y, .Rect.Width, .Rect.Height / FRACTION)
                NameRect = New RectangleF(.Rect.X, .Rect.Y + MarkRect.Height, .Rect.Width, .Rect.Height / FRACTION)
                SuubirituchiRect = New RectangleF(.Rect.X, NameRect.Y + NameRect.Height, .Rect.Width, .Rect.Height / FRACTION)

                ' Without a sub-name, the part text goes in the middle band and Order in the
                ' bottom band at the left; with a sub-name, text is on top, sub-name in the middle
                ' and Order at the bottom.
                If (PInfo.SubName = "") Then
                    ' MarkRectのスペースを考慮してNameRectを描画
                    g.DrawString(PInfo.Text, .FontStr(Font_DataArea, PInfo.Text, g, NameRect), .FontColor, _
                                     .PtRectStr(g, NameRect, PInfo.Text))
                    g.DrawString(PInfo.Order, .FontStr(Font_DataArea, PInfo.Order, g, SuubirituchiRect), .FontColor, _
                                     .Rect.X, .PtRectStr(g, SuubirituchiRect, PInfo.Order).Y)
                Else
                    ' MarkRect描画
                    g.DrawString(PInfo.Text, .FontStr(Font_DataArea, PInfo.Text, g, MarkRect), .FontColor, _
                                     .PtRectStr(g, MarkRect, PInfo.Text))

                    g.DrawString(PInfo.SubName, .FontStr(Font_DataArea, PInfo.SubName, g, NameRect), .FontColor, _
                                     .PtRectStr(g, NameRect, PInfo.SubName))

                    g.DrawString(PInfo.Order, .FontStr(Font_DataArea, PInfo.Order, g, SuubirituchiRect), .FontColor, _
                                 .Rect.X, .PtRectStr(g, SuubirituchiRect, PInfo.Order).Y)
                End If

            End With

            'parameter描画
            If Not IsNothing(.Parameter) Then
                ' Parameter boxes on the right, each with its text and blue triangle.
                For i = 0 To UBound(.Parameter)
                    With PInfo.ParaRect
                        str = NothingToNullStr(PInfo.Parameter(i))

                        '矩形塗りつぶし
                        g.FillRectangle(.RectColor, .Rects(i))

                        '矩形描画
                        g.DrawRectangle(Pens.Black, .Rects(i).X, .Rects(i).Y, .Rects(i).Width, .Rects(i).Height)

                        '文字列描画
                        g.DrawString(str, .FontStr(Font_DataArea, str, g, .Rect), .FontColor, _
                                     .PtRectStr(g, .Rects(i), str))

                        '三角形描画
                        g.FillPolygon(Brushes.Blue, PInfo.ParaTrps(i).Trp)
                        g.DrawPolygon(Pens.Blue, PInfo.ParaTrps(i).Trp)

                    End With
                Next
            End If

            ' Output box and red triangle drawn last, on top of the body.
            With .OutRect
                '矩形塗りつぶし
                g.FillRectangle(.RectColor, .Rect)

                '矩形描画
                g.DrawRectangle(Pens.Black, .Rect.X, .Rect.Y, .Rect.Width, .Rect.Height)

                '文字列描画
                g.DrawString(PInfo.Output, .FontStr(Font_DataArea, PInfo.Output, g, .Rect), .FontColor, _
                             .PtRectStr(g, .Rect, PInfo.Output))

                '三角形描画
                g.FillPolygon(Brushes.Red, PInfo.OutTrp.Trp)
                g.DrawPolygon(Pens.Red, PInfo.OutTrp.Trp)
            End With
        End With
    End Sub

    '-------------------------------------------------------------------------------
    ' コメントの描画
    'Arg:Graphics, Partsinfo_Ex
    '-------------------------------------------------------------------------------
    Private Sub DrawComment(ByVal g As Graphics, _
                            ByVal PInfo As PrintInfo_Ex.Partsinfo_Ex)
        ' Filled box with its text, no terminals.
        With PInfo
            With .MainRect
                '矩形塗りつぶし
                g.FillRectangle(.RectColor, .Rect)

                '矩形描画
                g.DrawRectangle(Pens.Black, .Rect.X, .Rect.Y, .Rect.Width, .Rect.Height)

                '文字列描画
                g.DrawString(PInfo.Text, .FontStr(Font_DataArea, PInfo.Text, g, .Rect), .FontColor, _
                             .PtRectStr(g, .Rect, PInfo.Text))
            End With
        End With
    End Sub

    '-------------------------------------------------------------------------------
    '端子（コイル、接点）の描画
    'Arg:Graphics, Partsinfo_Ex
    '-------------------------------------------------------------------------------
    Private Sub DrawOutputTerminal(ByVal g As Graphics, _
                                   ByVal PInfo As PrintInfo_Ex.Partsinfo_Ex)

        Dim Name As System.Drawing.RectangleF
        Dim Suubirituchi As System.Drawing.RectangleF

        Dim i As Integer

        Dim str As String, strSetupbll As String

        With PInfo

            ' The single input box and its triangle above the body.
            With .InputRect
                strSetupbll = NothingToNullStr(PInfo.Input(0))

                '三角形の描画
                g.FillPolygon(Brushes.Blue, PInfo.InTrps(0).Trp)

                '矩形描画
                g.DrawRectangle(Pens.Black, .Rects(0).X, .Rects(0).Y, .Rects(0).Width, .Rects(0).Height)

                '文字列描画
                g.DrawString(strSetupbll, .FontStr(Font_DataArea, strSetupbll, g, .Rect), Brushes.Black, _
                             .PtRectStr(g, .Rect, strSetupbll))
            End With


            str = .Text
            ' SUBOUT parts print "SUB OUT" instead of their text; contact-type outputs also draw
            ' their parameter boxes.
            Select Case .PartsType
                Case YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT
                    str = "SUB OUT"
                Case YSSAddin.ITELDATOR.TypePartsInfo.TypeOutputEN
                    'Parameter描画
                    For i = 0 To UBound(.Parameter)
                        With .ParaRect
                            strSetupbll = NothingToNullStr(PInfo.Parameter(i))

                            '矩形塗りつぶし
                            g.FillRectangle(.RectColor, .Rects(i))

                            '矩形描画
                            g.DrawRectangle(Pens.Black, .Rects(i).X, .Rects(i).Y, .Rects(i).Width, .Rects(i).Height)

                            '文字列描画
                            g.DrawString(strSetupbll, .FontStr(Font_DataArea, strSetupbll, g, .Rects(i)), Brushes.Black, _
                                         .PtRectStr(g, .Rects(i), strSetupbll))

                            '三角形描画
                            g.FillPolygon(Brushes.Blue, PInfo.ParaTrps(i).Trp)
                            g.DrawPolygon(Pens.Blue, PInfo.ParaTrps(i).Trp)
                        End With
                    Next
            End Select

            With .MainRect
                '矩形塗りつぶし
                g.FillRectangle(.RectColor, .Rect)

                '矩形描画
                g.DrawRectangle(Pens.Black, .Rect.X, .Rect.Y, .Rect.Width, .Rect.Height)


                ' The body is split in two halves: name on top, Order below at the left edge.
                Name = New RectangleF(.Rect.X, .Rect.Y, .Rect.Width, .Rect.Height / 2)
                Suubirituchi = New RectangleF(.Rect.X, .Rect.Y + Name.Height, .Rect.Width, .Rect.Height / 2)

                '文字列描画
                g.DrawString(str, .FontStr(Font_DataArea, str, g, Name), Brushes.Black, _
                             .PtRectStr(g, Name, str))

                g.DrawString(PInfo.Order, .FontStr(Font_DataArea, PInfo.Order, g, Suubirituchi), Brushes.Black, _
                             .Rect.X, .PtRectStr(g, Suubirituchi, PInfo.Order).Y)
            End With
        End With
    End Sub

    '-------------------------------------------------------------------------------
    'ページNextボタンの描画
    'Arg:Graphics, Partsinfo_Ex
    '-------------------------------------------------------------------------------
    Private Sub DrawBtnPageNext(ByVal g As Graphics, _
                                ByVal PInfo As PrintInfo_Ex.Partsinfo_Ex)

        ' Outline and text only, no fill.
        With PInfo
            With .MainRect
                '矩形描画
                g.DrawRectangle(Pens.Black, .Rect.X, .Rect.Y, .Rect.Width, .Rect.Height)

                '文字列描画
                g.DrawString(PInfo.Text, .FontStr(Font_DataArea, PInfo.Text, g, .Rect), Brushes.Black, _
                             .PtRectStr(g, .Rect, PInfo.Text))
            End With
        End With
    End Sub


    '-------------------------------------------------------------------------------
    'ページPrevボタンの描画
    'Arg:Graphics, Partsinfo_Ex
    '-------------------------------------------------------------------------------
    Private Sub DrawBtnPagePrev(ByVal g As Graphics, _
                                ByVal PInfo As PrintInfo_Ex.Partsinfo_Ex)

        ' Outline and text only, no fill.
        With PInfo
            With .MainRect
                '矩形描画
                g.DrawRectangle(Pens.Black, .Rect.X, .Rect.Y, .Rect.Width, .Rect.Height)

                '文字列描画
                g.DrawString(PInfo.Text, .FontStr(Font_DataArea, PInfo.Text, g, .Rect), Brushes.Black, _
                             .PtRectStr(g, .Rect, PInfo.Text))
            End With
        End With
    End Sub


    '-------------------------------------------------------------------------------
    '配線の描画
    'Arg:Graphics, WireInfo
    'Out:なし
    '-------------------------------------------------------------------------------
    Private Sub DrawConnectLine(ByVal g As Graphics, _
                                ByVal Winfos() As YSSAddin.ITELDATOR.PrintInfo.WireInfo)

        Dim intConnect As Integer
        Dim intSegment As Integer

        ' Each wire is a polyline: n points give n - 1 segments, and a single point draws none.
        For intConnect = 0 To UBound(Winfos)

            With Winfos(intConnect)
                'ある配線について
                '2点を結ぶ線分（複数）を描く
                If IsNothing(.pos) = False Then
                    For intSegment = 0 To UBound(.pos) - 1
                        g.DrawLine(Pens.Black, .pos(intSegment).X, .pos(intSegment).Y, .pos(intSegment + 1).X, .pos(intSegment + 1).Y)
                    Next
                End If

                '導通点
                If IsNothing(.dot) = False Then
                    ' Only dots with positive coordinates are drawn, which skips the (0, 0) left
                    ' by SetZoom for wires without a junction.
                    If (.dot.X > 0 And .dot.Y > 0) Then
                        g.FillRectangle(Brushes.Black, .dot.X - DotLength \ 2, .dot.Y - DotLength \ 2, DotLength, DotLength)
                    End If
                End If

            End With
        Next
    End Sub

    ''' <summary>
    ''' Prints one control-block page per call, driven by BlkFlg: for each block a picture page,
    ''' then its LOAD register table, then its STORE table, which may themselves take several pages.
    ''' IO comes first; then BSC1 for single- and two-loop control, followed by BSC2 for two-loop,
    ''' CSC for cascade or SSC for selector control.
    ''' </summary>
    Private Sub Print_CtrlBlock(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        WriteHeaderFooter(e, My.Resources.CtrlBlock)


        '最大データx軸位置指定
        Dim intY_WriteStart As Integer
        Dim intX_WriteStart As Integer
        Dim intX_WriteEnd As Integer
        Dim intY_WriteEnd As Integer

        Dim intReg_CtrlBlockIdx As Integer
        Dim blnLoop As Boolean

        Dim strPrintFilareString As String
        Dim bool_Work As Boolean

        intX_WriteStart = intX_DataAreaStart
        intX_WriteEnd = intX_DataAreaEnd
        intY_WriteStart = intY_DataAreaStart
        intY_WriteEnd = intY_DataAreaEnd

        intReg_CtrlBlockIdx = 0
        blnLoop = False
        strPrintFilareString = ""
        bool_Work = False

        'ファイルimage取得
        strPrintFilareString = IO.Path.Combine(IO.Path.GetDirectoryName(Application.ExecutablePath), "Table") & IO.Path.DirectorySeparatorChar

        ' Picture states add the file name for their block; register states choose a tree index (0
        ' for IO, 1 for BSC1, CSC and SSC, 2 for BSC2) and STORE states also raise STFlg for
        ' WriteTreeData.
        Select Case BlkFlg
            Case CtlBlkFlg.IOpng
                strPrintFilareString = strPrintFilareString & _pngpath(3)

            Case CtlBlkFlg.BSC1png
                ' BSC1 and BSC2 share the same picture.
                strPrintFilareString = strPrintFilareString & _pngpath(0)
            Case CtlBlkFlg.BSC2png
                strPrintFilareString = strPrintFilareString & _pngpath(0)
            Case CtlBlkFlg.CSCpng
                strPrintFilareString = strPrintFilareString & _pngpath(1)
            Case CtlBlkFlg.SSCpng
                strPrintFilareString = strPrintFilareString & _pngpath(2)

            Case CtlBlkFlg.IOregLD                               '制御ブロックIO部分のレジスタマップ出力を開始
                blnLoop = True
                intReg_CtrlBlockIdx = 0

            Case CtlBlkFlg.BSC1regLD, CtlBlkFlg.CSCregLD, CtlBlkFlg.SSCregLD
                blnLoop = True
                intReg_CtrlBlockIdx = 1

            Case CtlBlkFlg.BSC2regLD                                '制御ブロックBSC2部分のレジスタマップ出力を開始
                blnLoop = True
                intReg_CtrlBlockIdx = 2
                '---------------------------------------
            Case CtlBlkFlg.IOregST
                ' STFlg makes WriteTreeData print the STORE tree; it clears the flag itself.
                STFlg = True
                blnLoop = True
                intReg_CtrlBlockIdx = 0

            Case CtlBlkFlg.BSC1regST, CtlBlkFlg.CSCregST, CtlBlkFlg.SSCregST                               '制御ブロックBSC1部分のレジスタマップ出力を開始
                STFlg = True
                blnLoop = True
                intReg_CtrlBlockIdx = 1

            Case CtlBlkFlg.BSC2regST                               '制御ブロックBSC2部分のレジスタマップ出力を開始
                STFlg = True
                blnLoop = True
                intReg_CtrlBlockIdx = 2
        End Select

        Dim blnRet As Boolean = False

        Select Case blnLoop
            Case False
                ' A picture page always completes in one page.
                blnRet = WritePNGData(e, _
                                        strPrintFilareString, _
                                        intX_WriteStart, _
                                        intX_WriteEnd, _
                                        intY_WriteStart, _
                                        intY_WriteEnd)

            Case True
                ' Returns False when the table did not fit; HasMorePages is then already True,
                ' BlkFlg stays as it is, and the next page resumes the same table.
                blnRet = WriteTreeData(intReg_CtrlBlockIdx, _
                                            intX_WriteStart, _
                                            intX_WriteEnd, _
                                            intY_WriteStart, _
                                            intY_WriteEnd, e)
        End Select


        ' On a finished page, BlkFlg moves to the next state and another page is requested.
        If blnRet Then
            Select Case BlkFlg
                Case CtlBlkFlg.IOpng
                    BlkFlg = CtlBlkFlg.IOregLD
                    e.HasMorePages = True

                Case CtlBlkFlg.BSC1png
                    BlkFlg = CtlBlkFlg.BSC1regLD
                    e.HasMorePages = True

                Case CtlBlkFlg.BSC2png
                    BlkFlg = CtlBlkFlg.BSC2regLD
                    e.HasMorePages = True

                Case CtlBlkFlg.CSCpng
                    BlkFlg = CtlBlkFlg.CSCregLD
                    e.HasMorePages = True

                Case CtlBlkFlg.SSCpng
                    BlkFlg = CtlBlkFlg.SSCregLD
                    e.HasMorePages = True

                Case CtlBlkFlg.IOregLD
                    BlkFlg = CtlBlkFlg.IOregST
                    e.HasMorePages = True
                Case CtlBlkFlg.BSC1regLD
                    BlkFlg = CtlBlkFlg.BSC1regST
                    e.HasMorePages = True
                Case CtlBlkFlg.BSC2regLD
                    BlkFlg = CtlBlkFlg.BSC2regST
                    e.HasMorePages = True
                Case CtlBlkFlg.CSCregLD
                    BlkFlg = CtlBlkFlg.CSCregST
                    e.HasMorePages = True
                Case CtlBlkFlg.SSCregLD
                    BlkFlg = CtlBlkFlg.SSCregST
                    e.HasMorePages = True

                Case CtlBlkFlg.IOregST
                    ' After the IO store table the path splits by control function; a value not
                    ' listed leaves HasMorePages False and ends the document.
                    Select Case Print_YSS_Data.ControlFunc
                        Case YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
                            BlkFlg = CtlBlkFlg.BSC1png
                            e.HasMorePages = True
                        Case YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
                            BlkFlg = CtlBlkFlg.BSC1png
                            e.HasMorePages = True
                        Case YSSAddin.IYSS_Host.ControlFunction.CascadeControl
                            BlkFlg = CtlBlkFlg.CSCpng
                            e.HasMorePages = True
                        Case YSSAddin.IYSS_Host.ControlFunction.SelectorControl
                            BlkFlg = CtlBlkFlg.SSCpng
                            e.HasMorePages = True
                    End Select

                Case CtlBlkFlg.BSC1regST
                    ' After BSC1 only two-loop control continues with BSC2.
                    Select Case Print_YSS_Data.ControlFunc
                        Case YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl
                            BlkFlg = CtlBlkFlg.BSC2png
                            e.HasMorePages = True
                    End Select

                ' The last table of BSC2, CSC or SSC requests no further page.
                Case CtlBlkFlg.BSC2regST

            End Select
        End If

        ' The control blocks are the last section, so the end of this state machine ends the
        ' document and Init_Print prepares another pass.
        If e.HasMorePages = False Then
            Page_Flg = intFirstPrintPageFlg
            Title_Num = 0
            Init_Print(e)
        End If

    End Sub

    ''' <summary>
    ''' Draws the image at the top left of the data area; an image taller than the area is stretched
    ''' to fill its full width and height, while a shorter one is drawn at its own size. A missing
    ''' file throws from Image.FromFile.
    ''' </summary>
    Private Function WritePNGData(ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                    ByVal ImagePath As String, _
                                    ByVal X_Start As Integer, _
                                    ByVal X_End As Integer, _
                                    ByVal Y_Start As Integer, _
                                    ByVal Y_End As Integer) As Boolean
        Dim rctX As Integer
        Dim rctY As Integer

        rctX = X_End - X_Start
        rctY = Y_End - Y_Start

        Using img As Image = Image.FromFile(ImagePath)

            ' Example: area 737 by 800 and an image 1000 high gives a 737 by 800 drawing.
            If img.Height > rctY Then
                e.Graphics.DrawImage(img, X_Start, Y_Start, rctX, rctY)
            Else
                e.Graphics.DrawImage(img, X_Start, Y_Start)
            End If
            img.Dispose()
        End Using

        ' Always True: a picture page never continues on another page.
        Return True
    End Function


    ''' <summary>
    ''' Has the parent fill a LOAD tree and a STORE tree for register page RegPageIdx, picks one by
    ''' STFlg, flattens the root's children into parent text plus child texts, and prints them with
    ''' Print_RegData. The trees are rebuilt on every page, so resume positions refer to the same
    ''' node order.
    ''' </summary>
    Private Function WriteTreeData(ByVal RegPageIdx As Integer, _
                                    ByVal X_Start As Integer, _
                                    ByVal X_End As Integer, _
                                    ByVal Y_Start As Integer, _
                                    ByVal Y_End As Integer, _
                                    ByVal e As System.Drawing.Printing.PrintPageEventArgs) As Boolean

        Dim tvLoad As New TreeView
        Dim tvStore As New TreeView


        If Print_YSS_Data.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Text Then
            mdi.TreeViewSet_Txt(tvLoad, tvStore, XmlData_Txt, RegPageIdx, Print_YSS_Data.ControlFunc, Print_YSS_Data.TextProgramData, Nothing)
        ElseIf Print_YSS_Data.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Modules Then
            mdi.TreeViewSet_Mod(tvLoad, tvStore, XmlData_Mod, RegPageIdx, Print_YSS_Data.ControlFunc, Print_YSS_Data.Module_PartsInfo)
        End If

        Dim trv As TreeView = Nothing
        Dim str_Mode As String = ""
        Dim v1 As Integer
        Dim v2 As Integer

        ' STFlg is cleared as soon as it is read, so the next call prints the LOAD tree unless
        ' Print_CtrlBlock sets it again.
        If STFlg Then
            trv = tvStore
            STFlg = False
            str_Mode = "STORE"
        Else
            trv = tvLoad
            str_Mode = "LOAD"
        End If


        Dim element() As TreeNodeTxt
        ' An empty array rather than Nothing, so Length works from the start.
        ReDim element(-1)

        ' Only the root's direct children and their children are printed; deeper nodes are not.
        For v1 = 0 To trv.Nodes(0).Nodes.Count - 1
            ReDim Preserve element(element.Length)
            element(element.Length - 1).PTxt = trv.Nodes(0).Nodes(v1).Text
            ' Every entry gets an empty child array, so Print_RegData can test CTxt.Length without
            ' a Nothing check.
            ReDim element(element.Length - 1).CTxt(-1)

            If Not IsNothing(trv.Nodes(0).Nodes(v1).Nodes) Then
                For v2 = 0 To trv.Nodes(0).Nodes(v1).Nodes.Count - 1
                    ReDim Preserve element(element.Length - 1).CTxt(v2)
                    element(element.Length - 1).CTxt(v2) = trv.Nodes(0).Nodes(v1).Nodes(v2).Text
                Next
            End If
        Next

        ' The table's title is "LOAD" or "STORE".
        Return Print_RegData(X_Start, X_End, Y_Start, Y_End, element, e, str_Mode)
    End Function


    '-------------------------------------------------------------------------------
    Private Function Print_RegData(ByVal X_Start As Integer, _
                                    ByVal X_End As Integer, _
                                    ByVal Y_Start As Integer, _
                                    ByVal Y_End As Integer, _
                                    ByVal PrintTxt() As TreeNodeTxt, _
                                    ByVal e As System.Drawing.Printing.PrintPageEventArgs, _
                                    ByVal Title As String) As Boolean


        Dim Line As Integer
        Dim LineStart As Integer
        Dim LineEnd As Integer
        Dim LineEndStart As Integer

        Dim SubLines As Integer

        Dim blnRet As Boolean

        Dim GyouKeisan As Integer = Cyousei_20    ' １行を20とする

        Dim RdCnt As Integer

        Dim strDiv() As String

        e.Graphics.DrawString(Title, Font_DataArea, Brushes.Black, X_Start + 2, Y_Start)
        ' The title takes the first row, and one row is also taken off the bottom.
        Y_Start = Y_Start + GyouKeisan
        Y_End = Y_End - GyouKeisan

        Dim ItemWidth As Integer

        Dim ColWidth As Integer
        Dim AddY As Integer


        Dim SubRdCnt As Integer
        Dim strSubDiv() As String


        ItemWidth = X_End - X_Start
        RdCnt = 0
        SubRdCnt = 0

        ReDim strDiv(-1)
        ReDim strSubDiv(-1)

        ' Each column is a third of the width: 737 / 3 is stored as 246.
        ColWidth = ItemWidth / 3


        Try
            ' Top line of the table.
            e.Graphics.DrawLine(Pens.Black, X_Start, Y_Start, X_End, Y_Start)

            Do
                Line = GyouKeisan * AddY
                LineStart = Y_Start + Line

                '----------------------
                If blnLoopflg = True Then
                    ' A continued page restores the parent and child indices.
                    RdCnt = intWritedCnt
                    SubRdCnt = intWritedCCnt

                    blnLoopflg = False

                Else
                    If RdCnt > PrintTxt.Length - 1 Then
                        ' データの最後
                        Exit Do
                    End If
                    ' A new parent starts at its first child and first wrapped row.
                    SubRdCnt = 0
                    intWritedDivCnt = 0
                End If

                Dim strParentWork As String = PrintTxt(RdCnt).PTxt

                '横幅の指定よりも文字数が長い場合の折り返し処理
                Fit_Width(strParentWork, ColWidth, strDiv, e)

                ' Parents without children print their wrapped rows alone, each with a line
                ' beneath.
                If PrintTxt(RdCnt).CTxt.Length - 1 < 0 Then
                    '子要素無し
                    Dim TrCnt As Integer = intWritedDivCnt
                    Do
                        Line = GyouKeisan * AddY
                        LineStart = Y_Start + Line
                        If TrCnt > strDiv.Length - 1 Then Exit Do

                        ' Page full: save the parent and wrapped row, and end the table through
                        ' Finally.
                        If LineStart >= Y_End Then

                            intWritedCnt = RdCnt

                            intWritedDivCnt = TrCnt

                            blnLoopflg = True
                            e.HasMorePages = True
                            blnRet = False

                            Exit Try
                        End If
                        e.Graphics.DrawString(strDiv(TrCnt), Font_DataArea, Brushes.Black, X_Start + 2, _
                            LineStart + ((GyouKeisan / 2) - (Font_DataArea.Height / 2)))
                        TrCnt = TrCnt + 1
                        AddY = AddY + 1

                        e.Graphics.DrawLine(Pens.Black, X_Start, LineStart + GyouKeisan, X_End, LineStart + GyouKeisan)

                    Loop


                Else
                    Do
                        '現在位置を計算

                        Line = GyouKeisan * AddY
                        LineStart = Y_Start + Line
                        If SubRdCnt > PrintTxt(RdCnt).CTxt.Length - 1 Then Exit Do

                        Dim strChildWork As String = PrintTxt(RdCnt).CTxt(SubRdCnt)

                        Fit_Width(strChildWork, ColWidth, strSubDiv, e)

                        ' SubLines is the last row index of whichever is taller, parent text or
                        ' child text.
                        If strDiv.Length - 1 > strSubDiv.Length - 1 Then
                            SubLines = strDiv.Length - 1
                        Else
                            SubLines = strSubDiv.Length - 1
                        End If

                        LineEnd = GyouKeisan * (AddY + SubLines)
                        LineEndStart = Y_Start + LineEnd

                        ' The whole block must fit, otherwise it starts the next page.
                        If LineEndStart >= Y_End Then

                            intWritedCnt = RdCnt

                            intWritedCCnt = SubRdCnt

                            blnLoopflg = True
                            e.HasMorePages = True
                            blnRet = False

                            Exit Try
                        End If

                        '----------------------------------

                        Dim ReadChildTxt As Integer

                        ' Parent and child pieces print side by side; the shorter one leaves blank
                        ' rows.
                        For ReadChildTxt = 0 To SubLines

                            '現在位置を計算
                            Line = GyouKeisan * AddY
                            LineStart = Y_Start + Line

                            ' A row-level break also saves the wrapped-row position.
                            If LineStart >= Y_End Then

                                intWritedCnt = RdCnt

                                intWritedCCnt = SubRdCnt
                                intWritedDivCnt = ReadChildTxt

                                blnLoopflg = True
                                e.HasMorePages = True
                                blnRet = False
                                Exit Try
                            End If

                            '------------------------------------------------------------------------------------------
                            If ReadChildTxt <= strDiv.Length - 1 Then
                                e.Graphics.DrawString(strDiv(ReadChildTxt), Font_DataArea, Brushes.Black, X_Start + 2, _
                                                        LineStart + ((GyouKeisan / 2) - (Font_DataArea.Height / 2)))
                            End If

                            If ReadChildTxt <= strSubDiv.Length - 1 Then
                                e.Graphics.DrawString(strSubDiv(ReadChildTxt), Font_DataArea, Brushes.Black, X_Start + ColWidth + 2, _
                                                        LineStart + ((GyouKeisan / 2) - (Font_DataArea.Height / 2)))
                            End If

                            AddY = AddY + 1
                        Next

                        '------------------------------------------------------------------------------------------
                        e.Graphics.DrawLine(Pens.Black, X_Start, LineStart + GyouKeisan, X_End, LineStart + GyouKeisan)
                        SubRdCnt = SubRdCnt + 1
                    Loop
                End If

                RdCnt = RdCnt + 1
            Loop

            '------------------------------------------------
            blnRet = True

        Catch ex As Exception

        Finally

            ' Runs on every exit, including Exit Try: draws the bottom line, the column divider
            ' and both sides down to the last row start reached.
            e.Graphics.DrawLine(Pens.Black, X_Start, LineStart, X_End, LineStart)
            e.Graphics.DrawLine(Pens.Black, X_Start + ColWidth, Y_Start, X_Start + ColWidth, LineStart)

            e.Graphics.DrawLine(Pens.Black, X_Start, Y_Start, X_Start, LineStart)
            e.Graphics.DrawLine(Pens.Black, X_End, Y_Start, X_End, LineStart)

        End Try

        ' False after any break; True only when the loop ran past the last parent.
        Return blnRet

    End Function

    '------------------------------------------------------------------------------------------------------
    'ファイル探索用関数
    '------------------------------------------------------------------------------------------------------
    Public Sub ReadYSSetting_PNGPath()
        ' Reads the settings XML in the application folder and keeps, for every element named
        ' XML_NODE whose first attribute has the name in My.Resources.XML_ATTR, that attribute's
        ' value and the element's text; the values BSC, CSC, SSC and IO then choose which slot of
        ' _pngpath gets the text.
        Dim attr(-1) As String
        Dim path(-1) As String
        Dim len As Integer
        Dim fl As String = My.Application.Info.DirectoryPath & System.IO.Path.DirectorySeparatorChar & XML_PATH
        Dim xd As New Xml.XmlDocument()
        Dim nodes As Xml.XmlNodeList
        Dim el As Xml.XmlElement

        ' With no resolver, no external resources referenced by the file are fetched while it
        ' loads.
        xd.XmlResolver = Nothing
        ' A missing or malformed file throws here, inside Read_Data, and the button handler shows
        ' the message.
        xd.Load(fl)
        el = xd.DocumentElement
        nodes = el.GetElementsByTagName(XML_NODE)
        For len = 0 To nodes.Count - 1
            If nodes(len).Attributes.Item(0).LocalName.Equals(My.Resources.XML_ATTR) Then

                ' attr and path grow together, so the same index pairs a name with its path.
                ReDim Preserve attr(attr.Length)
                ReDim Preserve path(path.Length)

                attr(attr.Length - 1) = nodes(len).Attributes(My.Resources.XML_ATTR).InnerText
                path(path.Length - 1) = nodes(len).InnerText

            End If
        Next

        ' The array always has slots 0 to 3, for BSC, CSC, SSC and IO. A name missing from the
        ' file leaves its slot empty. A repeated name keeps the last path.
        ReDim _pngpath(_pngIndex_IO)
        For len = 0 To attr.Length - 1

            ' Values other than these four are ignored.
            Select Case attr(len)
                Case "BSC" : _pngpath(0) = path(len)
                Case "CSC" : _pngpath(1) = path(len)
                Case "SSC" : _pngpath(2) = path(len)
                Case "IO" : _pngpath(3) = path(len)
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Picture file names indexed by the _pngIndex constants; Print_CtrlBlock adds them to the
    ''' Table folder next to the executable.
    ''' </summary>
    Private _pngpath() As String
    ''' <summary>
    ''' Filled by mdi.ReadXML in Read_Data; module programs use the first, text programs the second,
    ''' both in WriteTreeData.
    ''' </summary>
    Private XmlData_Mod() As YSSAddin.ITELDATOR.ParamData      'xmlデータ
    Private XmlData_Txt() As YSSAddin.ICYVILOR.ParamData      'xmlデータ 
    ''' <summary>
    ''' Raised by Print_CtrlBlock in STORE states and cleared by WriteTreeData once it has chosen
    ''' the tree.
    ''' </summary>
    Dim STFlg As Boolean
    ''' <summary>
    ''' Child index at which a register table resumes.
    ''' </summary>
    Dim intWritedCCnt As Integer
    ''' <summary>
    ''' Wrapped-row index at which a register table resumes; reset for every new parent.
    ''' </summary>
    Dim intWritedDivCnt As Integer

    '------------------------------------------------------------------
    'Declare 外部定数
    '------------------------------------------------------------------
    Private Const XML_PATH As String = "YSSSetting.xml"
    ''' <summary>
    ''' Element name of the picture entries in the settings XML.
    ''' </summary>
    Private Const XML_NODE As String = "ControlBlock"
    Private Const BSLA As Char = "\"c
    ''' <summary>
    ''' Prefix used in module page names and removed from CSCPR and SIMPR page buttons.
    ''' </summary>
    Private Const SUBPG As String = "SUB@"
    Private Const SIMPR As String = "SIMPR"
    Private Const CSCPR As String = "CSCPR"
    ''' <summary>
    ''' Page-number prefix without a space: page 3 prints as "Page3".
    ''' </summary>
    Private Const PAGE As String = "Page"

    ''' <summary>
    ''' Slot numbers of _pngpath; the control-block code uses the literal values 0 to 3 in the same
    ''' order.
    ''' </summary>
    Private Const _pngIndex_BSC As Integer = 0
    Private Const _pngIndex_CSC As Integer = 1
    Private Const _pngIndex_SSC As Integer = 2
    Private Const _pngIndex_IO As Integer = 3
    '------------------------------------------------------------------

    Private Structure TreeNodeTxt
        ''' <summary>
        ''' Text of one direct child of the tree root.
        ''' </summary>
        Public PTxt As String
        ''' <summary>
        ''' Texts of that node's children; empty, never Nothing, after WriteTreeData.
        ''' </summary>
        Public CTxt() As String
    End Structure
End Class
