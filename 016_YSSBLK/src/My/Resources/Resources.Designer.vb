Option Strict On
Option Explicit On

Imports System

Namespace My.Resources
    
    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),  _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()>  _
    Friend Module Resources
        
        Private resourceMan As Global.System.Resources.ResourceManager
        
        Private resourceCulture As Global.System.Globalization.CultureInfo
        
        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("YSS_BLK.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property CONTROLBLOCK_TAB_BSC1() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_BSC1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property CONTROLBLOCK_TAB_BSC2() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_BSC2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property CONTROLBLOCK_TAB_CSC() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_CSC", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property CONTROLBLOCK_TAB_OUTPUT() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_OUTPUT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property CONTROLBLOCK_TAB_SSC() As String
            Get
                Return ResourceManager.GetString("CONTROLBLOCK_TAB_SSC", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property CYCLE_CNT() As String
            Get
                Return ResourceManager.GetString("CYCLE_CNT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property MSG_ERR_COMMCONDITION() As String
            Get
                Return ResourceManager.GetString("MSG_ERR_COMMCONDITION", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property MSG_ERROR_INPUT() As String
            Get
                Return ResourceManager.GetString("MSG_ERROR_INPUT", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property MSG_NOTFOUND_BMP() As String
            Get
                Return ResourceManager.GetString("MSG_NOTFOUND_BMP", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property MSG_QUESTION_RUN() As String
            Get
                Return ResourceManager.GetString("MSG_QUESTION_RUN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property SECOND() As String
            Get
                Return ResourceManager.GetString("SECOND", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property ShowModeMsg_Inside() As String
            Get
                Return ResourceManager.GetString("ShowModeMsg_Inside", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への参照を查峩す。
        '''</summary>
        Friend ReadOnly Property ShowModeMsg_Scaling() As String
            Get
                Return ResourceManager.GetString("ShowModeMsg_Scaling", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  エントリの貫次の文字列への參照を查峩す。
        '''</summary>
        Friend ReadOnly Property XML_ATTR() As String
            Get
                Return ResourceManager.GetString("XML_ATTR", resourceCulture)
            End Get
        End Property
    End Module
End Namespace
