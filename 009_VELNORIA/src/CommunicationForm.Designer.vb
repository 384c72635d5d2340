Partial Class CommunicationForm
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CommunicationForm))
        Me.GroupBoxFront = New System.Windows.Forms.GroupBox()
        Me.ComboBoxFront_Serial = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBoxRS485 = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboBoxAddress = New System.Windows.Forms.ComboBox()
        Me.ComboBoxData_Length = New System.Windows.Forms.ComboBox()
        Me.ComboBoxBoud_Rate = New System.Windows.Forms.ComboBox()
        Me.ComboBoxParity = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ComboBoxStop_Bit = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBoxRS485_Serial = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBoxEthernet = New System.Windows.Forms.GroupBox()
        Me.ComboBoxSerialaddress = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TextBoxHex = New System.Windows.Forms.TextBox()
        Me.TextBoxDecimal = New System.Windows.Forms.TextBox()
        Me.RadioButtonDec = New System.Windows.Forms.RadioButton()
        Me.RadioButtonHex = New System.Windows.Forms.RadioButton()
        Me.MaskedTextBoxEthernet_Serial = New System.Windows.Forms.MaskedTextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.RadioButtonFront = New System.Windows.Forms.RadioButton()
        Me.RadioButtonRS485 = New System.Windows.Forms.RadioButton()
        Me.RadioButtonEthernet = New System.Windows.Forms.RadioButton()
        Me.ButtonConnect = New System.Windows.Forms.Button()
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = New System.Windows.Forms.ColumnHeader()
        Me.ColumnHeader2 = New System.Windows.Forms.ColumnHeader()
        Me.GroupBoxController_Status = New System.Windows.Forms.GroupBox()
        Me.LabelRSDISP = New System.Windows.Forms.Label()
        Me.ButtonTEST2 = New System.Windows.Forms.Button()
        Me.ButtonTEST1 = New System.Windows.Forms.Button()
        Me.ButtonSTOP = New System.Windows.Forms.Button()
        Me.ButtonRUN = New System.Windows.Forms.Button()
        Me.ButtonExec = New System.Windows.Forms.Button()
        Me.ButtonDisconnect = New System.Windows.Forms.Button()
        Me.SerialPort1 = New System.IO.Ports.SerialPort(Me.components)
        Me.GroupBoxAlarm = New System.Windows.Forms.GroupBox()
        Me.LabelALM_CALC = New System.Windows.Forms.Label()
        Me.LabelALM_OVER = New System.Windows.Forms.Label()
        Me.LabelALM_PROG = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabelStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripProgressBar1 = New System.Windows.Forms.ToolStripProgressBar()
        Me.ToolStripStatusLabelMsg = New System.Windows.Forms.ToolStripStatusLabel()
        Me.ToolStripStatusWaitLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.TimerSequence = New System.Windows.Forms.Timer(Me.components)
        Me.TimerWait = New System.Windows.Forms.Timer(Me.components)
        Me.UsePasswordCheckBox = New System.Windows.Forms.CheckBox()
        Me.lblExeMsg = New System.Windows.Forms.Label()
        Me.GroupBoxFront.SuspendLayout()
        Me.GroupBoxRS485.SuspendLayout()
        Me.GroupBoxEthernet.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBoxController_Status.SuspendLayout()
        Me.GroupBoxAlarm.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxFront
        '
        Me.GroupBoxFront.Controls.Add(Me.ComboBoxFront_Serial)
        Me.GroupBoxFront.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBoxFront, "GroupBoxFront")
        Me.GroupBoxFront.Name = "GroupBoxFront"
        Me.GroupBoxFront.TabStop = False
        '
        'ComboBoxFront_Serial
        '
        Me.ComboBoxFront_Serial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFront_Serial.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxFront_Serial, "ComboBoxFront_Serial")
        Me.ComboBoxFront_Serial.Name = "ComboBoxFront_Serial"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBoxRS485
        '
        Me.GroupBoxRS485.Controls.Add(Me.Label7)
        Me.GroupBoxRS485.Controls.Add(Me.Label6)
        Me.GroupBoxRS485.Controls.Add(Me.Label5)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxAddress)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxData_Length)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxBoud_Rate)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxParity)
        Me.GroupBoxRS485.Controls.Add(Me.Label4)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxStop_Bit)
        Me.GroupBoxRS485.Controls.Add(Me.Label3)
        Me.GroupBoxRS485.Controls.Add(Me.ComboBoxRS485_Serial)
        Me.GroupBoxRS485.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBoxRS485, "GroupBoxRS485")
        Me.GroupBoxRS485.Name = "GroupBoxRS485"
        Me.GroupBoxRS485.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'ComboBoxAddress
        '
        Me.ComboBoxAddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxAddress.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxAddress, "ComboBoxAddress")
        Me.ComboBoxAddress.Name = "ComboBoxAddress"
        '
        'ComboBoxData_Length
        '
        Me.ComboBoxData_Length.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxData_Length.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxData_Length, "ComboBoxData_Length")
        Me.ComboBoxData_Length.Name = "ComboBoxData_Length"
        '
        'ComboBoxBoud_Rate
        '
        Me.ComboBoxBoud_Rate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxBoud_Rate.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxBoud_Rate, "ComboBoxBoud_Rate")
        Me.ComboBoxBoud_Rate.Name = "ComboBoxBoud_Rate"
        '
        'ComboBoxParity
        '
        Me.ComboBoxParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxParity.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxParity, "ComboBoxParity")
        Me.ComboBoxParity.Name = "ComboBoxParity"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'ComboBoxStop_Bit
        '
        Me.ComboBoxStop_Bit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxStop_Bit.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxStop_Bit, "ComboBoxStop_Bit")
        Me.ComboBoxStop_Bit.Name = "ComboBoxStop_Bit"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'ComboBoxRS485_Serial
        '
        Me.ComboBoxRS485_Serial.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxRS485_Serial.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxRS485_Serial, "ComboBoxRS485_Serial")
        Me.ComboBoxRS485_Serial.Name = "ComboBoxRS485_Serial"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBoxEthernet
        '
        Me.GroupBoxEthernet.Controls.Add(Me.ComboBoxSerialaddress)
        Me.GroupBoxEthernet.Controls.Add(Me.Label10)
        Me.GroupBoxEthernet.Controls.Add(Me.GroupBox4)
        Me.GroupBoxEthernet.Controls.Add(Me.MaskedTextBoxEthernet_Serial)
        Me.GroupBoxEthernet.Controls.Add(Me.Label8)
        resources.ApplyResources(Me.GroupBoxEthernet, "GroupBoxEthernet")
        Me.GroupBoxEthernet.Name = "GroupBoxEthernet"
        Me.GroupBoxEthernet.TabStop = False
        '
        'ComboBoxSerialaddress
        '
        Me.ComboBoxSerialaddress.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxSerialaddress.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxSerialaddress, "ComboBoxSerialaddress")
        Me.ComboBoxSerialaddress.Name = "ComboBoxSerialaddress"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TextBoxHex)
        Me.GroupBox4.Controls.Add(Me.TextBoxDecimal)
        Me.GroupBox4.Controls.Add(Me.RadioButtonDec)
        Me.GroupBox4.Controls.Add(Me.RadioButtonHex)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'TextBoxHex
        '
        resources.ApplyResources(Me.TextBoxHex, "TextBoxHex")
        Me.TextBoxHex.Name = "TextBoxHex"
        '
        'TextBoxDecimal
        '
        resources.ApplyResources(Me.TextBoxDecimal, "TextBoxDecimal")
        Me.TextBoxDecimal.Name = "TextBoxDecimal"
        '
        'RadioButtonDec
        '
        resources.ApplyResources(Me.RadioButtonDec, "RadioButtonDec")
        Me.RadioButtonDec.Name = "RadioButtonDec"
        Me.RadioButtonDec.TabStop = True
        Me.RadioButtonDec.UseVisualStyleBackColor = True
        '
        'RadioButtonHex
        '
        resources.ApplyResources(Me.RadioButtonHex, "RadioButtonHex")
        Me.RadioButtonHex.Name = "RadioButtonHex"
        Me.RadioButtonHex.TabStop = True
        Me.RadioButtonHex.UseVisualStyleBackColor = True
        '
        'MaskedTextBoxEthernet_Serial
        '
        resources.ApplyResources(Me.MaskedTextBoxEthernet_Serial, "MaskedTextBoxEthernet_Serial")
        Me.MaskedTextBoxEthernet_Serial.Name = "MaskedTextBoxEthernet_Serial"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'RadioButtonFront
        '
        resources.ApplyResources(Me.RadioButtonFront, "RadioButtonFront")
        Me.RadioButtonFront.Name = "RadioButtonFront"
        Me.RadioButtonFront.TabStop = True
        Me.RadioButtonFront.UseVisualStyleBackColor = True
        '
        'RadioButtonRS485
        '
        resources.ApplyResources(Me.RadioButtonRS485, "RadioButtonRS485")
        Me.RadioButtonRS485.Name = "RadioButtonRS485"
        Me.RadioButtonRS485.TabStop = True
        Me.RadioButtonRS485.UseVisualStyleBackColor = True
        '
        'RadioButtonEthernet
        '
        resources.ApplyResources(Me.RadioButtonEthernet, "RadioButtonEthernet")
        Me.RadioButtonEthernet.Name = "RadioButtonEthernet"
        Me.RadioButtonEthernet.TabStop = True
        Me.RadioButtonEthernet.UseVisualStyleBackColor = True
        '
        'ButtonConnect
        '
        resources.ApplyResources(Me.ButtonConnect, "ButtonConnect")
        Me.ButtonConnect.Name = "ButtonConnect"
        Me.ButtonConnect.UseVisualStyleBackColor = True
        '
        'ListView1
        '
        Me.ListView1.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2})
        Me.ListView1.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.ListView1.Items.AddRange(New System.Windows.Forms.ListViewItem() {CType(resources.GetObject("ListView1.Items"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items1"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items2"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items3"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items4"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items5"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items6"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items7"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items8"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items9"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items10"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items11"), System.Windows.Forms.ListViewItem), CType(resources.GetObject("ListView1.Items12"), System.Windows.Forms.ListViewItem)})
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        resources.ApplyResources(Me.ColumnHeader1, "ColumnHeader1")
        '
        'ColumnHeader2
        '
        resources.ApplyResources(Me.ColumnHeader2, "ColumnHeader2")
        '
        'GroupBoxController_Status
        '
        Me.GroupBoxController_Status.Controls.Add(Me.LabelRSDISP)
        Me.GroupBoxController_Status.Controls.Add(Me.ButtonTEST2)
        Me.GroupBoxController_Status.Controls.Add(Me.ButtonTEST1)
        Me.GroupBoxController_Status.Controls.Add(Me.ButtonSTOP)
        Me.GroupBoxController_Status.Controls.Add(Me.ButtonRUN)
        resources.ApplyResources(Me.GroupBoxController_Status, "GroupBoxController_Status")
        Me.GroupBoxController_Status.Name = "GroupBoxController_Status"
        Me.GroupBoxController_Status.TabStop = False
        '
        'LabelRSDISP
        '
        resources.ApplyResources(Me.LabelRSDISP, "LabelRSDISP")
        Me.LabelRSDISP.Name = "LabelRSDISP"
        '
        'ButtonTEST2
        '
        resources.ApplyResources(Me.ButtonTEST2, "ButtonTEST2")
        Me.ButtonTEST2.Name = "ButtonTEST2"
        Me.ButtonTEST2.Tag = "3"
        Me.ButtonTEST2.UseVisualStyleBackColor = True
        '
        'ButtonTEST1
        '
        resources.ApplyResources(Me.ButtonTEST1, "ButtonTEST1")
        Me.ButtonTEST1.Name = "ButtonTEST1"
        Me.ButtonTEST1.Tag = "2"
        Me.ButtonTEST1.UseVisualStyleBackColor = True
        '
        'ButtonSTOP
        '
        resources.ApplyResources(Me.ButtonSTOP, "ButtonSTOP")
        Me.ButtonSTOP.Name = "ButtonSTOP"
        Me.ButtonSTOP.Tag = "1"
        Me.ButtonSTOP.UseVisualStyleBackColor = True
        '
        'ButtonRUN
        '
        resources.ApplyResources(Me.ButtonRUN, "ButtonRUN")
        Me.ButtonRUN.Name = "ButtonRUN"
        Me.ButtonRUN.Tag = "0"
        Me.ButtonRUN.UseVisualStyleBackColor = True
        '
        'ButtonExec
        '
        resources.ApplyResources(Me.ButtonExec, "ButtonExec")
        Me.ButtonExec.Name = "ButtonExec"
        Me.ButtonExec.UseVisualStyleBackColor = True
        '
        'ButtonDisconnect
        '
        resources.ApplyResources(Me.ButtonDisconnect, "ButtonDisconnect")
        Me.ButtonDisconnect.Name = "ButtonDisconnect"
        Me.ButtonDisconnect.UseVisualStyleBackColor = True
        '
        'GroupBoxAlarm
        '
        Me.GroupBoxAlarm.Controls.Add(Me.LabelALM_CALC)
        Me.GroupBoxAlarm.Controls.Add(Me.LabelALM_OVER)
        Me.GroupBoxAlarm.Controls.Add(Me.LabelALM_PROG)
        resources.ApplyResources(Me.GroupBoxAlarm, "GroupBoxAlarm")
        Me.GroupBoxAlarm.Name = "GroupBoxAlarm"
        Me.GroupBoxAlarm.TabStop = False
        '
        'LabelALM_CALC
        '
        Me.LabelALM_CALC.BackColor = System.Drawing.SystemColors.Control
        Me.LabelALM_CALC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelALM_CALC, "LabelALM_CALC")
        Me.LabelALM_CALC.ForeColor = System.Drawing.Color.Gray
        Me.LabelALM_CALC.Name = "LabelALM_CALC"
        '
        'LabelALM_OVER
        '
        Me.LabelALM_OVER.BackColor = System.Drawing.SystemColors.Control
        Me.LabelALM_OVER.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelALM_OVER, "LabelALM_OVER")
        Me.LabelALM_OVER.ForeColor = System.Drawing.Color.Gray
        Me.LabelALM_OVER.Name = "LabelALM_OVER"
        '
        'LabelALM_PROG
        '
        Me.LabelALM_PROG.BackColor = System.Drawing.SystemColors.Control
        Me.LabelALM_PROG.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelALM_PROG, "LabelALM_PROG")
        Me.LabelALM_PROG.ForeColor = System.Drawing.Color.Gray
        Me.LabelALM_PROG.Name = "LabelALM_PROG"
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabelStatus, Me.ToolStripProgressBar1, Me.ToolStripStatusLabelMsg, Me.ToolStripStatusWaitLabel})
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabelStatus
        '
        resources.ApplyResources(Me.ToolStripStatusLabelStatus, "ToolStripStatusLabelStatus")
        Me.ToolStripStatusLabelStatus.Name = "ToolStripStatusLabelStatus"
        '
        'ToolStripProgressBar1
        '
        resources.ApplyResources(Me.ToolStripProgressBar1, "ToolStripProgressBar1")
        Me.ToolStripProgressBar1.Name = "ToolStripProgressBar1"
        '
        'ToolStripStatusLabelMsg
        '
        Me.ToolStripStatusLabelMsg.Margin = New System.Windows.Forms.Padding(5, 3, 0, 2)
        Me.ToolStripStatusLabelMsg.Name = "ToolStripStatusLabelMsg"
        resources.ApplyResources(Me.ToolStripStatusLabelMsg, "ToolStripStatusLabelMsg")
        '
        'ToolStripStatusWaitLabel
        '
        Me.ToolStripStatusWaitLabel.Name = "ToolStripStatusWaitLabel"
        resources.ApplyResources(Me.ToolStripStatusWaitLabel, "ToolStripStatusWaitLabel")
        '
        'TimerSequence
        '
        Me.TimerSequence.Interval = INTERVAL_COMM
        '
        'UsePasswordCheckBox
        '
        resources.ApplyResources(Me.UsePasswordCheckBox, "UsePasswordCheckBox")
        Me.UsePasswordCheckBox.Name = "UsePasswordCheckBox"
        Me.UsePasswordCheckBox.UseVisualStyleBackColor = True
        '
        'lblExeMsg
        '
        resources.ApplyResources(Me.lblExeMsg, "lblExeMsg")
        Me.lblExeMsg.Name = "lblExeMsg"
        '
        'CommunicationForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblExeMsg)
        Me.Controls.Add(Me.UsePasswordCheckBox)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.GroupBoxAlarm)
        Me.Controls.Add(Me.ButtonExec)
        Me.Controls.Add(Me.GroupBoxController_Status)
        Me.Controls.Add(Me.ListView1)
        Me.Controls.Add(Me.RadioButtonEthernet)
        Me.Controls.Add(Me.RadioButtonRS485)
        Me.Controls.Add(Me.RadioButtonFront)
        Me.Controls.Add(Me.GroupBoxEthernet)
        Me.Controls.Add(Me.GroupBoxRS485)
        Me.Controls.Add(Me.GroupBoxFront)
        Me.Controls.Add(Me.ButtonConnect)
        Me.Controls.Add(Me.ButtonDisconnect)
        Me.Name = "CommunicationForm"
        Me.GroupBoxFront.ResumeLayout(False)
        Me.GroupBoxFront.PerformLayout()
        Me.GroupBoxRS485.ResumeLayout(False)
        Me.GroupBoxRS485.PerformLayout()
        Me.GroupBoxEthernet.ResumeLayout(False)
        Me.GroupBoxEthernet.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBoxController_Status.ResumeLayout(False)
        Me.GroupBoxController_Status.PerformLayout()
        Me.GroupBoxAlarm.ResumeLayout(False)
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents GroupBoxFront As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxRS485 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxEthernet As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonFront As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBoxFront_Serial As System.Windows.Forms.ComboBox
    Friend WithEvents RadioButtonRS485 As System.Windows.Forms.RadioButton
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxAddress As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxData_Length As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxBoud_Rate As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxParity As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxStop_Bit As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents ComboBoxRS485_Serial As System.Windows.Forms.ComboBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents RadioButtonEthernet As System.Windows.Forms.RadioButton
    Friend WithEvents TextBoxHex As System.Windows.Forms.TextBox

End Class
