<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PartsCommentCheck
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
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PartsCommentCheck))
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.MenuBAR = New System.Windows.Forms.MenuStrip()
        Me.MenuBAR_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Edit = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Windows = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommuniCationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConvertOToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InitializeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR.SuspendLayout()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.ContextMenuStrip = Me.ContextMenuStrip1
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        resources.ApplyResources(Me.ContextMenuStrip1, "ContextMenuStrip1")
        '
        'MenuBAR
        '
        Me.MenuBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_File, Me.MenuBAR_Edit, Me.ToolTToolStripMenuItem, Me.MenuBAR_View, Me.MenuBAR_Windows, Me.CommuniCationToolStripMenuItem, Me.ConvertOToolStripMenuItem, Me.InitializeToolStripMenuItem, Me.HelpToolStripMenuItem1})
        resources.ApplyResources(Me.MenuBAR, "MenuBAR")
        Me.MenuBAR.Name = "MenuBAR"
        '
        'MenuBAR_File
        '
        resources.ApplyResources(Me.MenuBAR_File, "MenuBAR_File")
        Me.MenuBAR_File.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_File.MergeIndex = 0
        Me.MenuBAR_File.Name = "MenuBAR_File"
        '
        'MenuBAR_Edit
        '
        resources.ApplyResources(Me.MenuBAR_Edit, "MenuBAR_Edit")
        Me.MenuBAR_Edit.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_Edit.MergeIndex = 10
        Me.MenuBAR_Edit.Name = "MenuBAR_Edit"
        '
        'ToolTToolStripMenuItem
        '
        resources.ApplyResources(Me.ToolTToolStripMenuItem, "ToolTToolStripMenuItem")
        Me.ToolTToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ToolTToolStripMenuItem.Name = "ToolTToolStripMenuItem"
        '
        'MenuBAR_View
        '
        resources.ApplyResources(Me.MenuBAR_View, "MenuBAR_View")
        Me.MenuBAR_View.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_View.MergeIndex = 20
        Me.MenuBAR_View.Name = "MenuBAR_View"
        '
        'MenuBAR_Windows
        '
        resources.ApplyResources(Me.MenuBAR_Windows, "MenuBAR_Windows")
        Me.MenuBAR_Windows.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_Windows.Name = "MenuBAR_Windows"
        '
        'CommuniCationToolStripMenuItem
        '
        resources.ApplyResources(Me.CommuniCationToolStripMenuItem, "CommuniCationToolStripMenuItem")
        Me.CommuniCationToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.CommuniCationToolStripMenuItem.Name = "CommuniCationToolStripMenuItem"
        '
        'ConvertOToolStripMenuItem
        '
        resources.ApplyResources(Me.ConvertOToolStripMenuItem, "ConvertOToolStripMenuItem")
        Me.ConvertOToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.ConvertOToolStripMenuItem.Name = "ConvertOToolStripMenuItem"
        '
        'InitializeToolStripMenuItem
        '
        resources.ApplyResources(Me.InitializeToolStripMenuItem, "InitializeToolStripMenuItem")
        Me.InitializeToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.InitializeToolStripMenuItem.Name = "InitializeToolStripMenuItem"
        '
        'HelpToolStripMenuItem1
        '
        resources.ApplyResources(Me.HelpToolStripMenuItem1, "HelpToolStripMenuItem1")
        Me.HelpToolStripMenuItem1.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.HelpToolStripMenuItem1.Name = "HelpToolStripMenuItem1"
        '
        'PartsCommentCheck
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.MenuBAR)
        Me.Controls.Add(Me.TextBox1)
        Me.Name = "PartsCommentCheck"
        Me.MenuBAR.ResumeLayout(False)
        Me.MenuBAR.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents MenuBAR As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuBAR_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Windows As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CommuniCationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConvertOToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InitializeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Edit As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolTToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
End Class
