<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class YSModule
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(YSModule))
        Me.ModuleName_Label = New System.Windows.Forms.Label()
        Me.Jump_Button = New System.Windows.Forms.PictureBox()
        Me.Order_Label = New System.Windows.Forms.Label()
        Me.FocusBox0 = New System.Windows.Forms.Label()
        Me.FocusBox7 = New System.Windows.Forms.Label()
        Me.FocusBox6 = New System.Windows.Forms.Label()
        Me.FocusBox5 = New System.Windows.Forms.Label()
        Me.FocusBox4 = New System.Windows.Forms.Label()
        Me.FocusBox3 = New System.Windows.Forms.Label()
        Me.FocusBox2 = New System.Windows.Forms.Label()
        Me.FocusBox1 = New System.Windows.Forms.Label()
        Me.FocusBorder = New System.Windows.Forms.Label()
        Me.Input1_Label = New System.Windows.Forms.Label()
        Me.Input1_LinkLabel = New System.Windows.Forms.Label()
        Me.Input1_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Input2_Label = New System.Windows.Forms.Label()
        Me.Input2_LinkLabel = New System.Windows.Forms.Label()
        Me.Input2_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Input3_Label = New System.Windows.Forms.Label()
        Me.Input3_LinkLabel = New System.Windows.Forms.Label()
        Me.Input3_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Input4_Label = New System.Windows.Forms.Label()
        Me.Input4_LinkLabel = New System.Windows.Forms.Label()
        Me.Input4_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Parameter1_Label = New System.Windows.Forms.Label()
        Me.Parameter1_LinkLabel = New System.Windows.Forms.Label()
        Me.Parameter1_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Parameter2_Label = New System.Windows.Forms.Label()
        Me.Parameter2_LinkLabel = New System.Windows.Forms.Label()
        Me.Parameter2_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Parameter3_Label = New System.Windows.Forms.Label()
        Me.Parameter3_LinkLabel = New System.Windows.Forms.Label()
        Me.Parameter3_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Parameter4_Label = New System.Windows.Forms.Label()
        Me.Parameter4_LinkLabel = New System.Windows.Forms.Label()
        Me.Parameter4_PictureBox = New System.Windows.Forms.PictureBox()
        Me.Output_Label = New System.Windows.Forms.Label()
        Me.Output_LinkLabel = New System.Windows.Forms.Label()
        Me.Output_PictureBox = New System.Windows.Forms.PictureBox()
        Me.ToolTip_Info = New System.Windows.Forms.ToolTip(Me.components)
        Me.ForFocus = New System.Windows.Forms.TextBox()
        CType(Me.Jump_Button, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Input1_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Input2_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Input3_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Input4_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Parameter1_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Parameter2_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Parameter3_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Parameter4_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Output_PictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ModuleName_Label
        '
        Me.ModuleName_Label.BackColor = System.Drawing.Color.White
        Me.ModuleName_Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.ModuleName_Label, "ModuleName_Label")
        Me.ModuleName_Label.ForeColor = System.Drawing.Color.Black
        Me.ModuleName_Label.Name = "ModuleName_Label"
        '
        'Jump_Button
        '
        Me.Jump_Button.BackColor = System.Drawing.Color.White
        Me.Jump_Button.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Jump_Button, "Jump_Button")
        Me.Jump_Button.Name = "Jump_Button"
        Me.Jump_Button.TabStop = False
        '
        'Order_Label
        '
        Me.Order_Label.BackColor = System.Drawing.Color.White
        Me.Order_Label.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Order_Label.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Order_Label, "Order_Label")
        Me.Order_Label.Name = "Order_Label"
        '
        'FocusBox0
        '
        Me.FocusBox0.BackColor = System.Drawing.Color.White
        Me.FocusBox0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.FocusBox0, "FocusBox0")
        Me.FocusBox0.Name = "FocusBox0"
        '
        'FocusBox7
        '
        Me.FocusBox7.BackColor = System.Drawing.Color.White
        Me.FocusBox7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.FocusBox7, "FocusBox7")
        Me.FocusBox7.Name = "FocusBox7"
        '
        'FocusBox6
        '
        Me.FocusBox6.BackColor = System.Drawing.Color.White
        Me.FocusBox6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.FocusBox6, "FocusBox6")
        Me.FocusBox6.Name = "FocusBox6"
        '
        'FocusBox5
        '
        Me.FocusBox5.BackColor = System.Drawing.Color.White
        Me.FocusBox5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.FocusBox5, "FocusBox5")
        Me.FocusBox5.Name = "FocusBox5"
        '
        'FocusBox4
        '
        Me.FocusBox4.BackColor = System.Drawing.Color.White
        Me.FocusBox4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.FocusBox4, "FocusBox4")
        Me.FocusBox4.Name = "FocusBox4"
        '
        'FocusBox3
        '
        Me.FocusBox3.BackColor = System.Drawing.Color.White
        Me.FocusBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.FocusBox3, "FocusBox3")
        Me.FocusBox3.Name = "FocusBox3"
        '
        'FocusBox2
        '
        Me.FocusBox2.BackColor = System.Drawing.Color.White
        Me.FocusBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.FocusBox2, "FocusBox2")
        Me.FocusBox2.Name = "FocusBox2"
        '
        'FocusBox1
        '
        Me.FocusBox1.BackColor = System.Drawing.Color.White
        Me.FocusBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.FocusBox1, "FocusBox1")
        Me.FocusBox1.Name = "FocusBox1"
        '
        'FocusBorder
        '
        Me.FocusBorder.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.FocusBorder, "FocusBorder")
        Me.FocusBorder.Name = "FocusBorder"
        '
        'Input1_Label
        '
        Me.Input1_Label.AutoEllipsis = True
        Me.Input1_Label.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Input1_Label, "Input1_Label")
        Me.Input1_Label.ForeColor = System.Drawing.Color.Black
        Me.Input1_Label.Name = "Input1_Label"
        '
        'Input1_LinkLabel
        '
        Me.Input1_LinkLabel.AllowDrop = True
        Me.Input1_LinkLabel.BackColor = System.Drawing.Color.White
        Me.Input1_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Input1_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Input1_LinkLabel.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Input1_LinkLabel, "Input1_LinkLabel")
        Me.Input1_LinkLabel.Name = "Input1_LinkLabel"
        '
        'Input1_PictureBox
        '
        Me.Input1_PictureBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Input1_PictureBox, "Input1_PictureBox")
        Me.Input1_PictureBox.Name = "Input1_PictureBox"
        Me.Input1_PictureBox.TabStop = False
        '
        'Input2_Label
        '
        Me.Input2_Label.AutoEllipsis = True
        Me.Input2_Label.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Input2_Label, "Input2_Label")
        Me.Input2_Label.ForeColor = System.Drawing.Color.Black
        Me.Input2_Label.Name = "Input2_Label"
        '
        'Input2_LinkLabel
        '
        Me.Input2_LinkLabel.AllowDrop = True
        Me.Input2_LinkLabel.BackColor = System.Drawing.Color.White
        Me.Input2_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Input2_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Input2_LinkLabel.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Input2_LinkLabel, "Input2_LinkLabel")
        Me.Input2_LinkLabel.Name = "Input2_LinkLabel"
        '
        'Input2_PictureBox
        '
        Me.Input2_PictureBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Input2_PictureBox, "Input2_PictureBox")
        Me.Input2_PictureBox.Name = "Input2_PictureBox"
        Me.Input2_PictureBox.TabStop = False
        '
        'Input3_Label
        '
        Me.Input3_Label.AutoEllipsis = True
        Me.Input3_Label.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Input3_Label, "Input3_Label")
        Me.Input3_Label.ForeColor = System.Drawing.Color.Black
        Me.Input3_Label.Name = "Input3_Label"
        '
        'Input3_LinkLabel
        '
        Me.Input3_LinkLabel.AllowDrop = True
        Me.Input3_LinkLabel.BackColor = System.Drawing.Color.White
        Me.Input3_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Input3_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Input3_LinkLabel.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Input3_LinkLabel, "Input3_LinkLabel")
        Me.Input3_LinkLabel.Name = "Input3_LinkLabel"
        '
        'Input3_PictureBox
        '
        Me.Input3_PictureBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Input3_PictureBox, "Input3_PictureBox")
        Me.Input3_PictureBox.Name = "Input3_PictureBox"
        Me.Input3_PictureBox.TabStop = False
        '
        'Input4_Label
        '
        Me.Input4_Label.AutoEllipsis = True
        Me.Input4_Label.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Input4_Label, "Input4_Label")
        Me.Input4_Label.ForeColor = System.Drawing.Color.Black
        Me.Input4_Label.Name = "Input4_Label"
        '
        'Input4_LinkLabel
        '
        Me.Input4_LinkLabel.AllowDrop = True
        Me.Input4_LinkLabel.BackColor = System.Drawing.Color.White
        Me.Input4_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Input4_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Input4_LinkLabel.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Input4_LinkLabel, "Input4_LinkLabel")
        Me.Input4_LinkLabel.Name = "Input4_LinkLabel"
        '
        'Input4_PictureBox
        '
        Me.Input4_PictureBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Input4_PictureBox, "Input4_PictureBox")
        Me.Input4_PictureBox.Name = "Input4_PictureBox"
        Me.Input4_PictureBox.TabStop = False
        '
        'Parameter1_Label
        '
        Me.Parameter1_Label.AutoEllipsis = True
        Me.Parameter1_Label.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Parameter1_Label, "Parameter1_Label")
        Me.Parameter1_Label.ForeColor = System.Drawing.Color.Black
        Me.Parameter1_Label.Name = "Parameter1_Label"
        '
        'Parameter1_LinkLabel
        '
        Me.Parameter1_LinkLabel.AllowDrop = True
        Me.Parameter1_LinkLabel.BackColor = System.Drawing.Color.White
        Me.Parameter1_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Parameter1_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Parameter1_LinkLabel.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Parameter1_LinkLabel, "Parameter1_LinkLabel")
        Me.Parameter1_LinkLabel.Name = "Parameter1_LinkLabel"
        '
        'Parameter1_PictureBox
        '
        Me.Parameter1_PictureBox.BackColor = System.Drawing.Color.White
        Me.Parameter1_PictureBox.Image = My.Resources.Resources.LeftBlue
        resources.ApplyResources(Me.Parameter1_PictureBox, "Parameter1_PictureBox")
        Me.Parameter1_PictureBox.Name = "Parameter1_PictureBox"
        Me.Parameter1_PictureBox.TabStop = False
        '
        'Parameter2_Label
        '
        Me.Parameter2_Label.AutoEllipsis = True
        Me.Parameter2_Label.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Parameter2_Label, "Parameter2_Label")
        Me.Parameter2_Label.ForeColor = System.Drawing.Color.Black
        Me.Parameter2_Label.Name = "Parameter2_Label"
        '
        'Parameter2_LinkLabel
        '
        Me.Parameter2_LinkLabel.AllowDrop = True
        Me.Parameter2_LinkLabel.BackColor = System.Drawing.Color.White
        Me.Parameter2_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Parameter2_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Parameter2_LinkLabel.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Parameter2_LinkLabel, "Parameter2_LinkLabel")
        Me.Parameter2_LinkLabel.Name = "Parameter2_LinkLabel"
        '
        'Parameter2_PictureBox
        '
        Me.Parameter2_PictureBox.BackColor = System.Drawing.Color.White
        Me.Parameter2_PictureBox.Image = My.Resources.Resources.LeftBlue
        resources.ApplyResources(Me.Parameter2_PictureBox, "Parameter2_PictureBox")
        Me.Parameter2_PictureBox.Name = "Parameter2_PictureBox"
        Me.Parameter2_PictureBox.TabStop = False
        '
        'Parameter3_Label
        '
        Me.Parameter3_Label.AutoEllipsis = True
        Me.Parameter3_Label.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Parameter3_Label, "Parameter3_Label")
        Me.Parameter3_Label.ForeColor = System.Drawing.Color.Black
        Me.Parameter3_Label.Name = "Parameter3_Label"
        '
        'Parameter3_LinkLabel
        '
        Me.Parameter3_LinkLabel.AllowDrop = True
        Me.Parameter3_LinkLabel.BackColor = System.Drawing.Color.White
        Me.Parameter3_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Parameter3_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Parameter3_LinkLabel.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Parameter3_LinkLabel, "Parameter3_LinkLabel")
        Me.Parameter3_LinkLabel.Name = "Parameter3_LinkLabel"
        '
        'Parameter3_PictureBox
        '
        Me.Parameter3_PictureBox.BackColor = System.Drawing.Color.White
        Me.Parameter3_PictureBox.Image = My.Resources.Resources.LeftBlue
        resources.ApplyResources(Me.Parameter3_PictureBox, "Parameter3_PictureBox")
        Me.Parameter3_PictureBox.Name = "Parameter3_PictureBox"
        Me.Parameter3_PictureBox.TabStop = False
        '
        'Parameter4_Label
        '
        Me.Parameter4_Label.AutoEllipsis = True
        Me.Parameter4_Label.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Parameter4_Label, "Parameter4_Label")
        Me.Parameter4_Label.ForeColor = System.Drawing.Color.Black
        Me.Parameter4_Label.Name = "Parameter4_Label"
        '
        'Parameter4_LinkLabel
        '
        Me.Parameter4_LinkLabel.AllowDrop = True
        Me.Parameter4_LinkLabel.BackColor = System.Drawing.Color.White
        Me.Parameter4_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Parameter4_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Parameter4_LinkLabel.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Parameter4_LinkLabel, "Parameter4_LinkLabel")
        Me.Parameter4_LinkLabel.Name = "Parameter4_LinkLabel"
        '
        'Parameter4_PictureBox
        '
        Me.Parameter4_PictureBox.BackColor = System.Drawing.Color.White
        Me.Parameter4_PictureBox.Image = My.Resources.Resources.LeftBlue
        resources.ApplyResources(Me.Parameter4_PictureBox, "Parameter4_PictureBox")
        Me.Parameter4_PictureBox.Name = "Parameter4_PictureBox"
        Me.Parameter4_PictureBox.TabStop = False
        '
        'Output_Label
        '
        Me.Output_Label.AutoEllipsis = True
        Me.Output_Label.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Output_Label, "Output_Label")
        Me.Output_Label.ForeColor = System.Drawing.Color.Black
        Me.Output_Label.Name = "Output_Label"
        '
        'Output_LinkLabel
        '
        Me.Output_LinkLabel.AllowDrop = True
        Me.Output_LinkLabel.BackColor = System.Drawing.Color.White
        Me.Output_LinkLabel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Output_LinkLabel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Output_LinkLabel.ForeColor = System.Drawing.Color.Black
        resources.ApplyResources(Me.Output_LinkLabel, "Output_LinkLabel")
        Me.Output_LinkLabel.Name = "Output_LinkLabel"
        '
        'Output_PictureBox
        '
        Me.Output_PictureBox.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Output_PictureBox, "Output_PictureBox")
        Me.Output_PictureBox.Name = "Output_PictureBox"
        Me.Output_PictureBox.TabStop = False
        '
        'ForFocus
        '
        Me.ForFocus.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.ForFocus, "ForFocus")
        Me.ForFocus.Name = "ForFocus"
        Me.ForFocus.ReadOnly = True
        '
        'YSModule
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.FocusBox0)
        Me.Controls.Add(Me.FocusBox1)
        Me.Controls.Add(Me.FocusBox2)
        Me.Controls.Add(Me.FocusBox3)
        Me.Controls.Add(Me.FocusBox4)
        Me.Controls.Add(Me.FocusBox5)
        Me.Controls.Add(Me.FocusBox6)
        Me.Controls.Add(Me.FocusBox7)
        Me.Controls.Add(Me.Input1_LinkLabel)
        Me.Controls.Add(Me.Input1_PictureBox)
        Me.Controls.Add(Me.Input1_Label)
        Me.Controls.Add(Me.Input2_LinkLabel)
        Me.Controls.Add(Me.Input2_PictureBox)
        Me.Controls.Add(Me.Input2_Label)
        Me.Controls.Add(Me.Input3_LinkLabel)
        Me.Controls.Add(Me.Input3_PictureBox)
        Me.Controls.Add(Me.Input3_Label)
        Me.Controls.Add(Me.Input4_LinkLabel)
        Me.Controls.Add(Me.Input4_PictureBox)
        Me.Controls.Add(Me.Input4_Label)
        Me.Controls.Add(Me.Jump_Button)
        Me.Controls.Add(Me.Parameter1_Label)
        Me.Controls.Add(Me.Parameter1_LinkLabel)
        Me.Controls.Add(Me.Parameter1_PictureBox)
        Me.Controls.Add(Me.Parameter2_Label)
        Me.Controls.Add(Me.Parameter2_LinkLabel)
        Me.Controls.Add(Me.Parameter2_PictureBox)
        Me.Controls.Add(Me.Parameter3_Label)
        Me.Controls.Add(Me.Parameter3_LinkLabel)
        Me.Controls.Add(Me.Parameter3_PictureBox)
        Me.Controls.Add(Me.Parameter4_Label)
        Me.Controls.Add(Me.Parameter4_LinkLabel)
        Me.Controls.Add(Me.Parameter4_PictureBox)
        Me.Controls.Add(Me.Output_LinkLabel)
        Me.Controls.Add(Me.Output_Label)
        Me.Controls.Add(Me.Output_PictureBox)
        Me.Controls.Add(Me.Order_Label)
        Me.Controls.Add(Me.ModuleName_Label)
        Me.Controls.Add(Me.FocusBorder)
        Me.Controls.Add(Me.ForFocus)
        Me.Name = "YSModule"
        resources.ApplyResources(Me, "$this")
        CType(Me.Jump_Button, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Input1_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Input2_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Input3_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Input4_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Parameter1_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Parameter2_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Parameter3_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Parameter4_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Output_PictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ModuleName_Label As System.Windows.Forms.Label
    Friend WithEvents Order_Label As System.Windows.Forms.Label
    Friend WithEvents Jump_Button As System.Windows.Forms.PictureBox
    Friend WithEvents FocusBox0 As System.Windows.Forms.Label
    Friend WithEvents FocusBox7 As System.Windows.Forms.Label
    Friend WithEvents FocusBox6 As System.Windows.Forms.Label
    Friend WithEvents FocusBox5 As System.Windows.Forms.Label
    Friend WithEvents FocusBox4 As System.Windows.Forms.Label
    Friend WithEvents FocusBox3 As System.Windows.Forms.Label
    Friend WithEvents FocusBox2 As System.Windows.Forms.Label
    Friend WithEvents FocusBox1 As System.Windows.Forms.Label
    Friend WithEvents FocusBorder As System.Windows.Forms.Label
    Friend WithEvents Input1_Label As System.Windows.Forms.Label
    Friend WithEvents Input1_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Input1_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Input2_Label As System.Windows.Forms.Label
    Friend WithEvents Input2_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Input2_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Input3_Label As System.Windows.Forms.Label
    Friend WithEvents Input3_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Input3_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Input4_Label As System.Windows.Forms.Label
    Friend WithEvents Input4_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Input4_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Parameter1_Label As System.Windows.Forms.Label
    Friend WithEvents Parameter1_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Parameter1_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Parameter2_Label As System.Windows.Forms.Label
    Friend WithEvents Parameter2_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Parameter2_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Parameter3_Label As System.Windows.Forms.Label
    Friend WithEvents Parameter3_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Parameter3_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Parameter4_Label As System.Windows.Forms.Label
    Friend WithEvents Parameter4_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Parameter4_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents Output_Label As System.Windows.Forms.Label
    Friend WithEvents Output_LinkLabel As System.Windows.Forms.Label
    Friend WithEvents Output_PictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTip_Info As System.Windows.Forms.ToolTip
    Friend WithEvents ForFocus As System.Windows.Forms.TextBox
End Class
