<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class YSInput
    Inherits System.Windows.Forms.UserControl

    'UserControl が コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(YSInput))
        Me.Input_Label = New System.Windows.Forms.Label()
        Me.FocusBorder = New System.Windows.Forms.Label()
        Me.FocusBox0 = New System.Windows.Forms.Label()
        Me.FocusBox1 = New System.Windows.Forms.Label()
        Me.FocusBox2 = New System.Windows.Forms.Label()
        Me.FocusBox3 = New System.Windows.Forms.Label()
        Me.FocusBox4 = New System.Windows.Forms.Label()
        Me.FocusBox5 = New System.Windows.Forms.Label()
        Me.FocusBox6 = New System.Windows.Forms.Label()
        Me.FocusBox7 = New System.Windows.Forms.Label()
        Me.Input_LinkLabel = New System.Windows.Forms.Label()
        Me.Input_PictureBox = New System.Windows.Forms.PictureBox()
        Me.ForFocus = New System.Windows.Forms.TextBox()
        CType(Me.Input_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Input_Label
        '
        Me.Input_Label.AutoEllipsis = True
        Me.Input_Label.BackColor = System.Drawing.Color.Transparent
        Me.Input_Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Input_Label.Location = New System.Drawing.Point(7, 4)
        Me.Input_Label.Name = "Input_Label"
        Me.Input_Label.Size = New System.Drawing.Size(55, 11)
        Me.Input_Label.TabIndex = 35
        Me.Input_Label.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'FocusBorder
        '
        Me.FocusBorder.BackColor = System.Drawing.Color.Transparent
        Me.FocusBorder.Location = New System.Drawing.Point(3, 3)
        Me.FocusBorder.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBorder.Name = "FocusBorder"
        Me.FocusBorder.Size = New System.Drawing.Size(63, 34)
        Me.FocusBorder.TabIndex = 36
        '
        'FocusBox0
        '
        Me.FocusBox0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox0.Location = New System.Drawing.Point(0, 0)
        Me.FocusBox0.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox0.Name = "FocusBox0"
        Me.FocusBox0.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox0.TabIndex = 37
        Me.FocusBox0.Visible = False
        '
        'FocusBox1
        '
        Me.FocusBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox1.Location = New System.Drawing.Point(62, 0)
        Me.FocusBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox1.Name = "FocusBox1"
        Me.FocusBox1.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox1.TabIndex = 38
        Me.FocusBox1.Visible = False
        '
        'FocusBox2
        '
        Me.FocusBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox2.Location = New System.Drawing.Point(0, 33)
        Me.FocusBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox2.Name = "FocusBox2"
        Me.FocusBox2.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox2.TabIndex = 39
        Me.FocusBox2.Visible = False
        '
        'FocusBox3
        '
        Me.FocusBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox3.Location = New System.Drawing.Point(62, 33)
        Me.FocusBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox3.Name = "FocusBox3"
        Me.FocusBox3.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox3.TabIndex = 40
        Me.FocusBox3.Visible = False
        '
        'FocusBox4
        '
        Me.FocusBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox4.Location = New System.Drawing.Point(0, 16)
        Me.FocusBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox4.Name = "FocusBox4"
        Me.FocusBox4.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox4.TabIndex = 41
        Me.FocusBox4.Visible = False
        '
        'FocusBox5
        '
        Me.FocusBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox5.Location = New System.Drawing.Point(62, 16)
        Me.FocusBox5.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox5.Name = "FocusBox5"
        Me.FocusBox5.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox5.TabIndex = 42
        Me.FocusBox5.Visible = False
        '
        'FocusBox6
        '
        Me.FocusBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox6.Location = New System.Drawing.Point(31, 0)
        Me.FocusBox6.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox6.Name = "FocusBox6"
        Me.FocusBox6.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox6.TabIndex = 43
        Me.FocusBox6.Visible = False
        '
        'FocusBox7
        '
        Me.FocusBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox7.Location = New System.Drawing.Point(31, 33)
        Me.FocusBox7.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox7.Name = "FocusBox7"
        Me.FocusBox7.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox7.TabIndex = 44
        Me.FocusBox7.Visible = False
        '
        'Input_LinkLabel
        '
        Me.Input_LinkLabel.BackColor = System.Drawing.Color.Gold
        Me.Input_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Input_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Input_LinkLabel.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Input_LinkLabel.ForeColor = System.Drawing.Color.Blue
        Me.Input_LinkLabel.Location = New System.Drawing.Point(4, 16)
        Me.Input_LinkLabel.Margin = New System.Windows.Forms.Padding(0, 1, 0, 1)
        Me.Input_LinkLabel.Name = "Input_LinkLabel"
        Me.Input_LinkLabel.Size = New System.Drawing.Size(61, 14)
        Me.Input_LinkLabel.TabIndex = 1
        Me.Input_LinkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Input_PictureBox
        '
        Me.Input_PictureBox.Image = CType(resources.GetObject("Input_PictureBox.Image"), System.Drawing.Image)
        Me.Input_PictureBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Input_PictureBox.Location = New System.Drawing.Point(28, 29)
        Me.Input_PictureBox.Margin = New System.Windows.Forms.Padding(0)
        Me.Input_PictureBox.Name = "Input_PictureBox"
        Me.Input_PictureBox.Size = New System.Drawing.Size(13, 8)
        Me.Input_PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Input_PictureBox.TabIndex = 32
        Me.Input_PictureBox.TabStop = False
        '
        'ForFocus
        '
        Me.ForFocus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ForFocus.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForFocus.Location = New System.Drawing.Point(3, 3)
        Me.ForFocus.MaxLength = 0
        Me.ForFocus.Name = "ForFocus"
        Me.ForFocus.ReadOnly = True
        Me.ForFocus.Size = New System.Drawing.Size(10, 12)
        Me.ForFocus.TabIndex = 0
        '
        'YSInput
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.LightYellow
        Me.Controls.Add(Me.FocusBox7)
        Me.Controls.Add(Me.FocusBox6)
        Me.Controls.Add(Me.FocusBox5)
        Me.Controls.Add(Me.FocusBox4)
        Me.Controls.Add(Me.Input_LinkLabel)
        Me.Controls.Add(Me.Input_Label)
        Me.Controls.Add(Me.FocusBox3)
        Me.Controls.Add(Me.FocusBox2)
        Me.Controls.Add(Me.FocusBox1)
        Me.Controls.Add(Me.FocusBox0)
        Me.Controls.Add(Me.Input_PictureBox)
        Me.Controls.Add(Me.FocusBorder)
        Me.Controls.Add(Me.ForFocus)
        Me.Name = "YSInput"
        Me.Size = New System.Drawing.Size(69, 40)
        CType(Me.Input_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Input_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Input_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Input_Label As System.Windows.Forms.Label
    Friend WithEvents FocusBorder As System.Windows.Forms.Label
    Friend WithEvents FocusBox0 As System.Windows.Forms.Label
    Friend WithEvents FocusBox1 As System.Windows.Forms.Label
    Friend WithEvents FocusBox2 As System.Windows.Forms.Label
    Friend WithEvents FocusBox3 As System.Windows.Forms.Label
    Friend WithEvents FocusBox4 As System.Windows.Forms.Label
    Friend WithEvents FocusBox5 As System.Windows.Forms.Label
    Friend WithEvents FocusBox6 As System.Windows.Forms.Label
    Friend WithEvents FocusBox7 As System.Windows.Forms.Label
    Friend WithEvents ForFocus As System.Windows.Forms.TextBox

End Class
