' Validates controller system data, writes fixed parameter tables to the controller, and opens the
' event, text-program, module-program and control-block monitor plug-in windows. Each Show method
' copies the current values from m_YSS_Data into its plug-in before showing it; the module monitor
' path reads _tmp_YSS_Data instead. The editors report edits back through the Fix callbacks, which
' save with FileSave_YSS and store the new values in m_YSS_Data only when that save succeeds. A
' text program is split into lines, compiled by pluginCMP, and the result is written to
' CompileData.txt and CompileError.txt in the temp folder. Parts files are read and written
' through clsFileIO using File_YSSData.
Option Strict On
Imports System.IO
Imports YSSAddin
Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements YSSAddin.IYSS_Host


#Region " システムデーター "
    ''' <summary>
    ''' Checks run in a fixed order and the first failure shows its message and returns its error
    ''' kind. For example, a YS1500 in programmable mode returns ErrCtrl before its type is even
    ''' looked at. An Enhanced type on any model other than YS1700 returns ErrKihonCd, and a failed
    ''' usage check returns ErrUsage. The version checks follow. ModXml is ByRef, so callers get
    ''' back the module file path that was resolved here.
    ''' </summary>
    Friend Function CheckSystemData(ByRef Sysdata As YSS_SystemData, ByVal Mode As IYSS_Host.PARA_VERMode, Optional ByRef ModXml As String = "") As SystemdataForm.CheckErrType

        If Sysdata.Model = IYSS_Host.YS_Model.YS1500 And Sysdata.ControllerMode = IYSS_Host.ControllerModes.ProgramableMode Then
            MsgBox(My.Resources.MSG_YS1500_PROG, MsgBoxStyle.Exclamation)
            Return SystemdataForm.CheckErrType.ErrCtrl
        End If

        If Sysdata.Model <> IYSS_Host.YS_Model.YS1700 And Sysdata.Type = IYSS_Host.YS_TYPE.Enhanced Then
            MsgBox(My.Resources.MSG_TYPE1_YS1700OTHER, MsgBoxStyle.Exclamation)
            Return SystemdataForm.CheckErrType.ErrKihonCd
        End If

        If Not check_SystemdataType(Sysdata) Then
            ' The message wording depends on whether PARA_VER counts as R10202 or later, but both
            ' cases return ErrUsage.
            If Module1.PARA_VER_R10202Later(Sysdata.PARA_VER) Then
                MsgBox(My.Resources.MSG_I_USAGE_ERR2, MsgBoxStyle.Exclamation)
            Else
                MsgBox(My.Resources.MSG_I_USAGE_ONLYZERO, MsgBoxStyle.Exclamation)
            End If
            Return SystemdataForm.CheckErrType.ErrUsage
        End If

        ' Every mode except Comm_AllDownload must pass both version checks. PARA_VER is checked
        ' first, so a parameter-version failure returns ErrParaVer and COMP_VERCheck never runs.
        If Not (Mode = IYSS_Host.PARA_VERMode.Comm_AllDownload) Then
            If Not PARA_VERCheck(Sysdata.PARA_VER, Mode, Sysdata.USE_PARA_VER) Then
                Return SystemdataForm.CheckErrType.ErrParaVer
            End If

            ' The mode is converted by member name through ToCOMP_VERMode, because the two enums
            ' do not share numbering.
            If Not COMP_VERCheck(Sysdata.Model, Sysdata.ControllerMode, Sysdata.COMP_VER, ToCOMP_VERMode(Mode), ModXml, Sysdata.USE_COMP_VER, Sysdata.USE_MOD_VER) Then
                Return SystemdataForm.CheckErrType.ErrCompVer
            End If

        Else
            ' For a full download no version error is reported; this branch only resolves ModXml.
            ' It first tries the module file for the controller's own COMP_VER. If CheckExist
            ' rejects that pair, it falls back to the path GetCompilePath gives for an empty
            ' version with the True flag.
            Dim COMP_VER As String = Sysdata.COMP_VER
            Dim SelectMod As String = ""
            Dim NoMod As IYSS_Host.VerMode
            Dim CompPath As String = GetCompilePath(IYSS_Host.GetFile.CompFile, COMP_VER, SelectMod, False)
            ModXml = GetCompilePath(IYSS_Host.GetFile.ModPFile, COMP_VER, SelectMod, False)

            If Not CheckExist(COMP_VER, ToCOMP_VERMode(Mode), NoMod, SelectMod, CompPath, ModXml) Then
                ModXml = GetCompilePath(IYSS_Host.GetFile.ModPFile, "", SelectMod, True)
            End If
        End If

        Return SystemdataForm.CheckErrType.NoErr

    End Function

    ''' <summary>
    ''' PARA_VERMode の値を同じ名前の COMP_VERMode に置き換える（同名がなければ None）。
    ''' The two enums number their members differently, so they are matched by name, not by value.
    ''' </summary>
    Private Function ToCOMP_VERMode(ByVal Mode As IYSS_Host.PARA_VERMode) As IYSS_Host.COMP_VERMode
        ' IsDefined with a string is case-sensitive and Parse is case-sensitive by default, so a
        ' name that passes IsDefined always parses. A PARA_VERMode name with no exact match in
        ' COMP_VERMode yields None.
        Dim Name As String = Mode.ToString()
        If [Enum].IsDefined(GetType(IYSS_Host.COMP_VERMode), Name) Then
            Return CType([Enum].Parse(GetType(IYSS_Host.COMP_VERMode), Name), IYSS_Host.COMP_VERMode)
        End If
        Return IYSS_Host.COMP_VERMode.None
    End Function

    ''' <summary>
    ''' Walks the table by index, and the index alone decides how each entry is handled. Indices
    ''' 9–16 and 18 are skipped. Index 17 is written only when RSDISPRunStop returns 0. Index 0 is
    ''' the all-parameter initialization. Any other index is written when its ParamNo is positive.
    ''' Each entry written is then read back. Errors only beep and the loop continues, so the caller
    ''' gets no failure result.
    ''' </summary>
    Friend Sub FixedParameterDLL(ByVal _Parameter() As SystemdataForm.TS_PARAMETER_TABLE, ByVal USE_PARA_VER As String, Optional ByVal mWriteCancel As Boolean = False)

        Dim mParam As String
        Dim i As Integer
        Dim ret As Integer
        Dim Flg As Boolean = False


        If (RSDISPRunStop(YSSAddin.IYSS_YSP.RSDISP_Status._STOP, USE_PARA_VER) = 0) Then
        End If

        For i = 0 To _Parameter.Length - 1
            Flg = False
            ' Select Case takes the first matching Case, so index 17 reaches its own branch and is
            ' not caught by Case Else.
            Select Case i
                Case 9 To 16
                    '別項目へ(※m_outparam_char[0]="00000000"は全てのパラメータ初期化の意。)

                Case 18

                Case 17
                    ' RSDISPRunStop is called again right before this write, and the write is
                    ' skipped unless that call returns 0.
                    If (RSDISPRunStop(YSSAddin.IYSS_YSP.RSDISP_Status._STOP, USE_PARA_VER) = 0) Then
                        Flg = True
                        ret = SetWritePara(_Parameter(i).ParamNo, _Parameter(i).ParamData, False, USE_PARA_VER)
                        If (Not ret = 0) Then
                            Beep()
                        End If
                    End If

                Case 0
                    '全パラメーター初期化
                    '定数設定ダイアログの編集をキャンセルした際は全パラ初期化は行わない
                    If mWriteCancel = True Then
                        ' Continue For also skips the read-back below, so a cancelled edit leaves
                        ' index 0 neither written nor read.
                        Continue For
                    End If
                    Flg = True
                    ' The first write sends "0" and the second sends the entry's own data, so
                    ' index 0 is written twice in that order.
                    ret = SetWritePara(_Parameter(i).ParamNo, "0", False, USE_PARA_VER)
                    If (Not ret = 0) Then
                        Beep()
                    End If
                    '同じ素数に値を上書きすることで初期化の確実性を上げる
                    ret = SetWritePara(_Parameter(i).ParamNo, _Parameter(i).ParamData, False, USE_PARA_VER)
                    If (Not ret = 0) Then
                        Beep()
                    End If

                Case Else
                    ' A ParamNo of zero or less marks an unused slot. Flg stays False for it, so
                    ' nothing is written or read back.
                    If _Parameter(i).ParamNo > 0 Then
                        Flg = True
                        ret = SetWritePara(_Parameter(i).ParamNo, _Parameter(i).ParamData, False, USE_PARA_VER)
                        If Not (ret = 0) Then
                            Beep()
                        End If
                    Else
                        '何もしない
                    End If
            End Select
            ' Read-back runs only for entries written in this pass, and a nonzero return from
            ' GetReadPara beeps.
            If Flg = True Then
                ' mParam is cleared so that a value read for an earlier index is not carried into
                ' this read.
                mParam = ""
                ret = GetReadPara(_Parameter(i).ParamNo, mParam, USE_PARA_VER)
                If (Not ret = 0) Then
                    Beep()
                Else
                    If (Not _Parameter(i).ParamData.Equals(mParam)) Then
                        '何もしない
                    End If
                End If
            End If
        Next
    End Sub

