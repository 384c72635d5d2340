<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EventForm
    Inherits System.Windows.Forms.Form

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Lays the five events out side by side, one column each, as the mock event window does:
    ''' trigger, flag register, back and border colour, the 80 x 150 message and its preview.
    ''' The controls of event i are element i of the arrays below.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolStripEvent = New System.Windows.Forms.ToolStrip()
        Me.ToolStripButtonFont = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripButtonColor = New System.Windows.Forms.ToolStripButton()
        Me.LabelLanguage = New System.Windows.Forms.Label()
        Me.LangCombo = New System.Windows.Forms.ComboBox()
        Me.LabelTrigger = New System.Windows.Forms.Label()
        Me.LabelFlag = New System.Windows.Forms.Label()
        Me.LabelColor = New System.Windows.Forms.Label()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.LabelPreview = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.ToolStripEvent.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStripEvent
        '
        Me.ToolStripEvent.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStripEvent.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButtonFont, Me.ToolStripButtonColor})
        Me.ToolStripEvent.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripEvent.Name = "ToolStripEvent"
        Me.ToolStripEvent.Text = "Event"
        '
        'ToolStripButtonFont
        '
        Me.ToolStripButtonFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonFont.Name = "ToolStripButtonFont"
        Me.ToolStripButtonFont.Text = "Font"
        Me.ToolStripButtonFont.ToolTipText = "Font of the selected message text"
        '
        'ToolStripButtonColor
        '
        Me.ToolStripButtonColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButtonColor.Name = "ToolStripButtonColor"
        Me.ToolStripButtonColor.Text = "Text colour"
        Me.ToolStripButtonColor.ToolTipText = "Colour of the selected message text"
        '
        'LabelLanguage
        '
        Me.LabelLanguage.Location = New System.Drawing.Point(12, 10)
        Me.LabelLanguage.Name = "LabelLanguage"
        Me.LabelLanguage.Size = New System.Drawing.Size(90, 20)
        Me.LabelLanguage.Text = "Language"
        '
        'LangCombo
        '
        Me.LangCombo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.LangCombo.Location = New System.Drawing.Point(110, 8)
        Me.LangCombo.Name = "LangCombo"
        Me.LangCombo.Size = New System.Drawing.Size(140, 21)
        Me.LangCombo.TabIndex = 0
        '
        'Row captions
        '
        Me.LabelTrigger.Location = New System.Drawing.Point(12, 62)
        Me.LabelTrigger.Name = "LabelTrigger"
        Me.LabelTrigger.Size = New System.Drawing.Size(95, 20)
        Me.LabelTrigger.Text = "Trigger"
        Me.LabelFlag.Location = New System.Drawing.Point(12, 90)
        Me.LabelFlag.Name = "LabelFlag"
        Me.LabelFlag.Size = New System.Drawing.Size(95, 20)
        Me.LabelFlag.Text = "Flag register"
        Me.LabelColor.Location = New System.Drawing.Point(12, 118)
        Me.LabelColor.Name = "LabelColor"
        Me.LabelColor.Size = New System.Drawing.Size(95, 20)
        Me.LabelColor.Text = "Back / border"
        Me.LabelMessage.Location = New System.Drawing.Point(12, 146)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(95, 20)
        Me.LabelMessage.Text = "Message"
        Me.LabelPreview.Location = New System.Drawing.Point(12, 304)
        Me.LabelPreview.Name = "LabelPreview"
        Me.LabelPreview.Size = New System.Drawing.Size(95, 20)
        Me.LabelPreview.Text = "Preview"

        For i As Integer = 0 To 4
            Dim x As Integer = 110 + i * 100
            EventLabel(i) = New System.Windows.Forms.Label()
            Trigger_Combo(i) = New System.Windows.Forms.ComboBox()
            Event_Text(i) = New System.Windows.Forms.TextBox()
            Top_Pict(i) = New System.Windows.Forms.PictureBox()
            Under_Pict(i) = New System.Windows.Forms.PictureBox()
            Top_rich(i) = New System.Windows.Forms.RichTextBox()
            Under_pic(i) = New System.Windows.Forms.PictureBox()
            CType(Top_Pict(i), System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Under_Pict(i), System.ComponentModel.ISupportInitialize).BeginInit()
            CType(Under_pic(i), System.ComponentModel.ISupportInitialize).BeginInit()
            '
            'EventLabel
            '
            EventLabel(i).Location = New System.Drawing.Point(x, 38)
            EventLabel(i).Name = "EventLabel" & (i + 1)
            EventLabel(i).Size = New System.Drawing.Size(92, 20)
            EventLabel(i).Text = "Event " & (i + 1)
            '
            'Trigger_Combo
            '
            Trigger_Combo(i).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            Trigger_Combo(i).Location = New System.Drawing.Point(x, 60)
            Trigger_Combo(i).Name = "Trigger_Combo" & (i + 1)
            Trigger_Combo(i).Size = New System.Drawing.Size(92, 21)
            Trigger_Combo(i).TabIndex = 1 + i * 5
            '
            'Event_Text (flag register, set by dropping a register from the register window)
            '
            Event_Text(i).AllowDrop = True
            Event_Text(i).ReadOnly = True
            Event_Text(i).Location = New System.Drawing.Point(x, 88)
            Event_Text(i).Name = "Event_Text" & (i + 1)
            Event_Text(i).Size = New System.Drawing.Size(92, 20)
            Event_Text(i).TabIndex = 2 + i * 5
            '
            'Top_Pict (back colour swatch)
            '
            Top_Pict(i).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Top_Pict(i).Cursor = System.Windows.Forms.Cursors.Hand
            Top_Pict(i).Location = New System.Drawing.Point(x, 116)
            Top_Pict(i).Name = "Top_Pict" & (i + 1)
            Top_Pict(i).Size = New System.Drawing.Size(40, 20)
            '
            'Under_Pict (border colour swatch)
            '
            Under_Pict(i).BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            Under_Pict(i).Cursor = System.Windows.Forms.Cursors.Hand
            Under_Pict(i).Location = New System.Drawing.Point(x + 44, 116)
            Under_Pict(i).Name = "Under_Pict" & (i + 1)
            Under_Pict(i).Size = New System.Drawing.Size(40, 20)
            '
            'Top_rich (message)
            '
            Top_rich(i).BorderStyle = System.Windows.Forms.BorderStyle.None
            Top_rich(i).Location = New System.Drawing.Point(x, 146)
            Top_rich(i).Name = "Top_rich" & (i + 1)
            Top_rich(i).ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
            Top_rich(i).Size = New System.Drawing.Size(80, 150)
            Top_rich(i).TabIndex = 3 + i * 5
            '
            'Under_pic (preview)
            '
            Under_pic(i).Location = New System.Drawing.Point(x, 304)
            Under_pic(i).Name = "Under_pic" & (i + 1)
            Under_pic(i).Size = New System.Drawing.Size(80, 150)

            Me.Controls.Add(EventLabel(i))
            Me.Controls.Add(Trigger_Combo(i))
            Me.Controls.Add(Event_Text(i))
            Me.Controls.Add(Top_Pict(i))
            Me.Controls.Add(Under_Pict(i))
            Me.Controls.Add(Top_rich(i))
            Me.Controls.Add(Under_pic(i))
            CType(Top_Pict(i), System.ComponentModel.ISupportInitialize).EndInit()
            CType(Under_Pict(i), System.ComponentModel.ISupportInitialize).EndInit()
            CType(Under_pic(i), System.ComponentModel.ISupportInitialize).EndInit()
        Next
        '
        'EventForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(620, 466)
        Me.Controls.Add(Me.ToolStripEvent)
        Me.Controls.Add(Me.LabelLanguage)
        Me.Controls.Add(Me.LangCombo)
        Me.Controls.Add(Me.LabelTrigger)
        Me.Controls.Add(Me.LabelFlag)
        Me.Controls.Add(Me.LabelColor)
        Me.Controls.Add(Me.LabelMessage)
        Me.Controls.Add(Me.LabelPreview)
        Me.Name = "EventForm"
        Me.Text = "Event"
        Me.ToolStripEvent.ResumeLayout(False)
        Me.ToolStripEvent.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents ToolStripEvent As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButtonFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButtonColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents LabelLanguage As System.Windows.Forms.Label
    Friend WithEvents LangCombo As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTrigger As System.Windows.Forms.Label
    Friend WithEvents LabelFlag As System.Windows.Forms.Label
    Friend WithEvents LabelColor As System.Windows.Forms.Label
    Friend WithEvents LabelMessage As System.Windows.Forms.Label
    Friend WithEvents LabelPreview As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend EventLabel(4) As System.Windows.Forms.Label
    Friend Trigger_Combo(4) As System.Windows.Forms.ComboBox     'トリガー 0:トリガなし 1:ON 2:OFF
    Friend Event_Text(4) As System.Windows.Forms.TextBox         'フラグレジスタ
    Friend Top_Pict(4) As System.Windows.Forms.PictureBox        '背景色
    Friend Under_Pict(4) As System.Windows.Forms.PictureBox      '枠色
    Friend Top_rich(4) As System.Windows.Forms.RichTextBox       'メッセージ 80x150
    Friend Under_pic(4) As System.Windows.Forms.PictureBox       'プレビュー
End Class
