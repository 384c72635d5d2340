<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrintSelectForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PrintSelectForm))
        Me.BtnPreview = New System.Windows.Forms.Button
        Me.BtnPrint = New System.Windows.Forms.Button
        Me.ChkDataSheet = New System.Windows.Forms.CheckBox
        Me.ChkParameter = New System.Windows.Forms.CheckBox
        Me.ChkEvent = New System.Windows.Forms.CheckBox
        Me.ChkProgram = New System.Windows.Forms.CheckBox
        Me.ChkCtrlBlock = New System.Windows.Forms.CheckBox
        Me.ChkAll = New System.Windows.Forms.CheckBox
        Me.GrpPGFunction = New System.Windows.Forms.GroupBox
        Me.PPDialog = New System.Windows.Forms.PrintPreviewDialog
        Me.PDoc = New System.Drawing.Printing.PrintDocument
        Me.PdDialog = New System.Windows.Forms.PrintDialog
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LabelDescription = New System.Windows.Forms.Label
        Me.GrpPGFunction.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'BtnPreview
        '
        resources.ApplyResources(Me.BtnPreview, "BtnPreview")
        Me.BtnPreview.Name = "BtnPreview"
        Me.BtnPreview.UseVisualStyleBackColor = True
        '
        'BtnPrint
        '
        resources.ApplyResources(Me.BtnPrint, "BtnPrint")
        Me.BtnPrint.Name = "BtnPrint"
        Me.BtnPrint.UseVisualStyleBackColor = True
        '
        'ChkDataSheet
        '
        resources.ApplyResources(Me.ChkDataSheet, "ChkDataSheet")
        Me.ChkDataSheet.Name = "ChkDataSheet"
        Me.ChkDataSheet.UseVisualStyleBackColor = True
        '
        'ChkParameter
        '
        resources.ApplyResources(Me.ChkParameter, "ChkParameter")
        Me.ChkParameter.Name = "ChkParameter"
        Me.ChkParameter.UseVisualStyleBackColor = True
        '
        'ChkEvent
        '
        resources.ApplyResources(Me.ChkEvent, "ChkEvent")
        Me.ChkEvent.Name = "ChkEvent"
        Me.ChkEvent.UseVisualStyleBackColor = True
        '
        'ChkProgram
        '
        resources.ApplyResources(Me.ChkProgram, "ChkProgram")
        Me.ChkProgram.Name = "ChkProgram"
        Me.ChkProgram.UseVisualStyleBackColor = True
        '
        'ChkCtrlBlock
        '
        resources.ApplyResources(Me.ChkCtrlBlock, "ChkCtrlBlock")
        Me.ChkCtrlBlock.Name = "ChkCtrlBlock"
        Me.ChkCtrlBlock.UseVisualStyleBackColor = True
        '
        'ChkAll
        '
        resources.ApplyResources(Me.ChkAll, "ChkAll")
        Me.ChkAll.Name = "ChkAll"
        Me.ChkAll.UseVisualStyleBackColor = True
        '
        'GrpPGFunction
        '
        Me.GrpPGFunction.Controls.Add(Me.ChkProgram)
        Me.GrpPGFunction.Controls.Add(Me.ChkCtrlBlock)
        resources.ApplyResources(Me.GrpPGFunction, "GrpPGFunction")
        Me.GrpPGFunction.Name = "GrpPGFunction"
        Me.GrpPGFunction.TabStop = False
        '
        'PPDialog
        '
        resources.ApplyResources(Me.PPDialog, "PPDialog")
        Me.PPDialog.Name = "PrintPreviewDialog1"
        '
        'PdDialog
        '
        Me.PdDialog.AllowPrintToFile = False
        Me.PdDialog.UseEXDialog = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ChkDataSheet)
        Me.GroupBox1.Controls.Add(Me.ChkParameter)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'LabelDescription
        '
        resources.ApplyResources(Me.LabelDescription, "LabelDescription")
        Me.LabelDescription.Name = "LabelDescription"
        '
        'PrintSelectForm
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GrpPGFunction)
        Me.Controls.Add(Me.ChkAll)
        Me.Controls.Add(Me.ChkEvent)
        Me.Controls.Add(Me.BtnPrint)
        Me.Controls.Add(Me.BtnPreview)
        Me.Controls.Add(Me.LabelDescription)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "PrintSelectForm"
        Me.GrpPGFunction.ResumeLayout(False)
        Me.GrpPGFunction.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnPreview As System.Windows.Forms.Button
    Friend WithEvents BtnPrint As System.Windows.Forms.Button
    Friend WithEvents ChkDataSheet As System.Windows.Forms.CheckBox
    Friend WithEvents ChkParameter As System.Windows.Forms.CheckBox
    Friend WithEvents ChkEvent As System.Windows.Forms.CheckBox
    Friend WithEvents ChkProgram As System.Windows.Forms.CheckBox
    Friend WithEvents ChkCtrlBlock As System.Windows.Forms.CheckBox
    Friend WithEvents ChkAll As System.Windows.Forms.CheckBox
    Friend WithEvents GrpPGFunction As System.Windows.Forms.GroupBox
    Friend WithEvents PPDialog As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PDoc As System.Drawing.Printing.PrintDocument
    Friend WithEvents PdDialog As System.Windows.Forms.PrintDialog
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelDescription As System.Windows.Forms.Label

End Class
