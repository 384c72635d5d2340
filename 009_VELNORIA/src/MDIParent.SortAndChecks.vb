' Groups and orders sheet parts and module error lists, gates which windows may open from the
' state of loaded plugin windows, and moves data between the project, plugins and files. Sorting
' runs in passes: errors are first collected by sheet type 0 to 4, then each run of one sheet type
' is ordered by sheet number, then each run of one type and number is ordered by Order, each run
' with an adjacent-swap sort over an inclusive index range. Plugin child windows are recognised by
' matching their type's namespace to the plugin's file name, and the start checks use the plugins'
' running flags. Upload results land in a temporary data set that Copy_TmpYSS_Data_to_YSS_Data
' merges into m_YSS_Data, while GetWorkData builds a snapshot that prefers each running plugin's
' working copy.
#Region "プラグインのアサンブル"
Imports System.IO
Imports YSSAddin

Partial Public Class MDIParent
    Inherits Form
    Implements YSSAddin.IYSS_Host


    ''' <summary>
    ''' Splits the array into runs of equal SheetType and sorts each run by SheetNO in place, so it
    ''' only gives a full ordering when equal types already sit next to each other; element 0 is
    ''' read first, so the array must not be empty. For example, types A,A,B with sheet numbers
    ''' 3,1,2 give the runs 0..1 and 2..2, and the result is 1,3,2.
    ''' </summary>
    Private Sub SortBySheetNo(ByRef TmpParts() As ITELDATOR.PartsInfo)
        Dim i, OldIndex As Integer
        Dim oldSty, NewSty As ITELDATOR.TypeSheet
        Dim tmpCnt As Integer = 0

        i = 0
        oldSty = TmpParts(i).SheetType
        OldIndex = 0
        Do
            i += 1
            ' At the end of the array the last run, from OldIndex to the final element, is still
            ' unsorted and is handled here before leaving.
            If i = TmpParts.Length Then
                If OldIndex <> i Then PartsDataSort(OldIndex, i - 1, TmpParts)
                Exit Do
            End If
            NewSty = TmpParts(i).SheetType
            ' A change of SheetType closes the run OldIndex..i-1, and element i starts the next
            ' run.
            If oldSty = NewSty Then Continue Do
            PartsDataSort(OldIndex, i - 1, TmpParts)
            OldIndex = i
            oldSty = TmpParts(i).SheetType
        Loop

    End Sub
    ''' <summary>
    ''' Orders each run that shares both SheetNO and SheetType by Order, so it expects the array to
    ''' be grouped by type and number already, as SortBySheetNo leaves it. The work is done on
    ''' TmpParts, and the values are copied back into SourceParts at the end.
    ''' </summary>
    Private Sub SortByOrder(ByRef SourceParts() As ITELDATOR.PartsInfo)

        Dim i, OldIndex, NewNo, oldNo As Integer
        Dim oldSty, NewSty As ITELDATOR.TypeSheet
        Dim TmpParts(SourceParts.Length - 1) As ITELDATOR.PartsInfo
        Dim tmpCnt As Integer = 0
        For k As Integer = 0 To SourceParts.Length - 1
            ValueCopy(SourceParts(k), TmpParts(k))
        Next

        i = 0
        tmpCnt = 0
        oldNo = TmpParts(i).SheetNO
        oldSty = TmpParts(i).SheetType
        OldIndex = 0
        Do
            i += 1
            If i = TmpParts.Length Then
                If OldIndex <> i Then PartsOrderSort(OldIndex, i - 1, TmpParts)
                Exit Do
            End If

            NewNo = TmpParts(i).SheetNO
            NewSty = TmpParts(i).SheetType
            ' A run ends when either the sheet number or the sheet type changes, so two sheets
            ' with the same number but different types are never mixed.
            If oldNo <> NewNo Or oldSty <> NewSty Then
                PartsOrderSort(OldIndex, i - 1, TmpParts)
                OldIndex = i
                oldNo = NewNo
                oldSty = NewSty
            End If
        Loop

        ' Writes the sorted values back element by element through ValueCopy, so the caller's
        ' array shows the new order.
        For k As Integer = 0 To TmpParts.Length - 1
            ValueCopy(TmpParts(k), SourceParts(k))
        Next

    End Sub

    ''' <summary>
    ''' Adjacent-swap sort by Order over the inclusive range start..end; each outer pass moves the
    ''' smallest remaining value down to position i. Equal values are never swapped, so their
    ''' earlier order is kept. Example with Orders 3,1,2: pass 0 gives 1,3,2 and pass 1 gives 1,2,3.
    ''' A range with start equal to end does nothing.
    ''' </summary>
    Private Sub PartsOrderSort(ByVal intSortStartIdx As Integer, ByVal intSortEndIdx As Integer, ByRef t1() As ITELDATOR.PartsInfo)
        Dim BOrder, AOrder As Integer
        Dim Work As ITELDATOR.PartsInfo
        For i As Integer = intSortStartIdx To intSortEndIdx - 1
            For j As Integer = intSortEndIdx To i + 1 Step -1
                BOrder = t1(j - 1).Order
                AOrder = t1(j).Order
                ' A strict comparison keeps equal Orders in place, which keeps the result of the
                ' earlier sorting passes.
                If BOrder > AOrder Then
                    Work = t1(j - 1)
                    t1(j - 1) = t1(j)
                    t1(j) = Work
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Same adjacent-swap sort as PartsOrderSort, but keyed on SheetNO, so parts with the same
    ''' sheet number keep their relative order.
    ''' </summary>
    Private Sub PartsDataSort(ByVal intSortStartIdx As Integer, ByVal intSortEndIdx As Integer, ByRef t1() As ITELDATOR.PartsInfo)
        Dim i, j As Integer
        Dim BStyNo, ATyNo As Integer
        Dim Work As ITELDATOR.PartsInfo

        For i = intSortStartIdx To intSortEndIdx - 1
            For j = intSortEndIdx To i + 1 Step -1
                BStyNo = t1(j - 1).SheetNO
                ATyNo = t1(j).SheetNO

                If BStyNo > ATyNo Then
                    Work = t1(j - 1)
                    t1(j - 1) = t1(j)
                    t1(j) = Work
                End If
            Next
        Next
    End Sub
    ''' <summary>
    ''' Copies thirteen fields one at a time into DisP, which is passed ByRef so the caller's array
    ''' element receives them.
    ''' </summary>
    Private Sub ValueCopy(ByVal SourceP As ITELDATOR.PartsInfo, ByRef DisP As ITELDATOR.PartsInfo)
        DisP.SheetType = SourceP.SheetType
        DisP.SheetNO = SourceP.SheetNO
        DisP.PageIndex = SourceP.PageIndex
        DisP.PartsID = SourceP.PartsID
        DisP.PartsType = SourceP.PartsType
        DisP.Data = SourceP.Data
        DisP.KeyName = SourceP.KeyName
        DisP.Location = SourceP.Location
        DisP.Size = SourceP.Size
        DisP.Order = SourceP.Order
        DisP.BackColorARGB = SourceP.BackColorARGB
        DisP.PartsIDIn = SourceP.PartsIDIn
        DisP.PartsIDPara = SourceP.PartsIDPara
    End Sub

    ''' <summary>
    ''' Builds a new, ordered array and leaves ErrMod in its input order: errors are collected by
    ''' sheet type, then sorted by sheet number within each type, then by Order within each type and
    ''' number.
    ''' </summary>
    Private Function ModErrSort(ByVal ErrMod() As CompareList.ModuleErr) As CompareList.ModuleErr()
        ' An upper bound of -1 gives a zero-length array that SortbySheetType grows one element at
        ' a time.
        Dim TmpErr(-1) As CompareList.ModuleErr
        Dim i As Integer = 0
        ' Collects sheet types 0 to 4 in that order, so entries with any other SheetType value are
        ' left out of the result.
        For i = 0 To 4
            SortbySheetType(i, TmpErr, ErrMod)
        Next i

        ' Both later passes read element 0, so at least one error must have a sheet type in 0 to
        ' 4.
        SortBySheetNo(TmpErr)

        SortByOrder(TmpErr)

        ModErrSort = TmpErr

    End Function

    ''' <summary>
    ''' Appends to TmpErr a new copy of each error in orgErr whose SheetType matches, keeping
    ''' orgErr's relative order, which the later swap sorts keep as well.
    ''' </summary>
    Private Sub SortbySheetType(ByVal SheetType As ITELDATOR.TypeSheet, ByRef TmpErr() As CompareList.ModuleErr, ByVal orgErr() As CompareList.ModuleErr)

        Dim ErrWork As CompareList.ModuleErr
        For Each ErrWork In orgErr
            If ErrWork.SheetType = SheetType Then
                ' ReDim Preserve with the old length as the new upper bound adds exactly one slot,
                ' for example a length of 2 becomes 3.
                ReDim Preserve TmpErr(TmpErr.Length)
                TmpErr(TmpErr.Length - 1) = New CompareList.ModuleErr
                ValueCopy(ErrWork, TmpErr(TmpErr.Length - 1))
            End If
        Next


    End Sub

    ''' <summary>
    ''' Same run splitting as the parts version of SortBySheetNo: each run of equal SheetType is
    ''' sorted by SheetNO through ErrSortSheetNo, with OldNo holding the start index of the current
    ''' run.
    ''' </summary>
    Private Sub SortBySheetNo(ByRef TmpErr() As CompareList.ModuleErr)

        Dim i, OldNo As Integer
        Dim oldSty, NewSty As ITELDATOR.TypeSheet
        i = 0
        OldNo = 0
        oldSty = TmpErr(i).SheetType
        Do
            i += 1
            If i > TmpErr.Length - 1 Then
                If OldNo <> i Then ErrSortSheetNo(OldNo, i - 1, TmpErr)
                Exit Do
            End If
            NewSty = TmpErr(i).SheetType
            If oldSty = NewSty Then Continue Do
            ErrSortSheetNo(OldNo, i - 1, TmpErr)
            OldNo = i
            oldSty = TmpErr(i).SheetType
        Loop

    End Sub

    ''' <summary>
    ''' Adjacent-swap sort of the inclusive range by SheetNO; because swaps happen only on a strict
    ''' greater-than, equal sheet numbers keep their order.
    ''' </summary>
    Private Sub ErrSortSheetNo(ByVal intSortStartIdx As Integer, ByVal intSortEndIdx As Integer, ByRef ErrMod() As CompareList.ModuleErr)
        Dim i, j As Integer
        Dim BStyNo, ATyNo As Integer
        Dim Work As CompareList.ModuleErr

        For i = intSortStartIdx To intSortEndIdx - 1
            For j = intSortEndIdx To i + 1 Step -1
                BStyNo = ErrMod(j - 1).SheetNO
                ATyNo = ErrMod(j).SheetNO

                If BStyNo > ATyNo Then
                    Work = ErrMod(j - 1)
                    ErrMod(j - 1) = ErrMod(j)
                    ErrMod(j) = Work
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Sorts, in place, each run that shares SheetType and SheetNO by Order, with oldorder holding
    ''' the sheet number of the current run and OldNo its start index.
    ''' </summary>
    Private Sub SortByOrder(ByRef ErrMod() As CompareList.ModuleErr)

        Dim i, OldNo, newno As Integer
        Dim oldSty, newSty As ITELDATOR.TypeSheet
        Dim oldorder As Integer

        i = 0
        OldNo = 0
        oldSty = ErrMod(0).SheetType
        oldorder = ErrMod(0).SheetNO
        Do
            i += 1
            If i > ErrMod.Length - 1 Then
                If OldNo <> i Then ErrSortOrder(OldNo, i - 1, ErrMod)
                Exit Do
            End If
            newSty = ErrMod(i).SheetType
            newno = ErrMod(i).SheetNO
            ' Within the same type, a new sheet number still closes the run, so the Order sort
            ' never crosses sheet boundaries.
            If oldSty = newSty Then
                If oldorder <> newno Then
                    ErrSortOrder(OldNo, i - 1, ErrMod)
                    OldNo = i
                    oldorder = newno
                    oldSty = newSty
                End If
            Else
                ErrSortOrder(OldNo, i - 1, ErrMod)
                OldNo = i
                oldSty = newSty
                oldorder = newno
            End If
        Loop

    End Sub

    ''' <summary>
    ''' Adjacent-swap sort by Order, which is held as text here: an empty Order counts as -1 and so
    ''' sorts before every non-negative number. Example: "", "3", "1" become -1, 3, 1 and end as "",
    ''' "1", "3".
    ''' </summary>
    Private Sub ErrSortOrder(ByVal intSortStartIdx As Integer, ByVal intSortEndIdx As Integer, ByRef ErrMod() As CompareList.ModuleErr)
        Dim i, j As Integer
        Dim BStyNo, ATyNo As Integer
        Dim Work As CompareList.ModuleErr

        For i = intSortStartIdx To intSortEndIdx - 1
            For j = intSortEndIdx To i + 1 Step -1
                ' IIf returns an Object, so the chosen value is turned back into text before
                ' Integer.Parse; any Order that is neither empty nor an integer makes
                ' Integer.Parse throw a FormatException.
                BStyNo = Integer.Parse(IIf(ErrMod(j - 1).Order = "", -1, ErrMod(j - 1).Order).ToString)
                ATyNo = Integer.Parse(IIf(ErrMod(j).Order = "", -1, ErrMod(j).Order).ToString)

                If BStyNo > ATyNo Then
                    Work = ErrMod(j - 1)
                    ErrMod(j - 1) = ErrMod(j)
                    ErrMod(j) = Work
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Copies eight fields from SourceE into the ByRef target, which SortbySheetType has just
    ''' created.
    ''' </summary>
    Private Sub ValueCopy(ByVal SourceE As CompareList.ModuleErr, ByRef DistiE As CompareList.ModuleErr)
        DistiE.CVal = SourceE.CVal
        DistiE.Order = SourceE.Order
        DistiE.Page = SourceE.Page
        DistiE.PartsType = SourceE.PartsType
        DistiE.SheetName = SourceE.SheetName
        DistiE.SheetNO = SourceE.SheetNO
        DistiE.SheetType = SourceE.SheetType
        DistiE.TVal = SourceE.TVal
    End Sub

    ''' <summary>
    ''' Returns True as soon as any MDI child belongs to a plugin that is busy: module monitoring,
    ''' register or tuning on the MNT plugin, a mock event run, or a BLK run; children that match no
    ''' plugin are ignored.
    ''' </summary>
    Friend Function IsExec_Monitor() As Boolean
        Dim FrmType As Type
        For i As Integer = 0 To Me.MdiChildren.Length - 1
            FrmType = Me.MdiChildren(i).GetType
            ' The ElseIf chain tests the plugins in a fixed order, and only the first matching
            ' plugin's flag is checked for each child.
            If IsPluginMOD_Form(FrmType) Then
                If pluginMOD.IsMonitorRun Then Return True
            ElseIf IsPluginMNT_Form(FrmType) Then
                If pluginMNT.IsRegisterRun Or pluginMNT.IsTuningRun Then Return True
            ElseIf IsPluginEVT_Form(FrmType) Then
                If pluginEVT.IsMockEventRun Then Return True
            ElseIf IsPluginBLK_Form(FrmType) Then
                If pluginBLK.IsRun Then Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Refuses to start the text program window while module monitoring, tuning or a mock event run
    ''' is active in an open plugin window; BLK windows and other children never block it.
    ''' </summary>
    Friend Function WindowStartCheck_TextProgram() As Boolean
        Dim FrmType As Type
        For i As Integer = 0 To Me.MdiChildren.Length - 1
            FrmType = Me.MdiChildren(i).GetType
            If IsPluginMOD_Form(FrmType) Then
                If pluginMOD.IsMonitorRun Then Return False
            ElseIf IsPluginMNT_Form(FrmType) Then
                If pluginMNT.IsTuningRun Then Return False
            ElseIf IsPluginEVT_Form(FrmType) Then
                If pluginEVT.IsMockEventRun Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Stricter than the text program check: any open BLK or MNT window blocks the setting window
    ''' whatever its state, while MOD and EVT windows block it only while monitoring or running a
    ''' mock event.
    ''' </summary>
    Friend Function WindowStartCheck_SettingWindow() As Boolean
        Dim FrmType As Type
        For i As Integer = 0 To Me.MdiChildren.Length - 1
            FrmType = Me.MdiChildren(i).GetType
            If IsPluginMOD_Form(FrmType) Then
                If pluginMOD.IsMonitorRun Then Return False
            ElseIf IsPluginBLK_Form(FrmType) Then
                ' An open BLK window blocks the setting window even when it is not running.
                Return False
            ElseIf IsPluginMNT_Form(FrmType) Then
                Return False
            ElseIf IsPluginEVT_Form(FrmType) Then
                If pluginEVT.IsMockEventRun Then Return False
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' Allows a register, module or control block monitor to open only if every open child is one
    ''' of the known plugin windows and none of them clashes with the requested OpenType. Example:
    ''' an open TXT window plus an MNT window that is not tuning, with OpenType Monitor_Module,
    ''' returns True.
    ''' </summary>
    Private Function WindowStartCheck_ResiterMonitor(ByVal OpenType As YSSAddin.IYSS_Host.CommunicationFormOopenType) As Boolean
        Dim FrmType As Type
        For i As Integer = 0 To Me.MdiChildren.Length - 1
            FrmType = Me.MdiChildren(i).GetType
            ' Select Case True runs the first Case whose expression is True, so each child is
            ' sorted into exactly one plugin branch.
            Select Case True
                ' An open text program window never blocks a monitor.
                Case IsPluginTXT_Form(FrmType)
                Case IsPluginMOD_Form(FrmType)
                    If pluginMOD.IsRun Then Return False
                    If OpenType = CommunicationFormOopenType.Monitor_Module Then Return False
                Case IsPluginBLK_Form(FrmType)
                    If OpenType = CommunicationFormOopenType.Monitor_CTLBlock Then Return False
                Case IsPluginMNT_Form(FrmType)
                    If pluginMNT.IsTuningRun Then Return False
                    If OpenType = CommunicationFormOopenType.Monitor_Register Then Return False
                ' Any other child, including the host's own windows, blocks opening the monitor.
                Case Else
                    Return False
            End Select
        Next
        Return True
    End Function
    ''' <summary>
    ''' BLK windows are always allowed, an MNT window blocks only while tuning, and any other open
    ''' child blocks the module monitor.
    ''' </summary>
    Private Function WindowStartCheck_ModuleMonitor(ByVal OpenType As YSSAddin.IYSS_Host.CommunicationFormOopenType) As Boolean
        Dim FrmType As Type
        For i As Integer = 0 To Me.MdiChildren.Length - 1
            FrmType = Me.MdiChildren(i).GetType
            If IsPluginBLK_Form(FrmType) Then
                Continue For
            ElseIf IsPluginMNT_Form(FrmType) Then
                If pluginMNT.IsTuningRun Then Return False
            Else
                Return False
            End If
        Next
        Return True
    End Function
    ''' <summary>
    ''' A form belongs to a plugin when its type's namespace equals the plugin's file name without
    ''' extension, compared case-sensitively; when that plugin is not loaded the answer is always
    ''' False. The next four functions apply the same test to the other plugins.
    ''' </summary>
    Private Function IsPluginTXT_Form(ByVal type As Type) As Boolean
        If IsNothing(pluginTXT) Then Return False
        Return type.Namespace.Equals(System.IO.Path.GetFileNameWithoutExtension(pluginTXT.Name))
    End Function
    Private Function IsPluginMOD_Form(ByVal type As Type) As Boolean
        If IsNothing(pluginMOD) Then Return False
        Return type.Namespace.Equals(System.IO.Path.GetFileNameWithoutExtension(pluginMOD.Name))
    End Function
    Private Function IsPluginBLK_Form(ByVal type As Type) As Boolean
        If IsNothing(pluginBLK) Then Return False
        Return type.Namespace.Equals(System.IO.Path.GetFileNameWithoutExtension(pluginBLK.Name))
    End Function
    Private Function IsPluginMNT_Form(ByVal type As Type) As Boolean
        If IsNothing(pluginMNT) Then Return False
        Return type.Namespace.Equals(System.IO.Path.GetFileNameWithoutExtension(pluginMNT.Name))
    End Function
    Private Function IsPluginEVT_Form(ByVal type As Type) As Boolean
        If IsNothing(pluginEVT) Then Return False
        Return type.Namespace.Equals(System.IO.Path.GetFileNameWithoutExtension(pluginEVT.Name))
    End Function
    ''' <summary>
    ''' Hands the language lookup to a new LocaleCheck instance.
    ''' </summary>
    Public Function GetLCIDToLanguage() As IYSS_Host.Language Implements IYSS_Host.GetLCIDToLanguage
        Dim clsltl As New LocaleCheck
        Return clsltl.GetLCIDToLanguage

    End Function

    ''' <summary>
    ''' Returns one path per event, in the same order as EventData.Events: events with Trigger 0 get
    ''' an empty string, a captured bitmap is saved to a randomly named .bmp file in the temp
    ''' folder, and a capture that does not return OK leaves its entry as Nothing.
    ''' </summary>
    Public Function GetEventBMPPath(ByVal EventData As YSSAddin.ISOLRELIX.EventData) As String() Implements IYSS_Host.GetEventBMPPath
        Dim strRet(EventData.Events.Length - 1) As String
        Dim BMP(EventData.Events.Length - 1) As Bitmap
        For i As Integer = 0 To EventData.Events.Length - 1
            ' Events without a trigger need no picture, so no capture form is created for them.
            If EventData.Events(i).Trigger = 0 Then
                strRet(i) = ""
                BMP(i) = Nothing
            Else
                ' One form per event: its capture runs in Shown, which Mono raises only on a form's first showing.
                Dim form As New CreateBMPForm
                form.Owner = Me
                form.TopMost = True
                form.Visible = False
                ' The capture form runs modally with the event and reports success through its
                ' DialogResult, and the picture is read from _Bmp after the form is closed.
                Dim rsl As DialogResult = form.ShowDialog(EventData.Events(i))
                form.Close()
                ' Only a confirmed capture is framed and saved, so strRet keeps a path only for
                ' bitmaps that exist on disk.
                If rsl = DialogResult.OK Then
                    BMP(i) = form._Bmp
                    Dim fln As String = String.Concat(System.IO.Path.GetRandomFileName, ".bmp")
                    strRet(i) = Path.Combine(GetFolderPath_VELNORIA_Temp, fln)

                    ' The three disposables are released when the block ends. The rectangle is
                    ' drawn at width-1 and height-1 because DrawRectangle covers one pixel beyond
                    ' its size, which keeps the one-pixel frame in the event's border colour on
                    ' the bitmap's outermost pixels.
                    Using g As Graphics = Graphics.FromImage(BMP(i)), br As New SolidBrush(Color.FromArgb(EventData.Events(i).BorderColorARGB)), pn As New Pen(br)
                        g.DrawRectangle(pn, 0, 0, BMP(i).Size.Width - 1, BMP(i).Size.Height - 1)
                    End Using
                    BMP(i).Save(strRet(i), System.Drawing.Imaging.ImageFormat.Bmp)
                End If
            End If
        Next

        Return strRet
    End Function

    ''' <summary>
    ''' Returns True if any MDI child is open other than the system data window, file window,
    ''' register window or another instance of MDIParent's own type. These windows are matched by
    ''' type, so any window of those types is skipped, and a Nothing window field simply skips its
    ''' test.
    ''' </summary>
    Friend Function IsOpenMDIChild() As Boolean
        Dim b As Boolean = False
        Dim frm() As Form = MdiChildren
        For i As Integer = 0 To frm.Length - 1
            If Not IsNothing(_systemdataForm) Then
                If frm(i).GetType() Is _systemdataForm.GetType Then Continue For
            End If
            If Not IsNothing(_filewindow) Then
                If frm(i).GetType() Is _filewindow.GetType Then Continue For
            End If
            If Not IsNothing(_registerwindow) Then
                If frm(i).GetType() Is _registerwindow.GetType Then Continue For
            End If
            ' A child of the host form's own type is not counted as an open working window.
            If frm(i).GetType() Is Me.GetType Then Continue For
            b = True
            Exit For
        Next
        Return b
    End Function

    ''' <summary>
    ''' Gives the communication code a fresh data set to fill during an upload, before
    ''' Copy_TmpYSS_Data_to_YSS_Data merges it into the project.
    ''' </summary>
    Friend Sub Initialize_TmpYSS_Data()
        _tmp_YSS_Data = New YSS_Data
    End Sub

    ''' <summary>
    ''' Merges the uploaded data in _tmp_YSS_Data into m_YSS_Data, and OpenType decides how much is
    ''' taken. Only a full parameter upload replaces the whole project and rebuilds the file window.
    ''' The partial cases replace just their own sections, and OpenType values not listed here
    ''' change nothing.
    ''' </summary>
    Friend Sub Copy_TmpYSS_Data_to_YSS_Data(ByVal OpenType As YSSAddin.IYSS_Host.CommunicationFormOopenType)
        Select Case OpenType
            Case CommunicationFormOopenType.Upload_AllParameter
                ' Outside programmable mode the user program name is cleared before the whole uploaded
                ' data set replaces the project.
                If _tmp_YSS_Data.SystemData.ControllerMode <> YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then _tmp_YSS_Data.SystemData.UserProgramName = ""
                ' A clone, so a later upload into _tmp_YSS_Data does not alter the project.
                m_YSS_Data = _tmp_YSS_Data.Clone()
                m_YSS_Data.Upload = True
                m_YSS_Data.NewProgram = False
                FileName = m_YSS_Data.FileName

                ' The old file window is removed so ShowFileWindow below builds a new one from the
                ' replaced data.
                RemoveWindow(IYSS_Host.TypeSubWindow.FileWindow)

                Dim RomVer As String = ""
                ' If the system data check fails, the method leaves here, so m_bln_SystemOK is not
                ' set, no file window is shown and the menus are not refreshed, although
                ' m_YSS_Data has already been replaced.
                If CheckSystemData(m_YSS_Data.SystemData, IYSS_Host.PARA_VERMode.Comm_AllUpload, RomVer) <> SystemdataForm.CheckErrType.NoErr Then Exit Sub            'パラメータ制御ROMver取得 Add 2019/12/25

                ' ReadYSModules needs the RomVer returned by CheckSystemData and runs only for
                ' a YS1700 in programmable mode.
                If (m_YSS_Data.SystemData.Model = IYSS_Host.YS_Model.YS1700 Or m_YSS_Data.SystemData.Model = IYSS_Host.YS_Model.YS1700) And m_YSS_Data.SystemData.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then
                    ReadYSModules(RomVer)
                End If
                GetRegisterInformation(m_YSS_Data.SystemData.USE_PARA_VER)   'Add 2020/08/19

                m_bln_SystemOK = True
                ShowFileWindow()


                SetMenuEnabled()
            ' A parameter upload replaces only the data sheet and parameter sections and leaves
            ' NewProgram as it was.
            Case CommunicationFormOopenType.Upload_Parameter
                m_YSS_Data.DataSheetData = _tmp_YSS_Data.DataSheetData
                m_YSS_Data.ParameterData = _tmp_YSS_Data.ParameterData
                m_YSS_Data.Upload = True
                FileName = m_YSS_Data.FileName
            Case CommunicationFormOopenType.Upload_Event
                m_YSS_Data.EventsData = _tmp_YSS_Data.EventsData
                m_YSS_Data.Upload = True
            Case CommunicationFormOopenType.Upload_TextProgram
                m_YSS_Data.ControlFunc = _tmp_YSS_Data.ControlFunc
                m_YSS_Data.TextProgramData = _tmp_YSS_Data.TextProgramData
                m_YSS_Data.SystemData.UserProgramName = _tmp_YSS_Data.SystemData.UserProgramName
                m_YSS_Data.Upload = True
                m_YSS_Data.NewProgram = False
                ' Both program uploads take the password state from the uploaded system data, then
                ' refresh the menus and the file window icons, so _filewindow must already exist.
                SetPasswordLevel(_tmp_YSS_Data.SystemData.IsLowLevelPassword, _tmp_YSS_Data.SystemData.UserprogramPassword)

                SetMenuEnabled()
                _filewindow.RefleshIcon(m_YSS_Data.SystemData.IsLowLevelPassword)
            Case CommunicationFormOopenType.Upload_ModuleProgram
                m_YSS_Data.ControlFunc = _tmp_YSS_Data.ControlFunc
                m_YSS_Data.Module_SheetInfo = _tmp_YSS_Data.Module_SheetInfo
                m_YSS_Data.Module_PartsInfo = _tmp_YSS_Data.Module_PartsInfo
                m_YSS_Data.SystemData.UserProgramName = _tmp_YSS_Data.SystemData.UserProgramName
                m_YSS_Data.Upload = True
                m_YSS_Data.NewProgram = False
                SetPasswordLevel(_tmp_YSS_Data.SystemData.IsLowLevelPassword, _tmp_YSS_Data.SystemData.UserprogramPassword)

                SetMenuEnabled()
                _filewindow.RefleshIcon(m_YSS_Data.SystemData.IsLowLevelPassword)

        End Select
    End Sub

    ''' <summary>
    ''' Creates the tuning work folder and the temp folder when missing; GetEventBMPPath writes its
    ''' bitmaps into the temp folder.
    ''' </summary>
    Private Sub Check_DataFolder()
        Dim path_WorkDir As String = GetFolderPath_VELNORIASettingDataTuning()                    'Add
        Dim pathTemp As String = GetFolderPath_VELNORIA_Temp()

        If Not My.Computer.FileSystem.DirectoryExists(path_WorkDir) Then                         'Add
            My.Computer.FileSystem.CreateDirectory(path_WorkDir)                                 'Add
        End If                                                                                   'Add
        If Not My.Computer.FileSystem.DirectoryExists(pathTemp) Then
            My.Computer.FileSystem.CreateDirectory(pathTemp)
        End If
    End Sub
    ''' <summary>
    ''' Copies the parameter array into a new one, so SortParaForDLL reorders the copy and leaves
    ''' the order of m_YSS_Data.ParameterData unchanged.
    ''' </summary>
    Friend Function GetDownloadParameter() As IELLEZA.Parameter()
        Dim ret(m_YSS_Data.ParameterData.Length - 1) As IELLEZA.Parameter
        ' ConstrainedCopy changes nothing in the target if any element cannot be copied.
        Array.ConstrainedCopy(m_YSS_Data.ParameterData, 0, ret, 0, m_YSS_Data.ParameterData.Length)
        SortParaForDLL(ret)
        GetDownloadParameter = ret
    End Function
    ''' <summary>
    ''' Fills Tool_Latest_Data with the newest state: for each section, a running plugin's working
    ''' copy is used, otherwise the project's stored data.
    ''' </summary>
    Friend Sub GetWorkData(ByRef Tool_Latest_Data As YSS_Data)
        With Tool_Latest_Data
            ' SystemData is cloned, so changes to the snapshot do not reach the project's system
            ' data.
            .SystemData = m_YSS_Data.SystemData.Clone
            If IsNothing(pluginPAR) OrElse Not pluginPAR.IsDataSheetRun Then
                .DataSheetData = m_YSS_Data.DataSheetData
            ElseIf pluginPAR.IsDataSheetRun Then
                .DataSheetData = pluginPAR.GetWorkData_DS(False)
            End If

            GetParaDataDLL(.ParameterData, m_YSS_Data.SystemData.USE_PARA_VER) 'ParameterのTuning Up

            If IsNothing(pluginEVT) OrElse Not pluginEVT.IsRun Then
                .EventsData = m_YSS_Data.EventsData
            ElseIf pluginEVT.IsRun Then
                .EventsData = pluginEVT.GetWorkData(False) '20200318
            End If

            ' Only one program form is collected: text program data for text programs, module
            ' sheets and parts for every other program type.
            If m_YSS_Data.SystemData.Program_Type = IYSS_Host.ProgramType.Text Then
                If IsNothing(pluginTXT) OrElse Not pluginTXT.IsRun Then
                    .TextProgramData = m_YSS_Data.TextProgramData
                    .ControlFunc = m_YSS_Data.ControlFunc
                ElseIf pluginTXT.IsRun Then
                    .TextProgramData = pluginTXT.GetWorkData(False)
                    .ControlFunc = pluginTXT.GetWorkControlFunc()
                End If
            Else
                If IsNothing(pluginMOD) OrElse Not pluginMOD.IsRun Then
                    .Module_PartsInfo = m_YSS_Data.Module_PartsInfo
                    .Module_SheetInfo = m_YSS_Data.Module_SheetInfo
                    .ControlFunc = m_YSS_Data.ControlFunc
                ElseIf pluginMOD.IsRun Then
                    ' The module plugin fills the control function, sheet info and parts info of
                    ' the snapshot itself.
                    pluginMOD.GetWorkData(False, .ControlFunc, .Module_SheetInfo, .Module_PartsInfo)
                End If

            End If
        End With
    End Sub


    ''' <summary>
    ''' Recomputes which menu items are enabled each time the File menu opens, so they match the
    ''' current project and windows.
    ''' </summary>
    Private Sub FileMenu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles FileMenu.DropDownOpening
        SetMenuEnabled()
    End Sub

    Private Sub InitializeIToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As EventArgs) Handles InitializeIToolStripMenuItem.DropDownOpening
        SetMenuEnabled()
    End Sub
    ''' <summary>
    ''' Checks for dotted IPv4 text and returns True only when there are exactly four parts that
    ''' each parse as an integer from 0 to 255; RetIP then gets a copy of the input, and otherwise
    ''' it keeps the fixed default set first.
    ''' </summary>
    Friend Function IPCheck(ByVal IPAdr As String, ByRef RetIP As String) As Boolean

        ' The default is written before any check, so a caller gets a usable address even when
        ' False is returned.
        RetIP = "192.168.1.1"
        Dim strIP() As String = Nothing
        strIP = Split(IPAdr, ".")
        ' For example, three parts, or an extra dot that makes five, fail here.
        If strIP.Length <> 4 Then Return False
        Dim input As Integer
        For i As Integer = 0 To strIP.Length - 1
            input = 0
            ' TryParse accepts surrounding whitespace and a leading sign, so a part such as "+1"
            ' passes, while a part of 256 fails the range check.
            If Not Integer.TryParse(strIP(i), input) Then Return False
            If Not (0 <= input And input <= 255) Then Return False
        Next i
        RetIP = IPAdr.Clone.ToString

        Return True
    End Function
    Private Function ISProgramable() As Boolean
        If IsNothing(m_YSS_Data) Then Return False
        ' Only a YS1700 in programmable mode counts, as on the module
        ' read during upload.
        If m_YSS_Data.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1700 And m_YSS_Data.SystemData.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Flipping Checked raises CheckedChanged, which passes the new state on to the communication
    ''' object.
    ''' </summary>
    Private Sub CheckCommLogToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CommunicationLOGToolStripMenuItem.Checked = Not CommunicationLOGToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' When no communication object exists yet, the menu state is not passed on here.
    ''' </summary>
    Private Sub CommunicationLOGToolStripMenuItem_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommunicationLOGToolStripMenuItem.CheckedChanged
        If Not IsNothing(_Comm) Then _Comm.IsWriteLog = CommunicationLOGToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' Converts a data file of the chosen type through the converter plugin, then loads the result
    ''' with SetConvData and shows the parameter compare list. Any failed read or conversion clears
    ''' _ConvertFlg and leaves before anything is loaded or shown.
    ''' </summary>
    Public Sub ConvYSData(ByVal FilePath As String, ByVal convertType As YSSAddin.ITELDATEC.Convert_Type, Optional ByVal DLLVer As String = "", Optional ByVal RomType As YSSAddin.ITELDATEC.Rom_Type = ITELDATEC.Rom_Type.SLPCA, Optional ByVal DataPosition As Int32 = 0) Implements IYSS_Host.ConvYSData
        ' The 64 KiB buffer is replaced by the reader's output in each conversion case.
        Dim ConvYSData() As Byte = New Byte(65535) {}
        Dim SystemData() As String = Nothing
        Dim TextData() As String = Nothing
        Dim PartsData() As String = Nothing
        Dim PageAddress As String = ""
        Dim ErrarLength As Integer = 0
        Dim PatVer As String = ""
        Dim control_function As YSSAddin.IYSS_Host.ControlFunction = Nothing
        Dim patmodel As ITELDATEC.YS_Model
        Dim patmode As YSSAddin.IYSS_Host.ControllerModes

        ' YSS80 files always map to a YS1700 in programmable mode. YSS20 takes model and mode from the
        ' third system data field, and YSS100 from the conversion call.
        Select Case convertType
            Case ITELDATEC.Convert_Type.YS80Rom
                patmodel = ITELDATEC.YS_Model.YS1700
                patmode = IYSS_Host.ControllerModes.ProgramableMode
                ConvYSData = pluginCNV.ReadYSSConvDataFile(FilePath)
                ' convParaList, PatVer and control_function are passed in for the converter to
                ' fill, and SetConvData and setParameterConv use them afterwards.
                If Not pluginCNV.ConvYSS80Data(ConvYSData, convertType, RomType, convParaList, PatVer, control_function, DLLVer, DataPosition) Then
                    _ConvertFlg = False
                    Exit Sub
                End If


            Case ITELDATEC.Convert_Type.YS20File
                Dim MachineData() As String = Nothing
                If Not pluginCNV.ReadYSS20ConvFile(FilePath, SystemData, TextData, PartsData, MachineData, ConvYSData) Then
                    _ConvertFlg = False
                    Exit Sub
                End If
                ' The third system data field decides model and mode, so SystemData must hold at
                ' least three entries.
                pluginCNV.GetYSS20Type(SystemData(2), patmodel, patmode)
                If Not pluginCNV.ConvYSS20Data(convertType, patmodel, patmode, ConvYSData, MachineData, convParaList, PatVer, control_function, DLLVer) Then
                    _ConvertFlg = False
                    Exit Sub
                End If
                PageAddress = pluginCNV.GetYSS20ProgramName(ConvYSData, patmodel, patmode)
            Case ITELDATEC.Convert_Type.YS100Upload
                ConvYSData = pluginCNV.ReadYSSConvDataFile(FilePath)
                If Not pluginCNV.ConvYSS100Data(convertType, ConvYSData, patmodel, patmode, convParaList, PatVer, control_function, PageAddress, ErrarLength, DLLVer) Then
                    _ConvertFlg = False
                    Exit Sub
                End If
        End Select
        ' PageAddress and ErrarLength stay empty or zero unless the YSS20 or YSS100 branch set
        ' them.
        SetConvData(convParaList, patmodel, patmode, PatVer, control_function, SystemData, TextData, PartsData, FilePath, PageAddress, ErrarLength, convertType, DLLVer, RomType)

        Dim arConv() As VELNORIA.CompareList.ParameterConv = setParameterConv(convParaList)
        ShowCompareListForm(arConv, "")
        _ConvertFlg = False

        ' A file window is opened only when none exists yet, so the converted data can be seen.
        If IsNothing(_filewindow) Then ShowFileWindow()
    End Sub
End Class
#End Region
