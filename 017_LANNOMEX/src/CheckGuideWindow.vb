' A Windows Forms MDI child that walks an operator through a list of check items, showing each
' item's guide text and up to six configurable buttons, and exchanges register data with the
' connected device through the owner's communication service. Each button press runs a three-stage
' chain taken from that button's definition: an optional pre-step, an optional register read or
' write, and a post-step that shows, judges or records the result. Requests go out through
' RequestCommand and are answered asynchronously in CommReturn, which uses the reply's
' SourceId_Kbn to pick the matching _CommType slot and resume the chain. Moving to an item of
' another check group stops the old group's communication and starts the new group's setup writes
' or one-second cyclic reads.
Imports YSSAddin

Public Class CheckGuideWindow

    ''' <summary>
    ''' The order of these members is the index into each check item's ButtonFuntions array, so
    ''' ButtonFuntions(btnIndex) picks the definition of the pressed button; reordering them would
    ''' attach definitions to the wrong buttons.
    ''' </summary>
    Private Enum ButtonType
        ButtonBack
        ButtonNext
        ButtonExec1
        ButtonExec2
        ButtonOK
        ButtonNG
    End Enum

    ''' <summary>
    ''' Must be assigned before SetCheckNo or before the form is shown, because guide text, group
    ''' handling, help pages and every button action index CheckItems(CheckNo).
    ''' </summary>
    Public WriteOnly Property SetSupportFileData() As CheckItems()
        Set(ByVal Value As CheckItems())
            CheckItems = Value
        End Set
    End Property

    ''' <summary>
    ''' Raises the event with the old CheckNo and False before switching, then refreshes the guide
    ''' and group state, then raises it again with the new number and True, so listeners can unmark
    ''' the previous item and mark the current one.
    ''' </summary>
    Public WriteOnly Property SetCheckNo() As Integer
        Set(ByVal Value As Integer)
            RaiseEvent SetCheckResult_CheckItemWindow(CheckNo, False)
            CheckNo = Value

            CheckGuideWindow_DataChange()
            RaiseEvent SetCheckResult_CheckItemWindow(CheckNo, True)
        End Set
    End Property

    Public Property MyOwner() As LANNOMEX
        Get
            Return _myOwner
        End Get
        Set(ByVal value As LANNOMEX)
            _myOwner = value
        End Set
    End Property
    Private _myOwner As LANNOMEX

    ''' <summary>
    ''' SCard decides whether group 7 also reads the RJC temperature and unit, and Y3TP is passed to
    ''' the owner when fetching the Max/Min range in UserInputReflect.
    ''' </summary>
    Public WriteOnly Property SetYSInfo As YSSAddin.ILANNOMEX.YSInfo
        Set(value As YSSAddin.ILANNOMEX.YSInfo)
            YSInfos = value
        End Set
    End Property

    ''' <summary>
    ''' Forwarded as the parameter version to every host lookup in SetCommAddress, so parameter
    ''' numbers and registers are resolved against this version.
    ''' </summary>
    Public Property USE_PARA_VER() As String
        Get
            Return _USE_PARA_VER
        End Get
        Set(value As String)
            _USE_PARA_VER = value
        End Set
    End Property

    Private CheckNo As Integer
    Private CheckItems() As CheckItems
    Private YSInfos As YSSAddin.ILANNOMEX.YSInfo
    Private _USE_PARA_VER As String
    ''' <summary>
    ''' Set from MdiParent in Load; SetCommAddress calls it for every address lookup, so no
    ''' communication can be prepared before Load has run.
    ''' </summary>
    Private _mdi As IYSS_Host
    ''' <summary>
    ''' Remembers the last pressed button; CommReturn reads it to continue that button's chain once
    ''' a reply arrives, and the buttons stay disabled while a request is pending so it cannot
    ''' change in between.
    ''' </summary>
    Private btnIndex As ButtonType = ButtonType.ButtonBack
    ''' <summary>
    ''' Milliseconds between cyclic reads, while Interval is the timer tick; with 50 and 1000 the
    ''' timer fires twenty times per read and only every twentieth tick or so sends a request.
    ''' </summary>
    Private ReadCycle As UInteger = 1000

    Private Interval As Integer = 50
    Private NextTime As DateTime            '次回の送信タイミング

    ''' <summary>
    ''' Group of the item whose communication is running; 0 means none, and no group-start or
    ''' group-stop select acts on 0, so the first group change only starts the new group.
    ''' </summary>
    Private BeforeCheckGroup As Integer

    Private FormShownFLg As Boolean = False

    ''' <summary>
    ''' One-based index of the LCD combo selection (1 to 9), written to the device when a button's
    ''' write value is -1 and it has no YValue.
    ''' </summary>
    Private LCDValue As Integer = 0

    ''' <summary>
    ''' Filled by post-step 13 and reused by post-step 14 as the reference for its threshold, so
    ''' step 13 must run first on the same item.
    ''' </summary>
    Private POFTMValue As Integer = 0

    ''' <summary>
    ''' Set only while the communication error box is open, so error replies arriving during that
    ''' time do not open a second box.
    ''' </summary>
    Private CommEnabled As Boolean = False
    ''' <summary>
    ''' Check ID of the previous item; GroupChange_Check compares it to restart communication for
    ''' X/Y group items even when the group number is unchanged.
    ''' </summary>
    Private BeforeCheckID As String = String.Empty

    ''' <summary>
    ''' One communication job: the parameter key names and optional write values, which
    ''' SetCommAddress turns into register numbers before RequestCommand builds the request.
    ''' </summary>
    Private Structure CommType
        Friend Type As CommTypes
        Friend AdrList As IYSS_Host.CommList()      '通信対象情報
        Friend MMStartAdr As Integer      '通信開始アドレス(MMアドレス指定時)
        Friend MMSize As Integer          '通信データサイズ(MMアドレス指定時)
    End Structure

    Private Enum CommTypes
        BeforeCommProcess
        CommProcess
        CommCycle
        GroupWrite
    End Enum

    ''' <summary>
    ''' Four slots, one per CommTypes value; each slot's index must equal its Type, because the
    ''' reply carries Type back as SourceId_Kbn and CommReturn uses it as the slot index.
    ''' </summary>
    Private _CommType(3) As CommType
    Private CommRequest As IYSS_Host.uCommRequest
    ''' <summary>
    ''' False from the moment a request is sent until any reply arrives; the cycle timer skips a
    ''' read while it is False so requests do not pile up.
    ''' </summary>
    Private RecComplete As Boolean = True

    ''' <summary>
    ''' Listeners answer through the ByRef arguments: Check_NowPageChecked reports whether the
    ''' current item is checked and the page search events return the new item number.
    ''' </summary>
    Public Event Check_NowPageChecked(ByVal NowPage As Integer, ByRef Checked As Boolean)
    Public Event BtnCheckSelectEnabled(ByVal Enabled As Boolean)
    Public Event HelpFileOpen(ByVal HelpPage As Integer)
    Public Event SearchNextPage(ByRef NowPage As Integer)
    Public Event SearchBackPage(ByRef NowPage As Integer)
    Public Event SetCheckResult_CheckItemWindow(ByVal CheckNo As Integer, ByVal CheckNowFlg As Boolean)

    ''' <summary>
    ''' The help toolbar button is enabled only while this window is active.
    ''' </summary>
    Private Sub CheckGuideWindow_Activated(sender As Object, e As System.EventArgs) Handles Me.Activated
        Help_CheckToolStripButton.Enabled = True
    End Sub

    Private Sub CheckGuideWindow_Deactivate(sender As Object, e As System.EventArgs) Handles Me.Deactivate
        Help_CheckToolStripButton.Enabled = False
    End Sub

    ''' <summary>
    ''' The host reference has to be taken before any communication is prepared; the LCD list and
    ''' the hidden result boxes are set up here, before the first item is displayed.
    ''' </summary>
    Private Sub CheckGuideWindow_Load(sender As Object, e As EventArgs) Handles Me.Load
        _mdi = Me.MdiParent
        SetCboLCD()
        InitGuideMessage()
    End Sub

    ''' <summary>
    ''' The flag lets later item changes run GroupChange_Check from ChangeGuideMessage; before the
    ''' form is shown that call is skipped and the first group start happens here instead.
    ''' </summary>
    Private Sub CheckGuideWindow_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        FormShownFLg = True
        GroupChange_Check()
    End Sub

    Private Sub CheckGuideWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Stops the current group's communication and restores its settings; group 0 then makes a
        ' second closing do nothing.
        If Not e.Cancel Then
            CommCheckGroupProcess_2(BeforeCheckGroup)
            BeforeCheckGroup = 0
        End If
    End Sub

