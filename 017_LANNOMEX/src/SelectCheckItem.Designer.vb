<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectCheckItem
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PanelTop = New System.Windows.Forms.Panel
        Me.BtnCheckSelect = New System.Windows.Forms.Button
        Me.ChkXPoint = New System.Windows.Forms.CheckBox
        Me.ChkYPoint = New System.Windows.Forms.CheckBox
        Me.DataGridItems = New System.Windows.Forms.DataGridView
        Me.ColSelect = New System.Windows.Forms.DataGridViewCheckBoxColumn
        Me.ColGroup = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColItem = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.ColState = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.PanelTop.SuspendLayout()
        CType(Me.DataGridItems, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelTop
        '
        Me.PanelTop.Controls.Add(Me.BtnCheckSelect)
        Me.PanelTop.Controls.Add(Me.ChkXPoint)
        Me.PanelTop.Controls.Add(Me.ChkYPoint)
        Me.PanelTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelTop.Location = New System.Drawing.Point(0, 0)
        Me.PanelTop.Name = "PanelTop"
        Me.PanelTop.Size = New System.Drawing.Size(284, 78)
        Me.PanelTop.TabIndex = 0
        '
        'BtnCheckSelect
        '
        Me.BtnCheckSelect.Location = New System.Drawing.Point(4, 4)
        Me.BtnCheckSelect.Name = "BtnCheckSelect"
        Me.BtnCheckSelect.Size = New System.Drawing.Size(140, 24)
        Me.BtnCheckSelect.TabIndex = 0
        Me.BtnCheckSelect.Text = "■ Check selected item"
        Me.BtnCheckSelect.UseVisualStyleBackColor = True
        '
        'ChkXPoint
        '
        Me.ChkXPoint.AutoSize = True
        Me.ChkXPoint.Location = New System.Drawing.Point(6, 32)
        Me.ChkXPoint.Name = "ChkXPoint"
        Me.ChkXPoint.Size = New System.Drawing.Size(200, 19)
        Me.ChkXPoint.TabIndex = 1
        Me.ChkXPoint.Text = "X inputs: also check 25 % and 75 %"
        Me.ChkXPoint.UseVisualStyleBackColor = True
        '
        'ChkYPoint
        '
        Me.ChkYPoint.AutoSize = True
        Me.ChkYPoint.Location = New System.Drawing.Point(6, 54)
        Me.ChkYPoint.Name = "ChkYPoint"
        Me.ChkYPoint.Size = New System.Drawing.Size(200, 19)
        Me.ChkYPoint.TabIndex = 2
        Me.ChkYPoint.Text = "Y outputs: also check 25 % and 75 %"
        Me.ChkYPoint.UseVisualStyleBackColor = True
        '
        'DataGridItems
        '
        Me.DataGridItems.AllowUserToAddRows = False
        Me.DataGridItems.AllowUserToDeleteRows = False
        Me.DataGridItems.AllowUserToResizeRows = False
        Me.DataGridItems.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridItems.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ColSelect, Me.ColGroup, Me.ColItem, Me.ColState})
        Me.DataGridItems.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DataGridItems.Location = New System.Drawing.Point(0, 78)
        Me.DataGridItems.MultiSelect = False
        Me.DataGridItems.Name = "DataGridItems"
        Me.DataGridItems.RowHeadersVisible = False
        Me.DataGridItems.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridItems.Size = New System.Drawing.Size(284, 384)
        Me.DataGridItems.TabIndex = 3
        '
        'ColSelect
        '
        Me.ColSelect.HeaderText = "Check"
        Me.ColSelect.Name = "ColSelect"
        Me.ColSelect.Width = 44
        '
        'ColGroup
        '
        Me.ColGroup.HeaderText = "Group"
        Me.ColGroup.Name = "ColGroup"
        Me.ColGroup.ReadOnly = True
        Me.ColGroup.Width = 80
        '
        'ColItem
        '
        Me.ColItem.HeaderText = "Item"
        Me.ColItem.Name = "ColItem"
        Me.ColItem.ReadOnly = True
        Me.ColItem.Width = 90
        '
        'ColState
        '
        Me.ColState.HeaderText = "State"
        Me.ColState.Name = "ColState"
        Me.ColState.ReadOnly = True
        Me.ColState.Width = 60
        '
        'SelectCheckItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(284, 462)
        Me.Controls.Add(Me.DataGridItems)
        Me.Controls.Add(Me.PanelTop)
        Me.Name = "SelectCheckItem"
        Me.TopLevel = False
        Me.Text = "Check items"
        Me.PanelTop.ResumeLayout(False)
        Me.PanelTop.PerformLayout()
        CType(Me.DataGridItems, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelTop As System.Windows.Forms.Panel
    Friend WithEvents BtnCheckSelect As System.Windows.Forms.Button
    Friend WithEvents ChkXPoint As System.Windows.Forms.CheckBox
    Friend WithEvents ChkYPoint As System.Windows.Forms.CheckBox
    Friend WithEvents DataGridItems As System.Windows.Forms.DataGridView
    Friend WithEvents ColSelect As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents ColGroup As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColItem As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ColState As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
