Option Strict On
Option Explicit On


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
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("CYVILOR.Resources", GetType(Resources).Assembly)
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

        Friend ReadOnly Property ALLEXCHANGE_MSG() As String
            Get
                Return ResourceManager.GetString("ALLEXCHANGE_MSG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CATEGORY_COLOR() As String
            Get
                Return ResourceManager.GetString("CATEGORY_COLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CATEGORY_INPUTMODE() As String
            Get
                Return ResourceManager.GetString("CATEGORY_INPUTMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_BSC1() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_BSC1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_BSC2() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_BSC2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_CSC() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_CSC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_OUTPUT() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_OUTPUT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property CONTROLBLOCK_TAB_SSC() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_SSC", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_BACKCOLOR() As String
            Get
                Return ResourceManager.GetString("DESC_BACKCOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_COMMANDCOLOR() As String
            Get
                Return ResourceManager.GetString("DESC_COMMANDCOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_COMMENTCOLOR() As String
            Get
                Return ResourceManager.GetString("DESC_COMMENTCOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_2LOOP() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_2LOOP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_CAS() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_CAS", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_NOTHING() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_NOTHING", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_SELECTOR() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_SELECTOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_CTR_SINGLE() As String
            Get
                Return ResourceManager.GetString("DESC_CTR_SINGLE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_DISABLECOLOR() As String
            Get
                Return ResourceManager.GetString("DESC_DISABLECOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_FORECOLOR() As String
            Get
                Return ResourceManager.GetString("DESC_FORECOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_INPUTMODE() As String
            Get
                Return ResourceManager.GetString("DESC_INPUTMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DESC_LABELCOLOR() As String
            Get
                Return ResourceManager.GetString("DESC_LABELCOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DISPNAME_BACKCOLOR() As String
            Get
                Return ResourceManager.GetString("DISPNAME_BACKCOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DISPNAME_COMMANDCOLOR() As String
            Get
                Return ResourceManager.GetString("DISPNAME_COMMANDCOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DISPNAME_COMMENTCOLOR() As String
            Get
                Return ResourceManager.GetString("DISPNAME_COMMENTCOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DISPNAME_DISABLECOLOR() As String
            Get
                Return ResourceManager.GetString("DISPNAME_DISABLECOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DISPNAME_FORECOLOR() As String
            Get
                Return ResourceManager.GetString("DISPNAME_FORECOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DISPNAME_INPUTMODE() As String
            Get
                Return ResourceManager.GetString("DISPNAME_INPUTMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property DISPNAME_LABELCOLOR() As String
            Get
                Return ResourceManager.GetString("DISPNAME_LABELCOLOR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDTEXT_ERR() As String
            Get
                Return ResourceManager.GetString("FINDTEXT_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property FINDTEXT_ERR_NOHIT() As String
            Get
                Return ResourceManager.GetString("FINDTEXT_ERR_NOHIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property JUMP_ERR() As String
            Get
                Return ResourceManager.GetString("JUMP_ERR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_2BYTE_USED() As String
            Get
                Return ResourceManager.GetString("MSG_2BYTE_USED", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_2BYTE_USED_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_2BYTE_USED_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CHGCONTROLMODE() As String
            Get
                Return ResourceManager.GetString("MSG_CHGCONTROLMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_COMPILEERROR() As String
            Get
                Return ResourceManager.GetString("MSG_COMPILEERROR", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CTLMODEErr() As String
            Get
                Return ResourceManager.GetString("MSG_CTLMODEErr", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_CTLMODEERR_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_CTLMODEERR_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DIFF_CTLMODE() As String
            Get
                Return ResourceManager.GetString("MSG_DIFF_CTLMODE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_DOWNLOADCANCEL() As String
            Get
                Return ResourceManager.GetString("MSG_DOWNLOADCANCEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_HASH_NG() As String
            Get
                Return ResourceManager.GetString("MSG_HASH_NG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_HASH_OK() As String
            Get
                Return ResourceManager.GetString("MSG_HASH_OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_NOTFOUND_BMP() As String
            Get
                Return ResourceManager.GetString("MSG_NOTFOUND_BMP", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PASTELIMIT() As String
            Get
                Return ResourceManager.GetString("MSG_PASTELIMIT", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_PROGRAMCHECK_OK() As String
            Get
                Return ResourceManager.GetString("MSG_PROGRAMCHECK_OK", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SAVECANCEL() As String
            Get
                Return ResourceManager.GetString("MSG_SAVECANCEL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SIZE_OVER() As String
            Get
                Return ResourceManager.GetString("MSG_SIZE_OVER", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_SIZE_OVER_DOWNLOAD() As String
            Get
                Return ResourceManager.GetString("MSG_SIZE_OVER_DOWNLOAD", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_UPDATE() As String
            Get
                Return ResourceManager.GetString("MSG_UPDATE", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property MSG_UPDATE2() As String
            Get
                Return ResourceManager.GetString("MSG_UPDATE2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegiTTip1() As String
            Get
                Return ResourceManager.GetString("RegiTTip1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property RegiTTip2() As String
            Get
                Return ResourceManager.GetString("RegiTTip2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_COL() As String
            Get
                Return ResourceManager.GetString("STATUS_COL", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property STATUS_ROW() As String
            Get
                Return ResourceManager.GetString("STATUS_ROW", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property TITLEMSG() As String
            Get
                Return ResourceManager.GetString("TITLEMSG", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property XML_ATTR() As String
            Get
                Return ResourceManager.GetString("XML_ATTR", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