#Region "CheckNO/Window閉じる等に伴うGuide表示"

    Private Sub CheckGuideWindow_DataChange()
        ChangeGuideMessage()
    End Sub

    ''' <summary>
    ''' Fills guide text and button captions from resource keys named in the current item; results
    ''' of the previous item are cleared so they are not judged with the new one.
    ''' </summary>
    Private Sub ChangeGuideMessage()
        LabelItem.Text = My.Resources.ResourceManager.GetString(CheckItems(CheckNo).CheckID_Guide)
        TextBox1.Text = My.Resources.ResourceManager.GetString(CheckItems(CheckNo).Proc_RES_ID)
        TextBoxExec1.Text = String.Empty
        TextBoxExec2.Text = String.Empty
        TextBoxJuge.Text = String.Empty

        ' An empty NameID means the item does not use that button, so it is hidden; otherwise its
        ' caption is the resource string with that key.
        If CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonBack).NameID = "" Then
            ButtonBack.Visible = False
        Else
            ButtonBack.Text = My.Resources.ResourceManager.GetString(CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonBack).NameID)
            ButtonBack.Visible = True
        End If

        If CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonNext).NameID = "" Then
            ButtonNext.Visible = False
        Else
            ButtonNext.Text = My.Resources.ResourceManager.GetString(CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonNext).NameID)
            ButtonNext.Visible = True
        End If

        ' Exec1 controls the visibility of the whole GroupBoxExec, so an item without an Exec1
        ' button also hides Exec2 whatever its own setting.
        If CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonExec1).NameID = "" Then
            GroupBoxExec.Visible = False
        Else
            ButtonExec1.Text = My.Resources.ResourceManager.GetString(CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonExec1).NameID)
            GroupBoxExec.Visible = True
        End If

        If CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonExec2).NameID = "" Then
            ButtonExec2.Visible = False
        Else
            ButtonExec2.Text = My.Resources.ResourceManager.GetString(CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonExec2).NameID)
            ButtonExec2.Visible = True
        End If

        If CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonOK).NameID = "" Then
            ButtonOK.Visible = False
        Else
            ButtonOK.Text = My.Resources.ResourceManager.GetString(CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonOK).NameID)
            ButtonOK.Visible = True
        End If

        If CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonNG).NameID = "" Then
            ButtonNG.Visible = False
        Else
            ButtonNG.Text = My.Resources.ResourceManager.GetString(CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonNG).NameID)
            ButtonNG.Visible = True
        End If

        ' Skipped until Shown, because Shown performs the first group start itself.
        If FormShownFLg Then
            GroupChange_Check()
        End If
    End Sub

#End Region

#Region "Window表示時ガイド表示"

    ''' <summary>
    ''' The three result boxes start hidden; the group-specific setup in SpecialCheckGroupProcess_1
    ''' makes them visible for groups that use them.
    ''' </summary>
    Private Sub InitGuideMessage()
        With Me
            .TextBoxExec1.Visible = False
            .TextBoxExec2.Visible = False
            .TextBoxJuge.Visible = False
        End With
    End Sub
#End Region

#Region "Jobグループ切り替え(一連の動作終了)"
    ''' <summary>
    ''' Stops and starts device communication when the current item belongs to another group, then
    ''' swaps the group-specific controls from the old group to the new one.
    ''' </summary>
    Private Sub GroupChange_Check()
        Dim GroupID As String = My.Resources.ResourceManager.GetString(CheckItems(CheckNo).GroupID)

        '現グループと次検査のグループが異なる,もしくは軸検等でXXXX_3XXXXをまたいでいる場合、通信を停止(軸検は未対応のため、停止)
        If BeforeCheckGroup <> CheckItems(CheckNo).CheckGroup Or (GroupID.Equals(My.Resources.GRP_X) Or GroupID.Equals(My.Resources.GRP_Y)) And Not BeforeCheckID.Equals(CheckItems(CheckNo).CheckID) Then
            CommCheckGroupProcess_2(BeforeCheckGroup)                               '現在実施している通信を停止

            CommCheckGroupProcess_1(CheckItems(CheckNo).CheckGroup)
        End If

        ' Hiding the old group's controls before showing the new group's keeps shared boxes
        ' visible: going from group 1 to group 5 hides TextBoxExec1 and then shows it again,
        ' whereas the reverse order would leave it hidden.
        SpecialCheckGroupProcess_2(BeforeCheckGroup)                               '現在実施している通信を停止

        ' The Before values are updated only after the old group has been stopped, because the
        ' stop routines take the old group number.
        BeforeCheckID = CheckItems(CheckNo).CheckID
        BeforeCheckGroup = CheckItems(CheckNo).CheckGroup
        SpecialCheckGroupProcess_1(CheckItems(CheckNo).CheckGroup)
    End Sub
#End Region

