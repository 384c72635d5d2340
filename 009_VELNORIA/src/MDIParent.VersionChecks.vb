' Validates the versions a caller plans to use for parameter data and compile files, and checks
' that a file's locale matches the operating system's UI culture, asking the user through Yes/No
' message boxes built from resource strings. Each public version check first calls its private
' CheckExist overload, which decides whether the requested version is acceptable and sets a
' VerMode: Write, Read, or None for modes tied to the version currently stored in SystemData. If
' the version is not accepted, the check compares the dotted version string with a fallback
' version part by part and picks the message for the mode from that result. The outcome reaches
' the caller through ByRef version arguments and the Download_D_CheckA/Download_D_CheckC flags on
' _CommForm.
Option Explicit On
Imports System.IO


Partial Public Class MDIParent
    Inherits Form
    Implements YSSAddin.IYSS_Host

#Region "PARA_VERチェック"

    ''' <summary>PARA_VERの妥当性チェックを行う</summary>
    ''' <param name="argPARA_VER">チェックを行うPARA_VER</param>
    ''' <param name="PARA_VERMode">チェックに使用される条件</param>
    ''' <returns>[True]:有効/[False]:無効</returns>
    ''' <remarks></remarks>
    Public Function PARA_VERCheck(ByRef argPARA_VER As String, PARA_VERMode As YSSAddin.IYSS_Host.PARA_VERMode, Optional ByRef UsedPARA_VER As String = "") As Boolean Implements YSSAddin.IYSS_Host.PARA_VERCheck
        ' CheckExist always overwrites Mode. VerMode.None is set only for the modes that compare
        ' against the system's current version, and in that case this method never assigns
        ' UsedPARA_VER, so it keeps whatever the caller passed in.
        Dim Mode As YSSAddin.IYSS_Host.VerMode = Nothing 'CheckExist
        Dim msgStr As String = ""
        Dim argPARA_VER_old As String
        Dim ret As MsgBoxResult
        Dim L_isNV As Boolean

        ' An existing version returns True at the end of the method without any prompt. The
        ' version is also reported as the one in use unless the mode is bound to the system
        ' version.
        If CheckExist(argPARA_VER, PARA_VERMode, Mode) Then
            '存在する場合
            If Mode <> YSSAddin.IYSS_Host.VerMode.None Then UsedPARA_VER = argPARA_VER
        Else
            '存在しないマイナーVerの上位Verを検索
            argPARA_VER_old = pluginYSP.GetLatestPARA_VER()
            L_isNV = False
            If Mode <> YSSAddin.IYSS_Host.VerMode.None Then UsedPARA_VER = argPARA_VER_old

            ' Both strings drop every "R" and are split on dots so that each part is compared as a
            ' number by Val. For example, "R1.2.3" against a used version of "R1.3.0" gives
            ' {1,2,3} and {1,3,0}. Part 0 is equal, and part 1 is 3 > 2, so L_isNV becomes True.
            Dim arg_vers() As String = Split(Replace(argPARA_VER, "R", ""), ".")
            Dim used_vers() As String = Split(Replace(UsedPARA_VER, "R", ""), ".")
            ' The loop runs over the used version's parts. Any parts beyond the length of the
            ' requested version are skipped. If every compared part is equal, L_isNV stays False,
            ' so "1.2" against "1.2.5" selects the B messages.
            For i As Integer = 0 To used_vers.Length - 1
                If i < arg_vers.Length Then
                    ' An equal part does nothing, so the scan moves on to the next part. Only the
                    ' first part that differs decides the result.
                    If Val(used_vers(i)) = Val(arg_vers(i)) Then
                    ElseIf Val(used_vers(i)) > Val(arg_vers(i)) Then
                        L_isNV = True
                        Exit For
                    Else
                        L_isNV = False
                        Exit For
                    End If
                End If
            Next i

            ' True means the fallback version is numerically higher than the requested one. This
            ' selects the C message set, and otherwise the B set is used. Both sets share the same
            ' mode grouping.
            If L_isNV Then
                Select Case PARA_VERMode
                    Case YSSAddin.IYSS_Host.PARA_VERMode.FileOpen         'Parameter Editor - [Read」
                        msgStr = My.Resources.MSG_PARAVER_C_FILEOPEN
                        ' Each resource message has a @PARA_VER@ placeholder for the version and
                        ' @CRLF@ markers that become real line breaks.
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_AllUpload  'All Upload
                        msgStr = My.Resources.MSG_PARAVER_C_ALLUPLOAD
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_EventUpload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ProgramUpload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_SystemdataUpload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ParameterUpload            'Compilefile   Upload
                        msgStr = My.Resources.MSG_PARAVER_C_UPLOAD
                        ' The upload and download groups put the fallback version (UsedPARA_VER)
                        ' into the message. The other groups show the version the caller
                        ' requested.
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", UsedPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_Tuning, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_RegisterMonitor, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_BlockMonitor, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ModuleMonitor        'MONITOR
                        msgStr = My.Resources.MSG_PARAVER_C_MONITOR
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_AllDownload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ParameterDownload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_EventDownload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ProgramDownload    'Compilefile   Download
                        msgStr = My.Resources.MSG_PARAVER_C_DOWNLOAD
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", UsedPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.SystemDataWindow '「System→YSP→Open in SystemWindow」から呼び出し
                        msgStr = My.Resources.MSG_PARAVER_C_SYSTEMWINDOW
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    ' These modes skip the prompt and return True, so no fallback is adopted and
                    ' no flag is set, even though the version was not found.
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_MockEvent,
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_InitYS1000, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_MultiMonitor
                        'チェックしない
                        Return True
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_CheckStart, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_CheckDownload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_CheckUpload
                        'チェック
                        msgStr = My.Resources.MSG_PARAVER_C_CHECK
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    Case Else
                        msgStr = My.Resources.MSG_PARAVER_C_ELSE
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                End Select
            Else

                ' This is the same mode grouping as above, with the B resource strings. The
                ' fallback is equal to or lower than the requested version at the first differing
                ' part.
                Select Case PARA_VERMode
                    Case YSSAddin.IYSS_Host.PARA_VERMode.FileOpen         'Parameter Editor - [Read」
                        msgStr = My.Resources.MSG_PARAVER_B_FILEOPEN
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_AllUpload   'All Upload
                        msgStr = My.Resources.MSG_PARAVER_B_ALLUPLOAD
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_EventUpload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ProgramUpload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_SystemdataUpload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ParameterUpload            'Compilefile   Upload
                        msgStr = My.Resources.MSG_PARAVER_B_UPLOAD
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", UsedPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_Tuning, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_RegisterMonitor, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_BlockMonitor, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ModuleMonitor         'MONITOR
                        msgStr = My.Resources.MSG_PARAVER_B_MONITOR
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_AllDownload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ParameterDownload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_EventDownload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_ProgramDownload           'Compilefile   Download
                        msgStr = My.Resources.MSG_PARAVER_B_DOWNLOAD
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", UsedPARA_VER), "@CRLF@", vbCrLf)
                    Case YSSAddin.IYSS_Host.PARA_VERMode.SystemDataWindow   '「System→YSP→Open in SystemWindow」から呼び出し
                        msgStr = My.Resources.MSG_PARAVER_B_SYSTEMWINDOW
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    ' As in the C set, these modes return True without a prompt.
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_MockEvent,
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_InitYS1000, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_MultiMonitor
                        'チェックしない
                        Return True
                    Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_CheckStart, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_CheckDownload, _
                        YSSAddin.IYSS_Host.PARA_VERMode.Comm_CheckUpload
                        'チェック
                        msgStr = My.Resources.MSG_PARAVER_B_CHECK
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                    Case Else
                        msgStr = My.Resources.MSG_PARAVER_B_ELSE
                        msgStr = Replace(Replace(msgStr, "@PARA_VER@", argPARA_VER), "@CRLF@", vbCrLf)
                End Select
            End If

            ' The answer decides the result. Yes returns False and leaves argPARA_VER unchanged.
            ' No carries on below and returns True.
            ret = MsgBox(msgStr, MsgBoxStyle.YesNo Or MsgBoxStyle.Information)
            If ret = MsgBoxResult.Yes Then  '継続
                Return False 'チェックOK
            Else                            '中断
                ' On No, the file-open, all-upload and system-window modes replace both the
                ' caller's version and the reported version with the latest version.
                If PARA_VERMode = YSSAddin.IYSS_Host.PARA_VERMode.FileOpen Or _
                PARA_VERMode = YSSAddin.IYSS_Host.PARA_VERMode.Comm_AllUpload Or _
                PARA_VERMode = YSSAddin.IYSS_Host.PARA_VERMode.SystemDataWindow Then
                    UsedPARA_VER = argPARA_VER_old
                    argPARA_VER = argPARA_VER_old
                End If
                ' On No, a download mode does not change the versions. It only raises a flag on
                ' the communication form, which is read there.
                If PARA_VERMode = YSSAddin.IYSS_Host.PARA_VERMode.Comm_AllDownload Or _
                PARA_VERMode = YSSAddin.IYSS_Host.PARA_VERMode.Comm_ParameterDownload Or _
                PARA_VERMode = YSSAddin.IYSS_Host.PARA_VERMode.Comm_EventDownload Or _
                PARA_VERMode = YSSAddin.IYSS_Host.PARA_VERMode.Comm_ProgramDownload Then

                    _CommForm.Download_D_CheckA = True

                End If

            End If
        End If

        ' This is reached when the version exists, or when the user answered No at the prompt.
        Return True
    End Function


    ''' <summary>PARA_VERの存在チェックを行う</summary>
    ''' <param name="argPARA_VER">存在チェックを行うPARA_VER</param>
    ''' <param name="PARA_VERMode">存在チェックに使用される条件</param>
    ''' <param name="CommMode">使用されていないとき,開かれている(使用されている)しているとき名前を代入する</param>
    ''' <returns>[True]:存在/[False]:非存在</returns>
    ''' <remarks></remarks>
    Private Function CheckExist(ByVal argPARA_VER As String, _
                                ByVal PARA_VERMode As YSSAddin.IYSS_Host.PARA_VERMode, _
                                ByRef CommMode As YSSAddin.IYSS_Host.VerMode) As Boolean

        ' Write is the default. Any mode not named in either case below keeps it and counts as
        ' existing.
        CommMode = YSSAddin.IYSS_Host.VerMode.Write

        '存在チェック
        Select Case PARA_VERMode
            Case YSSAddin.IYSS_Host.PARA_VERMode.FileOpen _
            , YSSAddin.IYSS_Host.PARA_VERMode.SystemDataWindow _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_AllUpload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_Tuning _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_RegisterMonitor _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_BlockMonitor _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_ModuleMonitor _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_MultiMonitor _
            , YSSAddin.IYSS_Host.PARA_VERMode.YSPFile_Close _
            , YSSAddin.IYSS_Host.PARA_VERMode.FirmwareFile_ChangeReadOnly _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_CheckStart _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_CheckDownload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_CheckUpload
                ' Within this group only FileOpen and SystemDataWindow keep Write.
                If PARA_VERMode <> YSSAddin.IYSS_Host.PARA_VERMode.FileOpen And _
                PARA_VERMode <> YSSAddin.IYSS_Host.PARA_VERMode.SystemDataWindow Then
                    '1個以上開いている場合書き込み禁止
                    CommMode = YSSAddin.IYSS_Host.VerMode.Read
                End If
                ' The first group is accepted only when the plugin reports that the version is
                ' present.
                If pluginYSP.ExistPARA_VER(argPARA_VER) = False Then Return False
            Case YSSAddin.IYSS_Host.PARA_VERMode.Comm_EventUpload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_ParameterUpload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_ProgramUpload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_SystemdataUpload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_EventDownload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_ProgramDownload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_AllDownload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_ParameterDownload _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_MockEvent _
            , YSSAddin.IYSS_Host.PARA_VERMode.Comm_InitYS1000
                '同じVer.の制御に書込み
                CommMode = YSSAddin.IYSS_Host.VerMode.None
                ' The second group accepts only an exact, case-sensitive match with the version
                ' stored in the system data, so "R1.0" and "r1.0" differ.
                If m_YSS_Data.SystemData.USE_PARA_VER.Equals(argPARA_VER) = False Then Return False
        End Select

        ' Every mode outside both groups reaches this line and is treated as existing.
        Return True

    End Function

#End Region

#Region "COMP_VERチェック"
    ''' <summary>COMP_VERの妥当性チェックを行う</summary>
    ''' <param name="argModel">チェックに使用する「Model」</param>
    ''' <param name="argCtrlMode">チェックに使用する「CtrlMode」</param>
    ''' <param name="argCOMPVER">チェックを行うCOMP_VER</param>
    ''' <param name="COMP_VERMode">チェックに使用される条件</param>
    ''' <param name="argUSED_COMPVER">[省略可] 「ChangeVer」の場合,判断したCOMP_VERを代入する</param>
    ''' <returns>[True]:有効/[False]:無効</returns>
    ''' <remarks></remarks>
    Public Function COMP_VERCheck(argModel As YSSAddin.IYSS_Host.YS_Model, _
                                  argCtrlMode As YSSAddin.IYSS_Host.ControllerModes, _
                                  ByRef argCOMPVER As String, _
                                  COMP_VERMode As YSSAddin.IYSS_Host.COMP_VERMode, _
                                  ByRef Path_MOD As String, _
                                  Optional ByRef argUSED_COMPVER As String = "", _
                                  Optional ByRef argUSED_MODVER As String = "") As Boolean Implements YSSAddin.IYSS_Host.COMP_VERCheck
        ' This is True when the fallback version argCOMPVER_old is numerically higher than
        ' argCOMPVER at the first part that differs.
        Dim COMP_VERMode_isNV As Boolean = False
        Dim Mode As YSSAddin.IYSS_Host.VerMode = Nothing 'CheckExist

        '指定Ver.または上位Ver.のコンパイルファイルが存在しない場合,新Ver.のファイル複写時対象のVer.のファイルを参照するようにする
        Dim msgStr As String = ""
        Dim UsedCOMP_VER As Boolean = False
        Dim argCOMPVER_old As String = ""
        Dim arg_COMPVER_start As String 'アドイン起動時のCOMP_VER
        ' Both copies keep the caller's original version before the download modes below replace
        ' argCOMPVER. The later restore steps depend on this.
        Dim arg_COMPVER_last As String = argCOMPVER ' == arg_COMPVER_start
        Dim ForcedProcessing As Boolean = False

        'アドイン起動時のCOMP_VERをコピー
        arg_COMPVER_start = argCOMPVER

        ' In the three download modes, the model, controller mode and version come from SystemData
        ' instead of from the caller's arguments. argUSED_COMPVER is also set to the system
        ' version up front.
        Select Case COMP_VERMode
            Case YSSAddin.IYSS_Host.COMP_VERMode.SysDownload, _
                YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllDownload, _
                YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramDownload
                ForcedProcessing = True
                argModel = SystemData.Model
                argCtrlMode = SystemData.ControllerMode
                argCOMPVER = SystemData.USE_COMP_VER
                argUSED_COMPVER = SystemData.USE_COMP_VER
        End Select

        ' Only the YS1700 (the YS1000 programmable model) in programmable mode is checked. Any other pair returns True,
        ' and in the download modes argCOMPVER then still holds SystemData.USE_COMP_VER.
        If argModel = YSSAddin.IYSS_Host.YS_Model.YS1700 And argCtrlMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode Then
            '制御 ＆ YS-1000
            '存在するVer.とV_REFが異なるVer.を使用る時
            Dim Path_COMP_MODE As String = GetCompilePath(YSSAddin.IYSS_Host.GetFile.CompFile, argCOMPVER, argCOMPVER_old, False)
            ' Both paths are looked up with argCOMPVER, which is the system version in the
            ' download modes. Path_MOD also goes back to the caller through ByRef.
            Path_MOD = GetCompilePath(YSSAddin.IYSS_Host.GetFile.ModPFile, argCOMPVER, argCOMPVER_old, False)
            ' For the download modes the caller's original version goes back into argCOMPVER, so
            ' CheckExist compares it against the system version that was used for the path lookup.
            If ForcedProcessing = True Then argCOMPVER = arg_COMPVER_last   'バックアップからの強制書込みの場合

            '直前ファイルOpenのCOMP_VERが存在するか検索 
            If CheckExist(argCOMPVER, COMP_VERMode, Mode, argCOMPVER_old, Path_COMP_MODE, Path_MOD) Then

                ' When the version is accepted and the mode is not bound to the system version,
                ' both used-version outputs get argCOMPVER_old. The method then returns True at
                ' the end.
                If Mode <> YSSAddin.IYSS_Host.VerMode.None Then
                    argUSED_COMPVER = argCOMPVER_old
                    argUSED_MODVER = argCOMPVER_old
                End If
            Else
                '上位Ver.が存在するか検索
                'COMP_VER_isNV = 採用する上院Ver.あり
                If Not COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.SysDownload Then
                    'Download時のマイナーVerは参照しない時
                    Path_Mod = GetCompilePath(YSSAddin.IYSS_Host.GetFile.ModPFile, "", argCOMPVER_old, True)

                End If

                ' Mode None comes only from the download modes. There the requested version
                ' becomes the caller's original, and the system version is the one it is compared
                ' with.
                If Mode <> YSSAddin.IYSS_Host.VerMode.None Then
                    argUSED_COMPVER = argCOMPVER_old
                    argUSED_MODVER = argCOMPVER_old
                Else
                    argCOMPVER = arg_COMPVER_last 'CompileファイルのVer.が見つからないため、現在選択されているVerが使用されます。
                    argCOMPVER_old = SystemData.USE_COMP_VER
                End If

                ' This uses the same dotted comparison as the parameter check. Val compares
                ' numbers, so "R2.10" against a fallback of "R2.9" gives {2,10} and {2,9}. Here 9
                ' < 10, so COMP_VERMode_isNV stays False.
                Dim arg_vers() As String = Split(Replace(argCOMPVER, "R", ""), ".")
                Dim used_vers() As String = Split(Replace(argCOMPVER_old, "R", ""), ".")
                For i As Integer = 0 To used_vers.Length - 1
                    If i < arg_vers.Length Then
                        If Val(used_vers(i)) = Val(arg_vers(i)) Then
                        ElseIf Val(used_vers(i)) > Val(arg_vers(i)) Then
                            COMP_VERMode_isNV = True
                            Exit For
                        Else
                            COMP_VERMode_isNV = False
                            Exit For
                        End If
                    End If
                Next i


                If COMP_VERMode_isNV Then
                    'メッセージ表示判断
                    'COMP_VER_isNV = 採用する上位Ver.あり
                    Select Case COMP_VERMode
                        ' FileOpen adopts argCOMPVER_old without a prompt in both branches,
                        ' returning it through argCOMPVER and both used-version outputs.
                        Case YSSAddin.IYSS_Host.COMP_VERMode.FileOpen
                            argUSED_COMPVER = argCOMPVER_old
                            argUSED_MODVER = argCOMPVER_old

                            argCOMPVER = argCOMPVER_old
                            Return True
                        ' In this branch these modes return True without changing argCOMPVER.
                        ' Comm_AllUpload adopts the found version only in the other branch.
                        Case YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllUpload, _
                            YSSAddin.IYSS_Host.COMP_VERMode.SysDownload, _
                            YSSAddin.IYSS_Host.COMP_VERMode.FirmwareFile_Upload
                            '全てのコンパイルファイルのフルパスが取得可能の場合 (最上位以外)
                            'チェックのみ（メッセージなし）
                            Return True
                        ' Comm_ProgramUpload and SystemDataWindow are the only modes in this
                        ' Select that fall through to the prompt below. Every other case returns
                        ' here.
                        Case YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramUpload
                            msgStr = My.Resources.MSG_COMPVER_C_SYSUPLOAD
                            msgStr = msgStr.Replace("@COMP_VER@", argCOMPVER)
                            msgStr = msgStr.Replace("@CRLF@", vbCrLf)
                        Case YSSAddin.IYSS_Host.COMP_VERMode.SystemDataWindow           'System Windows
                            '「COMP_VER：<argCOMPVER>」がみつかりません.<CrLf>「現在選択されているVer.」を使用したい場合<CrLf>「←ボタン」を押してください.
                            msgStr = My.Resources.MSG_COMPVER_C_SYSWINDOW
                            msgStr = Replace(Replace(msgStr, "@COMP_VER@", argCOMPVER), "@CRLF@", vbCrLf)
                        ' Download modes finish without a prompt. They only set the form flag when
                        ' the fallback version is higher.
                        Case YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllDownload, _
                        YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramDownload
                            '説明：System/Ver.Up or All Upload でのコンパイルファイルのチェック
                            _CommForm.Download_D_CheckC = True

                            Return True
                        ' Any mode not listed, such as FirmwareFile_Upload arriving here, gets
                        ' back the version the caller passed in and returns True.
                        Case Else
                            argCOMPVER = arg_COMPVER_start  '変更を上書きしてしまうため，戻す
                            Return True
                    End Select
                Else
                    '下位VerのCOMPファイルはない場合
                    Select Case COMP_VERMode
                        Case YSSAddin.IYSS_Host.COMP_VERMode.FileOpen
                            argUSED_COMPVER = argCOMPVER_old
                            argUSED_MODVER = argCOMPVER_old

                            argCOMPVER = argCOMPVER_old
                            Return True
                        ' In the lower-or-equal branch, Comm_ProgramUpload also prompts, using the
                        ' B resource string.
                        Case YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramUpload      'Comp file download
                            msgStr = My.Resources.MSG_COMPVER_B_SYSUPLOAD
                            msgStr = Replace(Replace(msgStr, "@COMP_VER@", argCOMPVER), "@CRLF@", vbCrLf)
                        Case YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllDownload, _
                             YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramDownload
                            '説明：System/Ver.Up or All Upload でのコンパイルファイルのチェック
                            Return True
                        ' Comm_AllUpload takes the fallback version silently in this branch. In
                        ' the other branch it returns True and leaves argCOMPVER as it is.
                        Case YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllUpload
                            argUSED_COMPVER = argCOMPVER_old
                            argUSED_MODVER = argCOMPVER_old

                            argCOMPVER = argCOMPVER_old
                            Return True
                        Case YSSAddin.IYSS_Host.COMP_VERMode.SystemDataWindow           'System Windows
                            msgStr = My.Resources.MSG_COMPVER_B_SYSWINDOW
                            msgStr = Replace(Replace(msgStr, "@COMP_VER@", argCOMPVER), "@CRLF@", vbCrLf)
                        ' SysDownload and FirmwareFile_Upload fall here in this branch. They get
                        ' back the caller's version and return True.
                        Case Else
                            argCOMPVER = arg_COMPVER_start  '変更を上書きしてしまうため，戻す
                            Return True
                    End Select
                End If
                ' Only Comm_ProgramUpload and SystemDataWindow reach this prompt, because
                ' every other mode returned above. Yes restores the caller's version and returns
                ' False.
                If MsgBox(msgStr, MsgBoxStyle.YesNo Or MsgBoxStyle.Information, Nothing) = MsgBoxResult.Yes Then  'DialogResult.Yes時：保存したVer.Ver.を使用して「System/Upload」
                    ' Yes is the only way this method returns False. It also undoes any change
                    ' made to argCOMPVER.
                    argCOMPVER = arg_COMPVER_start  '変更を上書きしてしまうため，戻す
                    Return False
                Else
                    '「最上Ver.」を使用してダウンロードしてくれる場合もあるため、「最上Ver」を使用するようにする
                    If COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.FileOpen Or _
                    COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllUpload Or _
                    COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.SystemDataWindow Or _
                    COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramUpload Then
                        ' No adopts the fallback version, returning it through argCOMPVER and both
                        ' used-version outputs.
                        argUSED_COMPVER = argCOMPVER_old
                        argUSED_MODVER = argCOMPVER_old

                        argCOMPVER = argCOMPVER_old
                    Else
                        argCOMPVER = arg_COMPVER_start  '変更を上書きしてしまうため，戻す
                    End If
                    ' The flag is raised only for a download mode whose fallback version was
                    ' higher.
                    If (COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllDownload Or _
                       COMP_VERMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramDownload) And COMP_VERMode_isNV Then
                        _CommForm.Download_D_CheckC = True
'System/Ver.Up or All Upload でのコンパイルファイルのチェック時にVer.はあるが
'使用しない場合は、一度アップローダーを起動して，対象となるコンパイルファイルを手動でアップロードする必要があるため
                    End If
                End If
            End If
        End If

        ' This is reached by every model and controller-mode pair other than YS1700 in
        ' programmable mode, and by versions that CheckExist accepted.
        Return True

    End Function

    ''' <summary>COMP_VERの存在チェックを行う</summary>
    ''' <param name="argCOMP_VER">存在チェックを行うCOMP_VER</param>
    ''' <param name="COMP_VERMode">存在チェックに使用される条件</param>
    ''' <param name="CommMode">使用されていないとき,開かれている(使用されている)しているとき名前を代入する</param>
    ''' <returns>[True]:存在/[False]:非存在</returns>
    ''' <remarks></remarks>
    Private Function CheckExist(ByVal argCOMP_VER As String, _
                                ByVal COMP_VERMode As YSSAddin.IYSS_Host.COMP_VERMode, _
                                ByRef CommMode As YSSAddin.IYSS_Host.VerMode, _
                      ByRef ver As String, Path_COMP As String, Path_MOD As String) As Boolean

        ' Write is the default. Any mode not in either group keeps it and is reported as existing
        ' without a path or version check.
        CommMode = YSSAddin.IYSS_Host.VerMode.Write

        '存在チェック 
        Select Case COMP_VERMode
            Case YSSAddin.IYSS_Host.COMP_VERMode.FileOpen _
            , YSSAddin.IYSS_Host.COMP_VERMode.SystemDataWindow _
            , YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllUpload _
            , YSSAddin.IYSS_Host.COMP_VERMode.FirmwareFile_Upload _
            , YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramUpload
                If COMP_VERMode <> YSSAddin.IYSS_Host.COMP_VERMode.FileOpen And _
                COMP_VERMode <> YSSAddin.IYSS_Host.COMP_VERMode.SystemDataWindow Then
                    '1個以上開いている場合書き込み禁止
                    CommMode = YSSAddin.IYSS_Host.VerMode.Read
                End If
                ' For the file and upload group, existence means that both the compile file path
                ' and the module file path were found. If either path is empty, the version does
                ' not exist.
                If Path_COMP = "" Or Path_MOD = "" Then Return False
            Case YSSAddin.IYSS_Host.COMP_VERMode.SysDownload _
            , YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllDownload _
            , YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramDownload
                '同じVer.の制御にDownload
                CommMode = YSSAddin.IYSS_Host.VerMode.None
                ' Download modes need an exact, case-sensitive match with the system's current
                ' compile version.
                If argCOMP_VER.Equals(m_YSS_Data.SystemData.USE_COMP_VER) = False Then Return False
        End Select

        ' The ver argument is never assigned here, so the caller's argCOMPVER_old comes back
        ' unchanged.
        Return True
    End Function

#End Region

#Region "LCIDチェック"

    ''' <summary>OSの言語と同じ言語のファイルかどうか調査する</summary>
    ''' <param name="argLCID">チェックするファイルのロケールID</param>
    ''' <param name="CmdMode">処理内容</param>
    ''' <returns> [True]:OK/[False]:中断</returns>
    ''' <remarks></remarks> 
    Friend Function CheckLCID(ByVal argLCID As Integer, CmdMode As YSSAddin.IYSS_Host.COMP_VERMode) As Boolean Implements YSSAddin.IYSS_Host.CheckLCID

        Dim OSLCID As Integer
        Dim msgstr As String = ""

        ' The reference is the installed OS UI culture, not the current thread culture. So a file
        ' LCID of 1041 on a system reporting 1033 goes on to the prompt.
        OSLCID = My.Computer.Info.InstalledUICulture.LCID

        ' Only these modes are checked. Any other mode returns True at the final Else, and that
        ' includes Comm_CheckUpload even though the inner test names it.
        If CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.FileOpen Or _
           CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.FileCompare Or _
           CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllUpload Or _
           CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.SysDownload Or _
           CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramUpload Or _
           CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_Compare Or _
           CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.NCD_CompileFile Or _
           CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.FirmwareFile_Upload Or _
           CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_CheckStart Or _
           CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_CheckDownload Then

            '使用するファイルのCultureNameに「0」が指定されている場合はチェックしない
            If (CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_CheckStart Or _
                CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_CheckUpload Or _
                CmdMode = YSSAddin.IYSS_Host.COMP_VERMode.Comm_CheckDownload) Then
                ' The check modes use -1 to mean "do not check". All other listed modes use 0 for
                ' this, so a file with LCID 0 is still checked in these modes.
                If argLCID = -1 Then
                    Return True
                End If
            Else
                If argLCID = 0 Then Return True
            End If

            'LCIDが一致する場合,処理を抜ける 
            If argLCID = OSLCID Then Return True

            ' All listed modes have a message here, so msgstr is never left empty when the prompt
            ' is shown. Only the @CRLF@ markers are replaced, and no LCID value goes into the
            ' text.
            Select Case CmdMode
                Case YSSAddin.IYSS_Host.COMP_VERMode.FileOpen   'OPEN
                    msgstr = My.Resources.MSG_LCID_A_FILEOPEN
                    msgstr = Replace(msgstr, "@CRLF@", vbCrLf)
                Case YSSAddin.IYSS_Host.COMP_VERMode.FileCompare
                    msgstr = My.Resources.MSG_LCID_A_FILECOMPARE
                    msgstr = Replace(msgstr, "@CRLF@", vbCrLf)
                Case YSSAddin.IYSS_Host.COMP_VERMode.Comm_AllUpload, _
                    YSSAddin.IYSS_Host.COMP_VERMode.SysDownload, _
                    YSSAddin.IYSS_Host.COMP_VERMode.FirmwareFile_Upload, _
                    YSSAddin.IYSS_Host.COMP_VERMode.Comm_ProgramUpload, _
                     YSSAddin.IYSS_Host.COMP_VERMode.NCD_CompileFile
                    msgstr = My.Resources.MSG_LCID_A_UPLOAD
                    msgstr = Replace(msgstr, "@CRLF@", vbCrLf)
                Case YSSAddin.IYSS_Host.COMP_VERMode.Comm_Compare
                    msgstr = My.Resources.MSG_LCID_A_COMMCOMPARE
                    msgstr = Replace(msgstr, "@CRLF@", vbCrLf)
                Case YSSAddin.IYSS_Host.COMP_VERMode.Comm_CheckStart, _
                     YSSAddin.IYSS_Host.COMP_VERMode.Comm_CheckDownload
                    msgstr = My.Resources.MSG_LCID_A_CHECK
                    msgstr = Replace(msgstr, "@CRLF@", vbCrLf)
            End Select
            ' DefaultButton2 makes No the default answer, so pressing Enter cancels the operation
            ' and returns False.
            If MsgBox(msgstr, MsgBoxStyle.YesNo Or MsgBoxStyle.Information Or MsgBoxStyle.DefaultButton2, Nothing) = MsgBoxResult.Yes Then
                Return True
            Else
                Return False
            End If

        Else
            ' These modes never check the locale.
            Return True
        End If
    End Function

#End Region

    ''' <summary>
    ''' This does a linear search for an exact, case-sensitive match of Mark in the array. It
    ''' returns True at the first hit.
    ''' </summary>
    Private Function ExistModuleMark(ByVal Mark As String, Xmldata() As String) As Boolean
        'XMLdata取得
        For j As Integer = 0 To UBound(Xmldata)
            ' Entries that are Nothing are skipped, so a gap in the array never raises an error
            ' from the Equals call.
            If IsNothing(Xmldata(j)) = False Then
                If Xmldata(j).Equals(Mark) Then
                    Return True
                End If
            End If
        Next j

        ' False is returned when no element matched, including when the array is empty.
        Return False

    End Function


End Class
