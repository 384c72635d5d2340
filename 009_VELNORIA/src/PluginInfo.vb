''' <summary>
''' アドインの情報を保持するクラス
''' </summary>
Public Class PluginInfo

#Region " メンバー変数の定義 "
    ''' <summary>
    ''' _location is the full DLL path returned by GetFiles, and _className is the full type name.
    ''' Both are set only by the private constructor and are read back by every CreateInstance
    ''' method.
    ''' </summary>
    Private _location As String
    Private _className As String
#End Region

#Region " 定数定義 "
    ''' <summary>
    ''' Folder under the executable's folder, joined with Path.Combine: C:\App becomes C:\App\addins.
    ''' </summary>
    Const FOLDER_ADDINS As String = "addins"
    ''' <summary>
    ''' The pattern passed to GetFiles, which searches only the top level of the addins folder and
    ''' not its subfolders.
    ''' </summary>
    Const DLL_EXT As String = "*.dll"
#End Region

#Region " コンストラクタ "
    ''' <summary>
    ''' コンストラクタ
    ''' </summary>
    Private Sub New(ByVal path As String, ByVal cls As String)
        MyBase.New()

        ' The constructor is private, so instances come only from FindAddin_Addin, after a DLL has
        ' been found to contain a matching class.
        _location = path
        _className = cls
    End Sub
#End Region

#Region " プロパティ "
    ''' <summary>
    ''' アドイン・DLLが見つかった時の、定型化された情報
    ''' </summary>
    Public ReadOnly Property Location() As String
        Get
            Return _location
        End Get
    End Property

    ''' <summary>
    ''' アドイン・インターフェイスを実装している、クラスの定型化された名前
    ''' </summary>
    Public ReadOnly Property ClassName() As String
        Get
            Return _className
        End Get
    End Property
#End Region