#Region "Button押下処理"
    ''' <summary>
    ''' True lets Button_Click continue to the communication step; False stops it, either because
    ''' required input is missing or because a request was sent and CommReturn will continue the
    ''' chain.
    ''' </summary>
    Private Function BeforeCommProcess(ByVal CommNo As Integer) As Boolean
        Select Case CommNo
            Case 0
                Return True
            ' Reads the test mode register first and returns False; the button's own communication
            ' runs later from CommReturn once the mode is known or has been set.
            Case 1          '計測モードの場合に、ダウンロードモードへ変更
                _CommType(0).Type = CommTypes.BeforeCommProcess
                ReDim _CommType(0).AdrList(0)
                _CommType(0).AdrList(0).KeyName = "PNO_TESTMODE"
                SetCommAddress(_CommType(0))
                RequestCommand(_CommType(0), GuideCommFunc.Read)
                CommunicationButtonEnabled(False)
                Return False

            ' Cases 2 to 4 differ only in the message: each needs a value in TextBoxExec1 before
            ' the button's communication may run.
            Case 2            'ボタンKeyチェック時、入力されていない場合処理を中止
                If String.IsNullOrEmpty(TextBoxExec1.Text) Then
                    MsgBox(My.Resources.MSG_ERR_KeyCheck, MsgBoxStyle.Exclamation, Me.Text)
                    Return False
                End If
                Return True

            Case 3
                If String.IsNullOrEmpty(TextBoxExec1.Text) Then
                    MsgBox(My.Resources.MSG_ERR_CloseCheck, MsgBoxStyle.Exclamation, Me.Text)
                    Return False
                End If
                Return True

            Case 4
                If String.IsNullOrEmpty(TextBoxExec1.Text) Then
                    MsgBox(My.Resources.MSG_ERR_BlackOutCheck, MsgBoxStyle.Exclamation, Me.Text)
                    Return False
                End If
                Return True

        End Select
    End Function


    ''' <summary>
    ''' Runs the button's post-step; Data is the reply text when called from CommReturn and Nothing
    ''' when called directly because the button had no communication.
    ''' </summary>
    Private Sub AfterCommProcess(ByVal CommNo As Integer, ByVal CheckNo As Integer, Optional Data As String = Nothing)
        Select Case CommNo
            ' Shows the read value and judges only once the second value is present, so the two
            ' reads can be done in either order.
            Case 1
                If Not IsNothing(Data) Then
                    TextBoxExec1.Text = Data
                End If

                If TextBoxExec2.Text <> String.Empty Then
                    GetJudgeResult(CheckNo, 1)
                End If

            ' With judge index 1 the item is OK only when the first value is "1" and the second is
            ' "0".
            Case 2
                TextBoxExec2.Text = Data
                GetJudgeResult(CheckNo, 1)

            ' 1 and 2 are the OK and NG codes that GetJudgeResult also passes to the owner.
            Case 3                                          'OK処理
                _myOwner.SetCheckData(CheckNo, 1)

            Case 4                                          'NG処理
                _myOwner.SetCheckData(CheckNo, 2)

            Case 5                                          '前の項目へ移動
                BackCommNo()

            Case 6                                          '次の項目へ移動
                NextCommNo()

            ' Stores the typed number only when it parses; a non-numeric entry is left as is and
            ' nothing is recorded.
            Case 7                                          '%値書込
                Dim y As String = TextBoxExec1.Text
                Dim result As Double = 0.0R
                If Double.TryParse(y, result) Then
                    _myOwner.SetCheckData(CheckNo, CType(TextBoxExec1.Text, Double), Double.NaN, False)
                End If

            ' 8, 9 and 10 do nothing here; UserInputReflect uses them to choose which standard
            ' range applies to the typed value.
            Case 8, 9, 10

            ' Picks the bit at the position given by the button's CommFunction.Value from the read
            ' value; for example 10 with position 1 gives 1.
            Case 11
                TextBoxExec1.Text = GetBitValue(Data, CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonExec1).CommFunction.Value).ToString
                If TextBoxExec2.Text <> String.Empty Then
                    GetJudgeResult(CheckNo, 1)
                End If

            Case 12
                TextBoxExec2.Text = GetBitValue(Data, CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonExec2).CommFunction.Value).ToString
                GetJudgeResult(CheckNo, 1)

            ' A failed parse leaves POFTMValue at 0 and shows NG; 600 or more is OK, so 700 shows
            ' OK.
            Case 13                                         'POFTS表示
                Integer.TryParse(Data, POFTMValue)
                If POFTMValue >= 600 Then
                    TextBoxExec1.Text = "OK"
                Else
                    TextBoxExec1.Text = "NG"
                End If

                If TextBoxExec2.Text <> String.Empty Then
                    GetJudgeResult(CheckNo, 2)
                End If

            ' OK when the new reading is at least 250 below the value from step 13: with 700
            ' stored, 420 is OK (threshold 450) and 460 is NG.
            Case 14                    'POFTM判定
                If CType(Data, Integer) <= POFTMValue - 250 Then
                    TextBoxExec2.Text = "OK"
                Else
                    TextBoxExec2.Text = "NG"
                End If
                GetJudgeResult(CheckNo, 2)

        End Select
    End Sub

#End Region

#Region "Button押下後の通信/デバイス初期処理(通信Group対策のため、通信監視とは分離)"

    ''' <summary>
    ''' Builds the group setup write into slot 3: PNO_RSCOMM=1 and PNO_TESTMODE=1234 for every
    ''' group, plus PNO_TZ01=5 and PNO_LCDPN for groups 1 to 3.
    ''' </summary>
    Private Sub GroupCommProcess(ByVal GroupNo As Integer)
        _CommType(3).Type = CommTypes.GroupWrite
        Select Case GroupNo
            Case 1, 2, 3
                ReDim _CommType(3).AdrList(3)
            Case Else
                ReDim _CommType(3).AdrList(1)
        End Select
        _CommType(3).AdrList(0).KeyName = "PNO_RSCOMM"
        _CommType(3).AdrList(0).Data = "1"
        _CommType(3).AdrList(1).KeyName = "PNO_TESTMODE"
        _CommType(3).AdrList(1).Data = "1234"
        ' Groups 1 and 2 write LCDPN 0 and group 3 writes 2; other groups have only the two common
        ' entries, so nothing is written past index 1.
        Select Case GroupNo
            Case 1, 2
                _CommType(3).AdrList(2).KeyName = "PNO_TZ01"
                _CommType(3).AdrList(2).Data = "5"
                _CommType(3).AdrList(3).KeyName = "PNO_LCDPN"
                _CommType(3).AdrList(3).Data = "0"
            Case 3
                _CommType(3).AdrList(2).KeyName = "PNO_TZ01"
                _CommType(3).AdrList(2).Data = "5"
                _CommType(3).AdrList(3).KeyName = "PNO_LCDPN"
                _CommType(3).AdrList(3).Data = "2"
        End Select
        SetCommAddress(_CommType(3))
        RequestCommand(_CommType(3), GuideCommFunc.Write)
    End Sub

    '今実施している通信の停止
    Private Sub CommCheckGroupProcess_2(ByVal BeforeNo As Integer)
        ' Each empty Case ends the Select without running the next one, since VB cases do not fall
        ' through; only groups 1 to 3, 7 and 9 act here.
        Select Case BeforeNo
            ' Returns LCDPN to 0 and TZ01 to 1, undoing the values GroupCommProcess wrote for
            ' these groups.
            Case 1, 2, 3                        '音検開ループ,軸検へ移動する場合以外,現在の測定タイミングでの時間を再測定
                _CommType(3).Type = CommTypes.GroupWrite
                ReDim _CommType(3).AdrList(1)
                _CommType(3).AdrList(0).KeyName = "PNO_LCDPN"
                _CommType(3).AdrList(0).Data = "0"
                _CommType(3).AdrList(1).KeyName = "PNO_TZ01"
                _CommType(3).AdrList(1).Data = "1"
                SetCommAddress(_CommType(3))
                RequestCommand(_CommType(3), GuideCommFunc.Write)
            Case 4      'CLO検
            Case 5      'CLC検
            Case 6      'BCK検
            Case 7      'BCK距離測定
                CommStop()
                'RJC温度表示クリア
                GroupRJC.Visible = False

            Case 8      'BCK速度測定
            Case 9      'PRS検
                CommStop()                      '通信停止

            Case 10
            Case 11
            Case 12
            Case 13
            Case 14
            Case 15
            Case 16
        End Select
    End Sub


    '次の通信の実施
    Private Sub CommCheckGroupProcess_1(ByVal CommNo As Integer)
        ' Group 4 and 8 and 13 to 16 start nothing; groups 7 and 9 add a cyclic read after the
        ' setup write.
        Select Case CommNo
            Case 1, 2, 3, 5, 6, 10, 11, 12        '初期処理
                GroupCommProcess(CommNo)

            Case 4
            ' Sends the setup write, then prepares slot 2 for repeated reads of the item's
            ' measured value, with one immediate read before the timer takes over.
            Case 7             'BCK距離測定
                GroupCommProcess(CommNo)

                _CommType(2).Type = CommTypes.CommCycle
                ' With SCard 2 the list also reads PNO_RJCTEMP and PNO_RJCUNIT and the RJC panel
                ' is shown; Recieved_CommCycle puts them in their own boxes.
                If YSInfos.SCard = 2 Then
                    'RJCあり
                    'RJCデータ表示初期処理
                    GroupRJC.Visible = True

                    ReDim _CommType(2).AdrList(2)
                    _CommType(2).AdrList(0).KeyName = SearchKeyName()
                    _CommType(2).AdrList(1).KeyName = "PNO_RJCTEMP"
                    _CommType(2).AdrList(2).KeyName = "PNO_RJCUNIT"
                Else

                    'RJCなし
                    ReDim _CommType(2).AdrList(0)
                    _CommType(2).AdrList(0).KeyName = SearchKeyName()
                End If

                SetCommAddress(_CommType(2))
                RequestCommand(_CommType(2), GuideCommFunc.Read)
                ' The first timed read comes one ReadCycle after this immediate one; the timer
                ' stays running until CommStop.
                TimerCommCycle.Interval = Interval
                TimerCommCycle.Start()
                NextTime = Now.AddMilliseconds(ReadCycle)

            Case 8

            Case 9
                GroupCommProcess(CommNo)        '通信画面初期処理
                _CommType(2).Type = CommTypes.CommCycle
                ReDim _CommType(2).AdrList(0)
                _CommType(2).AdrList(0).KeyName = SearchKeyName()
                SetCommAddress(_CommType(2))
                RequestCommand(_CommType(2), GuideCommFunc.Read)
                TimerCommCycle.Interval = Interval
                TimerCommCycle.Start()
                NextTime = Now.AddMilliseconds(ReadCycle)
            Case 13
            Case 14
            Case 15
            Case 16
        End Select
    End Sub

    ''' <summary>
    ''' Shows and locks the controls a group needs; cases 3, 4, 6, 8, 11, 12 and 14 to 16 show
    ''' nothing because empty cases do not fall through.
    ''' </summary>
    Private Sub SpecialCheckGroupProcess_1(ByVal CommNo As Integer)
        Select Case CommNo
            Case 1      'LCD
                TextBoxExec1.Visible = True
                TextBoxExec1.ReadOnly = True
                TextBoxExec2.Visible = True
                TextBoxExec2.ReadOnly = True
                TextBoxJuge.Visible = True
                TextBoxJuge.ReadOnly = True

            Case 2      'HDMI確認
                cboLCD.Visible = True

            Case 3      'ボタン検
            Case 4      'ツマミ検
            Case 5      'ブレーキ検
                TextBoxExec1.Visible = True
                TextBoxExec1.ReadOnly = True
                TextBoxExec2.Visible = True
                TextBoxExec2.ReadOnly = True
                TextBoxJuge.Visible = True
                TextBoxJuge.ReadOnly = True

            Case 6      '軸検
            Case 7      'BCK距離測定
                TextBoxExec1.Visible = True
                TextBoxExec1.ReadOnly = True
                txtRJCTEMP.ReadOnly = True
                txtRJCTEMP.Text = String.Empty
                txtRJCUNIT.ReadOnly = True
                txtRJCUNIT.Text = String.Empty

            Case 8      'BCK速度測定
            Case 9      'PRS検定
                TextBoxExec1.Visible = True
                TextBoxExec1.ReadOnly = True

            Case 10     'RTC温度読込
                TextBoxExec1.Visible = True
                TextBoxExec1.ReadOnly = False

            Case 11, 12

            Case 13             'POFTM判定
                TextBoxExec1.Visible = True
                TextBoxExec1.ReadOnly = True
                TextBoxExec2.Visible = True
                TextBoxExec2.ReadOnly = True
                TextBoxJuge.Visible = True
                TextBoxJuge.ReadOnly = True

            Case 14
            Case 15
            Case 16

        End Select
    End Sub

    ''' <summary>
    ''' Hides what SpecialCheckGroupProcess_1 showed for the same group number, so the two must be
    ''' changed together.
    ''' </summary>
    Private Sub SpecialCheckGroupProcess_2(ByVal BeforeNo As Integer)
        Select Case BeforeNo
            Case 1      'LCD
                TextBoxExec1.Visible = False
                TextBoxExec2.Visible = False
                TextBoxJuge.Visible = False

            Case 2      'HDMI確認
                cboLCD.Visible = False

            Case 3      'ボタン検
            Case 4      'ツマミ検
            Case 5      'ブレーキ検
                TextBoxExec1.Visible = False
                TextBoxExec2.Visible = False
                TextBoxJuge.Visible = False

            Case 6      '軸検
            Case 7      'BCK距離測定
                TextBoxExec1.Visible = False

            Case 8      'BCK速度測定
            Case 9      'PRS検定
                TextBoxExec1.Visible = False

            Case 10     'RTC温度読込
                TextBoxExec1.Visible = False

            Case 11, 12

            Case 13
                TextBoxExec1.Visible = False
                TextBoxExec2.Visible = False
                TextBoxJuge.Visible = False

            Case 14
            Case 15
            Case 16

        End Select
    End Sub

#End Region

#Region "通信停止(選択が変わった場合・Window終了時)"
    ''' <summary>
    ''' Stops the cyclic timer and passes the owner a request with source 0, function code -1 and no
    ''' address, so RecComplete is not touched here.
    ''' </summary>
    Private Sub CommStop()
        TimerCommCycle.Stop()
        CommRequest.SourceId = 0
        CommRequest.SourceId_Kbn = 0
        CommRequest.Address = ""
        CommRequest.FuncCode = -1
        CommRequest.TimeOutVal = 0
        MyOwner.CommRequested(CommRequest)
    End Sub


#End Region

#Region "検査項目前後の移動による通信No変更"
    ''' <summary>
    ''' The key of the current item's Exec1 communication is used as the measured parameter of the
    ''' cyclic read.
    ''' </summary>
    Private Function SearchKeyName() As String
        Dim KeyName As String = Nothing
        KeyName = CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonExec1).CommFunction.PNO_Name
        Return KeyName
    End Function

    ''' <summary>
    ''' Listeners replace NowPage with the item to move to; assigning it through SetCheckNo
    ''' refreshes the whole window and its group communication.
    ''' </summary>
    Private Sub BackCommNo()
        Dim NowPage As Integer = CheckNo

        RaiseEvent SearchBackPage(NowPage)
        SetCheckNo = NowPage
    End Sub

    Private Sub NextCommNo()
        Dim NowPage As Integer = CheckNo

        RaiseEvent SearchNextPage(NowPage)
        SetCheckNo = NowPage
    End Sub

#End Region

#Region "When user changes TextBox sets MAX/MIN,Y% and sets YValue_Integer/YValue_Float Property of Check item and compares in CheckData"

    ''' <summary>
    ''' Checks and stores a typed value for Exec1 post-steps 8, 9 and 10; returns False only for a
    ''' non-numeric entry or one outside -30 to 30, and True when there is nothing to check or the
    ''' value was stored.
    ''' </summary>
    Private Function UserInputReflect() As Boolean
        'Declare variable for Max/Min?Tani_sui/Integer part/Byte standard correction
        Dim Max As Double = 0.0R
        Dim Min As Double = 0.0R
        Dim Digit As Integer = 0
        Dim SType As Integer = 0
        Dim FormatBase As String = String.Empty
        Dim YPersent As Double

        '
        'Check available value among AfterCommNo 8,9,10 praemeter X to get Type of Standard(1:JPMAX/MIN/2:JPCLOT/JPCLCT/3:JPPRST)
        Select Case CheckItems(CheckNo).ButtonFuntions(ButtonType.ButtonExec1).AfterCommFunc
            Case 8 : SType = 1    'X=JPMAXMIN
            Case 9 : SType = 2    'X=JPCLOCT
            Case 10 : SType = 3    'X=JPPRSMN
            Case Else
                Return True
        End Select
        '
        'Get BackMax/BackMin/Digit(小数点以下の桁数)
        MyOwner.GetPerMaxMin(Max, Min, Digit, SType, YSInfos.Y3TP)

        ' Builds a format with Digit decimals: Digit 2 pads "0." to four characters, giving
        ' "0.00".
        FormatBase = "0."
        FormatBase = FormatBase.PadRight(Digit + 2, "0"c)

        'TextBox Check
        If String.IsNullOrEmpty(TextBoxExec1.Text) Then
            Return True
        End If

        Dim YFValue As Double
        '
        If Not Double.TryParse(TextBoxExec1.Text, YFValue) Then
            Return False
        End If
        ' For example "12.345" passes, is rounded with ToHalfAdjust to 2 decimals and redisplayed
        ' in the "0.00" format, while "45" fails and returns False.
        If Not (-30 <= YFValue And YFValue <= 30) Then
            Return False
        End If
        'Adjust Half-Adjust to digit of Yvalue
        YFValue = _myOwner.ToHalfAdjust(YFValue, Digit)
        'Resets TextBoxValue
        TextBoxExec1.Text = YFValue.ToString(FormatBase)

        ' The percentage is computed from the rounded value, so the stored value and percentage
        ' match what is displayed.
        YPersent = MyOwner.GetYPercent(YFValue, Max, Min)

        _myOwner.SetCheckData(CheckNo, YFValue, YPersent, False)
        Return True

    End Function

