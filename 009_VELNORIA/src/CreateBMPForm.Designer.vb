<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateBMPForm
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.RichTextBoxBMP = New System.Windows.Forms.RichTextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RichTextBoxBMP
        '
        Me.RichTextBoxBMP.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBoxBMP.HideSelection = false
        Me.RichTextBoxBMP.Location = New System.Drawing.Point(0, 0)
        Me.RichTextBoxBMP.Name = "RichTextBoxBMP"
        Me.RichTextBoxBMP.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.None
        Me.RichTextBoxBMP.Size = New System.Drawing.Size(80, 150)
        Me.RichTextBoxBMP.TabIndex = 9
        Me.RichTextBoxBMP.Tag = "0"
        Me.RichTextBoxBMP.Text = ""
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(86, 0)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = true
        '
        'CreateBMPForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(82, 152)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.RichTextBoxBMP)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "CreateBMPForm"
        Me.Text = "CreateBMPForm"
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents RichTextBoxBMP As System.Windows.Forms.RichTextBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
