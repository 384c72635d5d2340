<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SheetNumberDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SheetNumberDialog))
        Me.TableLayout_Button = New System.Windows.Forms.TableLayoutPanel
        Me.Button_OK = New System.Windows.Forms.Button
        Me.Button_Cancel = New System.Windows.Forms.Button
        Me.Input_SheetNumber_Label = New System.Windows.Forms.Label
        Me.Contents_Label = New System.Windows.Forms.Label
        Me.Input_SheetNumber = New System.Windows.Forms.TextBox
        Me.Input_SheetSubName_Label = New System.Windows.Forms.Label
        Me.Input_SeetSubName = New System.Windows.Forms.TextBox
        Me.Input_Range_Label = New System.Windows.Forms.Label
        Me.Input_Range = New System.Windows.Forms.Label
        Me.TableLayout_Button.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayout_Button
        '
        resources.ApplyResources(Me.TableLayout_Button, "TableLayout_Button")
        Me.TableLayout_Button.Controls.Add(Me.Button_OK, 0, 0)
        Me.TableLayout_Button.Controls.Add(Me.Button_Cancel, 1, 0)
        Me.TableLayout_Button.Name = "TableLayout_Button"
        '
        'Button_OK
        '
        resources.ApplyResources(Me.Button_OK, "Button_OK")
        Me.Button_OK.Name = "Button_OK"
        '
        'Button_Cancel
        '
        resources.ApplyResources(Me.Button_Cancel, "Button_Cancel")
        Me.Button_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Button_Cancel.Name = "Button_Cancel"
        '
        'Input_SheetNumber_Label
        '
        resources.ApplyResources(Me.Input_SheetNumber_Label, "Input_SheetNumber_Label")
        Me.Input_SheetNumber_Label.Name = "Input_SheetNumber_Label"
        '
        'Contents_Label
        '
        resources.ApplyResources(Me.Contents_Label, "Contents_Label")
        Me.Contents_Label.Name = "Contents_Label"
        '
        'Input_SheetNumber
        '
        resources.ApplyResources(Me.Input_SheetNumber, "Input_SheetNumber")
        Me.Input_SheetNumber.Name = "Input_SheetNumber"
        '
        'Input_SheetSubName_Label
        '
        resources.ApplyResources(Me.Input_SheetSubName_Label, "Input_SheetSubName_Label")
        Me.Input_SheetSubName_Label.Name = "Input_SheetSubName_Label"
        '
        'Input_SeetSubName
        '
        resources.ApplyResources(Me.Input_SeetSubName, "Input_SeetSubName")
        Me.Input_SeetSubName.Name = "Input_SeetSubName"
        '
        'Input_Range_Label
        '
        resources.ApplyResources(Me.Input_Range_Label, "Input_Range_Label")
        Me.Input_Range_Label.Name = "Input_Range_Label"
        '
        'Input_Range
        '
        resources.ApplyResources(Me.Input_Range, "Input_Range")
        Me.Input_Range.Name = "Input_Range"
        '
        'SheetNumberDialog
        '
        Me.AcceptButton = Me.Button_OK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Button_Cancel
        Me.Controls.Add(Me.Input_Range)
        Me.Controls.Add(Me.Input_Range_Label)
        Me.Controls.Add(Me.Input_SeetSubName)
        Me.Controls.Add(Me.Input_SheetSubName_Label)
        Me.Controls.Add(Me.Input_SheetNumber)
        Me.Controls.Add(Me.Contents_Label)
        Me.Controls.Add(Me.Input_SheetNumber_Label)
        Me.Controls.Add(Me.TableLayout_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SheetNumberDialog"
        Me.ShowInTaskbar = False
        Me.TableLayout_Button.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents Input_SheetNumber As System.Windows.Forms.TextBox
    Private WithEvents TableLayout_Button As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Button_OK As System.Windows.Forms.Button
    Private WithEvents Button_Cancel As System.Windows.Forms.Button
    Private WithEvents Input_SheetNumber_Label As System.Windows.Forms.Label
    Private WithEvents Contents_Label As System.Windows.Forms.Label
    Private WithEvents Input_SheetSubName_Label As System.Windows.Forms.Label
    Private WithEvents Input_SeetSubName As System.Windows.Forms.TextBox
    Private WithEvents Input_Range_Label As System.Windows.Forms.Label
    Private WithEvents Input_Range As System.Windows.Forms.Label

End Class
