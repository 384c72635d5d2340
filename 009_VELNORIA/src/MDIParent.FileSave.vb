' Saves the editor's data into one archive file and hosts the communication hooks that plugins
' reach through the host interface. FileSave rejects a read-only target and then calls Export_All.
' Export_All writes each data kind to a sibling file of _FilePath through the Save* helpers.
' Compression then packs each sibling into the archive and deletes it. The ModifiedCheck_*
' routines gather edited data from open plugin windows into a YSS_Data and flip a kind's flag in
' SaveType when the user cancels, and UpdataModifiedAllWindow tells the plugins which kinds were
' saved. The communication part creates the Communication object, routes its completion events by
' SourceId to the form or a plugin, and exposes settings and time and float helpers.
Imports System.IO

Partial Public Class MDIParent
    Implements YSSAddin.IYSS_Host

#Region "File Save"

    '--------------------------------------------------------------------------------
    '   機能：ファイルセーブ処理
    '   引数：SaveFileName  :   保存ファイル名
    '         SaveYSS_DATA  :   保存するファイルのデータクラス
    '　     　SaveType      :   保存するデータ
    '   戻値：True/False    :   True=成功、False=失敗
    '--------------------------------------------------------------------------------
    Friend Function FileSave(ByVal SaveFileName As String, _
                             ByVal SaveYSS_DATA As YSS_Data, _
                             ByVal SaveType As FileType) As Boolean
        ' bolReturn starts False and is read in Finally, so the saved data is copied into
        ' m_YSS_Data only when the whole save reached True.
        Dim bolReturn As Boolean

        Try
            '書込み属性の有無を判定
            If System.IO.File.Exists(SaveFileName) = True Then
                Dim fa As System.IO.FileAttributes
                fa = System.IO.File.GetAttributes(SaveFileName)
                If (fa And FileAttributes.ReadOnly) = FileAttributes.ReadOnly Then
                    MsgBox(My.Resources.MSG_ERR_FILE_SAVE_READONLY, MsgBoxStyle.Exclamation)
                    Return (False)
                End If
            End If

            'FileMode決定
            Dim FileMode As System.IO.FileMode = Nothing
            ' The mode decides how Compression creates an archive that does not exist yet, and
            ' whether a failed Compression deletes it. Only a CreateNew archive, made by this
            ' save, is removed, so a file that existed before is not deleted on error.
            If System.IO.File.Exists(SaveFileName) = True Then
                FileMode = System.IO.FileMode.Truncate
            Else
                FileMode = System.IO.FileMode.CreateNew
            End If

            'プログレス開始
            ProgressBar_Start(100, ProgressMode.FileSave, SaveFileName, 10)

            'Export
            bolReturn = Export_All(SaveYSS_DATA, FileMode)

            'ユーザープログラム名をパラメータへ書込み
            If SaveType And FileType.Program Then
                Dim PNO_PROG As Integer = 0
                Dim rtn As Integer
                ' SaveType is a flag set, so And tests the Program bit. The parameter number of
                ' PNO_PROG is looked up for the data's parameter version, and the user program
                ' name is then written into that parameter.
                rtn = pluginYSP.GetParmNoByName(PNO_PROG, "PNO_PROG", SaveYSS_DATA.SystemData.USE_PARA_VER)
                rtn = pluginYSP.SetWritePara(PNO_PROG, SaveYSS_DATA.SystemData.UserProgramName, False, SaveYSS_DATA.SystemData.USE_PARA_VER)
            End If

            ' The five candidate files share the base path up to and including its last dot; the
            ' fifth slot is filled below according to the program kind.
            If bolReturn = True Then
                '1ファイル圧縮
                Dim DelFiles() As String = {_FilePath.Substring(0, InStrRev(_FilePath, ".")) & "sys", _
                                            _FilePath.Substring(0, InStrRev(_FilePath, ".")) & "dat", _
                                            _FilePath.Substring(0, InStrRev(_FilePath, ".")) & "par", _
                                            _FilePath.Substring(0, InStrRev(_FilePath, ".")) & "evt", _
                                            ""}
                ' Program_Type 0 picks the text program file and any other value the module
                ' program file, matching the choice Export made when writing.
                If SaveYSS_DATA.SystemData.Program_Type = 0 Then
                    'テキストプログラム
                    DelFiles(4) = _FilePath.Substring(0, InStrRev(_FilePath, ".")) & "txt"
                Else
                    'モジュールプログラム
                    DelFiles(4) = _FilePath.Substring(0, InStrRev(_FilePath, ".")) & "mod"
                End If

                ' Each sibling that exists is packed into the archive and then deleted. Once one
                ' packing fails, later files are no longer packed but are still deleted. The
                ' progress bar moves once per entry, which is five steps here because every slot
                ' is filled.
                For intLowerBound = 0 To UBound(DelFiles)
                    If DelFiles(intLowerBound) <> "" Then
                        If System.IO.File.Exists(DelFiles(intLowerBound)) = True Then
                            '圧縮処理
                            If bolReturn = True AndAlso Compression(SaveFileName, DelFiles(intLowerBound), FileMode) = False Then
                                bolReturn = False
                            End If
                            '削除処理（Openになっていたりする場合失敗するので注意）
                            File.Delete(DelFiles(intLowerBound))
                        End If
                        'プログレスバー更新
                        ProgressBar_Reflesh(1)
                    End If
                Next intLowerBound

                ' Flags are cleared, names updated and plugins notified only after every file was
                ' packed, so a partial save leaves the data marked as modified.
                If bolReturn = True Then
                    SaveYSS_DATA.Modified = False         '変更フラグ(セーブ時にフラグを落としておく)
                    SaveYSS_DATA.Upload = False
                    SaveYSS_DATA.NewProgram = False
                    ' Only the file name without its folder is kept, both for the window title and
                    ' in the data.
                    Me.FileName = System.IO.Path.GetFileName(SaveFileName) 'ウィンドウタイトル
                    SaveYSS_DATA.FileName = Me.FileName         'ファイル名

                    '　変更フラグを全てのデータに伝搬させる
                    UpdataModifiedAllWindow(SaveType)
                End If
            End If

            'プログレスバー更新
            ProgressBar_Reflesh(1)

            Return (bolReturn)
        Catch ex As Exception
            ' Any exception ends the save as failed, and Finally still runs.
            Return (False)
        Finally
            ' Finally runs on every exit, including the Returns above. The progress bar is
            ' therefore closed, and the plugin's sampling buffer refreshed, whether or not the
            ' save worked.
            If bolReturn = True Then    '成功のときだけ保存データへコピー
                m_YSS_Data = SaveYSS_DATA
            End If

            'プログレス終了
            ProgressBar_End()

            '追加のチェック　WorkData->PARのサンプリングバッファへコピー
            If Not IsNothing(pluginPAR) Then
                pluginPAR.SetWorkData()
            End If
        End Try
    End Function

    '----------------------------------------------
    ' 名称　: ModifiedCheck_DataSheet
    '----------------------------------------------
    Private Sub ModifiedCheck_DataSheet(ByRef SaveType As FileType, _
                                        ByVal IsWorkData As Boolean, _
                                        ByRef tmp_YSS_Data As YSS_Data)
        ' Runs only when DataSheet is among the kinds to save, the plugin is loaded, the data is
        ' work data and the data sheet window is running.
        If SaveType And FileType.DataSheet Then                     'DataSheeの保存が必要かチェック
            If Not IsNothing(pluginPAR) Then                        'プラグイン読込済
                If IsWorkData And pluginPAR.IsDataSheetRun Then     '窓を開いて、変更データの確認を行う
                    ' If the user confirms, the window's current work data replaces the sheet data
                    ' to be saved.
                    If pluginPAR.ModifiedCheck(False, Me.Text) = True Then      '実行
                        tmp_YSS_Data.DataSheetData = pluginPAR.GetWorkData_DS(False)
                    Else                                                        'キャンセル 保存データにToBeを残しておく
                        ' The outer If guarantees the DataSheet bit is set, so Xor clears it. This
                        ' removes the sheet from this save in the caller's ByRef SaveType.
                        SaveType = CType(SaveType Xor FileType.DataSheet, FileType)   '保存Fileの対象から外す
                        MsgBox(My.Resources.MSG_ABORT_SAVE_DAT, MsgBoxStyle.Information)
                    End If
                End If
            End If
        End If
    End Sub

    '--------------------------------------------------------------------------------
    '   機能：Parameterデータの保存
    '   引数：tmp_YSS_Data  :   保存するデータクラス
    '備考　：この関数内で取得し、tmp_YSS_Dataに格納
    '       　Paraはデータシートと違いGoodにしかならない（バックアップはTextデータにPara更新を強制する）
    '--------------------------------------------------------------------------------
    Private Sub ModifiedCheck_Parameter(ByRef SaveType As FileType, _
                                        ByVal IsWorkData As Boolean, _
                                        ByRef tmp_YSS_Data As YSS_Data)
        ' Execute becomes False only when the parameter window is open for work data while the
        ' Parameter flag is not set. In that case the data from before editing is saved instead of
        ' the live values. With no plugin loaded Execute stays True, so pluginPAR is not touched
        ' when it is Nothing.
        Dim Execute As Boolean = True

        If Not IsNothing(pluginPAR) Then
            If IsWorkData And pluginPAR.IsParameterRun Then
                If (SaveType And FileType.Parameter) = 0 Then   '窓は開いているがデータを変更しないとき
                    Execute = False
                End If
            End If
        End If
        If Execute = False Then
            tmp_YSS_Data.ParameterData = pluginPAR.GetBeforeEditData
        Else
            ' Otherwise the parameter set is read through GetParaDataDLL for the data's parameter
            ' version. SaveType is never changed here, so parameters are not dropped from the save
            ' by this routine.
            GetParaDataDLL(tmp_YSS_Data.ParameterData, tmp_YSS_Data.SystemData.USE_PARA_VER)
        End If
    End Sub


    '--------------------------------------------------------------------------------
    '   機能：EventDataデータの保存
    '   引数：tmp_YSS_Data  :   保存するデータクラス
    '--------------------------------------------------------------------------------
    Private Sub ModifiedCheck_Event(ByRef SaveType As FileType, _
                                    ByVal IsWorkData As Boolean, _
                                    ByRef tmp_YSS_Data As YSS_Data)
        ' This follows the data sheet check. On confirm the event window's work data is taken. On
        ' cancel the EventData bit, known to be set here, is cleared and the user is informed.
        If SaveType And FileType.EventData Then                     'EventDataの保存が必要かチェック
            If Not IsNothing(pluginEVT) Then                        'プラグイン読込済
                If IsWorkData And pluginEVT.IsRun Then              '窓を開いて、変更データの確認を行う
                    If pluginEVT.ModifiedCheck(False) = True Then   '実行
                        tmp_YSS_Data.EventsData = pluginEVT.GetWorkData(False)
                    Else                                            'キャンセル 保存データにToBeを残しておく
                        SaveType = CType(SaveType Xor FileType.EventData, FileType)   '保存Fileの対象から外す
                        MsgBox(My.Resources.MSG_ABORT_SAVE_EVT, MsgBoxStyle.Information)
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub ModifiedCheck_TextProgram(ByRef SaveType As FileType, _
                                          ByVal IsWorkData As Boolean, _
                                          ByRef tmp_YSS_Data As YSS_Data)
        Dim ModifyExist As Boolean
        If Not IsNothing(pluginTXT) Then
            If IsWorkData And pluginTXT.IsRun Then
                ' The open text window is compared against the current m_YSS_Data text and control
                ' functions. On confirm the text, control functions and user program name are
                ' taken from the window.
                If pluginTXT.ModifiedCheck(YSSAddin.ICYVILOR.ModiChkType.FileSave, ModifyExist, "VELNORIA", False, m_YSS_Data.TextProgramData, m_YSS_Data.ControlFunc) Then
                    tmp_YSS_Data.TextProgramData = pluginTXT.GetWorkData(False)
                    tmp_YSS_Data.ControlFunc = pluginTXT.GetWorkControlFunc
                    tmp_YSS_Data.SystemData.UserProgramName = pluginTXT.UserProgramname
                Else                                            'キャンセル 保存データにToBeを残しておく
                    ' On cancel the Program flag is flipped with Xor in the caller's SaveType, and
                    ' the user is told the program was not saved.
                    SaveType = CType(SaveType Xor FileType.Program, FileType)   '保存Fileの対象から外す
                    MsgBox(My.Resources.MSG_ABORT_SAVE_TXT, MsgBoxStyle.Information)
                End If
            End If
        End If
    End Sub

    Private Sub ModifiedCheck_ModuleProgram(ByRef SaveType As FileType, _
                                          ByVal IsWorkData As Boolean, _
                                          ByRef tmp_YSS_Data As YSS_Data)
        If Not IsNothing(pluginMOD) Then                            'プラグイン読込済
            If IsWorkData And pluginMOD.IsRun Then                  '窓が開いている Or Revertファイルから読み込んだデータが有るとき
                ' On confirm, tmp_YSS_Data's control function, sheet and parts fields are handed
                ' to the module plugin's GetWorkData, and its user program name is copied. On
                ' cancel the Program flag is flipped, as in the text check.
                If pluginMOD.ModifiedCheck(YSSAddin.ITELDATOR.ModiChkType.PreFilePath, True) = True Then       '実行
                    pluginMOD.GetWorkData(False, tmp_YSS_Data.ControlFunc, tmp_YSS_Data.Module_SheetInfo, tmp_YSS_Data.Module_PartsInfo)
                    tmp_YSS_Data.SystemData.UserProgramName = pluginMOD.UserProgramname
                Else                                                'キャンセル 保存データにToBeを残しておく
                    SaveType = CType(SaveType Xor FileType.Program, FileType)   '保存Fileの対象から外す
                    MsgBox(My.Resources.MSG_ABORT_SAVE_MOD, MsgBoxStyle.Information)
                End If
            End If
        End If
    End Sub

    '--------------------------------------------------------------------------------
    '   機能：更新処理に伴って、ToBeファイルの開放と同時に修正をFixにする(新なFilePathも取得)
    '　 備考：各クラスのToBeをGoodに更新 SavedToBeToGoodNewFilePath
    '--------------------------------------------------------------------------------
    Private Sub UpdataModifiedAllWindow(ByVal SaveType As FileType)
        ' Each flag still set after the ModifiedCheck routines marks a kind that was written, and
        ' the matching plugin window, if running, is told through Saved.
        If SaveType And FileType.DataSheet Then                     'DataSheetの内容が保存された
            If pluginPAR.IsDataSheetRun = True Then
                pluginPAR.Saved(YSSAddin.IELLEZA.SavedType.DataSheetForm)
            End If
        End If
        If SaveType And FileType.Parameter Then                    'ParameterDataの内容が保存された
            If pluginPAR.IsParameterRun = True Then
                pluginPAR.Saved(YSSAddin.IELLEZA.SavedType.ParameterForm)
            End If
        End If
        If SaveType And FileType.EventData Then                     'EventDataの内容が保存された
            If pluginEVT.IsRun = True Then
                pluginEVT.Saved()
            End If
        End If
        ' Program covers both program editors, so whichever of the module and text windows is
        ' running gets notified.
        If SaveType And FileType.Program Then                       'プログラムの内容が保存された
            If Not IsNothing(pluginMOD) AndAlso pluginMOD.IsRun = True Then
                pluginMOD.Saved()
            End If
            If Not IsNothing(pluginTXT) AndAlso pluginTXT.IsRun = True Then
                pluginTXT.Saved()
            End If
        End If
    End Sub

    'ファイルのエクスポート==================================================================
    Private Function Export(ByVal FileType As FileType, ByVal ZipFilePath As String, ByRef TmpData As YSS_Data) As Boolean
        Dim clsIO As New clsFileIO
        Dim AddfilePath As String

        ' Each case writes one data kind to a sibling of ZipFilePath, replacing the text after the
        ' last dot with its own extension. For "C:\a\prog.yss", InStrRev gives 10, Substring(0,
        ' 10) is "C:\a\prog." and the system file becomes "C:\a\prog.sys". Without a dot, InStrRev
        ' is 0 and only the bare extension remains.
        Select Case FileType
            Case FileType.SystemData
                AddfilePath = ZipFilePath.Substring(0, InStrRev(ZipFilePath, ".")) & "sys"
                '保存処理
                If SaveSystemData(AddfilePath, clsIO, TmpData) = False Then
                    Return (False)
                End If

            Case FileType.DataSheet
                AddfilePath = ZipFilePath.Substring(0, InStrRev(ZipFilePath, ".")) & "dat"
                '保存処理
                If SaveDataSheetData(AddfilePath, clsIO, TmpData) = False Then
                    Return (False)
                End If

            Case FileType.Parameter

                AddfilePath = ZipFilePath.Substring(0, InStrRev(ZipFilePath, ".")) & "par"
                '保存処理
                If SaveParameterData(AddfilePath, clsIO, TmpData) = False Then
                    Return (False)
                End If

            Case FileType.EventData
                AddfilePath = ZipFilePath.Substring(0, InStrRev(ZipFilePath, ".")) & "evt"
                '保存処理
                If SaveEventData(AddfilePath, clsIO, TmpData) = False Then
                    Return (False)
                End If

            Case FileType.Program

                ' The program kind stored in the system data decides between the text and module
                ' writers, and so which extension is used.
                If TmpData.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Text Then    'テキストプログラム
                    AddfilePath = ZipFilePath.Substring(0, InStrRev(ZipFilePath, ".")) & "txt"
                    '保存処理
                    If SaveTextProgram(AddfilePath, clsIO, TmpData) = False Then
                        Return (False)
                    End If
                Else       'モジュールプログラム
                    AddfilePath = ZipFilePath.Substring(0, InStrRev(ZipFilePath, ".")) & "mod"
                    '保存処理
                    If SaveModuleProgram(AddfilePath, clsIO, TmpData) = False Then  '保存処理 
                        Return (False)
                    End If
                End If

        End Select
        ' This line is also reached for a FileType with no matching Case, so each call that does
        ' not fail moves the progress bar one step.
        ProgressBar_Reflesh(1)
        Return (True)
    End Function

    Private Function Export_All(ByRef TmpData As YSS_Data, ByVal FileCreateMode As FileMode) As Boolean
        Dim [type] As FileType
        For I As Integer = 0 To 4   'Program Typeの数分ループ
            [type] = CInt(Math.Pow(2, CDbl(I)))
            If Export([type], _FilePath, TmpData) = False Then
                Return (False)
            End If
        Next
        Return (True)
    End Function

    Private Function Compression(ByVal ZipFilePath As String, ByVal AddFilePath As String, ByVal FileCreateMode As FileMode) As Boolean
        Dim dtZipFile As ZipFile = Nothing
        Try
            'ファイルが存在しない場合は新規作成するか
            If File.Exists(ZipFilePath) = True Then
                dtZipFile = New ZipFile(ZipFilePath)
            Else

                dtZipFile = New ZipFile(ZipFilePath, FileCreateMode)
            End If
            '同名のエントリーの有無チェック
            Dim intEntry As Integer = dtZipFile.CheckFileExists(AddFilePath, True)
            ' An entry with the same name is removed first, so saving again replaces each part
            ' instead of adding a second copy. A result of -1 is treated as no such entry.
            If intEntry <> -1 Then
                '重複エントリーの削除
                dtZipFile.Remove(intEntry)
            End If
            '追加
            dtZipFile.Add(AddFilePath)
            ' The sibling is deleted once packed. FileSave's later File.Delete on the same path
            ' does nothing when the file is already gone.
            File.Delete(AddFilePath)                '追加したデータは消す

            Return (True)
        Catch ex As Exception
            ' On error the user is warned and the function falls through to the Boolean default,
            ' False. An archive created by this call in CreateNew mode is deleted, so no
            ' half-written file remains.
            MsgBox(My.Resources.MSG_ERR_FILEOUTPUT, MsgBoxStyle.Exclamation)
            If FileCreateMode = FileMode.CreateNew Then
                File.Delete(ZipFilePath)            '書込み中にエラーが発生した場合ゴミファイルを削除
            End If
        Finally
            ' Close runs on success and on failure alike, releasing the archive file.
            If Not IsNothing(dtZipFile) Then
                dtZipFile.Close()
            End If
        End Try
    End Function

    'ファイルSave　各処理
    Private Function SaveSystemData(ByVal strFilePath As String, ByVal clsIO As clsFileIO, ByRef Tmpdata As YSS_Data) As Boolean
        ' bolReturn becomes True only after the write succeeded, so Finally deletes the target
        ' both on a False write result and on an exception. The other Save helpers below follow
        ' the same pattern.
        Dim bolReturn As Boolean = False
        Try
            If clsIO.SystemDataWrite(strFilePath, Tmpdata.SystemData) = False Then
                Return (False)
            End If
            bolReturn = True
            Return (True)
        Catch ex As Exception
            Return (False)
        Finally
            If bolReturn = False Then
                File.Delete(strFilePath)    '書込み失敗の場合作成したファイルを削除
            End If
        End Try
    End Function

    Private Function SaveDataSheetData(ByVal strFilePath As String, ByVal clsIO As clsFileIO, ByRef Tmpdata As YSS_Data) As Boolean
        Dim bolReturn As Boolean = False
        Try
            If clsIO.DataSheetWrite(strFilePath, Tmpdata.DataSheetData) = False Then
                Return (False)
            End If
            bolReturn = True
            Return (True)
        Catch ex As Exception
            Return (False)
        Finally
            If bolReturn = False Then
                File.Delete(strFilePath)    '書込み失敗の場合作成したファイルを削除
            End If
        End Try

    End Function

    Private Function SaveParameterData(ByVal strFilePath As String, ByVal clsIO As clsFileIO, ByRef Tmpdata As YSS_Data) As Boolean
        Dim bolReturn As Boolean = False
        Try
            If clsIO.ParameterWrite(strFilePath, Tmpdata.ParameterData) = False Then
                Return (False)
            End If
            bolReturn = True
            Return (True)
        Catch ex As Exception
            Return (False)
        Finally
            If bolReturn = False Then
                File.Delete(strFilePath)    '書込み失敗の場合作成したファイルを削除
            End If
        End Try
    End Function

    Private Function SaveEventData(ByVal strFilePath As String, ByVal clsIO As clsFileIO, ByRef Tmpdata As YSS_Data) As Boolean
        Dim bolReturn As Boolean = False
        Try
            If clsIO.EventWrite(strFilePath, Tmpdata.EventsData) = False Then
                Return (False)
            End If
            bolReturn = True
            Return (True)
        Catch ex As Exception
            Return (False)
        Finally
            If bolReturn = False Then
                File.Delete(strFilePath)    '書込み失敗の場合作成したファイルを削除
            End If
        End Try
    End Function

    Private Function SaveTextProgram(ByVal strFilePath As String, ByVal clsIO As clsFileIO, ByRef Tmpdata As YSS_Data) As Boolean
        Dim bolReturn As Boolean = False
        Try
            If clsIO.TextProgramWrite(strFilePath, Tmpdata.ControlFunc, Tmpdata.TextProgramData) = False Then
                Return (False)
            End If
            bolReturn = True
            Return (True)
        Catch ex As Exception
            Return (False)
        Finally
            If bolReturn = False Then
                File.Delete(strFilePath)    '書込み失敗の場合作成したファイルを削除
            End If
        End Try
    End Function

    Private Function SaveModuleProgram(ByVal strFilePath As String, ByVal clsIO As clsFileIO, ByRef Tmpdata As YSS_Data) As Boolean
        Dim bolReturn As Boolean = False
        Try
            ' Part locations are corrected against the sheet info by the module plugin and stored
            ' back in Tmpdata before writing, so the written parts and Tmpdata agree.
            Tmpdata.Module_PartsInfo = pluginMOD.CorrectPartsLocation(Tmpdata.Module_PartsInfo, Tmpdata.Module_SheetInfo, False)
            If clsIO.ModuleWrite(strFilePath, Tmpdata.ControlFunc, Tmpdata.Module_SheetInfo, Tmpdata.Module_PartsInfo, 0, Nothing) = False Then
                Return (False)
            End If
            bolReturn = True
            Return (True)
        Catch ex As Exception
            Return (False)
        Finally
            If bolReturn = False Then
                File.Delete(strFilePath)    '書込み失敗の場合作成したファイルを削除
            End If
        End Try
    End Function

