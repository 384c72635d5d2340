<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetUpVersion
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetUpVersion))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.ComboBoxPARA_VER = New System.Windows.Forms.ComboBox()
        Me.ComboBoxCOMP_VER = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'btnConvert
        '
        resources.ApplyResources(Me.btnConvert, "btnConvert")
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.UseVisualStyleBackColor = True
        '
        'ComboBoxPARA_VER
        '
        Me.ComboBoxPARA_VER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPARA_VER.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxPARA_VER, "ComboBoxPARA_VER")
        Me.ComboBoxPARA_VER.Name = "ComboBoxPARA_VER"
        '
        'ComboBoxCOMP_VER
        '
        Me.ComboBoxCOMP_VER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCOMP_VER.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxCOMP_VER, "ComboBoxCOMP_VER")
        Me.ComboBoxCOMP_VER.Name = "ComboBoxCOMP_VER"
        '
        'SetUpVersion
        '
        Me.AcceptButton = Me.btnConvert
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ComboBoxCOMP_VER)
        Me.Controls.Add(Me.ComboBoxPARA_VER)
        Me.Controls.Add(Me.btnConvert)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetUpVersion"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnConvert As System.Windows.Forms.Button
    Friend WithEvents ComboBoxPARA_VER As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCOMP_VER As System.Windows.Forms.ComboBox



End Class
