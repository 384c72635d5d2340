' Implements the main MDI form's side of the monitor add-in and the whole data-comparison
' workflow. The two Show methods load register information for a parameter version, pass host
' settings to the add-in through SetHost, pick a display type and open the add-in window. A
' comparison starts in the modal compare form, whose OK event arrives in
' CompareFormOK_Button_Click. That handler routes either to FileCompare, which reads a compressed
' file, or to the communication form followed by CommCompare. Both fill the shared _TParaData and
' _CParaData arrays from the open data and GetCmpData, then Compare runs DataCompare and shows the
' matching CompareList overload.
Option Explicit On
Option Strict On

Imports System
Imports System.IO

Partial Public Class MDIParent
    Implements YSSAddin.IYSS_Host

#Region "DRegister Form Event"
    ''' <summary>登録モニタフォーム呼び出し処理</summary>
    ''' <param name="USE_PARA_VER">登録情報バージョン</param>
    Public Sub ShowRegisterMonitorForm(ByVal USE_PARA_VER As String) Implements YSSAddin.IYSS_Host.ShowRegisterMonitorForm

        '***** 入力チェック *****************************************************

        If IsNothing(pluginMNT) Then

            ' With no monitor add-in loaded, the request is dropped before any register
            ' information is read or any host settings are passed on.
            Return
        End If

        '***** 登録情報の読込み *************************************************

        GetRegisterInformation(USE_PARA_VER)

        '***** インターフェースにホスト情報セット *******************************
        Call SetHost(pluginMNT, USE_PARA_VER)

        '***** 表示データの種類の設定（登録モニタに表示させるデータの種類）*****
        pluginMNT.MonitorvalueType(YSSAddin.IYSS_Host.MonitorType.RegisterMonitor) = _MonitorvalueType(3)

        '***** 登録モニタ起動 ***************************************************
        pluginMNT.ShowRegisterMonitor()
    End Sub

#End Region

    ''' <summary>モニタアドインにホスト（本フォーム）を設定する</summary>
    Private Sub SetHost(ByVal plugin As YSSAddin.ISYVEVIA, ByVal USE_PARA_VER As String)
        ' Both show methods call this after GetRegisterInformation. The add-in therefore gets this
        ' form as its host, the current communication settings and the same parameter version the
        ' register data was just loaded for.
        plugin.Host = Me
        plugin.CommSet = _Comm.CommSet
        plugin.USE_PARA_VER = USE_PARA_VER
    End Sub

#Region "Tunning Form Event"
    ''' <summary>チューニング（登録モニタ）フォーム呼び出し処理</summary>
    ''' <param name="USE_PARA_VER">登録情報バージョン</param>
    Public Sub ShowTuningForm(ByVal USE_PARA_VER As String) Implements YSSAddin.IYSS_Host.ShowTuningForm

        '***** 入力チェック *****************************************************

        If IsNothing(pluginMNT) Then

            ' Like the register monitor, the tuning window is skipped entirely when there is no
            ' add-in. Otherwise it runs the same load-and-SetHost sequence and differs only in the
            ' monitor type slot, index 2 of _MonitorvalueType instead of 3.
            Return
        End If

        '***** 登録情報の読込み *************************************************

        GetRegisterInformation(USE_PARA_VER)

        '***** インターフェースにホスト情報セット *******************************
        Call SetHost(pluginMNT, USE_PARA_VER)

        '***** 表示データの種類の設定（チューニング）***************************
        pluginMNT.MonitorvalueType(YSSAddin.IYSS_Host.MonitorType.Tuning) = _MonitorvalueType(2)

        '***** チューニング（登録モニタ）起動 ***********************************
        pluginMNT.ShowTunning()
    End Sub

#End Region

#Region "CompareForm Event"
    ''' <summary>比較フォーム表示</summary>
    Private Sub ShowCompareForm(ByVal CompareType As CompareForm.WindowType)

        ' Only one compare form is built at a time. While the field still holds a form, a second
        ' request just activates that form instead of creating another.
        If IsNothing(_CompareForm) Then

            _CompareForm = New CompareForm(CompareType)

            With _CompareForm
                .Mdi = Me

                .UsrPGEnabled = False

                ' User-program comparison is offered only when the open data is a YS1700 in
                ' programmable mode. For every other model or mode the option stays disabled.
                If (m_YSS_Data.SystemData.Model = YSSAddin.IYSS_Host.YS_Model.YS1700) And _
                    (m_YSS_Data.SystemData.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode) Then

                    .UsrPGEnabled = True
                End If

                ' イベント設定
                AddHandler .OK_Btn_Click, AddressOf CompareFormOK_Button_Click

                ' ShowDialog blocks until the compare form closes. CompareFormOK_Button_Click, and
                ' through it Compare, therefore run while this call is still waiting, and Compare
                ' closes the form from inside that handler.
                .ShowDialog()
                .Dispose()

            End With
        Else
            _CompareForm.Activate()
        End If
    End Sub