#End Region

#Region "各ボタンのClickハンドラ"

    ''' <summary>
    ''' Runs the chain for all six buttons; on an unchecked item only Back and Next go on after the
    ''' message, and on a checked item they first validate the typed value.
    ''' </summary>
    Private Sub Button_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonExec1.Click, ButtonExec2.Click, ButtonOK.Click, ButtonNext.Click, ButtonBack.Click, ButtonNG.Click
        btnIndex = GetButtonIndex(sender)

        Dim CheckNowFlg As Boolean
        RaiseEvent Check_NowPageChecked(CheckNo, CheckNowFlg)
        If Not CheckNowFlg Then
            Dim mes As String = Replace(My.Resources.Msg_CheckNon, "@CRLF@", vbCrLf)
            MsgBox(mes, MsgBoxStyle.Information, Me.Text)
            If Not (btnIndex = ButtonType.ButtonBack Or btnIndex = ButtonType.ButtonNext) Then
                Exit Sub
            End If
        End If

        ' An invalid value blocks leaving the item: the box is cleared and focused so the operator
        ' must re-enter it.
        If btnIndex = ButtonType.ButtonBack Or btnIndex = ButtonType.ButtonNext Then
            If CheckNowFlg Then
                If Not UserInputReflect() Then
                    MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Information, Me.Text)
                    TextBoxExec1.Focus()
                    TextBoxExec1.Text = String.Empty
                    Exit Sub
                End If
            End If
        End If

        ' Either step may stop the chain; when a request was sent the chain resumes in CommReturn,
        ' which uses btnIndex to find this button again.
        If Not BeforeCommProcess(CheckItems(CheckNo).ButtonFuntions(btnIndex).BeforeCommFunc) Then
            Exit Sub
        End If

        If Not CommProcess(CheckItems(CheckNo).ButtonFuntions(btnIndex).CommFunction) Then
            Exit Sub
        End If
        AfterCommProcess(CheckItems(CheckNo).ButtonFuntions(btnIndex).AfterCommFunc, CheckNo)
    End Sub
    ''' <summary>
    ''' Any sender that is not one of the six buttons falls back to ButtonBack.
    ''' </summary>
    Private Function GetButtonIndex(ByVal btn As Object) As ButtonType
        If btn.Equals(ButtonBack) Then Return ButtonType.ButtonBack
        If btn.Equals(ButtonNext) Then Return ButtonType.ButtonNext
        If btn.Equals(ButtonExec1) Then Return ButtonType.ButtonExec1
        If btn.Equals(ButtonExec2) Then Return ButtonType.ButtonExec2
        If btn.Equals(ButtonOK) Then Return ButtonType.ButtonOK
        If btn.Equals(ButtonNG) Then Return ButtonType.ButtonNG
        Return ButtonType.ButtonBack
    End Function

#End Region

#Region "通信処理"

    ''' <summary>
    ''' Also raises BtnCheckSelectEnabled so the owner can lock its own item selection while a
    ''' request is pending.
    ''' </summary>
    Private Sub CommunicationButtonEnabled(ByVal Enabled As Boolean)
        ButtonBack.Enabled = Enabled
        ButtonNext.Enabled = Enabled
        ButtonExec1.Enabled = Enabled
        ButtonExec2.Enabled = Enabled
        ButtonOK.Enabled = Enabled
        ButtonNG.Enabled = Enabled
        RaiseEvent BtnCheckSelectEnabled(Enabled)
    End Sub

    ''' <summary>
    ''' Returns True only when the button has no communication, so the caller runs the post-step at
    ''' once; otherwise it sends one read or write, disables the buttons and returns False, and the
    ''' post-step runs on the reply.
    ''' </summary>
    Private Function CommProcess(ByVal CommF As CommFunc) As Boolean
        If CommF.Type = GuideCommFunc.Nothing Then
            Return True
        End If

        _CommType(1).Type = CommTypes.CommProcess
        ReDim _CommType(1).AdrList(0)
        _CommType(1).AdrList(0).KeyName = CommF.PNO_Name

        If CommF.Type = GuideCommFunc.Write Then
            Dim wValue As String = CommF.Value.ToString
            ' The written value is the button's Value, except that -1 with no YValue sends the LCD
            ' selection, and a YValue is converted by the host and replaces Value.
            If CommF.Value = -1 And CommF.YValue = String.Empty Then
                wValue = LCDValue.ToString
            ElseIf CommF.YValue <> String.Empty Then
                wValue = _myOwner.Host.ExPeriodNumberToGlobalNumber(CommF.YValue)
            End If
            _CommType(1).AdrList(0).Data = wValue
        End If

        SetCommAddress(_CommType(1))
        RequestCommand(_CommType(1), CommF.Type)
        CommunicationButtonEnabled(False)
        Return False
    End Function

