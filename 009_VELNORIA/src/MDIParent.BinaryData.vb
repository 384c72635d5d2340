' Hosts add-in services on the main form: finding a compiled XML table by version, docking side
' windows, running the modal communication dialog, comparing device data with the loaded project,
' and turning device uploads into the working copy _tmp_YSS_Data. Data sheets travel through
' temporary files. GetDataSheetBinaryData packs one into a fixed 65536-byte image by way of
' GetCompressedBinaryData (write .dat, compress to .xip, read back), and GetBinaryToDataSheetData
' unpacks device bytes by way of DecordDataSheetData (write .xip, extract .dat, read it).
' Parameter and system uploads write to the DLL unless CancelWriteDll is set. GetBinaryToEventData
' relies on _MockEvent, so its EventFlag-true pass, which creates that object, must run before the
' pass that fills event texts and colors.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text
Imports System.Text.Encoding

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements YSSAddin.IYSS_Host

    ''' <summary>
    ''' Searches the table folder for YSS_CMD*.xml or TELDATOR*.xml by mode, reading each file only
    ''' as far as its first element named by VELNORIAREV. With LatasteVersion False it returns the
    ''' first file whose version text equals COMP_VER exactly, or an empty string if none does. With
    ''' LatasteVersion True it returns the path of the file with the highest major.minor.build, or
    ''' Nothing when no file qualifies. Among files with equal versions the first one found is kept,
    ''' because only a strictly greater number replaces the current best.
    ''' </summary>
    Public Function GetCompilePath(ByVal GetFileMode As YSSAddin.IYSS_Host.GetFile, ByVal COMP_VER As String, ByRef Ver As String, Optional ByVal LatasteVersion As Boolean = False) As String Implements YSSAddin.IYSS_Host.GetCompilePath

        'コンパイルファイルパス取得
        Dim strFilePath_XPE As String = GetFolderPath_VELNORIA_Table()

        ' Stays Nothing unless some file's version beats the running maximum, so the
        ' latest-version search then returns Nothing.
        Dim strNewCompileFilePath As String = Nothing
        Dim strOldCompileFilePath As String
        ' The running maximum starts at 0.0.0, and every test below is strictly greater, so a file
        ' whose version is R0.00.00 is never picked.
        Dim intMaxVerMajor As Integer = 0
        Dim intMaxVerMinor As Integer = 0
        Dim intMaxVerBuild As Integer = 0
        Dim Results As String = ""
        Dim strSearchName As String = ""

        ' Any other mode leaves the pattern empty, so no file is examined and the result is an
        ' empty string or Nothing, depending on LatasteVersion.
        If GetFileMode = YSSAddin.IYSS_Host.GetFile.CompFile Then
            strSearchName = "YSS_CMD*.xml"
        ElseIf GetFileMode = YSSAddin.IYSS_Host.GetFile.ModPFile Then
            strSearchName = "TELDATOR*.xml"
        End If

        ' An empty pattern finds no file (as on .NET Framework; Mono throws on it).
        For Each Path_YSS_CMD As String In If(strSearchName = "", New String() {}, Directory.GetFiles(strFilePath_XPE, strSearchName))

            ' A file that cannot be opened or parsed, or whose version text has too few
            ' dot-separated parts, throws here and is skipped by the empty Catch, so one bad file
            ' does not stop the search.
            Try

                ' Runtimeファイルの読み込み
                Using xmlReader As XmlReader = New XmlTextReader(Path_YSS_CMD)

                ' ParamElementの中身を取得
                While (xmlReader.Read())

                    ' Every branch below either returns or leaves the While loop, except a
                    ' latest-version candidate that is not newer, which keeps reading the rest of
                    ' the file.
                    If (xmlReader.IsStartElement(VELNORIAREV)) Then

                        Dim strTemp() As String

                        Results = xmlReader.ReadElementString(VELNORIAREV)
                        ' In exact mode a mismatch still overwrites Ver before this file is
                        ' abandoned, so after a failed search Ver holds the version of the last
                        ' file that had the element.
                        If LatasteVersion = False Then
                            '指定バージョンのコンパイルファイルパス取得
                            If Results.Equals(COMP_VER) = True Then
                                Ver = Results
                                strOldCompileFilePath = Path_YSS_CMD
                                Return strOldCompileFilePath
                            End If
                            Ver = Results
                            Exit While
                        End If
                        '最新のコンパイルファイルパス取得
                        Results = Mid(Results, 2)
                        strTemp = Split(Results, ".")
                        ' A higher major wins outright and resets minor and build to this file's
                        ' values; e.g. with the best at 1.9.9, "R2.00.01" becomes the new best
                        ' 2.0.1.
                        If intMaxVerMajor < Val(strTemp(0)) Then
                            intMaxVerMajor = Val(strTemp(0))
                            intMaxVerMinor = Val(strTemp(1))
                            intMaxVerBuild = Val(strTemp(2))
                            strNewCompileFilePath = Path_YSS_CMD
                            Ver = "R" & Results
                            Exit While
                        End If
                        ' With the same major, a higher minor wins: "R1.10.00" beats 1.2.3 because
                        ' the numbers are compared, and 10 > 2.
                        If intMaxVerMajor = Val(strTemp(0)) AndAlso intMaxVerMinor < Val(strTemp(1)) Then
                            intMaxVerMinor = Val(strTemp(1))
                            intMaxVerBuild = Val(strTemp(2))
                            strNewCompileFilePath = Path_YSS_CMD
                            Ver = "R" & Results
                            Exit While
                        End If

                        ' With major and minor equal, only a higher build replaces the current
                        ' best.
                        If intMaxVerMajor = Val(strTemp(0)) AndAlso intMaxVerMinor = Val(strTemp(1)) AndAlso intMaxVerBuild < Val(strTemp(2)) Then
                            intMaxVerBuild = Val(strTemp(2))
                            strNewCompileFilePath = Path_YSS_CMD
                            Ver = "R" & Results
                            Exit While
                        End If

                    End If
                End While
                End Using

            Catch

            End Try

        Next Path_YSS_CMD

        ' Exact mode reaches here only when no file matched, and reports that with String.Empty
        ' rather than Nothing.
        If LatasteVersion = False Then
            Return String.Empty
        End If

        Return strNewCompileFilePath

    End Function