#End Region

#Region "▼イベント "

    Public Sub ShowEventForm()

        ' With no event plug-in loaded, nothing happens.
        If IsNothing(pluginEVT) Then
            Exit Sub
        End If
        pluginEVT.Host = Me
        pluginEVT.EventsData = m_YSS_Data.EventsData
        pluginEVT.ShowEventForm()
        ' Removing the handler before adding it leaves exactly one subscription however many times
        ' the form is opened. Without the removal, each opening would add another copy and each
        ' save event would run GetCompressedBinaryData once per opening.
        RemoveHandler pluginEVT.EventFileSave, AddressOf GetCompressedBinaryData
        AddHandler pluginEVT.EventFileSave, AddressOf GetCompressedBinaryData
    End Sub

    ''' <summary>
    ''' When IsPasswordLowLevel returns False the file is saved; otherwise Success is set True
    ''' without saving. The save runs before the new EventsData is stored, and the new data replaces
    ''' m_YSS_Data.EventsData only when Success is True, so a failed save keeps the old events.
    ''' </summary>
    Private Sub EventDataFix(ByVal EventsData As ISOLRELIX.EventData, ByRef Success As Boolean)

        If IsPasswordLowLevel(True, "") = False Then
            Success = FileSave_YSS(True, FileType.EventData, False)
        Else
            Success = True
        End If

        If Success Then
            m_YSS_Data.EventsData = EventsData
        End If
    End Sub

#End Region

#Region "▼テキストプログラム "
    '''''' テキスト入力＆編集 ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Sub ShowTextProgramForm()

        ' The text editor opens only for a YS1700 in programmable mode; other models and modes do
        ' nothing.
        If m_YSS_Data.SystemData.Model = IYSS_Host.YS_Model.YS1700 And m_YSS_Data.SystemData.ControllerMode = IYSS_Host.ControllerModes.ProgramableMode Then
            ' The editor is refused when the plug-in is missing or the low-level password is in
            ' effect.
            If IsNothing(pluginTXT) Then
                Exit Sub
            End If
            If (m_YSS_Data.SystemData.IsLowLevelPassword) Then
                Exit Sub
            End If

            ' If the editor is already running, its window is brought forward and none of the data
            ' below is pushed again.
            If (Not (pluginTXT.IsRun)) Then
                Dim Path As String = ""
                Dim SelectMod As String = ""
                ' ご提供資料No.7-10 started for テキストプログラムの上書き等確認不足 20150507
                Path = GetCompilePath(IYSS_Host.GetFile.CompFile, "", SelectMod, True)
                ' ご提供資料No.7-10 finished for テキストプログラムの上書き等確認不足 20150507
                If String.IsNullOrEmpty(Path) Then
                    MsgBox(My.Resources.MSG_NOTHING_COMPTABLE, MsgBoxStyle.Critical, Me.Text)
                    Exit Sub
                End If
                ' The program data, control functions, size limit and compile version are all set
                ' before any window is shown, because the editor reads them when it opens.
                pluginTXT.TextProgramData = m_YSS_Data.TextProgramData
                pluginTXT.ControlFunc = m_YSS_Data.ControlFunc
                pluginTXT.FileMaxSize = _FileMaxSize_txt
                pluginTXT.COMP_VER = m_YSS_Data.SystemData.USE_COMP_VER
                'Change start for 管理No.2-012/2-014
                If String.IsNullOrEmpty(Me.FileName) And Not m_YSS_Data.Upload Then
                    pluginTXT.ShowControlerModeForm()
                Else
                    pluginTXT.ShowTextProgramForm()
                End If
                'Change end for 管理No.2-012/2-014
            Else
                pluginTXT.ActivateTextProgram()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Stores the control functions in memory only and does not save a file.
    ''' </summary>
    Private Sub ControlFuncFix(ControlFunc As IYSS_Host.ControlFunction)
        m_YSS_Data.ControlFunc = ControlFunc
    End Sub

    ''' <summary>
    ''' テキストプログラム更新イベント
    ''' </summary>
    ''' <param name="TextProgramData"></param>
    ''' <param name="InputMode"></param>
    ''' <param name="ControlFunc"></param>
    ''' <param name="ExistError"></param>
    ''' <param name="Success"></param>
    ''' <remarks></remarks>
    Private Sub TextProgramDataFix(ByVal TextProgramData() As String, ByVal InputMode As Boolean, ByVal ControlFunc As IYSS_Host.ControlFunction, ByRef ExistError As Boolean, ByRef Success As Boolean)

        ' Only Success is set here, from the result of FileSave_YSS; the other arguments are not
        ' read in this method.
        Success = FileSave_YSS(True, FileType.Program, False)

    End Sub

    Private Sub TextProgramFormClosed(sender As Object, e As FormClosedEventArgs)
        ' The compile error list is owned by the text editor session, so it is closed when that
        ' editor closes.
        If Not IsNothing(_elist) Then
            _elist.Close()
        End If
    End Sub

    ''' <summary>
    ''' Disposes any previous error list and splits the text into lines. It then resets
    ''' _CompileErrList to a single element and _CompArray to Nothing, so both hold only the results
    ''' of this run. After compiling with pluginCMP it writes the result files. ExistError is only
    ''' ever set to True here, so the caller must start it at False.
    ''' </summary>
    Friend Sub TextProgramDataCompileCheck(ByVal TextProgramData() As String, _
                                ByVal InputMode As Boolean, _
                                ByRef ExistError As Boolean, _
                                ByVal ProgrammingType As IGARVOVEX.ProgramKind, COMP_VER As String)

        Dim SpaceCheck() As String = Nothing
        Dim IsError As Boolean

        IsError = False

        If Not IsNothing(_elist) Then
            _elist.Dispose()
        End If

        ' The ArrayList of lines is turned into a String array typed through
        ' ToArray(GetType(String)).
        SpaceCheck = CType(ExchangeTextProgramToCompailArray(TextProgramData).ToArray(GetType(String)), String())
        ReDim _CompileErrList(0)
        _CompArray = Nothing
        pluginCMP.COMP_VER = COMP_VER

        ' CompileFunc returns True on success, hence the Not. The controller mode is cast across
        ' to the compiler's ControlMode enum.
        IsError = Not pluginCMP.CompileFunc(SpaceCheck, ProgrammingType, CType(m_YSS_Data.SystemData.ControllerMode, IGARVOVEX.ControlMode), _CompileErrList, _CompArray)

        If (IsError) Then
            ExistError = True
        End If

        ' The step counts and CPO flag are read from pluginCMP only after CompileFunc has run. The
        ' first argument is Not IsError, so it is True when the compile succeeded.
        CreateDataFile(Not IsError, pluginCMP.CSCPR1_Step, pluginCMP.CSCPR2_Step, pluginCMP.CPO_FLG)

    End Sub

    ''' <summary>
    ''' A new MDI child is made on every call and shows _CompileErrList as the last compile left it.
    ''' </summary>
    Private Sub ShowCompileErrorList(ByVal ProgramType As IYSS_Host.ProgramType)
        _elist = New CompileErrListForm
        _elist.MdiParent = Me
        _elist.Host = Me

        _elist.ErrList = _CompileErrList
        _elist.Show(ProgramType)
    End Sub

    ''' <summary>
    ''' Both files in the temp folder are rewritten on every call, because OpenMode.Output truncates
    ''' them. VB WriteLine separates values with commas and puts quotes around strings. Str adds a
    ''' leading space to non-negative numbers, so a step count of 5 is written as "CSCPR1: 5".
    ''' </summary>
    Private Sub CreateDataFile(ByVal ExistError As Boolean, ByVal CSCPR1_Step As Integer, ByVal CSCPR2_Step As Integer, ByVal CPO_FLG As Integer)

        Dim TEMP_DIR As String = GetFolderPath_VELNORIA_Temp()
        Dim DataFilePath As String = Path.Combine(TEMP_DIR, "CompileData.txt")
        Dim ErrFilePath As String = Path.Combine(TEMP_DIR, "CompileError.txt")
        Dim IsUpdate As Boolean = False

        If (Not Directory.Exists(TEMP_DIR)) Then
            Directory.CreateDirectory(TEMP_DIR)
        End If
        Dim fno As Integer
        Dim HexStr As String
        Dim Num As Integer

        Dim i As Integer
        ' The caller passes Not IsError, so this branch is the failed compile. It writes the error
        ' list and marks the data file as having no download data.
        If (Not ExistError) Then
            fno = FreeFile()
            FileOpen(fno, ErrFilePath, OpenMode.Output)
            ' ReDim _CompileErrList(0) before compiling guarantees at least one element, so UBound
            ' is 0 or more.
            Num = UBound(_CompileErrList)
            For i = 0 To Num
                WriteLine(fno, _CompileErrList(i).ErrKey, _CompileErrList(i).ErrLineNo, _CompileErrList(i).ErrMassage)
            Next
            FileClose(fno)

            fno = FreeFile()
            FileOpen(fno, DataFilePath, OpenMode.Output)
            WriteLine(fno, "Download data none")
            FileClose(fno)
        Else
            ' This branch is the successful compile. It writes the step counts, the CPO flag, then
            ' one line per instruction, and marks the error file as error-free.
            fno = FreeFile()
            FileOpen(fno, DataFilePath, OpenMode.Output)
            WriteLine(fno, "CSCPR1:" & Str(CSCPR1_Step), "CSCPR2:" & Str(CSCPR2_Step))
            WriteLine(fno, "CPO:" & Str(CPO_FLG))

            ' OpeCode and Operand are read by the same index, so Operand must have at least as
            ' many elements as OpeCode.
            Num = UBound(_CompArray.OpeCode)
            For i = 0 To Num
                ' The opcode is padded to four hex digits. For example, opcode 26 gives Hex "1A",
                ' then "00001A", and Right 4 keeps "001A".
                HexStr = Microsoft.VisualBasic.Right("0000" & Hex(_CompArray.OpeCode(i)), 4)
                WriteLine(fno, i, HexStr, _CompArray.Operand(i))
            Next
            FileClose(fno)
            fno = FreeFile()
            FileOpen(fno, ErrFilePath, OpenMode.Output)
            WriteLine(fno, "Compile error none")
            FileClose(fno)
        End If
    End Sub

    ''' <summary>
    ''' Each element is split on LF alone. For example, {"A" &amp; vbLf &amp; "B", "C"} gives A, B,
    ''' C. A trailing LF adds an empty line, and with CRLF input each CR stays at the end of its
    ''' line.
    ''' </summary>
    Public Function ExchangeTextProgramToCompailArray(ByVal TextProgramData() As String) As ArrayList
        Dim ArrList As New ArrayList
        For i As Integer = 0 To TextProgramData.Length - 1
            ArrList.AddRange(Split(TextProgramData(i), vbLf))
        Next
        Return ArrList
    End Function

    Public Sub JumpTextProgram(ByVal RowNumber As Integer)

        If Not IsNothing(pluginTXT) Then
            ' Jump is only forwarded to the text editor plug-in.
            pluginTXT.Jump = RowNumber
        End If

        If Not IsNothing(pluginMOD) Then
            '処理なし
        End If

    End Sub