#End Region

#Region "通信要求"
    ''' <summary>
    ''' Fills the shared CommRequest from a job whose AdrList was already resolved by SetCommAddress
    ''' and hands it to the owner; SourceId_Kbn carries the slot so CommReturn can match the reply.
    ''' </summary>
    Private Sub RequestCommand(ByVal CommProcess As CommType, ByVal GuideCommType As GuideCommFunc)
        Dim byteValue() As Byte = Nothing
        Dim BytePoint As Integer = 0
        CommRequest.SourceId = 7
        CommRequest.SourceId_Kbn = CommProcess.Type
        CommRequest.CommSet = MyOwner.CommSet

        CommRequest.TimeOutVal = IYSS_Host.uCommRequest.COMM_DEFAULT_TIMEOUT       '送受信のみだと66msかかる

        CommRequest.Address = ""

        Select Case GuideCommType
            Case GuideCommFunc.Nothing
                ' No request is sent and RecComplete stays unchanged.
                Exit Sub
            Case GuideCommFunc.Read
                ' Read requests carry only the register numbers, one per AdrList entry.
                CommRequest.FuncCode = &H66                                     'データレジスタ連続読込0x66,
                CommRequest.uDRRead.lDataCnt = CommProcess.AdrList.Length
                ReDim CommRequest.uDRRead.lDRNo(CommRequest.uDRRead.lDataCnt - 1)
                For i As Integer = 0 To CommProcess.AdrList.Length - 1
                    CommRequest.uDRRead.lDRNo(i) = CommProcess.AdrList(i).DRegNum
                Next
            Case GuideCommFunc.Write
                CommRequest.FuncCode = &H67
                CommRequest.uDRWrite.lDataCnt = CommProcess.AdrList.Length
                ReDim CommRequest.uDRWrite.lDRNo(CommRequest.uDRWrite.lDataCnt - 1)
                ' Each value takes 4 bytes, an Integer or a Single depending on IsFloat, in
                ' BitConverter's byte order; two entries give an 8-byte buffer filled at offsets 0
                ' and 4.
                ReDim CommRequest.uDRWrite.byteDRData(CommRequest.uDRWrite.lDataCnt * 4 - 1)
                For i As Integer = 0 To CommProcess.AdrList.Length - 1
                    CommRequest.uDRWrite.lDRNo(i) = CommProcess.AdrList(i).DRegNum
                    If Not CommProcess.AdrList(i).IsFloat Then
                        byteValue = BitConverter.GetBytes(Integer.Parse(CommProcess.AdrList(i).Data, Globalization.NumberStyles.Integer))
                    Else
                        byteValue = BitConverter.GetBytes(Single.Parse(CommProcess.AdrList(i).Data))
                    End If
                    Array.ConstrainedCopy(byteValue, 0, CommRequest.uDRWrite.byteDRData, BytePoint, byteValue.Length)
                    BytePoint += byteValue.Length()
                Next
        End Select

        ' Cleared just before sending so the cycle timer waits for this reply.
        RecComplete = False
        MyOwner.CommRequested(CommRequest)               ' コマンドの送信
    End Sub
