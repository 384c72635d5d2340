' A tab page that carries a sheet type and number alongside its name, and whose caption can also
' show a sub-name.
Imports YSSAddin

Public Class ProgramSheet
    Inherits TabPage

    Private _SheetType As ITELDATOR.TypeSheet
    Private _SheetNo As Integer
    Private _SheetSubName As String

    Public Sub New(ByVal sheetName As String, _
                   ByVal sheetType As ITELDATOR.TypeSheet, _
                   ByVal sheetNo As Integer)
        Me.Name = sheetName
        Me.Text = sheetName
        _SheetType = sheetType
        _SheetNo = sheetNo
    End Sub

    Public Property SheetType() As ITELDATOR.TypeSheet
        Get
            Return _SheetType
        End Get
        Set(ByVal value As ITELDATOR.TypeSheet)
            _SheetType = value
        End Set
    End Property

    Public Property SheetNo() As Integer
        Get
            Return _SheetNo
        End Get
        Set(ByVal value As Integer)
            _SheetNo = value
        End Set
    End Property

    Public WriteOnly Property SheetSubName() As String
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.Text = Me.Name
            Else
                Me.Text = Me.Name + My.Resources.Resources.MSG_SHEETTAB_SUBNAME.Replace("@SUBNAME@", value)
            End If
            _SheetSubName = value
        End Set
    End Property
End Class
