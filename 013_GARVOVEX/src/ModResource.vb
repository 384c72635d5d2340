''' <summary>
''' Returns a named resource string by creating a new ResourceManager on every call, using the
''' project's resource base name and the executing assembly.
''' </summary>
Module ModResource
    Public Function gfnc_sGetResource(ByVal sName As String) As String
        'リソースからメッセージを取得します
        Dim rs As New System.Resources.ResourceManager _
            (My.Resources.ResourceManager.BaseName, _
            System.Reflection.Assembly.GetExecutingAssembly)
        '読み込み
        Dim str As String = rs.GetString(sName)
        gfnc_sGetResource = str
    End Function
End Module
