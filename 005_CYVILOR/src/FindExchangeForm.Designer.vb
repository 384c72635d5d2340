<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FindExchangeForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FindExchangeForm))
        Me.ExchangeAllButton = New System.Windows.Forms.Button
        Me.ExchangeButton = New System.Windows.Forms.Button
        Me.FindButton = New System.Windows.Forms.Button
        Me.FindComboBox = New System.Windows.Forms.ComboBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.UpCheckBox = New System.Windows.Forms.CheckBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.WordCheckBox = New System.Windows.Forms.CheckBox
        Me.ExchangeTextBox = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.FindTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton
        Me.ToolStripButton2 = New System.Windows.Forms.ToolStripButton
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ExchangeAllButton
        '
        resources.ApplyResources(Me.ExchangeAllButton, "ExchangeAllButton")
        Me.ExchangeAllButton.Name = "ExchangeAllButton"
        Me.ExchangeAllButton.UseVisualStyleBackColor = True
        '
        'ExchangeButton
        '
        resources.ApplyResources(Me.ExchangeButton, "ExchangeButton")
        Me.ExchangeButton.Name = "ExchangeButton"
        Me.ExchangeButton.UseVisualStyleBackColor = True
        '
        'FindButton
        '
        resources.ApplyResources(Me.FindButton, "FindButton")
        Me.FindButton.Name = "FindButton"
        Me.FindButton.UseVisualStyleBackColor = True
        '
        'FindComboBox
        '
        Me.FindComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.FindComboBox.FormattingEnabled = True
        Me.FindComboBox.Items.AddRange(New Object() {resources.GetString("FindComboBox.Items"), resources.GetString("FindComboBox.Items1")})
        resources.ApplyResources(Me.FindComboBox, "FindComboBox")
        Me.FindComboBox.Name = "FindComboBox"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.UpCheckBox)
        Me.GroupBox1.Controls.Add(Me.CheckBox1)
        Me.GroupBox1.Controls.Add(Me.WordCheckBox)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'UpCheckBox
        '
        resources.ApplyResources(Me.UpCheckBox, "UpCheckBox")
        Me.UpCheckBox.Name = "UpCheckBox"
        Me.UpCheckBox.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'WordCheckBox
        '
        resources.ApplyResources(Me.WordCheckBox, "WordCheckBox")
        Me.WordCheckBox.Name = "WordCheckBox"
        Me.WordCheckBox.UseVisualStyleBackColor = True
        '
        'ExchangeTextBox
        '
        resources.ApplyResources(Me.ExchangeTextBox, "ExchangeTextBox")
        Me.ExchangeTextBox.Name = "ExchangeTextBox"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'FindTextBox
        '
        resources.ApplyResources(Me.FindTextBox, "FindTextBox")
        Me.FindTextBox.Name = "FindTextBox"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripButton1, Me.ToolStripButton2})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Stretch = True
        '
        'ToolStripButton1
        '
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripButton2
        '
        resources.ApplyResources(Me.ToolStripButton2, "ToolStripButton2")
        Me.ToolStripButton2.Name = "ToolStripButton2"
        '
        'FindExchangeForm
        '
        Me.AcceptButton = Me.FindButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ExchangeAllButton)
        Me.Controls.Add(Me.ExchangeButton)
        Me.Controls.Add(Me.FindButton)
        Me.Controls.Add(Me.FindComboBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.ExchangeTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.FindTextBox)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.KeyPreview = True
        Me.Name = "FindExchangeForm"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ExchangeAllButton As System.Windows.Forms.Button
    Friend WithEvents ExchangeButton As System.Windows.Forms.Button
    Friend WithEvents FindButton As System.Windows.Forms.Button
    Friend WithEvents FindComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents UpCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents WordCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ExchangeTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FindTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripButton2 As System.Windows.Forms.ToolStripButton
End Class
