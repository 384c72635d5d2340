' Drives the communication dialog: it validates the port and address boxes, sends status-button
' writes, polls the device on a timer and disconnects on request. Builder methods fill a
' CommExecType's _CommMode array with one entry per step. Each step holds a function code plus
' either a list of key names, for random reads and writes, or a memory start address, size and
' sector. StatusButton_Click and TimerSequence_Tick pass the prebuilt _CommExecType entries to
' RequestCommand. The builders must size an entry's arrays before a handler writes into it; for
' example, StatusButton_Click writes into the single address slot that SetCtlStatusButtonAddress
' creates.
Option Explicit On
Imports System.Math
Imports YSSAddin

Partial Public Class CommunicationForm
	Inherits System.Windows.Forms.Form

	'チェック用
	''' <summary>
	''' Forty entries, indices 0 to 39.
	''' </summary>
	Private CheckUpLoadDate(39) As Date
	Private CusCheckFlg As Boolean = True
	Private DownLoadingFlg As Boolean = False
	Private flg_AfterDownload As Boolean = False

	'メンバーイベント	********************************************************

	'メンバー変数		********************************************************
	Private _MaxLDMax As Integer = 0
	''' <summary>
	''' Chooses the path in ButtonCancel_Click: True raises a disconnect request through
	''' CommRequest, while False only disables the communication controls.
	''' </summary>
	Private _Communicating As Boolean = False
	Private IsEndCheckComm As Boolean = False
	Private _Download_D_CheckA As Boolean = False
	Private _Download_D_CheckC As Boolean = False
	''' <summary>
	''' ButtonCancel_Click resets this to -1 on every disconnect.
	''' </summary>
	Private _BeforeCTL As Integer = -1
	Private DownLoad_CheckFlg As Boolean = False

	'フォームイベント	********************************************************

	Public Sub New()
		MyBase.New()

		'この呼び出しは、Windows フォーム デザイナで必要です。
		InitializeComponent()

		'システムメニューの全てを使用不可にする
		Me.MinimizeBox = False
		Me.MaximizeBox = False
		Me.FormBorderStyle = FormBorderStyle.FixedDialog

		Me.StartPosition = FormStartPosition.CenterParent
		'タスクバーの表示
		Me.ShowInTaskbar = False
	End Sub

	''' <summary>
	''' One handler serves all four buttons. The clicked button's Tag text becomes the data of the
	''' one PNO_RSCOMM write, so every handled button needs a Tag set. Index goes back to 0 so that
	''' the request starts at its first and only step.
	''' </summary>
	Private Sub StatusButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonRUN.Click, ButtonTEST1.Click, ButtonTEST2.Click, ButtonSTOP.Click
		Dim typeFlg As String = sender.Tag.ToString()
		With _CommExecType(CommTypes.CtlStatusButton)
			._CommMode(0).AdrList(0).Data = typeFlg
			.Index = 0
		End With
		RequestCommand(_CommExecType(CommTypes.CtlStatusButton))

	End Sub

	Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonDisconnect.Click
		Me.Cursor = Cursors.WaitCursor
		flg_AfterDownload = False
		' Runs before the branch, so polling stops whether or not a connection is open.
		StopCommCycle()
		If _Communicating = True Then
			'通信中
			CommRequest.SourceId = 0
			CommRequest.SourceId_Kbn = -1
			CommRequest.Address = ""
			CommRequest.FuncCode = -1
			CommRequest.TimeOutVal = 0 '切断完了フラグとして使用するのでここではタイマーを無効
			' On this path the wait cursor and the disabled buttons are left in place; only the
			' unconnected branch restores the cursor straight away.
			RaiseEvent CommnunicationForm_CommRequest(CommRequest)
			ButtonDisconnect.Enabled = False
			EnabledController_Status(False)
			Enabled_ExecButton(False)
		Else
			'未接続
			SetCommControlEnabled(False)
			Me.Cursor = Cursors.Default
		End If
		_BeforeCTL = -1
		lblExeMsg.Visible = False
	End Sub

	''' <summary>
	''' Both radio buttons route here. The enabled state comes from which button raised the event,
	''' not from its Checked value: RadioButtonDec enables the decimal box and disables the hex box,
	''' and the other sender does the reverse.
	''' </summary>
	Private Sub RadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonDec.CheckedChanged, RadioButtonHex.CheckedChanged
		Dim flg As Boolean = False

		If sender Is RadioButtonDec Then
			flg = True
		End If
		TextBoxDecimal.Enabled = flg
		TextBoxHex.Enabled = Not flg

	End Sub

	Private Sub TextBoxDecimal_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxDecimal.KeyPress
		' A zero result from Mdi.NumKeyPressCheck rejects the key, and setting Handled stops it
		' from reaching the box.
		If Mdi.NumKeyPressCheck(Asc(e.KeyChar), InputType.Num_BS_Piriod, TextBoxDecimal.Text, TextBoxDecimal.SelectionStart, TextBoxDecimal.SelectionLength, 5, 0) = 0 Then
			e.Handled = True
		End If

	End Sub

	''' <summary>
	''' Accepts only &amp;H1F6 (502) or &amp;H400 to &amp;HFFFF (1024 to 65535), entered in either
	''' box, and on success writes the value to both boxes. For example, hex "1f6" gives decimal
	''' "502" and hex "01F6", because ToString("X") gives "1F6", which is padded to four digits.
	''' </summary>
	Private Sub TextBox_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBoxDecimal.Validating, TextBoxHex.Validating
		Dim tb As TextBox = CType(sender, TextBox)
		Dim flgDecimal As Boolean = True
		Dim CheckOK As Boolean
		Dim InputValue As Integer

		If sender Is TextBoxDecimal Then
			' IsNumeric also accepts text such as "1.5". TryParse with the Integer style rejects
			' that text and leaves InputValue at 0, which then fails the range test.
			If IsNumeric(sender.Text) Then
				If tb.Text.Trim <> "" Then
					Integer.TryParse(tb.Text, Globalization.NumberStyles.Integer, Nothing, InputValue)
					If InputValue = &H1F6 Or ((&H400 <= InputValue) And (InputValue <= &HFFFF)) Then
						TextBoxDecimal.Text = InputValue.ToString
						TextBoxHex.Text = InputValue.ToString("X").PadLeft(4, "0"c)
						CheckOK = True

					End If
				End If
			End If
		Else
			flgDecimal = False
			Dim Valid As Boolean = True
			' Every character must be a hex digit, so a space, a sign or a "0x" prefix is
			' rejected. Empty text passes this loop but then fails the Trim test, so it reaches
			' the error path.
			For I As Integer = 0 To tb.Text.Length - 1
				If Not System.Uri.IsHexDigit(Char.Parse(tb.Text.Substring(I, 1))) Then
					Valid = False
					Exit For
				End If
			Next
			If Valid = True Then
				If tb.Text.Trim <> "" Then
					InputValue = Integer.Parse(tb.Text, Globalization.NumberStyles.HexNumber)
					If InputValue = &H1F6 Or ((&H400 <= InputValue) And (InputValue <= &HFFFF)) Then
						TextBoxDecimal.Text = InputValue.ToString
						TextBoxHex.Text = InputValue.ToString("X").PadLeft(4, "0"c)
						CheckOK = True

					End If
				End If
			End If
		End If


		If CheckOK = False Then
			MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Text)
			If flgDecimal Then
				' On failure the box goes back to the saved port, _CommSet.Et_lPort, and the hex
				' box shows it reformatted as four-digit hex.
				tb.Text = _CommSet.Et_lPort.ToString()
			Else
				tb.Text = Integer.Parse(_CommSet.Et_lPort).ToString("X").PadLeft(4, "0"c)

			End If
			tb.SelectAll()
			' Cancelling the validation keeps focus in the box until it holds an accepted value.
			e.Cancel = True
		End If


	End Sub

	Private Sub TimerSequence_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSequence.Tick

		' Nothing happens until the scheduled time arrives. If a reply has come in, the next poll
		' is set for 1000 ms from now and the CommCycle read is sent. If not, the schedule stays
		' where it is, so every later tick shows the OFF icon again until a reply arrives.
		If _CommRequestTime <= Now Then
			If CommRecived = True Then
				_CommRequestTime = Now
				_CommRequestTime = _CommRequestTime.AddMilliseconds(1000)
				RequestCommand(_CommExecType(CommTypes.CommCycle))
			Else
				Mdi.SetCommStatusICON(ToolStripStatusLabelStatus, CommStatusICON.CommStatus_OFF)

			End If
		End If
	End Sub


	Private Sub MaskedTextBoxEthernet_Serial_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaskedTextBoxEthernet_Serial.GotFocus
		' Selecting everything on focus means that typing replaces the whole entry.
		MaskedTextBoxEthernet_Serial.SelectAll()
	End Sub

	Private Sub MaskedTextBoxEthernet_Serial_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MaskedTextBoxEthernet_Serial.Validating
		Dim returnMsg As String = ""
		Dim error1 As Boolean

		' Mdi.IPCheck returns True for acceptable text; inverting it gives the error flag.
		error1 = Not Mdi.IPCheck(MaskedTextBoxEthernet_Serial.Text, returnMsg)

		If error1 = True Then
			MsgBox(My.Resources.MSG_ERROR_INPUT, MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Me.Text)
			MaskedTextBoxEthernet_Serial.SelectAll()
			e.Cancel = True
		End If

	End Sub

	'アラームランプ処理
	Private Sub SetAlarm(ByVal AlarmType As ALMType, ByVal Status As Integer)
		Dim lbl As Label

		Select Case AlarmType
			Case ALMType.PROG
				lbl = LabelALM_PROG
			Case ALMType.OVER
				lbl = LabelALM_OVER
			Case ALMType.CALC
				lbl = LabelALM_CALC
			Case Else
				Exit Sub
		End Select

		If Status = 1 Then
			lbl.BackColor = Color.Red
			lbl.ForeColor = Color.White
		Else
			lbl.BackColor = Color.Transparent
			lbl.ForeColor = Color.Gray
		End If

	End Sub

	''' <summary>
	''' Builds a five-step sequence. Steps 0 and 1 carry the raw codes &amp;H1111 and &amp;H4444,
	''' each with one empty address. Step 2 reads three keys and step 3 reads 29 parameters. Step 4
	''' reads 46 units at &amp;H220004 in sector 5. The caller picks Type, so the same table can
	''' serve different request types.
	''' </summary>
	Private Sub SetWindowOpenAddress(ByRef CommExec As CommExecType, ByVal Type As CommTypes)
		Dim I As Integer = 0

		ReDim CommExec._CommMode(4)
		CommExec.Type = Type


		'開局
		I = 0
		CommExec._CommMode(I).CommFuncCode = &H1111
		ReDim CommExec._CommMode(I).AdrList(0)
		'析局
		I = 1
		CommExec._CommMode(I).CommFuncCode = &H4444
		ReDim CommExec._CommMode(I).AdrList(0)
		'テーブル変換
		I = 2
		CommExec._CommMode(I).CommFuncCode = CommFuncCode.SGET_RANDOM
		ReDim CommExec._CommMode(I).AdrList(2)
		CommExec._CommMode(I).AdrList(0).KeyName = "PNO_DREG1"
		CommExec._CommMode(I).AdrList(1).KeyName = "PNO_DREG2"
		CommExec._CommMode(I).AdrList(2).KeyName = "PNO_PARA_VER"

		'パラメータを読込み
		I = 3
		CommExec._CommMode(I).CommFuncCode = CommFuncCode.SGET_RANDOM
		' A bound of 28 gives 29 entries, indices 0 to 28. Adding a key means raising this bound
		' as well.
		ReDim CommExec._CommMode(I).AdrList(28)

		CommExec._CommMode(I).AdrList(0).KeyName = "PNO_MODEL"
		CommExec._CommMode(I).AdrList(1).KeyName = "PNO_USAGE"
		CommExec._CommMode(I).AdrList(2).KeyName = "PNO_TYPE"
		CommExec._CommMode(I).AdrList(3).KeyName = "PNO_POWER"
		CommExec._CommMode(I).AdrList(4).KeyName = "PNO_SCARD"
		CommExec._CommMode(I).AdrList(5).KeyName = "PNO_COMM1"
		CommExec._CommMode(I).AdrList(6).KeyName = "PNO_COMM2"
		CommExec._CommMode(I).AdrList(7).KeyName = "PNO_FM"
		CommExec._CommMode(I).AdrList(8).KeyName = "PNO_HMAN"
		CommExec._CommMode(I).AdrList(9).KeyName = "PNO_CASE"
		CommExec._CommMode(I).AdrList(10).KeyName = "PNO_COAT"
		CommExec._CommMode(I).AdrList(11).KeyName = "PNO_TOKU"
		CommExec._CommMode(I).AdrList(12).KeyName = "PNO_MCU_VER"
		CommExec._CommMode(I).AdrList(13).KeyName = "PNO_DCU_VER"
		CommExec._CommMode(I).AdrList(14).KeyName = "PNO_COMP_VER"
		CommExec._CommMode(I).AdrList(15).KeyName = "PNO_CTL_1700"
		CommExec._CommMode(I).AdrList(16).KeyName = "PNO_RSDISP"
		CommExec._CommMode(I).AdrList(17).KeyName = "PNO_LDMAX"
		CommExec._CommMode(I).AdrList(18).KeyName = "PNO_SYS_ALM_USERPROG"
		CommExec._CommMode(I).AdrList(19).KeyName = "PNO_SYS_ALM_OVER"
		CommExec._CommMode(I).AdrList(20).KeyName = "PNO_SYS_ALM_CALC"
		CommExec._CommMode(I).AdrList(21).KeyName = "PNO_YSSWRITING"

		CommExec._CommMode(I).AdrList(22).KeyName = "PNO_PROG"
		CommExec._CommMode(I).AdrList(23).KeyName = "PNO_LCID"

		CommExec._CommMode(I).AdrList(24).KeyName = "PNO_ETRWR"
		CommExec._CommMode(I).AdrList(25).KeyName = "PNO_COMWR"
		CommExec._CommMode(I).AdrList(26).KeyName = "PNO_CSA"
		CommExec._CommMode(I).AdrList(27).KeyName = "PNO_SERL1"
		CommExec._CommMode(I).AdrList(28).KeyName = "PNO_SERL2"

		'Vixatパラメータ
		I = 4
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.MMStartAdr = &H220004
			.MMSize = 46
			.Sector = 5
		End With


	End Sub
	''' <summary>
	''' A single write of PNO_RSCOMM whose Data is left empty here; StatusButton_Click fills it from
	''' the button's Tag each time a button is clicked.
	''' </summary>
	Private Sub SetCtlStatusButtonAddress(ByRef CommExec As CommExecType)
		ReDim CommExec._CommMode(0)
		CommExec.Type = CommTypes.CtlStatusButton

		CommExec._CommMode(0).CommFuncCode = CommFuncCode.SSET_RANDOM
		ReDim CommExec._CommMode(0).AdrList(0)
		CommExec._CommMode(0).AdrList(0).KeyName = "PNO_RSCOMM"


	End Sub
	''' <summary>
	''' The polling read made by TimerSequence_Tick: one random read of eight keys, with bound 7.
	''' </summary>
	Private Sub SetCommCycleAddress(ByRef CommExec As CommExecType)
		ReDim CommExec._CommMode(0)
		CommExec.Type = CommTypes.CommCycle
		CommExec._CommMode(0).CommFuncCode = CommFuncCode.SGET_RANDOM
		ReDim CommExec._CommMode(0).AdrList(7)
		CommExec._CommMode(0).AdrList(0).KeyName = "PNO_CTL_1700"
		CommExec._CommMode(0).AdrList(1).KeyName = "PNO_LDMAX"
		CommExec._CommMode(0).AdrList(2).KeyName = "PNO_SYS_ALM_USERPROG"
		CommExec._CommMode(0).AdrList(3).KeyName = "PNO_SYS_ALM_OVER"
		CommExec._CommMode(0).AdrList(4).KeyName = "PNO_SYS_ALM_CALC"
		CommExec._CommMode(0).AdrList(5).KeyName = "PNO_RSDISP"
		CommExec._CommMode(0).AdrList(6).KeyName = "PNO_COMWR"
		CommExec._CommMode(0).AdrList(7).KeyName = "PNO_ETRWR"

	End Sub

	''' <summary>
	''' Sets Type to ExecButton and then builds the steps for the open type. INITIAL, PREF, NAVI and
	''' UPGRADE get one placeholder step with function code -1 and an empty address. UPCHECK_OPEN,
	''' and any type not listed, leaves _CommMode as it was.
	''' </summary>
	Private Sub SetExecAddress(ByRef CommExec As CommExecType, ByVal OpenType As CommunicationFormOopenType)
		Dim I As Integer = 0


		CommExec.Type = CommTypes.ExecButton
		Select Case OpenType

			Case CommunicationFormOopenType.INITIAL
				ReDim CommExec._CommMode(0)
				CommExec._CommMode(0).CommFuncCode = CType(-1, CommFuncCode)
				ReDim CommExec._CommMode(0).AdrList(0)
			Case CommunicationFormOopenType.Upload_AllParameter
				' The all upload sets its stage to the parameter upload, then builds the same
				' sequence as the parameter upload.
				_OpenType_All = CommunicationFormOopenType.Upload_Parameter
				SetExecAddress_Upload_Parameter(CommExec)
			Case CommunicationFormOopenType.Upload_Parameter, CommunicationFormOopenType.Compare_Parameter
				SetExecAddress_Upload_Parameter(CommExec)
			Case CommunicationFormOopenType.Upload_Event, CommunicationFormOopenType.ALLUPLOAD_END, CommunicationFormOopenType.Compare_Event, CommunicationFormOopenType.MockEvent
				SetExecAddress_Upload_Event(CommExec, OpenType)
			Case CommunicationFormOopenType.Upload_TextProgram, CommunicationFormOopenType.Upload_ModuleProgram, CommunicationFormOopenType.Compare_Program, CommunicationFormOopenType.Monitor_Module
				SetExecAddress_Upload_Userprogram(CommExec)
			Case CommunicationFormOopenType.PREF, CommunicationFormOopenType.NAVI, CommunicationFormOopenType.UPGRADE
				ReDim CommExec._CommMode(0)
				CommExec._CommMode(0).CommFuncCode = CType(-1, CommFuncCode)
				ReDim CommExec._CommMode(0).AdrList(0)
			Case CommunicationFormOopenType.Write_PINT
				ReDim CommExec._CommMode(0)
				CommExec._CommMode(0).CommFuncCode = CommFuncCode.SSET_RANDOM
				' Write_PINT makes one write of PNO_PINIT = 1 with RetryMax set to 1.
				CommExec._CommMode(0).RetryMax = 1
				CommExec._CommMode(0).Text = My.Resources.STB_WAIT_YSINIT
				ReDim CommExec._CommMode(0).AdrList(0)
				With CommExec._CommMode(0)
					.AdrList(0).KeyName = "PNO_PINIT"
					.AdrList(0).Data = "1"
				End With
			Case CommunicationFormOopenType.Check_Start
				SetExecAddress_Check_Start(CommExec)
			Case CommunicationFormOopenType.UPCHECK_OPEN
			Case CommunicationFormOopenType.Check_Upload
				SetExecAddress_Check_UpLoad(CommExec)
		End Select

	End Sub

	Private Sub SetExecAddress_Upload_Event(ByRef CommExec As CommExecType, ByVal OpenType As CommunicationFormOopenType)
		Dim I As Integer = 0

		If OpenType = CommunicationFormOopenType.ALLUPLOAD_END OrElse OpenType = CommunicationFormOopenType.MockEvent Then
			ReDim CommExec._CommMode(2)
			ReDim CommExec._CommMode(I).AdrList(0)
			With CommExec._CommMode(I)
				.CommFuncCode = CommFuncCode.SSET_RANDOM
				.Text = My.Resources.STB_UPLOAD_EVENT
				.AdrList(0).KeyName = "PNO_RSCOMM"
				.AdrList(0).Data = "1"
			End With
			I = I + 1
		Else
			ReDim CommExec._CommMode(1)
		End If
		CommExec.Index = 0
		With CommExec._CommMode(I)
			'イベントログのデータをアップする
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.Text = My.Resources.STB_UPLOAD_EVENT
			.MMStartAdr = &H260004
			.MMSize = 12
			.Sector = 9
		End With
		I = I + 1

		With CommExec._CommMode(I)
			'イベントログのデータをアップする
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.Text = My.Resources.STB_UPLOAD_EVENT
			.MMStartAdr = &H26EA72
			.MMSize = 5501
			.Sector = 9
		End With


	End Sub
	''' <summary>
	''' Four steps: step 0 reads the two serial keys, then three sector-5 memory reads follow. Step
	''' 3 starts at &amp;H224D22, which is &amp;H224D20 plus the size of 2 read in step 2, so steps
	''' 2 and 3 together cover one continuous block.
	''' </summary>
	Private Sub SetExecAddress_Upload_Userprogram(ByRef CommExec As CommExecType)
		Dim I As Integer

		ReDim CommExec._CommMode(3)
		CommExec.Index = 0
		I = 0
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_RANDOM
			ReDim .AdrList(1)
			.AdrList(0).KeyName = "PNO_SERL1"
			.AdrList(1).KeyName = "PNO_SERL2"
		End With

		I = 1
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.Text = My.Resources.STB_UPLOAD_PROGRAM
			.MMStartAdr = &H220004
			.MMSize = 47
			.Sector = 5
		End With
		'プログラムのデータをセット
		I = 2
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.Text = My.Resources.STB_UPLOAD_PROGRAM
			.MMStartAdr = &H224D20
			.MMSize = 2
			.Sector = 5
		End With
		I = 3
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.Text = My.Resources.STB_UPLOAD_PROGRAM
			.MMStartAdr = &H224D22
			.MMSize = 45785
			.Sector = 5
		End With
	End Sub
	''' <summary>
	''' Five steps: step 0 reads every parameter key for _USE_PARA_VER, and steps 1 to 4 read
	''' calibration blocks from sector 7.
	''' </summary>
	Private Sub SetExecAddress_Upload_Parameter(ByRef CommExec As CommExecType)
		Dim I As Integer = 0
		Dim Kdx As Integer = 0
		Dim Ldx As Integer = 0
		Dim ParaCount As Integer = 0
		Dim CurrParaInfo As YSSAddin.IELLEZA.Parameter() = Nothing
		Dim Ndx As Integer = 0

		ReDim CommExec._CommMode(4)
		CommExec.Index = 0
		I = 0
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_RANDOM
			.Text = My.Resources.STB_UPLOAD_PARAMETER

			' UBound below needs GetParaDataDLL to have filled CurrParaInfo. The sort runs before
			' the flattening, so the order of the addresses follows the sorted order.
			Mdi.GetParaDataDLL(CurrParaInfo, _USE_PARA_VER)


			Mdi.SortParaForDLL(CurrParaInfo)
			_UploadParameter = Nothing
			' Flattens three levels into one address per leaf key, growing both arrays one slot at
			' a time. Index n of AdrList and index n of _UploadParameter stay paired, and each
			' pair holds the top-level Parameter that owns the key. For example, a Parameter with
			' displays of 3 and 2 infos adds 5 addresses, and all 5 paired entries are that
			' Parameter.
			For Kdx = 0 To UBound(CurrParaInfo)
				If Not IsNothing(CurrParaInfo(Kdx).ParaDisp) Then
					For Ldx = 0 To UBound(CurrParaInfo(Kdx).ParaDisp)
						If Not IsNothing(CurrParaInfo(Kdx).ParaDisp(Ldx).ParaInfo) Then
							For Ndx = 0 To UBound(CurrParaInfo(Kdx).ParaDisp(Ldx).ParaInfo)
								ReDim Preserve .AdrList(ParaCount)
								ReDim Preserve _UploadParameter(ParaCount)
								.AdrList(ParaCount).KeyName = CurrParaInfo(Kdx).ParaDisp(Ldx).ParaInfo(Ndx).ParaKeyName
								_UploadParameter(ParaCount) = CurrParaInfo(Kdx)
								ParaCount = ParaCount + 1
							Next
						End If
					Next
				End If
			Next
		End With

		'データシート読込み
		I = 1

		' Reads the calibration finish flag, checksum, data and memo in that order, with ranges
		' taken from the PNO_CAL constants.
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.Text = My.Resources.STB_UPLOAD_DATASHEET
			.MMStartAdr = PNO_CAL.CAL_FINISH_FLG_ADR
			.MMSize = PNO_CAL.CAL_FINISH_FLG_SIZE
			.Sector = 7
		End With
		I = 2
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.Text = My.Resources.STB_UPLOAD_DATASHEET
			.MMStartAdr = PNO_CAL.CAL_CHECKSUM_ADR
			.MMSize = PNO_CAL.CAL_CHECKSUM_SIZE
			.Sector = 7
		End With
		I = 3
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.Text = My.Resources.STB_UPLOAD_DATASHEET
			.MMStartAdr = PNO_CAL.CAL_DATA_ADR
			.MMSize = PNO_CAL.CAL_DATA_SIZE
			.Sector = 7
		End With
		I = 4
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_MEMORY
			.Text = My.Resources.STB_UPLOAD_DATASHEET
			.MMStartAdr = PNO_CAL.CAL_MEMO_ADR
			.MMSize = PNO_CAL.CAL_MEMO_SIZE
			.Sector = 7

		End With


	End Sub
	''' <summary>
	''' Ten steps (bound 9): writes of PNO_RSCOMM = 1 and PNO_TESTMODE = 1234, a 32768-unit read at
	''' &amp;H208000 in sector 3, three raw-code steps (&amp;H1111, &amp;H2222, &amp;H4444) each
	''' with one empty address, and then four random reads.
	''' </summary>
	Private Sub SetExecAddress_Check_Start(ByRef CommExec As CommExecType)
		Dim I As Integer = 0
		ReDim CommExec._CommMode(9)
		'FGに設定する
		CommExec._CommMode(I).CommFuncCode = CommFuncCode.SSET_RANDOM
		ReDim CommExec._CommMode(I).AdrList(0)
		With CommExec._CommMode(I)
			.AdrList(0).KeyName = "PNO_RSCOMM"
			.AdrList(0).Data = "1"
		End With

		I += 1
		'FGに設定する
		CommExec._CommMode(I).CommFuncCode = CommFuncCode.SSET_RANDOM
		ReDim CommExec._CommMode(I).AdrList(0)
		With CommExec._CommMode(I)
			.AdrList(0).KeyName = "PNO_TESTMODE"
			.AdrList(0).Data = "1234"
		End With

		I += 1
		With CommExec._CommMode(I)
			.CommFuncCode = CommFuncCode.SGET_MEMORY

			.MMStartAdr = &H208000
			.MMSize = 32768
			.Sector = 3
			.Text = My.Resources.STB_UPLOAD_CHECK
		End With

		I += 1
		CommExec._CommMode(I).CommFuncCode = &H1111 'デジタルレジスタリード
		ReDim CommExec._CommMode(I).AdrList(0)


		'プログラムタイマーの数をセット
		I += 1
		CommExec._CommMode(I).CommFuncCode = &H2222 'デジタルレジスタリード
		ReDim CommExec._CommMode(I).AdrList(0)

		I += 1
		CommExec._CommMode(I).CommFuncCode = &H4444 'データシート読み込み
		ReDim CommExec._CommMode(I).AdrList(0)


		'システムレジスタのデータをセット　19キャラ
		I += 1
		CommExec._CommMode(I).CommFuncCode = CommFuncCode.SGET_RANDOM 'システムレジスタリード
		' Eight keys, bound 7.
		ReDim CommExec._CommMode(I).AdrList(7)
		'機番・OS1・2・ローダー・メインコントローラー・通信コントローラー
		CommExec._CommMode(I).AdrList(0).KeyName = "PNO_SERL1"
		CommExec._CommMode(I).AdrList(1).KeyName = "PNO_SERL2"
		CommExec._CommMode(I).AdrList(2).KeyName = "PNO_HVER"
		CommExec._CommMode(I).AdrList(3).KeyName = "PNO_MCU_VER"
		CommExec._CommMode(I).AdrList(4).KeyName = "PNO_DCU_VER"
		CommExec._CommMode(I).AdrList(5).KeyName = "PNO_TAG1"
		CommExec._CommMode(I).AdrList(6).KeyName = "PNO_TAG2"
		CommExec._CommMode(I).AdrList(7).KeyName = "PNO_OPETM"


		I += 1
		CommExec._CommMode(I).CommFuncCode = CommFuncCode.SGET_RANDOM 'システムレジスタリード
		ReDim CommExec._CommMode(I).AdrList(0)
		CommExec._CommMode(I).AdrList(0).KeyName = "PNO_CTL_1700"

		I += 1
		CommExec._CommMode(I).CommFuncCode = CommFuncCode.SGET_RANDOM
		ReDim CommExec._CommMode(I).AdrList(0)
		CommExec._CommMode(I).AdrList(0).KeyName = "PNO_Y3TP"

		'デジタルレジスタのデータをセット　331キャラ
		I += 1
		CommExec._CommMode(I).CommFuncCode = CommFuncCode.SGET_RANDOM 'システムレジスタリード
		' Six DIO keys, bound 5.
		ReDim CommExec._CommMode(I).AdrList(5)
		CommExec._CommMode(I).AdrList(0).KeyName = "PNO_DIO16"
		CommExec._CommMode(I).AdrList(1).KeyName = "PNO_DIO25"
		CommExec._CommMode(I).AdrList(2).KeyName = "PNO_DIO34"
		CommExec._CommMode(I).AdrList(3).KeyName = "PNO_DIO43"
		CommExec._CommMode(I).AdrList(4).KeyName = "PNO_DIO52"
		CommExec._CommMode(I).AdrList(5).KeyName = "PNO_DIO61"

		I += 1


	End Sub

End Class
