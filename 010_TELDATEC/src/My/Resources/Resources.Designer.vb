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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("TELDATEC.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property BOARD_NO() As String
            Get
                Return ResourceManager.GetString("BOARD_NO", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMSTATUS_DELAY() As String
            Get
                Return ResourceManager.GetString("COMMSTATUS_DELAY", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMSTATUS_OFF() As String
            Get
                Return ResourceManager.GetString("COMMSTATUS_OFF", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMSTATUS_ON() As String
            Get
                Return ResourceManager.GetString("COMMSTATUS_ON", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property COMMUNICATION_WAIT() As String
            Get
                Return ResourceManager.GetString("COMMUNICATION_WAIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_RESULT_DATA() As String
            Get
                Return ResourceManager.GetString("CONVERT_RESULT_DATA", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_RESULT_ERROR() As String
            Get
                Return ResourceManager.GetString("CONVERT_RESULT_ERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONVERT_RESULT_PARAMETER() As String
            Get
                Return ResourceManager.GetString("CONVERT_RESULT_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPLETE_YS100_UPLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_COMPLETE_YS100_UPLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_COMMCONDITION() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_COMMCONDITION", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CONVERT_PARAMETER() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CONVERT_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CONVERT_PROGRAM() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CONVERT_PROGRAM", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_CONVERT_READ_FILE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_CONVERT_READ_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_READ_YS20_FILE() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_READ_YS20_FILE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_XMODEM_CONNECT() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_XMODEM_CONNECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_YSS100_CONNECT() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_YSS100_CONNECT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERR_YSS100_PORT_COMMAND() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_YSS100_PORT_COMMAND", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_CTLSTATUS_RUN() As String
            Get
                Return ResourceManager.GetString("MSG_Q_CTLSTATUS_RUN", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_STOP_YS100_UPLOAD_ALL() As String
            Get
                Return ResourceManager.GetString("MSG_STOP_YS100_UPLOAD_ALL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property OFFLINE() As String
            Get
                Return ResourceManager.GetString("OFFLINE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ONLINE() As String
            Get
                Return ResourceManager.GetString("ONLINE", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
