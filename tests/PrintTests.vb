Imports System.Drawing.Printing
Imports System.Reflection
Imports VELNORIA
Imports YSSAddin

''' <summary>
''' Printing. The print documents the program makes are printed through a PrintController that counts the
''' pages (and keeps each page as a bitmap), set on the document when the print dialog shows; no printer is needed.
''' </summary>
Public Class PrintTests

    ''' <summary>Counts the pages of a print job, drawing each on a bitmap of the page's size.</summary>
    Public Class PageCounter
        Inherits PrintController
        Public ReadOnly Pages As New List(Of Bitmap)
        Public Overrides Function OnStartPage(document As PrintDocument, e As PrintPageEventArgs) As Graphics
            Dim page As New Bitmap(e.PageBounds.Width, e.PageBounds.Height)
            Pages.Add(page)
            Dim g As Graphics = Graphics.FromImage(page)
            g.Clear(Color.White)
            Return g
        End Function
    End Class

    ''' <summary>An answer for the print dialog: prints its document through the counter (OK).</summary>
    Friend Shared Function PrintThrough(counter As PageCounter) As Action(Of Form)
        Return Sub(f)
                   Dim dialog As PrintDialog = CType(f.GetType().GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), PrintDialog)
                   dialog.Document.PrintController = counter
                   f.AcceptButton.PerformClick()
               End Sub
    End Function

    ''' <summary>The pixel rows of a page's first three full-width rules (header rule, table top, heading bottom).</summary>
    Private Shared Function Rules(page As Bitmap) As List(Of Integer)
        Dim found As New List(Of Integer)
        Dim last As Integer = -10
        For y As Integer = 0 To page.Height - 1
            Dim dark As Integer = 0
            For x As Integer = 0 To page.Width - 1 Step 4
                If page.GetPixel(x, y).GetBrightness() < 0.5 Then dark += 1
            Next
            If dark > (page.Width \ 4) * 0.6 Then
                If y > last + 1 Then found.Add(y)
                last = y
                If found.Count = 3 Then Exit For
            End If
        Next
        Return found
    End Function

    ''' <summary>The table's heading row of a page (between the table top and the first row rule), as its pixels.</summary>
    Private Shared Function Heading(page As Bitmap) As String
        Dim r As List(Of Integer) = Rules(page)
        Check(r.Count = 3, "a header rule and a table with a heading row")
        Dim sb As New Text.StringBuilder
        For y As Integer = r(1) + 2 To r(2) - 2
            For x As Integer = 0 To page.Width - 1
                sb.Append(If(page.GetPixel(x, y).GetBrightness() < 0.5, "#"c, "."c))
            Next
        Next
        Return sb.ToString()
    End Function

    ''' <summary>Checks that every page starts its table with the same heading row as the first page, which has text.</summary>
    Private Shared Sub CheckHeadingOnEveryPage(counter As PageCounter)
        Dim first As String = Heading(counter.Pages(0))
        Check(first.Contains("#"), "the heading row has text")
        For i As Integer = 1 To counter.Pages.Count - 1
            Check(Heading(counter.Pages(i)) = first, "page " & (i + 1) & " repeats the heading row")
        Next
    End Sub

    ''' <summary>The text program's editor opened as the File window's Text program node does (no control function).</summary>
    Private Shared Sub OpenTextEditor(mdi As MDIParent)
        mdi.ShowTextProgramForm()
        Application.DoEvents()
        Dim cm As Form = mdi.MdiChildren.First(Function(f) f.GetType().Name = "ControlerModeForm")
        CType(cm.Controls.Find("RadioButton5", True)(0), RadioButton).Checked = True
        CType(cm.Controls.Find("ButtonOK", True)(0), Button).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>File ▸ Print, the chosen sections only, Print: the page count.</summary>
    Private Shared Function PagesOf(mdi As MDIParent, sections As Func(Of PrintSelectForm, CheckBox())) As Integer
        mdi.PrintToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim psf As PrintSelectForm = mdi.MdiChildren.OfType(Of PrintSelectForm)().Single()
        psf.ChkAll.Checked = False
        For Each box As CheckBox In sections(psf)
            box.Checked = True
        Next
        Dim counter As New PageCounter
        Dialogs.Answer(PrintThrough(counter))
        psf.BtnPrint.PerformClick()
        Check(Dialogs.AllAnswered, "the print dialog was shown")
        psf.Close()
        Return counter.Pages.Count
    End Function

    ' ---- 1. File ▸ Print (and the toolbar Print) → PrintSelectForm ----

    Public Sub TestPrintSelectFormPrintsEachSectionOnItsPages()
        Dim mdi As MDIParent = NewProject()
        ' A text program of 100 comment lines (47 lines a page) that loads and stores no register.
        mdi.TextProgramData = {String.Join(vbLf, Enumerable.Range(1, 100).Select(Function(i) "; line " & i))}
        mdi.PrintToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim psf As PrintSelectForm = mdi.MdiChildren.OfType(Of PrintSelectForm)().Single()
        Check(psf.ChkDataSheet.Checked AndAlso psf.ChkParameter.Checked AndAlso psf.ChkEvent.Checked AndAlso psf.ChkProgram.Checked AndAlso psf.ChkCtrlBlock.Checked, "all sections are chosen at first")
        psf.Close()

        ' Data sheet: file information, I/O comments (2), P and K parameter comments (1 + 2).
        Dim dataSheet As Integer = PagesOf(mdi, Function(f) {f.ChkDataSheet})
        Check(dataSheet = 6, "data sheet pages: " & dataSheet)
        Dim parameters As Integer = PagesOf(mdi, Function(f) {f.ChkParameter})
        Check(parameters = 1, "parameter pages: " & parameters)
        Dim events As Integer = PagesOf(mdi, Function(f) {f.ChkEvent})
        Check(events = 1, "event pages: " & events)
        Dim program As Integer = PagesOf(mdi, Function(f) {f.ChkProgram})
        Check(program = 3, "program pages: " & program)
        ' No control function: the I/O picture, its LOAD and its STORE registers.
        Dim block As Integer = PagesOf(mdi, Function(f) {f.ChkCtrlBlock})
        Check(block = 3, "control block pages: " & block)
        Dim all As Integer = PagesOf(mdi, Function(f) {f.ChkDataSheet, f.ChkParameter, f.ChkEvent, f.ChkProgram, f.ChkCtrlBlock})
        Check(all = dataSheet + parameters + events + program + block, "all sections: " & all)
    End Sub

    Public Sub TestToolbarPrintPreviewShowsPagesInMdiChild()
        Dim mdi As MDIParent = NewProject()
        mdi.PrintToolStripButton.PerformClick()
        Application.DoEvents()
        Dim psf As PrintSelectForm = mdi.MdiChildren.OfType(Of PrintSelectForm)().Single()
        Dialogs.Answer()
        psf.BtnPreview.PerformClick()
        Application.DoEvents()
        Check(Dialogs.Captions.Count = 0, "no message: " & String.Join("|", Dialogs.Captions))
        Dim ppd As PrintPreviewDialog = mdi.MdiChildren.OfType(Of PrintPreviewDialog)().SingleOrDefault()
        Check(ppd IsNot Nothing AndAlso ppd.Visible, "the preview is shown in the main window")
        ' The previewed document prints again from its first page.
        Dim counter As New PageCounter
        ppd.Document.PrintController = counter
        ppd.Document.Print()
        Check(counter.Pages.Count = 12, "preview document pages: " & counter.Pages.Count)
    End Sub

    Public Sub TestModuleProgramPrintsItsPagesWithControlBlocks()
        Dim mdi As MDIParent = NewModuleProject()
        ' Program ▸ Module with single-loop control.
        mdi.ShowModuleProgramForm(ITELDATOR.ModuleWindowType.ProgramSettingWindow, "", "", 0, "")
        Application.DoEvents()
        Dim cm As Form = mdi.MdiChildren.First(Function(f) f.GetType().Name = "ControlerModeForm")
        CType(cm.Controls.Find("RadioButton1", True)(0), RadioButton).Checked = True
        CType(cm.Controls.Find("ButtonOK", True)(0), Button).PerformClick()
        Application.DoEvents()
        ' MAIN with two pages: PV1 → ABS → MV1 and an enable output on the first, ABS on the second.
        Dim sheets As ITELDATOR.SheetInfo() = mdi.pluginMOD.SheetInfos
        sheets(0).Title = {"first", "second"}
        mdi.pluginMOD.SheetInfos = sheets
        Dim second As ITELDATOR.PartsInfo = ModulePart(5, ITELDATOR.TypePartsInfo.TypeModule, "ABS", 4, {-1})
        second.PageIndex = 1
        mdi.pluginMOD.PartsInfos = {ModulePart(1, ITELDATOR.TypePartsInfo.TypeInput, "PNO_PV1", 0, {}),
                                    ModulePart(2, ITELDATOR.TypePartsInfo.TypeModule, "ABS", 1, {1}),
                                    ModulePart(3, ITELDATOR.TypePartsInfo.TypeOutput, "PNO_MV1", 2, {2}),
                                    ModulePart(4, ITELDATOR.TypePartsInfo.TypeOutputEN, "PNO_MV2", 3, {2, -1}),
                                    second}
        Application.DoEvents()
        Dim program As Integer = PagesOf(mdi, Function(f) {f.ChkProgram})
        Check(program = 2, "one page per module page: " & program)
        ' Single loop: I/O and BSC1, each a picture, its LOAD and its STORE registers.
        Dim block As Integer = PagesOf(mdi, Function(f) {f.ChkCtrlBlock})
        Check(block = 6, "control block pages: " & block)
        Dim both As Integer = PagesOf(mdi, Function(f) {f.ChkProgram, f.ChkCtrlBlock})
        Check(both = program + block, "program and control block: " & both)
    End Sub

    Private Shared Function ModulePart(id As Integer, type As ITELDATOR.TypePartsInfo, key As String, order As Integer, ins As Integer()) As ITELDATOR.PartsInfo
        Dim p As New ITELDATOR.PartsInfo
        p.SheetType = ITELDATOR.TypeSheet.TypeMAIN : p.SheetNO = 1 : p.PageIndex = 0
        p.PartsID = id : p.PartsType = type : p.KeyName = key : p.Order = order
        p.Location = New Point(150 * id, 100 * id)
        p.PartsIDIn = ins : p.PartsIDPara = New Integer() {}
        Return p
    End Function

    ' ---- 2. CompareList: print ----

    Public Sub TestCompareListOfMoreRowsThanAPagePrintsOnTwoPages()
        Dim mdi As MDIParent = Host.Configuration()
        Dim rows As CompareList.ParameterErr() = Enumerable.Range(1, 60).Select(
            Function(i) New CompareList.ParameterErr With {.Mark = "P" & i, .TVal = i.ToString(), .TUni = "%", .CVal = (i + 1).ToString(), .CUni = "%"}).ToArray()
        Dim counter As New PageCounter
        ' Shown as MDIParent.ShowCompareListForm shows it; Print, then close.
        Dim list As New CompareList(rows) With {.Mdi = mdi}
        Dialogs.Answer(Sub(f) f.BeginInvoke(Sub()
                                                CType(f, CompareList).BtnPrint.PerformClick()
                                                f.Close()
                                            End Sub),
                       PrintThrough(counter))
        list.ShowDialog()
        Check(counter.Pages.Count = 2, "pages: " & counter.Pages.Count)
        CheckHeadingOnEveryPage(counter)
    End Sub

    Public Sub TestCompareListPrintsDateInPlaceOnSecondPage()
        Dim mdi As MDIParent = Host.Configuration()
        Dim rows As CompareList.ParameterErr() = Enumerable.Range(1, 60).Select(
            Function(i) New CompareList.ParameterErr With {.Mark = "P" & i, .TVal = i.ToString(), .TUni = "%", .CVal = (i + 1).ToString(), .CUni = "%"}).ToArray()
        Dim counter As New PageCounter
        Dim list As New CompareList(rows) With {.Mdi = mdi}
        Dialogs.Answer(Sub(f) f.BeginInvoke(Sub()
                                                CType(f, CompareList).BtnPrint.PerformClick()
                                                f.Close()
                                            End Sub),
                       PrintThrough(counter))
        list.ShowDialog()
        Check(counter.Pages.Count = 2, "pages: " & counter.Pages.Count)
        ' The file name and the date, above the header rule, stand where they stand on the first page.
        Dim top As Func(Of Bitmap, String) = Function(page)
                                                 Dim sb As New Text.StringBuilder
                                                 For y As Integer = 0 To Rules(page)(0) - 1
                                                     For x As Integer = 0 To page.Width - 1
                                                         sb.Append(If(page.GetPixel(x, y).GetBrightness() < 0.5, "#"c, "."c))
                                                     Next
                                                 Next
                                                 Return sb.ToString()
                                             End Function
        Check(top(counter.Pages(0)).Contains("#"), "the first page shows the file name and date")
        Check(top(counter.Pages(1)) = top(counter.Pages(0)), "page 2 shows the date where page 1 does")
    End Sub

    ' ---- 3. Error lists: print with the heading row on every page ----

    Public Sub TestCompileErrorListPrintsHeadingOnEveryPage()
        Dim mdi As MDIParent = NewProject()
        mdi.TextProgramData = {String.Join(vbLf, Enumerable.Range(1, 60).Select(Function(i) "BAD" & i))}
        OpenTextEditor(mdi)
        Dim editor As Form = mdi.MdiChildren.First(Function(f) f.GetType().Name = "TextProgramForm")
        ' Program check → compile errors → the host's compile error list.
        CType(editor.GetType().GetField("_ProgramCheckToolStripMenuItem", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(editor), ToolStripMenuItem).PerformClick()
        Application.DoEvents()
        Dim errors As CompileErrListForm = mdi.MdiChildren.OfType(Of CompileErrListForm)().Single()
        Check(errors.ListView1.Items.Count > 48, "more errors than a page: " & errors.ListView1.Items.Count)
        Dim counter As New PageCounter
        Dialogs.Answer(PrintThrough(counter))
        errors.BtnPrint.PerformClick()
        Check(counter.Pages.Count >= 2, "pages: " & counter.Pages.Count)
        CheckHeadingOnEveryPage(counter)
    End Sub

    Public Sub TestModuleProgramErrorListPrintsHeadingOnEveryPage()
        Dim mdi As MDIParent = NewModuleProject()
        mdi.ShowModuleProgramForm(ITELDATOR.ModuleWindowType.ProgramSettingWindow, "", "", 0, "")
        Application.DoEvents()
        Dim cm As Form = mdi.MdiChildren.First(Function(f) f.GetType().Name = "ControlerModeForm")
        CType(cm.Controls.Find("RadioButton5", True)(0), RadioButton).Checked = True
        CType(cm.Controls.Find("ButtonOK", True)(0), Button).PerformClick()
        Application.DoEvents()
        ' 40 modules with an open input: one check error each.
        mdi.pluginMOD.PartsInfos = Enumerable.Range(1, 40).Select(Function(i) ModulePart(i, ITELDATOR.TypePartsInfo.TypeModule, "ABS", i, {-1})).ToArray()
        Application.DoEvents()
        Dim ok As Boolean = True
        mdi.pluginMOD.ModifiedCheck(ITELDATOR.ModiChkType.PgErrChk, ok)
        Application.DoEvents()
        Dim errors As Form = mdi.MdiChildren.Single(Function(f) f.GetType().Name = "ProgramErrListForm")
        Dim counter As New PageCounter
        Dialogs.Answer(PrintThrough(counter))
        CType(errors.Controls.Find("BtnPrint", True)(0), Button).PerformClick()
        Check(counter.Pages.Count >= 2, "pages: " & counter.Pages.Count)
        CheckHeadingOnEveryPage(counter)
    End Sub

End Class
