<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Search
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Search))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.LabelDiscription = New System.Windows.Forms.Label
        Me.ButtonFind = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.CheckBoxSIMPR = New System.Windows.Forms.CheckBox
        Me.CheckBoxCSCPR = New System.Windows.Forms.CheckBox
        Me.CheckBoxSSub = New System.Windows.Forms.CheckBox
        Me.CheckBoxSub = New System.Windows.Forms.CheckBox
        Me.CheckBoxMain = New System.Windows.Forms.CheckBox
        Me.TextBoxCondition = New System.Windows.Forms.TextBox
        Me.ComboBoxCondition = New System.Windows.Forms.ComboBox
        Me.ListView1 = New System.Windows.Forms.ListView
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelDiscription)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ButtonFind)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.GroupBox1)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TextBoxCondition)
        Me.SplitContainer1.Panel1.Controls.Add(Me.ComboBoxCondition)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ListView1)
        '
        'LabelDiscription
        '
        Me.LabelDiscription.AutoEllipsis = True
        resources.ApplyResources(Me.LabelDiscription, "LabelDiscription")
        Me.LabelDiscription.Name = "LabelDiscription"
        '
        'ButtonFind
        '
        resources.ApplyResources(Me.ButtonFind, "ButtonFind")
        Me.ButtonFind.Name = "ButtonFind"
        Me.ButtonFind.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CheckBoxSIMPR)
        Me.GroupBox1.Controls.Add(Me.CheckBoxCSCPR)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSSub)
        Me.GroupBox1.Controls.Add(Me.CheckBoxSub)
        Me.GroupBox1.Controls.Add(Me.CheckBoxMain)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CheckBoxSIMPR
        '
        resources.ApplyResources(Me.CheckBoxSIMPR, "CheckBoxSIMPR")
        Me.CheckBoxSIMPR.Name = "CheckBoxSIMPR"
        Me.CheckBoxSIMPR.UseVisualStyleBackColor = True
        '
        'CheckBoxCSCPR
        '
        resources.ApplyResources(Me.CheckBoxCSCPR, "CheckBoxCSCPR")
        Me.CheckBoxCSCPR.Name = "CheckBoxCSCPR"
        Me.CheckBoxCSCPR.UseVisualStyleBackColor = True
        '
        'CheckBoxSSub
        '
        resources.ApplyResources(Me.CheckBoxSSub, "CheckBoxSSub")
        Me.CheckBoxSSub.Name = "CheckBoxSSub"
        Me.CheckBoxSSub.UseVisualStyleBackColor = True
        '
        'CheckBoxSub
        '
        resources.ApplyResources(Me.CheckBoxSub, "CheckBoxSub")
        Me.CheckBoxSub.Name = "CheckBoxSub"
        Me.CheckBoxSub.UseVisualStyleBackColor = True
        '
        'CheckBoxMain
        '
        resources.ApplyResources(Me.CheckBoxMain, "CheckBoxMain")
        Me.CheckBoxMain.Name = "CheckBoxMain"
        Me.CheckBoxMain.UseVisualStyleBackColor = True
        '
        'TextBoxCondition
        '
        resources.ApplyResources(Me.TextBoxCondition, "TextBoxCondition")
        Me.TextBoxCondition.Name = "TextBoxCondition"
        '
        'ComboBoxCondition
        '
        Me.ComboBoxCondition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCondition.FormattingEnabled = True
        Me.ComboBoxCondition.Items.AddRange(New Object() {resources.GetString("ComboBoxCondition.Items"), resources.GetString("ComboBoxCondition.Items1"), resources.GetString("ComboBoxCondition.Items2"), resources.GetString("ComboBoxCondition.Items3"), resources.GetString("ComboBoxCondition.Items4")})
        resources.ApplyResources(Me.ComboBoxCondition, "ComboBoxCondition")
        Me.ComboBoxCondition.Name = "ComboBoxCondition"
        '
        'ListView1
        '
        resources.ApplyResources(Me.ListView1, "ListView1")
        Me.ListView1.Name = "ListView1"
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'Search
        '
        Me.AcceptButton = Me.ButtonFind
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.Name = "Search"
        Me.ShowInTaskbar = False
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents TextBoxCondition As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxCondition As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxMain As System.Windows.Forms.CheckBox
    Friend WithEvents ButtonFind As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxSIMPR As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxCSCPR As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSSub As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxSub As System.Windows.Forms.CheckBox
    Friend WithEvents LabelDiscription As System.Windows.Forms.Label
End Class
