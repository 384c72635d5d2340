Option Strict On
Option Explicit On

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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("SYVEVIA.Resources", GetType(Resources).Assembly)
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
            Set
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property CloseMsg_ConStates() As String
            Get
                Return ResourceManager.GetString("CloseMsg_ConStates", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CloseMsg_CSVFilter() As String
            Get
                Return ResourceManager.GetString("CloseMsg_CSVFilter", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CloseMsg_FileSave() As String
            Get
                Return ResourceManager.GetString("CloseMsg_FileSave", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CloseMsg1() As String
            Get
                Return ResourceManager.GetString("CloseMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DataSet_ErrorMsg() As String
            Get
                Return ResourceManager.GetString("DataSet_ErrorMsg", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ErrorMsg1() As String
            Get
                Return ResourceManager.GetString("ErrorMsg1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_COMMCONDITION() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_COMMCONDITION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReadStr1() As String
            Get
                Return ResourceManager.GetString("ReadStr1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ReadStr2() As String
            Get
                Return ResourceManager.GetString("ReadStr2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TerminalCommMsg_ET() As String
            Get
                Return ResourceManager.GetString("TerminalCommMsg_ET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TerminalCommMsg_RS() As String
            Get
                Return ResourceManager.GetString("TerminalCommMsg_RS", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
