' Part of the MDI main form that implements the add-in host interface. It reads numeric limits and
' a text setting from an XML file beside the executable. It keeps menu and toolbar state in step
' with three conditions: whether parameter data is loaded, whether a monitor runs, and whether the
' low-level password is set. It also runs the start form and the system-data form. Parameter data
' is read through GetDispNo, which lays out groups and screens, and through GetParameterData and
' GetParaInfoData, which fill each screen; GetParaDataDLL chains these. System data goes through
' setParaInfo, GetParaNoByName and GetSystemData, whose slot order must match the fixed indices
' that WriteSysDataDLL writes before FixedParameterDLL and ChangeProgramMode.
Imports YSSAddin

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements YSSAddin.IYSS_Host

    ''' <summary>
    ''' Copies each recognised setting into its field. For each tag name the loop visits every
    ''' matching element under the root, so a repeated tag ends with the last non-empty value, and a
    ''' missing or empty tag leaves the field as it was. Load throws on a missing or malformed file.
    ''' CInt throws on non-numeric text, so one bad value stops the rest of the read.
    ''' </summary>
    Private Sub ReadYSSettingXML()
        Dim path As String
        Dim doc As Xml.XmlDocument
        Dim node As Xml.XmlNodeList
        Dim element As Xml.XmlElement

        path = My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & YSSSETTING

        doc = New Xml.XmlDocument
        ' With no resolver, Load does not fetch external DTDs or entities referenced by the file.
        doc.XmlResolver = Nothing
        doc.Load(path)
        element = doc.DocumentElement

        node = element.GetElementsByTagName(FILESIZE_TXT)
        ' Example: matching elements holding "4096", "" and "8192" leave the field at 8192; the
        ' empty one is skipped rather than parsed.
        For i As Integer = 0 To node.Count - 1
            If Not String.IsNullOrEmpty(node(i).InnerText) Then
                _FileMaxSize_txt = CInt(node(i).InnerText)
            End If
        Next

        node = element.GetElementsByTagName(FILESIZE_MOD)
        For i As Integer = 0 To node.Count - 1
            If Not String.IsNullOrEmpty(node(i).InnerText) Then
                _FileMaxSize_mod = CInt(node(i).InnerText)
            End If
        Next

        node = element.GetElementsByTagName(FILESIZE_DAT)
        For i As Integer = 0 To node.Count - 1
            If Not String.IsNullOrEmpty(node(i).InnerText) Then
                _FileMaxSize_dat = CInt(node(i).InnerText)
            End If
        Next

        node = element.GetElementsByTagName(COMMTIMEOUT)
        For i As Integer = 0 To node.Count - 1
            If Not String.IsNullOrEmpty(node(i).InnerText) Then
                _Timeout = CInt(node(i).InnerText)
            End If
        Next

        node = element.GetElementsByTagName(MAXBYTE_COMMENT)
        For i As Integer = 0 To node.Count - 1
            If Not String.IsNullOrEmpty(node(i).InnerText) Then
                _MaxByte_Comment = CInt(node(i).InnerText)
            End If
        Next

        node = element.GetElementsByTagName(MAX_COMMENT)
        For i As Integer = 0 To node.Count - 1
            If Not String.IsNullOrEmpty(node(i).InnerText) Then
                _Max_Comment = CInt(node(i).InnerText)
            End If
        Next

        node = element.GetElementsByTagName(MAXBYTE_PAGETITLE)
        For i As Integer = 0 To node.Count - 1
            If Not String.IsNullOrEmpty(node(i).InnerText) Then
                _MaxByte_PageTitle = CInt(node(i).InnerText)
            End If
        Next

        node = element.GetElementsByTagName(VELNORIAREV)
        For i As Integer = 0 To node.Count - 1
            If Not String.IsNullOrEmpty(node(i).InnerText) Then
                ' This setting is kept as text and is the only one not converted with CInt.
                _VELNORIARev = node(i).InnerText
            End If
        Next
    End Sub

    ''' <summary>
    ''' Sets every menu item and toolbar button from loaded data, a running monitor and the
    ''' low-level password. It must be called again whenever one of these changes, as the
    ''' system-data form handlers below do.
    ''' </summary>
    Private Sub SetMenuEnabled()
        Dim DataExist As Boolean = False
        Dim IsExecMonitor As Boolean = IsExec_Monitor
        Dim PlayerMonitorClosed As Boolean = True
        Dim PVMonitorClosed As Boolean = True
        Dim Isprotected As Boolean = False
        If Not IsNothing(m_YSS_Data) Then
            ' Data counts as loaded only with more than one parameter group, so a one-element
            ' array, like the placeholder SystemData_OK creates before reloading, reads as no
            ' data.
            If m_YSS_Data.ParameterData.Length > 1 Then DataExist = True
            Isprotected = m_YSS_Data.SystemData.IsLowLevelPassword
        End If

        NewToolStripMenuItem.Enabled = Not IsExecMonitor
        OpenToolStripMenuItem.Enabled = Not IsExecMonitor
        OpenSampleFileToolStripMenuItem.Enabled = Not IsExecMonitor
        CloseToolStripMenuItem.Enabled = DataExist And Not IsExecMonitor
        ' Protected data cannot be saved from any save entry, but it can still be closed, compared
        ' and printed.
        SaveToolStripMenuItem.Enabled = DataExist And Not IsExecMonitor And Not Isprotected
        SaveAsToolStripMenuItem.Enabled = DataExist And Not IsExecMonitor And Not Isprotected
        CompareToolStripMenuItem.Enabled = DataExist And Not IsExecMonitor
        PrintToolStripMenuItem.Enabled = DataExist And Not IsExecMonitor
        ' Options, user file password, Exit and Initialize are offered only with nothing loaded
        ' and no monitor running, so a loaded file must be closed first.
        OptionToolStripMenuItem.Enabled = Not DataExist And Not IsExecMonitor
        UserfilePasswordToolStripMenuItem.Enabled = Not DataExist And Not IsExecMonitor
        ExitToolStripMenuItem.Enabled = Not DataExist And Not IsExecMonitor
        FileWindowToolStripMenuItem.Enabled = DataExist

        InputModeToolStripMenuItem.Enabled = DataExist

        ' Both "closed" flags reduce to loaded data with no running monitor; upload-all ignores
        ' loaded data and depends only on the monitor.
        PlayerMonitorClosed = DataExist And Not IsExecMonitor
        UploadAlldataToolStripMenuItem.Enabled = Not IsExecMonitor
        UploadParameterDataToolStripMenuItem.Enabled = PlayerMonitorClosed
        UploadEventdataToolStripMenuItem.Enabled = PlayerMonitorClosed
        ' User program upload and download also need ISProgramable(), and download is also blocked
        ' by the low-level password.
        UploadUserProgramDataToolStripMenuItem.Enabled = PlayerMonitorClosed And ISProgramable()

        PVMonitorClosed = DataExist And Not IsExecMonitor
        AllDownloadToolStripMenuItem.Enabled = PVMonitorClosed
        ParameterDownloadToolStripMenuItem.Enabled = PVMonitorClosed
        EventDownloadToolStripMenuItem.Enabled = PVMonitorClosed
        UserProgramDownloadToolStripMenuItem.Enabled = PVMonitorClosed And ISProgramable() And Not Isprotected
        CompareToolStripMenuItem1.Enabled = PVMonitorClosed

        MockEventDisplayToolStripMenuItem.Enabled = Not IsExecMonitor
        ' These monitor items take their state from the WindowStartCheck functions for the given
        ' window type instead of from IsExecMonitor.
        RegisterMonitorToolStripMenuItem.Enabled = WindowStartCheck_ResiterMonitor(IYSS_Host.CommunicationFormOopenType.Monitor_Register)
        TuningToolStripMenuItem.Enabled = Not IsExecMonitor
        ControlBlockMonitorToolStripMenuItem.Enabled = WindowStartCheck_ResiterMonitor(IYSS_Host.CommunicationFormOopenType.Monitor_CTLBlock)
        ModuleMonitorToolStripMenuItem.Enabled = WindowStartCheck_ModuleMonitor(IYSS_Host.CommunicationFormOopenType.Monitor_Module)
        InitializeYS1000ToolStripMenuItem.Enabled = Not DataExist And Not IsExecMonitor
        YS80ROMReadToolStripMenuItem.Enabled = Not IsExecMonitor
        YSS20FileReadToolStripMenuItem.Enabled = Not IsExecMonitor
        YS100AllApploadToolStripMenuItem.Enabled = Not IsExecMonitor

        'ToolStripButton SettingAreaSection
        NewToolStripButton.Enabled = Not IsExecMonitor
        OpenToolStripButton.Enabled = Not IsExecMonitor
        SaveToolStripButton.Enabled = DataExist And Not IsExecMonitor And Not Isprotected
        PrintToolStripButton.Enabled = DataExist And Not IsExecMonitor
        ' Cut, copy and paste depend only on loaded data, so they stay enabled while a monitor
        ' runs.
        CutToolStripButton.Enabled = DataExist
        CopyToolStripButton.Enabled = DataExist
        PasteToolStripButton.Enabled = DataExist

    End Sub

    ''' <summary>
    ''' Makes the file window select the tree node whose text matches the active child's caption,
    ''' and refreshes the menus on every activation in the setting tool type.
    ''' </summary>
    Private Sub MDIParent_MdiChildActivate(sender As Object, e As EventArgs) Handles Me.MdiChildActivate
        If _ToolType = TOOL_TYPE.YS1000_Setting Then SetMenuEnabled()

        If Not IsNothing(_filewindow) Then
            If Not IsNothing(ActiveMdiChild) Then
                If Not IsNothing(pluginPAR) Then
                    ' While the data sheet is active the handler returns here, which also skips
                    ' the file-window menu update at the end.
                    If pluginPAR.IsDataSheetActive Then
                        Exit Sub
                    End If
                End If
                _filewindow.SelectedNodeText = ActiveMdiChild.Text
            Else
                _filewindow.SelectedNodeText = ""
            End If
        End If
        FileWindowToolStripMenuItem.Enabled = Not IsNothing(_filewindow)
        FileWindowToolStripMenuItem.Checked = VisibleWindow(IYSS_Host.TypeSubWindow.FileWindow)

    End Sub

    Private Sub MDIParent_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' Debug mode is on only for a key press made with Alt, Ctrl and Shift all held; any other
        ' key press turns it off again.
        _DebugMode = e.Alt And e.Control And e.Shift
    End Sub

    ''' <summary>
    ''' Keeps one start form: the first call creates and shows it as an MDI child, and later calls
    ''' only activate it.
    ''' </summary>
    Private Sub ShowStartForm()

        If IsNothing(_startForm) Then
            _startForm = New StartForm
            _startForm.MdiParent = Me
            _startForm.Show()
        Else
            _startForm.Activate()
        End If

    End Sub

    ''' <summary>
    ''' Opens the system-data form as a modeless MDI child, or activates the open one, in which case
    ''' OpenMode is ignored. The result is applied later in SystemdataForm_FormClosed.
    ''' </summary>
    Public Sub ShowSystemdataForm(OpenMode As SystemdataForm.ShowMode)

        If IsNothing(_systemdataForm) Then
            _systemdataForm = New SystemdataForm
            AddHandler _systemdataForm.FormClosed, AddressOf SystemdataForm_FormClosed
            _systemdataForm.MdiParent = Me
            _systemdataForm.SystemData = SystemData
            _systemdataForm.Show(OpenMode)
        Else
            _systemdataForm.Activate()
        End If

        ' The running flag is set on both branches and is cleared only when the form closes.
        Systemdata_Is_Run = True

    End Sub

    ''' <summary>
    ''' Modal variant: a new form is always created with this form as owner, and its result is
    ''' applied as soon as ShowDialog returns.
    ''' </summary>
    Public Sub ShowDialogSystemdataForm()

        _systemdataForm = New SystemdataForm
        _systemdataForm.Owner = Me
        _systemdataForm.SystemData = SystemData

        Dim DialogResult As DialogResult = _systemdataForm.ShowDialog()

        If DialogResult = Windows.Forms.DialogResult.OK Then
            ' The file is saved only when the form ended in fix mode, and SystemData_OK can still
            ' decline the save.
            SystemData_OK(_systemdataForm.FileMode = SystemdataForm.ShowMode.FixMode)
        End If

        ' The field and the flag are cleared before SetMenuEnabled so the menus reflect the closed
        ' form.
        _systemdataForm = Nothing
        Systemdata_Is_Run = False
        SetMenuEnabled()

    End Sub

    Private Sub SystemdataForm_FormClosed(sender As Object, e As FormClosedEventArgs)

        ' Decides by the form's PressedButton value rather than a dialog result.
        If _systemdataForm.PressedButton = SystemdataForm.PButton.OK Then
            ' SystemData_OK writes to _systemdataForm when a save fails, so the field must still
            ' be set here and is cleared only afterwards.
            SystemData_OK(_systemdataForm.FileMode = SystemdataForm.ShowMode.FixMode)
        End If
        ' FileName is refreshed from the data object whether or not OK was pressed.
        FileName = m_YSS_Data.FileName
        _systemdataForm = Nothing
        Systemdata_Is_Run = False
        SetMenuEnabled()

    End Sub

    ''' <summary>
    ''' Replaces the parameter groups with a one-element array and rebuilds them with
    ''' GetParaDataDLL. The version used is the one in m_YSS_Data, read before the SystemData
    ''' property is copied in. The whole setting file is written only when File_Save is True and the
    ''' low-level password is off; a failed save sets the form's button to CANCEL.
    ''' </summary>
    Private Sub SystemData_OK(File_Save As Boolean)
        ' The single element gives GetDispNo a group 0 for screens reported before the first group
        ' header.
        m_YSS_Data.ParameterData = New IELLEZA.Parameter(0) {}
        GetParaDataDLL(m_YSS_Data.ParameterData, m_YSS_Data.SystemData.USE_PARA_VER)
        m_bln_SystemOK = True
        m_YSS_Data.SystemData = SystemData
        If Not File_Save Then Exit Sub
        If m_YSS_Data.SystemData.IsLowLevelPassword Then Exit Sub
        If Not FileSave(FilePath, m_YSS_Data, FileType.AllSettingData) Then
            _systemdataForm.PressedButton = SystemdataForm.PButton.CANCEL
        End If
    End Sub
    ''' <summary>
    ''' Pushes tmpYSSData's system data into the parameter store. It rebuilds the name table,
    ''' resolves the names for the data's parameter version, reads current values into _Parameter,
    ''' overwrites the slots it owns, commits them with FixedParameterDLL, and then lets
    ''' ChangeProgramMode react to the program type.
    ''' </summary>
    Private Sub WriteSysDataDLL(ByRef tmpYSSData As YSS_Data)

        setParaInfo(_ParaInfo)
        GetParaNoByName(_ParaInfo, tmpYSSData.SystemData.USE_PARA_VER)
        GetSystemData(_Parameter, _ParaInfo, tmpYSSData.SystemData.USE_PARA_VER)

        ' These fixed indices match the setParaInfo order because GetSystemData keeps one slot per
        ' name, even for a name that did not resolve.
        _Parameter(0).ParamData = CStr(tmpYSSData.SystemData.Model)
        _Parameter(1).ParamData = CStr(tmpYSSData.SystemData.Usage)
        _Parameter(2).ParamData = CStr(tmpYSSData.SystemData.Type)
        _Parameter(3).ParamData = CStr(tmpYSSData.SystemData.Power)
        _Parameter(4).ParamData = CStr(tmpYSSData.SystemData.Scard)
        _Parameter(5).ParamData = CStr(tmpYSSData.SystemData.Comm1)
        _Parameter(6).ParamData = CStr(tmpYSSData.SystemData.Comm2)
        _Parameter(7).ParamData = CStr(tmpYSSData.SystemData.FM)
        ' Slot 9 is never assigned, so it keeps the value GetSystemData read.
        _Parameter(10).ParamData = tmpYSSData.SystemData.CASEE
        _Parameter(11).ParamData = tmpYSSData.SystemData.COAT
        _Parameter(12).ParamData = tmpYSSData.SystemData.TOKU
        _Parameter(13).ParamData = tmpYSSData.SystemData.MCU_VER
        _Parameter(14).ParamData = tmpYSSData.SystemData.DCU_VER
        _Parameter(15).ParamData = tmpYSSData.SystemData.USE_PARA_VER
        _Parameter(16).ParamData = tmpYSSData.SystemData.USE_COMP_VER
        _Parameter(17).ParamData = CStr(tmpYSSData.SystemData.ControllerMode)
        _Parameter(18).ParamData = tmpYSSData.SystemData.UserProgramName
        _Parameter(8).ParamData = CStr(tmpYSSData.SystemData.CSA)


        FixedParameterDLL(_Parameter, tmpYSSData.SystemData.USE_PARA_VER, False)

        ChangeProgramMode()
    End Sub

    ''' <summary>
    ''' Builds a new 19-entry table of fixed key names. ReDim discards earlier contents, so every
    ''' _No is 0 until GetParaNoByName fills it.
    ''' </summary>
    Friend Sub setParaInfo(ByRef ParaInfo() As SystemdataForm._ParaInfos)
        ReDim ParaInfo(18)
        ParaInfo(0)._Name = "PNO_MODEL"
        ParaInfo(1)._Name = "PNO_USAGE"
        ParaInfo(2)._Name = "PNO_TYPE"
        ParaInfo(3)._Name = "PNO_POWER"
        ParaInfo(4)._Name = "PNO_SCARD"
        ParaInfo(5)._Name = "PNO_COMM1"
        ParaInfo(6)._Name = "PNO_COMM2"
        ParaInfo(7)._Name = "PNO_FM"
        ParaInfo(8)._Name = "PNO_CSA"
        ParaInfo(9)._Name = "PNO_HMAN"
        ParaInfo(10)._Name = "PNO_CASE"
        ParaInfo(11)._Name = "PNO_COAT"
        ParaInfo(12)._Name = "PNO_TOKU"
        ParaInfo(13)._Name = "PNO_MCU_VER"
        ParaInfo(14)._Name = "PNO_DCU_VER"
        ParaInfo(15)._Name = "PNO_PARA_VER"
        ParaInfo(16)._Name = "PNO_COMP_VER"
        ParaInfo(17)._Name = "PNO_CTL_1700"
        ParaInfo(18)._Name = "PNO_PROG"
    End Sub

    ''' <summary>
    ''' Resolves each key name to its parameter number for DLLVer. GetParmNoByName reports success
    ''' with 0; on any other result the entry keeps its current _No, which after setParaInfo is 0,
    ''' the value GetSystemData treats as unresolved.
    ''' </summary>
    Friend Sub GetParaNoByName(ByRef ParaInfo() As SystemdataForm._ParaInfos, DLLVer As String)
        Dim i As Integer, ITEMNO As Integer

        For i = 0 To ParaInfo.Length - 1
            ITEMNO = 0
            If GetParmNoByName(ITEMNO, ParaInfo(i)._Name, DLLVer) = 0 Then
                ParaInfo(i)._No = ITEMNO
            End If
        Next
    End Sub
    ''' <summary>
    ''' Writes one value by key name, with the number looked up by pluginYSP. The write happens only
    ''' when LimitCheck returns 0, so an out-of-limit value is dropped without notice.
    ''' </summary>
    Private Sub WriteSys(KeyName As String, ByRef WriteData As String, DLLVer As String)

        Dim ParamNo As Integer
        pluginYSP.GetParameterNoByKeyname(KeyName, ParamNo, DLLVer)
        If LimitCheck(ParamNo, WriteData, False, DLLVer) = 0 Then
            WriteDLL(ParamNo, WriteData, False, DLLVer)
        End If
    End Sub
    ''' <summary>
    ''' For any program type but Modules, a running text plugin is force-closed; an open file window
    ''' then recreates its tree nodes.
    ''' </summary>
    Friend Sub ChangeProgramMode()

        If m_YSS_Data.SystemData.Program_Type <> IYSS_Host.ProgramType.Modules Then
            If Not IsNothing(pluginTXT) AndAlso pluginTXT.IsRun Then
                pluginTXT.ForcedClose()
            End If
        End If
        If Not IsNothing(_filewindow) Then
            _filewindow.CreateFileTreeNode()
        End If
    End Sub
    ''' <summary>
    ''' Forwards new system data only while the system-data form is open; otherwise nothing happens.
    ''' </summary>
    Friend Sub UpdateSystemData(SystemData As IYSS_Host.SysData)
        If Not IsNothing(_systemdataForm) Then
            _systemdataForm.UpdateSystemData(SystemData)
        End If
    End Sub

#Region "type"
    ''' <summary>
    ''' Nothing happens when the parameter plugin is not loaded.
    ''' </summary>
    Public Sub ActivateDataSheetForm() Implements IYSS_Host.ActivateDataSheetForm
        If IsNothing(pluginPAR) Then Exit Sub

        pluginPAR.ActivateDataSheet()

    End Sub

    ''' <summary>
    ''' Loads the parameter plugin with the host, data sheet, model and controller mode, plus the
    ''' data-file size limit from the settings XML. It then opens the data sheet at DefaultPage, and
    ''' does nothing without the plugin.
    ''' </summary>
    Public Sub ShowDataSheetForm(DefaultPage As YSSAddin.IELLEZA.DataSheetDefaultPage) Implements IYSS_Host.ShowDataSheetForm
        If IsNothing(pluginPAR) Then Exit Sub

        pluginPAR.Host = Me
        pluginPAR.DataSheet = m_YSS_Data.DataSheetData


        pluginPAR.Model = m_YSS_Data.SystemData.Model
        pluginPAR.ControllerMode = m_YSS_Data.SystemData.ControllerMode
        pluginPAR.MAX_FileSize = _FileMaxSize_dat

        pluginPAR.ShowDataSheetForm(DefaultPage)
    End Sub

    ''' <summary>
    ''' Unless IsPasswordLowLevel holds, the setting file is saved first; with the password set,
    ''' Success is True and nothing is saved. The new sheet is stored only when Success is True, so
    ''' a failed save keeps the previous sheet.
    ''' </summary>
    Private Sub DataSheetFix(DataSheetData As IELLEZA.DataSheetData, ByRef Success As Boolean)

        If Not IsPasswordLowLevel(True, "") Then
            Success = FileSave_YSS(True, FileType.DataSheet, False)
        Else
            Success = True
        End If

        If Success Then
            m_YSS_Data.DataSheetData = DataSheetData
        End If

    End Sub

    ''' <summary>
    ''' Same preparation as ShowDataSheetForm, plus the current parameter groups and parameter
    ''' version.
    ''' </summary>
    Public Sub ShowParameterForm() Implements IYSS_Host.ShowParameterForm
        If IsNothing(pluginPAR) Then Exit Sub
        pluginPAR.ParameterData = m_YSS_Data.ParameterData
        pluginPAR.DataSheet = m_YSS_Data.DataSheetData
        pluginPAR.Host = Me
        pluginPAR.USE_PARA_VER = m_YSS_Data.SystemData.USE_PARA_VER
        pluginPAR.Model = m_YSS_Data.SystemData.Model
        pluginPAR.ControllerMode = m_YSS_Data.SystemData.ControllerMode
        pluginPAR.MAX_FileSize = _FileMaxSize_dat
        pluginPAR.ShowParameterForm()
    End Sub

    ''' <summary>
    ''' Fills ParaData with the parameters of screen DispNo. The current type and both communication
    ''' values are read first and passed, with the running index jj, to GetParameterNo to pick each
    ''' parameter. Each hit grows ParaData by one entry, filled by GetParaInfoData.
    ''' </summary>
    Public Sub GetParameterData(DispNo As Integer, ByRef ParaData() As IELLEZA.ParameterInfo, USE_PARA_VER As String) Implements YSSAddin.IYSS_Host.GetParameterData
        Dim ItemNo As Integer
        Dim jj As Integer
        Dim Cnt As Integer
        Dim i As Integer
        Dim DispAttr As Integer
        Dim strType As String
        Dim strComm1 As String
        Dim strComm2 As String
        Dim MaxByte As Integer

        i = 0
        Cnt = 0
        jj = 0
        DispAttr = 0
        strType = ""

        ' ItemNo is reused: each GetParmNoByName call overwrites it before the matching
        ' GetReadPara.
        GetParmNoByName(ItemNo, "PNO_TYPE", USE_PARA_VER)
        GetReadPara(ItemNo, strType, USE_PARA_VER)
        strComm1 = ""
        GetParmNoByName(ItemNo, "PNO_COMM1", USE_PARA_VER)
        GetReadPara(ItemNo, strComm1, USE_PARA_VER)
        strComm2 = ""
        GetParmNoByName(ItemNo, "PNO_COMM2", USE_PARA_VER)
        GetReadPara(ItemNo, strComm2, USE_PARA_VER)

        ' ParaData stays Nothing when the screen has no parameters.
        ParaData = Nothing
        ' Only -1 ends the loop; other negative results are skipped and jj still advances.
        ' Example: results 5, -2, 9, -1 give two entries, for parameters 5 and 9.
        Do While i <> -1
            i = GetParameterNo(DispNo, jj, DispAttr, strType, strComm1, strComm2, MaxByte, USE_PARA_VER)
            If i >= 0 Then
                If Cnt = 0 Then
                    ReDim ParaData(0)
                Else
                    ReDim Preserve ParaData(Cnt)
                End If
                ParaData(Cnt).DispAttr = DispAttr
                GetParaInfoData(i, ParaData(Cnt), MaxByte, USE_PARA_VER)
                Cnt += 1
            End If
            jj = jj + 1
        Loop
    End Sub
    ''' <summary>
    ''' Copies one parameter's fields into pt and builds the selection list for selection types.
    ''' </summary>
    Private Sub GetParaInfoData(ParaNo As Integer, ByRef pt As IELLEZA.ParameterInfo, intMaxByte As Integer, USE_PARA_VER As String)
        Dim strParamMark As String = ""
        Dim strParamDisplayName As String = ""
        Dim strParamData As String = ""
        Dim strParamUnit As String = ""
        Dim strParamKeyName As String = ""
        Dim CType_Integer As Integer
        Dim dUpper As Double
        Dim dLower As Double
        Dim bolPBkey() As Boolean = New Boolean(4) {}
        CType_Integer = 0
        dUpper = 0
        dLower = 0
        GetParaData(ParaNo, strParamMark, strParamDisplayName, strParamData, strParamUnit, strParamKeyName, dUpper, dLower, bolPBkey(0), bolPBkey(1), bolPBkey(2), bolPBkey(3), bolPBkey(4), USE_PARA_VER)
        pt.ParaNo = ParaNo
        pt.ParaMark = strParamMark
        pt.ParaDispName = strParamDisplayName
        pt.ParaData = strParamData
        pt.ParaUnit = strParamUnit
        pt.ParaKeyName = strParamKeyName
        pt.ParaUpper = dUpper
        pt.ParaLower = dLower
        pt.ParaMaxByteLength = intMaxByte
        CType_Integer = GetPType(ParaNo, USE_PARA_VER)

        pt.ParaType = CType_Integer
        pt.ParaNumSelect = 0
        pt.ParaDecimalPoint = GetDPReal(ParaNo, USE_PARA_VER)
        ' Type 7 lists one name per value from lower to upper. Example: lower 0 and upper 3 fill
        ' ParaComboItems(0) to (3), one more slot stays empty, and ParaNumSelect is 3, the highest
        ' index rather than the count.
        If CType_Integer = 7 Then
            Dim iUpper, iLower, i As Integer
            iUpper = Val(dUpper)
            iLower = Val(dLower)
            ReDim pt.ParaComboItems(iUpper - iLower + 1)
            CType_Integer = 0
            For i = iLower To iUpper
                Dim dummy As String = ""
                GetSelectionName(ParaNo, i, dummy, USE_PARA_VER)
                pt.ParaComboItems(i - iLower) = dummy
            Next
            pt.ParaNumSelect = iUpper - iLower
        ElseIf CType_Integer = 8 Then
            Dim i As Integer
            'represents 2 select items
            ReDim pt.ParaComboItems(1)
            CType_Integer = 0
            For i = 0 To 1
                Dim dummy As String = ""
                GetSelectionName(ParaNo, i, dummy, USE_PARA_VER)
                pt.ParaComboItems(i) = dummy
            Next
            pt.ParaNumSelect = 1
            pt.ParaUpper = "1"
            pt.ParaLower = "0"
        Else
            ' Only types other than 6, 7 and 8 get their data trimmed; those three keep the raw
            ' text.
            If CType_Integer <> 6 Then
                pt.ParaData = Trim(strParamData)
            End If
        End If
        pt.Attr = GetAttrib(ParaNo, USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' Lays out groups and screens in paraData from GetGamenNo, called until it returns a negative
    ''' value. Result 2 opens a new group with the returned name, 0 or 1 adds a screen number and
    ''' name to the current group, and other values are ignored.
    ''' </summary>
    Private Sub GetDispNo(ByRef paraData() As IELLEZA.Parameter, PARAVER As String)
        Dim GroupDispNmae As String = ""
        Dim Gamen_No As Integer = 0
        Dim GamenDispNo As Integer
        Dim ret As Integer
        Dim GroupNo As Integer = -1
        Dim DispNo As Integer = 0
        ' ret starts at 0, so the loop always runs at least once.
        Do While ret >= 0
            ret = GetGamenNo(GroupDispNmae, Gamen_No, GamenDispNo, PARAVER)
            Select Case ret
                Case 0, 1
                    ' A screen reported before any group header goes into group 0, which must
                    ' already exist in paraData; a later header then starts group 1.
                    If GroupNo = -1 Then
                        GroupNo = 0
                    End If
                    ' The screen list grows one element at a time, so at the end its length equals
                    ' the number of screens reported, even if the group held more before.
                    ReDim Preserve paraData(GroupNo).ParaDisp(DispNo)
                    paraData(GroupNo).ParaDisp(DispNo).DispNo = GamenDispNo
                    paraData(GroupNo).ParaDisp(DispNo).DispName = GroupDispNmae
                    DispNo = DispNo + 1
                Case 2
                    If GroupNo = -1 Then
                        GroupNo = 0
                    Else
                        GroupNo = GroupNo + 1
                    End If
                    DispNo = 0
                    ' The array is sized to exactly the groups seen so far, dropping elements of
                    ' an older, larger array. Example: results 2, 0, 1, 2, 0, -1 give two groups,
                    ' with two screens and one screen.
                    ReDim Preserve paraData(GroupNo)
                    paraData(GroupNo).GroupIndex = GroupNo
                    paraData(GroupNo).GroupName = GroupDispNmae
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' Interface entry that ends a parameter edit. Without ModifiedCancel, the groups are reloaded
    ''' and the file saved unless the low-level password is on, in which case FileSaved is True
    ''' without a save. With ModifiedCancel, Parameter is written back to the store and the groups
    ''' reloaded; FileSaved stays as passed.
    ''' </summary>
    Public Sub ParameterDataFix(Parameter() As IELLEZA.Parameter, ByRef FileSaved As Boolean, ModifiedCancel As Boolean) Implements YSSAddin.IYSS_Host.ParameterDataFix

        Dim USE_PARA_VER = m_YSS_Data.SystemData.USE_PARA_VER

        If Not ModifiedCancel Then
            GetParaDataDLL(m_YSS_Data.ParameterData, USE_PARA_VER)
            If Not m_YSS_Data.SystemData.IsLowLevelPassword Then
                FileSaved = FileSave_YSS(False, FileType.Parameter, False)
            Else
                FileSaved = True
            End If
        Else
            WriteParaDataDLL(Parameter, USE_PARA_VER, True, Nothing)
            GetParaDataDLL(m_YSS_Data.ParameterData, USE_PARA_VER)
        End If
    End Sub
    ''' <summary>
    ''' Reads value and attributes for each entry of paraInfoList into _Parameter, in list order. An
    ''' entry with _No 0 gets an empty slot instead of being skipped, which keeps slot numbers equal
    ''' to list positions for WriteSysDataDLL.
    ''' </summary>
    Friend Sub GetSystemData(ByRef _Parameter() As SystemdataForm.TS_PARAMETER_TABLE, paraInfoList() As SystemdataForm._ParaInfos, USE_PARAVER As String)

        Dim strParamData As String
        Dim strParamMark As String
        Dim strParamDisplayName As String
        Dim bolPBkey() As Boolean = New Boolean(4) {}
        Dim strParamUnit As String
        Dim dUpper As Double
        Dim dLower As Double
        Dim CType_Integer As Integer
        Dim strParamKeyName As String
        Dim ITEMNO As Integer
        Dim Cnt As Integer
        Dim jj As Integer
        Dim j2 As Integer

        ITEMNO = 0
        strParamMark = ""
        strParamDisplayName = ""
        strParamData = ""
        strParamUnit = ""
        strParamKeyName = ""
        dUpper = 0
        dLower = 0
        Cnt = 0
        CType_Integer = 0
        jj = 0

        _Parameter = Nothing

        For j2 = 0 To paraInfoList.Length - 1
            ITEMNO = paraInfoList(j2)._No
            ' GetParaData is called for unresolved entries too, with number 0, but nothing is
            ' stored for them.
            jj = GetParaData(ITEMNO, strParamMark, strParamDisplayName, strParamData, strParamUnit, strParamKeyName, dUpper, dLower, bolPBkey(0), bolPBkey(1), bolPBkey(2), bolPBkey(3), bolPBkey(4), USE_PARAVER)
            If Cnt = 0 Then
                ReDim _Parameter(0)
            Else
                ReDim Preserve _Parameter(Cnt)
            End If
            If paraInfoList(j2)._No = 0 Then
                Cnt = Cnt + 1
            Else
                _Parameter(Cnt).PNO_Name = paraInfoList(j2)._Name
                _Parameter(Cnt).ParamNo = ITEMNO
                _Parameter(Cnt).ParamDetailedName = strParamDisplayName
                _Parameter(Cnt).ParamDisplayName = strParamMark
                _Parameter(Cnt).ParamData = strParamData
                _Parameter(Cnt).ParamUnit = strParamUnit
                _Parameter(Cnt).upper = dUpper
                _Parameter(Cnt).lower = dLower
                CType_Integer = GetPType(ITEMNO, USE_PARAVER)
                _Parameter(Cnt).ParaType = CType_Integer
                _Parameter(Cnt).numSelect = 0
                If CType_Integer = 7 Then
                    Dim iUpper, iLower, i As Integer
                    iUpper = dUpper
                    iLower = dLower


                    ' The list is sized from the original bounds before PNO_MODEL raises its lower
                    ' bound to 1, and numSelect here is the true count. Example: bounds 0 and 4
                    ' give five names and numSelect 5. For PNO_MODEL the same bounds give values 1
                    ' to 4 in slots 0 to 3, numSelect 4 and lower "1".
                    ReDim _Parameter(Cnt).ParamContents_Select(iUpper - iLower)
                    CType_Integer = 0
                    If paraInfoList(j2)._Name.Equals("PNO_MODEL") Then
                        iLower = 1
                        _Parameter(Cnt).lower = iLower.ToString
                    End If

                    For i = iLower To iUpper
                        Dim dummy As String = ""
                        jj = GetSelectionName(ITEMNO, i, dummy, USE_PARAVER)
                        _Parameter(Cnt).ParamContents_Select(i - iLower) = dummy
                    Next

                    _Parameter(Cnt).numSelect = iUpper - iLower + 1
                End If
                ' Type 7 was reset to 0 above, so selection data is trimmed here as well; only
                ' type 6 keeps its raw text.
                If CType_Integer <> 6 Then
                    _Parameter(Cnt).ParamData = Trim(strParamData)
                End If
                Cnt = Cnt + 1
            End If
        Next
    End Sub
    ''' <summary>
    ''' Rebuilds GParaData completely: GetDispNo lays out groups and screens, then GetParameterData
    ''' fills each screen's parameters, and groups without screens are skipped.
    ''' </summary>
    Public Sub GetParaDataDLL(ByRef GParaData() As IELLEZA.Parameter, USE_PARA_VER As String) Implements YSSAddin.IYSS_Host.GetParaDataDLL
        GetDispNo(GParaData, USE_PARA_VER)

        ' GetDispNo leaves the array Nothing when Nothing was passed in and no group or screen is
        ' reported.
        If IsNothing(GParaData) Then Exit Sub

        For i = 0 To UBound(GParaData)
            If IsNothing(GParaData(i).ParaDisp) Then Continue For
            For j = 0 To UBound(GParaData(i).ParaDisp)
                GetParameterData(GParaData(i).ParaDisp(j).DispNo, GParaData(i).ParaDisp(j).ParaInfo, USE_PARA_VER)
            Next
        Next

    End Sub

#End Region


End Class
