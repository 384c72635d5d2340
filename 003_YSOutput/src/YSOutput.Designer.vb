<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class YSOutput
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(YSOutput))
        Me.Input_PictureBox = New System.Windows.Forms.PictureBox
        Me.Input_LinkLabel = New System.Windows.Forms.Label
        Me.Name_Label = New System.Windows.Forms.Label
        Me.Order_Label = New System.Windows.Forms.Label
        Me.InputEN_LinkLabel = New System.Windows.Forms.Label
        Me.InputEN_PictureBox = New System.Windows.Forms.PictureBox
        Me.InputEN_Label = New System.Windows.Forms.Label
        Me.Input_Label = New System.Windows.Forms.Label
        Me.FocusBox7 = New System.Windows.Forms.Label
        Me.FocusBox6 = New System.Windows.Forms.Label
        Me.FocusBox5 = New System.Windows.Forms.Label
        Me.FocusBox4 = New System.Windows.Forms.Label
        Me.FocusBox3 = New System.Windows.Forms.Label
        Me.FocusBox2 = New System.Windows.Forms.Label
        Me.FocusBox1 = New System.Windows.Forms.Label
        Me.FocusBox0 = New System.Windows.Forms.Label
        Me.FocusBorder = New System.Windows.Forms.Label
        Me.ForFocus = New System.Windows.Forms.TextBox
        CType(Me.Input_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InputEN_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Input_PictureBox
        '
        Me.Input_PictureBox.BackColor = System.Drawing.Color.Transparent
        Me.Input_PictureBox.Image = CType(resources.GetObject("Input_PictureBox.Image"), System.Drawing.Image)
        Me.Input_PictureBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Input_PictureBox.Location = New System.Drawing.Point(24, 5)
        Me.Input_PictureBox.Margin = New System.Windows.Forms.Padding(0)
        Me.Input_PictureBox.Name = "Input_PictureBox"
        Me.Input_PictureBox.Size = New System.Drawing.Size(13, 8)
        Me.Input_PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Input_PictureBox.TabIndex = 33
        Me.Input_PictureBox.TabStop = False
        '
        'Input_LinkLabel
        '
        Me.Input_LinkLabel.AllowDrop = True
        Me.Input_LinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.Input_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Input_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Input_LinkLabel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Input_LinkLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Input_LinkLabel.Location = New System.Drawing.Point(3, 16)
        Me.Input_LinkLabel.Name = "Input_LinkLabel"
        Me.Input_LinkLabel.Size = New System.Drawing.Size(61, 14)
        Me.Input_LinkLabel.TabIndex = 34
        Me.Input_LinkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Name_Label
        '
        Me.Name_Label.BackColor = System.Drawing.Color.LightCyan
        Me.Name_Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Name_Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name_Label.Location = New System.Drawing.Point(3, 29)
        Me.Name_Label.Name = "Name_Label"
        Me.Name_Label.Size = New System.Drawing.Size(61, 26)
        Me.Name_Label.TabIndex = 35
        Me.Name_Label.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Order_Label
        '
        Me.Order_Label.BackColor = System.Drawing.Color.LightCyan
        Me.Order_Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Order_Label.ForeColor = System.Drawing.Color.Black
        Me.Order_Label.Location = New System.Drawing.Point(4, 41)
        Me.Order_Label.Margin = New System.Windows.Forms.Padding(0)
        Me.Order_Label.Name = "Order_Label"
        Me.Order_Label.Size = New System.Drawing.Size(25, 11)
        Me.Order_Label.TabIndex = 36
        Me.Order_Label.Text = "0"
        Me.Order_Label.TextAlign = System.Drawing.ContentAlignment.BottomRight
        '
        'InputEN_LinkLabel
        '
        Me.InputEN_LinkLabel.AllowDrop = True
        Me.InputEN_LinkLabel.BackColor = System.Drawing.Color.Transparent
        Me.InputEN_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.InputEN_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.InputEN_LinkLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputEN_LinkLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.InputEN_LinkLabel.Location = New System.Drawing.Point(63, 29)
        Me.InputEN_LinkLabel.Name = "InputEN_LinkLabel"
        Me.InputEN_LinkLabel.Size = New System.Drawing.Size(61, 14)
        Me.InputEN_LinkLabel.TabIndex = 37
        Me.InputEN_LinkLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'InputEN_PictureBox
        '
        Me.InputEN_PictureBox.Image = CType(resources.GetObject("InputEN_PictureBox.Image"), System.Drawing.Image)
        Me.InputEN_PictureBox.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.InputEN_PictureBox.Location = New System.Drawing.Point(123, 29)
        Me.InputEN_PictureBox.Name = "InputEN_PictureBox"
        Me.InputEN_PictureBox.Size = New System.Drawing.Size(8, 13)
        Me.InputEN_PictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.InputEN_PictureBox.TabIndex = 38
        Me.InputEN_PictureBox.TabStop = False
        '
        'InputEN_Label
        '
        Me.InputEN_Label.AutoEllipsis = True
        Me.InputEN_Label.BackColor = System.Drawing.Color.Transparent
        Me.InputEN_Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.InputEN_Label.Location = New System.Drawing.Point(65, 44)
        Me.InputEN_Label.Name = "InputEN_Label"
        Me.InputEN_Label.Size = New System.Drawing.Size(50, 11)
        Me.InputEN_Label.TabIndex = 39
        '
        'Input_Label
        '
        Me.Input_Label.AutoEllipsis = True
        Me.Input_Label.BackColor = System.Drawing.Color.Transparent
        Me.Input_Label.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Input_Label.Location = New System.Drawing.Point(38, 4)
        Me.Input_Label.Name = "Input_Label"
        Me.Input_Label.Size = New System.Drawing.Size(50, 11)
        Me.Input_Label.TabIndex = 40
        '
        'FocusBox7
        '
        Me.FocusBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox7.Location = New System.Drawing.Point(64, 52)
        Me.FocusBox7.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox7.Name = "FocusBox7"
        Me.FocusBox7.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox7.TabIndex = 53
        Me.FocusBox7.Visible = False
        '
        'FocusBox6
        '
        Me.FocusBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox6.Location = New System.Drawing.Point(64, 0)
        Me.FocusBox6.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox6.Name = "FocusBox6"
        Me.FocusBox6.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox6.TabIndex = 52
        Me.FocusBox6.Visible = False
        '
        'FocusBox5
        '
        Me.FocusBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox5.Location = New System.Drawing.Point(128, 25)
        Me.FocusBox5.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox5.Name = "FocusBox5"
        Me.FocusBox5.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox5.TabIndex = 51
        Me.FocusBox5.Visible = False
        '
        'FocusBox4
        '
        Me.FocusBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox4.Location = New System.Drawing.Point(0, 25)
        Me.FocusBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox4.Name = "FocusBox4"
        Me.FocusBox4.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox4.TabIndex = 50
        Me.FocusBox4.Visible = False
        '
        'FocusBox3
        '
        Me.FocusBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox3.Location = New System.Drawing.Point(128, 52)
        Me.FocusBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox3.Name = "FocusBox3"
        Me.FocusBox3.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox3.TabIndex = 49
        Me.FocusBox3.Visible = False
        '
        'FocusBox2
        '
        Me.FocusBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox2.Location = New System.Drawing.Point(0, 52)
        Me.FocusBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox2.Name = "FocusBox2"
        Me.FocusBox2.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox2.TabIndex = 48
        Me.FocusBox2.Visible = False
        '
        'FocusBox1
        '
        Me.FocusBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox1.Location = New System.Drawing.Point(128, 0)
        Me.FocusBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox1.Name = "FocusBox1"
        Me.FocusBox1.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox1.TabIndex = 47
        Me.FocusBox1.Visible = False
        '
        'FocusBox0
        '
        Me.FocusBox0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox0.Location = New System.Drawing.Point(0, 0)
        Me.FocusBox0.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox0.Name = "FocusBox0"
        Me.FocusBox0.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox0.TabIndex = 46
        Me.FocusBox0.Visible = False
        '
        'FocusBorder
        '
        Me.FocusBorder.BackColor = System.Drawing.Color.Transparent
        Me.FocusBorder.Location = New System.Drawing.Point(3, 3)
        Me.FocusBorder.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBorder.Name = "FocusBorder"
        Me.FocusBorder.Size = New System.Drawing.Size(129, 53)
        Me.FocusBorder.TabIndex = 45
        '
        'ForFocus
        '
        Me.ForFocus.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.ForFocus.Location = New System.Drawing.Point(3, 3)
        Me.ForFocus.Name = "ForFocus"
        Me.ForFocus.Size = New System.Drawing.Size(1, 12)
        Me.ForFocus.TabIndex = 0
        '
        'YSOutput
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.LightYellow
        Me.Controls.Add(Me.Input_PictureBox)
        Me.Controls.Add(Me.InputEN_LinkLabel)
        Me.Controls.Add(Me.FocusBox0)
        Me.Controls.Add(Me.FocusBox7)
        Me.Controls.Add(Me.FocusBox6)
        Me.Controls.Add(Me.FocusBox5)
        Me.Controls.Add(Me.FocusBox4)
        Me.Controls.Add(Me.FocusBox3)
        Me.Controls.Add(Me.FocusBox2)
        Me.Controls.Add(Me.FocusBox1)
        Me.Controls.Add(Me.Order_Label)
        Me.Controls.Add(Me.Name_Label)
        Me.Controls.Add(Me.Input_Label)
        Me.Controls.Add(Me.InputEN_Label)
        Me.Controls.Add(Me.InputEN_PictureBox)
        Me.Controls.Add(Me.Input_LinkLabel)
        Me.Controls.Add(Me.FocusBorder)
        Me.Controls.Add(Me.ForFocus)
        Me.Name = "YSOutput"
        Me.Size = New System.Drawing.Size(135, 59)
        CType(Me.Input_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InputEN_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Input_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Name_Label As System.Windows.Forms.Label
    Friend WithEvents Order_Label As System.Windows.Forms.Label
    Friend WithEvents Input_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents InputEN_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents InputEN_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents InputEN_Label As System.Windows.Forms.Label
    Friend WithEvents Input_Label As System.Windows.Forms.Label
    Friend WithEvents FocusBox7 As System.Windows.Forms.Label
    Friend WithEvents FocusBox6 As System.Windows.Forms.Label
    Friend WithEvents FocusBox5 As System.Windows.Forms.Label
    Friend WithEvents FocusBox4 As System.Windows.Forms.Label
    Friend WithEvents FocusBox3 As System.Windows.Forms.Label
    Friend WithEvents FocusBox2 As System.Windows.Forms.Label
    Friend WithEvents FocusBox1 As System.Windows.Forms.Label
    Friend WithEvents FocusBox0 As System.Windows.Forms.Label
    Friend WithEvents FocusBorder As System.Windows.Forms.Label
    Friend WithEvents ForFocus As System.Windows.Forms.TextBox

End Class
