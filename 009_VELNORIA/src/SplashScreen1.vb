''' <summary>
''' At splash display, clears old communication logs: Shown builds the Temp folder path under the
''' local application data folder and passes it to DeleteCommunicationLogFile. That method turns the
''' log name pattern into a wildcard, returns if the folder is missing, and deletes each match whose
''' last write time plus two days is earlier than now. For example, a log written three days ago is
''' deleted, while one written yesterday is kept. Errors on a single file are swallowed, so the loop
''' continues with the remaining files.
''' </summary>
Public NotInheritable Class SplashScreen1

    Private Sub SplashScreen1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub SplashScreen1_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

        '通信ログのゴミ溜まり防止のため
        'アプリケーションデータフォルダの下のTempディレクトリの2日前のファイル削除を行う
        'TEMP下の2日前以前の通信ログファイルをすべて削除（ファイル名：CommLog_*.l）
        Dim oSCheck As OSCheck
        Dim ile_path As String
        oSCheck = New OSCheck

        '通信ログファイル出力先を設定
        ile_path = oSCheck.GetLocalApplicationDataFolder()

        Dim dir As String
        dir = System.IO.Path.Combine(ile_path, "Temp")

        'Tempフォルダの2日前以前の通信ログファイルをすべて削除（ファイル名：CommLog_*.l）
        Call DeleteCommunicationLogFile(dir)

    End Sub

    ''' <summary>
    ''' 通信ログファイルの削除
    ''' </summary>
    ''' <param name="DirPath">ディレクトリパス</param>
    ''' <remarks>アプションデータ下のTempディレクトリの通信ログファイルを削除する機能</remarks>
    Friend Sub DeleteCommunicationLogFile(ByVal DirPath As String)

        Dim tarDay As DateTime
        tarDay = Now.AddDays(-2)
        ' The log file-name pattern's @DATETIME@ token becomes a wildcard, so GetFiles matches
        ' every timestamped log.
        Dim fileSpec As String = COMM_LOGFILENAME.Replace("@DATETIME@", "*")

        If Not System.IO.Directory.Exists(DirPath) Then
            Return
        End If

        Dim arrfileName As String() = System.IO.Directory.GetFiles(DirPath, fileSpec)

        For i As Integer = 0 To arrfileName.Length - 1
            Try
                Dim lastDay As DateTime = System.IO.File.GetLastWriteTime(arrfileName(i))
                If lastDay.AddDays(2) < Now Then
                    System.IO.File.Delete(arrfileName(i))
                End If
            Catch ex As Exception

            End Try
        Next

    End Sub

End Class
