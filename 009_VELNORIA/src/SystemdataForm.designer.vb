Imports Microsoft.Win32
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SystemdataForm
    Inherits System.Windows.Forms.Form

    'Form は dispose をオーバーライドしてコンポーネントのリストをクリーンアップします。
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SystemdataForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ComboBoxCOMP = New System.Windows.Forms.ComboBox()
        Me.ComboBoxPARA_VER = New System.Windows.Forms.ComboBox()
        Me.TextBoxDCU = New System.Windows.Forms.TextBox()
        Me.TextBoxMCU = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ButtonUpload = New System.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.TextBoxUserProgName = New System.Windows.Forms.TextBox()
        Me.ComboBoxProgType = New System.Windows.Forms.ComboBox()
        Me.ComboBoxControllermode = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.MODEL = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.USAGE = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Type = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Power = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.SCARD = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.COMM1 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.Comm2 = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.FM = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.CSA = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.HMAN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.ComboBoxCOMP)
        Me.GroupBox1.Controls.Add(Me.ComboBoxPARA_VER)
        Me.GroupBox1.Controls.Add(Me.TextBoxDCU)
        Me.GroupBox1.Controls.Add(Me.TextBoxMCU)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.ButtonUpload)
        Me.GroupBox1.Controls.Add(Me.DataGridView1)
        Me.GroupBox1.Controls.Add(Me.TextBoxUserProgName)
        Me.GroupBox1.Controls.Add(Me.ComboBoxProgType)
        Me.GroupBox1.Controls.Add(Me.ComboBoxControllermode)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ComboBoxCOMP
        '
        resources.ApplyResources(Me.ComboBoxCOMP, "ComboBoxCOMP")
        Me.ComboBoxCOMP.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCOMP.FormattingEnabled = True
        Me.ComboBoxCOMP.Name = "ComboBoxCOMP"
        '
        'ComboBoxPARA_VER
        '
        resources.ApplyResources(Me.ComboBoxPARA_VER, "ComboBoxPARA_VER")
        Me.ComboBoxPARA_VER.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPARA_VER.FormattingEnabled = True
        Me.ComboBoxPARA_VER.Name = "ComboBoxPARA_VER"
        '
        'TextBoxDCU
        '
        resources.ApplyResources(Me.TextBoxDCU, "TextBoxDCU")
        Me.TextBoxDCU.Name = "TextBoxDCU"
        '
        'TextBoxMCU
        '
        resources.ApplyResources(Me.TextBoxMCU, "TextBoxMCU")
        Me.TextBoxMCU.Name = "TextBoxMCU"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ButtonUpload
        '
        resources.ApplyResources(Me.ButtonUpload, "ButtonUpload")
        Me.ButtonUpload.Name = "ButtonUpload"
        Me.ButtonUpload.UseVisualStyleBackColor = True
        '
        'DataGridView1
        '
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.MODEL, Me.USAGE, Me.Type, Me.Power, Me.SCARD, Me.COMM1, Me.Comm2, Me.FM, Me.CSA, Me.HMAN})
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 21
        '
        'TextBoxUserProgName
        '
        resources.ApplyResources(Me.TextBoxUserProgName, "TextBoxUserProgName")
        Me.TextBoxUserProgName.Name = "TextBoxUserProgName"
        '
        'ComboBoxProgType
        '
        resources.ApplyResources(Me.ComboBoxProgType, "ComboBoxProgType")
        Me.ComboBoxProgType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxProgType.FormattingEnabled = True
        Me.ComboBoxProgType.Items.AddRange(New Object() {resources.GetString("ComboBoxProgType.Items"), resources.GetString("ComboBoxProgType.Items1")})
        Me.ComboBoxProgType.Name = "ComboBoxProgType"
        '
        'ComboBoxControllermode
        '
        resources.ApplyResources(Me.ComboBoxControllermode, "ComboBoxControllermode")
        Me.ComboBoxControllermode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxControllermode.FormattingEnabled = True
        Me.ComboBoxControllermode.Name = "ComboBoxControllermode"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'MODEL
        '
        resources.ApplyResources(Me.MODEL, "MODEL")
        Me.MODEL.Name = "MODEL"
        Me.MODEL.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.MODEL.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'USAGE
        '
        resources.ApplyResources(Me.USAGE, "USAGE")
        Me.USAGE.Name = "USAGE"
        Me.USAGE.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.USAGE.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Type
        '
        resources.ApplyResources(Me.Type, "Type")
        Me.Type.Name = "Type"
        Me.Type.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Type.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Power
        '
        resources.ApplyResources(Me.Power, "Power")
        Me.Power.Name = "Power"
        Me.Power.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Power.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'SCARD
        '
        resources.ApplyResources(Me.SCARD, "SCARD")
        Me.SCARD.Name = "SCARD"
        Me.SCARD.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.SCARD.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'COMM1
        '
        resources.ApplyResources(Me.COMM1, "COMM1")
        Me.COMM1.Name = "COMM1"
        Me.COMM1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.COMM1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Comm2
        '
        resources.ApplyResources(Me.Comm2, "Comm2")
        Me.Comm2.Name = "Comm2"
        Me.Comm2.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Comm2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'FM
        '
        resources.ApplyResources(Me.FM, "FM")
        Me.FM.Name = "FM"
        Me.FM.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.FM.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'CSA
        '
        resources.ApplyResources(Me.CSA, "CSA")
        Me.CSA.Name = "CSA"
        Me.CSA.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'HMAN
        '
        resources.ApplyResources(Me.HMAN, "HMAN")
        Me.HMAN.MaxInputLength = 30
        Me.HMAN.Name = "HMAN"
        '
        'SystemdataForm
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.Controls.Add(Me.ButtonCancel)
        Me.Controls.Add(Me.ButtonOK)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "SystemdataForm"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBoxUserProgName As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxProgType As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxControllermode As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents ButtonUpload As System.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextBoxDCU As System.Windows.Forms.TextBox
    Friend WithEvents TextBoxMCU As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxPARA_VER As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxCOMP As System.Windows.Forms.ComboBox
    Friend WithEvents MODEL As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents USAGE As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Type As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Power As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents SCARD As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents COMM1 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents Comm2 As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents FM As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents CSA As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents HMAN As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
