' Gathers the communication form's pre-flight checks and command building for a controller link.
' It shows the stored port settings, starts and stops the 50 ms sequence timer, and uses message
' boxes to decide whether a download, upload, monitor or compare may go ahead. Download_A2, B, B2
' and C each tell the user why before returning False, and Download2 runs after the transfer to
' reload controller state and queue a program-mode read. Check_CommWriting, Check_ControllerMode
' and Check_ProgramPassword are shared by several checks, and the password check can change the
' shared _UserProgramPassword and _SysData.IsLowLevelPassword. The AddCommand helpers append
' entries to a CommExecType command array, and the GetDivide functions cut a ROM image into
' address-tagged blocks whose odd byte counts are rounded up to even.
Imports YSSAddin

Partial Public Class CommunicationForm
    Inherits Form


    ''' <summary>通信設定をフォームに表示します。</summary>
    Private Sub DispCommSets()
        ' The four ROM restore and check open types show Front_CommPort_Check, so the front port
        ' used for these checks is kept apart from the normal Front_CommPort; every other open
        ' type shows Front_CommPort.
        If OpenType = IYSS_Host.CommunicationFormOopenType.Restore1700Rom Or _
            OpenType = IYSS_Host.CommunicationFormOopenType.Check_Use1700Rom Or _
            OpenType = IYSS_Host.CommunicationFormOopenType.Check_NonUse1700Rom Or _
            OpenType = IYSS_Host.CommunicationFormOopenType.Compile_And_Restore1700Rom Then
            Me.ComboBoxFront_Serial.SelectedItem = _CommSet.Front_CommPort_Check
        Else
            Me.ComboBoxFront_Serial.SelectedItem = _CommSet.Front_CommPort
        End If
        Me.ComboBoxRS485_Serial.SelectedItem = _CommSet.Rs_CommPort
        Me.ComboBoxStop_Bit.SelectedItem = _CommSet.Rs_STP
        ' Parity is selected by index, so Rs_PRI must be a position within the ComboBoxParity
        ' list, whereas the other RS-485 settings are matched by item value.
        Me.ComboBoxParity.SelectedIndex = _CommSet.Rs_PRI
        Me.ComboBoxBoud_Rate.SelectedItem = _CommSet.Rs_BPS
        Me.ComboBoxData_Length.SelectedItem = _CommSet.Rs_DLN
        Me.ComboBoxAddress.SelectedItem = _CommSet.Rs_ADR
        Dim IPStr As String = ""
        ' IPCheck fills IPStr through its second argument, and the masked box receives that result
        ' rather than Et_IP as stored.
        Call Mdi.IPCheck(_CommSet.Et_IP, IPStr)
        Me.MaskedTextBoxEthernet_Serial.Text = IPStr
        Me.ComboBoxSerialaddress.SelectedItem = _CommSet.Et_ADR
        Dim nPort As Integer = 0
        ' A port that does not parse as an Integer is replaced by "502" in _CommSet itself, so
        ' simply displaying the settings changes the stored value; it also keeps the Hex
        ' conversion below from receiving non-numeric text.
        If Integer.TryParse(_CommSet.Et_lPort, nPort) = False Then
            _CommSet.Et_lPort = "502"
        End If
        Me.TextBoxDecimal.Text = _CommSet.Et_lPort
        ' Hex converts the port string to a number and renders it in hexadecimal padded to four
        ' digits, e.g. "502" becomes "1F6" and then "01F6"; results of five or more hex digits are
        ' left as they are.
        Me.TextBoxHex.Text = Hex(_CommSet.Et_lPort).PadLeft(4, "0")
        ' The decimal radio button is checked whatever the previous choice was, matching
        ' TextBoxDecimal as the box just written.
        Me.RadioButtonDec.Checked = True

        Select Case _CommSet.CommType
            Case IYSS_Host.CommunicationType.Front
                Me.RadioButtonFront.Checked = True
            Case IYSS_Host.CommunicationType.RS485
                Me.RadioButtonRS485.Checked = True
            Case IYSS_Host.CommunicationType.Ethernet
                Me.RadioButtonEthernet.Checked = True
            ' An unrecognised CommType is shown as Front, the same as the Front case.
            Case Else
                Me.RadioButtonFront.Checked = True
        End Select

    End Sub

    ''' <summary>通信ウィンドウを閉じます。</summary>
    Private Sub ExitCommWindow()
        ' The timer is stopped before Close so no further sequence tick runs against a form that
        ' is closing.
        StopCommCycle()
        Me.Close()
    End Sub

    ''' <summary>通信シーケンスの開始</summary>
    Private Sub StartCommCycle()
        ' Progress and controller status are reset before the timer is enabled, so the first tick
        ' sees them initialised.
        Call InitProgressBar()
        EnabledController_Status(True)
        'Stopボタン有効化
        Call Enabled_ExecButton(True)
        ' _CommRequestTime is stamped with the current time here and moved one minute forward in
        ' StopCommCycle; these are the two places in this file that write it.
        _CommRequestTime = Now
        'タイマースタート
        Me.TimerSequence.Interval = 50
        Me.TimerSequence.Enabled = True
    End Sub

    ''' <summary>通信シーケンスを終了する時に呼び出す。</summary>
    Private Sub StopCommCycle()
        ' The request time is shifted forward one minute rather than reset, and only then is the
        ' timer halted.
        _CommRequestTime = _CommRequestTime.AddMinutes(1)
        Me.TimerSequence.Stop()
        Me.TimerSequence.Enabled = False
    End Sub

    ''' <summary>
    ''' Download前のチェック(A-2)
    ''' </summary>
    ''' <remarks>[停止中]でなければdownload出来ないので、
    ''' メッセージを出して初期画面へ移る</remarks>
    ''' <returns>[停止中]であればTrue</returns>
    Private Function Download_A2(Optional ByVal IsSysCheck As Boolean = True) As Boolean
        Dim Result As Boolean
        ' The writing-in-progress check runs first, so while the link is busy writing the user
        ' sees that message and none of the later ones.
        Result = Check_CommWriting()
        If Result = False Then
            Return False
        End If

        ' _RSDISP must equal 1 for the download to go on; any other value shows the stop request
        ' (the erase wording for Check_Use1700Rom) and returns False.
        If _RSDISP <> 1 Then
            If OpenType = IYSS_Host.CommunicationFormOopenType.Check_Use1700Rom Then
                MsgBox(My.Resources.MSG_STOP_CECK_ERASE, MsgBoxStyle.Information, Me.Text)
            Else
                MsgBox(My.Resources.MSG_STOP_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            End If

            'ButtonSTOPからフォーカスが外れる場合あり
            'したがってメッセージを表示してからフォーカスを当てる
            Me.ButtonSTOP.Focus()

            Return False
        End If

        ' Passing IsSysCheck = False skips the system data comparison entirely, leaving only the
        ' writing and stopped checks.
        If IsSysCheck Then
            ' bPasswordLowLevel stays False unless the form was opened for DownloadSystem, so
            ' every other open type compares system data with that flag off.
            Dim bPasswordLowLevel As Boolean = False
            '---- 「通信」から起動されたとき ----
            If _OpenType = IYSS_Host.CommunicationFormOopenType.DownloadSystem Then


                '操作レベルのパスワードが一致するか
                '---- 一致しない場合、本番機から「システムデータ」を落としているか？ ----
                bPasswordLowLevel = Mdi.IsPasswordLowLevel(True, "")
            End If
            ' When the tool's system data differs from the controller's, the method returns False
            ' whether or not the user chooses to open the system data screen.
            If Not Mdi.CompareSystemDataYS(_SysData, bPasswordLowLevel) Then
                If MsgBox(My.Resources.MSG_DIFFSYSTEM_DOWNLOAD, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Yes Then
                    '---- [OK]応答の場合、「システムデータ」画面へ遷移 ----
                    Mdi.ShowDialogSystemdataForm()
                End If
                Return False
            End If
        End If

        Return True

    End Function


    ''' <summary>
    ''' Download前のチェック(B)
    ''' </summary>
    ''' <remarks>「通信中である」・・・0x0071レジスタdata_of_changeが'0'
    ''' => 1700では無視するので、関数をコールしない
    ''' </remarks>
    Private Function Download_B() As Boolean
        ' A differing controller mode only asks the user: Yes lets the download continue despite
        ' the mismatch, No cancels it. Models other than YS1700 and YS830 pass, since
        ' Check_ControllerMode returns True for them.
        If Check_ControllerMode() = False Then
            If MsgBox(My.Resources.MSG_CHANGE_CTLMODE, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.No Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Download前のチェック(B2)
    ''' </summary>
    Private Function Download_B2() As Boolean
        If _SysData.Model = IYSS_Host.YS_Model.YS1700 Or _
           _SysData.Model = IYSS_Host.YS_Model.YS830 Then
            ' For YS1700 and YS830, ContMode must be 0; any other model returns True without
            ' ContMode being looked at.
            If _SysData.ContMode <> 0 Then
                'モニタモード以外の時は、ダウンロードしない
                MsgBox(My.Resources.MSG_DIFF_PROGMODE, MsgBoxStyle.Information, Me.Text)
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Download前のチェック(C)
    ''' </summary>
    Private Function Download_C() As Boolean
        Dim strMSG As String
        Dim strCheckVersion As String = ""

        ' The checks below apply only to a YS1700 in programmable mode; every other model or mode
        ' returns True at once.
        If Mdi.SystemData.Model = IYSS_Host.YS_Model.YS1700 And Mdi.SystemData.ControllerMode = IYSS_Host.ControllerModes.ProgramableMode Then

            Dim UserProgramName As String = Mdi.SystemData.UserProgramName
            ' A missing user program name stops the download before any path, version or compile
            ' check is made.
            If String.IsNullOrEmpty(UserProgramName) Then
                MsgBox(My.Resources.MSG_NONE_USERPROGNAME, MsgBoxStyle.Information, Me.Text)
                Return False
            End If

            Dim strSrcPath As String = String.Empty

            Dim pathcheck As String
            Dim DontCompile As Boolean
            Dim COMP_VER As String

            pathcheck = Mdi.GetCompilePath(IYSS_Host.GetFile.ModPFile, _YS_COMP_VER, strSrcPath, False)
            DontCompile = False

            'Extract PARA_VER
            COMP_VER = String.Empty
            ' The project's _GetPARA_VER is used when the plugin knows it; otherwise the latest
            ' PARA_VER the plugin has becomes COMP_VER for building module text.
            If Mdi.pluginYSP.ExistPARA_VER(_GetPARA_VER) Then
                COMP_VER = _GetPARA_VER
            Else
                COMP_VER = Mdi.pluginYSP.GetLatestPARA_VER
            End If

            ' An empty path means no assembly information was found. The program is then treated
            ' as compiled and accepted only if the project's COMP_VER is at least the controller's
            ' _YS_COMP_VER.
            If String.IsNullOrEmpty(pathcheck) = False Then

                ' バイナリデータ取得
                Call Mdi.ReadYSModules(pathcheck)

                ' プログラムデータ種別
                Dim p_Kind As IGARVOVEX.ProgramKind = IGARVOVEX.ProgramKind.Moduleprogram
                Dim binDat As String() = Nothing
                ' Text programs are checked from the stored text lines as they are; module
                ' programs are first turned into one generated text in a one-element array, and
                ' p_Kind records which kind is passed.
                If Mdi.SystemData.Program_Type = IYSS_Host.ProgramType.Text Then
                    binDat = Mdi.TextProgramData
                    p_Kind = IGARVOVEX.ProgramKind.Textprogram
                Else
                    ReDim binDat(0)
                    binDat(0) = Mdi.CreateModuleTextProgram(COMP_VER, _YS_COMP_VER, True)
                End If
                ' DontCompile is set to False just above and read right after this call, so only
                ' this call can turn it on and end the download.
                Call Mdi.TextProgramDataCompileCheck(binDat, False, DontCompile, p_Kind, _YS_COMP_VER)

                If DontCompile Then

                    '② Greater then or equal to YS_COMP_VER.txtにてRbプログラムのアセンブル情報を確認.
                    '有り→3へ
                    '無し→D へ

                    strMSG = My.Resources.MSG_E_DONTCOMPILE_DOWNLOAD.Replace("@PARA_VER@", _GetPARA_VER).Replace("@COMP_VER@", _YS_COMP_VER).Replace("@CRLF@", vbCrLf)
                    MsgBox(strMSG, MsgBoxStyle.Information, Nothing)
                    Return False
                End If
            Else
                ' Rbプログラムは旧バージョンのみにアセンブル情報を持つ
                ' 存在しない場合は、コンパイル済みプログラムと判断する
                '本番機のCOMP_VERがYS_COMP_VER以上かをチェックする
                If Not Common.VersionAIsGraterEqual(Mdi.SystemData.COMP_VER, _YS_COMP_VER) Then
                    ' E-2 Greater then or equal to YS_COMP_VER.txtがない
                    strMSG = My.Resources.MSG_E_NOTEXIST_COMPILETABLE.Replace("@PARA_VER@", _GetPARA_VER).Replace("@COMP_VER@", _YS_COMP_VER).Replace("@CRLF@", vbCrLf)
                    MsgBox(strMSG, MsgBoxStyle.Exclamation, Nothing)
                    Return False
                End If
            End If

            ' The confirmation names both the controller's user program and the tool's, so the
            ' user can spot a mismatch before Cancel ends the download.
            strMSG = My.Resources.MSG_Q_PROGNAME_DOWNLOAD.Replace("@YSPROG@", _SysData.UserprgName)
            strMSG = strMSG.Replace("@TOOLPROG@", Mdi.SystemData.UserProgramName)
            strMSG = strMSG.Replace("@CRLF@", vbCrLf)
            If MsgBox(strMSG, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, Me.Text) = MsgBoxResult.Cancel Then
                Return False
            End If

            ' Password confirmation comes last, after every version check has passed, and is
            ' called with bDownload = True so it can also set or change the password.
            If Check_ProgramPassword(True) = False Then
                'パスワードが確定されないのでFunctionを抜ける
                Return False
            End If

        End If

        Return True
    End Function

    ''' <summary>
    ''' Download前のチェック(D)
    ''' </summary>
    Private Function Download_D() As Boolean
        ' A notice appears only when Download_D_CheckA or Download_D_CheckC is True; the function
        ' returns Nothing, which a Boolean receives as False, and Download2 ignores the result.
        If Download_D_CheckA Or Download_D_CheckC Then
            MsgBox(My.Resources.MSG_COMMCOMP_PARAVER_COMPVER, MsgBoxStyle.Information, Me.Text)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' 通信終了後の処理
    ''' </summary>
    Private Function Download2() As Boolean
        Dim sStr As String

        Dim PasWordCheck As Boolean = False
        ' After the transfer the progress bar is reset and the success message is shown before any
        ' mode-specific notice.
        InitProgressBar()
        Download_D()
        MsgBox(My.Resources.MSG_DOWNLOAD_SUCCESS, MsgBoxStyle.Information, Me.Text)
        ' For DownloadSystem the load-rate notice follows only on a YS1700 in programmable mode;
        ' other open types always get the backup notice, and the load-rate notice follows only for
        ' the two Rom1700 download types.
        If _OpenType = IYSS_Host.CommunicationFormOopenType.DownloadSystem Then
            If Mdi.SystemData.Model = IYSS_Host.YS_Model.YS1700 And Mdi.SystemData.ControllerMode = IYSS_Host.ControllerModes.ProgramableMode Then
                PasWordCheck = True
            End If
        Else
            sStr = _
                My.Resources.MSG_DOWLOAD_D_BACKUP
            MsgBox(sStr, MsgBoxStyle.Information, Me.Text)
            If _OpenType = IYSS_Host.CommunicationFormOopenType.DownloadRom1700 Or _
               _OpenType = IYSS_Host.CommunicationFormOopenType.DwonloadRom1700AndControlStart Then
                PasWordCheck = True
            End If
        End If
        If PasWordCheck Then
            sStr = My.Resources.MSG_CHECK_LOADRATE.Replace("@CRLF@", vbCrLf)
            MsgBox(sStr, MsgBoxStyle.Information, Me.Text)
        End If

        ' After a system download the cached controller mode is refreshed from Mdi and passed to
        ' Reflesh_CTL1700, so the form reflects the mode just written.
        If _OpenType = IYSS_Host.CommunicationFormOopenType.DownloadSystem Or _
           _OpenType = IYSS_Host.CommunicationFormOopenType.DownloadSystemAndControlStart Then
            'ControllerModeの再読み込み
            _SysData.ContMode = Mdi.SystemData.ControllerMode
            Reflesh_CTL1700(_SysData, True)
        End If
        _SysData.PRGType = Mdi.SystemData.Program_Type

        'ファイル操作画面再表示(ディレクトリ更新)
        Call RefleshListView(10, "", True)

        '他のシーケンスとの競合を避ける為バッファをクリアしてからリクエスト
        _MaxLDMax = 0
        ' PRGType and _MaxLDMax are zeroed, _BeforeCTL is set to -1 and command set 3 is rewound
        ' to index 0 before being requested again; flg_AfterDownload marks that this request
        ' follows a download.
        _SysData.PRGType = 0
        _CommExecType(3).Index = 0
        _BeforeCTL = -1
        flg_AfterDownload = True

        ' プログラムモードを読込む
        RequestCommand(_CommExecType(3))

    End Function

#Region " １７００のRbプログラムダウンロード"

    ''' <summary>
    ''' TOOLとYS-1700の管理ユーザープログラムのパスワードをチェックする
    ''' </summary>
    ''' <param name="bDownload">ダウンロード操作の場合True</param>
    ''' <returns>True:操作続行</returns>
    Private Function Check_ProgramPassword(ByVal bDownload As Boolean) As Boolean
        ' When the tool has cancelled password checking (DebugPasswordCancel True), the method
        ' returns True without prompting; otherwise a password known from the controller must be
        ' re-entered, and for downloads the password may also be set or changed.
        Dim strMessage As String = ""

        'TOOLでパスワード解除をしていない？
        If Mdi.DebugPasswordCancel = False Then

            'YS-1700にパスワードが設定されている？
            If String.IsNullOrEmpty(_UserProgramPassword) = False Then

                '１．パスワード(YS-1700のパスワードレベル「操作」)が悟られな様に注意喚起.
                '「操作」で設定された管理ユーザープログラムのパスワードをYS-1700にダウンロードを試みようとしていますが・・
                If (bDownload = False) And (_SysData.IsLowLevelPassword = True) Then
                    ' For non-download operations under an operator-level password, Yes returns
                    ' True before the password dialog, while No, the default button, falls through
                    ' to the dialog.
                    strMessage = My.Resources.MSG_Q_CONFIRM_PASSWDLEVEL
                    If _OpenType = IYSS_Host.CommunicationFormOopenType.Compare_Program Then
                        '比較の場合は比較用のメッセージ
                        strMessage = My.Resources.MSG_Q_CONFIRM_PASSWDLEVEL_COMP
                    End If
                    If MsgBox(strMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.Yes Then
                        'YESを選んだら、とりあえず抜けとく。
                        Return True
                    End If
                End If


                '２．パスワードチェック(過去1700との通信時にToolに入力されているパスワードとパスワードレベルとして）

                Dim dlg As New PasswordForm()
                ' The dialog receives the expected password and the ChkUserPGPwd window type;
                ' Cancel returns False, and any other result counts as passing.
                dlg.Password = _UserProgramPassword 'パスワードをセット
                If dlg.ShowDialog(PasswordForm.WindowType.ChkUserPGPwd) = Windows.Forms.DialogResult.Cancel Then
                    dlg.Dispose()
                    Return False
                End If
                dlg.Dispose()
                dlg = Nothing

                ' ダウンロード以外の操作が成功し、 Toolに保持している「１７００のパスワードレベル」が操作の場合 。
                If bDownload = False And _SysData.IsLowLevelPassword = True Then
                    _SysData.IsLowLevelPassword = False
                End If

            End If

            '書き込みの場合、パスワードの設定・変更を行う
            If bDownload Then

                Dim _Password As String = String.Empty
                ' When Mdi already reports an operator-level password, that password and level are
                ' adopted and True is returned without offering to set or change it.
                If Mdi.IsPasswordLowLevel(True, _Password) Then
                    ' 既に操作モード書込み対策済み
                    _SysData.IsLowLevelPassword = True
                    _UserProgramPassword = _Password
                    Return True
                End If

                ' The set or change offer appears only when UsePasswordCheckBox is checked;
                ' answering No keeps the current password and still returns True.
                If UsePasswordCheckBox.Checked Then

                    'YS-1700にパスワードが設定されていない？
                    If String.IsNullOrEmpty(_UserProgramPassword) Then
                        strMessage = My.Resources.MSG_SET_PASS
                    Else
                        strMessage = My.Resources.MSG_CHANGE_PASS
                    End If

                    If MsgBox(strMessage, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.Yes Then
                        Dim dlg As New PasswordForm()
                        ' New passwords are limited to 8 characters, and the password and level
                        ' are read back from the dialog only when it returns OK.
                        dlg.MaxLength = 8 '文字数制限
                        dlg.IsLowLevelPassword = _SysData.IsLowLevelPassword 'パスワードレベルをセット
                        If dlg.ShowDialog(PasswordForm.WindowType.SetUserPGPwd) = Windows.Forms.DialogResult.OK Then
                            _UserProgramPassword = dlg.Password
                            _SysData.IsLowLevelPassword = dlg.IsLowLevelPassword
                            dlg.Dispose()
                        Else
                            dlg.Dispose()
                            Return False
                        End If
                    End If
                End If

            End If

        End If
        Return True

    End Function


#End Region

    ''' <summary>
    ''' ControllerModeをMDIに保持している値と同じか確認を行う
    ''' </summary>
    Private Function Check_ControllerMode() As Boolean
        Dim Result As Boolean

        ' Only YS1700 and YS830 compare the cached ContMode with Mdi's ControllerMode; every other
        ' model counts as matching.
        If _SysData.Model = IYSS_Host.YS_Model.YS1700 Or _
           _SysData.Model = IYSS_Host.YS_Model.YS830 Then
            If _SysData.ContMode <> Mdi.SystemData.ControllerMode Then
                Result = False
            Else
                Result = True
            End If
        Else
            Result = True
        End If

        Return Result

    End Function


    '== 書き込み中の通信かチェックする ============================
    Private Function Check_CommWriting() As Boolean
        Dim spc As String = ""
        ' The busy flag depends on the link: _ETRWR for Ethernet, _COMWR for RS-485, and none for
        ' Front; a non-zero flag shows the matching message and returns False.
        If _CommSet.CommType = IYSS_Host.CommunicationType.Ethernet Then
            If _ETRWR = 0 Then
                Return True 'Continue communication.
            End If
            spc = My.Resources.MSG_ETRWR
        ElseIf _CommSet.CommType = IYSS_Host.CommunicationType.RS485 Then
            If _COMWR = 0 Then
                Return True 'Continue communication.
            End If
            spc = My.Resources.MSG_COMWR
        Else
            Return True 'Continue communication.
        End If
        MsgBox(spc, MsgBoxStyle.Information, Text)
        Return False
    End Function


    '== チェックしてコメントを表示する =======================
    ''' <summary>機能対応チェック（コントローラーモニター）</summary>
    Private Function ControlMonitorCheck() As Boolean
        ' The empty Then branch makes Else the rejection path: anything other than a YS1700 with
        ' ContMode 0 gets the YS1700-only message.
        If _SysData.Model = IYSS_Host.YS_Model.YS1700 And _SysData.ContMode = 0 Then
        Else
            MsgBox(My.Resources.MSG_YS1700_ONLY, MsgBoxStyle.Information, Text)
            Return False
        End If
        ' Check_CommWriting still shows its busy message here, but its result is discarded, so the
        ' monitor proceeds regardless.
        Call Check_CommWriting()
        Return True 'true=continue
    End Function

    ''' <summary>機能対応チェック（チューニングモニター）</summary>
    Private Function TuningCheck() As Boolean
        Call Check_CommWriting()
        Return True
    End Function

    ''' <summary>機能対応チェック（レジスタモニター）</summary>
    Private Function RegisterMonitorCheck() As Boolean
        If _SysData.Model = IYSS_Host.YS_Model.YS1700 And _SysData.ContMode = 0 Then
        Else
            MsgBox(My.Resources.MSG_YS1700_ONLY, MsgBoxStyle.Information, Text)
            Return False
        End If
        Call Check_CommWriting()
        Return True 'true=continue
    End Function

    ''' <summary>機能対応チェック（モジュールモニター）</summary>
    Private Function ModuleMonitorCheck() As Boolean
        ' Module monitoring needs PRGType 1 in addition to the YS1700 and ContMode 0 conditions.
        If _SysData.Model = IYSS_Host.YS_Model.YS1700 And _SysData.ContMode = 0 And _SysData.PRGType = 1 Then
        Else
            MsgBox(My.Resources.MSG_YS1700PROG_ONLY, MsgBoxStyle.Information, Me.Text)
            Return False
        End If

        ' パスワードレベルによる分岐
        ' ※現状モジュールモニターは操作以上
        If _SysData.IsLowLevelPassword Then
            '操作レベルのパスワード起動の場合エラーを表示する。
            MsgBox(My.Resources.MSG_ERR_PASSWORDLEVEL_MODULEMONITOR, MsgBoxStyle.Information, Me.Text)
            Return False
        End If

        ' Operator-level passwords are rejected just above, before the password dialog, so
        ' Check_ProgramPassword is reached only with a higher level.
        If Check_ProgramPassword(False) = False Then
            Return False
        End If

        '言語チェック
        If Mdi.CheckLCID(_LCID, IYSS_Host.COMP_VERMode.S_COMP) = False Then
            Return False
        End If
        Call Check_CommWriting() 'クリアの結果を用いない（continue）
        Return True 'true=continue
    End Function


    ''' <summary>機能対応チェック＆通信条件チェック（模擬イベントモニター）</summary>
    Private Function MockEventCheck() As Integer

        ' Unlike the Boolean checks, this returns a code: -2 when the language check fails, -1
        ' when _RSDISP is not 1 (stop message shown), 0 to continue; the busy check runs first and
        ' its result is ignored.
        Call Check_CommWriting() 'クリアの結果を用いない（continue）

        '言語チェック
        If Not (Mdi.CheckLCID(_LCID, IYSS_Host.COMP_VERMode.PES_OK)) Then
            Return -2
        End If

        If _RSDISP <> 1 Then
            MsgBox(My.Resources.MSG_CTLSTATUS_STOP, MsgBoxStyle.Information, Me.Text)
            Me.ButtonSTOP.Focus()
            Return -1
        End If
        Return 0

    End Function

    ''' <summary>
    ''' 全部書き込みの直前にチェックを行う
    ''' </summary>
    Private Function UploadAll_Check() As Boolean
        '言語チェック
        If Mdi.CheckLCID(_LCID, IYSS_Host.COMP_VERMode.ALL) = False Then
            ' The language check runs before the password check, so a failed language check never
            ' opens the password dialog.
            Return False
        End If

        'ユーザープログラムのパスワード
        If Check_ProgramPassword(False) = False Then
            Return False
        End If

        Return True
    End Function


    ''' <summary>機能対応チェック＆通信条件チェック（YS-1000初期設定）</summary>
    Private Function YS1000InitCheck() As Boolean
        ' Only _RSDISP = 1 is required; no model, language or busy check is made here.
        If _RSDISP <> 1 Then
            MsgBox(My.Resources.MSG_CTLSTATUS_STOP, MsgBoxStyle.Information, Me.Text)
            Me.ButtonSTOP.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>機能対応チェック＆通信条件チェック（パスワードチェック。文字列不一致時にＮＧにする）</summary>
    Private Function CheckSupportCheck() As Boolean
        '言語チェック
        If Not (Mdi.CheckLCID(_LCID, IYSS_Host.COMP_VERMode.S_COMP)) Then
            ' Language compatibility is tested with S_COMP before the stopped state is checked.
            Return False
        End If

        If _RSDISP <> 1 Then
            MsgBox(My.Resources.MSG_CTLSTATUS_STOP, MsgBoxStyle.Information, Me.Text)
            Me.ButtonSTOP.Focus()
            Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' ArchiveのRom書き込み処理に分割されたデータを返す
    ''' </summary>
    ''' <param name="DivArea">指定された分割データの格納先</param>
    ''' <param name="byteData">バイトデータ</param>
    ''' <param name="Index">分割No</param>
    ''' <param name="StartAddress">書込み先の開始アドレス(戻り値)</param>
    Private Function GetDivideEventData(ByVal DivArea() As Boolean, ByVal byteData() As Byte, _
                                        ByVal Index As Integer, ByRef StartAddress As Integer, ByVal ArchiveSize As Integer) As Byte()

        '分割が有効なら本処理を行う
        Dim retByte() As Byte = Nothing
        Dim OneSendSize As Integer = 12000

        '分割数に沿った処理を行う
        ' 「分割数」と「分割No」は同意語です。
        Dim localStart As Integer
        Dim localSize As Integer
        ' Each index maps to a fixed ROM address, and localStart is that address minus &H260000,
        ' so byteData is an image of the area starting at &H260000. Indexes 1 to 5 are consecutive
        ' 12000-byte (&H2EE0) blocks: &H260010 + &H2EE0 = &H262EF0, and so on, up to &H26EA70 for
        ' index 6.
        Select Case Index
            Case 0
                StartAddress = &H260000
                localStart = 0
                localSize = 16
            Case 1
                StartAddress = &H260010
                localStart = StartAddress - &H260000
                localSize = 12000  'OneSendSize
            Case 2
                StartAddress = &H262EF0
                localStart = StartAddress - &H260000
                localSize = 12000  'OneSendSize
            Case 3
                StartAddress = &H265DD0
                localStart = StartAddress - &H260000
                localSize = 12000  'OneSendSize
            Case 4
                StartAddress = &H268CB0
                localStart = StartAddress - &H260000
                localSize = 12000  'OneSendSize
            Case 5
                StartAddress = &H26BB90
                localStart = StartAddress - &H260000
                localSize = 12000  'OneSendSize
            Case 6
                StartAddress = &H26EA70
                localStart = StartAddress - &H260000
                ' The sixth block, at offset &HEA70 (60016), takes ArchiveSize + 2 bytes rather
                ' than a fixed size.
                localSize = ArchiveSize + 2
            Case 7
                StartAddress = &H26FFC0
                localStart = StartAddress - &H260000
                ' &H26FFE9 - &H26FFC0 = 41 bytes, which FlushROM_ByteCheck rounds up to 42.
                localSize = &H26FFE9 - StartAddress 'StartAddress~&H26FFE8
            Case 8
                StartAddress = &H26FFFC
                localStart = StartAddress - &H260000
                ' The last block is the final 4 bytes before &H270000, at offset &HFFFC.
                localSize = &H270000 - StartAddress 'StartAddress~&H26FFFF
        End Select
        ' Because of the rounding, byteData must hold at least localStart plus the rounded size,
        ' or ConstrainedCopy throws; an index outside 0 to 8 leaves StartAddress unchanged and
        ' returns an empty array.
        localSize = FlushROM_ByteCheck(localSize)
        ReDim retByte(localSize - 1)

        '全範囲データを分割イベントのデータ範囲にコピー
        Array.ConstrainedCopy(byteData, localStart, retByte, 0, localSize)

        Return retByte

    End Function

    ''' <summary>
    ''' Slices a program ROM image based at &amp;H220000 into three blocks: the main block from
    ''' offset 0 with MainSize + 64 bytes, the archive block at offset &amp;H4B40 with ArchiveSize +
    ''' &amp;H1E0 (480) bytes, and the last 4 bytes at offset &amp;HFFFC. For example, MainSize 101
    ''' gives 165, rounded up to 166. StartAddress is returned by reference for the write command.
    ''' </summary>
    Private Function GetDivideProgramData(ByVal Index As Integer, ByVal byteData() As Byte, ByRef StartAddress As Integer, ByVal MainSize As Integer, ByVal ArchiveSize As Integer) As Byte()
        Dim retByte() As Byte = Nothing
        Dim localStart As Integer
        Dim localSize As Integer
        Select Case Index
            Case 0
                StartAddress = &H220000  ' Start of data (2228224)
                localStart = 0
                localSize = MainSize + (&H220040 - StartAddress)  ' End of data + 1 byte - StartAddress
            Case 1
                StartAddress = &H224B40
                localStart = StartAddress - &H220000
                localSize = ArchiveSize + (&H224D20 - StartAddress) 'End of data + 1 byte - StartAddress 
            Case 2
                StartAddress = &H22FFFC
                localStart = StartAddress - &H220000
                localSize = 4
        End Select
        localSize = FlushROM_ByteCheck(localSize)
        ReDim retByte(localSize - 1)
        '全範囲データを分割イベントのデータ範囲にコピー
        Array.ConstrainedCopy(byteData, localStart, retByte, 0, localSize)
        Return retByte

    End Function


    ''' <summary>書き込みデータのバイト数が奇数の場合、データ行を１行増加させる</summary>
    Private Function FlushROM_ByteCheck(ByVal DataByteCount As Integer) As Integer
        ' Odd counts grow by one, e.g. 41 becomes 42 while 16 stays 16; a negative odd count such
        ' as -3 gives -2, since Mod keeps the sign.
        If DataByteCount Mod 2 <> 0 Then
            DataByteCount += 1
        End If
        Return DataByteCount
    End Function

    ''' <summary>
    ''' 比較画面か否か
    ''' </summary>
    Private Function IsCompare(ByVal OpenType As IYSS_Host.CommunicationFormOopenType) As Boolean
        ' Only the three Compare open types return True.
        If OpenType = IYSS_Host.CommunicationFormOopenType.Compare_Program Or _
           OpenType = IYSS_Host.CommunicationFormOopenType.Compare_Event Or _
           OpenType = IYSS_Host.CommunicationFormOopenType.Compare_Parameter Then
            Return True
        End If
        Return False
    End Function


    ''' <summary>システムデータの比較確認</summary>
    ''' <remarks>アップロードとしてのチェック</remarks>
    Private Function UploadCheck(ByVal OpenType As IYSS_Host.CommunicationFormOopenType) As Boolean
        Dim strTmp As String = ""

        ' The model must match for every open type; type and Comm1 are compared only for
        ' Upload_Parameter.
        If _SysData.Model <> Mdi.SystemData.Model Then
            MsgBox(My.Resources.MSG_DIFFMODEL_UPLOAD, MsgBoxStyle.Information, Me.Text)
            Return False
        End If
        'パラメータの有無で処理を分岐
        If OpenType = IYSS_Host.CommunicationFormOopenType.Upload_Parameter Then
            'パラメータ有りの場合、形式、 Version も比較が必要
            If _SysData.Type <> Mdi.SystemData.Type Then
                MsgBox(My.Resources.MSG_DIFFTYPE_UPLOAD, MsgBoxStyle.Information, Me.Text)
                Return False
            End If
            If _SysData.Comm1 <> Mdi.SystemData.Comm1 Then
                MsgBox(My.Resources.MSG_DIFFCODE_UPLOAD, MsgBoxStyle.Information, Me.Text)
                Return False
            End If
        End If

        ' For parameter, event and text-program uploads, a mode mismatch names the controller's
        ' mode from the PNO_CTL_1700 selection list at index Mdi.SystemData.ControllerMode, so
        ' that index must lie within the list.
        If OpenType = IYSS_Host.CommunicationFormOopenType.Upload_Parameter Or _
            OpenType = IYSS_Host.CommunicationFormOopenType.Upload_Event Or _
            OpenType = IYSS_Host.CommunicationFormOopenType.Upload_TextProgram Then
            If Check_ControllerMode() = False Then
                Dim strCTL As String()
                strCTL = Mdi.GetParaSelectionByName("PNO_CTL_1700", _USE_PARA_VER)

                strTmp = My.Resources.MSG_DIFFCTLMODE_UPLOAD
                strTmp = strTmp.Replace("@CTL@", strCTL(Mdi.SystemData.ControllerMode))
                strTmp = strTmp.Replace("@CRLF@", vbCrLf)
                MsgBox(strTmp, MsgBoxStyle.Information, Me.Text)
                Return False
            End If
        End If

        '言語チェック
        If Mdi.CheckLCID(_LCID, IYSS_Host.COMP_VERMode.ALL) = False Then
            Return False
        End If

        ' Program type and password are checked last, and only for event, text-program and
        ' module-program uploads.
        If OpenType = IYSS_Host.CommunicationFormOopenType.Upload_Event Or _
           OpenType = IYSS_Host.CommunicationFormOopenType.Upload_TextProgram Or _
           OpenType = IYSS_Host.CommunicationFormOopenType.Upload_ModuleProgram Then

            If _SysData.PRGType <> Mdi.SystemData.Program_Type Then
                MsgBox(My.Resources.MSG_DIFF_PROGTYPE_UPLOAD, MsgBoxStyle.Information, Me.Text)
                Return False
            End If
            'ユーザープログラムのパスワード
            If Check_ProgramPassword(False) = False Then
                Return False
            End If
        End If


        Return True
    End Function


    ''' <summary>
    ''' Appends one SSET_RANDOM command with a single address entry holding KeyName and nData as
    ''' text. A Nothing array counts as 0 commands, so with two existing commands the new one goes
    ''' to index 2 and the array grows to three; ByRef lets the caller see the enlarged array.
    ''' </summary>
    Private Sub AddCommand_DRegWrite(ByRef _CommExecType As CommunicationForm.CommExecType, _
                                     ByVal KeyName As String, ByVal nData As Integer, _
                                      Optional ByVal Text As String = "")
        Dim _count As Integer = 0 '初期値0
        If Not IsNothing(_CommExecType._CommMode) Then
            _count = _CommExecType._CommMode.Length 'コマンド数
        End If
        ReDim Preserve _CommExecType._CommMode(_count) 'コマンド配列拡張

        _CommExecType._CommMode(_count).AdrList = New YSSAddin.IYSS_Host.CommList(0) {} 'CommListの要素数確保
        _CommExecType._CommMode(_count).CommFuncCode = IYSS_Host.CommFuncCode.SSET_RANDOM
        _CommExecType._CommMode(_count).Text = Text

        With _CommExecType._CommMode(_count).AdrList(0) 'デフォルト1列
            .KeyName = KeyName
            .Data = nData.ToString
        End With

    End Sub

    ''' <summary>
    ''' Uses the same append pattern as AddCommand_DRegWrite, but with SGET_RANDOM and nData 0, so a
    ''' write can be followed by a read of the same key.
    ''' </summary>
    Private Sub AddCommand_DRegRead(ByRef _CommExecType As CommunicationForm.CommExecType, _
                                    ByVal KeyName As String, _
                                    Optional ByVal Text As String = "")
        Dim _count As Integer = 0 '初期値0
        If Not IsNothing(_CommExecType._CommMode) Then
            _count = _CommExecType._CommMode.Length 'コマンド数
        End If
        ReDim Preserve _CommExecType._CommMode(_count) 'コマンド配列拡張

        _CommExecType._CommMode(_count).AdrList = New YSSAddin.IYSS_Host.CommList(0) {} 'CommListの要素数確保
        _CommExecType._CommMode(_count).CommFuncCode = IYSS_Host.CommFuncCode.SGET_RANDOM
        _CommExecType._CommMode(_count).Text = Text

        With _CommExecType._CommMode(_count).AdrList(0) 'デフォルト1列
            .KeyName = KeyName
            .nData = 0
        End With

    End Sub

    Private Sub AddCommand_Download_DataSheet(ByRef _CommExecType As CommunicationForm.CommExecType)

        '1. 2359296 (&H240000) からデータシートをダウンロードする.
        '2. 2424828 (&H24FFFC) にデータ末尾の4バイトを書き込む.

        '3. DRegWrie (ROM消去) 7
        '4. DRegRead (ROM消去)

        '5. DRegWrie (ROM複写) 7
        '6. DRegRead (ROM複写)

        Dim binDat() As Byte
        Dim size As Integer = 0
        Dim SendData() As Byte
        '==========================================================
        ' 変換前データの取得
        binDat = Mdi.GetDataSheetBinaryData(size)
        SendData = Nothing
        Dim _count As Integer = 0

        '==========================================================
        ' ROM消去命令
        AddCommand_DRegWrite(_CommExecType, "PNO_FLERASE", 7, My.Resources.STB_FRASH_ERASE)
        ' The erase request is written and then read back before any data is queued, so the erase
        ' pair comes first in the command array.
        AddCommand_DRegRead(_CommExecType, "PNO_FLERASE", My.Resources.STB_FRASH_ERASE)

        '=====================================================
        'Download
        size = FlushROM_ByteCheck(size)
        ' size is filled by GetDataSheetBinaryData and then rounded up to even, so binDat must
        ' hold at least that many bytes for the copy below.
        ReDim SendData(size - 1)
        _count = _CommExecType._CommMode.Length
        ' Two slots are added at once: with 2 entries from the erase pair the array grows to 4,
        ' and indexes 2 and 3 receive the two memory writes.
        ReDim Preserve _CommExecType._CommMode(_count + 1)

        '全範囲データを分割イベントのデータ範囲にコピー
        Array.ConstrainedCopy(binDat, 0, SendData, 0, size)

        _CommExecType._CommMode(_count).CommFuncCode = IYSS_Host.CommFuncCode.SSET_MEMORY
        _CommExecType._CommMode(_count).Text = My.Resources.STB_DOWNLOAD_DATASHEET
        _CommExecType._CommMode(_count).MMStartAdr = &H240000
        _CommExecType._CommMode(_count).MMData = SendData
        _CommExecType._CommMode(_count).MMSize = _CommExecType._CommMode(_count).MMData.Length
        _CommExecType._CommMode(_count).Sector = 7
        _count += 1

        ReDim SendData(4 - 1)
        ' The second write resends the last 4 bytes of binDat to &H24FFFC, so binDat needs at
        ' least 4 bytes; both writes are tagged sector 7.
        Array.ConstrainedCopy(binDat, binDat.Length - 4, SendData, 0, 4)
        _CommExecType._CommMode(_count).CommFuncCode = IYSS_Host.CommFuncCode.SSET_MEMORY
        _CommExecType._CommMode(_count).Text = My.Resources.STB_DOWNLOAD_DATASHEET
        _CommExecType._CommMode(_count).MMStartAdr = &H24FFFC
        _CommExecType._CommMode(_count).MMData = SendData
        _CommExecType._CommMode(_count).MMSize = _CommExecType._CommMode(_count).MMData.Length
        _CommExecType._CommMode(_count).Sector = 7
        _count += 1
        '=====================================================

        '==========================================================
        ' ROM書き込み命令
        AddCommand_DRegWrite(_CommExecType, "PNO_FLCOPY", 7, My.Resources.STB_FRASH_COPY)
        ' The copy write and read come after both memory writes, so the queued order is erase,
        ' data, tail, then copy.
        AddCommand_DRegRead(_CommExecType, "PNO_FLCOPY", My.Resources.STB_FRASH_COPY)

    End Sub


    Private Sub AddCommand_Download_Parameter(ByRef _CommExecType As CommunicationForm.CommExecType)
        ' _CommMode must not be Nothing here, because Length is read without the check the
        ' AddCommand helpers make.
        Dim _count As Integer = _CommExecType._CommMode.Length 'コマンド数

        Dim verPara As String = Mdi.SystemData.USE_PARA_VER
        Dim parameters As YSSAddin.IELLEZA.Parameter() = Mdi.GetDownloadParameter()
        ReDim Preserve _CommExecType._CommMode(_count)
        ' Two commands are built from the same parameters and USE_PARA_VER, differing only in the
        ' Boolean passed to SetDownloadParameterData (False, then True); for example, 5 existing
        ' commands become 7.
        SetDownloadParameterData(parameters, _CommExecType._CommMode(_count), False, verPara)

        _count += 1
        ReDim Preserve _CommExecType._CommMode(_count)
        SetDownloadParameterData(parameters, _CommExecType._CommMode(_count), True, verPara)
    End Sub


End Class
