Imports System.Windows.Forms
Imports YSSAddin

Partial Public Class MDIParent
    Implements YSSAddin.IYSS_Host
#Region "インターフェース宣言"
    ''' <summary>
    ''' ファイル名
    '''   未指定時 Nothing
    ''' </summary>
    ''' <remarks>(デフォルト値)</remarks>
    Public Property FilePath() As String Implements YSSAddin.IYSS_Host.FilePath
        Get
            Return _FilePath
        End Get
        Set(ByVal value As String)
            _FilePath = value
            FileName = IO.Path.GetFileName(value)
        End Set
    End Property

    ''' <summary>
    ''' Partsファイル格納場所
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>ローカルフォルダ</remarks>
    Public Property PartsPath() As String Implements YSSAddin.IYSS_Host.PartsPath
        Get
            Dim ksIO As New VELNORIA.XMLIO
            Dim Dirs As New VELNORIA.XMLIO.DirSetting
            ksIO.RoadSetting(Dirs)
            Return Dirs.ComponentsDirPath
        End Get
        Set(ByVal value As String)
            _PartsPath = value
        End Set
    End Property

    ''' <summary>
    ''' EXCELシート情報(配列)
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property TextProgramData() As String() Implements YSSAddin.IYSS_Host.TextProgramData
        Get
            Return m_YSS_Data.TextProgramData
        End Get
        Set(ByVal value() As String)
            m_YSS_Data.TextProgramData() = value
        End Set
    End Property

    ''' <summary>
    ''' 使用言語を返す
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsJapan() As Boolean Implements YSSAddin.IYSS_Host.IsJapan
        Get
            Dim VChk As New LocaleCheck
            Return (VChk.GetLCIDToLanguage() = YSSAddin.IYSS_Host.Language.Japanese)
        End Get
    End Property

    ''' <summary>
    ''' 本体フォーム
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MainForm() As System.Windows.Forms.Form Implements YSSAddin.IYSS_Host.MainForm
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' 制御方法(パラメータ)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ControlFunc() As ControlFunction Implements YSSAddin.IYSS_Host.ControlFunc
        Get
            Return m_YSS_Data.ControlFunc
        End Get
        Set(ByVal value As ControlFunction)
            m_YSS_Data.ControlFunc = value
        End Set
    End Property

    ''' <summary>
    ''' モジュールリスト
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetModuleNode() As System.Windows.Forms.TreeNode Implements YSSAddin.IYSS_Host.GetModuleNode
        Get
            Return _moduleNode
        End Get
    End Property

    ''' <summary>
    ''' モジュール情報
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property ModuleInfoArray() As YSSAddin.ITELDATOR.ModuleInfo() Implements YSSAddin.IYSS_Host.ModuleInfoArray
        Get
            Return strModInfo
        End Get
    End Property

    ''' <summary>
    ''' サブウィンドウ取得用
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property MainDockPanel() As System.Windows.Forms.Panel Implements YSSAddin.IYSS_Host.MainDockPanel
        Get
            Return Nothing

        End Get
    End Property

    ''' <summary>
    ''' モデル固有設定を行うことができるデバッグモード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DebugMode() As Boolean Implements YSSAddin.IYSS_Host.DebugMode
        Get
            Return DebugToolStripMenuItem.Visible
        End Get
    End Property

    ''' <summary>
    ''' 入力モード
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property InputMode() As Boolean Implements YSSAddin.IYSS_Host.InputMode
        Get
            If IsNothing(m_YSS_Data) Then
                Return True
            Else
                Return m_YSS_Data.InputMode
            End If
        End Get
    End Property

    ''' <summary>
    ''' デバッグモード解除をチェック
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DebugPasswordCancel() As Boolean
        Get
            Return PasswordToolStripMenuItem.Checked
        End Get
    End Property

    ''' <summary>
    ''' 隠しモジュール表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DebugModule() As Boolean Implements YSSAddin.IYSS_Host.DebugModule
        Get
            Return SecretModuleToolStripMenuItem.Checked
        End Get
    End Property

    ''' <summary>
    ''' 変数レジスタ表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property DebugRegister() As Boolean Implements YSSAddin.IYSS_Host.DebugRegister
        Get
            Return SecretRegisterToolStripMenuItem.Checked
        End Get
    End Property

    ''' <summary>
    ''' ステータスバー表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property StatusBar_Visible() As Boolean Implements YSSAddin.IYSS_Host.StatusBar_Visible
        Get
            Return StatusStrip1.Visible
        End Get
        Set(ByVal value As Boolean)
            StatusStrip1.Visible = value
            StatusBarToolStripMenuItem.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' ツールバー表示
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property ToolBar_Visible() As Boolean Implements YSSAddin.IYSS_Host.ToolBar_Visible
        Get
            Return ToolStripPanelTop.Visible
        End Get
        Set(ByVal value As Boolean)
            ToolStripPanelTop.Visible = value
            ToolStripPanelLeft.Visible = value
            ToolStripPanelBottom.Visible = value
            ToolStripPanelRight.Visible = value
            ToolBarToolStripMenuItem.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' サブウィンドウ表示プロパティ
    ''' </summary>
    ''' <param name="WindowType"></param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VisibleWindow(ByVal WindowType As YSSAddin.IYSS_Host.TypeSubWindow) As Boolean Implements YSSAddin.IYSS_Host.VisibleWindow
        Get
            Return SubWindowPanel1.VisibleWindow(WindowType)
        End Get
        Set(ByVal value As Boolean)
            SubWindowPanel1.VisibleWindow(WindowType) = value
        End Set
    End Property

    ''' <summary>
    ''' プログラム方式(手打ち・自動)取得
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property GetProgramingType() As YSSAddin.IYSS_Host.ProgramType Implements YSSAddin.IYSS_Host.GetProgramingType
        Get
            If IsNothing(m_YSS_Data) Then Return ProgramType.Modules
            Return m_YSS_Data.SystemData.Program_Type

        End Get
    End Property
#End Region

    ''' <summary>
    ''' リビジョンセット
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property VELNORIA_Rev As String
        Get
            Return _VELNORIARev
        End Get
        Set(ByVal value As String)
            _VELNORIARev = value
        End Set
    End Property

    ''' <summary>
    ''' フォーム上ダイヤログ結果設定
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property CommFormDlgRet() As DialogResult
        Get
            Return _Dret
        End Get
        Set(ByVal value As System.Windows.Forms.DialogResult)
            _Dret = value

        End Set
    End Property

#Region "ファイルメニュー"
    ''' <summary>
    ''' 新規開く
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NewToolStripMenuItem.Click, NewToolStripButton.Click
        If VELNORIAToolType = TOOL_TYPE.YS1000_Setting Then
            If FileClose_YSS() = False Then
                MsgBox(My.Resources.MSG_ABORT_NEWPROGRAMCANCEL, vbOKOnly + vbInformation)
                Exit Sub
            End If
            If IsNothing(m_YSS_Data) = False Then
                Dim mode As Boolean = m_YSS_Data.InputMode
                m_YSS_Data.Initialize()
                m_YSS_Data.DebugPasswordCancel = PasswordToolStripMenuItem.Checked
                FileName = m_YSS_Data.FileName
                m_YSS_Data.InputMode = mode
                RemoveWindow(TypeSubWindow.FileWindow)
            End If
            ShowSystemdataForm(SystemdataForm.ShowMode.NewMode)
        ElseIf VELNORIAToolType = TOOL_TYPE.YS1000_Support Then
            pluginCHK.NewToolStripButton_Click()
        End If
    End Sub
    ''' <summary>
    ''' 読込む
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OpenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenToolStripMenuItem.Click
        FileOpen_YSS(m_YSS_Data, False)
    End Sub
    ''' <summary>
    ''' サンプルを読込む
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OpenSampleFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OpenSampleFileToolStripMenuItem.Click
        FileOpen_YSS(m_YSS_Data, True)
    End Sub
    ''' <summary>
    ''' 閉じる
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        FileClose_YSS()
    End Sub
    ''' <summary>
    ''' 上書き保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SaveToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveToolStripMenuItem.Click
        Dim ovrRet = FileSave_YSS(True, GetRunForm(), False)

    End Sub
    ''' <summary>
    ''' 名前を付けて保存
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveAsToolStripMenuItem.Click
        Dim ovrRet = FileSave_YSS(True, GetRunForm(), True)
    End Sub
    ''' <summary>
    ''' 比較
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CompareToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompareToolStripMenuItem.Click
        If MdiChildren.Length > 0 Then
            ''比較元 or 比較先どちらかのウィンドウが開いていたら・・・（エラートーストを表示)
            MsgBox(My.Resources.MSG_CLOSEWIN_COMPARE, vbOKOnly + vbInformation)
        Else
            ShowCompareForm(CompareForm.WindowType.FileCompare)
        End If

    End Sub
    ''' <summary>
    ''' 印刷
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PrintToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintToolStripMenuItem.Click
        PrintPreview()
    End Sub
    ''' <summary>
    ''' UserFileのパスワード設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UserfilePasswordToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserfilePasswordToolStripMenuItem.Click
        Dim strUserFilePass As String
        Dim md5 As md5
        Dim Selected_fullFilePath As String = ""

        Dim MessageCode As MsgMode = MsgMode.PwdSetCancel
        Dim YSSData As YSS_Data = New YSS_Data
        md5 = New md5
        Try
            Dim ksIO As New XMLIO
            Dim Dirs As New XMLIO.DirSetting
            ksIO.RoadSetting(Dirs)

            Dim strDir As String = Dirs.UsrFileDirPath
            Selected_fullFilePath = ShowOpenFileDialog(My.Resources.WINDOW_TEXT_USERFILE_PASS, strDir, "", "")
            If Selected_fullFilePath = "" Then Exit Sub

            Decompression(Selected_fullFilePath, YSSData, "sys")

            strUserFilePass = YSSData.SystemData.Password
            If strUserFilePass = "" Then
                If MsgBox(My.Resources.MSG_USERFILE_SET, vbQuestion + vbYesNo, Me.Text) = vbYes Then
                Else
                    Exit Sub
                End If
            Else
                Dim pwdForm As PasswordForm = New PasswordForm
                pwdForm.MaxLength = 8
                pwdForm.Password = strUserFilePass
                If pwdForm.ShowDialog(PasswordForm.WindowType.ChkUserFilePass) <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
                If MsgBox(My.Resources.MSG_USERFILE_CHANGE, vbQuestion + vbYesNo, Me.Text) = vbYes Then
                Else
                    Exit Sub
                End If
            End If

            Dim passForm As PasswordForm = New PasswordForm
            passForm.MaxLength = 8
            If passForm.ShowDialog(PasswordForm.WindowType.UserFilePass) <> Windows.Forms.DialogResult.OK Then
                Exit Sub
            End If

            Dim Currentpassword As String = passForm.Password
            If Currentpassword = "" Then
                YSSData.SystemData.Password = ""
            Else
                YSSData.SystemData.Password = md5.getMd5Hash(passForm.Password)
            End If

            Dim FileIO As New clsFileIO
            Dim strDrive As String = IO.Path.GetDirectoryName(Selected_fullFilePath)
            Dim strFileName As String = IO.Path.GetFileNameWithoutExtension(Selected_fullFilePath)
            Dim strPath As String = strDrive & "\" & strFileName & ".sys"
            If FileIO.SystemDataWrite(strPath, YSSData.SystemData) = False Then Exit Sub

            Compression(Selected_fullFilePath, strPath, IO.FileMode.Truncate)

            If YSSData.SystemData.Password = "" Then
                MessageCode = MsgMode.PwdNotSet
            Else
                MessageCode = MsgMode.PwdSetComplete
            End If
        Catch ex As Exception

        Finally
            strUserFilePass = ""
            Select Case MessageCode
                Case MsgMode.PwdNotSet
                    strUserFilePass = My.Resources.MSG_USERFILE_NOTSET
                Case MsgMode.PwdSetCancel
                    strUserFilePass = My.Resources.MSG_USERFILE_DISCONTINUE
                Case MsgMode.PwdSetComplete
                    strUserFilePass = My.Resources.MSG_USERFILE_COMPLETE
            End Select

            MsgBox(strUserFilePass, vbInformation + vbOKOnly, Me.Text)
        End Try
    End Sub
    ''' <summary>
    ''' 終了
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        If FileClose_YSS() Then Me.Close()
    End Sub
#End Region

#Region "表示メニュー"

    Private Sub Check_PathToolStripMenuItem_Click(sender As Object, e As EventArgs)
        Dim fmPath As New PathForm
        fmPath.CheckSupportFlg = True

        If fmPath.ShowDialog() = Windows.Forms.DialogResult.OK Then

        End If
    End Sub

    ''' <summary>
    ''' パス設定
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub PathToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PathToolStripMenuItem.Click
        Dim fmPath As New PathForm

        If fmPath.ShowDialog() = Windows.Forms.DialogResult.OK Then

        End If

    End Sub

#End Region

#Region "編集"

    ''' <summary>
    ''' 編集メニュー表示と対象リセット
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UndoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoToolStripMenuItem.Click
        SendUndo()
    End Sub
    Private Sub RedoToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RedoToolStripMenuItem.Click
        SendRedo()
    End Sub
    Private Sub CutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CutToolStripMenuItem.Click
        SendCut()
    End Sub

    Private Sub CopyToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopyToolStripMenuItem.Click
        SendCopy()
    End Sub

    Private Sub PasteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PasteToolStripMenuItem.Click
        SendPaste()
    End Sub

#End Region

#Region "ツール　表示選択"

    ''' <summary>
    ''' ファイルウィンドウ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub FileWindowToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FileWindowToolStripMenuItem.Click
        VisibleWindow(TypeSubWindow.FileWindow) = FileWindowToolStripMenuItem.Checked
    End Sub

    ''' <summary>
    ''' ツールバーの表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ToolBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolBarToolStripMenuItem.Click
        ToolBar_Visible = ToolBarToolStripMenuItem.Checked
    End Sub
    ''' <summary>
    ''' ステータスバーの表示
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub StatusBarToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles StatusBarToolStripMenuItem.Click
        StatusBar_Visible = StatusBarToolStripMenuItem.Checked
    End Sub

#End Region

#Region "通信処理"

    Private Sub InputModeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles InputModeToolStripMenuItem.Click
        If IsNothing(m_YSS_Data) = False Then
            m_YSS_Data.InputMode = Me.InputModeToolStripMenuItem.Checked
            ChangeInputMode()
        End If
    End Sub

    ''' <summary>
    ''' プラグインコントロールのモード変更
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ChangeInputMode()


        If IsNothing(pluginMOD) = False Then
            pluginMOD.ChangeInputMode(Me.InputMode)
        End If
        If IsNothing(pluginPAR) = False Then
            pluginPAR.ChangeInputMode(Me.InputMode)
        End If
        If IsNothing(pluginTXT) = False Then
            pluginTXT.ChangeInputMode(Me.InputMode)
        End If
        If IsNothing(pluginEVT) = False Then
            pluginEVT.ChangeInputMode(Me.InputMode)
        End If

    End Sub


    Private Sub CommunicationToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles CommunicationToolStripMenuItem.DropDownOpening
        SetMenuEnabled()
    End Sub

    Private Function UploadCheck() As Boolean
        If IsNothing(m_YSS_Data) Then Return False
        If MdiChildren.Length > 0 Then
            ''比較元 or 比較先どちらかのウィンドウが開いていたら・・・（エラートーストを表示)
            MsgBox(My.Resources.MSG_CLOSEWIN_UPLOAD, vbOKOnly + vbInformation)
            MsgBox(My.Resources.MSG_ABORT_UPLODA, vbOKOnly + vbInformation)
            Return False
        End If

        _tmp_YSS_Data = m_YSS_Data.Clone

        Return True

    End Function

    ''' <summary>
    ''' パラメータデータダウンロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ParameterDownloadToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ParameterDownloadToolStripMenuItem.Click
        If IsNothing(m_YSS_Data) Then Exit Sub

        If Download_A(False) = False Then
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, vbOKOnly + vbInformation)
            Exit Sub
        End If

        ShowCommunicationForm(CommunicationFormOopenType.Download_Parameter, SystemData.USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' パラメータデータアップロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UploadParameterDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadParameterDataToolStripMenuItem.Click
        Dim ParaVer As String = ""
        If IsNothing(m_YSS_Data) = False Then ParaVer = SystemData.USE_PARA_VER

        If UploadCheck() Then
            ShowCommunicationForm(CommunicationFormOopenType.Upload_Parameter, ParaVer)
        End If
    End Sub
    ''' <summary>
    ''' イベントデータダウンロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EventDownloadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles EventDownloadToolStripMenuItem.Click
        If IsNothing(m_YSS_Data) Then Exit Sub

        If Download_A(False) = False Then
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, vbOKOnly + vbInformation)
            Exit Sub
        End If

        ShowCommunicationForm(CommunicationFormOopenType.Download_Event, SystemData.USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' イベントデータアップロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EventUploadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadEventdataToolStripMenuItem.Click
        Dim ParaVer As String = ""
        If IsNothing(m_YSS_Data) = False Then ParaVer = SystemData.USE_PARA_VER

        If UploadCheck() Then
            ShowCommunicationForm(CommunicationFormOopenType.Upload_Event, ParaVer)
        End If
    End Sub
    ''' <summary>
    ''' ユーザープログラムデータダウンロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UserProgramDownloadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UserProgramDownloadToolStripMenuItem.Click

        If IsNothing(m_YSS_Data) Then Exit Sub

        If Download_A(True) = False Then
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, vbOKOnly + vbInformation)
            Exit Sub
        End If

        Dim OpenType As CommunicationFormOopenType = CommunicationFormOopenType.Download_ModuleProgram
        If m_YSS_Data.SystemData.Program_Type = 0 Then
            OpenType = CommunicationFormOopenType.Download_TextProgram
        End If
        ShowCommunicationForm(OpenType, SystemData.USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' ユーザープログラムデータアップロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UploadUserProgramDataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadUserProgramDataToolStripMenuItem.Click
        Dim ParaVer As String = ""
        If IsNothing(m_YSS_Data) = False Then ParaVer = SystemData.USE_PARA_VER
        If UploadCheck() Then
            Dim OpenType As CommunicationFormOopenType = CommunicationFormOopenType.Upload_ModuleProgram
            If m_YSS_Data.SystemData.Program_Type = 0 Then
                OpenType = CommunicationFormOopenType.Upload_TextProgram
            End If
            ShowCommunicationForm(OpenType, ParaVer)
        End If
    End Sub
    ''' <summary>
    ''' 一括ダウンロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AllDownloadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AllDownloadToolStripMenuItem.Click
        Dim setCheck As Boolean = False
        If IsNothing(m_YSS_Data) Then Exit Sub

        setCheck = (m_YSS_Data.SystemData.Model = YS_Model.YS1700 Or
                    m_YSS_Data.SystemData.Model = YS_Model.YS1700) And
                    m_YSS_Data.SystemData.ControllerMode = ControllerModes.ProgramableMode

        If Download_A(setCheck) = False Then
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, vbOKOnly + vbInformation)
            Exit Sub
        End If

        ShowCommunicationForm(CommunicationFormOopenType.Download_AllParameter, SystemData.USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' 一括アップロード
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub UploadAlldataToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UploadAlldataToolStripMenuItem.Click
        Dim Ans As MsgBoxResult = MsgBoxResult.No
        If IsNothing(m_YSS_Data) Then Exit Sub

        If m_YSS_Data.ParameterData.Length > 1 Then
            '許可・密許可モードの場合は保存していない
            ''保存確認
            If m_YSS_Data.SystemData.IsLowLevelPassword = False Then
                Ans = MsgBox(My.Resources.MSG_Q_UPLOAD, vbYesNoCancel + vbQuestion, Nothing)
            End If

            Select Case Ans
                Case vbYes
                    ''データセット
                    If FileSave_YSS(True, GetRunForm(), False) = False Then
                        MsgBox(My.Resources.MSG_ABORT_UPLODA, vbOKOnly + vbInformation)
                        Exit Sub
                    End If
                Case vbNo
                    ''何もしない
                Case vbCancel
                    MsgBox(My.Resources.MSG_ABORT_UPLODA, vbOKOnly + vbInformation)
                    Exit Sub
            End Select
        End If

        ''そのほかのウィンドウのデータ更新
        UpdataModifiedAllWindow(FileType.AllSettingData)

        'アップロード直前にファイルを閉じる
        If FileClose_YSS() = False Then Exit Sub

        ShowCommunicationForm(CommunicationFormOopenType.Upload_AllParameter, m_YSS_Data.SystemData.USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' 比較
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CompareToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CompareToolStripMenuItem1.Click
        If MdiChildren.Length > 0 Then
            ''比較元 or 比較先どちらかのウィンドウが開いていたら・・・（エラートーストを表示)
            MsgBox(My.Resources.MSG_CLOSEWIN_COMPARE, vbOKOnly + vbInformation)
        Else
            ShowCompareForm(CompareForm.WindowType.CommCompare)
        End If
    End Sub
    ''' <summary>
    ''' 模擬入力
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub MockEventDisplayToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MockEventDisplayToolStripMenuItem.Click
        If MonitorCheck(CommunicationFormOopenType.MockEvent) Then ShowCommunicationForm(CommunicationFormOopenType.MockEvent, SystemData.USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' レジスタモニタ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub RegisterMonitorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterMonitorToolStripMenuItem.Click
        If MonitorCheck(CommunicationFormOopenType.Monitor_Register) Then ShowCommunicationForm(CommunicationFormOopenType.Monitor_Register, SystemData.USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' 軸チューニング
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TuningToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TuningToolStripMenuItem.Click
        If MonitorCheck(CommunicationFormOopenType.Monitor_Tuning) Then ShowCommunicationForm(CommunicationFormOopenType.Monitor_Tuning, SystemData.USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' コントロールブロックモニタ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ControlBlockMonitorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ControlBlockMonitorToolStripMenuItem.Click
        If MonitorCheck(CommunicationFormOopenType.Monitor_CTLBlock) Then ShowCommunicationForm(CommunicationFormOopenType.Monitor_CTLBlock, SystemData.USE_PARA_VER)
    End Sub
    ''' <summary>
    ''' モジュールモニタ
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ModuleMonitorToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ModuleMonitorToolStripMenuItem.Click
        If MonitorCheck(CommunicationFormOopenType.Monitor_Module) Then ShowCommunicationForm(CommunicationFormOopenType.Monitor_Module, SystemData.USE_PARA_VER)
    End Sub

    ''' <summary>
    ''' モニターフォームを開くことが可能かチェック
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function MonitorCheck(ByVal OpenType As CommunicationFormOopenType) As Boolean
        Dim msg As String = ""
        Select Case OpenType
            Case CommunicationFormOopenType.MockEvent
                ''模擬入力は同時に１つ
                '比較元 or 比較先どちらかのウィンドウが開いていたら・・・（エラートーストを表示)
                If MdiChildren.Length > 0 Then
                    msg = My.Resources.MSG_CLOSEWIN_MOCKEVENT
                Else
                    Return True
                End If
            Case CommunicationFormOopenType.Monitor_CTLBlock, CommunicationFormOopenType.Monitor_Register
                ''コントロール・レジスタは同時に一つ
                If WindowStartCheck_ResiterMonitor(OpenType) Then
                    Return True
                Else
                    msg = My.Resources.MSG_CLOSEWIN_MONITOR
                End If

            Case CommunicationFormOopenType.Monitor_Module
                ''モジュールモニタは同時に一つ
                If WindowStartCheck_ModuleMonitor(OpenType) Then
                    Return True
                Else
                    msg = My.Resources.MSG_CLOSEWIN_MONITOR
                End If
            Case CommunicationFormOopenType.Monitor_Tuning
                ''チューニングは同時に1つ
                If MdiChildren.Length > 0 Then
                    msg = My.Resources.MSG_CLOSEWIN_TUNING
                Else
                    Return True
                End If
            Case Else
                Return True
        End Select

        MsgBox(msg, vbOKOnly + vbInformation, Me.Text)
        Return False

    End Function

    Private Function RegisterMonitor_Check(ByVal OpenType As CommunicationFormOopenType) As Boolean

        For Cnt = 0 To MdiChildren.Length - 1
            'レジスタモニター
            If IsNothing(pluginTXT) = False Then
                MdiChildren(Cnt).Equals(pluginTXT)
            End If
            If MdiChildren(Cnt).Equals(pluginTXT) Then
                Beep()
            End If
        Next

        If OpenType = CommunicationFormOopenType.Monitor_Register Then

        End If

    End Function
#End Region

#Region "Mdi:ウィンドウ"
    Private Sub WindowsMenu_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles WindowsMenu.DropDownOpening
        Dim bS As Boolean
        bS = (Me.MdiChildren.Length > 0)
        CascadeToolStripMenuItem.Enabled = bS
        TileVerticalToolStripMenuItem.Enabled = bS
        TileHorizontalToolStripMenuItem.Enabled = bS
        ArrangeIconsToolStripMenuItem.Enabled = bS
    End Sub

    Private Sub CascadeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CascadeToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.Cascade)
    End Sub

    Private Sub TileVerticalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileVerticalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileVertical)
    End Sub

    Private Sub TileHorizontalToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TileHorizontalToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.TileHorizontal)
    End Sub

    Private Sub ArrangeIconsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ArrangeIconsToolStripMenuItem.Click
        Me.LayoutMdi(MdiLayout.ArrangeIcons)
    End Sub

#End Region


    Private Function Download_A(Optional ByVal ExecProgramDownload As Boolean = False) As Boolean
        Dim retPurgeFlg As Boolean = False

        ''MDIChild ウィンドウを全て閉じる
        If Me.MdiChildren.Length > 0 Then

            If MsgBox(My.Resources.MSG_CLOSEWIN_DOWNLOAD, vbOKCancel + vbQuestion) <> vbOK Then
                Return False
            Else
                If Me.MDIChildCloseCheck = False Then Return False

            End If

        End If

        ''ファイルパスが設定されていないと処理が始まらない
        If (Me.IsPasswordLowLevel(True, "")) = False AndAlso (String.IsNullOrEmpty(FilePath) = True) Then
            MsgBox(My.Resources.MSG_NOTHING_FILENAME, vbOKOnly + vbInformation)
            Return False
        End If

        _CompArray.OpeCode = Nothing
        _CompArray.Operand = Nothing

        If ExecProgramDownload = True Then
            If m_YSS_Data.SystemData.Program_Type = 0 Then

                pluginTXT.TextProgramData() = m_YSS_Data.TextProgramData()
                pluginTXT.ControlFunc = m_YSS_Data.ControlFunc
                pluginTXT.FileMaxSize = _FileMaxSize_txt
                pluginTXT.COMP_VER = m_YSS_Data.SystemData.USE_COMP_VER

                If pluginTXT.ModifiedCheck(YSSAddin.ICYVILOR.ModiChkType.Download, retPurgeFlg, Me.Text, False, m_YSS_Data.TextProgramData, m_YSS_Data.ControlFunc) = False Then
                    Return False
                End If
            Else
                pluginMOD.Host = Me
                pluginMOD.ControlFunc = m_YSS_Data.ControlFunc
                pluginMOD.SheetInfos = m_YSS_Data.Module_SheetInfo
                pluginMOD.PartsInfos = m_YSS_Data.Module_PartsInfo
                pluginMOD.InputMode = m_YSS_Data.InputMode
                pluginMOD.PARA_VER = m_YSS_Data.SystemData.USE_PARA_VER
                pluginMOD.COMP_VER = m_YSS_Data.SystemData.USE_COMP_VER
                pluginMOD.MAX_FileSize = _FileMaxSize_mod
                pluginMOD.MaxByte_Comment = _MaxByte_Comment
                pluginMOD.CommSet = CommSet
                pluginMOD.MaxByte_PageTitle = _MaxByte_PageTitle
                pluginMOD.UserProgramname = m_YSS_Data.SystemData.UserProgramName
                pluginMOD.CancelProgramWarningCheck =
                    m_YSS_Data.CancelProgramWarningcheck

                If pluginMOD.ModifiedCheck(YSSAddin.ITELDATOR.ModiChkType.FileSave, True) = False Then
                    Return False
                End If
            End If
        End If
        Return True

    End Function
End Class
