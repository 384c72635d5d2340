<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DigitalLoop
    Inherits System.Windows.Forms.UserControl

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナのために必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナのために必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.btnColor = New System.Windows.Forms.Button
        Me.LabelData = New System.Windows.Forms.Label
        Me.LabelUnit = New System.Windows.Forms.Label
        Me.LabelValue = New System.Windows.Forms.Label
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog
        Me.CheckBoxVisible = New System.Windows.Forms.CheckBox
        Me.GroupBox = New System.Windows.Forms.GroupBox
        Me.GroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnColor
        '
        Me.btnColor.BackColor = System.Drawing.SystemColors.Control
        Me.btnColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnColor.Location = New System.Drawing.Point(4, 11)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(15, 14)
        Me.btnColor.TabIndex = 0
        Me.btnColor.UseVisualStyleBackColor = False
        '
        'LabelData
        '
        Me.LabelData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelData.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelData.Location = New System.Drawing.Point(18, 11)
        Me.LabelData.Name = "LabelData"
        Me.LabelData.Size = New System.Drawing.Size(60, 14)
        Me.LabelData.TabIndex = 2
        Me.LabelData.Text = "99:99:WW"
        Me.LabelData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelUnit
        '
        Me.LabelUnit.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelUnit.Font = New System.Drawing.Font("MS UI Gothic", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelUnit.Location = New System.Drawing.Point(77, 11)
        Me.LabelUnit.Name = "LabelUnit"
        Me.LabelUnit.Size = New System.Drawing.Size(18, 14)
        Me.LabelUnit.TabIndex = 3
        Me.LabelUnit.Text = "A"
        Me.LabelUnit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelValue
        '
        Me.LabelValue.Font = New System.Drawing.Font("MS UI Gothic", 11.0!)
        Me.LabelValue.Location = New System.Drawing.Point(22, 24)
        Me.LabelValue.Name = "LabelValue"
        Me.LabelValue.Size = New System.Drawing.Size(70, 15)
        Me.LabelValue.TabIndex = 4
        Me.LabelValue.Text = "-9999.9"
        Me.LabelValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CheckBoxVisible
        '
        Me.CheckBoxVisible.AutoSize = True
        Me.CheckBoxVisible.Location = New System.Drawing.Point(5, 26)
        Me.CheckBoxVisible.Name = "CheckBoxVisible"
        Me.CheckBoxVisible.Size = New System.Drawing.Size(15, 14)
        Me.CheckBoxVisible.TabIndex = 1
        Me.CheckBoxVisible.UseVisualStyleBackColor = True
        '
        'GroupBox
        '
        Me.GroupBox.Controls.Add(Me.LabelData)
        Me.GroupBox.Controls.Add(Me.CheckBoxVisible)
        Me.GroupBox.Controls.Add(Me.LabelUnit)
        Me.GroupBox.Controls.Add(Me.btnColor)
        Me.GroupBox.Controls.Add(Me.LabelValue)
        Me.GroupBox.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox.Name = "GroupBox"
        Me.GroupBox.Size = New System.Drawing.Size(99, 43)
        Me.GroupBox.TabIndex = 6
        Me.GroupBox.TabStop = False
        Me.GroupBox.Text = "Trend No."
        '
        'DigitalLoop
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.GroupBox)
        Me.Name = "DigitalLoop"
        Me.Size = New System.Drawing.Size(99, 43)
        Me.GroupBox.ResumeLayout(False)
        Me.GroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnColor As System.Windows.Forms.Button
    Friend WithEvents LabelData As System.Windows.Forms.Label
    Friend WithEvents LabelUnit As System.Windows.Forms.Label
    Friend WithEvents LabelValue As System.Windows.Forms.Label
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents CheckBoxVisible As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox As System.Windows.Forms.GroupBox

End Class
