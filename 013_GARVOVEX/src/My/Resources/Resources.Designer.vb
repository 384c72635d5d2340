Option Strict On
Option Explicit On


Namespace My.Resources
    
    '''<summary>
    '''  ローカル化された文字列などを検索するための、厳密に型指定されたリソース クラスです。
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"), _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(), _
     Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources

        Private resourceMan As Global.System.Resources.ResourceManager

        Private resourceCulture As Global.System.Globalization.CultureInfo

        '''<summary>
        '''  このクラスで使用されているキャッシュされた ResourceManager インスタンスを返します。
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)> _
        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("GARVOVEX.Resources", GetType(Resources).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  現在のスレッドの CurrentUICulture プロパティをオーバーライドします。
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

        Friend ReadOnly Property ERMSG1() As String
            Get
                Return ResourceManager.GetString("ERMSG1", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG101() As String
            Get
                Return ResourceManager.GetString("ERMSG101", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG11() As String
            Get
                Return ResourceManager.GetString("ERMSG11", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG111() As String
            Get
                Return ResourceManager.GetString("ERMSG111", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG112() As String
            Get
                Return ResourceManager.GetString("ERMSG112", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG12() As String
            Get
                Return ResourceManager.GetString("ERMSG12", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG2() As String
            Get
                Return ResourceManager.GetString("ERMSG2", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG21() As String
            Get
                Return ResourceManager.GetString("ERMSG21", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG22() As String
            Get
                Return ResourceManager.GetString("ERMSG22", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG23() As String
            Get
                Return ResourceManager.GetString("ERMSG23", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG24() As String
            Get
                Return ResourceManager.GetString("ERMSG24", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG25() As String
            Get
                Return ResourceManager.GetString("ERMSG25", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG31() As String
            Get
                Return ResourceManager.GetString("ERMSG31", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG32() As String
            Get
                Return ResourceManager.GetString("ERMSG32", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG33() As String
            Get
                Return ResourceManager.GetString("ERMSG33", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG41() As String
            Get
                Return ResourceManager.GetString("ERMSG41", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG51() As String
            Get
                Return ResourceManager.GetString("ERMSG51", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG52() As String
            Get
                Return ResourceManager.GetString("ERMSG52", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG61() As String
            Get
                Return ResourceManager.GetString("ERMSG61", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG62() As String
            Get
                Return ResourceManager.GetString("ERMSG62", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG63() As String
            Get
                Return ResourceManager.GetString("ERMSG63", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG71() As String
            Get
                Return ResourceManager.GetString("ERMSG71", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG72() As String
            Get
                Return ResourceManager.GetString("ERMSG72", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG81() As String
            Get
                Return ResourceManager.GetString("ERMSG81", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG82() As String
            Get
                Return ResourceManager.GetString("ERMSG82", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG901() As String
            Get
                Return ResourceManager.GetString("ERMSG901", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG91() As String
            Get
                Return ResourceManager.GetString("ERMSG91", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG911() As String
            Get
                Return ResourceManager.GetString("ERMSG911", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG912() As String
            Get
                Return ResourceManager.GetString("ERMSG912", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG92() As String
            Get
                Return ResourceManager.GetString("ERMSG92", resourceCulture)
            End Get
        End Property

        Friend ReadOnly Property ERMSG999() As String
            Get
                Return ResourceManager.GetString("ERMSG999", resourceCulture)
            End Get
        End Property

    End Module
End Namespace