#End Region

#Region "▼モジュール・プログラム "

    ''' <summary>
    ''' There are two paths. The program-setting window works on m_YSS_Data; it is blocked by the
    ''' low-level password, and if the editor is already running it is only activated. Before
    ''' opening, module definitions are read from the module file for USE_COMP_VER. Any other window
    ''' type uses the caller's versions and controller status and works on _tmp_YSS_Data. Both paths
    ''' then set the same size and comment limits and call Run.
    ''' </summary>
    Public Sub ShowModuleProgramForm(ByVal WindowType As ITELDATOR.ModuleWindowType, Optional ByVal USE_PARA_VER As String = "", Optional ByVal USE_COMP_VER As String = "", Optional ByVal CtrlStatus As Integer = 0, Optional ByVal ModuleXMLPath As String = "") Implements IYSS_Host.ShowModuleProgramForm

        Dim Type As ITELDATOR.ForceOpenType = ITELDATOR.ForceOpenType.Normal

        If IsNothing(pluginMOD) Then
            Exit Sub
        End If

        ' Host is set before any other property or call, on both paths.
        pluginMOD.Host = Me

        If (WindowType = YSSAddin.ITELDATOR.ModuleWindowType.ProgramSettingWindow) Then
            If (m_YSS_Data.SystemData.IsLowLevelPassword) Then
                Exit Sub
            End If

            If (pluginMOD.IsRun) Then
                pluginMOD.ActivateModuleProgram()
                Exit Sub
            Else
                'Change start for 管理No.1-015
                Dim CompPath As String = ""
                Dim Folder As String = ""
                CompPath = GetCompilePath(IYSS_Host.GetFile.ModPFile, m_YSS_Data.SystemData.USE_COMP_VER, Folder, False)
                ReadYSModules(CompPath)
                'Change end for 管理No.1-015
                pluginMOD.ControlFunc = m_YSS_Data.ControlFunc
                pluginMOD.SheetInfos = m_YSS_Data.Module_SheetInfo
                pluginMOD.PartsInfos = m_YSS_Data.Module_PartsInfo
                pluginMOD.InputMode = m_YSS_Data.InputMode
                pluginMOD.PARA_VER = m_YSS_Data.SystemData.USE_PARA_VER
                pluginMOD.COMP_VER = m_YSS_Data.SystemData.USE_COMP_VER
                ' A new program opens on the control-function page, and an existing program opens
                ' on the program window.
                If (m_YSS_Data.NewProgram) Then
                    Type = ITELDATOR.ForceOpenType.Force_ControlFunc
                Else
                    Type = ITELDATOR.ForceOpenType.Force_ProgramWin
                End If
                pluginMOD.CancelProgramWarningCheck = m_YSS_Data.CancelProgramWarningcheck
            End If
        Else
            ' GetRegisterInformation runs before _tmp_YSS_Data is read, so the values below come
            ' after that call.
            GetRegisterInformation(USE_PARA_VER)
            pluginMOD.ControlFunc = _tmp_YSS_Data.ControlFunc
            pluginMOD.SheetInfos = _tmp_YSS_Data.Module_SheetInfo
            pluginMOD.PartsInfos = _tmp_YSS_Data.Module_PartsInfo
            pluginMOD.InputMode = _tmp_YSS_Data.InputMode
            pluginMOD.PARA_VER = USE_PARA_VER
            pluginMOD.COMP_VER = USE_COMP_VER
            pluginMOD.ControlerStatus = CtrlStatus
            ' Index 0 of _MonitorvalueType goes to the module window; the control-block monitor
            ' uses index 1.
            pluginMOD.MonitorvalueType = _MonitorvalueType(0)
            Type = ITELDATOR.ForceOpenType.Force_ProgramWin

        End If

        pluginMOD.MAX_FileSize = _FileMaxSize_mod
        pluginMOD.MaxByte_Comment = _MaxByte_Comment
        pluginMOD.CommSet = CommSet
        pluginMOD.MaxByte_PageTitle = _MaxByte_PageTitle
        pluginMOD.MaxComment = _Max_Comment

        pluginMOD.Run(WindowType, Type)

    End Sub

    Private Sub ModuleDataFix(ByVal ControlFunc As IYSS_Host.ControlFunction, ByVal SheetInf() As ITELDATOR.SheetInfo, ByVal PartsInf() As ITELDATOR.PartsInfo, ByVal InputMode As Boolean, ByRef Success As Boolean)

        ' The save runs before the new module data is stored. The four values are written to
        ' m_YSS_Data only when the save succeeds, so a failed save leaves the previous module
        ' program in place.
        Success = FileSave_YSS(True, FileType.Program, False)

        If Success Then
            m_YSS_Data.Module_SheetInfo = SheetInf
            m_YSS_Data.Module_PartsInfo = PartsInf
            m_YSS_Data.InputMode = InputMode
            m_YSS_Data.ControlFunc = ControlFunc
        End If

    End Sub

    Public Sub InitializeModuleData() Implements IYSS_Host.InitializeModuleData

        If IsNothing(m_YSS_Data) Then
            Exit Sub
        End If

        ' After the data is reset, an open editor is given the reset values again so it does not
        ' keep showing the old ones.
        m_YSS_Data.InitializeModuleData()

        If Not IsNothing(pluginMOD) Then
            pluginMOD.ControlFunc = m_YSS_Data.ControlFunc
            pluginMOD.SheetInfos = m_YSS_Data.Module_SheetInfo
            pluginMOD.PartsInfos = m_YSS_Data.Module_PartsInfo
            pluginMOD.CancelProgramWarningCheck = m_YSS_Data.CancelProgramWarningcheck
        End If

    End Sub

    Private Sub CancelProgramWarningcheck(ByVal Value As Boolean)
        m_YSS_Data.CancelProgramWarningcheck = Value
    End Sub

    Public Sub InitializeTextData()

        If IsNothing(m_YSS_Data) Then
            Exit Sub
        End If

        ' Same reset-and-push order as InitializeModuleData, but for the text editor.
        m_YSS_Data.InitializeTextData()

        If IsNothing(pluginTXT) = False Then
            pluginTXT.ControlFunc = m_YSS_Data.ControlFunc
            pluginTXT.TextProgramData = m_YSS_Data.TextProgramData
            pluginTXT.COMP_VER = m_YSS_Data.SystemData.USE_COMP_VER

        End If

    End Sub

    ''' <summary>
    ''' Scans in order and returns the KeyName of the first TypeModule entry whose PartsID equals
    ''' InPartsId. Entries of other types never match, even when their ID is equal. An empty array
    ''' (UBound -1) and a missing ID both return "".
    ''' </summary>
    Friend Function SearchInParts(ByVal InPartsId As Integer, ByVal SearchedPartsData() As ITELDATOR.PartsInfo) As String Implements YSSAddin.IYSS_Host.SearchInParts
        For i As Integer = 0 To UBound(SearchedPartsData)
            If SearchedPartsData(i).PartsType = ITELDATOR.TypePartsInfo.TypeModule Then
                If (InPartsId.Equals(SearchedPartsData(i).PartsID)) Then
                    Return SearchedPartsData(i).KeyName
                End If
            End If
        Next

        Return ""
    End Function

    ''' <summary>
    ''' The part kind picks the subfolder under PartsPath and the file filter, and any kind not
    ''' listed falls into Sheet/SUB. For example, SheetCSCPR1 starts the dialog in
    ''' PartsPath\Sheet\CSCPR1. On OK, FPath becomes the chosen file and SaveFlg is True. On cancel,
    ''' FPath keeps the folder path and SaveFlg is False.
    ''' </summary>
    Private Sub ShowPartsSaveDialog(ByRef SaveFlg As Boolean, ByRef FPath As String, ByVal Kind As YSSAddin.IYSS_Host.PartsKind)
        FPath = PartsPath
        Dim ParentResult As DialogResult
        Dim typeName As String

        Dim DialogPath As New SaveFileDialog

        If Kind = IYSS_Host.PartsKind.Page Then
            FPath = FPath & System.IO.Path.DirectorySeparatorChar & "Page"
            typeName = "ppg"
            DialogPath.Filter = My.Resources.Parts_Filter_Page
        ElseIf Kind = IYSS_Host.PartsKind.Program Then
            FPath = FPath & System.IO.Path.DirectorySeparatorChar & "Program"
            typeName = "ppr"
            DialogPath.Filter = My.Resources.Parts_Filter_ProgramAll
        ElseIf Kind = IYSS_Host.PartsKind.SheetCSCPR1 Then
            FPath = FPath & System.IO.Path.DirectorySeparatorChar & "Sheet" & System.IO.Path.DirectorySeparatorChar & "CSCPR1"
            typeName = "1sc"
            DialogPath.Filter = My.Resources.Parts_Filter_CSCPR1
        ElseIf Kind = IYSS_Host.PartsKind.SheetCSCPR2 Then
            FPath = FPath & System.IO.Path.DirectorySeparatorChar & "Sheet" & System.IO.Path.DirectorySeparatorChar & "CSCPR2"
            typeName = "2sc"
            DialogPath.Filter = My.Resources.Parts_Filter_CSCPR2
        ElseIf Kind = IYSS_Host.PartsKind.SheetSIMPR Then
            FPath = FPath & System.IO.Path.DirectorySeparatorChar & "Sheet" & System.IO.Path.DirectorySeparatorChar & "SIMPR"
            typeName = "ssi"
            DialogPath.Filter = My.Resources.Parts_Filter_SIMPR
        ElseIf Kind = IYSS_Host.PartsKind.SheetSSub Then
            FPath = FPath & System.IO.Path.DirectorySeparatorChar & "Sheet" & System.IO.Path.DirectorySeparatorChar & "SSUB"
            typeName = "sss"
            DialogPath.Filter = My.Resources.Parts_Filter_SSUB
        Else
            FPath = FPath & System.IO.Path.DirectorySeparatorChar & "Sheet" & System.IO.Path.DirectorySeparatorChar & "SUB"
            typeName = "ssu"
            DialogPath.Filter = My.Resources.Parts_Filter_SUB
        End If

        DialogPath.InitialDirectory = FPath
        DialogPath.AddExtension = True
        ParentResult = DialogPath.ShowDialog
        If (ParentResult = Windows.Forms.DialogResult.OK) Then
            FPath = DialogPath.FileName
            SaveFlg = True
        Else
            SaveFlg = False
        End If
    End Sub

    ''' <summary>
    ''' Opens the program-setting window on File_YSSData's control functions, sheets and parts,
    ''' while the input mode, versions and warning flag come from m_YSS_Data. It goes straight to
    ''' Run, without the password and IsRun branches that ShowModuleProgramForm has.
    ''' </summary>
    Private Sub ReplaceModeluPartsData(Parts_SheetInfo As ITELDATOR.SheetInfo(), Parts_PartsInfo As ITELDATOR.PartsInfo())
        Dim ControlFunc As IYSS_Host.ControlFunction = File_YSSData.ControlFunc
        Dim SheetInf() As ITELDATOR.SheetInfo = File_YSSData.Module_SheetInfo
        Dim PartsInf() As ITELDATOR.PartsInfo = File_YSSData.Module_PartsInfo

        Dim Type As ITELDATOR.ForceOpenType = ITELDATOR.ForceOpenType.Normal

        If IsNothing(pluginMOD) Then
            Exit Sub
        End If

        pluginMOD.Host = Me
        pluginMOD.ControlFunc = ControlFunc
        pluginMOD.SheetInfos = SheetInf
        pluginMOD.PartsInfos = PartsInf
        pluginMOD.InputMode = m_YSS_Data.InputMode
        pluginMOD.PARA_VER = m_YSS_Data.SystemData.USE_PARA_VER
        pluginMOD.COMP_VER = m_YSS_Data.SystemData.USE_COMP_VER
        If (m_YSS_Data.NewProgram) Then
            Type = ITELDATOR.ForceOpenType.Force_ControlFunc
        Else
            Type = ITELDATOR.ForceOpenType.Force_ProgramWin
        End If

        pluginMOD.CancelProgramWarningCheck = m_YSS_Data.CancelProgramWarningcheck
        pluginMOD.MAX_FileSize = _FileMaxSize_mod
        pluginMOD.MaxByte_Comment = _MaxByte_Comment
        pluginMOD.CommSet = CommSet
        pluginMOD.MaxByte_PageTitle = _MaxByte_PageTitle
        pluginMOD.MaxComment = _Max_Comment
        pluginMOD.Run(ITELDATOR.ModuleWindowType.ProgramSettingWindow, Type)

    End Sub

    ''' <summary>
    ''' ModuleRead loads the file into File_YSSData's module fields and the PartsStruct comment. The
    ''' check form then shows those same File_YSSData arrays, so the read must finish before the
    ''' form is shown.
    ''' </summary>
    Private Sub PartsFileRead(ByVal PartsStruct As IYSS_Host.PartsStruct, ByVal FilePath As String, ByVal comflg As Boolean)
        Dim clsFIO As New clsFileIO
        Dim Flg As Boolean = False
        Dim fn As String

        ' コメントをクリアしセット
        PartsStruct.Comment = ""
        ' Any exception from reading or showing the check form is caught here, so on failure the
        ' check form is not shown and the error message is displayed.
        Try
            ' パーツ読込
            Call clsFIO.ModuleRead(FilePath, File_YSSData.ControlFunc, File_YSSData.Module_SheetInfo, File_YSSData.Module_PartsInfo, PartsStruct.PartsKind, PartsStruct.Comment)

            ' The check form is given only the file name, without its folder.
            fn = IO.Path.GetFileName(FilePath)

            ' The control functions are handed over before the check form is shown, so the form
            ' can use them.
            pluginMOD.SetControlFunc_PartsUse = File_YSSData.ControlFunc

            pluginMOD.ShowPartsProgramCheckForm(File_YSSData.Module_SheetInfo, File_YSSData.Module_PartsInfo, _
                                                fn, PartsStruct, comflg)
            Flg = True

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Writes the part through clsFileIO. If any exception occurs, its message is shown and Finally
    ''' deletes the file at SavePath, so a partly written file is not left behind. File.Delete does
    ''' not throw when the file does not exist.
    ''' </summary>
    Private Sub PartsFileSave(ByVal SavePath As String, _
        ByVal PartsStruct As IYSS_Host.PartsStruct, _
        ByVal CFunc As IYSS_Host.ControlFunction, _
        ByVal P_SheetInfo() As ITELDATOR.SheetInfo, _
        ByVal P_PartsInfo() As ITELDATOR.PartsInfo)
        Dim clsFIO As New clsFileIO
        Dim Flg As Boolean = False

        ' パーツ保存
        Try
            Call clsFIO.ModuleWrite(SavePath, CFunc, P_SheetInfo, _
                P_PartsInfo, PartsStruct.PartsKind, PartsStruct.Comment)

            Flg = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, Me.Text)
        Finally
            If (Not Flg) Then
                IO.File.Delete(SavePath)
            End If

        End Try

    End Sub

    Public Sub ShowControlBlockMonitorForm(ByVal ControlFunc As IYSS_Host.ControlFunction, ByVal USE_PARA_VER As String) Implements IYSS_Host.ShowControlBlockMonitorForm

        ' With no block plug-in loaded, nothing happens. Register information is fetched for
        ' USE_PARA_VER before the monitor is set up. The monitor takes its CommSet from _Comm and
        ' uses monitor value type index 1.
        If Not IsNothing(pluginBLK) Then

            GetRegisterInformation(USE_PARA_VER)
            pluginBLK.Host = Me
            pluginBLK.ControlFunc = ControlFunc
            pluginBLK.USE_PARA_VER = USE_PARA_VER
            pluginBLK.CommSet = _Comm.CommSet
            pluginBLK.MonitorvalueType = _MonitorvalueType(1)
            pluginBLK.Run()
        End If

    End Sub

#End Region

End Class