#End Region

#Region "Address取得/一般"
    ''' <summary>
    ''' Resolves each key name to its parameter number, decimal point, first register, float flag
    ''' and type; a parameter spanning several registers gets extra entries inserted after it, one
    ''' per further register.
    ''' </summary>
    Private Sub SetCommAddress(ByRef _CommType As CommType)
        If IsNothing(_CommType.AdrList) Then Exit Sub

        Dim ExLen As Integer
        Dim MMstartAdr As Integer
        Dim MMEndAdr As Integer
        Dim i As Integer
        Dim NewIndex As Integer

        i = 0
        Do
            _mdi.GetParameterNoByKeyname(_CommType.AdrList(i).KeyName, _CommType.AdrList(i).PNo, _USE_PARA_VER)
            _CommType.AdrList(i).DP = _mdi.GetDP(_CommType.AdrList(i).KeyName, _USE_PARA_VER)
            _mdi.GetDRegNo(_CommType.AdrList(i).PNo, MMstartAdr, MMEndAdr, _USE_PARA_VER)
            ' Registers are counted in steps of 2: start 100 and end 104 give ExLen 2, so the
            ' entry is followed by copies at 102 and 104.
            ExLen = (MMEndAdr - MMstartAdr) \ 2
            _CommType.AdrList(i).DRegNum = MMstartAdr
            _CommType.AdrList(i).IsFloat = _mdi.IsFloat(MMstartAdr)
            _CommType.AdrList(i).DataType = _mdi.GetPType(_CommType.AdrList(i).PNo, _USE_PARA_VER)
            If ExLen > 0 Then
                Array.Resize(_CommType.AdrList, _CommType.AdrList.Length + ExLen)
                For j As Integer = _CommType.AdrList.Length - 1 To i + 1 Step -1
                    NewIndex = j - ExLen
                    If NewIndex <= 0 Then
                        Exit For
                    End If
                    _CommType.AdrList(j) = _CommType.AdrList(NewIndex)
                Next

                ' The copies take every field of the original, only the register number and its
                ' float flag change.
                For k As Integer = i + 1 To i + ExLen
                    _CommType.AdrList(k) = _CommType.AdrList(i)
                    _CommType.AdrList(k).DRegNum = _CommType.AdrList(k - 1).DRegNum + 2
                    _CommType.AdrList(k).IsFloat = _mdi.IsFloat(_CommType.AdrList(k).DRegNum)
                Next
                i += ExLen
            End If
            i += 1
            ' The loop ends once the index passes the end of the list, which has grown by any
            ' inserted entries.
            If i > _CommType.AdrList.Length - 1 Then
                i = 0
                Exit Do
            End If
        Loop
    End Sub
#End Region

#Region "通信完了"
    ''' <summary>
    ''' Continues the chain that a request started: the reply's slot number decides whether it
    ''' resumes a pre-step, finishes a button communication, updates the cyclic display or ends a
    ''' group write.
    ''' </summary>
    Public Sub CommReturn(ByVal CommReceive As IYSS_Host.uCommReceive)
        RecComplete = True
        If CommReceive.Errcd = 0 Then     ' 正常受信
            ' The received bytes are decoded into the slot's own AdrList first, so the nData,
            ' fData and Data read below come from this reply.
            MyOwner.Host.ExchangeRecieveData(_CommType(CommReceive.SourceId_Kbn).AdrList, CommReceive.byteRecvData)
            ' A key of PNO_TESTMODE means this reply is the mode read from pre-step 1; the setup
            ' write sent below comes back on the same slot with PNO_RSCOMM first and then takes
            ' the Else path, running the button's communication.
            If CommReceive.SourceId_Kbn = 0 Then                                                        '計測モードの場合の処理
                If _CommType(CommReceive.SourceId_Kbn).AdrList(0).KeyName.Equals("PNO_TESTMODE") Then  '計測モードから読み込み中で直接ボタン処理へ飛ばない場合のみ処理
                    ' Mode 1234 is already set, so the button's own communication runs directly.
                    If _CommType(CommReceive.SourceId_Kbn).AdrList(0).nData = Integer.Parse("1234") Then    '計測モード≠ダウンロードモードの場合の処理
                        If CommProcess(CheckItems(CheckNo).ButtonFuntions(btnIndex).CommFunction) Then  '通信メソッド
                            CommunicationButtonEnabled(True)
                            AfterCommProcess(CheckItems(CheckNo).ButtonFuntions(btnIndex).AfterCommFunc, CheckNo)     'Buttonに定義された実行後メソッド呼出
                        End If
                    Else
                        ' Otherwise the same setup that GroupCommProcess writes for the current
                        ' group is written through slot 0, so its reply resumes the chain.
                        _CommType(0).Type = CommTypes.BeforeCommProcess
                        Select Case CheckItems(CheckNo).CheckGroup
                            Case 1, 2
                                ReDim _CommType(0).AdrList(3)
                                _CommType(0).AdrList(0).KeyName = "PNO_RSCOMM"
                                _CommType(0).AdrList(0).Data = "1"
                                _CommType(0).AdrList(1).KeyName = "PNO_TESTMODE"
                                _CommType(0).AdrList(1).Data = "1234"
                                _CommType(0).AdrList(2).KeyName = "PNO_TZ01"
                                _CommType(0).AdrList(2).Data = "5"
                                _CommType(0).AdrList(3).KeyName = "PNO_LCDPN"
                                _CommType(0).AdrList(3).Data = "0"
                            Case 3
                                ReDim _CommType(0).AdrList(3)
                                _CommType(0).AdrList(0).KeyName = "PNO_RSCOMM"
                                _CommType(0).AdrList(0).Data = "1"
                                _CommType(0).AdrList(1).KeyName = "PNO_TESTMODE"
                                _CommType(0).AdrList(1).Data = "1234"
                                _CommType(0).AdrList(2).KeyName = "PNO_TZ01"
                                _CommType(0).AdrList(2).Data = "5"
                                _CommType(0).AdrList(3).KeyName = "PNO_LCDPN"
                                _CommType(0).AdrList(3).Data = "2"
                            Case Else
                                ReDim _CommType(0).AdrList(1)
                                _CommType(0).AdrList(0).KeyName = "PNO_RSCOMM"
                                _CommType(0).AdrList(0).Data = "1"
                                _CommType(0).AdrList(1).KeyName = "PNO_TESTMODE"
                                _CommType(0).AdrList(1).Data = "1234"
                        End Select
                        SetCommAddress(_CommType(0))
                        RequestCommand(_CommType(0), GuideCommFunc.Write)
                    End If
                Else
                    If CommProcess(CheckItems(CheckNo).ButtonFuntions(btnIndex).CommFunction) Then  '通信メソッド
                        CommunicationButtonEnabled(True)
                        AfterCommProcess(CheckItems(CheckNo).ButtonFuntions(btnIndex).AfterCommFunc, CheckNo)     'Buttonに定義された実行後メソッド呼出
                    End If
                End If
            ElseIf CommReceive.SourceId_Kbn = 1 Then
                ' The button's read or write finished, so the buttons are released and its
                ' post-step gets the reply value as text.
                CommunicationButtonEnabled(True)
                AfterCommProcess(CheckItems(CheckNo).ButtonFuntions(btnIndex).AfterCommFunc, CheckNo, GetCommReturnData(_CommType(CommReceive.SourceId_Kbn).AdrList(0)))
            ElseIf CommReceive.SourceId_Kbn = 2 Then
                Recieved_CommCycle(CommReceive)
            ElseIf CommReceive.SourceId_Kbn = 3 Then
                Recieved_GroupWrite(CommReceive)
            End If

        Else                               ' 受信異常

            ' On any error the buttons are re-enabled so the operator can retry; the pending chain
            ' is not resumed.
            If CommReceive.Errcd <> 0 And Not CommEnabled Then
                CommEnabled = True
                MessageBox.Show(My.Resources.MSG_ERR_COMMCONDITION, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                CommEnabled = False
            End If
            CommunicationButtonEnabled(True)
        End If
    End Sub

    Private Sub Recieved_GroupWrite(ByVal CommReceive As IYSS_Host.uCommReceive)

    End Sub

    ''' <summary>
    ''' Only the cyclic read slot is handled; the first two characters after the "PNO_" prefix of
    ''' the measured key must match the current item's resource check ID, so replies from another
    ''' item are not displayed.
    ''' </summary>
    Private Sub Recieved_CommCycle(ByVal CommReceive As IYSS_Host.uCommReceive)
        Dim YFValue As Double

        If _CommType(2).AdrList(0).KeyName.Substring(4, 2).Equals(My.Resources.ResourceManager.GetString(CheckItems(CheckNo).CheckID)) Then
            For i As Integer = 0 To _CommType(2).AdrList.Length - 1
                Select Case _CommType(2).AdrList(i).KeyName
                    Case "PNO_RJCTEMP"
                        txtRJCTEMP.Text = _CommType(2).AdrList(i).Data

                    Case "PNO_RJCUNIT"
                        txtRJCUNIT.Text = _CommType(2).AdrList(i).Data
                    Case Else
                        ' The measured value is scaled by 100 and rounded to 2 decimals: a reading
                        ' of 0.1234 shows as 12.34.
                        YFValue = _myOwner.ToHalfAdjust(_CommType(2).AdrList(i).fData * 100.0F, 2)

                        'Resets TextBoxValue
                        TextBoxExec1.Text = YFValue.ToString("0.00")
                End Select
            Next
        End If

    End Sub

    ''' <summary>
    ''' Strings without "E" are returned unchanged; otherwise the mantissa is rounded to a number of
    ''' decimals derived from the exponent's length and sign and then rejoined with the exponent.
    ''' </summary>
    Private Function GetFloatString(ByVal sValue As String) As String

        If InStr(sValue, "E") Then
            Dim SplValue As String() = Split(sValue, "E")
            Dim fData As Decimal = CDec(SplValue(0))
            Dim MinusCount As Integer = 0

            If InStr(SplValue(1), "-") Then
                MinusCount += 1
            End If

            SplValue(0) = Decimal.Round(fData, 2 - (SplValue(1).Length + 2 + MinusCount), MidpointRounding.AwayFromZero).ToString
            Return SplValue(0) & "E" & SplValue(1)
        Else
            Return sValue
        End If

    End Function

    ''' <summary>
    ''' Integer or float value depending on the register type.
    ''' </summary>
    Public Function GetCommReturnData(ByVal CommReceive As YSSAddin.IYSS_Host.CommList) As String
        Dim Value As String = Nothing
        If CommReceive.IsFloat Then
            Value = CommReceive.fData.ToString
        Else
            Value = CommReceive.nData.ToString
        End If
        ' Selection (type_SELECT) parameters return their text form instead of the number.
        If CommReceive.DataType = IYSS_Host.TE_PARA_TYPE.type_SELECT Then
            Value = CommReceive.Data
        End If
        Return Value
    End Function


    ''' <summary>
    ''' Judge index 1 needs "1" and "0", index 2 needs "OK" twice, and index 0 never sets the flag,
    ''' so it always records NG; the result is shown and sent to the owner as 1 or 2.
    ''' </summary>
    Private Sub GetJudgeResult(ByVal CheckNo As Integer, ByVal JudgeIndex As Integer)
        Dim judge As Integer = 0
        Dim JudgeFlg As Boolean = False
        Select Case JudgeIndex
            Case 0
                'Non process
            Case 1
                If TextBoxExec1.Text.Equals("1") And TextBoxExec2.Text.Equals("0") Then
                    JudgeFlg = True
                Else
                    JudgeFlg = False
                End If
            Case 2
                If TextBoxExec1.Text.Equals("OK") And TextBoxExec2.Text.Equals("OK") Then
                    JudgeFlg = True
                Else
                    JudgeFlg = False
                End If
        End Select

        If JudgeFlg Then
            judge = 1
            TextBoxJuge.Text = "OK"
        Else
            judge = 2
            TextBoxJuge.Text = "NG"
        End If

        _myOwner.SetCheckData(CheckNo, judge)

    End Sub

    ''' <summary>
    ''' Shifts right by BitPlace and keeps the lowest bit: 12 at position 2 gives 3 And 1, which is
    ''' 1.
    ''' </summary>
    Private Function GetBitValue(ByVal Value As Integer, ByVal BitPlace As Integer) As Integer
        Dim BitValue1 As Integer

        '計算
        BitValue1 = Value >> BitPlace

        'データ更新
        Return BitValue1 And &H1

    End Function
#End Region

#Region "LCDのコンボボックス表示"
    ''' <summary>
    ''' Nine LCD patterns whose list position plus one is the value written for LCD buttons.
    ''' </summary>
    Private Sub SetCboLCD()
        Dim selind As Integer = 0

        Me.cboLCD.Items.Clear()
        Me.cboLCD.Items.Add(My.Resources.LIST_LCD_FRONT_WHITE)
        Me.cboLCD.Items.Add(My.Resources.LIST_LCD_FRONT_BRACK)
        Me.cboLCD.Items.Add(My.Resources.LIST_LCD_FRONT_RED)
        Me.cboLCD.Items.Add(My.Resources.LIST_LCD_FRONT_GREEN)
        Me.cboLCD.Items.Add(My.Resources.LIST_LCD_FRONT_BLUE)
        Me.cboLCD.Items.Add(My.Resources.LIST_LCD_VER_STRIPE_BRACK1)
        Me.cboLCD.Items.Add(My.Resources.LIST_LCD_VER_STRIPE_BRACK2)
        Me.cboLCD.Items.Add(My.Resources.LIST_LCD_LAT_STRIPE_BRACK1)
        Me.cboLCD.Items.Add(My.Resources.LIST_LCD_LAT_STRIPE_BRACK2)

        ' Changing the index from -1 to 0 raises SelectedIndexChanged, so LCDValue becomes 1
        ' without any user action.
        Me.cboLCD.SelectedIndex = 0

    End Sub

    Private Sub btnHelp_Click(sender As System.Object, e As System.EventArgs) Handles btnHelp.Click
        RaiseEvent HelpFileOpen(CheckItems(CheckNo).HelpPage)
    End Sub

    ''' <summary>
    ''' Sends at most one read per ReadCycle; NextTime advances by a whole cycle whether or not a
    ''' read is sent, so a cycle whose previous reply is still pending is skipped, not queued.
    ''' </summary>
    Private Sub TimerCommCycle_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerCommCycle.Tick
        If NextTime <= Now() Then                  '読み込み間隔が過ぎていた場合
            NextTime = NextTime.AddMilliseconds(ReadCycle)
            If Not RecComplete Then                 '送信中

            Else                                    '送信可能
                RequestCommand(_CommType(2), GuideCommFunc.Read)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index 0 becomes 1, so the written value is never 0.
    ''' </summary>
    Private Sub cboLCD_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboLCD.SelectedIndexChanged
        LCDValue = cboLCD.SelectedIndex + 1
    End Sub

#End Region

    ''' <summary>
    ''' The toolbar button and the menu item open the same help page as btnHelp.
    ''' </summary>
    Private Sub Help_CheckToolStripButton_Click(sender As System.Object, e As System.EventArgs) Handles Help_CheckToolStripButton.Click, CheckSupportHelpToolStripMenuItem.Click
        RaiseEvent HelpFileOpen(CheckItems(CheckNo).HelpPage)
    End Sub
End Class