#Region "CompareList"
    ''' <summary>比較リストフォーム表示 パラメータ</summary>
    Private Sub ShowCompareListForm(ByVal ErrPara() As CompareList.ParameterErr, Optional ByVal CmpFName As String = "")
        ' The overloads differ only in the error array type handed to the CompareList constructor.
        ' Each one sets the compared file name (empty for communication comparisons), shows the
        ' list modally and disposes it afterwards.
        Dim ComparelistForm As CompareList = New CompareList(ErrPara)

        With ComparelistForm
            .CmpFileName = CmpFName
            .Mdi = Me

            .ShowDialog()
            .Dispose()
        End With
    End Sub
    ''' <summary>比較リストフォーム表示 イベント</summary>
    Private Sub ShowCompareListForm(ByVal ErrEvt() As CompareList.EventErr, Optional ByVal CmpFName As String = "")
        Dim ComparelistForm As CompareList = New CompareList(ErrEvt)

        With ComparelistForm
            .CmpFileName = CmpFName
            .Mdi = Me

            .ShowDialog()
            .Dispose()
        End With

    End Sub
    ''' <summary>比較リストフォーム表示 ユーザープログラム(文字列)</summary>
    Private Sub ShowCompareListForm(ByVal ErrTxt() As CompareList.TextErr, Optional ByVal CmpFName As String = "")
        Dim ComparelistForm As CompareList = New CompareList(ErrTxt)

        With ComparelistForm
            .CmpFileName = CmpFName
            .Mdi = Me

            .ShowDialog()
            .Dispose()
        End With

    End Sub
    ''' <summary>比較リストフォーム表示 ユーザープログラム(モジュール)</summary>
    Private Sub ShowCompareListForm(ByVal ErrMod() As CompareList.ModuleErr, Optional ByVal CmpFName As String = "")
        Dim ComparelistForm As CompareList = New CompareList(ErrMod)

        With ComparelistForm
            .CmpFileName = CmpFName
            .Mdi = Me

            .ShowDialog()
            .Dispose()
        End With
    End Sub

    ''' <summary>
    ''' Same pattern for ParameterConv entries, with the caller-supplied file name.
    ''' </summary>
    Private Sub ShowCompareListForm(ByVal cnvPara() As CompareList.ParameterConv, Optional ByVal CmpFName As String = "")
        Dim ComparelistForm As CompareList = New CompareList(cnvPara)

        With ComparelistForm
            .CmpFileName = CmpFName
            .Mdi = Me

            .ShowDialog()
            .Dispose()
        End With
    End Sub

#End Region

    ''' <summary>比較フォームからの比較実行処理</summary>
    ''' <param name="CmpType">比較タイプ 0:Sys,Para,Dimmer 1:Evt 2:UPG(text) 3:UPG(Mod)</param>
    ''' <param name="Showtype">処理タイプ 0:Communicationより取り込んでから比較 1:ファイルをひらいて比較</param>
    Private Sub CompareFormOK_Button_Click(ByVal CmpType As CompareForm.CmpTypes, ByVal Showtype As CompareForm.WindowType)
        ' A clone of the currently open data becomes the reference side of every comparison
        ' started from here. The New on the declaration is replaced at once.
        Dim _tmp_TYSS_Data As New YSS_Data

        _tmp_TYSS_Data = m_YSS_Data.Clone()
        ' The shared _tmp_YSS_Data field is reset to an empty set before each comparison.
        ' FileCompare fills it from the chosen file; the communication path compares against it as
        ' it stands after the communication form returns.
        _tmp_YSS_Data = New YSS_Data

        Select Case Showtype


            Case CompareForm.WindowType.FileCompare

                FileCompare(CmpType, _tmp_TYSS_Data, _tmp_YSS_Data)


            ' Each compare type maps to one communication-form mode. Both user-program types share
            ' the program mode, and any other type ends the handler without opening anything.
            Case CompareForm.WindowType.CommCompare

                Dim OpenType As YSSAddin.IYSS_Host.CommunicationFormOopenType

                Select Case CmpType


                    Case CompareForm.CmpTypes.Para

                        OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Compare_Parameter

                    Case CompareForm.CmpTypes.Evt

                        OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Compare_Event

                    Case CompareForm.CmpTypes.UsrPg_Mdl, CompareForm.CmpTypes.UsrPg_Txt

                        OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Compare_Program

                    Case Else
                        Exit Sub
                End Select

                ' モードレスで呼ばれた通信フォームのサブルーチンは処理が終了しないからリターンしたらダメ
                ShowCommunicationForm(OpenType, m_YSS_Data.SystemData.USE_PARA_VER)

                ' A comparison runs only when the CommFormDlgRet field reads OK after the
                ' communication form step.
                If CommFormDlgRet = Windows.Forms.DialogResult.OK Then

                    ' 比較タイプがuserProgram_Textなのにmodelタイプは表示できない
                    If (CompareForm.CmpTypes.UsrPg_Mdl = CmpType) Or _
                     (CompareForm.CmpTypes.UsrPg_Txt = CmpType) Then

                        ' The user-program list type is taken from the program type of the open
                        ' data, not from the user's choice. Text programs get UsrPg_Txt and every
                        ' other program type gets UsrPg_Mdl.
                        If m_YSS_Data.SystemData.Program_Type = YSSAddin.IYSS_Host.ProgramType.Text Then
                            CmpType = CompareForm.CmpTypes.UsrPg_Txt
                        Else
                            CmpType = CompareForm.CmpTypes.UsrPg_Mdl
                        End If

                    End If

                    CommCompare(CmpType, _tmp_TYSS_Data, _tmp_YSS_Data)
                End If


        End Select


    End Sub

    ''' <summary>比較ファイルを開いて比較する</summary>
    Private Sub FileCompare(ByVal CmpType As CompareForm.CmpTypes, ByVal TYssData As YSS_Data, ByVal CYssData As YSS_Data)
        ' RetAbortComp stays True until Compare has returned. Every Exit Sub inside the Try,
        ' including a cancelled file dialog or password prompt, and every swallowed exception
        ' still passes through Finally and shows the abort message.
        Dim RetAbortComp As Boolean

        Dim DesYssSys As YSS_SystemData = Nothing

        RetAbortComp = True
        Dim UserFileDirPath As String
        'アプリケーションデータパス取得
        Dim cnst_XMLIO As New XMLIO
        Dim Dirsetting As New XMLIO.DirSetting
        Dim UsrPGEnabled As Boolean

        Try
            ' The user file folder read from the XML settings becomes the starting directory of
            ' the open dialog.
            cnst_XMLIO.RoadSetting(Dirsetting)
            UserFileDirPath = Dirsetting.UsrFileDirPath

            ' ファイル開く
            Dim CmpFileName As String
            CmpFileName = ShowOpenFileDialog(My.Resources.WINDOW_TEXT_COMPARE_FILE, UserFileDirPath, "", "")

            If (CmpFileName = "") Then
                Exit Sub
            End If

            ' GetCmpData is emptied first so entries from an earlier comparison cannot carry over.
            ' Decompression_All loads the file into CYssData and the internal parameter table, and
            ' a False return ends the comparison.
            ReDim GetCmpData(-1, -1)
            If (Decompression_All(CmpFileName, CYssData, False, GetCmpData) = False) Then
                Exit Sub
            End If

            'パスワード確認
            If (m_YSS_Data.DebugPasswordCancel = False) And (CYssData.SystemData.Password <> "") Then
                Using PassForm As New PasswordForm
                ' The dialog receives the file's stored password as the value to check against,
                ' with entries limited to 8 characters. The prompt is skipped when the file has no
                ' password or the debug bypass flag is set.
                PassForm.MaxLength = 8
                PassForm.Password = CYssData.SystemData.Password

                If (PassForm.ShowDialog(PasswordForm.WindowType.ChkUserFilePass) <> Windows.Forms.DialogResult.OK) Then
                    Exit Sub
                End If
                End Using
            End If

            ' ワークデータに工場出力データセット
            Dim i As Integer, j As Integer, k As Integer
            ' The open data is flattened into _TParaData: groups, then display pages, then single
            ' parameter entries, skipping any level whose array is Nothing. For two pages holding
            ' 3 and 2 entries, cnt runs from 0 to 4 and the array ends with length 5.
            Dim cnt As Integer = 0

            'パラメータデータ
            For i = 0 To TYssData.ParameterData.Length - 1
                If (IsNothing(TYssData.ParameterData(i).ParaDisp)) Then
                    Continue For
                End If

                For j = 0 To TYssData.ParameterData(i).ParaDisp.Length - 1
                    If (IsNothing(TYssData.ParameterData(i).ParaDisp(j).ParaInfo)) Then
                        Continue For
                    End If

                    For k = 0 To TYssData.ParameterData(i).ParaDisp(j).ParaInfo.Length - 1
                        ' ReDim Preserve to index cnt grows the array by exactly one slot per
                        ' entry and keeps the earlier entries.
                        ReDim Preserve _TParaData(cnt)
                        _TParaData(cnt).KeyName = TYssData.ParameterData(i).ParaDisp(j).ParaInfo(k).ParaKeyName
                        _TParaData(cnt).Mark = TYssData.ParameterData(i).ParaDisp(j).ParaInfo(k).ParaMark
                        _TParaData(cnt).data = TYssData.ParameterData(i).ParaDisp(j).ParaInfo(k).ParaData
                        _TParaData(cnt).Unit = TYssData.ParameterData(i).ParaDisp(j).ParaInfo(k).ParaUnit
                        _TParaData(cnt).ParaType = TYssData.ParameterData(i).ParaDisp(j).ParaInfo(k).ParaType

                        ' IsFloat is looked up by key name under the open data's parameter
                        ' version. ComparePara_ByKeyName later uses it to decide whether both
                        ' values are compared in exponent form.
                        _TParaData(cnt).IsFloat = IsFloat(_TParaData(cnt).KeyName, TYssData.SystemData.USE_PARA_VER)

                        cnt += 1
                    Next

                Next
            Next

            ' 内部パラメータ数分ループ
            Dim bCount As Integer
            Dim ddd As YSSAddin.IYSS_Host.DRegisterInfo
            Dim Ddata As Integer
            Dim Dmark As String
            Dim dummy As Integer

            ' GetCmpData is a two-row table: row 0 holds key names and row 1 holds values, one
            ' column per internal parameter. After the (-1, -1) reset, UBound of dimension 2 is
            ' -1, so an empty table skips this loop.
            For bCount = 0 To UBound(GetCmpData, 2)

                ' The mark, parameter number, unit and type are all resolved through the open
                ' data's parameter version, not the file's.
                ddd = GetDRegInfoByKeyname(GetCmpData(0, bCount), TYssData.SystemData.USE_PARA_VER)
                Dmark = ddd.sDRegMark
                ' dummy receives the parameter number found for the key and serves only as the
                ' index passed to GetParaInfoData.
                GetParameterNoByKeyname(GetCmpData(0, bCount), dummy, TYssData.SystemData.USE_PARA_VER)
                Dim paraInfo = New YSSAddin.IELLEZA.ParameterInfo
                GetParaInfoData(dummy, paraInfo, Ddata, TYssData.SystemData.USE_PARA_VER)

                ' _CParaData grows with the column index itself, so entry n always matches column
                ' n of GetCmpData.
                ReDim Preserve _CParaData(bCount)

                ' 比較用内部パラメータ格納する
                _CParaData(bCount).KeyName = GetCmpData(0, bCount)
                _CParaData(bCount).Mark = Dmark
                _CParaData(bCount).data = GetCmpData(1, bCount)
                _CParaData(bCount).Unit = paraInfo.ParaUnit
                _CParaData(bCount).ParaType = paraInfo.ParaType

            Next

            DesYssSys = CYssData.SystemData

            ' 比較
            Call GetWorkData(TYssData)

            ' 比較時にユーザープログラムが表示できないならば表示する
            ' ( イベント比較）
            UsrPGEnabled = False

            ' Only the two user-program compare types pass True to CheckCanCompare.
            If (CmpType = CompareForm.CmpTypes.UsrPg_Mdl) Or (CmpType = CompareForm.CmpTypes.UsrPg_Txt) Then
                UsrPGEnabled = True
            End If

            ' 他製品のデータは開けない、デバッグならばパスワード確認
            Dim ErrTyp As CompareForm.Errtype = CheckCanCompare(TYssData.SystemData, CYssData.SystemData, UsrPGEnabled)

            ' Err ends the comparison after an informational message. Warn asks the user first,
            ' and any other result goes straight to Compare.
            If ErrTyp = CompareForm.Errtype.Err Then
                MsgBox(My.Resources.MSG_COMPARE_ERR, MsgBoxStyle.Information, My.Resources.WINDOW_TEXT_COMPARE_FILE)
                Exit Sub

            ElseIf (ErrTyp = CompareForm.Errtype.Warn) Then
                Dim MsgTemp As String
                ' The placeholders in the warning text are filled with the compared file's
                ' parameter version, its COMP version and a line break.
                MsgTemp = Replace(My.Resources.MSG_COMPARE_WARNING, "@PARA_VER@", CYssData.SystemData.PARA_VER)
                MsgTemp = Replace(MsgTemp, "@COMP_VER@", CYssData.SystemData.COMP_VER)
                MsgTemp = Replace(MsgTemp, "@CRLF@", vbCrLf)

                ' A Yes answer ends the comparison. Because RetAbortComp is still True, the abort
                ' message follows it.
                If (MsgBox(MsgTemp, MsgBoxStyle.Question Or MsgBoxStyle.YesNo, _
                           My.Resources.WINDOW_TEXT_COMPARE_FILE) = MsgBoxResult.Yes) Then

                    Exit Sub
                End If

            End If

            ' The file path is passed along so that Compare can hand the file name to the result
            ' list.
            Call Compare(TYssData, CYssData, CmpType, _TParaData, _CParaData, CmpFileName)


            RetAbortComp = False

        Catch excpt As Exception

        Finally
            ' Exceptions from any step are caught without a message of their own. This abort
            ' message is the only sign that the comparison did not finish.
            If RetAbortComp = True Then

                MsgBox(My.Resources.MSG_ABORT_COMPARE, MsgBoxStyle.Information, My.Resources.WINDOW_TEXT_COMPARE_FILE)
            End If

        End Try

    End Sub

    ''' <summary>通信データを読み込んで比較する</summary>
    Private Sub CommCompare(ByVal CmpType As CompareForm.CmpTypes, ByVal TYssData As YSS_Data, ByVal CYssData As YSS_Data)
        ' ワークデータに工場出力データセット
        ReDim _TParaData(-1)

        ' This builds the same two arrays as FileCompare, but _TParaData starts empty and only the
        ' key, value, type and float flag are copied. Marks and units are filled in later by
        ' GetParaInfo, and only for entries that turn out to differ.
        Dim i As Integer, j As Integer, k As Integer

        For i = 0 To TYssData.ParameterData.Length - 1
            If (IsNothing(TYssData.ParameterData(i).ParaDisp)) Then
                Continue For
            End If

            For j = 0 To TYssData.ParameterData(i).ParaDisp.Length - 1
                If (IsNothing(TYssData.ParameterData(i).ParaDisp(j).ParaInfo)) Then
                    Continue For
                End If

                For k = 0 To TYssData.ParameterData(i).ParaDisp(j).ParaInfo.Length - 1
                    ' Growing the array to its current Length appends one slot, so the newest
                    ' entry is always at Length - 1.
                    ReDim Preserve _TParaData(_TParaData.Length)
                    _TParaData(_TParaData.Length - 1).KeyName = TYssData.ParameterData(i).ParaDisp(j).ParaInfo(k).ParaKeyName
                    _TParaData(_TParaData.Length - 1).data = TYssData.ParameterData(i).ParaDisp(j).ParaInfo(k).ParaData
                    _TParaData(_TParaData.Length - 1).ParaType = TYssData.ParameterData(i).ParaDisp(j).ParaInfo(k).ParaType

                    _TParaData(_TParaData.Length - 1).IsFloat = IsFloat(_TParaData(_TParaData.Length - 1).KeyName, TYssData.SystemData.USE_PARA_VER)
                Next
            Next
        Next

        ' 内部パラメータ数分ループ
        Dim bCount As Integer

        ReDim _CParaData(-1)
        ' GetCmpData may be Nothing on this path. In that case _CParaData stays an empty array.
        If Not IsNothing(GetCmpData) Then
            For bCount = 0 To UBound(GetCmpData, 2)
                ReDim Preserve _CParaData(bCount)

                ' 比較用内部パラメータ格納する
                _CParaData(bCount).KeyName = GetCmpData(0, bCount)
                ' Only the key and value are copied here. No mark, unit or type lookup is done for
                ' the compared side.
                _CParaData(bCount).data = GetCmpData(1, bCount)
            Next
        End If

        ' 比較
        Call Compare(TYssData, CYssData, CmpType, _TParaData, _CParaData)

    End Sub

    ''' <summary>
    ''' 開かれているデータをもとに比較する
    ''' </summary>
    Private Sub Compare(ByVal TYssData As YSS_Data, ByVal CYssData As YSS_Data, _
                        ByVal CmpType As CompareForm.CmpTypes, _
                        ByVal TFilePara() As ParaData, ByVal CFilePara() As ParaData, Optional ByVal ZipFilePath As String = "")
        ' 自動スペク番の場合は参照元の機械のバージョンチェックを行なう
        If CheckLCID(CYssData.SystemData.LCID, YSSAddin.IYSS_Host.COMP_VERMode.FileCompare) = False Then
            ' CheckLCID runs in FileCompare mode for both file and communication comparisons. A
            ' False result ends here with no message from this method.
            Exit Sub
        End If

        ' DataCompare fills only the array for the selected compare type. The other three stay
        ' Nothing and are never shown.
        Dim ParamErr() As CompareList.ParameterErr = Nothing
        Dim EvtErr() As CompareList.EventErr = Nothing
        Dim UPGTXTErr() As CompareList.TextErr = Nothing
        Dim UPGMODErr() As CompareList.ModuleErr = Nothing

        ' DataCompare returns True when the selected comparison found no difference, and that case
        ' ends here with a no-difference message.
        If DataCompare(CmpType, TYssData, CYssData, ParamErr, EvtErr, UPGTXTErr, UPGMODErr, TFilePara, CFilePara) Then
            MsgBox(My.Resources.MSG_NOTEXIST_COMPARE_ERR, MsgBoxStyle.Information, My.Resources.WINDOW_TEXT_COMPARE_FILE)
            Exit Sub
        End If

        ' The compare form is closed before the result list is shown.
        If IsNothing(_CompareForm) = False Then
            _CompareForm.Close()
        End If

        Dim CmpFName As String = ""
        ' Only the file-name part of the path reaches the list form. Communication comparisons
        ' pass no path, so the name stays empty.
        If (ZipFilePath <> String.Empty) Then
            CmpFName = System.IO.Path.GetFileName(ZipFilePath)
        End If

        'リストフォーム表示
        Select Case CmpType


            Case CompareForm.CmpTypes.Para

                Call ShowCompareListForm(ParamErr, CmpFName)


            Case CompareForm.CmpTypes.Evt

                Call ShowCompareListForm(EvtErr, CmpFName)


            Case CompareForm.CmpTypes.UsrPg_Txt

                ' 最強（書込）以外は表示する
                If IsPasswordLowLevel(True, "") Or IsPasswordLowLevel(False, "") Then
                    ' For both user-program lists, a low password level in either check shows a
                    ' warning instead of the list. The differences are listed only when neither
                    ' check reports a low level.
                    MsgBox(My.Resources.MSG_EXIST_COMPARE_ERR, MsgBoxStyle.Exclamation, My.Resources.WINDOW_TEXT_COMPARE_FILE)
                Else
                    Call ShowCompareListForm(UPGTXTErr, CmpFName)
                End If

            Case CompareForm.CmpTypes.UsrPg_Mdl

                ' 最強（書込）以外は表示する
                If IsPasswordLowLevel(True, "") Or IsPasswordLowLevel(False, "") Then
                    MsgBox(My.Resources.MSG_EXIST_COMPARE_ERR, MsgBoxStyle.Exclamation, My.Resources.WINDOW_TEXT_COMPARE_FILE)
                Else
                    Call ShowCompareListForm(UPGMODErr, CmpFName)
                End If
        End Select

    End Sub

    ''' <summary>データを比較する</summary>
    ''' <param name="TFilePara">比較元データ</param>
    ''' <param name="CFilePara">比較先データ</param>
    Private Function DataCompare(ByVal CmpType As CompareForm.CmpTypes, ByVal TYssData As YSS_Data, ByVal CYssData As YSS_Data, _
                                ByRef ParamErr() As CompareList.ParameterErr, _
                                ByRef EvtErr() As CompareList.EventErr, _
                                ByRef UPGTXTErr() As CompareList.TextErr, _
                                ByRef UPGMODErr() As CompareList.ModuleErr, _
                                ByVal TFilePara() As MDIParent.ParaData, ByVal CFilePara() As MDIParent.ParaData) As Boolean

        ' Returns True only when the selected comparison produced no entries. After a non-empty
        ' result the function ends without a Return and yields False, the Boolean default. Each
        ' branch first sets its error array to length 0, because appending through SetSysErr reads
        ' ErrPara.Length and needs an existing array.
        Select Case CmpType
            Case CompareForm.CmpTypes.Para
                ' システムで比較を行う

                ReDim ParamErr(-1)

                ' 機械情報の比較
                CompareSys(TYssData.SystemData, CYssData.SystemData, ParamErr)

                ' パラメータの比較
                ComparePara(TFilePara, CFilePara, TYssData.SystemData.USE_PARA_VER, CYssData.SystemData.USE_PARA_VER, ParamErr)

                ' System-data differences and parameter differences share one list, with the
                ' system entries first.
                If (ParamErr.Length <= 0) Then
                    Return True
                End If
            Case CompareForm.CmpTypes.Evt
                ReDim EvtErr(-1)

                CompareEvt(TYssData.EventsData, CYssData.EventsData, TYssData.SystemData.USE_PARA_VER, CYssData.SystemData.USE_PARA_VER, EvtErr)

                If (EvtErr.Length <= 0) Then
                    Return True
                End If

            Case CompareForm.CmpTypes.UsrPg_Txt

                ReDim UPGTXTErr(-1)

                CompareTxt(TYssData.TextProgramData, CYssData.TextProgramData, UPGTXTErr)

                If (UPGTXTErr.Length <= 0) Then
                    Return True
                End If


            Case CompareForm.CmpTypes.UsrPg_Mdl

                ReDim UPGMODErr(-1)

                CompareMod(TYssData.Module_PartsInfo, CYssData.Module_PartsInfo, TYssData.Module_SheetInfo, CYssData.Module_SheetInfo, _
                           TYssData.SystemData.USE_PARA_VER, CYssData.SystemData.USE_PARA_VER, UPGMODErr)

                If (UPGMODErr.Length <= 0) Then
                    Return True
                Else
                    Dim ErrMod() As CompareList.ModuleErr
                    ' Module differences are reordered by ModErrSort before they are handed back
                    ' to Compare.
                    ErrMod = ModErrSort(UPGMODErr)
                    ReDim UPGMODErr(-1)
                    UPGMODErr = ErrMod
                End If

        End Select
    End Function

    ''' <summary>
    ''' Appends one entry for each system field that differs. Codes such as type, power, sub-card
    ''' and comm settings become display text through GetData, using the open data's parameter
    ''' version for both sides. Usage and the version strings are shown as stored.
    ''' </summary>
    Private Sub CompareSys(ByVal ToolSys As YSS_SystemData, ByVal CmpSys As YSS_SystemData, ByRef ParamErr() As CompareList.ParameterErr)
        Dim TempSys As String = ToolSys.USE_PARA_VER

        If (ToolSys.Usage <> CmpSys.Usage) Then
            SetSysErr(GetMarkSys(CompareForm.SysParatype.Usage, TempSys), ToolSys.Usage.ToString, CmpSys.Usage.ToString, ParamErr)
        End If

        If (ToolSys.Type <> CmpSys.Type) Then
            ' 機械型式
            SetSysErr(GetMarkSys(CompareForm.SysParatype.Type, TempSys), GetData("PNO_TYPE", ToolSys.Type, TempSys), GetData("PNO_TYPE", CmpSys.Type, TempSys), ParamErr)
        End If

        If (ToolSys.Power <> CmpSys.Power) Then
            ' 電源周波数
            SetSysErr(GetMarkSys(CompareForm.SysParatype.Power, TempSys), GetData("PNO_POWER", ToolSys.Power, TempSys), GetData("PNO_POWER", CmpSys.Power, TempSys), ParamErr)
        End If

        If (ToolSys.Scard <> CmpSys.Scard) Then
            ' サブカード
            SetSysErr(GetMarkSys(CompareForm.SysParatype.Scard, TempSys), GetData("PNO_SCARD", ToolSys.Scard, TempSys), GetData("PNO_SCARD", CmpSys.Scard, TempSys), ParamErr)
        End If

        If (ToolSys.Comm1 <> CmpSys.Comm1) Then
            ' 通信１
            SetSysErr(GetMarkSys(CompareForm.SysParatype.Comm1, TempSys), GetData("PNO_COMM1", ToolSys.Comm1, TempSys), GetData("PNO_COMM1", CmpSys.Comm1, TempSys), ParamErr)
        End If

        If (ToolSys.Comm2 <> CmpSys.Comm2) Then
            ' 通信２
            SetSysErr(GetMarkSys(CompareForm.SysParatype.Comm2, TempSys), GetData("PNO_COMM2", ToolSys.Comm2, TempSys), GetData("PNO_COMM2", CmpSys.Comm2, TempSys), ParamErr)
        End If

        If (ToolSys.FM <> CmpSys.FM) Then
            SetSysErr(GetMarkSys(CompareForm.SysParatype.FM, TempSys), GetData("PNO_FM", ToolSys.FM, TempSys), GetData("PNO_FM", CmpSys.FM, TempSys), ParamErr)
        End If

        ' CSA is checked only when the open data's PARA_VER passes PARA_VER_R10202Later. If the
        ' compared data's version does not pass, CSADataStr stays empty. Unless the open side's
        ' CSA text is also empty, an entry is then added with a blank compared value instead of a
        ' translated one.
        If (PARA_VER_R10202Later(ToolSys.PARA_VER)) Then
            Dim CSADataStr As String = String.Empty
            If PARA_VER_R10202Later(CmpSys.PARA_VER) Then
                CSADataStr = CmpSys.CSA.ToString
            End If
            If (ToolSys.CSA.ToString() <> CSADataStr) Then
                If Not String.IsNullOrEmpty(CSADataStr) Then
                    CSADataStr = GetData("PNO_CSA", CmpSys.CSA, TempSys)
                End If
                SetSysErr(GetMarkSys(CompareForm.SysParatype.CSA, TempSys), GetData("PNO_CSA", ToolSys.CSA, TempSys), CSADataStr, ParamErr)
            End If
        End If

        If (ToolSys.MCU_VER <> CmpSys.MCU_VER) Then
            ' MCUバージョン
            SetSysErr(GetMarkSys(CompareForm.SysParatype.MCU_VER, TempSys), ToolSys.MCU_VER, CmpSys.MCU_VER, ParamErr)
        End If

        If (ToolSys.DCU_VER <> CmpSys.DCU_VER) Then
            ' DCUバージョン
            SetSysErr(GetMarkSys(CompareForm.SysParatype.DCU_VER, TempSys), ToolSys.DCU_VER, CmpSys.DCU_VER, ParamErr)
        End If

        If (ToolSys.PARA_VER <> CmpSys.PARA_VER) Then
            ' パラメータバージョン
            SetSysErr(GetMarkSys(CompareForm.SysParatype.PARA_VER, TempSys), ToolSys.PARA_VER, CmpSys.PARA_VER, ParamErr)
        End If

        'YSM-01の時
        If (ToolSys.Model = YSSAddin.IYSS_Host.YS_Model.YS1700) And (ToolSys.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode) Then

            ' COMPバージョン
            If (ToolSys.COMP_VER <> CmpSys.COMP_VER) Then
                ' The COMP version and user program name are compared only for a YS1700 in
                ' programmable mode. This is the same condition that enables user-program
                ' comparison in ShowCompareForm.
                SetSysErr(GetMarkSys(CompareForm.SysParatype.COMP_VER, TempSys), ToolSys.COMP_VER, CmpSys.COMP_VER, ParamErr)
            End If

            ' ユーザープログラム名
            If (ToolSys.UserProgramName <> CmpSys.UserProgramName) Then
                SetSysErr(GetMarkSys(CompareForm.SysParatype.USRPGNAME, TempSys), ToolSys.UserProgramName, CmpSys.UserProgramName, ParamErr)
            End If

        End If

    End Sub

    Private Sub SetSysErr(ByVal Mark As String, _
                         ByVal Tval As String, _
                         ByVal Cval As String, ByRef ErrPara() As CompareList.ParameterErr)
        ' ErrPara must already be an array; DataCompare sizes it to length 0 beforehand. Growing
        ' it to its old Length adds one slot at the end. System entries carry no units, so both
        ' unit fields are left empty.
        ReDim Preserve ErrPara(ErrPara.Length)
        ErrPara(ErrPara.Length - 1).Mark = Mark
        ErrPara(ErrPara.Length - 1).TVal = Tval
        ErrPara(ErrPara.Length - 1).TUni = ""
        ErrPara(ErrPara.Length - 1).CVal = Cval
        ErrPara(ErrPara.Length - 1).CUni = ""
    End Sub

    ''' <summary>
    ''' Maps a system field to its parameter key. Fields that keep Marktype True are labelled
    ''' through GetMark, while the version and program-name fields use the register name from
    ''' GetDRegInfoByKeyname. PARA_VER and USE_PARA_VER share one key, as do COMP_VER and
    ''' USE_COMP_VER, so each pair yields the same label.
    ''' </summary>
    Private Function GetMarkSys(ByVal ParaType As CompareForm.SysParatype, ByVal paraver As String) As String


        Dim Mark As String = ""
        Dim Marktype As Boolean = True
        Dim drg_info = New YSSAddin.IYSS_Host.DRegisterInfo

        Select Case ParaType
            Case CompareForm.SysParatype.Usage

                Mark = "PNO_USAGE"

            Case CompareForm.SysParatype.Type

                Mark = "PNO_TYPE"

            Case CompareForm.SysParatype.Power

                Mark = "PNO_POWER"

            Case CompareForm.SysParatype.Scard

                Mark = "PNO_SCARD"

            Case CompareForm.SysParatype.Comm1

                Mark = "PNO_COMM1"

            Case CompareForm.SysParatype.Comm2

                Mark = "PNO_COMM2"


            Case CompareForm.SysParatype.FM

                Mark = "PNO_FM"

            Case CompareForm.SysParatype.CASEE

                Mark = "PNO_CASE"
            Case CompareForm.SysParatype.COAT

                Mark = "PNO_COAT"

            Case CompareForm.SysParatype.TOKU

                Mark = "PNO_TOKU"

            Case CompareForm.SysParatype.MCU_VER

                Mark = "PNO_MCU_VER"
                Marktype = False

            Case CompareForm.SysParatype.DCU_VER

                Mark = "PNO_DCU_VER"
                Marktype = False

            Case CompareForm.SysParatype.PARA_VER

                Mark = "PNO_PARA_VER"
                Marktype = False

            Case CompareForm.SysParatype.COMP_VER

                Mark = "PNO_COMP_VER"
                Marktype = False

            Case CompareForm.SysParatype.USRPGNAME

                Mark = "PNO_PROG"
                Marktype = False

            Case CompareForm.SysParatype.USE_PARA_VER
                Mark = "PNO_PARA_VER"
                Marktype = False

            Case CompareForm.SysParatype.USE_COMP_VER
                Mark = "PNO_COMP_VER"
                Marktype = False

            Case CompareForm.SysParatype.CSA
                Mark = "PNO_CSA"
        End Select

        'マークタイプ＝false（管理項目名） ture(パラメータ番号を数値とした文字)
        If (Marktype = True) Then
            GetMarkSys = GetMark(Mark, paraver)
        Else
            drg_info = GetDRegInfoByKeyname(Mark, paraver)
            GetMarkSys = drg_info.sDRegName
        End If

    End Function

    ''' <summary>
    ''' Two passes add to the same ParamErr, first keyed on the open data and then on the compared
    ''' data. With open keys A and B and compared keys B and C, the first pass compares B and
    ''' records A as missing on the compared side. The second pass skips B and records only C.
    ''' </summary>
    Private Sub ComparePara(ByVal ToolPara() As ParaData, ByVal CmpPara() As ParaData, ByVal ToolParaver As String, ByVal CmpParaver As String, ByRef ParamErr() As CompareList.ParameterErr)


        ' 数が同じなのにmark番号が違う場合があるときはチェクのロジックを変える。
        ' 2010.5.24
        ' ToolPara をベースとするものと CmpPara をベースとする2種類の比較が必要
        ComparePara_ByKeyName(ToolPara, CmpPara, ToolParaver, CmpParaver, ParamErr, _
                              CompareForm.BaseCompare.ToolData)
        ' The arrays swap places in the second pass, but the version arguments keep their order.
        ' BPVer is therefore still the open data's version and CPVer the compared data's version.
        ComparePara_ByKeyName(CmpPara, ToolPara, ToolParaver, CmpParaver, ParamErr, _
                              CompareForm.BaseCompare.CmpData)

    End Sub

    Private Sub ComparePara_ByKeyName(ByVal BasePara() As ParaData, _
                                      ByVal ComparePara() As ParaData, _
                                      ByVal BPVer As String, ByVal CPVer As String, _
                                      ByRef Paramerr() As CompareList.ParameterErr, _
                                      ByVal CompareMode As CompareForm.BaseCompare)


        Dim iCnt As Integer = 0

        For iCnt = 0 To BasePara.Length - 1

            Dim FindIndex As Integer = -1

            ' SearchParameter gives the index of the matching key in ComparePara, or -1 when there
            ' is none.
            FindIndex = SearchParameter(BasePara(iCnt).KeyName, ComparePara)

            If FindIndex <> -1 Then
                ' 比較先に見つかった場合

                If CompareMode = CompareForm.BaseCompare.CmpData Then

                    ' Compare側から呼ばれた場合、比較は既にBase側で行われているので何もしない。
                    Continue For

                End If

                ' Array parameters passed ByVal still share their elements with the caller. These
                ' normalised values are therefore written back into _TParaData and _CParaData, and
                ' SetParaErr and the second pass see them.
                BasePara(iCnt).data = ExPeriodNumberToGlobalNumber(BasePara(iCnt).data.Trim)

                ComparePara(FindIndex).data = ExPeriodNumberToGlobalNumber(ComparePara(FindIndex).data.Trim)

                ' Float parameters are compared in a fixed exponent form so that different
                ' spellings of one value match: 1.5 and 1.50 both become 1.500000E+00. The base
                ' entry's IsFloat decides for both sides.
                If BasePara(iCnt).IsFloat Then
                    BasePara(iCnt).data = Format(CDbl(BasePara(iCnt).data), "0.000000E+00")
                    ComparePara(FindIndex).data = Format(CDbl(ComparePara(FindIndex).data), "0.000000E+00")
                End If

                ' The values are compared as trimmed, case-sensitive strings, so anything still
                ' different after normalisation is reported.
                If BasePara(iCnt).data.Trim.Equals(ComparePara(FindIndex).data.Trim) = False Then
                    ' Both sides take their mark and unit from the base version BPVer. SetParaErr
                    ' then records the pair together with both version strings.
                    GetParaInfo(BPVer, BasePara(iCnt))
                    GetParaInfo(BPVer, ComparePara(FindIndex))
                    SetParaErr(BasePara(iCnt), ComparePara(FindIndex), BPVer, CPVer, Paramerr)
                End If

            Else
                ' 比較先に見つからない場合
                BasePara(iCnt).data = ExPeriodNumberToGlobalNumber(BasePara(iCnt).data.Trim)
                ' A missing key still has its value normalised, so its reported value reads like
                ' the matched ones. The lookup uses the version of the side the entry came from:
                ' BPVer in the tool pass and CPVer in the compared pass.
                If CompareMode = CompareForm.BaseCompare.ToolData Then

                    GetParaInfo(BPVer, BasePara(iCnt))
                    ' A key present only on the tool side is recorded with NoCmpData, and one
                    ' present only on the compared side with NoToolData.
                    SetParaErr(BasePara(iCnt), CompareForm.ErrParaMode.NoCmpData, BPVer, Paramerr)
                Else
                    GetParaInfo(CPVer, BasePara(iCnt))
                    SetParaErr(BasePara(iCnt), CompareForm.ErrParaMode.NoToolData, CPVer, Paramerr)
                End If

            End If

        Next

    End Sub

#End Region

End Class