#Region " メソッド "

    ''' <summary>
    ''' 検索パスに存在するすべてのアドイン.dllをロードし、インターフェイスを実装している最新版を返す
    ''' </summary>
    ''' <param name="AddinType">実装を探すインターフェイスのタイプ</param>
    ''' <returns>見つかった最新バージョンのアドイン</returns>
    Public Shared Function FindAddin_Addin(ByVal AddinType As Type) As PluginInfo
        ' Returns Nothing when the addins folder is missing or no loadable DLL contains a matching
        ' class.
        Dim FilePath As String
        Dim TargetFiles() As String
        Dim strRet As PluginInfo = Nothing
        Dim verOfAssembly As Version = Nothing

        ' GetInterface below matches interfaces by this full name string, not by type identity.
        Dim tname As String = AddinType.FullName

        Const searchPath As String = FOLDER_ADDINS

        '''''''''''''''''''''''''''''''''''''''''''''''''
        ' では、このプログラム自体が存在するパスは？
        Dim ownLocation As String = System.IO.Path.GetDirectoryName( _
        System.Reflection.Assembly.GetExecutingAssembly.Location)
        '''''''''''''''''''''''''''''''''''''''''''''''''

        ''''''''''''''''''''''''''''''''''''''''''''''''
        ' 検索パスもフォルダとして存在しているか？
        Dim msg As String
        Dim fullPath As String = System.IO.Path.Combine(ownLocation, searchPath)

        ' Application.Exit only requests shutdown and does not stop this method, which still
        ' returns Nothing, so callers must handle a Nothing result.
        If Not System.IO.Directory.Exists(fullPath) Then
            msg = My.Resources.MSG_NOFOLDER_ADDINS
            MsgBox(msg, MsgBoxStyle.Exclamation)
            System.Windows.Forms.Application.Exit()
            Return Nothing
        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''

        '' 検索パスの中にあるDLLをすべて調べる
        TargetFiles = System.IO.Directory.GetFiles(fullPath, DLL_EXT)

        ' Any exception while loading a file or listing its types skips that whole DLL, so one
        ' broken file does not stop the search of the others.
        For Each FilePath In TargetFiles
            Try
                Dim testAssemble As System.Reflection.Assembly = _
                System.Reflection.Assembly.LoadFile(FilePath)

                For Each cls As Type In testAssemble.GetTypes() ' このDLLの中に含まれているクラス
                    ' 「パブリックな」クラスで「インターフェイスを実装しており」、「抽象クラスでない」か？
                    If cls.IsClass And cls.IsPublic And Not cls.IsAbstract And _
                    Not (cls.GetInterface(tname) Is Nothing) Then
                        '' 条件を満たしているなら、バージョンをチェックして、
                        '' より大きいならば「これだ」情報を保持しておく
                        If IsNothing(verOfAssembly) Then
                            ' The first matching class sets the baseline version. A later class in
                            ' the same assembly has an equal version and does not replace it.
                            verOfAssembly = testAssemble.GetName.Version
                            strRet = New PluginInfo(FilePath, cls.FullName)
                        ElseIf verOfAssembly < testAssemble.GetName.Version Then
                            verOfAssembly = testAssemble.GetName.Version
                            strRet = New PluginInfo(FilePath, cls.FullName)
                        End If
                    End If
                Next
            Catch exp As Exception
            End Try
        Next
        ' Holds the path and class of the highest-versioned match found across all files.
        Return strRet
    End Function


    ''' <summary>
    ''' プラグインをロードし、ホストをセットした状態でインスタンスを返す
    ''' </summary>
    ''' <param name="host">ロードされたクラスに提供するホスト</param>
    Public Function CreateInstance(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.ICYVILOR
        ' Any failure returns Nothing, including a class name that is not found, a type that does
        ' not implement ICYVILOR, or a Host setter that throws. Host is set before returning, so
        ' callers get a connected instance.
        Try
            ' Loads the DLL again from the stored path on every call, so only the path and class
            ' name need to be kept between the search and creation.
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            ' Assembly.CreateInstance uses the public parameterless constructor, so a plugin class
            ' without one ends in the Catch and returns Nothing.
            Dim cmpn As YSSAddin.ICYVILOR = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.ICYVILOR)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern for IGARVOVEX. Callers must use the method that matches the interface this
    ''' PluginInfo was found with, or the cast fails and Nothing is returned.
    ''' </summary>
    Public Function CreateInstance_CMP(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.IGARVOVEX
        Try
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            Dim cmpn As YSSAddin.IGARVOVEX = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.IGARVOVEX)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Matches CreateInstance except for the target interface, which is ISOLRELIX.
    ''' </summary>
    Public Function CreateInstance_EVT(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.ISOLRELIX
        Try
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            Dim cmpn As YSSAddin.ISOLRELIX = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.ISOLRELIX)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same load, create, cast and Host steps, cast to ITELDATOR.
    ''' </summary>
    Public Function CreateInstance_MOD(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.ITELDATOR
        Try
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            Dim cmpn As YSSAddin.ITELDATOR = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.ITELDATOR)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same steps with IELLEZA. A class found for a different interface fails the cast
    ''' here and returns Nothing.
    ''' </summary>
    Public Function CreateInstance_PAR(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.IELLEZA
        Try
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            Dim cmpn As YSSAddin.IELLEZA = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.IELLEZA)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Uses the same steps with ISYVEVIA. Host is assigned before returning, so any code in the
    ''' plugin's Host setter runs inside this Try.
    ''' </summary>
    Public Function CreateInstance_MNT(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.ISYVEVIA
        Try
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            Dim cmpn As YSSAddin.ISYVEVIA = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.ISYVEVIA)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same steps with IYSS_BLK, and returns Nothing on any failure.
    ''' </summary>
    Public Function CreateInstance_BLK(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.IYSS_BLK
        Try
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            Dim cmpn As YSSAddin.IYSS_BLK = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.IYSS_BLK)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Uses the same steps with IYSS_YSP, and returns Nothing on any failure.
    ''' </summary>
    Public Function CreateInstance_YSP(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.IYSS_YSP
        Try
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            Dim cmpn As YSSAddin.IYSS_YSP = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.IYSS_YSP)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same steps with ITELDATEC, and returns Nothing on any failure.
    ''' </summary>
    Public Function CreateInstance_CNV(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.ITELDATEC
        Try
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            Dim cmpn As YSSAddin.ITELDATEC = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.ITELDATEC)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Uses the same steps with ILANNOMEX. As with the others, a Nothing result covers load,
    ''' creation, cast and Host errors alike.
    ''' </summary>
    Public Function CreateInstance_CHK(ByVal host As YSSAddin.IYSS_Host) As YSSAddin.ILANNOMEX
        Try
            Dim testAssemble As System.Reflection.Assembly = _
            System.Reflection.Assembly.LoadFile(Me.Location)
            Dim cmpn As YSSAddin.ILANNOMEX = CType(testAssemble.CreateInstance(Me.ClassName), YSSAddin.ILANNOMEX)
            cmpn.Host = host
            Return cmpn
        Catch ex As Exception
            Return Nothing
        End Try
    End Function


#End Region

End Class
