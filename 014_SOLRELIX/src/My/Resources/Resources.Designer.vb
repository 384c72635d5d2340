Option Strict On
Option Explicit On

Imports System

Namespace My.Resources

    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SOLRELIX.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property CloseMsg1() As String
            Get
                Return ResourceManager.GetString("CloseMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CloseMsg2() As String
            Get
                Return ResourceManager.GetString("CloseMsg2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CloseMsg3() As String
            Get
                Return ResourceManager.GetString("CloseMsg3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CloseMsg4() As String
            Get
                Return ResourceManager.GetString("CloseMsg4", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Combo1() As String
            Get
                Return ResourceManager.GetString("Combo1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Combo2() As String
            Get
                Return ResourceManager.GetString("Combo2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Combo3() As String
            Get
                Return ResourceManager.GetString("Combo3", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Country0() As String
            Get
                Return ResourceManager.GetString("Country0", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Country1() As String
            Get
                Return ResourceManager.GetString("Country1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property Country2() As String
            Get
                Return ResourceManager.GetString("Country2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DelMsg1() As String
            Get
                Return ResourceManager.GetString("DelMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DelMsg2() As String
            Get
                Return ResourceManager.GetString("DelMsg2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property KMsg1() As String
            Get
                Return ResourceManager.GetString("KMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_COMMCONDITION() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_COMMCONDITION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPDATE_EVENT_PASSLOWLEVEL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPDATE_EVENT_PASSLOWLEVEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property SaveCancel() As String
            Get
                Return ResourceManager.GetString("SaveCancel", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TTip() As String
            Get
                Return ResourceManager.GetString("TTip", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