#Region "IYSS_EVENT"

    ''' <summary>
    ''' Hands pluginEVT the host, the event data to edit and the current communication settings, all
    ''' of which are set before ShowMockEventForm runs.
    ''' </summary>
    Private Sub ShowMockEventForm(ByVal ev As YSSAddin.ISOLRELIX.EventData)
        With Me.pluginEVT
            .Host = Me
            .EventsData = ev
            .CommSet = Me._Comm.CommSet
            .ShowMockEventForm()
        End With
    End Sub

    ''' <summary>
    ''' Returns focus to an open communication dialog. When none is open, it schedules one with
    ''' MockEventAfter through the timer instead of opening it inside this handler.
    ''' </summary>
    Private Sub MockEventForm_FormClosed()
        If Not IsNothing(Me._CommForm) Then
            Me._CommForm.Activate()
        Else
            StartTimer_ShowCommForm(YSSAddin.IYSS_Host.CommunicationFormOopenType.MockEventAfter)
        End If
    End Sub

#End Region

#Region "IYSS_COMMUNICATION"

    ''' <summary>
    ''' The open type is parked in a field because the Tick handler, which does the actual opening,
    ''' receives no arguments. Opening on a later tick lets the current handler finish before the
    ''' modal dialog blocks.
    ''' </summary>
    Private Sub StartTimer_ShowCommForm(ByVal OpenType As YSSAddin.IYSS_Host.CommunicationFormOopenType)
        Me._CommForm_TimerOpenType = OpenType
        Me.TimerShowComm.Start()
    End Sub

    Private Sub TimerShowComm_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The timer is stopped first so it acts only once. ShowCommunicationForm blocks in
        ' ShowDialog while messages keep flowing, and a running timer would fire again during it.
        Me.TimerShowComm.Stop()
        ShowCommunicationForm(Me._CommForm_TimerOpenType, SystemData.USE_PARA_VER)
    End Sub

#End Region

#Region "SUBWINDOWS"
    'SubWindow
    Public Sub AddSubWindow(ByVal WindowType As YSSAddin.IYSS_Host.TypeSubWindow, ByVal AddForm As System.Windows.Forms.Form) Implements YSSAddin.IYSS_Host.AddSubWindow
        ' Placement and layout of the form are left entirely to SubWindowPanel1.
        SubWindowPanel1.AddSubWindow(WindowType, AddForm)
    End Sub
    ''' <summary>
    ''' Returns the panel's result. The cached window field is cleared only on True, so the next
    ''' Show creates a fresh form; on False the cached form is kept and False is returned.
    ''' </summary>
    Public Function RemoveWindow(ByVal WindowType As YSSAddin.IYSS_Host.TypeSubWindow) As Boolean Implements YSSAddin.IYSS_Host.RemoveWindow
        'ワークスペースに戻らない場合True
        Dim Result As Boolean = SubWindowPanel1.RemoveWindow(WindowType)

        If Result = False Then Exit Function

        ' Only the file and register windows are cached here; other window types need no cleanup.
        Select Case WindowType

            Case YSSAddin.IYSS_Host.TypeSubWindow.FileWindow
                Me._filewindow = Nothing

            Case YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow
                Me._registerwindow = Nothing

        End Select

        Return Result
    End Function

    ''' <summary>
    ''' Opens or closes a docked side window. On open, the file window is reused if it exists, while
    ''' the register window is built and primed with DebugRegister and register info only when it is
    ''' new. Either form is made non-top-level so the panel can host it. For PartsWindow, and for a
    ''' register window that already exists, addForm is still Nothing when AddSubWindow is called.
    ''' Closing is handed to RemoveWindow.
    ''' </summary>
    Private Sub Disp_FileWindow(ByVal WindowType As YSSAddin.IYSS_Host.TypeSubWindow, ByVal Visible As Boolean)

        Dim addForm As System.Windows.Forms.Form = Nothing
        Dim addPanel As Panel = Nothing
        Dim addSplitContainer As SplitContainer = Nothing
        Dim Mode As Integer = 0

        If Visible Then
            'ウィンドウを開く
            Select Case WindowType

                Case YSSAddin.IYSS_Host.TypeSubWindow.FileWindow

                    If (IsNothing(Me._filewindow)) Then
                        Me._filewindow = New FileWindow
                    End If
                    ' A child form docked in the side panel (Mono refuses an MDI child there).
                    Me._filewindow.TopLevel = False
                    ' Gives the file window a back-reference to this host.
                    Me._filewindow.MDIParentForm = Me
                    addForm = Me._filewindow

                Case YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow

                    If IsNothing(Me._registerwindow) Then
                        Me._registerwindow = New RegisterWindowForm
                        Me._registerwindow.DebugRegister = Me.DebugRegister
                        Me._registerwindow.SetRegisterInfo(Me.strDRegInfo, Me.addNode.Clone())
                        Me._registerwindow.TopLevel = False
                        addForm = Me._registerwindow
                    End If
            End Select

            AddSubWindow(WindowType, addForm)

        Else

            'ウィンドウを閉じる
            RemoveWindow(WindowType)
        End If

    End Sub

    ''' <summary>
    ''' Each of these public entry points fixes a window type and direction and defers to
    ''' Disp_FileWindow.
    ''' </summary>
    Public Sub CloseRegisterWindow() Implements YSSAddin.IYSS_Host.CloseRegisterWindow
        Disp_FileWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow, False)
    End Sub
    Public Sub ShowRegisterWindow() Implements YSSAddin.IYSS_Host.ShowRegisterWindow
        Disp_FileWindow(YSSAddin.IYSS_Host.TypeSubWindow.RegisterWindow, True)
    End Sub

    Public Sub CloseFileWindow() Implements YSSAddin.IYSS_Host.CloseFileWindow
        Disp_FileWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow, False)
    End Sub
    Public Sub ShowFileWindow() Implements YSSAddin.IYSS_Host.ShowFileWindow
        Disp_FileWindow(YSSAddin.IYSS_Host.TypeSubWindow.FileWindow, True)
    End Sub

    Public Sub ShowPartsWindow() Implements YSSAddin.IYSS_Host.ShowPartsWindow
        Disp_FileWindow(YSSAddin.IYSS_Host.TypeSubWindow.PartsWindow, True)
    End Sub

    ''' <summary>
    ''' Ignored when the file window has not been opened.
    ''' </summary>
    Public Sub SelectFileWindowNode(ByVal NodeText As String) Implements YSSAddin.IYSS_Host.SelectFileWindowNode
        If Not IsNothing(Me._filewindow) Then
            Me._filewindow.SelectedNodeText = NodeText
        End If
    End Sub

    Public Sub SelectFileWindowNode(ByVal ProgramInfo As Integer) Implements YSSAddin.IYSS_Host.SelectFileWindowNode

        If Not IsNothing(Me._filewindow) Then

        End If
    End Sub

#End Region

#Region "Communication"
    ''' <summary>
    ''' Opens the communication dialog modally and returns True after it closes. When a dialog is
    ''' already open, it only activates it and returns False at once. Running plugins are told the
    ''' dialog is active, and settings and timeout are copied in. After the dialog closes, the form
    ''' is disposed and the field cleared, and the reload types then refresh work-module info.
    ''' </summary>
    Public Function ShowCommunicationForm(ByVal OpenType As YSSAddin.IYSS_Host.CommunicationFormOopenType, ByVal DLLVersion As String) As Boolean Implements YSSAddin.IYSS_Host.ShowCommunicationForm
        ' The status texts are loaded from resources on every call, including the early-return
        ' path.
        _CommStatus_ON = My.Resources.COMMSTATUS_ON
        _CommStatus_OFF = My.Resources.COMMSTATUS_OFF
        _CommStatus_DELAY = My.Resources.COMMSTATUS_DELAY
        If Not IsNothing(Me._CommForm) Then
            Me._CommForm.Activate()
            Return False
        End If
        Me._CommForm = New CommunicationForm

        AddHandler Me._CommForm.CommnunicationForm_CommRequest, AddressOf Communication_Request
        AddHandler Me._CommForm.FormClosing, AddressOf Communication_FormClosing
        Me._CommForm.Mdi = Me
        ' Each plugin is flagged only while it is running; for pluginMOD that means the monitor's
        ' running state.
        If Not IsNothing(Me.pluginBLK) Then
            If Me.pluginBLK.IsRun = True Then
                Me.pluginBLK.Activate_CommunicationForm = True
            End If
        End If

        If Not IsNothing(Me.pluginMNT) Then
            If Me.pluginMNT.IsRun = True Then
                Me.pluginMNT.Activate_CommunicationForm = True
            End If
        End If

        If Not IsNothing(Me.pluginMOD) Then
            If Me.pluginMOD.IsMonitorRun = True Then
                Me.pluginMOD.Activate_CommunicationForm = True
            End If
        End If

        Me._CommForm.Owner = Me
        Select Case OpenType
            ' For these check and reload types the dialog gets the defaults from
            ' GetDefaultSetting(0), keeping only the user's front port and its check flag. All
            ' other communication parameters are the defaults rather than the user's.
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.ConnectCableCheck, _
                   YSSAddin.IYSS_Host.CommunicationFormOopenType.NFC32SystemCheck, _
                   YSSAddin.IYSS_Host.CommunicationFormOopenType.ReloadSystemData

                Dim DefaultCommSet As YSSAddin.IYSS_Host.uCommSet = _Comm.CommSet.GetDefaultSetting(0)

                DefaultCommSet.Front_CommPort = _Comm.CommSet.Front_CommPort
                DefaultCommSet.Front_CommPort_Check = _Comm.CommSet.Front_CommPort_Check

                Me._CommForm.CommSets = DefaultCommSet
            Case Else
                Me._CommForm.CommSets = _Comm.CommSet
        End Select

        ' The caller's DLLVersion is what the dialog sees as USE_PARA_VER.
        Me._CommForm.USE_PARA_VER = DLLVersion

        Me._CommForm.Timeout = Me._Timeout

        ' With no project loaded, the download password check is turned off.
        If IsNothing(Me.m_YSS_Data) Then
            Me._CommForm.DownloadPasswordCheck = False
        Else
            Me._CommForm.DownloadPasswordCheck = Me.m_YSS_Data.DownloadPasswordCheck
        End If

        ' Blocks until the dialog closes; this OpenType overload of ShowDialog belongs to
        ' CommunicationForm.
        Me._CommForm.ShowDialog(OpenType)

        Me._CommForm.Dispose()
        ' Clearing the field lets the next call create a new dialog. It also makes
        ' MockEventForm_FormClosed schedule a new dialog instead of activating a disposed form.
        Me._CommForm = Nothing

        Dim NeedReload As Boolean = False
        Select Case OpenType
            ' Only ReloadSystemData and NFC32SystemCheck trigger ReloadWorkModuleInfo after the
            ' dialog closes.
            Case YSSAddin.IYSS_Host.CommunicationFormOopenType.ReloadSystemData, YSSAddin.IYSS_Host.CommunicationFormOopenType.NFC32SystemCheck
                NeedReload = True
        End Select

        If NeedReload = True Then
            ReloadWorkModuleInfo()
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns True when device system data matches the loaded project. Model and Type (compared as
    ''' Integers), Comm1 and Comm2 are always checked. Power, Scard, FM and CSA are checked only
    ''' when IsPasswordLevelDownloadAll is True. FM and CSA are skipped when the project value
    ''' equals Nothing, its type's default, so an unset project value accepts any device value. No
    ''' project or no system data gives False.
    ''' </summary>
    Friend Function CompareSystemDataYS(ByVal SysData As YSSAddin.IYSS_Host.SysData, ByVal IsPasswordLevelDownloadAll As Boolean) As Boolean
        If IsNothing(Me.m_YSS_Data) = True Then
            Return False
        End If
        If IsNothing(Me.m_YSS_Data.SystemData) = True Then
            Return False
        End If

        If SysData.Model <> CType(Me.m_YSS_Data.SystemData.Model, Integer) Then
            Return False
        End If

        If SysData.Type <> CType(Me.m_YSS_Data.SystemData.Type, Integer) Then
            Return False
        End If

        If IsPasswordLevelDownloadAll = True Then
            If SysData.Power <> Me.m_YSS_Data.SystemData.Power Then
                Return False
            End If

            If SysData.Scard <> Me.m_YSS_Data.SystemData.Scard Then
                Return False
            End If

            If Me.m_YSS_Data.SystemData.FM <> Nothing Then
                If SysData.FM <> Me.m_YSS_Data.SystemData.FM Then
                    Return False
                End If
            End If

            If Me.m_YSS_Data.SystemData.CSA <> Nothing Then '28642対応 CSA追加
                If SysData.CSA <> Me.m_YSS_Data.SystemData.CSA Then
                    Return False
                End If
            End If
        End If

        If SysData.Comm1 <> Me.m_YSS_Data.SystemData.Comm1 Then
            Return False
        End If

        If SysData.Comm2 <> Me.m_YSS_Data.SystemData.Comm2 Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' An exact, case-sensitive string match against the project's USE_PARA_VER. Returns False when
    ''' no project or system data is loaded.
    ''' </summary>
    Friend Function ComparePARA_VER(ByVal PARA_VER As String) As Boolean
        If IsNothing(Me.m_YSS_Data) = True Then
            Return False
        End If
        If IsNothing(Me.m_YSS_Data.SystemData) = True Then
            Return False
        End If

        If PARA_VER.Equals(Me.m_YSS_Data.SystemData.USE_PARA_VER) Then
            Return True
        End If

        Return False

    End Function

    ''' <summary>
    ''' The about box is created once and reused by later calls; Owner is set each time before it is
    ''' shown modally.
    ''' </summary>
    Private Sub ShowVersionInfo()

        If IsNothing(Me._versionForm) Then
            Me._versionForm = New AboutBox1
        End If

        Me._versionForm.Owner = Me
        Me._versionForm.ShowDialog()


    End Sub

    ''' <summary>
    ''' ＣＰＵからの取得なので、取得バージョン等は取得されない
    ''' </summary>
    ''' <param name="byteArray"></param>
    ''' <remarks></remarks>
    Friend Function GetBinaryToDataSheetData(ByVal byteArray() As Byte) As Boolean

        ' Reads a device image into _tmp_YSS_Data. It skips a 16-byte header, reads an 8-byte
        ' release number at offset 16, then skips 8, 16 and 16 more bytes. At offset 56 it reads a
        ' 16-bit file-name length, the UTF-16 name, a 16-bit data-sheet length and the compressed
        ' data sheet, which DecordDataSheetData unpacks into _tmp_YSS_Data.DataSheetData. Returns
        ' False only when that unpacking fails; a length reaching past the array makes
        ' ConstrainedCopy throw to the caller.
        Dim IntVal As Integer
        Dim FunctionNoByte() As Byte
        Dim intTempDataAddress As Integer = 0

        intTempDataAddress += 16 '固定値４のXIP最大文字数

        'ReleaseＮｏの取得
        _tmp_YSS_Data.SystemData.YS1000_ReleaseNo = Me.GetStringData(byteArray, intTempDataAddress, 8)

        intTempDataAddress += 8 '固定値４のXIP最大文字数

        'Mod_Version
        intTempDataAddress += 16

        'Parameter_Version
        intTempDataAddress += 16

        '使用データシートファイル名
        IntVal = GetInt16Data(byteArray, intTempDataAddress)

        ' A zero length gives ReDim(-1), an empty array, and the name becomes an empty string.
        ReDim FunctionNoByte(IntVal - 1)

        System.Array.ConstrainedCopy(byteArray, intTempDataAddress, FunctionNoByte, 0, IntVal)

        ' UnicodeEncoding is little-endian UTF-16, so each name character takes two bytes and
        ' IntVal counts bytes, not characters.
        Dim uniconde As New UnicodeEncoding
        Me._tmp_YSS_Data.FileName = uniconde.GetString(FunctionNoByte)

        intTempDataAddress += IntVal

        'データシートデータの取得
        Dim intCompBinaryDataSize As Integer = Me.GetInt16Data(byteArray, intTempDataAddress)
        Dim abCompBinaryData() As Byte

        ReDim abCompBinaryData(intCompBinaryDataSize - 1)
        System.Array.ConstrainedCopy(byteArray, intTempDataAddress, abCompBinaryData, 0, abCompBinaryData.Length)

        ' The release number and file name are already stored by this point, even when decoding
        ' fails.
        If DecordDataSheetData(abCompBinaryData, _tmp_YSS_Data.DataSheetData) = False Then
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' データシート部のバイナリファイルのバイナリを作成
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetDataSheetBinaryData(ByRef FileEndAddress As Integer) As Byte()

        'バイナリデータの新規作成
        Dim BinaryData(65535) As Byte
        ' Builds the 65536-byte data-sheet image. Bytes 0-3 hold "TL1" and a zero, and bytes 4-15
        ' are 0xFF. Three 16-byte slots at 16, 32 and 48 each hold up to 8 ANSI bytes of
        ' ReleaseNo, USE_PARA_VER and USE_COMP_VER, zero-padded, then a zero terminator and seven
        ' 0xFF bytes. From 64 come a 16-bit file-name length, the UTF-16 name, a 16-bit compressed
        ' length and the compressed data sheet. The last four bytes hold a checksum. Returns
        ' Nothing when compression fails.
        Dim DataAddress As Integer = 0
        Dim strVer_COMP As String

        ' Every byte starts as 0xFF, so any byte the writers below skip reads as 0xFF.
        For Count As Integer = 0 To BinaryData.Length - 1
            BinaryData(Count) = &HFF
        Next Count
        '-------------------------------------------------'
        '4byte 'TL1' + NULL Terminator（0x00）------------'
        '-------------------------------------------------'
        'ファイルＩＤ コード　表示用
        BinaryData(DataAddress) = CType(AscW("T"c), Byte) : DataAddress += 1
        BinaryData(DataAddress) = CType(AscW("L"c), Byte) : DataAddress += 1
        BinaryData(DataAddress) = CType(AscW("1"c), Byte) : DataAddress += 1
        BinaryData(DataAddress) = 0 : DataAddress += 1

        For Count As Integer = 4 To 15 Step 1
            BinaryData(DataAddress) = &HFF
            DataAddress += 1
        Next Count
        '4byte  reserved-------------------------------------------------'12byte
        '' 8bytesYS1000_ReleaseNo + NULL Terminator（0x00)---------------'
        '-------------------------------------------------'
        For Count As Integer = 0 To 7
            ' Characters beyond the eighth are dropped and missing ones become zero. Asc gives the
            ' ANSI code, and on a little-endian machine the first byte of its Int32 form is the
            ' low byte, so "R" is written as 0x52.
            If Count <= m_YSS_Data.SystemData.YS1000_ReleaseNo.Length - 1 Then
                BinaryData(DataAddress) = BitConverter.GetBytes(Asc(m_YSS_Data.SystemData.YS1000_ReleaseNo.Chars(Count)))(0)
            Else
                BinaryData(DataAddress) = 0
            End If
            DataAddress += 1
        Next Count
        ' The terminator goes at offset 24, and seven 0xFF bytes fill 25-31 so the next field
        ' starts at 32.
        BinaryData(DataAddress) = 0 : DataAddress += 1
        For Count As Integer = 9 To 15 Step 1
            BinaryData(DataAddress) = &HFF
            DataAddress += 1
        Next Count
        '-------------------------------------------------'
        '7byte reserved--------------------------------------------------'
        '8bytesUSE_PARE_VER + NULL Terminator（0x00)---------------'
        '-------------------------------------------------'
        For Count As Integer = 0 To 7
            If Count <= m_YSS_Data.SystemData.USE_PARA_VER.Length - 1 Then
                BinaryData(DataAddress) = BitConverter.GetBytes(Asc(m_YSS_Data.SystemData.USE_PARA_VER.Chars(Count)))(0)
            Else
                BinaryData(DataAddress) = 0
            End If
            DataAddress += 1
        Next Count
        ' Same layout as the release slot: terminator at 40, 0xFF through 47.
        BinaryData(DataAddress) = 0 : DataAddress += 1
        For Count As Integer = 9 To 15 Step 1
            BinaryData(DataAddress) = &HFF
            DataAddress += 1
        Next Count
        '-------------------------------------------------'
        '7byte reserved--------------------------------------------------'
        '8bytesUSE_COMP_VER + NULL Terminator（0x00)---------------'
        '-------------------------------------------------'
        strVer_COMP = "R0.00.00"
        ' With no USE_COMP_VER the slot gets "R0.00.00"; an empty string is kept as is and yields
        ' eight zero bytes.
        If Not IsNothing(m_YSS_Data.SystemData.USE_COMP_VER) Then
            strVer_COMP = m_YSS_Data.SystemData.USE_COMP_VER
        End If
        For Count As Integer = 0 To 7
            If Count <= strVer_COMP.Length - 1 Then
                BinaryData(DataAddress) = BitConverter.GetBytes(Asc(strVer_COMP.Chars(Count)))(0)
            Else
                BinaryData(DataAddress) = 0
            End If
            DataAddress += 1
        Next Count
        ' The terminator goes at 56 and 0xFF fills through 63, so the file-name length is written
        ' at 64.
        BinaryData(DataAddress) = 0 : DataAddress += 1
        For Count As Integer = 9 To 15 Step 1
            BinaryData(DataAddress) = &HFF
            DataAddress += 1
        Next Count
        '-------------------------------------------------'
        '7byte reserved--------------------------------------------------'
        Dim baFileName As Byte()
        Dim uniconde As New UnicodeEncoding
        ' The file name is stored as UTF-16, two bytes per character, and its 16-bit length field
        ' counts bytes.
        baFileName = uniconde.GetBytes(m_YSS_Data.FileName)
        '-------------------------------------------------'
        ' ２byteにFileName部の長さ----------------------'
        '-------------------------------------------------'
        SetInt16Data(BinaryData, baFileName.Length, DataAddress)
        '-------------------------------------------------'
        ' 可変長のFileName-----------------------------'
        '-------------------------------------------------'
        System.Array.ConstrainedCopy(baFileName, 0, BinaryData, DataAddress, baFileName.Length)
        DataAddress += baFileName.Length

        '-------------------------------------------------'
        ' ２byteにDataSheetData部の長さ-----------------'
        '-------------------------------------------------'
        Dim DATA_SHEETBinaryData() As Byte = GetCompressedBinaryData(m_YSS_Data.DataSheetData)
        ' A failed compression aborts the whole image with Nothing, and FileEndAddress is left as
        ' the caller passed it.
        If IsNothing(DATA_SHEETBinaryData) Then
            Return Nothing
        End If
        Dim DATA_SHEETLength As Integer = DATA_SHEETBinaryData.Length
        SetInt16Data(BinaryData, DATA_SHEETLength, DataAddress)
        '-------------------------------------------------'
        '可変長のDataSheet-------------------------------'
        '-------------------------------------------------'
        System.Array.ConstrainedCopy(DATA_SHEETBinaryData, 0, BinaryData, DataAddress, DATA_SHEETBinaryData.Length)
        DataAddress += DATA_SHEETBinaryData.Length

        ' FileEndAddress marks the end of the payload, before the padding and checksum.
        FileEndAddress = DataAddress

        ' The For bounds are fixed at entry, so the loop runs from the payload end through 65531
        ' and leaves DataAddress at 65532. A payload ending past 65531 runs it zero times.
        For Count As Integer = DataAddress To 65531
            BinaryData(DataAddress) = &HFF
            DataAddress += 1
        Next Count

        'ファイル エンド コード-------------------------------'
        '4byte  reserved--------------------------------------------------'
        '4byteSUM---------------------------------------------------------'

        ' ８用SUMの計算
        Dim SumCalcBinaryData(BinaryData.Length - 8 - 1) As Byte
        ' The 65528-byte checksum input covers bytes 4 through 65531, leaving out the "TL1"
        ' identifier and the checksum bytes themselves.
        System.Array.ConstrainedCopy(BinaryData, 4, SumCalcBinaryData, 0, SumCalcBinaryData.Length)
        DataAddress = 65532

        '
        'ファイルテーブルのバイナリ作成処理
        ' ４byteSUM
        '
        Dim uSUM As System.UInt32 = CalcSum4(SumCalcBinaryData)
        Dim abSUM As Byte()
        abSUM = BitConverter.GetBytes(uSUM)
        ' Writing abSUM from index 3 down reverses BitConverter's order. On a little-endian
        ' machine the sum is therefore stored most significant byte first in bytes 65532-65535;
        ' e.g. 0x00012345 becomes 00 01 23 45.
        For Count As Integer = 3 To 0 Step -1
            BinaryData(DataAddress) = abSUM(Count)
            DataAddress += 1
        Next Count

        Return BinaryData

    End Function

    ''' <summary>
    ''' Compresses a data sheet to bytes through two temporary files with random names in the
    ''' VELNORIA temp folder. clsFileIO writes the sheet as .dat, Compression packs it into .xip,
    ''' and ReadFile returns the .xip contents. DecordDataSheetData is the inverse, and
    ''' GetDataSheetBinaryData embeds this result in the image.
    ''' </summary>
    Public Function GetCompressedBinaryData(ByVal DataSheetData As YSSAddin.IELLEZA.DataSheetData) As Byte() Implements YSSAddin.IYSS_Host.GetCompressedBinaryData

        'ファイルIOを表すオブジェクトを作成
        Dim fio As New clsFileIO
        Dim ZIPFILE_NAME As String
        Dim DATSheets_PATH As String
        Dim COMP_BinaryData() As Byte = Nothing
        Dim XipFile_NAME As String

        ' GetRandomFileName gives a random name with an extension, which is replaced by .xip or
        ' .dat. The leading backslash is needed because the folder path is joined by plain
        ' concatenation.
        XipFile_NAME = "\" & System.IO.Path.GetFileNameWithoutExtension(IO.Path.GetRandomFileName()) & ".xip"
        DATSheets_PATH = "\" & System.IO.Path.GetFileNameWithoutExtension(IO.Path.GetRandomFileName()) & ".dat"
        ZIPFILE_NAME = GetFolderPath_VELNORIA_Temp()
        DATSheets_PATH = ZIPFILE_NAME & DATSheets_PATH
        XipFile_NAME = ZIPFILE_NAME & XipFile_NAME

        ' On a write or compress failure this returns Nothing. On an exception the user sees a
        ' message, and the result is Nothing unless ReadFile had already succeeded. The .xip and
        ' .dat files are deleted in every case.
        Try
            'DataSheets書き込み
            If fio.DataSheetWrite(DATSheets_PATH, DataSheetData) = False Then
                Return Nothing
            End If

            '圧縮書き込み
            If Compression(XipFile_NAME, DATSheets_PATH, IO.FileMode.CreateNew) = False Then
                Return Nothing
            End If

            'バイナリデータの取得
            COMP_BinaryData = ReadFile(XipFile_NAME)

        Catch ex As Exception
            MsgBox(My.Resources.MSG_ERR_FILEOUTPUT, MsgBoxStyle.Exclamation, Nothing)
        Finally
            System.IO.File.Delete(XipFile_NAME)
            System.IO.File.Delete(DATSheets_PATH)
        End Try

        Return COMP_BinaryData

    End Function

    ''' <summary>
    ''' Unpacks compressed data-sheet bytes into DataSheetData. The bytes are written to a random
    ''' .xip in the temp folder, Extract_File takes out the .dat entry into that folder and reports
    ''' its name in Decord_File_Name, and clsFileIO.DataSheetRead parses it. Returns True only when
    ''' the name is non-empty and the read succeeds; any exception yields False.
    ''' </summary>
    Private Function DecordDataSheetData(ByVal BinaryData() As Byte, ByRef DataSheetData As YSSAddin.IELLEZA.DataSheetData) As Boolean Implements YSSAddin.IYSS_Host.DecordDataSheetData

        'ファイルIOを表すオブジェクトを作成
        Dim fio As New clsFileIO

        Dim DATSheets_PATH As String
        Dim ZIPFILE_NANE As String = ""
        Dim Decord_File_Name As String
        Dim XipFile_NAME As String

        XipFile_NAME = "\" & System.IO.Path.GetFileNameWithoutExtension(IO.Path.GetRandomFileName()) & ".xip"

        Decord_File_Name = ""

        DATSheets_PATH = GetFolderPath_VELNORIA_Temp()

        XipFile_NAME = DATSheets_PATH & XipFile_NAME

        Try
            '書き込みファイル生成
            WriteFile(BinaryData, XipFile_NAME)
            '解凍
            Extract_File(XipFile_NAME, ".dat", DATSheets_PATH, Decord_File_Name)

            ' This path is built before the name is checked, so it means something only when
            ' Extract_File reported a name.
            ZIPFILE_NANE = DATSheets_PATH & "\" & Decord_File_Name

            If Not String.IsNullOrEmpty(Decord_File_Name) Then
                If fio.DataSheetRead(ZIPFILE_NANE, DataSheetData) = False Then
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        Finally
            ' Finally also runs on each Return above. The extracted file is deleted only when its
            ' name is known; the .xip is always deleted.
            If Not String.IsNullOrEmpty(Decord_File_Name) Then
                System.IO.File.Delete(ZIPFILE_NANE)
            End If
            System.IO.File.Delete(XipFile_NAME)
        End Try

        Return True

    End Function

    ''' <summary>
    ''' ＣＰＵからのバイナリよりデータのセット
    ''' </summary>
    ''' <param name="SystemData">デバイス情報 構造体</param>
    ''' <param name="CancelWriteDll">書き込みキャンセル</param>
    ''' <remarks></remarks>
    Friend Sub GetBinaryToSystemdata(ByVal SystemData As YSSAddin.IYSS_Host.SysData, ByVal USE_PARA_VER As String, ByVal USE_COMP_VER As String, Optional ByVal CancelWriteDll As Boolean = False)


        ' Copies device system data into _tmp_YSS_Data.SystemData, casting numeric codes to the
        ' host's enums, then stores it through WriteSysDataDLL unless CancelWriteDll is True.
        With _tmp_YSS_Data.SystemData
            .Model = CType(SystemData.Model, YSSAddin.IYSS_Host.YS_Model)
            'YS1000Plus add 1.3.0.0 start
            .Usage = SystemData.Usage
            'YS1000Plus add 1.3.0.0 end
            .Type = CType(SystemData.Type, YSSAddin.IYSS_Host.YS_TYPE)
            .Power = SystemData.Power
            .Scard = SystemData.Scard
            .Comm1 = SystemData.Comm1
            .Comm2 = SystemData.Comm2
            .FM = SystemData.FM
            .HMAN = SystemData.HMAN_CASE_COAT_TOKU

            'CSA add 1.3.4.0
            .CASEE = SystemData.CASEOPT.ToString '0:no  1:yes
            .COAT = SystemData.COATOPT.ToString  '0:no  1:yes
            .TOKU = SystemData.TOKU.ToString     '0:no  1:yes
            'CSA add 1.3.4.0

            .MCU_VER = SystemData.MCU_VER
            .DCU_VER = SystemData.DCU_VER
            .PARA_VER = SystemData.PARA_VER
            .COMP_VER = SystemData.COMP_VER
            .ControllerMode = CType(SystemData.ContMode, YSSAddin.IYSS_Host.ControllerModes)
            .Program_Type = CType(SystemData.PRGType, YSSAddin.IYSS_Host.ProgramType)
            .UserProgramName = SystemData.UserprgName
            .USE_PARA_VER = USE_PARA_VER
            .USE_COMP_VER = USE_COMP_VER
            ' USE_MOD_VER receives the same value as USE_COMP_VER.
            .USE_MOD_VER = USE_COMP_VER
            .CSA = SystemData.CSA '28642 CSA追加
            'パスワードレベルを管理
            .IsLowLevelPassword = SystemData.IsLowLevelPassword

        End With


        ' With CancelWriteDll set, the data is kept only in _tmp_YSS_Data.
        If CancelWriteDll = False Then
            Me.WriteSysDataDLL(Me._tmp_YSS_Data)
        End If

    End Sub

    ''' <summary>
    ''' ＣＰＵからのバイナリよりデータのセット
    ''' </summary>
    ''' <param name="CancelWriteDll">書き込みキャンセル</param>
    ''' <remarks></remarks>
    Friend Sub GetBinaryToParameterData(ByVal AdrList() As YSSAddin.IYSS_Host.CommList, ByVal USE_PARA_VER As String, Optional ByVal CancelWriteDll As Boolean = False)
        ' Converts raw device parameter entries to display text. Each one is either written to the
        ' DLL or, with CancelWriteDll, collected as a key/text pair in GetCmpData. A first pass
        ' resolves decimal-place counts that other parameters borrow. The main loop then turns
        ' runs of DataType 6 entries into text and everything else into fixed-point or float
        ' strings. Unless cancelled, _tmp_YSS_Data.ParameterData is finally refreshed from the
        ' DLL.
        Dim strTemp As String = ""
        Dim DPNum As Integer
        'dPList 小数点情報取得
        Dim DpSourceInfo As YSSAddin.IYSS_Host.DPList() = GetDpSourceInfo(USE_PARA_VER)
        Dim DefaultMin, DefaultMax As Double
        Dim Default_DpNum() As String
        Dim DefaultFlag As String = ""
        Dim DefaultSymbol As String = ""
        Dim DefaultNum As String = ""
        Dim Def_Cut_Num As String = ""
        Dim Default_flags(4) As Boolean
        Dim PARA_KeyName_Count As Integer = 0
        Dim iData_Count As Integer = 0
        '取得データくり返し

        ReDim Me.GetCmpData(1, -1)

        ' Default_DpNum gets one slot per DP source. GetParaData fills it through its sixth
        ' argument, and that value is later matched against device key names.
        ReDim Default_DpNum(DpSourceInfo.Length - 1)
        'DP数の取得
        For Count As Integer = 0 To DpSourceInfo.Length - 1
            GetParaData(DpSourceInfo(Count).PNo, DefaultFlag, DefaultSymbol, DefaultNum, Def_Cut_Num, Default_DpNum(Count), DefaultMin, DefaultMax, Default_flags(0), Default_flags(1), Default_flags(2), Default_flags(3), Default_flags(4), USE_PARA_VER)
        Next Count


        'ミニマムマックスの取得
        For iCount As Integer = 0 To DpSourceInfo.Length - 1

            For iList_Count As Integer = 0 To AdrList.Length - 1

                ' The device value of the matching key becomes the source's DPNum and is also
                ' written to the DLL unless cancelled. Only the first matching entry is used.
                If Default_DpNum(iCount).Equals(AdrList(iList_Count).KeyName) Then
                    DpSourceInfo(iCount).DPNum = AdrList(iList_Count).nData
                    '１パラメータＤＬＬのみのセット
                    strTemp = AdrList(iList_Count).nData.ToString
                    If CancelWriteDll = True Then
                        Exit For
                    End If
                    SetParameterDataToDLL(AdrList(iList_Count), strTemp, USE_PARA_VER)

                    Exit For
                End If
            Next iList_Count
        Next iCount

        ' PARA_KeyName_Count walks AdrList, and each pass consumes either one entry or a whole run
        ' of DataType 6 entries sharing a key name. iData_Count records the first entry consumed,
        ' whose key is used when storing.
        While PARA_KeyName_Count < AdrList.Length
            strTemp = ""
            ' DataType 6 entries are joined as text: each entry's nData bytes are reversed and
            ' every non-zero byte is appended with Chr. For a 32-bit &H41420000 on a little-endian
            ' machine, the bytes become 41 42 00 00 and the text gains "AB".
            If AdrList(PARA_KeyName_Count).DataType = 6 Then
                Dim PARA_KEYNAME As String = AdrList(PARA_KeyName_Count).KeyName
                Dim PARA_KeyName_CountB As Integer
                For PARA_KeyName_CountB = PARA_KeyName_Count To AdrList.Length - 1
                    If PARA_KEYNAME.Equals(AdrList(PARA_KeyName_CountB).KeyName) Then
                        Dim byteArray() As Byte = BitConverter.GetBytes(AdrList(PARA_KeyName_CountB).nData)
                        System.Array.Reverse(byteArray)
                        For i As Integer = 0 To byteArray.Length - 1
                            If byteArray(i) <> 0 Then
                                strTemp &= Chr(byteArray(i))
                            End If
                        Next
                    Else
                        ' The first entry with a different key ends the run, and the outer loop
                        ' resumes there.
                        iData_Count = PARA_KeyName_Count
                        PARA_KeyName_Count = PARA_KeyName_CountB
                        Exit For
                    End If
                Next PARA_KeyName_CountB
                ' If the run reaches the end of AdrList, the For loop finishes with its variable
                ' at AdrList.Length, which ends the While loop once this run is stored.
                If PARA_KeyName_CountB > AdrList.Length - 1 Then
                    iData_Count = PARA_KeyName_Count
                    PARA_KeyName_Count = PARA_KeyName_CountB
                End If
            Else
                ' Integer values are scaled by a decimal-place count. TE_PARA_DP 0 to 5 is used
                ' directly, and any other code is looked up as a DPType in DpSourceInfo. Without a
                ' match, DPNum keeps its value from the previous entry.
                If AdrList(PARA_KeyName_Count).IsFloat = False Then

                    Select Case AdrList(PARA_KeyName_Count).TE_PARA_DP

                        Case 0
                            DPNum = 0
                        Case 1
                            DPNum = 1
                        Case 2
                            DPNum = 2
                        Case 3
                            DPNum = 3
                        Case 4
                            DPNum = 4
                        Case 5
                            DPNum = 5
                        Case Else
                            '別情報取得
                            For DPcount As Integer = 0 To DpSourceInfo.Length - 1
                                If AdrList(PARA_KeyName_Count).TE_PARA_DP = DpSourceInfo(DPcount).DPType Then
                                    DPNum = DpSourceInfo(DPcount).DPNum
                                    Exit For
                                End If
                            Next DPcount
                    End Select


                    ' E.g. nData 1234 with DPNum 2 gives 1234 / 100 = 12.34, formatted with "F2"
                    ' as "12.34" using the current culture's decimal separator.
                    strTemp = (AdrList(PARA_KeyName_Count).nData / (10 ^ DPNum)).ToString("F" & DPNum.ToString)
                Else
                    ' Float values use their own DP as the digit count.
                    strTemp = AdrList(PARA_KeyName_Count).fData.ToString("F" & AdrList(PARA_KeyName_Count).DP.ToString)
                End If

                iData_Count = PARA_KeyName_Count
                PARA_KeyName_Count += 1
            End If


            If CancelWriteDll = True Then

                ' GetCmpData was reset to two rows and no columns. ReDim Preserve can only grow
                ' the last dimension, so each pair is appended as a new column, with the key in
                ' row 0 and the text in row 1.
                ReDim Preserve Me.GetCmpData(1, UBound(Me.GetCmpData, 2) + 1)
                Me.GetCmpData(0, UBound(Me.GetCmpData, 2)) = AdrList(iData_Count).KeyName
                Me.GetCmpData(1, UBound(Me.GetCmpData, 2)) = strTemp
            Else
                SetParameterDataToDLL(AdrList(iData_Count), strTemp, USE_PARA_VER)
            End If

        End While


        If CancelWriteDll = False Then
            ' Reloads _tmp_YSS_Data.ParameterData from the DLL after all writes.
            Me.GetParaDataDLL(Me._tmp_YSS_Data.ParameterData, USE_PARA_VER)
        End If

    End Sub

    ''' <summary>
    ''' DLLへの書き込みmodule
    ''' </summary>
    ''' <param name="AdrList">CPUの情報</param>
    ''' <param name="DispData">表示データ</param>
    ''' <remarks></remarks>
    Private Sub SetParameterDataToDLL(ByRef AdrList As YSSAddin.IYSS_Host.CommList, ByVal DispData As String, ByVal USE_PARA_VER As String)
        ' Resolves the key name to a parameter number and stores it in the caller's CommList
        ' through ByRef. The text is written only when both the lookup and LimitCheck return 0; a
        ' value failing either is dropped without notice.
        Dim ParameterNo As Integer = Nothing

        If GetParameterNoByKeyname(AdrList.KeyName, ParameterNo, USE_PARA_VER) = 0 Then
            AdrList.PNo = ParameterNo
            If LimitCheck(AdrList.PNo, DispData, True, USE_PARA_VER) = 0 Then
                WriteDLL(AdrList.PNo, DispData, True, USE_PARA_VER)
            End If
        End If

    End Sub

    ''' <summary>
    ''' イベントデータのセット
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function GetBinaryToEventData(ByVal bMockEvent As Boolean, ByVal EventFlag As Boolean, ByVal byteArray() As Byte, ByVal DLLVersion As String) As Boolean
        ' Works in two passes on _MockEvent. With EventFlag True it creates the object and picks a
        ' language, reads five big-endian parameter numbers from bytes 0-9 to set each event's
        ' FlagKey, overrides the language from byte 10, and returns True. With EventFlag False it
        ' decodes event texts with DecordBinaryData and reads each event's trigger and colors from
        ' fixed offsets. It then shows the mock event form or stores the events in _tmp_YSS_Data
        ' for upload.
        Dim EventText() As String = Nothing
        If EventFlag = True Then

            Me._MockEvent = New YSSAddin.ISOLRELIX.EventData

            '初期化
            _MockEvent.Initialize()

            ' The language is first taken from the UI language: a Japanese UI maps to TypeWriten,
            ' English to English, and anything else to Japanese. Byte 10 replaces this below.
            Select Case Me.GetLCIDToLanguage
                Case YSSAddin.IYSS_Host.Language.Japanese
                    Me._MockEvent.Language = YSSAddin.ISOLRELIX.EventLanguage.TypeWriten
                Case YSSAddin.IYSS_Host.Language.English
                    Me._MockEvent.Language = YSSAddin.ISOLRELIX.EventLanguage.English
                Case Else
                    Me._MockEvent.Language = YSSAddin.ISOLRELIX.EventLanguage.Japanese
            End Select
            '２バイトエリア


            For i_event As Integer = 0 To 4

                Dim ReadBuff(1) As Byte

                ' On a little-endian machine, reversing the pair makes the first byte the high
                ' byte. Bytes 01 2C give PNo 300, and values of 0x8000 and above come out
                ' negative.
                Array.ConstrainedCopy(byteArray, i_event * 2, ReadBuff, 0, 2)

                Array.Reverse(ReadBuff)

                'CAT002対応
                Dim PNo As Integer = BitConverter.ToInt16(ReadBuff, 0)
                '拡張文字列対応 byteArray(PNoがNullかの判断）
                Dim FLAG_PARA_DATA_NO_Val As String
                Dim FLAG_PARA_DATA_NO_Function_Name As String
                Dim FLAG_PARA_DATA_NO_Units As String
                Dim FLAG_PARA_DATA_ParameterSymbol As String
                Dim FLAG_PARA_DATA_Default_struct_Val As Double
                Dim FLAG_PARA_DATA_Max_struct_Val As Double
                Dim FLAG_PARA_DATA_Default_Priv_Level(4) As Boolean
                Dim FLAG_PARA_DATA_Parameter_Set_ID As Integer
                Dim FLAG_PARA_DATA_Value As String

                '格納用初期化
                FLAG_PARA_DATA_NO_Val = ""
                FLAG_PARA_DATA_NO_Function_Name = ""
                FLAG_PARA_DATA_NO_Units = ""
                FLAG_PARA_DATA_ParameterSymbol = ""
                FLAG_PARA_DATA_Default_struct_Val = 0
                FLAG_PARA_DATA_Max_struct_Val = 0
                FLAG_PARA_DATA_Parameter_Set_ID = 0
                FLAG_PARA_DATA_Value = ""

                ' Only a positive PNo is looked up; otherwise the event's FlagKey stays empty.
                If PNo > 0 Then
                    '該当値の取得
                    Me.GetParaData(PNo, FLAG_PARA_DATA_NO_Val, _
                                                    Me.Name, FLAG_PARA_DATA_NO_Function_Name, _
                                                    FLAG_PARA_DATA_NO_Units, FLAG_PARA_DATA_ParameterSymbol, FLAG_PARA_DATA_Default_struct_Val, _
                                                    FLAG_PARA_DATA_Max_struct_Val, _
                                                    FLAG_PARA_DATA_Default_Priv_Level(0), _
                                                    FLAG_PARA_DATA_Default_Priv_Level(1), _
                                                    FLAG_PARA_DATA_Default_Priv_Level(2), _
                                                    FLAG_PARA_DATA_Default_Priv_Level(3), _
                                                    FLAG_PARA_DATA_Default_Priv_Level(4), _
                                                  DLLVersion)

                End If

                'ファイル内容への反映

                Me._MockEvent.Events(i_event).FlagKey = FLAG_PARA_DATA_ParameterSymbol

            Next i_event

            ' Byte 10 directly follows the five 2-byte numbers.
            Select Case byteArray(2 * 5)
                Case 0 'English
                    Me._MockEvent.Language = YSSAddin.ISOLRELIX.EventLanguage.English
                Case 1 'Japanese
                    Me._MockEvent.Language = YSSAddin.ISOLRELIX.EventLanguage.Japanese
                Case 2 'Type written
                    Me._MockEvent.Language = YSSAddin.ISOLRELIX.EventLanguage.TypeWriten
                Case Else
                    Me._MockEvent.Language = YSSAddin.ISOLRELIX.EventLanguage.Japanese
            End Select
            Return True
        End If

        '１６バイトエリア
        '２行目反映
        If DecordBinaryData(byteArray, EventText) = True Then
            ' Offsets step by two per event: event 0 reads trigger, border and back color at 5455,
            ' 5471 and 5487, and event 4 at 5463, 5479 and 5495. Colors go through IntConversion.
            ' If decoding fails, these fields keep their earlier values.
            For i_Event2 As Integer = 0 To 4
                Me._MockEvent.Events(i_Event2).TextRTF = EventText(i_Event2) '新規ja
                Me._MockEvent.Events(i_Event2).Trigger = byteArray(i_Event2 * 2 + 5455)
                Me._MockEvent.Events(i_Event2).BorderColorARGB = Me.IntConversion(byteArray(i_Event2 * 2 + 5471))
                Me._MockEvent.Events(i_Event2).BackColorARGB = Me.IntConversion(byteArray(i_Event2 * 2 + 5487))
            Next i_Event2
        End If

        ' False is returned only when the form should be shown but _MockEvent is Nothing.
        If bMockEvent = True Then
            If IsNothing(Me._MockEvent) = False Then
                ShowMockEventForm(Me._MockEvent)
                Return True
            End If
        Else
            ' For upload, the events are stored in the working copy and Upload is set.
            Me._tmp_YSS_Data.EventsData = _MockEvent
            Me._tmp_YSS_Data.Upload = True
            Return True
        End If

        Return False

    End Function

#End Region

End Class
