' Holds one placed part on a sheet page: its identity, position, size, order, colour, comment and
' links to input, parameter and output parts with their connection points. Clone copies the
' identity and appearance fields, and ProgramInfo packs sheet type, sheet number and page into one
' integer.
Imports YSSAddin

<Serializable()> Public Class PartsInfo
    Public SheetType As ITELDATOR.TypeSheet
    Public SheetNO As Integer
    Public PageIndex As Integer
    Public PartsID As Integer
    Public PartsType As ITELDATOR.TypePartsInfo
    Public Location As Point
    Public Size As Size
    Public Order As Integer
    Public BackColor As Color
    Public Comment As String
    Public DRegisterInfo As IYSS_Host.DRegisterInfo
    Public ModuleInfo As ITELDATOR.ModuleInfo
    ''' <summary>
    ''' VB array bounds are inclusive, so each of these arrays has eight slots, indexed 0 to 7.
    ''' </summary>
    Public PartsInfoIn(7) As PartsInfo
    Public PartsInfoPara(7) As PartsInfo
    Public PartsInfoOut As New Collections.ObjectModel.Collection(Of PartsInfo)
    Public PartsPointIn(7) As Point
    Public PartsPointPara(7) As Point
    Public PartsPointOut As Point
    Public Shared ParamStartNum As Integer = 4

    Sub New()
        SheetType = -1
        SheetNO = -1
        PageIndex = -1
        PartsID = -1
        PartsType = -1
    End Sub

    ''' <summary>
    ''' The link arrays, point arrays and PartsInfoOut are not copied, so the clone starts with
    ''' empty ones.
    ''' </summary>
    Public Function Clone() As PartsInfo
        Dim temp As New PartsInfo
        temp.SheetType = Me.SheetType
        temp.SheetNO = Me.SheetNO
        temp.PageIndex = Me.PageIndex
        temp.PartsID = Me.PartsID
        temp.PartsType = Me.PartsType
        If Me.Comment Is Nothing = True Then
            temp.Comment = Nothing
        Else
            temp.Comment = String.Copy(Me.Comment)
        End If
        temp.DRegisterInfo = Me.DRegisterInfo
        temp.ModuleInfo = Me.ModuleInfo
        temp.Location = Me.Location
        temp.Size = Me.Size
        temp.Order = Me.Order
        temp.BackColor = Me.BackColor
        Return temp
    End Function

    Public ReadOnly Property Name() As String
        Get
            Return PartsID.ToString
        End Get
    End Property

    Public ReadOnly Property ProgramInfo() As Integer
        Get
            Dim temp As Integer = 0
            Select Case SheetType
                Case ITELDATOR.TypeSheet.TypeMAIN
                    temp = temp + 65536
                Case ITELDATOR.TypeSheet.TypeSUB, ITELDATOR.TypeSheet.TypeSSUB
                    temp = temp + 131072
                Case ITELDATOR.TypeSheet.TypeCSCPR
                    temp = temp + 196608
                Case ITELDATOR.TypeSheet.TypeSIMPR
                    temp = temp + 262144
                Case Else
                    Return temp
            End Select
            ' Sheet kind takes multiples of 65536, so SheetNO times 256 plus PageIndex stays below
            ' it. For example, SUB sheet 3, page 5 gives 131072 + 768 + 5 = 131845. A PageIndex
            ' above 255 would spill into the SheetNO part.
            temp = temp + SheetNO * 256
            temp = temp + PageIndex
            Return temp
        End Get
    End Property


End Class
