Imports System.IO

Public Class OSCheck

    Public Sub New()
    End Sub

    '-------------------------------------------------------------------------------
    ' OSはVista Or Seven 以降かのチェック

    Public Function IsVistaLator() As Boolean

        ' Major version 6 or higher counts as Vista or later, so a system reporting 5.1 returns
        ' False.
        Dim ov As OperatingSystem = Environment.OSVersion
        ' (Windows Vista以降であれば"TRUE")
        Return ov.Version.Major >= 6

    End Function
    Public Function GetLocalApplicationDataFolder() As String
        ' Before Vista the folder holding the executable is returned instead, so the data is kept
        ' beside the program.
        If IsVistaLator() = False Then
            Return Path.GetDirectoryName(Application.ExecutablePath)
        End If
        ' The per-user local application data folder joined with the product name; nothing here
        ' creates the folder.
        Dim download As [String] = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData)
        Dim ProductName As [String] = Application.ProductName
        Return Path.Combine(download, ProductName)
    End Function
    Public Function GetMyDocumentsFolder() As String
        If IsVistaLator() = False Then
            Return Path.GetDirectoryName(Application.ExecutablePath)
        End If
        ' Personal is the user's documents folder, combined with the product name in the same way
        ' as above.
        Dim download As [String] = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Dim ProductName As [String] = Application.ProductName
        Return Path.Combine(download, ProductName)
    End Function

End Class
