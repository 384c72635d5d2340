<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BrisaFen
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.Input_Area = New System.Windows.Forms.TextBox
        Me.Input_Mask = New System.Windows.Forms.Label
        Me.FocusBox7 = New System.Windows.Forms.Label
        Me.FocusBox6 = New System.Windows.Forms.Label
        Me.FocusBox5 = New System.Windows.Forms.Label
        Me.FocusBox4 = New System.Windows.Forms.Label
        Me.FocusBox3 = New System.Windows.Forms.Label
        Me.FocusBox2 = New System.Windows.Forms.Label
        Me.FocusBox1 = New System.Windows.Forms.Label
        Me.FocusBox0 = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'Input_Area
        '
        Me.Input_Area.BackColor = System.Drawing.Color.White
        Me.Input_Area.ForeColor = System.Drawing.Color.Black
        Me.Input_Area.Location = New System.Drawing.Point(3, 3)
        Me.Input_Area.Multiline = True
        Me.Input_Area.Name = "Input_Area"
        Me.Input_Area.ReadOnly = True
        Me.Input_Area.Size = New System.Drawing.Size(160, 120)
        Me.Input_Area.TabIndex = 0
        Me.Input_Area.WordWrap = False
        '
        'Input_Mask
        '
        Me.Input_Mask.BackColor = System.Drawing.Color.White
        Me.Input_Mask.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Input_Mask.ForeColor = System.Drawing.Color.Black
        Me.Input_Mask.Location = New System.Drawing.Point(3, 3)
        Me.Input_Mask.Margin = New System.Windows.Forms.Padding(0)
        Me.Input_Mask.Name = "Input_Mask"
        Me.Input_Mask.Padding = New System.Windows.Forms.Padding(0, 2, 0, 2)
        Me.Input_Mask.Size = New System.Drawing.Size(160, 120)
        Me.Input_Mask.TabIndex = 1
        '
        'FocusBox7
        '
        Me.FocusBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox7.Location = New System.Drawing.Point(80, 119)
        Me.FocusBox7.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox7.Name = "FocusBox7"
        Me.FocusBox7.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox7.TabIndex = 52
        Me.FocusBox7.Visible = False
        '
        'FocusBox6
        '
        Me.FocusBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox6.Location = New System.Drawing.Point(80, 0)
        Me.FocusBox6.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox6.Name = "FocusBox6"
        Me.FocusBox6.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox6.TabIndex = 51
        Me.FocusBox6.Visible = False
        '
        'FocusBox5
        '
        Me.FocusBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox5.Location = New System.Drawing.Point(159, 59)
        Me.FocusBox5.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox5.Name = "FocusBox5"
        Me.FocusBox5.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox5.TabIndex = 50
        Me.FocusBox5.Visible = False
        '
        'FocusBox4
        '
        Me.FocusBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox4.Location = New System.Drawing.Point(0, 59)
        Me.FocusBox4.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox4.Name = "FocusBox4"
        Me.FocusBox4.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox4.TabIndex = 49
        Me.FocusBox4.Visible = False
        '
        'FocusBox3
        '
        Me.FocusBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox3.Location = New System.Drawing.Point(159, 119)
        Me.FocusBox3.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox3.Name = "FocusBox3"
        Me.FocusBox3.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox3.TabIndex = 48
        Me.FocusBox3.Visible = False
        '
        'FocusBox2
        '
        Me.FocusBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox2.Location = New System.Drawing.Point(0, 119)
        Me.FocusBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox2.Name = "FocusBox2"
        Me.FocusBox2.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox2.TabIndex = 47
        Me.FocusBox2.Visible = False
        '
        'FocusBox1
        '
        Me.FocusBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox1.Location = New System.Drawing.Point(159, 0)
        Me.FocusBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox1.Name = "FocusBox1"
        Me.FocusBox1.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox1.TabIndex = 46
        Me.FocusBox1.Visible = False
        '
        'FocusBox0
        '
        Me.FocusBox0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.FocusBox0.Location = New System.Drawing.Point(0, 0)
        Me.FocusBox0.Margin = New System.Windows.Forms.Padding(0)
        Me.FocusBox0.Name = "FocusBox0"
        Me.FocusBox0.Size = New System.Drawing.Size(7, 7)
        Me.FocusBox0.TabIndex = 45
        Me.FocusBox0.Visible = False
        '
        'BrisaFen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.FocusBox6)
        Me.Controls.Add(Me.FocusBox5)
        Me.Controls.Add(Me.FocusBox4)
        Me.Controls.Add(Me.FocusBox3)
        Me.Controls.Add(Me.FocusBox2)
        Me.Controls.Add(Me.FocusBox1)
        Me.Controls.Add(Me.FocusBox0)
        Me.Controls.Add(Me.FocusBox7)
        Me.Controls.Add(Me.Input_Mask)
        Me.Controls.Add(Me.Input_Area)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Name = "BrisaFen"
        Me.Size = New System.Drawing.Size(166, 126)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Input_Area As System.Windows.Forms.TextBox
    Friend WithEvents Input_Mask As System.Windows.Forms.Label
    Friend WithEvents FocusBox7 As System.Windows.Forms.Label
    Friend WithEvents FocusBox6 As System.Windows.Forms.Label
    Friend WithEvents FocusBox5 As System.Windows.Forms.Label
    Friend WithEvents FocusBox4 As System.Windows.Forms.Label
    Friend WithEvents FocusBox3 As System.Windows.Forms.Label
    Friend WithEvents FocusBox2 As System.Windows.Forms.Label
    Friend WithEvents FocusBox1 As System.Windows.Forms.Label
    Friend WithEvents FocusBox0 As System.Windows.Forms.Label

End Class
