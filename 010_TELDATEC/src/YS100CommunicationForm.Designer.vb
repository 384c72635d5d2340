<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class YS100CommunicationForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.cmbPort = New System.Windows.Forms.ComboBox()
        Me.lblBoardNo = New System.Windows.Forms.Label()
        Me.txtBoardNo = New System.Windows.Forms.TextBox()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.lblOnline = New System.Windows.Forms.Label()
        Me.lblCommStatus = New System.Windows.Forms.Label()
        Me.btnUpload = New System.Windows.Forms.Button()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.btnStop = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(12, 16)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(60, 13)
        Me.lblPort.TabIndex = 0
        Me.lblPort.Text = "Serial port"
        '
        'cmbPort
        '
        Me.cmbPort.FormattingEnabled = True
        Me.cmbPort.Location = New System.Drawing.Point(100, 12)
        Me.cmbPort.Name = "cmbPort"
        Me.cmbPort.Size = New System.Drawing.Size(160, 21)
        Me.cmbPort.TabIndex = 1
        '
        'lblBoardNo
        '
        Me.lblBoardNo.AutoSize = True
        Me.lblBoardNo.Location = New System.Drawing.Point(12, 46)
        Me.lblBoardNo.Name = "lblBoardNo"
        Me.lblBoardNo.Size = New System.Drawing.Size(60, 13)
        Me.lblBoardNo.TabIndex = 2
        Me.lblBoardNo.Text = "Station No."
        '
        'txtBoardNo
        '
        Me.txtBoardNo.Location = New System.Drawing.Point(100, 42)
        Me.txtBoardNo.Name = "txtBoardNo"
        Me.txtBoardNo.ReadOnly = True
        Me.txtBoardNo.Size = New System.Drawing.Size(40, 20)
        Me.txtBoardNo.TabIndex = 3
        Me.txtBoardNo.Text = "00"
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(280, 10)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(100, 25)
        Me.btnConnect.TabIndex = 4
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'lblOnline
        '
        Me.lblOnline.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOnline.Location = New System.Drawing.Point(280, 42)
        Me.lblOnline.Name = "lblOnline"
        Me.lblOnline.Size = New System.Drawing.Size(100, 20)
        Me.lblOnline.TabIndex = 5
        Me.lblOnline.Text = "Offline"
        Me.lblOnline.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCommStatus
        '
        Me.lblCommStatus.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCommStatus.Location = New System.Drawing.Point(12, 74)
        Me.lblCommStatus.Name = "lblCommStatus"
        Me.lblCommStatus.Size = New System.Drawing.Size(368, 20)
        Me.lblCommStatus.TabIndex = 6
        Me.lblCommStatus.Text = "Port closed"
        Me.lblCommStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnUpload
        '
        Me.btnUpload.Enabled = False
        Me.btnUpload.Location = New System.Drawing.Point(12, 106)
        Me.btnUpload.Name = "btnUpload"
        Me.btnUpload.Size = New System.Drawing.Size(100, 25)
        Me.btnUpload.TabIndex = 7
        Me.btnUpload.Text = "Upload all"
        Me.btnUpload.UseVisualStyleBackColor = True
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(120, 108)
        Me.ProgressBar1.Maximum = 23
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(260, 21)
        Me.ProgressBar1.Step = 1
        Me.ProgressBar1.TabIndex = 8
        '
        'lblMessage
        '
        Me.lblMessage.Location = New System.Drawing.Point(12, 140)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(368, 20)
        Me.lblMessage.TabIndex = 9
        '
        'btnStop
        '
        Me.btnStop.Enabled = False
        Me.btnStop.Location = New System.Drawing.Point(172, 170)
        Me.btnStop.Name = "btnStop"
        Me.btnStop.Size = New System.Drawing.Size(100, 25)
        Me.btnStop.TabIndex = 10
        Me.btnStop.Text = "Stop"
        Me.btnStop.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnClose.Location = New System.Drawing.Point(280, 170)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 25)
        Me.btnClose.TabIndex = 11
        Me.btnClose.Text = "Close"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'YS100CommunicationForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ClientSize = New System.Drawing.Size(394, 207)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnStop)
        Me.Controls.Add(Me.lblMessage)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.btnUpload)
        Me.Controls.Add(Me.lblCommStatus)
        Me.Controls.Add(Me.lblOnline)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.txtBoardNo)
        Me.Controls.Add(Me.lblBoardNo)
        Me.Controls.Add(Me.cmbPort)
        Me.Controls.Add(Me.lblPort)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "YS100CommunicationForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "YS100 all upload"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents cmbPort As System.Windows.Forms.ComboBox
    Friend WithEvents lblBoardNo As System.Windows.Forms.Label
    Friend WithEvents txtBoardNo As System.Windows.Forms.TextBox
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents lblOnline As System.Windows.Forms.Label
    Friend WithEvents lblCommStatus As System.Windows.Forms.Label
    Friend WithEvents btnUpload As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents btnStop As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
End Class