#End Region

    '---------------Communication()-------------------------------
#Region "Communication()"
    ''' <summary>
    ''' Lets plugins read, through the host interface, whether the communication log menu item is
    ''' checked.
    ''' </summary>
    Public ReadOnly Property CommLogChecked() As Boolean Implements YSSAddin.IYSS_Host.CommLogChecked
        Get
            Return (CommunicationLOGToolStripMenuItem.Checked)
        End Get
    End Property

    'このクラスは、コミュニケーションクラス、ユーティリティハンドラーのデリゲート関数として使用される
    '　デリゲートはデータを受信する為のもの
    Private _Comm As Communication
    ''' <summary>
    ''' This field is replaced by each CreateCommUtil call, and IsFloat and ExchangeRecieveData go
    ''' through whichever instance is current.
    ''' </summary>
    Friend _CommUtil As CommUtil
    Private _CommForm As CommunicationForm

    '-------------------------------------------------------
    '   機能：UtilHandlerのインスタンスを返す
    '　備考：コミュニケーションクラスの初期化も行う
    '-------------------------------------------------------
    Public Function CreateCommUtil(ByVal byteData() As Byte, ByVal DREG As Integer) As CommUtil
        _CommUtil = Nothing
        _CommUtil = New CommUtil(byteData, DREG)
        Return (_CommUtil)
    End Function

    Private Sub CreateCommInstance()
        ' A new Communication replaces any earlier one. Its settings pass through a temporary
        ' XMLIO.CommSetting: copied out, checked against this form, loaded from stored settings
        ' and copied back. The handlers send finished requests to Communication_End and progress
        ' to Communication_Progress.
        _Comm = New Communication
        Dim xml As New XMLIO
        Dim tmpCommSet As New XMLIO.CommSetting
        xml.CopyCommSet(_Comm.CommSet, tmpCommSet)
        xml.CommSetDataCheck(tmpCommSet, Me, "")
        xml.RoadSetting(tmpCommSet)
        xml.CopyCommSet(tmpCommSet, _Comm.CommSet)

        AddHandler _Comm.Com_End, AddressOf Communication_End
        AddHandler _Comm.Comm_Progress, AddressOf Communication_Progress
    End Sub

    ''' <summary>
    ''' PNO_DREG 0 selects HL byte order on _Comm and any other value selects LH, so _Comm must
    ''' already exist.
    ''' </summary>
    Friend Sub Communication_DREGMode(ByVal PNO_DREG As Integer)
        'Communication_DREGModeは、多バイト系のコマンドを使用する前に必要なチェックです
        '多バイト系の数字を受信する場合や、送信する場合、上位バイトと下位バイトが逆の場合の変換を行います
        'クラスインスタンス作成後、ユーティリティクラスのデータをコピーする関数を使用しますが、いずれか早くても良いです

        If PNO_DREG = 0 Then
            'HL
            _Comm.DREG = Communication.DREGMode.HL
        Else
            'LH
            _Comm.DREG = Communication.DREGMode.LH
        End If
    End Sub

    '  FromPLUGIN/ExternalMethod
    Private Sub Communication_Request(ByVal CommRequest As YSSAddin.IYSS_Host.uCommRequest)
        'SourceIdでリクエストを振り分けます
        '0のときは、CommunicationFormからの依頼です

        If CommRequest.SourceId = 0 Then
            '引数のLenはオーバー
            'Commリクエスト(不一致、書き込み)の場合(MODIFI==-1)、PcNumは工程番号になる
            '通常リクエスト時は制御権IDの値を返す PcNumは画面ID
        Else
            '上記以外のプラグインからの通信リクエストの場合
        End If

        ' The request is handed to _Comm.setRSCommand whatever its SourceId, because both branches
        ' above are empty.
        Dim RequestRtn As Integer
        Dim Rtn As Boolean
        Rtn = _Comm.setRSCommand(CommRequest, RequestRtn)

    End Sub

    ''ソースIDで処理を振り分けている
    Private Sub Communication_End(ByVal CommReturn As YSSAddin.IYSS_Host.uCommReceive)

        'デリゲートの実体（送信メッセージの最後尾ではなく、コミュニケーションフォームを利用するクラスを登録する）
        '　このデリゲート関数から実際に呼んでも良いけど、個数によっては重くなるので避ける
        Select Case CommReturn.SourceId
            ' SourceId picks the receiver. Ids 1 and 6 both go to the event plugin and 2 and 3 to
            ' the monitor plugin. Ids outside 0 to 7 and receivers that are not loaded are
            ' ignored.
            Case 0      'COMM
                If Not IsNothing(_CommForm) Then
                    _CommForm.CommnunicationForm_CommReturn(CommReturn)
                End If
            Case 1      'EventData
                If Not IsNothing(pluginEVT) Then
                    pluginEVT.CommReturn(CommReturn)
                End If
            Case 2, 3 'Monitor, Ram
                If Not IsNothing(pluginMNT) Then
                    pluginMNT.CommReturn(CommReturn)
                End If
            Case 4      'Block
                If Not IsNothing(pluginBLK) Then
                    pluginBLK.CommReturn(CommReturn)
                End If
            Case 5      'Module
                If Not IsNothing(pluginMOD) Then
                    pluginMOD.CommReturn(CommReturn)
                End If
            Case 6      'SyncEvt
                If Not IsNothing(pluginEVT) Then
                    pluginEVT.CommReturn(CommReturn)
                End If
            Case 7      'Check
                If Not IsNothing(pluginCHK) Then
                    pluginCHK.CommReturn(CommReturn)
                End If
        End Select
    End Sub

    Private Sub Communication_Progress()

        'COMMクラスからのイベントフック　NoonのRequestコマンド送信時
        If Not IsNothing(_CommForm) Then
            ' Progress is forwarded only while a communication form exists.
            _CommForm.Communication_Progress()
        End If
    End Sub

    Private Sub Communication_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        'キャンセルしたときは、処理しない
        If e.Cancel = True Then
            ' A cancelled close leaves all state unchanged.
            Return
        End If

        'ダウンロードパスのチェック状態をシステムデータに伝搬(保存なしでプログラムを閉じた場合や、アクティブウィンドウが変わってもダウンロードパスを無視しない)
        If Not IsNothing(m_YSS_Data) Then
            ' The form's download password check is kept in the current data, so it is not lost
            ' when the form closes.
            m_YSS_Data.DownloadPasswordCheck = _CommForm.DownloadPasswordCheck
        End If

        '通信フォームのチェックをプラグインに伝搬
        If Not IsNothing(pluginBLK) Then
            ' Each running plugin is told the communication form is no longer active. The module
            ' plugin is checked with IsMonitorRun rather than IsRun.
            If pluginBLK.IsRun = True Then
                pluginBLK.Activate_CommunicationForm = False
            End If
        End If
        If Not IsNothing(pluginMNT) Then
            If pluginMNT.IsRun = True Then
                pluginMNT.Activate_CommunicationForm = False
            End If
        End If
        If Not IsNothing(pluginMOD) Then
            If pluginMOD.IsMonitorRun = True Then
                pluginMOD.Activate_CommunicationForm = False
            End If
        End If

    End Sub

    Public Function ShowDialogComcycletime(ByRef CycleSecond As Integer) As System.Windows.Forms.DialogResult Implements YSSAddin.IYSS_Host.ShowDialogComcycletime
        Dim diaLog As New CommCycle
        ' CycleSecond is copied back whether the user pressed OK or Cancel, and the caller decides
        ' from the returned DialogResult.
        diaLog.CycleSecond = CycleSecond        '初期値をセット
        ShowDialogComcycletime = diaLog.ShowDialog
        CycleSecond = diaLog.CycleSecond    '値を返す（OK,キャンセル）
        diaLog.Dispose()
    End Function

    Public Function ExchangeTimeToMillisecond(ByVal Time As String, ByVal ExchangeMode As YSSAddin.IYSS_Host.TimeExchange) As Integer Implements YSSAddin.IYSS_Host.ExchangeTimeToMillisecond
        Dim returnvalue As Integer = 0
        ' Text that is not numeric yields 0. A numeric string with a fraction, such as "1.5",
        ' passes IsNumeric but fails Integer.TryParse, which leaves returnvalue at 0, so the
        ' result is also 0.
        If IsNumeric(Time) <> True Then
            Return (0)
        End If

        Integer.TryParse(Time, returnvalue)

        ' For example, "2" in hours gives 2 * 60 * 60 * 1000 = 7200000, and "5" in minutes gives
        ' 300000. A mode not listed here returns 0.
        Select Case ExchangeMode
            Case YSSAddin.IYSS_Host.TimeExchange.HourToMilliseconds
                Return (returnvalue * 60 * 60 * 1000)
            Case YSSAddin.IYSS_Host.TimeExchange.MinutesToMilliseconds
                Return (returnvalue * 60 * 1000)
            Case YSSAddin.IYSS_Host.TimeExchange.SecondToMilliseconds
                Return (returnvalue * 1000)
            Case YSSAddin.IYSS_Host.TimeExchange.MillisecondsToMilliseconds
                Return (returnvalue)
        End Select
        Return (0)
    End Function

    Public Property CommSet() As YSSAddin.IYSS_Host.uCommSet Implements YSSAddin.IYSS_Host.CommSet
        Get
            ' The settings live on _Comm, so CreateCommInstance must have run before this property
            ' is used.
            Return (_Comm.CommSet)
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.uCommSet)
            _Comm.CommSet = value
        End Set
    End Property

    Public Sub ExchangeRecieveData(ByRef CommList() As YSSAddin.IYSS_Host.CommList, ByVal byteRecvData() As Byte) Implements YSSAddin.IYSS_Host.ExchangeRecieveData
        _CommUtil.ExchangeRecvData(CommList, byteRecvData)
    End Sub

    '----------------------------------------------
    ' 名称　:　IsFloat
    '----------------------------------------------
    Public Function IsFloat(ByVal Address As Integer) As Boolean Implements YSSAddin.IYSS_Host.IsFloat

        ' Without a CommUtil, no address is reported as float.
        If IsNothing(_CommUtil) Then
            Return (False)
        End If

        Return (_CommUtil.IsFloat(Address))

    End Function


    Private Function IsFloat(ByVal KeyName As String, ByVal DLLVersion As String) As Boolean
        Dim rtn As Integer
        Dim PNO As Integer = 0
        Dim Coil As Integer = 0
        Dim Ind As Integer = 0

        ' The key name is resolved to a parameter number and then to a coil number. The first
        ' DRegMapInf range containing that coil decides the answer, True when its DataType is 0,
        ' and no matching range gives False.
        rtn = GetParameterNoByKeyname(KeyName, PNO, DLLVersion)     'PNO->Coil,Ind
        rtn = GetDRegNo(PNO, Coil, Ind, DLLVersion)                 'Coil,Ind -> Address
        For I As Integer = 0 To DRegMapInf.Length - 1
            With DRegMapInf(I)
                If Coil >= .Reg_Start And Coil <= .Reg_End Then
                    Return (.DataType = 0)
                End If
            End With
        Next
        Return (False)
    End Function

#End Region

End Class
