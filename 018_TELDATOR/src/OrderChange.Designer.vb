Imports YSSAddin

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OrderChange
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OrderChange))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Contents = New System.Windows.Forms.Label()
        Me.PartsOrderList = New System.Windows.Forms.ListView()
        Me.HeaderOrder = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HeaderName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HeaderPage = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Contents, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.PartsOrderList, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Contents
        '
        Me.Contents.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Contents, "Contents")
        Me.Contents.Name = "Contents"
        '
        'PartsOrderList
        '
        Me.PartsOrderList.AllowDrop = True
        Me.PartsOrderList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.HeaderOrder, Me.HeaderName, Me.HeaderPage})
        resources.ApplyResources(Me.PartsOrderList, "PartsOrderList")
        Me.PartsOrderList.FullRowSelect = True
        Me.PartsOrderList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.PartsOrderList.Name = "PartsOrderList"
        Me.PartsOrderList.UseCompatibleStateImageBehavior = False
        Me.PartsOrderList.View = System.Windows.Forms.View.Details
        '
        'HeaderOrder
        '
        resources.ApplyResources(Me.HeaderOrder, "HeaderOrder")
        '
        'HeaderName
        '
        resources.ApplyResources(Me.HeaderName, "HeaderName")
        '
        'HeaderPage
        '
        resources.ApplyResources(Me.HeaderPage, "HeaderPage")
        '
        'OrderChange
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "OrderChange"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Contents As System.Windows.Forms.Label
    Friend WithEvents PartsOrderList As System.Windows.Forms.ListView
    Friend WithEvents HeaderOrder As System.Windows.Forms.ColumnHeader
    Friend WithEvents HeaderName As System.Windows.Forms.ColumnHeader
    Friend WithEvents HeaderPage As System.Windows.Forms.ColumnHeader
End Class
