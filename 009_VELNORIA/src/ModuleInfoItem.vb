' Holds an array of YSSAddin.ITELDATOR.ModuleInfo together with one TreeNode, so the two can be
' passed around as a single item; both properties simply read or replace the stored references.
Imports System.Windows.Forms

Public Class ModuleInfoItem

    Private _moduleInfo() As YSSAddin.ITELDATOR.ModuleInfo
    Private _moduleTreeNode As TreeNode

    Public Property ModuleInfo() As YSSAddin.ITELDATOR.ModuleInfo()
        Get
            Return _moduleInfo
        End Get
        Set(ByVal Value As YSSAddin.ITELDATOR.ModuleInfo())
            _moduleInfo = Value
        End Set
    End Property

    Public Property ModuleTreeNode() As TreeNode
        Get
            Return _moduleTreeNode
        End Get
        Set(ByVal Value As TreeNode)
            _moduleTreeNode = Value
        End Set
    End Property

    ''' <summary>
    ''' Starts with no array, so ModuleInfo returns Nothing until it is set, but with a new empty
    ''' node, so ModuleTreeNode is not Nothing after this constructor.
    ''' </summary>
    Public Sub New()
        _moduleInfo = Nothing
        _moduleTreeNode = New TreeNode
    End Sub

    Public Sub New(ByVal ModuleInfo() As YSSAddin.ITELDATOR.ModuleInfo, ByVal ModuleTreeNode As TreeNode)
        _moduleInfo = ModuleInfo
        _moduleTreeNode = ModuleTreeNode
    End Sub

End Class
