<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ControlerModeForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ControlerModeForm))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LabelDiscription = New System.Windows.Forms.Label()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton3 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.ButtonOK = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OpenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.SaveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveAsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.PrintToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintPreviewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PrintSetupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR = New System.Windows.Forms.MenuStrip()
        Me.MenuBAR_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewProgramToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts_AllProgram = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts_Sheet = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_File_SaveParts_Page = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_FileWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_PartsWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_ModuleWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_RegisterWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Sp1 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_View_ToolBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_StatusBar = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_Sp2 = New System.Windows.Forms.ToolStripSeparator()
        Me.MenuBAR_View_ControlFunc = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_ControlBlockWindow = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_SelectSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_View_SelectSSub = New System.Windows.Forms.ToolStripMenuItem()
        Me.ZoomToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom100ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom90ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom80ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom70ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom60ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Zoom50ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Communication = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuBAR_Communication_Modulemonitor = New System.Windows.Forms.ToolStripMenuItem()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.MenuBAR.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.LabelDiscription, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton1, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton2, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton3, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton4, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.RadioButton5, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 1, 7)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'LabelDiscription
        '
        Me.LabelDiscription.AutoEllipsis = True
        Me.LabelDiscription.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        resources.ApplyResources(Me.LabelDiscription, "LabelDiscription")
        Me.LabelDiscription.Name = "LabelDiscription"
        '
        'RadioButton1
        '
        resources.ApplyResources(Me.RadioButton1, "RadioButton1")
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Tag = "1"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'RadioButton2
        '
        resources.ApplyResources(Me.RadioButton2, "RadioButton2")
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Tag = "2"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton3
        '
        resources.ApplyResources(Me.RadioButton3, "RadioButton3")
        Me.RadioButton3.Name = "RadioButton3"
        Me.RadioButton3.TabStop = True
        Me.RadioButton3.Tag = "3"
        Me.RadioButton3.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        resources.ApplyResources(Me.RadioButton4, "RadioButton4")
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Tag = "4"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        resources.ApplyResources(Me.RadioButton5, "RadioButton5")
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.TabStop = True
        Me.RadioButton5.Tag = "0"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        resources.ApplyResources(Me.TableLayoutPanel2, "TableLayoutPanel2")
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonOK, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.ButtonCancel, 2, 1)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        '
        'ButtonOK
        '
        resources.ApplyResources(Me.ButtonOK, "ButtonOK")
        Me.ButtonOK.Name = "ButtonOK"
        Me.ButtonOK.UseVisualStyleBackColor = True
        '
        'ButtonCancel
        '
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.UseVisualStyleBackColor = True
        '
        'NewToolStripMenuItem
        '
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        '
        'OpenToolStripMenuItem
        '
        resources.ApplyResources(Me.OpenToolStripMenuItem, "OpenToolStripMenuItem")
        Me.OpenToolStripMenuItem.Name = "OpenToolStripMenuItem"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        resources.ApplyResources(Me.ToolStripSeparator3, "ToolStripSeparator3")
        '
        'SaveToolStripMenuItem
        '
        resources.ApplyResources(Me.SaveToolStripMenuItem, "SaveToolStripMenuItem")
        Me.SaveToolStripMenuItem.Name = "SaveToolStripMenuItem"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        resources.ApplyResources(Me.SaveAsToolStripMenuItem, "SaveAsToolStripMenuItem")
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        resources.ApplyResources(Me.ToolStripSeparator4, "ToolStripSeparator4")
        '
        'PrintToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintToolStripMenuItem, "PrintToolStripMenuItem")
        Me.PrintToolStripMenuItem.Name = "PrintToolStripMenuItem"
        '
        'PrintPreviewToolStripMenuItem
        '
        resources.ApplyResources(Me.PrintPreviewToolStripMenuItem, "PrintPreviewToolStripMenuItem")
        Me.PrintPreviewToolStripMenuItem.Name = "PrintPreviewToolStripMenuItem"
        '
        'PrintSetupToolStripMenuItem
        '
        Me.PrintSetupToolStripMenuItem.Name = "PrintSetupToolStripMenuItem"
        resources.ApplyResources(Me.PrintSetupToolStripMenuItem, "PrintSetupToolStripMenuItem")
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        resources.ApplyResources(Me.ToolStripSeparator5, "ToolStripSeparator5")
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        resources.ApplyResources(Me.ExitToolStripMenuItem, "ExitToolStripMenuItem")
        '
        'MenuBAR
        '
        Me.MenuBAR.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_File, Me.MenuBAR_View, Me.MenuBAR_Communication})
        resources.ApplyResources(Me.MenuBAR, "MenuBAR")
        Me.MenuBAR.Name = "MenuBAR"
        '
        'MenuBAR_File
        '
        Me.MenuBAR_File.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewProgramToolStripMenuItem, Me.MenuBAR_File_SaveParts})
        resources.ApplyResources(Me.MenuBAR_File, "MenuBAR_File")
        Me.MenuBAR_File.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.MenuBAR_File.Name = "MenuBAR_File"
        '
        'NewProgramToolStripMenuItem
        '
        Me.NewProgramToolStripMenuItem.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.NewProgramToolStripMenuItem.MergeIndex = 0
        Me.NewProgramToolStripMenuItem.Name = "NewProgramToolStripMenuItem"
        resources.ApplyResources(Me.NewProgramToolStripMenuItem, "NewProgramToolStripMenuItem")
        '
        'MenuBAR_File_SaveParts
        '
        Me.MenuBAR_File_SaveParts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_File_SaveParts_AllProgram, Me.MenuBAR_File_SaveParts_Sheet, Me.MenuBAR_File_SaveParts_Page})
        resources.ApplyResources(Me.MenuBAR_File_SaveParts, "MenuBAR_File_SaveParts")
        Me.MenuBAR_File_SaveParts.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MenuBAR_File_SaveParts.MergeIndex = 7
        Me.MenuBAR_File_SaveParts.Name = "MenuBAR_File_SaveParts"
        '
        'MenuBAR_File_SaveParts_AllProgram
        '
        Me.MenuBAR_File_SaveParts_AllProgram.Name = "MenuBAR_File_SaveParts_AllProgram"
        resources.ApplyResources(Me.MenuBAR_File_SaveParts_AllProgram, "MenuBAR_File_SaveParts_AllProgram")
        '
        'MenuBAR_File_SaveParts_Sheet
        '
        Me.MenuBAR_File_SaveParts_Sheet.Name = "MenuBAR_File_SaveParts_Sheet"
        resources.ApplyResources(Me.MenuBAR_File_SaveParts_Sheet, "MenuBAR_File_SaveParts_Sheet")
        '
        'MenuBAR_File_SaveParts_Page
        '
        Me.MenuBAR_File_SaveParts_Page.Name = "MenuBAR_File_SaveParts_Page"
        resources.ApplyResources(Me.MenuBAR_File_SaveParts_Page, "MenuBAR_File_SaveParts_Page")
        '
        'MenuBAR_View
        '
        Me.MenuBAR_View.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_View_FileWindow, Me.MenuBAR_View_PartsWindow, Me.MenuBAR_View_ModuleWindow, Me.MenuBAR_View_RegisterWindow, Me.MenuBAR_View_Sp1, Me.MenuBAR_View_ToolBar, Me.MenuBAR_View_StatusBar, Me.MenuBAR_View_Sp2, Me.MenuBAR_View_ControlFunc, Me.MenuBAR_View_ControlBlockWindow, Me.MenuBAR_View_SelectSub, Me.MenuBAR_View_SelectSSub, Me.ZoomToolStripMenuItem})
        Me.MenuBAR_View.MergeAction = System.Windows.Forms.MergeAction.Replace
        Me.MenuBAR_View.MergeIndex = 20
        Me.MenuBAR_View.Name = "MenuBAR_View"
        resources.ApplyResources(Me.MenuBAR_View, "MenuBAR_View")
        '
        'MenuBAR_View_FileWindow
        '
        Me.MenuBAR_View_FileWindow.CheckOnClick = True
        Me.MenuBAR_View_FileWindow.Name = "MenuBAR_View_FileWindow"
        resources.ApplyResources(Me.MenuBAR_View_FileWindow, "MenuBAR_View_FileWindow")
        '
        'MenuBAR_View_PartsWindow
        '
        Me.MenuBAR_View_PartsWindow.CheckOnClick = True
        Me.MenuBAR_View_PartsWindow.Name = "MenuBAR_View_PartsWindow"
        resources.ApplyResources(Me.MenuBAR_View_PartsWindow, "MenuBAR_View_PartsWindow")
        '
        'MenuBAR_View_ModuleWindow
        '
        Me.MenuBAR_View_ModuleWindow.CheckOnClick = True
        Me.MenuBAR_View_ModuleWindow.Name = "MenuBAR_View_ModuleWindow"
        resources.ApplyResources(Me.MenuBAR_View_ModuleWindow, "MenuBAR_View_ModuleWindow")
        '
        'MenuBAR_View_RegisterWindow
        '
        Me.MenuBAR_View_RegisterWindow.CheckOnClick = True
        Me.MenuBAR_View_RegisterWindow.Name = "MenuBAR_View_RegisterWindow"
        resources.ApplyResources(Me.MenuBAR_View_RegisterWindow, "MenuBAR_View_RegisterWindow")
        '
        'MenuBAR_View_Sp1
        '
        Me.MenuBAR_View_Sp1.Name = "MenuBAR_View_Sp1"
        resources.ApplyResources(Me.MenuBAR_View_Sp1, "MenuBAR_View_Sp1")
        '
        'MenuBAR_View_ToolBar
        '
        Me.MenuBAR_View_ToolBar.Checked = True
        Me.MenuBAR_View_ToolBar.CheckOnClick = True
        Me.MenuBAR_View_ToolBar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuBAR_View_ToolBar.Name = "MenuBAR_View_ToolBar"
        resources.ApplyResources(Me.MenuBAR_View_ToolBar, "MenuBAR_View_ToolBar")
        '
        'MenuBAR_View_StatusBar
        '
        Me.MenuBAR_View_StatusBar.Checked = True
        Me.MenuBAR_View_StatusBar.CheckOnClick = True
        Me.MenuBAR_View_StatusBar.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuBAR_View_StatusBar.Name = "MenuBAR_View_StatusBar"
        resources.ApplyResources(Me.MenuBAR_View_StatusBar, "MenuBAR_View_StatusBar")
        '
        'MenuBAR_View_Sp2
        '
        Me.MenuBAR_View_Sp2.Name = "MenuBAR_View_Sp2"
        resources.ApplyResources(Me.MenuBAR_View_Sp2, "MenuBAR_View_Sp2")
        '
        'MenuBAR_View_ControlFunc
        '
        Me.MenuBAR_View_ControlFunc.Checked = True
        Me.MenuBAR_View_ControlFunc.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MenuBAR_View_ControlFunc.Name = "MenuBAR_View_ControlFunc"
        resources.ApplyResources(Me.MenuBAR_View_ControlFunc, "MenuBAR_View_ControlFunc")
        '
        'MenuBAR_View_ControlBlockWindow
        '
        Me.MenuBAR_View_ControlBlockWindow.CheckOnClick = True
        resources.ApplyResources(Me.MenuBAR_View_ControlBlockWindow, "MenuBAR_View_ControlBlockWindow")
        Me.MenuBAR_View_ControlBlockWindow.Name = "MenuBAR_View_ControlBlockWindow"
        '
        'MenuBAR_View_SelectSub
        '
        resources.ApplyResources(Me.MenuBAR_View_SelectSub, "MenuBAR_View_SelectSub")
        Me.MenuBAR_View_SelectSub.Name = "MenuBAR_View_SelectSub"
        '
        'MenuBAR_View_SelectSSub
        '
        resources.ApplyResources(Me.MenuBAR_View_SelectSSub, "MenuBAR_View_SelectSSub")
        Me.MenuBAR_View_SelectSSub.Name = "MenuBAR_View_SelectSSub"
        '
        'ZoomToolStripMenuItem
        '
        Me.ZoomToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Zoom100ToolStripMenuItem2, Me.Zoom90ToolStripMenuItem3, Me.Zoom80ToolStripMenuItem4, Me.Zoom70ToolStripMenuItem5, Me.Zoom60ToolStripMenuItem6, Me.Zoom50ToolStripMenuItem7})
        resources.ApplyResources(Me.ZoomToolStripMenuItem, "ZoomToolStripMenuItem")
        Me.ZoomToolStripMenuItem.Name = "ZoomToolStripMenuItem"
        '
        'Zoom100ToolStripMenuItem2
        '
        Me.Zoom100ToolStripMenuItem2.Name = "Zoom100ToolStripMenuItem2"
        resources.ApplyResources(Me.Zoom100ToolStripMenuItem2, "Zoom100ToolStripMenuItem2")
        '
        'Zoom90ToolStripMenuItem3
        '
        Me.Zoom90ToolStripMenuItem3.Name = "Zoom90ToolStripMenuItem3"
        resources.ApplyResources(Me.Zoom90ToolStripMenuItem3, "Zoom90ToolStripMenuItem3")
        '
        'Zoom80ToolStripMenuItem4
        '
        Me.Zoom80ToolStripMenuItem4.Name = "Zoom80ToolStripMenuItem4"
        resources.ApplyResources(Me.Zoom80ToolStripMenuItem4, "Zoom80ToolStripMenuItem4")
        '
        'Zoom70ToolStripMenuItem5
        '
        Me.Zoom70ToolStripMenuItem5.Name = "Zoom70ToolStripMenuItem5"
        resources.ApplyResources(Me.Zoom70ToolStripMenuItem5, "Zoom70ToolStripMenuItem5")
        '
        'Zoom60ToolStripMenuItem6
        '
        Me.Zoom60ToolStripMenuItem6.Name = "Zoom60ToolStripMenuItem6"
        resources.ApplyResources(Me.Zoom60ToolStripMenuItem6, "Zoom60ToolStripMenuItem6")
        '
        'Zoom50ToolStripMenuItem7
        '
        Me.Zoom50ToolStripMenuItem7.Name = "Zoom50ToolStripMenuItem7"
        resources.ApplyResources(Me.Zoom50ToolStripMenuItem7, "Zoom50ToolStripMenuItem7")
        '
        'MenuBAR_Communication
        '
        Me.MenuBAR_Communication.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MenuBAR_Communication_Modulemonitor})
        Me.MenuBAR_Communication.MergeAction = System.Windows.Forms.MergeAction.MatchOnly
        Me.MenuBAR_Communication.Name = "MenuBAR_Communication"
        resources.ApplyResources(Me.MenuBAR_Communication, "MenuBAR_Communication")
        '
        'MenuBAR_Communication_Modulemonitor
        '
        Me.MenuBAR_Communication_Modulemonitor.MergeAction = System.Windows.Forms.MergeAction.Insert
        Me.MenuBAR_Communication_Modulemonitor.MergeIndex = 5
        Me.MenuBAR_Communication_Modulemonitor.Name = "MenuBAR_Communication_Modulemonitor"
        resources.ApplyResources(Me.MenuBAR_Communication_Modulemonitor, "MenuBAR_Communication_Modulemonitor")
        '
        'ControlerModeForm
        '
        Me.AcceptButton = Me.ButtonOK
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.Controls.Add(Me.MenuBAR)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ControlerModeForm"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.MenuBAR.ResumeLayout(False)
        Me.MenuBAR.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents LabelDiscription As System.Windows.Forms.Label
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents OpenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SaveToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SaveAsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents PrintToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintSetupToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ExitToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton3 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton4 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton5 As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ButtonOK As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents MenuBAR As System.Windows.Forms.MenuStrip
    Friend WithEvents MenuBAR_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewProgramToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts_AllProgram As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts_Sheet As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_File_SaveParts_Page As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_FileWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_PartsWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_ModuleWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_RegisterWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Sp1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_View_ToolBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_StatusBar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_Sp2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents MenuBAR_View_ControlBlockWindow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_SelectSub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_SelectSSub As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ZoomToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom100ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom90ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom80ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom70ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom60ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Zoom50ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Communication As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_Communication_Modulemonitor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenuBAR_View_ControlFunc As System.Windows.Forms.ToolStripMenuItem
End Class
