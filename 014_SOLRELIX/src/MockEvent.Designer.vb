<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MockEvent
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MockEvent))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Button6 = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.PictureBox99 = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.Button5 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.DisplayTrigger1 = New System.Windows.Forms.Label
        Me.DisplayTrigger2 = New System.Windows.Forms.Label
        Me.DisplayTrigger3 = New System.Windows.Forms.Label
        Me.DisplayTrigger4 = New System.Windows.Forms.Label
        Me.DisplayTrigger5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.EventFlgLabel1 = New System.Windows.Forms.Label
        Me.EventFlgLabel2 = New System.Windows.Forms.Label
        Me.EventFlgLabel3 = New System.Windows.Forms.Label
        Me.EventFlgLabel4 = New System.Windows.Forms.Label
        Me.EventFlgLabel5 = New System.Windows.Forms.Label
        Me.RichTextBox1 = New System.Windows.Forms.RichTextBox
        Me.RichTextBox2 = New System.Windows.Forms.RichTextBox
        Me.RichTextBox3 = New System.Windows.Forms.RichTextBox
        Me.RichTextBox4 = New System.Windows.Forms.RichTextBox
        Me.RichTextBox5 = New System.Windows.Forms.RichTextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.DammyRichTextBox = New System.Windows.Forms.RichTextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.LanguageLabel = New System.Windows.Forms.Label
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PictureBox99, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Button6, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 4, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label5, 5, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Button1, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox99, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox1, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox2, 2, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox3, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox4, 4, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.PictureBox5, 5, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Button2, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Button3, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Button4, 4, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Button5, 5, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DisplayTrigger1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DisplayTrigger2, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DisplayTrigger3, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DisplayTrigger4, 4, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.DisplayTrigger5, 5, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.EventFlgLabel1, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.EventFlgLabel2, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.EventFlgLabel3, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.EventFlgLabel4, 4, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.EventFlgLabel5, 5, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox1, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox2, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox3, 3, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox4, 4, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RichTextBox5, 5, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Button6
        '
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.Tag = "0"
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        Me.Label1.Tag = "0"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        Me.Label2.Tag = "1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        Me.Label3.Tag = "2"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        Me.Label4.Tag = "3"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        Me.Label5.Tag = "4"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.Tag = "1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'PictureBox99
        '
        resources.ApplyResources(Me.PictureBox99, "PictureBox99")
        Me.PictureBox99.Name = "PictureBox99"
        Me.PictureBox99.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Tag = "0"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        Me.PictureBox2.Tag = "1"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Tag = "2"
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        Me.PictureBox4.Tag = "3"
        '
        'PictureBox5
        '
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        Me.PictureBox5.Tag = "4"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.Tag = "2"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.Tag = "3"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button4
        '
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.Tag = "4"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Button5
        '
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.MaximumSize = New System.Drawing.Size(84, 25)
        Me.Button5.Name = "Button5"
        Me.Button5.Tag = "5"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'DisplayTrigger1
        '
        resources.ApplyResources(Me.DisplayTrigger1, "DisplayTrigger1")
        Me.DisplayTrigger1.MinimumSize = New System.Drawing.Size(80, 0)
        Me.DisplayTrigger1.Name = "DisplayTrigger1"
        '
        'DisplayTrigger2
        '
        resources.ApplyResources(Me.DisplayTrigger2, "DisplayTrigger2")
        Me.DisplayTrigger2.MinimumSize = New System.Drawing.Size(80, 0)
        Me.DisplayTrigger2.Name = "DisplayTrigger2"
        '
        'DisplayTrigger3
        '
        resources.ApplyResources(Me.DisplayTrigger3, "DisplayTrigger3")
        Me.DisplayTrigger3.MinimumSize = New System.Drawing.Size(80, 0)
        Me.DisplayTrigger3.Name = "DisplayTrigger3"
        '
        'DisplayTrigger4
        '
        resources.ApplyResources(Me.DisplayTrigger4, "DisplayTrigger4")
        Me.DisplayTrigger4.MinimumSize = New System.Drawing.Size(80, 0)
        Me.DisplayTrigger4.Name = "DisplayTrigger4"
        '
        'DisplayTrigger5
        '
        resources.ApplyResources(Me.DisplayTrigger5, "DisplayTrigger5")
        Me.DisplayTrigger5.MinimumSize = New System.Drawing.Size(80, 0)
        Me.DisplayTrigger5.Name = "DisplayTrigger5"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'EventFlgLabel1
        '
        resources.ApplyResources(Me.EventFlgLabel1, "EventFlgLabel1")
        Me.EventFlgLabel1.MaximumSize = New System.Drawing.Size(80, 0)
        Me.EventFlgLabel1.MinimumSize = New System.Drawing.Size(80, 0)
        Me.EventFlgLabel1.Name = "EventFlgLabel1"
        '
        'EventFlgLabel2
        '
        resources.ApplyResources(Me.EventFlgLabel2, "EventFlgLabel2")
        Me.EventFlgLabel2.MinimumSize = New System.Drawing.Size(80, 0)
        Me.EventFlgLabel2.Name = "EventFlgLabel2"
        '
        'EventFlgLabel3
        '
        resources.ApplyResources(Me.EventFlgLabel3, "EventFlgLabel3")
        Me.EventFlgLabel3.MinimumSize = New System.Drawing.Size(80, 0)
        Me.EventFlgLabel3.Name = "EventFlgLabel3"
        '
        'EventFlgLabel4
        '
        resources.ApplyResources(Me.EventFlgLabel4, "EventFlgLabel4")
        Me.EventFlgLabel4.MinimumSize = New System.Drawing.Size(80, 0)
        Me.EventFlgLabel4.Name = "EventFlgLabel4"
        '
        'EventFlgLabel5
        '
        resources.ApplyResources(Me.EventFlgLabel5, "EventFlgLabel5")
        Me.EventFlgLabel5.MaximumSize = New System.Drawing.Size(80, 0)
        Me.EventFlgLabel5.MinimumSize = New System.Drawing.Size(80, 0)
        Me.EventFlgLabel5.Name = "EventFlgLabel5"
        '
        'RichTextBox1
        '
        resources.ApplyResources(Me.RichTextBox1, "RichTextBox1")
        Me.RichTextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox1.HideSelection = False
        Me.RichTextBox1.Name = "RichTextBox1"
        Me.RichTextBox1.TabStop = False
        Me.RichTextBox1.Tag = "0"
        '
        'RichTextBox2
        '
        resources.ApplyResources(Me.RichTextBox2, "RichTextBox2")
        Me.RichTextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox2.HideSelection = False
        Me.RichTextBox2.Name = "RichTextBox2"
        Me.RichTextBox2.TabStop = False
        Me.RichTextBox2.Tag = "1"
        '
        'RichTextBox3
        '
        resources.ApplyResources(Me.RichTextBox3, "RichTextBox3")
        Me.RichTextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox3.HideSelection = False
        Me.RichTextBox3.Name = "RichTextBox3"
        Me.RichTextBox3.TabStop = False
        Me.RichTextBox3.Tag = "2"
        '
        'RichTextBox4
        '
        resources.ApplyResources(Me.RichTextBox4, "RichTextBox4")
        Me.RichTextBox4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox4.HideSelection = False
        Me.RichTextBox4.Name = "RichTextBox4"
        Me.RichTextBox4.TabStop = False
        Me.RichTextBox4.Tag = "3"
        '
        'RichTextBox5
        '
        resources.ApplyResources(Me.RichTextBox5, "RichTextBox5")
        Me.RichTextBox5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.RichTextBox5.HideSelection = False
        Me.RichTextBox5.Name = "RichTextBox5"
        Me.RichTextBox5.TabStop = False
        Me.RichTextBox5.Tag = "4"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.MaximumSize = New System.Drawing.Size(130, 0)
        Me.Label8.MinimumSize = New System.Drawing.Size(130, 0)
        Me.Label8.Name = "Label8"
        '
        'DammyRichTextBox
        '
        Me.DammyRichTextBox.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.DammyRichTextBox.HideSelection = False
        resources.ApplyResources(Me.DammyRichTextBox, "DammyRichTextBox")
        Me.DammyRichTextBox.Name = "DammyRichTextBox"
        Me.DammyRichTextBox.TabStop = False
        Me.DammyRichTextBox.Tag = "0"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.MaximumSize = New System.Drawing.Size(130, 0)
        Me.Label10.MinimumSize = New System.Drawing.Size(130, 0)
        Me.Label10.Name = "Label10"
        '
        'LanguageLabel
        '
        resources.ApplyResources(Me.LanguageLabel, "LanguageLabel")
        Me.LanguageLabel.MinimumSize = New System.Drawing.Size(80, 0)
        Me.LanguageLabel.Name = "LanguageLabel"
        '
        'MockEvent
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.DammyRichTextBox)
        Me.Controls.Add(Me.LanguageLabel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label10)
        Me.Name = "MockEvent"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PictureBox99, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents PictureBox99 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents EventFlgLabel5 As System.Windows.Forms.Label
    Friend WithEvents EventFlgLabel4 As System.Windows.Forms.Label
    Friend WithEvents EventFlgLabel2 As System.Windows.Forms.Label
    Friend WithEvents EventFlgLabel1 As System.Windows.Forms.Label
    Friend WithEvents DisplayTrigger5 As System.Windows.Forms.Label
    Friend WithEvents DisplayTrigger4 As System.Windows.Forms.Label
    Friend WithEvents DisplayTrigger2 As System.Windows.Forms.Label
    Friend WithEvents DisplayTrigger1 As System.Windows.Forms.Label
    Friend WithEvents DisplayTrigger3 As System.Windows.Forms.Label
    Friend WithEvents EventFlgLabel3 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents DammyRichTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox2 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox3 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox4 As System.Windows.Forms.RichTextBox
    Friend WithEvents RichTextBox5 As System.Windows.Forms.RichTextBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LanguageLabel As System.Windows.Forms.Label
End Class
