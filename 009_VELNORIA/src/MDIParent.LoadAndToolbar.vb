' Hosts a set of add-ins inside the MDI main window and holds the state they share, such as the
' work data, compile results, comparison parameters and the communication status texts. On Load,
' each add-in is looked up by its interface type and created with this form as its host. The
' add-in's events are then bound to host handlers, and the splash screen, communication instance,
' XML settings and menu states are set up after that. Menu handlers run the initialization and
' file-conversion flows, and each flow ends in ShowSetUpVersion once its checks pass. Toolbar
' buttons go to the check-mode add-in for the support tool and to the host's own file routines
' otherwise, while edit commands are sent to every loaded editing add-in.
Imports System.IO
Imports System.Text
Imports System.Xml.Serialization
Imports YSSAddin

Partial Public Class MDIParent
    Implements YSSAddin.IYSS_Host

    ''' <summary>
    ''' Each add-in field is assigned only in MDIParent_Load, and only when PluginInfo finds an
    ''' add-in for that interface. Any field whose add-in is not found stays Nothing.
    ''' </summary>
    Public WithEvents pluginTXT As ICYVILOR              'テキストプログラム操作アドイン
    Public WithEvents pluginCMP As IGARVOVEX              'データコンパイルアドイン
    Public WithEvents pluginEVT As ISOLRELIX              'イベントデータ操作アドイン
    Public WithEvents pluginMOD As ITELDATOR              'モジュール設定アドイン
    Public WithEvents pluginPAR As IELLEZA              'パラメータ設定アドイン
    Public WithEvents pluginMNT As ISYVEVIA              'モニタアドイン
    Public WithEvents pluginBLK As IYSS_BLK              'プロファイル等の詳細設定アドイン
    Public WithEvents pluginYSP As IYSS_YSP              'ＹＳＰ操作アドイン
    Public WithEvents pluginCNV As ITELDATEC             'ファイル変換関連アドイン
    Public WithEvents pluginCHK As ILANNOMEX             'チェックモード操作アドイン

    '---------------------------------------------------
    ' YS1000内部でグローバルで扱う変数等の定義
    '---------------------------------------------------

    ''' <summary>モジュール名と位置情報一覧のIDEハッシュテーブル
    ''' モジュール名をキーとし、入力変数/出力変数/内部変数名称の一覧(ModuleInfo)を取得</summary>
    Public _hashModuleInfo As New Hashtable()

    ''' <summary>
    ''' When True, the debug ROM-type menu items take effect in the YS80 ROM conversion, and a
    ''' right-click on the menu strip can unlock the debug menu.
    ''' </summary>
    Public _DebugMode As Boolean = False              'デバグモードON/OFFフラグ

    ''' <summary>
    ''' Declared with upper bound 0, so it starts as a one-element array rather than an empty one.
    ''' </summary>
    Public _CompileErrList(0) As YSSAddin.IGARVOVEX.ErrData
    Public _CompArray As CompData = New CompData

    Public addNode As New TreeNode()

    Public _TParaData() As ParaData = Nothing
    Public _CParaData() As ParaData = Nothing
    Public GetCmpData(,) As String = Nothing
    Public _Newpg As Boolean = False

    ''' <summary>
    ''' Four flags, all False at startup.
    ''' </summary>
    Public _MonitorvalueType() As Boolean = {False, False, False, False}

    Public _CommStatus_ON As String = My.Resources.COMMSTATUS_ON        '通信状態：通信中
    Public _CommStatus_OFF As String = My.Resources.COMMSTATUS_OFF      '通信状態：通信中断
    Public _CommStatus_DELAY As String = My.Resources.COMMSTATUS_DELAY  '通信状態：遅れ有
    Public _SetupVersion_ParaVer As String = ""
    Public _SetupVersion_CompVer As String = ""


    Public _ConvertFlg As Boolean = False

    Private _ToolType As TOOL_TYPE = TOOL_TYPE.NoType               '起動ツールを識別するメンバー変数

    ''' <summary>起動ツールの種類</summary>
    Public Enum TOOL_TYPE
        ''' <summary>
        ''' The members after NoType are numbered implicitly, so YS1000_Setting is 1, YS1000_Support
        ''' is 2, YS100_DataEx is 3 and MultiMonitor is 4.
        ''' </summary>
        NoType = 0                              '未選択
        YS1000_Setting                          'YS1000設定ツール
        YS1000_Support                          'チェック支援ツール
        YS100_DataEx                            'YS100データ交換
        MultiMonitor                            'マルチモニタ
    End Enum

    ''' <summary>比較用パラメータデータ</summary>
    Public Structure ParaData
        Dim KeyName As String
        Dim Mark As String
        Dim data As String
        Dim Unit As String
        Dim ParaType As IYSS_Host.TE_PARA_TYPE
        Dim IsFloat As Boolean
    End Structure

    ''' <summary>データレジスタマップ情報</summary>
    Public Structure DregMapInfo
        Dim Reg_Start As Integer
        Dim Reg_End As Integer
        Dim Visible As Boolean
        Dim ClassName() As String
        Dim DataType As Integer
        Dim Group1 As Integer
        Dim Group2 As Integer
    End Structure

    ''' <summary>パスワード設定結果のメッセージ</summary>
    Private Enum MsgMode
        PwdSetCancel
        PwdNotSet
        PwdSetComplete
    End Enum

    Friend m_YSS_Data As YSS_Data                       '作業データ
    Friend _tmp_YSS_Data As YSS_Data                    '通信・変換用一時データ
    Friend _filewindow As FileWindow
    Friend _registerwindow As RegisterWindowForm
    Private _systemdataForm As SystemdataForm
    Friend _FilePath As String = ""
    Private _PartsPath As String = ""
    Private _moduleNode As TreeNode
    Private strModInfo() As ITELDATOR.ModuleInfo
    Private m_bln_SystemOK As Boolean = False
    Private convParaList() As ITELDATEC.ParameterChangeList
    Friend _CompareForm As CompareForm
    Friend _printForm As PrintSelectForm
    Friend _startForm As StartForm
    Friend _elist As CompileErrListForm
    Friend _MockEvent As ISOLRELIX.EventData
    Friend _ParaInfo() As SystemdataForm._ParaInfos
    Private _Parameter() As SystemdataForm.TS_PARAMETER_TABLE
    Friend _Timeout As Integer
    Private _VELNORIARev As String = ""
    Private _Dret As DialogResult
    Private _FileMaxSize_txt As Integer
    Private _FileMaxSize_mod As Integer
    Private _FileMaxSize_dat As Integer
    Private _MaxByte_Comment As Integer
    Private _MaxByte_PageTitle As Integer
    Private _Max_Comment As Integer
    Private DRegMapInf() As DregMapInfo
    Friend strDRegInfo() As IYSS_Host.DRegisterInfo
    Friend TimerShowComm As System.Windows.Forms.Timer
    Private Systemdata_Is_Run As Boolean = False
    Friend _versionForm As AboutBox1
    Friend _CommForm_TimerOpenType As IYSS_Host.CommunicationFormOopenType
    Private File_YSSData As New YSS_Data  'データファイル
    ''' <summary>
    ''' The Shift_JIS encoding is fetched once, when the form is constructed, so a failure to obtain
    ''' it surfaces while the main window is being created.
    ''' </summary>
    Private sjisEnc As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")

    ''' <summary>
    ''' InitializeComponent must run first because JoinToolBar places the designer-created ToolStrip
    ''' into ToolStripPanelTop. The panel is empty at that point, so this first strip is joined at X
    ''' = 3. The communication timer is created disabled with a 10 ms interval and only its Tick
    ''' handler is attached here.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        JoinToolBar(ToolStrip)
        SubWindowPanel1.Visible = False
        Dim LocaleInfo As New LocaleCheck
        ' The input-mode menu item is shown only when LocaleCheck reports a double-byte character
        ' set locale.
        InputModeToolStripMenuItem.Visible = LocaleInfo.DbcsEnabled
        Check_DataFolder()
        TimerShowComm = New System.Windows.Forms.Timer()
        AddHandler TimerShowComm.Tick, AddressOf TimerShowComm_Tick
        TimerShowComm.Interval = 10
        TimerShowComm.Enabled = False
    End Sub

    ' YS1000メニューを選択した時の処理
    Private Sub InitializeYS1000ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InitializeYS1000ToolStripMenuItem.Click
        '無条件に呼び出された事をウオーニングを行う（あとでパスワード入力簡易チェックを行う）

        If (MsgBox(My.Resources.MSG_Q_YS1000_INIT, MsgBoxStyle.OkCancel _
                          Or MsgBoxStyle.Question _
                          Or MsgBoxStyle.DefaultButton2, Me.Text) <> MsgBoxResult.Ok) _
                                                                            Then  'キャンセルの場合は、
            ' Declining the first confirmation shows the abort notice and stops before any
            ' password is asked for.
            MsgBox(My.Resources.MSG_ABORT_YS1000_INIT, MsgBoxStyle.Information, Me.Text)
            Exit Sub
        End If
        Dim PWDialog As New PasswordForm()    'パスワード確認ダイアログを呼ぶ
        ' Because the check uses AndAlso, the password is compared only when the dialog closed
        ' with OK. A cancelled dialog and a wrong password both reach the same abort message.
        Dim reply As DialogResult = PWDialog.ShowDialog(PasswordForm.WindowType.YS1000Initialize)
        If (reply = DialogResult.OK) AndAlso (PWDialog.Password.Equals(YS1000INITILIZE_PASS)) Then    'OKで終了し、パスワードの内容が指定したものと同一の時のみ　step.80

            'データが読み込まれていればパラメータバージョンを取得
            Dim CommSetData As IYSS_Host.uCommSet
            ' Converting Nothing to the structure type gives a default-initialized uCommSet value,
            ' which is then given the Front default port type.
            CommSetData = CType(Nothing, IYSS_Host.uCommSet)

            ' ここでデフォルトのシリアルポートの設定を行う
            CommSetData.CommTypeDefault(YSSAddin.IYSS_Host.CommunicationType.Front)

            Dim strSystemVer As String = ""
            ' The parameter version string stays empty when no work data has been loaded. The
            ' communication form is then opened without a version.
            If (Not IsNothing(m_YSS_Data)) Then
                strSystemVer = SystemData.USE_PARA_VER
            End If

            ' Opens the communication form in Write_PINT mode and passes the parameter version
            ' found above.
            ShowCommunicationForm(YSSAddin.IYSS_Host.CommunicationFormOopenType.Write_PINT, strSystemVer)

        Else                                                 'ひとまずパスワードが一致しない場合は、キャンセルとする
            MsgBox(My.Resources.MSG_ABORT_YS1000_INIT, MsgBoxStyle.Information, PWDialog.Text)

        End If

    End Sub

    'アバウトメニューをクリックしたときの動作
    Private Sub AboutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutToolStripMenuItem.Click

        ShowVersionInfo()
    End Sub

    'リリース情報メニュー選択時の処理：リリース情報ファイルはＲＴＦエディタで記載している．
    'リソースからやる予定だったが、凍結対象
    Private Sub ReleaseInfoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ReleaseInfoToolStripMenuItem.Click
        Dim Releaseform As New ReleaseInfo

        '現在作業中のバージョン情報を取得
        Dim strSystemVer As String = ""
        If (Not IsNothing(m_YSS_Data)) Then
            strSystemVer = m_YSS_Data.SystemData.USE_PARA_VER
        End If


        ' Passes the current work data's parameter version, or an empty string when none is
        ' loaded, to GetReleaseInfo before showing the dialog modally.
        Releaseform.ReleaseInfo = GetReleaseInfo(strSystemVer)    'リリース情報を取得

        Releaseform.ShowDialog()                        '表示
    End Sub

    'Addin情報の表示テスト用メニュー
    Private Sub TableListToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TableListToolStripMenuItem.Click
        Dim TableListForm As New TableList
        TableListForm.ShowDialog()

    End Sub

    ' Step.15 YS80ROM読み込みへの処理追加
    Private Sub YS80ROMReadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YS80ROMReadToolStripMenuItem.Click
        Dim FileName As String            'ファイル名
        ' RomType stays 0 unless debug mode selects a type. In that case the checked items are
        ' tested in the order SLMC, SCMS, SPLS, and the first checked one wins along with its
        ' display name.
        Dim RomType As ITELDATEC.Rom_Type = 0            'ROM種別
        Dim GetSetting As Integer = 0                 ' XMLからのセットバージョン取得成功／失敗

        Dim Menu_Title As String = "SLPC ROM"
        ' This name is placed into the error and abort messages. For example, when SCMS is the
        ' debug choice, both messages say "SCMS ROM".
        Dim ConvertFileName As String = "SLPC ROM"      'コンバート時のファイルの名称（エラーメッセージ用）
        Dim strSetUp As String = ""                       ' S3LCコンバート時の項目取得用

        '-------------------------------------------------
        ' データの保存先を調査、データがあれば保存するか確認する
        '-------------------------------------------------
        If (Not ConvertDataHouseCheck(ITELDATEC.Convert_Type.YS80Rom)) Then Exit Sub

        '-------------------------------------------------
        'ＹＳ８０ＲＯＭのファイル読み込み
        '-------------------------------------------------
        Dim DirectoryPath As String = ""

        ' The starting folder for the open-file dialog comes from the user-file directory in the
        ' XML settings.
        Dim XmlData As New XMLIO
        Dim DirSetting As New XMLIO.DirSetting
        XmlData.RoadSetting(DirSetting)
        DirectoryPath = DirSetting.UsrFileDirPath                       'ファイルのディレクトリ取得

        strSetUp = Replace(My.Resources.WINDOW_TEXT_CONVERT_FILE, "@ConvertType@", Menu_Title)
        FileName = ShowOpenFileDialog(strSetUp, DirectoryPath, My.Resources.YSS80ConvertFileExtention, BINARYFILE) ' ファイル名はダイアログ表示して決定
        ' An empty name means the dialog was cancelled, so nothing is converted.
        If (FileName.Equals("")) Then Exit Sub

        ' The conversion flag is cleared before each conversion starts. The YSS20 and YS100 flows
        ' do the same.
        _ConvertFlg = False
        'デバッグメニュー選択のＲＯＭタイプ設定
        If (_DebugMode) Then

            If (SLMCToolStripMenuItem.Checked) Then
                RomType = ITELDATEC.Rom_Type.SLMCA
                ConvertFileName = "SLMC ROM"
            ElseIf (SCMSToolStripMenuItem.Checked) Then
                RomType = ITELDATEC.Rom_Type.SCMS
                ConvertFileName = "SCMS ROM"
            ElseIf (SPLSToolStripMenuItem.Checked) Then
                RomType = ITELDATEC.Rom_Type.SPLR
                ConvertFileName = "SPLR ROM"
            End If

        End If

        '読み込みファイルのメモリーサイズチェック（２５６ｋＢ）、シェア設定時は、５１２ｋBytes
        '         ブロック選択（Romメモリーの、上または下）
        '         シェア設定の有無
        '---> romtype は上書き　９０チェックの時など
        If (Not pluginCNV.ChkRomType(FileName, GetSetting, RomType)) Then               'バックアップファイルのロード
            ' If the converter add-in rejects the file's ROM type, the user sees two messages in
            ' turn, a ROM-type error and then an abort notice. No conversion takes place.
            strSetUp = Replace(My.Resources.MSG_ROM_TYPE_ERR, "@ROMTYPE@", ConvertFileName) '１ファイル目のチェックでエラーの時は、変換中止
            MsgBox(strSetUp, MsgBoxStyle.Exclamation)
            strSetUp = Replace(My.Resources.MSG_ABORT_CONVERT, "@CONVERTNAME@", ConvertFileName)
            MsgBox(strSetUp, MsgBoxStyle.Information)
            Exit Sub
        End If

        ' ShowSetUpVersion receives the file, the YS80Rom conversion type, the ROM type and the
        ' GetSetting value taken from the ROM check.
        If (Not ShowSetUpVersion(FileName, ITELDATEC.Convert_Type.YS80Rom, RomType, GetSetting)) Then Exit Sub

    End Sub

    ''' <summary>
    ''' Unlike the ROM flow, the XML directory settings are read here before the save check is made.
    ''' </summary>
    Private Sub YSS20FileReadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YSS20FileReadToolStripMenuItem.Click
        Dim FileName As String = ""                                         'ファイル名
        ' The same label fills both the dialog title placeholder and nothing else in this flow.
        Dim ConvertFildName As String = "YSS20"

        '-------------------------------------------------
        'データの保存先の状態を調査し、データが有れば、保存するか、否かの問い合わせ
        '-------------------------------------------------
        Dim XmlData As New XMLIO
        Dim DirectoryPath As String = ""
        Dim DirSetting As New XMLIO.DirSetting
        XmlData.RoadSetting(DirSetting)
        DirectoryPath = DirSetting.UsrFileDirPath                       'ファイルのディレクトリ取得

        ' Filled by GetYSS20_HD and then handed to the version check.
        Dim ByteDate() As String = Nothing
        '-------------------------------------------------
        '> [SK-20130329-01]cmbMENUを"YS20"に変更するか確認する  Start
        '-------------------------------------------------
        If Not ConvertDataHouseCheck(ITELDATEC.Convert_Type.YS20File) Then Exit Sub
        '-------------------------------------------------
        '> [SK-20130329-01]                                     End
        '-------------------------------------------------
        '-------------------------------------------------
        'ＹＳ２０のファイル読み込み
        '-------------------------------------------------
        Dim strSetUp As String = Replace(My.Resources.WINDOW_TEXT_CONVERT_FILE, "@ConvertType@", ConvertFildName)
        FileName = ShowOpenFileDialog(strSetUp, DirectoryPath, My.Resources.YSS20ConvertFileExtention, HEDDERFILE) ' ファイル名はダイアログ表示して決定
        If (FileName.Equals("")) Then Exit Sub

        ' ファイルの存在確認を行う（本来はIDE内で行うが、外に参照する必要が出たので）
        If (Not pluginCNV.ExistYSS20FILES(FileName)) Then
            MsgBox(My.Resources.MSG_ERR_YSS20_FILE_EXIST, MsgBoxStyle.Information)
            Exit Sub
        End If

        ' A header read failure exits with no message. The existence and version failures on
        ' either side of it each show one.
        If (Not pluginCNV.GetYSS20_HD(FileName, ByteDate)) Then Exit Sub
        'ＹＳ２０のバージョンチェック
        'step.1'
        If (Not pluginCNV.IsYSS20R104HD(ByteDate)) Then
            MsgBox(My.Resources.MSG_ERR_YSS20_FILE_VERSION, MsgBoxStyle.Information)
            Exit Sub
        End If

        _ConvertFlg = False
        ' YSS20 files use no ROM type or setting value, so both are passed as 0.
        If (Not ShowSetUpVersion(FileName, ITELDATEC.Convert_Type.YS20File, 0, 0)) Then Exit Sub
    End Sub

    Private Sub YS100AllApploadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles YS100AllApploadToolStripMenuItem.Click

        '-------------------------------------------------
        'データの保存先の状態を調査し、データが有れば、保存するか、否かの問い合わせ
        '-------------------------------------------------
        If (Not ConvertDataHouseCheck(ITELDATEC.Convert_Type.YS100Upload)) Then Exit Sub

        _ConvertFlg = False
        ' Only the YS100 communication form is opened here. The uploaded data comes back later
        ' through the converter add-in's getYS100Data event, which is bound in MDIParent_Load to
        ' YS100CommForm_getYS100Data.
        pluginCNV.ShowYS100CommunicationForm()

    End Sub

    ''' <summary>
    ''' Runs when the converter add-in raises getYS100Data. It converts the fixed file YS100Data.BIN
    ''' in the local application data folder, so the upload must have written that file first.
    ''' </summary>
    Private Sub YS100CommForm_getYS100Data()

        Dim FileName As String     'ファイル名
        FileName = System.IO.Path.Combine(GetLocalApplicationDataFolder, "YS100Data.BIN")

        If (Not ShowSetUpVersion(FileName, ITELDATEC.Convert_Type.YS100Upload, 0, 0)) Then Exit Sub

    End Sub


    Private Sub MenuStrip_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuStrip.MouseUp
        DebugModeSetting(e)
    End Sub

    ''' <summary>
    ''' The debug menu appears only when all three gates pass: a right mouse button, debug mode
    ''' already on, and a password equal to the debug-menu resource. Nothing in this method hides
    ''' the menu again.
    ''' </summary>
    Private Sub DebugModeSetting(ByVal e As System.Windows.Forms.MouseEventArgs)

        If (Not e.Button = Windows.Forms.MouseButtons.Right) Then Exit Sub
        If (Not _DebugMode) Then Exit Sub
        Dim PwForm As New PasswordForm
        If (Not PwForm.ShowDialog(PasswordForm.WindowType.DebugMode) = Windows.Forms.DialogResult.OK) Then Exit Sub
        If (Not PwForm.Password.Equals(My.Resources.PASS_DEBUGMENU)) Then Exit Sub
        DebugToolStripMenuItem.Visible = True

    End Sub
    ''' <summary>
    ''' Bit flags that are combined with Or. AllSettingData is 0, so it can only be tested by
    ''' equality and never by And.
    ''' </summary>
    Enum FileType
        AllSettingData = 0                      'ALL
        DataSheet = 1                           'データシート
        Parameter = 2                           'パラメータ設定
        EventData = 4                           'イベントデータ
        Program = 8                             'テキストプログラムデータ
        SystemData = 16                         'システムデータ

        ''' <summary>
        ''' NoSetting is the bitwise complement of 1 Or 2 Or 4 Or 8 = 15, which is -16. Every bit
        ''' above the low four is set, including the SystemData bit 16.
        ''' </summary>
        NoSetting = Not (DataSheet Or Parameter Or EventData Or Program) 'メニューがない（起動していない）

    End Enum

    ''' <summary>
    ''' Builds the set of running editors that is passed to FileSave_YSS. For example, with the
    ''' parameter and event editors running, the result is -16 Or 2 Or 4 = -10. Because the start
    ''' value is -16, the SystemData bit is present in any non-zero result. If nothing is running,
    ''' the value stays -16 and becomes AllSettingData (0).
    ''' </summary>
    Private Function GetRunForm() As FileType
        Dim RunForm As FileType = FileType.NoSetting

        '各Addinの起動状態を調査 
        If pluginPAR.IsDataSheetRun Then RunForm = RunForm Or FileType.DataSheet
        If pluginPAR.IsParameterRun Then RunForm = RunForm Or FileType.Parameter
        If pluginEVT.IsRun Then RunForm = RunForm Or FileType.EventData
        ' The module editor and the text program editor both map to the single Program flag.
        If pluginMOD.IsRun Or pluginTXT.IsRun Then RunForm = RunForm Or FileType.Program

        '全機能起動時にはすべてをセット
        If RunForm = FileType.NoSetting Then RunForm = FileType.AllSettingData
        Return RunForm

    End Function


    Private Sub PasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasswordToolStripMenuItem.Click
        PasswordToolStripMenuItem.Checked = Not PasswordToolStripMenuItem.Checked
        ' The menu check state is the source of truth here: it is toggled first and then copied
        ' into the work data.
        m_YSS_Data.DebugPasswordCancel = PasswordToolStripMenuItem.Checked                'デバッグパスワードのキャンセル指示
    End Sub

    Private Sub SecretRegisterToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecretRegisterToolStripMenuItem.Click
        SecretRegisterToolStripMenuItem.Checked = Not SecretRegisterToolStripMenuItem.Checked
        ' The register window's flag is updated only when that window exists. The work data still
        ' keeps the value for a window opened later.
        m_YSS_Data.DebugRegister = SecretRegisterToolStripMenuItem.Checked
        If (Not IsNothing(_registerwindow)) Then
            _registerwindow.DebugRegister = SecretRegisterToolStripMenuItem.Checked
        End If
    End Sub
    Private Sub DebugToolStripMenuItem_DropDownOpening(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DebugToolStripMenuItem.DropDownOpening
        ' The three debug items are visible only in the YS1000 setting tool. Their check marks are
        ' reloaded from the work data each time the menu opens, so they follow whatever data is
        ' currently loaded.
        PasswordToolStripMenuItem.Visible = (VELNORIAToolType = TOOL_TYPE.YS1000_Setting)
        SecretModuleToolStripMenuItem.Visible = (VELNORIAToolType = TOOL_TYPE.YS1000_Setting)
        SecretRegisterToolStripMenuItem.Visible = (VELNORIAToolType = TOOL_TYPE.YS1000_Setting)
        If (VELNORIAToolType = TOOL_TYPE.YS1000_Setting) Then
            PasswordToolStripMenuItem.Checked = m_YSS_Data.DebugPasswordCancel
            SecretModuleToolStripMenuItem.Checked = m_YSS_Data.DebugModule
            SecretRegisterToolStripMenuItem.Checked = m_YSS_Data.DebugRegister
        End If

    End Sub
    Private Sub SecretModuleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SecretModuleToolStripMenuItem.Click
        SecretModuleToolStripMenuItem.Checked = Not SecretModuleToolStripMenuItem.Checked
        m_YSS_Data.DebugModule = SecretModuleToolStripMenuItem.Checked
        If (Not IsNothing(pluginMOD)) Then
            ' The module add-in is told about the change only when it was loaded.
            pluginMOD.DebugModule_Changed(DebugModule)
        End If
    End Sub

    Private Sub ContentsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim DataWindow As New SystemdataForm
        ' The new window shows the current work data's SystemData object and opens as an MDI child
        ' of this form.
        DataWindow.SystemData = m_YSS_Data.SystemData
        DataWindow.MdiParent = Me
        DataWindow.Show()
    End Sub
    Private Sub StartTextProgramToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' The text program form opens only for a YS1700 whose ControllerMode is programmable; in any other
        ' case the click does nothing.
        If ((m_YSS_Data.SystemData.Model = IYSS_Host.YS_Model.YS1700) _
            And (m_YSS_Data.SystemData.ControllerMode = IYSS_Host.ControllerModes.ProgramableMode)) Then

            ' The text program data is handed to the add-in before its form is shown, so the form
            ' opens on the current work data.
            pluginTXT.TextProgramData = m_YSS_Data.TextProgramData
            pluginTXT.ShowControlerModeForm()

        End If
    End Sub

    Private Sub OpenToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripButton.Click
        ' In the support tool, opening is delegated to the check-mode add-in. Other tools open
        ' into the host's work data.
        If VELNORIAToolType = TOOL_TYPE.YS1000_Support Then
            '↑ chek.CheckModeForm.wmOpen_Click 
            pluginCHK.OpenToolStripButton_Click(sender, e)

        Else
            FileOpen_YSS(m_YSS_Data, False)
        End If
    End Sub

    Private Sub HelpToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripButton.Click
        ShowVersionInfo()
    End Sub

    Private Sub SaveToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripButton.Click

        If (VELNORIAToolType = TOOL_TYPE.YS1000_Support) Then
            pluginCHK.SaveToolButton_Click(sender, e)
        Else
            ' The set of running editors from GetRunForm decides what FileSave_YSS saves.
            Dim bResult As Boolean = FileSave_YSS(True, GetRunForm(), False)

        End If

    End Sub
    Private Sub PrintToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripButton.Click
        ' Printing follows the same split: the check-mode add-in handles the support tool and the
        ' host's print preview handles every other tool.
        If (VELNORIAToolType = TOOL_TYPE.YS1000_Support) Then
            pluginCHK.PrintToolButton_Click(sender, e)
        Else
            PrintPreview()
        End If

    End Sub

    Private Sub CutToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripButton.Click
        SendCut()
    End Sub

    Private Sub CopyToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripButton.Click
        SendCopy()
    End Sub

    Private Sub PasteToolStripButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripButton.Click
        SendPaste()
    End Sub


    Private Sub RedoToolStripDropDownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripDropDownButton.Click
        SendRedo()
    End Sub
    Private Sub UndoToolStripDropDownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripDropDownButton.Click
        SendUndo()
    End Sub
    ''' <summary>
    ''' Add-ins reach the host's toolbar area through this IYSS_Host member, and the constructor
    ''' uses it for the main ToolStrip.
    ''' </summary>
    Public Sub JoinToolBar(ByVal ToolStrip As ToolStrip) Implements IYSS_Host.JoinToolBar
        ToolBarJoin(ToolStrip)
    End Sub

    Private Sub ToolBarJoin(ByVal NewToolStrip As System.Windows.Forms.ToolStrip)

        ' Starting at X = 3 matches the position used when the panel is still empty.
        Dim LocatePoint As New Point(3, 0)
        Dim RightToolStrip As System.Windows.Forms.Control = Nothing

        ' Only the first row that can be read is scanned, because of the Exit For after its inner
        ' loop. Rows that are Nothing, or whose Controls access returns Nothing or throws, are
        ' skipped.
        If (Me.ToolStripPanelTop.Controls.Count > 0) Then
            'check
            For Index = 0 To ToolStripPanelTop.Rows.Length - 1
                If (IsNothing(ToolStripPanelTop.Rows(Index))) Then
                    Continue For
                End If
                Try
                    If (IsNothing(ToolStripPanelTop.Rows(Index).Controls)) Then
                        Continue For
                    End If
                Catch ex As Exception
                    Continue For
                End Try

                For IndexControl = 0 To ToolStripPanelTop.Rows(Index).Controls.Length - 1
                    RightToolStrip = ToolStripPanelTop.Rows(Index).Controls(IndexControl)
                    ' The second test implies the first, so X moves to a control's right edge
                    ' whenever that control starts at or before the running X. For example, strips
                    ' at 3 (width 200) and 203 (width 150) give 203 and then 353. The result
                    ' therefore depends on the order of the Controls collection.
                    If (LocatePoint.X >= RightToolStrip.Location.X) Or (RightToolStrip.Location.X + RightToolStrip.Size.Width <= LocatePoint.X) Then
                        LocatePoint.X = RightToolStrip.Location.X + RightToolStrip.Size.Width
                    End If
                Next
                Exit For
            Next


        End If

        ' The new strip joins row 0 at the computed X.
        Me.ToolStripPanelTop.Join(NewToolStrip, LocatePoint.X, 0)

    End Sub


    ''' <summary>
    ''' Each clipboard and history command is sent to every loaded editing add-in in the fixed order
    ''' PAR, EVT, TXT, MOD. Add-ins that were not found are skipped.
    ''' </summary>
    Private Sub SendCopy()

        If (Not IsNothing(pluginPAR)) Then
            pluginPAR.Copy()
        End If

        If (Not IsNothing(pluginEVT)) Then
            pluginEVT.Copy()
        End If

        If (Not IsNothing(pluginTXT)) Then
            pluginTXT.Copy()
        End If

        If (Not IsNothing(pluginMOD)) Then
            pluginMOD.Copy()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same broadcast and order as SendCopy.
    ''' </summary>
    Private Sub SendCut()
        If (Not IsNothing(pluginPAR)) Then
            pluginPAR.Cut()
        End If

        If (Not IsNothing(pluginEVT)) Then
            pluginEVT.Cut()
        End If

        If (Not IsNothing(pluginTXT)) Then
            pluginTXT.Cut()
        End If

        If (Not IsNothing(pluginMOD)) Then
            pluginMOD.Cut()
        End If
    End Sub
    ''' <summary>
    ''' Uses the same broadcast and order as SendCopy.
    ''' </summary>
    Private Sub SendPaste()

        If (Not IsNothing(pluginPAR)) Then
            pluginPAR.Paste()
        End If

        If (Not IsNothing(pluginEVT)) Then
            pluginEVT.Paste()
        End If

        If (Not IsNothing(pluginTXT)) Then
            pluginTXT.Paste()
        End If

        If (Not IsNothing(pluginMOD)) Then
            pluginMOD.Paste()
        End If

    End Sub

    ''' <summary>
    ''' Uses the same broadcast and order as SendCopy.
    ''' </summary>
    Private Sub SendUndo()

        If (Not IsNothing(pluginPAR)) Then
            pluginPAR.Undo()
        End If

        If (Not IsNothing(pluginEVT)) Then
            pluginEVT.Undo()
        End If

        If (Not IsNothing(pluginTXT)) Then
            pluginTXT.Undo()
        End If

        If (Not IsNothing(pluginMOD)) Then
            pluginMOD.Undo()
        End If
    End Sub

    ''' <summary>
    ''' Uses the same broadcast and order as SendCopy.
    ''' </summary>
    Private Sub SendRedo()
        If (Not IsNothing(pluginPAR)) Then
            pluginPAR.Redo()
        End If

        If (Not IsNothing(pluginEVT)) Then
            pluginEVT.Redo()
        End If

        If (Not IsNothing(pluginTXT)) Then
            pluginTXT.Redo()
        End If

        If (Not IsNothing(pluginMOD)) Then
            pluginMOD.Redo()
        End If

    End Sub



    Private Sub MDIParent_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' If another handler has already cancelled the close, nothing is done.
        If (e.Cancel) Then Exit Sub
        ' The two close steps run in order and the second runs only if the first succeeds. Either
        ' one returning False keeps the window open.
        If (Not FileClose_YSS()) Then
            e.Cancel = True
            Exit Sub
        End If
        If (Not FileClose_YSSCheck()) Then
            e.Cancel = True
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' プラグインの呼び出し処理
    ''' </summary><remarks></remarks>
    Private Sub MDIParent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Each add-in is found by interface type and created with this form as its host, and its
        ' events are bound straight away. Several add-ins share one handler: Communication_Request
        ' serves the event, module, monitor, detail and check add-ins, and ChangedUndoRedo serves
        ' the text, event and module editors. The undo and redo buttons therefore show whichever
        ' add-in reported last.
        Dim infotxt As PluginInfo = PluginInfo.FindAddin_Addin(GetType(ICYVILOR))
        If (Not IsNothing(infotxt)) Then
            pluginTXT = infotxt.CreateInstance(Me)
            AddHandler pluginTXT.TextProgramDataFix, AddressOf TextProgramDataFix
            AddHandler pluginTXT.TextProgramDataCompileCheck, AddressOf TextProgramDataCompileCheck
            AddHandler pluginTXT.ShowCompileErrorList, AddressOf ShowCompileErrorList
            AddHandler pluginTXT.TextProgramFormClosed, AddressOf TextProgramFormClosed
            AddHandler pluginTXT.ChangedUndoRedo, AddressOf ChangedUndoRedo
            AddHandler pluginTXT.ControlFuncFix, AddressOf ControlFuncFix
            ' The text add-in asks the host for its save name through this event. GetTextFileName
            ' answers with the work data's file name.
            AddHandler pluginTXT.GetSaveFileName, AddressOf GetTextFileName
        End If

        'データコンパイルAddinの読み込み
        Dim infocmp As PluginInfo = PluginInfo.FindAddin_Addin(GetType(IGARVOVEX))
        If (Not IsNothing(infocmp)) Then
            pluginCMP = infocmp.CreateInstance_CMP(Me)

        End If

        'イベントデータ設定Addinの読み込み
        Dim infoevt As PluginInfo = PluginInfo.FindAddin_Addin(GetType(ISOLRELIX))
        If (Not IsNothing(infoevt)) Then
            pluginEVT = infoevt.CreateInstance_EVT(Me)
            AddHandler pluginEVT.EventDataFix, AddressOf EventDataFix
            AddHandler pluginEVT.CommRequest, AddressOf Communication_Request
            AddHandler pluginEVT.ChangedUndoRedo, AddressOf ChangedUndoRedo
            AddHandler pluginEVT.MockEventForm_FormClosed, AddressOf MockEventForm_FormClosed

        End If

        'モジュールデータAddinの読み込み
        Dim infomod As PluginInfo = PluginInfo.FindAddin_Addin(GetType(ITELDATOR))
        If (Not IsNothing(infomod)) Then
            pluginMOD = infomod.CreateInstance_MOD(Me)
            AddHandler pluginMOD.ModuleDataFix, AddressOf ModuleDataFix
            AddHandler pluginMOD.CommRequest, AddressOf Communication_Request
            AddHandler pluginMOD.TextProgramDataCompileCheck, AddressOf TextProgramDataCompileCheck
            AddHandler pluginMOD.ShowCompileErrorList, AddressOf ShowCompileErrorList
            AddHandler pluginMOD.ChangedUndoRedo, AddressOf ChangedUndoRedo
            AddHandler pluginMOD.InitializeModuleData, AddressOf InitializeModuleData
            AddHandler pluginMOD.ChangeProgramWarningcheck, AddressOf CancelProgramWarningcheck
            AddHandler pluginMOD.ChangeMonitorvalueType, AddressOf ChangeMonitorvalueType
            AddHandler pluginMOD.PartsSaveDialog, AddressOf ShowPartsSaveDialog
            AddHandler pluginMOD.PartsFileSave, AddressOf PartsFileSave
            AddHandler pluginMOD.PartsFileRead, AddressOf PartsFileRead
            ' All of the module add-in's parts dialog, save, read and replace requests are handled
            ' by the host.
            AddHandler pluginMOD.ReplaceModulePartsData, AddressOf ReplaceModeluPartsData
        End If

        'パラメータ設定Addinの読み込み
        Dim infopar As PluginInfo = PluginInfo.FindAddin_Addin(GetType(IELLEZA))
        If (Not IsNothing(infopar)) Then
            pluginPAR = infopar.CreateInstance_PAR(Me)
            AddHandler pluginPAR.DataSheetFix, AddressOf DataSheetFix
            AddHandler pluginPAR.ParameterDataFix, AddressOf ParameterDataFix
        End If

        '手動コントロールAddinの読み込み
        Dim infomnt As PluginInfo = PluginInfo.FindAddin_Addin(GetType(ISYVEVIA))
        If (Not IsNothing(infomnt)) Then
            pluginMNT = infomnt.CreateInstance_MNT(Me)
            AddHandler pluginMNT.CommRequest, AddressOf Communication_Request
            AddHandler pluginMNT.ChangeMonitorvalueType, AddressOf ChangeMonitorvalueType
        End If

        'タイムチャート、DI/AIモニタ、TPモニタAddinの読み込み
        Dim infoblk As PluginInfo = PluginInfo.FindAddin_Addin(GetType(IYSS_BLK))
        If (Not IsNothing(infoblk)) Then
            pluginBLK = infoblk.CreateInstance_BLK(Me)
            AddHandler pluginBLK.CommRequest, AddressOf Communication_Request
            AddHandler pluginBLK.ChangeMonitorvalueType, AddressOf ChangeMonitorvalueType
        End If

        'ＹＳＰ操作Addinの読み込み
        Dim infoYsp As PluginInfo = PluginInfo.FindAddin_Addin(GetType(IYSS_YSP))
        If (Not IsNothing(infoYsp)) Then
            pluginYSP = infoYsp.CreateInstance_YSP(Me)

        End If

        'ファイル操作Addinの読み込み
        ' External Fileアドインの追加	2011.3.10 [ShowCommunicationForm]
        Dim infocnv As PluginInfo = PluginInfo.FindAddin_Addin(GetType(ITELDATEC))
        If (Not IsNothing(infocnv)) Then
            pluginCNV = infocnv.CreateInstance_CNV(Me)
            ' Completes the YS100 upload flow started by YS100AllApploadToolStripMenuItem_Click.
            AddHandler pluginCNV.getYS100Data, AddressOf YS100CommForm_getYS100Data
        End If

        'チェックモード Addinの読み込み
        Dim infochk As PluginInfo = PluginInfo.FindAddin_Addin(GetType(ILANNOMEX))
        If (Not IsNothing(infochk)) Then
            pluginCHK = infochk.CreateInstance_CHK(Me)
            AddHandler pluginCHK.CommRequest, AddressOf Communication_Request
            AddHandler pluginCHK.CheckEnd, AddressOf CheckEnd
        End If

        'ＹＳ１０００の起動にもっていく

        '-------------------------------------------------
        ' 終了時にProgressBarメニューのVisibleをFalseにする
        '-------------------------------------------------
        ProgressBar_End()

        ' スプラッシュスクリーンの表示
        ShowStartForm()
        '-------------------------------------------------
        ' ＣＡＮバスドライバクラスの生成
        '-------------------------------------------------
        CreateCommInstance()
        '-------------------------------------------------
        ' ＸＭＬからＹＳソフトの設定を読み込む(現状はこのプログラム内で読み取り、変数にSettingする)
        '-------------------------------------------------
        ReadYSSettingXML()
        '-------------------------------------------------
        ' メニュー
        '-------------------------------------------------
        'デフォルトで全てメニューBar クリッカブル設定(Enableプロパティ）をFALSE
        SetMenuEnabled()                               'これは、イベントがあまり無くても遅い。確認のため　20100811

        ' The startup steps run after every add-in is created. First the progress bar is hidden
        ' and the splash screen is shown. Then the communication instance is created, the XML
        ' settings are read, and the menus are disabled. Last, the New and Open buttons are
        ' switched off on their own, whatever SetMenuEnabled left them as.
        NewToolStripButton.Enabled = False             'ツールバー「新規作成」使用不可（起動時)

        OpenToolStripButton.Enabled = False            ' 　　　　「ファイル読込み」使用不可（起動時）

    End Sub

    Private Sub GetTextFileName(ByRef FileName As String)
        ' ByRef answer to the text add-in's GetSaveFileName event, which reports the current work
        ' data's file name.
        FileName = m_YSS_Data.FileName
    End Sub

    Private Sub ChangedUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean)
        ' The add-in that raised the event sets both toolbar buttons directly.
        UndoToolStripDropDownButton.Enabled = bCanUndo
        RedoToolStripDropDownButton.Enabled = bCanRedo
    End Sub

End Class
