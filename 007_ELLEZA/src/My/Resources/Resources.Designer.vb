Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("ELLEZA.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set(ByVal value As Global.System.Globalization.CultureInfo)
                resourceCulture = value
            End Set
        End Property

        Friend ReadOnly Property MARK() As String
            Get
                Return ResourceManager.GetString("MARK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DATASIZEOVER() As String
            Get
                Return ResourceManager.GetString("MSG_DATASIZEOVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_ERROR_INPUT() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_INPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPDATE_DATASHEET_PASSLOWLEVEL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPDATE_DATASHEET_PASSLOWLEVEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_Q_UPDATE_PARAMETER_PASSLOWLEVEL() As String
            Get
                Return ResourceManager.GetString("MSG_Q_UPDATE_PARAMETER_PASSLOWLEVEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVE_DATASHEET() As String
            Get
                Return ResourceManager.GetString("MSG_SAVE_DATASHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVE_PARAMETER() As String
            Get
                Return ResourceManager.GetString("MSG_SAVE_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVEAS_DATASHEET() As String
            Get
                Return ResourceManager.GetString("MSG_SAVEAS_DATASHEET", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVEAS_PARAMETER() As String
            Get
                Return ResourceManager.GetString("MSG_SAVEAS_PARAMETER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property NAME() As String
            Get
                Return ResourceManager.GetString("NAME", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property UNIT() As String
            Get
                Return ResourceManager.GetString("UNIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property VALUE() As String
            Get
                Return ResourceManager.GetString("VALUE", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
