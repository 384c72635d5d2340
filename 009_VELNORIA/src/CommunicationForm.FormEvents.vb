' Runs the dialog for one communication job with a controller. ShowDialog maps the chosen open
' type to a button caption and two version modes, then shows the form modally. Load reads the XML
' settings, resets the command sequences and requests the window-open sequence. Each reply returns
' through CommnunicationForm_CommReturn, which branches on the sequence that sent it and requests
' that sequence's next command while its Index is still inside its command list. ButtonExec_Click
' prepares the job for OpenType and starts the ExecButton sequence, and FormClosing decides
' whether a close may go ahead. The sequence state is shared in _CommExecType, indexed by
' CommTypes values, and together with _Downloading and _WaitEnd_Time it steers which command goes
' out next.
Option Strict On
Option Explicit On

Imports YSSAddin

Partial Public Class CommunicationForm
    Inherits System.Windows.Forms.Form

    ''' <summary>指定された通信設定モードでフォームを表示します。</summary>
    ''' <param name="OpenType">通信設定モードの種類</param>
    Friend Overloads Sub ShowDialog(ByVal OpenType As CommunicationFormOopenType)
        ' btnText starts as the button's current caption, so an open type not listed below keeps
        ' that caption.
        Dim btnText As String = ButtonExec.Text

        ' OpenType is stored before the dialog is shown because Load, ButtonExec_Click and both
        ' closing handlers branch on it.
        Me.OpenType = OpenType

        ' The password check box is hidden for every open type this method handles.
        UsePasswordCheckBox.Visible = False

        ' Each case sets three things: the caption resource, PARA_VERMode and COMP_VERMode.
        ' Several open types share modes and differ only in caption. For example, Upload_Parameter
        ' and Compare_Parameter both use Comm_ParameterUpload with COMP_VERMode None.
        Select Case OpenType
            Case CommunicationFormOopenType.Upload_Systemdata : '動作状態読込
                btnText = My.Resources.COMMBUTTON_UP_SYSTEM
                PARA_VERMode = PARA_VERMode.Comm_SystemdataUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_SystemdataUpload

            Case CommunicationFormOopenType.Upload_AllParameter : '全パラメータ読込
                btnText = My.Resources.COMMBUTTON_UP_ALLPARA
                PARA_VERMode = PARA_VERMode.Comm_AllUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_AllUpload

            Case CommunicationFormOopenType.Upload_Parameter : '可変パラメータ読込
                btnText = My.Resources.COMMBUTTON_UP_PARAM
                PARA_VERMode = PARA_VERMode.Comm_ParameterUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Compare_Parameter : '補正パラメータテーブル読込
                btnText = My.Resources.COMMBUTTON_COMP_PARAM
                PARA_VERMode = PARA_VERMode.Comm_ParameterUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Upload_Event : 'イベントパラメータテーブル読込
                btnText = My.Resources.COMMBUTTON_UP_EVENT
                PARA_VERMode = PARA_VERMode.Comm_EventUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Compare_Event : '補正イベントパラメータテーブル読込
                btnText = My.Resources.COMMBUTTON_COMP_EVENT
                PARA_VERMode = PARA_VERMode.Comm_EventUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Upload_TextProgram : 'ネイティブプログラムコード読込
                btnText = My.Resources.COMMBUTTON_UP_TEXTPROG
                PARA_VERMode = PARA_VERMode.Comm_ProgramUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_ProgramUpload

            Case CommunicationFormOopenType.Compare_Program : '補正ネイティブプログラムコード読込
                btnText = My.Resources.COMMBUTTON_COMP_PROGDATA
                PARA_VERMode = PARA_VERMode.Comm_ProgramUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_ProgramUpload

            Case CommunicationFormOopenType.Upload_ModuleProgram : 'モジュールプログラムコード読込
                btnText = My.Resources.COMMBUTTON_UP_MODULEPROG
                PARA_VERMode = PARA_VERMode.Comm_ProgramUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_ProgramUpload

            Case CommunicationFormOopenType.Download_AllParameter : '全パラメータ書込
                btnText = My.Resources.COMMBUTTON_DL_ALLPARA
                PARA_VERMode = PARA_VERMode.Comm_AllDownload
                COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_AllDownload

            Case CommunicationFormOopenType.Download_Parameter : '可変パラメータ書込
                btnText = My.Resources.COMMBUTTON_DL_PARAM
                ' Download_Parameter gets the same two modes as Download_AllParameter, so only the
                ' caption and the ButtonExec_Click branch tell them apart.
                PARA_VERMode = PARA_VERMode.Comm_AllDownload
                COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_AllDownload

            Case CommunicationFormOopenType.Download_Event : 'イベントパラメータテーブル書込
                btnText = My.Resources.COMMBUTTON_DL_EVENT
                PARA_VERMode = PARA_VERMode.Comm_EventDownload
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Download_TextProgram : 'ネイティブプログラムコード書込
                btnText = My.Resources.COMMBUTTON_DL_TEXTPROG
                PARA_VERMode = PARA_VERMode.Comm_ProgramDownload
                COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_ProgramDownload

            Case CommunicationFormOopenType.Download_ModuleProgram : 'モジュールプログラムコード書込
                btnText = My.Resources.COMMBUTTON_DL_MODULEPROG
                PARA_VERMode = PARA_VERMode.Comm_ProgramDownload
                COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_ProgramDownload

            ' MockEvent and MockEventAfter share the caption and modes here, but ButtonExec_Click
            ' starts a job for MockEvent only.
            Case CommunicationFormOopenType.MockEvent, CommunicationFormOopenType.MockEventAfter : 'モックイベント
                btnText = My.Resources.COMMBUTTON_MOCKEVENT
                PARA_VERMode = PARA_VERMode.Comm_MockEvent
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Monitor_CTLBlock : 'モニタ
                btnText = My.Resources.COMMBUTTON_MONITOR_BLOCK
                PARA_VERMode = PARA_VERMode.Comm_BlockMonitor
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Monitor_Register : ' レジスタモニタ
                btnText = My.Resources.COMMBUTTON_MONITOR_REGISTER
                PARA_VERMode = PARA_VERMode.Comm_RegisterMonitor
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Monitor_Tuning : ' チューニング
                btnText = My.Resources.COMMBUTTON_MONITOR_TUNING
                PARA_VERMode = PARA_VERMode.Comm_Tuning
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Monitor_Module : ' モジュールモニタ
                btnText = My.Resources.COMMBUTTON_MONITOR_MODULE
                PARA_VERMode = PARA_VERMode.Comm_ModuleMonitor
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Write_PINT : ' YS-1000初期化
                btnText = My.Resources.COMMBUTTON_WR_YSINIT
                PARA_VERMode = PARA_VERMode.Comm_InitYS1000
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Check_Start : ' 点検開始
                btnText = My.Resources.COMMBUTTON_CHECK_START
                PARA_VERMode = PARA_VERMode.Comm_CheckStart
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Check_Download : ' 点検データダウンロード
                btnText = My.Resources.COMMBUTTON_CHECK_DOWNLOAD
                PARA_VERMode = PARA_VERMode.Comm_CheckDownload
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Check_Upload ' 点検データアップロード
                btnText = My.Resources.COMMBUTTON_CHECK_UPLOAD
                PARA_VERMode = PARA_VERMode.Comm_CheckUpload
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case CommunicationFormOopenType.Check_Erase ' 点検データ消去
                btnText = My.Resources.COMMBUTTON_CHECK_ERASE
                ' Check_Erase reuses the Comm_CheckDownload mode. FormClosing and the error path
                ' in CommnunicationForm_CommReturn also treat Check_Erase together with
                ' Check_Download.
                PARA_VERMode = PARA_VERMode.Comm_CheckDownload
                COMP_VERMode = IYSS_Host.COMP_VERMode.None

            Case Else
                ' -1 is cast into both enums as a value that none of the cases above assigns.
                PARA_VERMode = CType(-1, PARA_VERMode)
                COMP_VERMode = CType(-1, COMP_VERMode)

        End Select

        ' The ampersand makes X the keyboard mnemonic, so a caption such as 読込 becomes 読込(&X) and
        ' Alt+X clicks the button.
        ButtonExec.Text = btnText & "(&X)"

        ' The call is modal and returns only after the form closes. The Load handler runs inside
        ' this call, after the modes above are set.
        Call MyBase.ShowDialog()

    End Sub

    ''' <summary>
    ''' Runs after the form has closed. IsEndCheckComm is cleared before the check-start window is
    ''' shown, so a later close of the Check_Start dialog does not open that window again unless the
    ''' flag is set once more.
    ''' </summary>
    Private Sub CommunicationForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If OpenType = CommunicationFormOopenType.Check_Start AndAlso IsEndCheckComm Then
            IsEndCheckComm = False
            Mdi.pluginCHK.ShowCheckStartWindow()
        End If
    End Sub

    ''' <summary>
    ''' The checks run in this order: the running-download guard, then the unfinished check-data
    ''' question, then the running-controller question. Any one of them can cancel the close. Only a
    ''' close that passes all three stops the cycle and calls SetCommCondition.
    ''' </summary>
    Private Sub CommunicationForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        'ダウンロード中
        If _Downloading Then
            '閉じるならダウンロードキャンセル
            e.Cancel = True
            ' Leaving here skips StopCommCycle, so the communication cycle keeps running while the
            ' close is refused.
            Exit Sub
        End If

        '点検データダウンロードの場合
        If (OpenType = CommunicationFormOopenType.Check_Download Or OpenType = CommunicationFormOopenType.Check_Erase) AndAlso DownLoad_CheckFlg Then

            ' Both message resources carry @CRLF@ markers, which Replace turns into real line
            ' breaks.
            Dim msgSTR As String = String.Empty

            If OpenType = CommunicationFormOopenType.Check_Download Then
                msgSTR = Replace(My.Resources.MSG_NOT_END_CHECK_DOWNLOAD, "@CRLF@", vbCrLf)
            Else
                msgSTR = Replace(My.Resources.MSG_NOT_END_CHECK_ERACE, "@CRLF@", vbCrLf)
            End If


            ' No clears DownLoad_CheckFlg and lets the close go on. Yes cancels the close and
            ' keeps the form open.
            If MsgBox(msgSTR, _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Nothing) = MsgBoxResult.No Then
                ' "いいえ"が選択された場合
                DownLoad_CheckFlg = False
            Else
                e.Cancel = True
                Exit Sub
            End If

        End If

        '通信開始フォーム表示時にコントローラが運転状態でないことをチェック
        If (Not Me.IsCompare(Me.OpenType)) AndAlso Me._CTLRunCheck Then
            ' This question is asked only for non-compare open types and only while _CTLRunCheck
            ' is True. Load sets that flag, and the USB search-window path in
            ' CommnunicationForm_CommReturn clears it just before calling Close. A False result
            ' means the user answered No, so the close is cancelled.
            If Not Me.Check_CTL_IsRun Then
                '実行キャンセル
                e.Cancel = True
                ' CanSelect is False when ButtonConnect is disabled or hidden. In that case the
                ' cycle is restarted before leaving.
                If (Not Me.ButtonConnect.CanSelect) Then
                    Me.StartCommCycle()
                End If
                Exit Sub
            End If
        End If

        '通信停止
        'チェック開始でタイマーが動いている場合つぎのコマンドがでないように
        StopCommCycle()


        ' This call runs only after every guard above has let the close proceed.
        SetCommCondition()

    End Sub
    ''' <summary>
    ''' 通信フォームを開いている時に全てのコマンドを停止するのでコントローラが運転状態かどうかは判断できない
    ''' そのため運転状態の場合（シーケンスが動いていた）に表示するメッセージに命令停止のメッセージを追加する。
    ''' </summary>
    ''' <returns>コントローラが運転中かどうか</returns>
    ''' <remarks></remarks>
    Private Function Check_CTL_IsRun() As Boolean
        ' A True result lets the caller go on. That happens when _RSDISP is 0, with no message, or
        ' when the user answers Yes. Only a No answer returns False.
        Dim msg As String = String.Empty
        If Not Me._RSDISP = 0 Then
            ' The four check-mode open types use their own message, with @CRLF@ line breaks. Every
            ' other type uses the plain running-status question.
            Select Case Me.OpenType
                Case IYSS_Host.CommunicationFormOopenType.Check_Start, _
                     IYSS_Host.CommunicationFormOopenType.Check_Download, _
                     IYSS_Host.CommunicationFormOopenType.Check_Upload, _
                     IYSS_Host.CommunicationFormOopenType.Check_Erase : '点検モード

                    msg = Replace(My.Resources.MSG_Q_CTLSTATUS_RUN_CHECK, "@CRLF@", vbCrLf)
                Case Else
                    msg = My.Resources.MSG_Q_CTLSTATUS_RUN

            End Select
            ' DefaultButton2 makes No the preselected answer, so pressing Enter refuses the
            ' operation.
            If MsgBox(msg, _
                      MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.DefaultButton2, Me.Text) = MsgBoxResult.No Then
                ' On a No answer the execution message is hidden and focus moves to ButtonRUN.
                Me.lblExeMsg.Visible = False
                Me.ButtonRUN.Focus()
                Return False
            End If
        End If
        Return True

    End Function

    ''' <summary>通信設定の条件を制御するフォームを表示します。</summary>
    Private Sub CommunicationForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The order matters: settings are read from XML into CommSet, checked against Mdi and
        ' USE_PARA_VER, and only then copied into CommSets for use by the form.
        Dim XMLIO As New XMLIO
        Dim CommSet As New XMLIO.CommSetting
        Dim i As Integer

        XMLIO.RoadSetting(CommSet)           'XMLファイルの読み込み
        XMLIO.CommSetDataCheck(CommSet, Mdi, USE_PARA_VER)        'XMLデータの存在チェック処理
        XMLIO.CopyCommSet(CommSet, CommSets)

        ' The MDI's dialog result is reset to Cancel at each load, so a value from an earlier
        ' opening does not carry over.
        Mdi.CommFormDlgRet = DialogResult.Cancel     '2011版

        ' The progress bar stays hidden until ButtonExec_Click shows it for Write_PINT.
        ToolStripProgressBar1.Visible = False

        'フォームの初期化
        InitializeControl()

        'フォームの表示
        DispCommSets()

        '通信シーケンスの初期化
        ReDim _CommExecType(4)
        ' ReDim with 4 creates five slots, indexes 0 to 4, one for each CommTypes sequence. Index
        ' is the position of that sequence's next command, and every sequence starts at 0.
        For i = 0 To _CommExecType.Length - 1
            _CommExecType(i).Index = 0
        Next

        SetCommAdress(True, -1)
        ' _MaxLDMax is also reset to 0 by the ButtonConnect handler before each new connection.
        _MaxLDMax = 0

        InitListView()

        ' Status and exec controls stay disabled until a connection is made. Row 0 of the list
        ' shows the offline text.
        EnabledController_Status(False)

        Enabled_ExecButton(False)

        RefleshListView(0, My.Resources.OFFLINE, True)

        ' The cycle is stopped before the first request, so no cycle command overlaps the
        ' window-open sequence.
        StopCommCycle()

        CommRecived = True

        _CommRequestTime = Now()

        ' The reply to this request arrives in CommnunicationForm_CommReturn with SourceId_Kbn
        ' equal to WindowOpen.
        RequestCommand(_CommExecType(CommTypes.WindowOpen))  'USBサーチコマンドの実行

        ' _Downloading starts False so the FormClosing guard does not block an early close.
        _Downloading = False

        '運転中コントローラのアクセス禁止を有効にする
        _CTLRunCheck = True
    End Sub
    ''' <summary>通信処理から戻ってくる時に処理を切り替えます。</summary>
    ''' <param name="CommReceive">通信状態を表す構造体</param>
    Friend Overloads Sub CommnunicationForm_CommReturn(ByVal CommReceive As uCommReceive)
        ' SourceId_Kbn picks which slot of _CommExecType the reply belongs to. The same value
        ' later drives RequestNextCommand.
        Dim commTp As Integer = CommReceive.SourceId_Kbn

        ' Every reply clears _Communicating and sets the status icon to off, whether the reply
        ' succeeded or failed.
        _Communicating = False

        Mdi.SetCommStatusICON(ToolStripStatusLabelStatus, CommStatusICON.CommStatus_OFF)

        '受信シーケンス処理
        If Not Recived_Data(CommReceive, _CommExecType(commTp)) Then
            ' This is the failure path. The cursor is reset, _BeforeCTL is set to -1, the cycle is
            ' stopped and _Downloading is cleared, so the form can be closed again.
            Me.Cursor = Cursors.Default
            _BeforeCTL = -1

            '通信停止
            Call StopCommCycle()

            _Downloading = False

            ' For a failed Write_PINT exec reply, Index is pushed past the end of the list. For
            ' example, with 5 commands Index becomes 6, so the Index <= 4 test in
            ' RequestNextCommand fails and no further exec command is sent. This path shows no
            ' message and leaves the controls as they were.
            If _OpenType = CommunicationFormOopenType.Write_PINT And CommReceive.SourceId_Kbn = CommTypes.ExecButton Then
                'YS-1000初期化（FW更新）INITをさせるため
                _CommExecType(CommTypes.ExecButton).Index = _CommExecType(CommTypes.ExecButton)._CommMode.Length + 1
                Exit Sub
            Else
                ' A LOADMODE_ERR reply skips the message but still disables communication control
                ' below.
                If CommReceive.Errcd <> RSSEQ_ERR.LOADMODE_ERR Then
                    Me.lblExeMsg.Visible = False
                    ' For check download or erase, DownLoadingFlg chooses between the
                    ' operation-specific information message and the general
                    ' communication-condition warning.
                    If OpenType = CommunicationFormOopenType.Check_Download Then
                        If DownLoadingFlg Then
                            MsgBox(Replace(My.Resources.MSG_ERR_CHECKSUM, "@CRLF@", vbCrLf), MsgBoxStyle.Information, Me.Text)
                        Else
                            MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)

                        End If
                    ElseIf OpenType = CommunicationFormOopenType.Check_Erase Then
                        If DownLoadingFlg Then
                            MsgBox(Replace(My.Resources.MSG_ERR_CHECK_ERASE, "@CRLF@", vbCrLf), MsgBoxStyle.Information, Me.Text)
                        Else
                            MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)
                        End If

                    Else
                        MsgBox(My.Resources.MSG_ERR_COMMCONDITION, MsgBoxStyle.Exclamation, Me.Text)

                    End If
                End If

                '通信制御を無効にする
                Call SetCommControlEnabled(False)
                Exit Sub
            End If
        End If

        ' CommRecived is set only for successful replies. The failure path above leaves it
        ' unchanged.
        CommRecived = True

        ' CommCycle replies, any exit from the search handling, and CtlStatusButton replies all
        ' return before the next-command step at the end. ExecButton replies, and window-open
        ' results other than 0 or 1, fall through to it.
        Select Case CommReceive.SourceId_Kbn

            'ポート検索処理 
            Case CommTypes.CommCycle
                ' Recived_CommCycle handles the cycle reply by itself, and no next command is
                ' chained from this sequence here.
                Recived_CommCycle()
                Exit Sub

                'USBの自動設定
            Case CommTypes.WindowOpen, CommTypes.ConnectButton
                ' Recived_WindowOpen returns 0 when the search failed and 1 when the form must
                ' close. Any other value continues to the next command.
                Select Case Recived_WindowOpen(CType(CommReceive.SourceId_Kbn, CommTypes))

                    Case 0
                        'USB自動検索失敗
                        Call RefleshListView(0, My.Resources.OFFLINE, True)

                        '通信制御を無効にする
                        Call SetCommControlEnabled(False)

                        '表示を非表示に
                        Me.lblExeMsg.Visible = False
                        Exit Sub

                    Case 1
                        'USB自動検索ウィンドウ表示
                        Call RefleshListView(0, My.Resources.OFFLINE, True)

                        '通信制御を無効にする
                        Call SetCommControlEnabled(False)

                        '運転中コントローラへのコマンド実行修正
                        _CTLRunCheck = False

                        '表示を非表示に
                        Me.lblExeMsg.Visible = False

                        'フォームを閉じる
                        Me.Close()
                        ' Close runs FormClosing, and the run check there is skipped because
                        ' _CTLRunCheck was just cleared.
                        Exit Sub
                    Case Else
                        '何もしない
                End Select
                'コマンドを実行ボタンの場合
            Case CommTypes.ExecButton
                ' After the exec reply is processed, control falls through to the next-command
                ' check below.
                Call Recived_ExecButton()

                '応答のないコマンドがある
            Case CommTypes.CtlStatusButton
                ' The RUN/STOP/TEST write is a single command, so no next command is requested.
                Exit Sub

        End Select

        'YS-1000（データ書込）の後の処理
        If _OpenType = CommunicationFormOopenType.Write_PINT OrElse _WaitEnd_Time.Equals(Date.MinValue) Then
            ' ButtonExec_Click sets _WaitEnd_Time to Date.MinValue, which lets commands chain
            ' here. Any other value stops the chain unless the open type is Write_PINT.
            Call RequestNextCommand(commTp)
        End If

    End Sub

    ''' <summary>次のコマンドを実行します。</summary>
    Private Sub RequestNextCommand(ByVal CommType As Integer)

        ' A command is requested only while Index is inside the list. For example, with 3 commands
        ' Index 0, 1 and 2 send a request, and Index 3 does nothing.
        If _CommExecType(CommType).Index <= _CommExecType(CommType)._CommMode.Length - 1 Then
            RequestCommand(_CommExecType(CommType))
        End If

    End Sub


    ''' <summary>
    ''' CheckedChanged fires on both checking and unchecking, and this handler does not test
    ''' Checked. It enables its own group box, disables the other two and sets the communication
    ''' type either way. The same holds for the two handlers below.
    ''' </summary>
    Private Sub RadioButtonFront_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonFront.CheckedChanged
        GroupBoxFront.Enabled = True
        GroupBoxRS485.Enabled = False
        GroupBoxEthernet.Enabled = False
        _CommSet.CommType = CommunicationType.FRONT
    End Sub

    Private Sub RadioButtonRS485_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonRS485.CheckedChanged
        GroupBoxFront.Enabled = False
        GroupBoxRS485.Enabled = True
        GroupBoxEthernet.Enabled = False
        _CommSet.CommType = CommunicationType.RS485
    End Sub

    Private Sub RadioButtonEthernet_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonEthernet.CheckedChanged
        GroupBoxFront.Enabled = False
        GroupBoxRS485.Enabled = False
        GroupBoxEthernet.Enabled = True
        _CommSet.CommType = CommunicationType.Ethernet
    End Sub

    ''' <summary>
    ''' The handler for ButtonConnect clears the load flags and the program type, then restarts the
    ''' ConnectButton sequence from its first command.
    ''' </summary>
    Private Sub ButtonOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonConnect.Click
        'フラグのクリア
        flg_AfterDownload = False
        _MaxLDMax = 0
        _SysData.PRGType = 0
        _CommExecType(CommTypes.ConnectButton).Index = 0
        '汎用通信コマンド実行
        RequestCommand(_CommExecType(CommTypes.ConnectButton))

    End Sub
    ''' <summary>選択されたモードでデータの転送に必要な処理をします。</summary>
    Private Sub ButtonExec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonExec.Click
        ' Only the Check_Start branch passes this start index to a helper. Every other branch
        ' starts the exec sequence at 0.
        Dim ExecComFlg_Index As Integer = 0

        'シリアルナンバーをクリアする
        _serialnumber = String.Empty

        '表示を表示に
        Me.lblExeMsg.Visible = True

        ' The version check runs only when _USE_COMP_VER is Nothing, the model is GP in single
        ' mode, and COMP_VERMode is AllUpload or CompModuleRead. A failed check exits before any
        ' control is disabled.
        If IsNothing(_USE_COMP_VER) _
          And (_SysData.Model = YS_Model.GP And _SysData.ContMode = ControllerModes.SingleMode) _
          AndAlso (COMP_VERMode = IYSS_Host.COMP_VERMode.Comm_AllUpload Or COMP_VERMode = IYSS_Host.COMP_VERMode.CompModuleRead) Then

            ' _USE_COMP_VER is passed to Mdi.COMP_VERCheck along with the model, mode, version and
            ' module path.
            If Not Mdi.COMP_VERCheck(CType(_SysData.Model, YS_Model), CType(_SysData.ContMode, ControllerModes), _SysData.COMP_VER, COMP_VERMode, _ModuleXMLPath, _USE_COMP_VER, "") Then
                Exit Sub
            End If
        End If

        'コントローラステータスの制御を無効にする
        Call EnabledController_Status(False)

        'コマンド実行制御を無効にする
        Call Enabled_ExecButton(False)

        'モードに応じて子ウィンドウのデータを初期化する
        Mdi.Initialize_TmpYSS_Data()

        'YSS-1000のフォームを書き込んだ時間
        _WaitEnd_Time = Date.MinValue

        ' Branches that exit right after their helper start their own work and never reach the
        ' ExecButton sequence below. The download-type branches also set _Downloading, which makes
        ' FormClosing refuse to close until the failure path in CommnunicationForm_CommReturn
        ' clears it.
        Select Case OpenType

            Case CommunicationFormOopenType.Upload_Systemdata 'システム状態
                ExecButton_Upload_Systemdata()
                Exit Sub

            Case CommunicationFormOopenType.Upload_AllParameter '全パラメータ読込

                ' After a successful all-parameter read, Update_ParameterDLL is called with False.
                ' The mock-event and module-monitor branches call it with True.
                If Not ExecButton_Upload_All() Then
                    Exit Sub
                Else
                    'MDIパラメータDLLをアップデートする
                    Update_ParameterDLL(False)
                End If

            Case CommunicationFormOopenType.Upload_Parameter, CommunicationFormOopenType.Compare_Parameter, _
                 CommunicationFormOopenType.Upload_Event, CommunicationFormOopenType.Compare_Event, _
                 CommunicationFormOopenType.Upload_TextProgram, CommunicationFormOopenType.Compare_Program, _
                 CommunicationFormOopenType.Upload_ModuleProgram  '各種データ読込
                If Not ExecButton_Upload(OpenType) Then
                    Exit Sub
                End If

            Case CommunicationFormOopenType.Download_AllParameter '全パラメータ書込

                If Not ExecButton_Download_All() Then
                    Exit Sub
                End If

                _Downloading = True

            Case CommunicationFormOopenType.Download_Parameter  '可変パラメータ書込

                If Not ExecButton_Download_Parameter() Then
                    Exit Sub
                End If

                _Downloading = True
            Case CommunicationFormOopenType.Download_Event  'イベントパラメータテーブル書込

                If Not ExecButton_Download_Event() Then
                    Exit Sub
                End If

                _Downloading = True

            Case CommunicationFormOopenType.Download_TextProgram, CommunicationFormOopenType.Download_ModuleProgram  'ネイティブプログラムコード書込

                If Not ExecButton_Download_Program() Then
                    Exit Sub
                End If

                _Downloading = True

            Case CommunicationFormOopenType.MockEvent  'モックイベント

                If Not ExecButton_MockEvent() Then
                    Exit Sub
                Else
                    'MDIパラメータDLLをアップデートする
                    Update_ParameterDLL(True)
                End If

            Case CommunicationFormOopenType.Monitor_CTLBlock  'モニタ
                ExecButton_ControlMonitor()
                Exit Sub

            Case CommunicationFormOopenType.Monitor_Register  ' レジスタモニタ
                ExecButton_RegisterMonitor()
                Exit Sub

            Case CommunicationFormOopenType.Monitor_Tuning  ' チューニング
                ExecButton_Tuning()
                Exit Sub

            Case CommunicationFormOopenType.Monitor_Module  ' モジュールモニタ

                If Not ExecButton_ModuleMonitor() Then
                    Exit Sub
                Else
                    'MDIパラメータDLLをアップデートする
                    Update_ParameterDLL(True)
                End If

            Case CommunicationFormOopenType.Write_PINT ' YS-1000初期化

                If Not ExecButton_YS1000Init() Then
                    Exit Sub
                End If

                _Downloading = True

            Case CommunicationFormOopenType.Check_Start '    点検開始

                'シーケンスを動かすタイマーを止める（点検開始のタイマーと連続して動かないように）
                StopCommCycle()
                ' The cycle timer is stopped first, so its commands do not interleave with the
                ' check-start commands.
                If Not ExecButton_CheckStart(ExecComFlg_Index) Then
                    Exit Sub
                End If


            Case CommunicationFormOopenType.Check_Download    '    点検データ ダウンロード

                ExecButton_Check_Download()
                Exit Sub

            Case CommunicationFormOopenType.Check_Upload '    点検データ アップロード
                ' This failing case re-enables the status and exec controls before exiting.
                If Not Mdi.pluginCHK.CheckClosePastDataWindow() Then
                    EnabledController_Status(True) 'コントローラステータスの制御を有効にする
                    Enabled_ExecButton(True)  'コマンド実行制御を有効にする
                    Exit Sub
                End If

                ' The cycle is stopped before the check upload runs through the shared exec
                ' sequence below.
                StopCommCycle()

            Case CommunicationFormOopenType.Check_Erase '   点検データ 消去
                ExecButton_Check_Download()
                Exit Sub

            Case Else
                ' No job runs for the other open types (such as MockEventAfter): the controls
                ' disabled above are enabled again.
                EnabledController_Status(True)
                Enabled_ExecButton(True)
                Exit Sub

        End Select

        'コマンドの実行
        _CommExecType(CommTypes.ExecButton).Index = ExecComFlg_Index

        'コマンドを実行する領域へコマンドをセット
        SetProgressBarSetting(_CommExecType(CommTypes.ExecButton))

        'コマンドの実行
        RequestCommand(_CommExecType(CommTypes.ExecButton))

        ' After the exec sequence starts, Write_PINT also gets a timed progress bar. Maximum and
        ' the wait length are both 20000 and Step is TimerWait.Interval. For example, an interval
        ' of 500 gives 20000 / 500 = 40 steps to fill the bar.
        If _OpenType = CommunicationFormOopenType.Write_PINT Then
            InitProgressBar()

            ToolStripProgressBar1.Step = TimerWait.Interval

            ToolStripProgressBar1.Maximum = 20000

            ToolStripProgressBar1.Visible = True

            StartTimerWait(20000, CommTypes.ExecButton)
        End If

    End Sub
End Class
