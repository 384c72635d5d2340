' Runs data conversion and serves plugins through IYSS_Host. A modal version dialog collects the
' conversion settings. Its Convert button handler copies them into _ConvertFlg,
' _SetupVersion_ParaVer and _SetupVersion_CompVer, then calls ConvYSData. SetConvData goes on only
' when that shared state is set: it builds a fresh YSS_Data in _tmp_YSS_Data with system defaults
' for each conversion type, checks it, writes parameter data through the DLL helpers, and then
' makes it the working data m_YSS_Data. The other members give plugins scaling and
' decimal-separator conversion, folder lookup, password level and module text, and several choose
' between m_YSS_Data (work data) and _tmp_YSS_Data (check support data).
Option Strict On

Imports YSSAddin
Imports System.IO 'ファイルの読込、書込に必要

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements IYSS_Host

    ''' <summary>
    ''' Holds the open version dialog from ShowSetUpVersion until the Convert click or FormClosed
    ''' handler sets it back to Nothing; both handlers test it before use.
    ''' </summary>
    Private _setupVersion As SetUpVersion

    ''' <summary>
    ''' Conversion type passed to the latest ShowSetUpVersion call, stored before the dialog is
    ''' created.
    ''' </summary>
    Private _ConvType As ITELDATEC.Convert_Type

    ''' <summary>
    ''' コンバートバージョン情報表示
    ''' </summary>
    ''' <param name="ConvFilePath">コンバートファイル名</param>
    ''' <param name="convType">変換種別</param>
    ''' <param name="RomType">Romタイプ 2008/04/04</param>
    ''' <param name="DataPosition">配置位置 2013/1/15</param>
    ''' <returns>処理結果(偽＝失敗、真＝成功)</returns>
    ''' <remarks></remarks>
    Public Function ShowSetUpVersion(ByVal ConvFilePath As String, _
                                     ByVal convType As ITELDATEC.Convert_Type, _
                                     Optional ByVal RomType As ITELDATEC.Rom_Type = ITELDATEC.Rom_Type.SLPCA, _
                                     Optional ByVal DataPosition As Integer = 0 _
                                     ) As Boolean Implements IYSS_Host.ShowSetUpVersion
        ' すでに編集ウインドウが開いている場合
        If Me.MdiChildren.Length > 0 Then
            ' Any open child window blocks conversion, so the user must confirm closing all of
            ' them first.
            If MsgBox(My.Resources.MSG_CLOSEWIN_CONVERT, MsgBoxStyle.OkCancel Or MsgBoxStyle.Question) _
                <> vbOK Then
                ' キャンセルで終了
                Return False
            End If

            ' 編集ウインドウを全て閉じる
            If MDIChildCloseCheck() = False Then
                ' If a child window refuses to close, the dialog is not shown and the caller gets
                ' False.
                Return False
            End If
        End If

        Me._ConvType = convType

        ' A new dialog is created on each call, and its Convert click and FormClosed events are
        ' routed to the handlers below, which read its properties back.
        Me._setupVersion = New SetUpVersion
        AddHandler Me._setupVersion.btnConvert.Click, AddressOf SetUpVersion_btnConvert_Click
        AddHandler Me._setupVersion.FormClosed, AddressOf SetUpVersion_FormClosed
        If Not IsNothing(Me._setupVersion) Then

            Me._setupVersion.Mdi = Me
            Me._setupVersion.Owner = Me
            ' The dialog is told the conversion type, source file and placement so the Convert
            ' click handler can read them back unchanged.
            Me._setupVersion.ConvertType = convType               'コンバート種別を明示する
            Me._setupVersion.ConvFilePath = ConvFilePath
            Me._setupVersion.DataPosition = DataPosition          '配置（Default or Base or Data） 2013/1/15
            ' RomType only matters for YS80 ROM conversion; for the other types the dialog keeps
            ' its own RomType.
            If convType = ITELDATEC.Convert_Type.YS80Rom Then
                Me._setupVersion.RomType = RomType
            End If
            ' ShowDialog blocks until the dialog closes, so the Convert click handler, and the
            ' ConvYSData call it makes, run before this call returns.
            Me._setupVersion.ShowDialog()  'ダイアログとして表示 2008/04/04

            ' True only means the dialog was shown; whether conversion ran depends on what the
            ' user chose in it.
            ShowSetUpVersion = True

        Else
            ShowSetUpVersion = False
        End If

    End Function
    ''' <summary>
    ''' pluginCNV.ParameterChangeListからパラメータ情報を引き継ぐ
    ''' </summary>
    ''' <param name="convParaList">pluginCNV.ParameterChangeList</param>
    ''' <returns></returns>
    ''' <remarks>pluginCNV.ParameterChangeListからパラメータ情報を引き継ぐ</remarks>
    Public Function setParameterConv(ByVal convParaList() As YSSAddin.ITELDATEC.ParameterChangeList) As CompareList.ParameterConv()
        ' Stays Nothing when no entry has showFlg set, so callers get Nothing rather than an empty
        ' array.
        Dim paraList() As CompareList.ParameterConv = Nothing
        Dim idx As Integer = 0

        For i As Integer = 0 To convParaList.Length - 1
            ' Only entries flagged for display are copied, packed to the front. Example: three
            ' entries with showFlg True, False, True give a two-element array built from entries 0
            ' and 2.
            If convParaList(i).showFlg = True Then
                ' The array grows by one element per shown entry; idx is both the new upper bound
                ' and the slot being filled.
                ReDim Preserve paraList(idx)
                With paraList(idx)
                    .beforePara = convParaList(i).beforePara
                    .beforeData = convParaList(i).beforeShowData
                    .afterPara = convParaList(i).afterPara
                    .afterData = convParaList(i).afterShowData
                    .Result = convParaList(i).chgResult
                End With
                idx += 1
            End If
        Next i

        Return paraList

    End Function

    ''' <summary>
    ''' コンバート処理呼び出し
    ''' </summary>
    ''' <param name="ParameterData">パラメータ情報</param>
    ''' <param name="YSModel">機種名</param>
    ''' <param name="YSControl">コントローラーモード</param>
    ''' <param name="textData">テキストプログラム</param>
    ''' <param name="ControlMode">制御モード情報</param>
    ''' <param name="HDData">ヘッダーとデータシート情報1-107</param>
    ''' <param name="PCmt">パラメータコメント</param>
    ''' <param name="KCmt">キーワードコメント</param>
    ''' <param name="FilePath">現在のファイルパス取得</param>
    ''' <remarks>コンバート処理呼出パラメータセット</remarks>
    Public Sub SetConvData(ByVal ParameterData() As YSSAddin.ITELDATEC.ParameterChangeList, _
                           ByVal YSModel As ITELDATEC.YS_Model, _
                           ByVal YSControl As IYSS_Host.ControllerModes, _
                           ByVal textData As String, _
                           ByVal ControlMode As IYSS_Host.ControlFunction, _
                           ByVal HDData() As String, ByVal PCmt() As String, _
                           ByVal KCmt() As String, _
                           ByVal FilePath As String, _
                           ByVal ProgramName As String, _
                           ByVal Comm1 As Integer, _
                           ByVal convertType As ITELDATEC.Convert_Type, _
                           Optional ByVal DLLVer As String = "", _
                           Optional ByVal romType As ITELDATEC.Rom_Type = ITELDATEC.Rom_Type.SLPCA _
            ) Implements IYSS_Host.SetConvData

        ' _ConvertFlg is set by SetUpVersion_btnConvert_Click, so this method does nothing unless
        ' the user confirmed conversion in the version dialog.
        If Me._ConvertFlg = False Then
            Exit Sub
        End If

        ' システムデータフォーム起動中かチェック
        If IsNothing(pluginPAR) Then
            ' The parameter plugin must be loaded, because the DLL helpers called below work
            ' through it.
            Exit Sub
        End If

        ' The Convert click handler sets the parameter version to an empty string when the dialog
        ' was not confirmed, so an empty version also ends the call.
        If Me._SetupVersion_ParaVer.Equals("") Then
            Exit Sub
        End If

        ' m_YSS_Data.PasswordData・m_YSS_Data.SystemDataをセット
        ' <033>
        ReDim Me._ParaInfo(17)
        ' _ParaInfo is sized to 18 elements (0 to 17) and filled by setParaInfo before any system
        ' or parameter data is built.
        setParaInfo(Me._ParaInfo)

        '受け渡し用データtmp_YSS_Dataを生成する
        _tmp_YSS_Data = New YSS_Data

        Dim i As Integer            'ワーク

        'システムデータ系初期値再セット
        'ここでは全ての機種共通の初期値となります。
        'データ復元ユーティリティ用は、VELNORIAがバージョン管理をしているため
        'VELNORIAで初期読込周りに埋め込む

        With _tmp_YSS_Data.SystemData
            ' Each listed conversion type starts from the same defaults, except that YS100 upload
            ' keeps the Comm1 value passed in. Types not listed keep the defaults of a new
            ' YSS_Data.
            Select Case convertType
                Case ITELDATEC.Convert_Type.YS80Rom
                    'YS80(データ復元ユーティリティ用)
                    .Usage = 0
                    .Type = IYSS_Host.YS_TYPE.Basic
                    .Power = 0
                    .Scard = 0
                    .Comm1 = 0
                    .Comm2 = 0
                    .FM = 0
                    .HMAN = ""
                    .CASEE = ""
                    .COAT = ""
                    .TOKU = ""
                Case ITELDATEC.Convert_Type.YS20File
                    'YSS20
                    .Usage = 0
                    .Type = IYSS_Host.YS_TYPE.Basic
                    .Power = 0
                    .Scard = 0
                    .Comm1 = 0
                    .Comm2 = 0
                    .FM = 0
                    .HMAN = ""
                    .CASEE = ""
                    .COAT = ""
                    .TOKU = ""
                Case ITELDATEC.Convert_Type.YS100Upload
                    'YS100
                    .Usage = 0
                    .Type = IYSS_Host.YS_TYPE.Basic
                    .Power = 0
                    .Scard = 0
                    .Comm1 = Comm1
                    .Comm2 = 0
                    .FM = 0
                    .HMAN = ""
                    .CASEE = ""
                    .COAT = ""
                    .TOKU = ""
            End Select

            'YS1000初期化で選択された使用内容を上書きする
            '(ver M0017対応)
            If PARA_VER_R10202Later(_SetupVersion_ParaVer) Then
                ' For parameter versions where PARA_VER_R10202Later returns True, Usage is forced
                ' to 1 after the type defaults, so this overrides the 0 set above.
                _tmp_YSS_Data.SystemData.Usage = 1
            End If

            ' The S2 variant is stored as the S1 model, so later model checks only see YS1310_S1.
            If YSModel = ITELDATEC.YS_Model.YS1310_S2 Then
                YSModel = ITELDATEC.YS_Model.YS1310_S1
            End If

            ' The enum cast between the addin and host model types goes by the numeric value, so
            ' both enums must keep the same values for each model.
            .Model = CType(YSModel, IYSS_Host.YS_Model)
            .ControllerMode = YSControl
            ' Both the stored and the in-use versions come from the dialog, so the converted data
            ' starts with matching versions.
            .PARA_VER = Me._SetupVersion_ParaVer
            .USE_PARA_VER = Me._SetupVersion_ParaVer
            .COMP_VER = Me._SetupVersion_CompVer
            .USE_COMP_VER = Me._SetupVersion_CompVer
            .Program_Type = IYSS_Host.ProgramType.Text
            .UserProgramName = ProgramName
        End With

        ' parameter data setting
        _tmp_YSS_Data.InputMode = False

        'パラメーター系初期値再セット
        WriteSysDataDLL(_tmp_YSS_Data)

        'モジュール使用内容チェック
        ' テンプレート初期表示時は使用内容「Develop」とする
        ' バージョン管理したので、必要なモジュールを選択する仕組みは不要になった
        Dim comppath As String = ""
        ' CheckSystemData also fills comppath. The path is used below only for a YS1700 in programmable
        ' mode.
        If Not CheckSystemData(_tmp_YSS_Data.SystemData, IYSS_Host.PARA_VERMode.FileOpen, comppath) = SystemdataForm.CheckErrType.NoErr Then
            ' 終了処理（システムデータチェックエラー）
            Exit Sub
        End If

        ' Module definitions are read only for a YS1700 in programmable mode, using the path
        ' CheckSystemData returned.
        If _tmp_YSS_Data.SystemData.Model = IYSS_Host.YS_Model.YS1700 And _
           _tmp_YSS_Data.SystemData.ControllerMode = IYSS_Host.ControllerModes.ProgramableMode Then
            ReadYSModules(comppath)
        End If

        ' モナカの場合：コンバート時はパラメーター、ＲＤＩＳＰレジスタをスタートさせる
        GetParaDataDLL(_tmp_YSS_Data.ParameterData, Me._SetupVersion_ParaVer)


        ' YS80 ROM conversion with RelVer9_3n or Rel_Vo_Ver2 skips both the RSDISP stop and the
        ' parameter write; all other cases run them.
        If Not (convertType = ITELDATEC.Convert_Type.YS80Rom And _
            (romType = ITELDATEC.Rom_Type.RelVer9_3n Or romType = ITELDATEC.Rom_Type.Rel_Vo_Ver2)) Then
            If convertType = ITELDATEC.Convert_Type.YS80Rom And _
                (romType = ITELDATEC.Rom_Type.SLPCA Or romType = ITELDATEC.Rom_Type.usp_special) Then
                ' For SLPCA and usp_special ROMs, the three DIO parameters named here are each
                ' appended to convParaList with after-data "1".
                Dim paras() As String = {"PNO_DIO43", "PNO_DIO52", "PNO_DIO61"}
                Dim paraNo As Integer = 0
                Dim data As String = "1"
                Dim Index As Integer = convParaList.Length

                For i = 0 To UBound(paras)
                    Call GetParameterNoByKeyname(paras(i), paraNo, Me._SetupVersion_ParaVer)
                    ' Index is the current length, so ReDim Preserve to that bound adds one slot
                    ' at the end. Example: a length of 10 gives Index 10 and a new length of 11.
                    Index = convParaList.Length

                    ReDim Preserve convParaList(Index)
                    convParaList(Index).ParameterNo = paraNo
                    convParaList(Index).afterData = data
                    ' setFlg marks the entry for writing, and showFlg False keeps it out of the
                    ' list setParameterConv builds for display.
                    convParaList(Index).setFlg = True
                    convParaList(Index).showFlg = False
                Next i
            End If

            ' RSDISP is set to stop before WriteParaDataDLL writes parameter data that includes
            ' the appended entries.
            RSDISPRunStop(IYSS_YSP.RSDISP_Status._STOP, Me._SetupVersion_ParaVer)

            WriteParaDataDLL(_tmp_YSS_Data.ParameterData, Me._SetupVersion_ParaVer, False, convParaList)
        End If

        'バージョン差分があればダイアログを表示する
        pluginCNV.CheckExistVDIR(convParaList, _tmp_YSS_Data.ParameterData, convertType, YSControl, DLLVer)

        ' The header and data-sheet strings and the parameter and keyword comments are merged into
        ' the data sheet of the new data.
        pluginCNV.SetYSS20ToDataSheet(_tmp_YSS_Data.DataSheetData, HDData, PCmt, KCmt)

        ' The converted data becomes the working data only after every step above has passed; an
        ' early exit leaves the previous m_YSS_Data in place.
        m_YSS_Data = _tmp_YSS_Data
        m_YSS_Data.Modified = False
        ' Converted data starts unmodified, is marked as uploaded, and has no file name, so a
        ' later save has no existing file to write to.
        m_YSS_Data.Upload = True

        m_YSS_Data.NewProgram = False   'コンバートデータであることを示します－＞テキスト抽出時に使用
        m_YSS_Data.FileName = ""   'ファイル名は持たない
        Me.FilePath = ""

        FileName = ""
        m_YSS_Data.ControlFunc = ControlMode
        ' The converted text program goes into slot 0 of TextProgramData.
        m_YSS_Data.TextProgramData(0) = textData 'テキストプログラム内容 

        ' RegisterInformationの取得
        GetRegisterInformation(m_YSS_Data.SystemData.USE_PARA_VER)

        ' The file window is created on first use; otherwise only its tree is rebuilt for the new
        ' data.
        If IsNothing(_filewindow) Then
            Call ShowFileWindow()
        Else
            _filewindow.CreateFileTreeNode()
        End If

        Call SetMenuEnabled()

    End Sub

    ''' <summary>
    '''    コンバート処理
    ''' </summary>
    '''<remarks>コンバート処理をOn、Off切替の上２個めのYS1000を起動</remarks>
    Public Sub SetUpVersion_btnConvert_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Start values that the Else branch also restores when the dialog was not confirmed.
        Dim ConverType As YSSAddin.ITELDATEC.Convert_Type = YSSAddin.ITELDATEC.Convert_Type.YS80Rom
        Dim romType As YSSAddin.ITELDATEC.Rom_Type = YSSAddin.ITELDATEC.Rom_Type.SLPCA
        Dim ConvFile As String = ""
        Dim DataPosition As Integer = 0

        ' The version dialog ends by hiding (or disposing), which under Mono does not give back the
        ' windows its ShowDialog disabled; the main window is enabled again for the conversion.
        Me.Enabled = True

        ' FormClosed may already have set the field to Nothing, in which case there are no dialog
        ' settings to read.
        If IsNothing(Me._setupVersion) = True Then
            Exit Sub
        End If

        If Me._setupVersion.CheckFlg Then
            ' CheckFlg is the dialog's confirmation. Its settings are copied into fields and
            ' locals here because the dialog reference is dropped a few lines later.
            Me._ConvertFlg = Me._setupVersion.CheckFlg
            ConvFile = Me._setupVersion.ConvFilePath
            Me._SetupVersion_ParaVer = Me._setupVersion.Para_Ver
            Me._SetupVersion_CompVer = Me._setupVersion.Comp_Ver
            ConverType = Me._setupVersion.ConvertType
            romType = Me._setupVersion.RomType
            DataPosition = Me._setupVersion.DataPosition
            ' CheckFlg is reset and the reference cleared, so a later FormClosed on this dialog
            ' finds _setupVersion as Nothing and shows no abort message.
            Me._setupVersion.CheckFlg = False
            _setupVersion = Nothing
        Else
            ' Clearing _ConvertFlg and the versions makes any later SetConvData call exit at its
            ' first checks.
            Me._ConvertFlg = False
            ConvFile = ""
            Me._SetupVersion_ParaVer = ""
            Me._SetupVersion_CompVer = ""
            ConverType = YSSAddin.ITELDATEC.Convert_Type.YS80Rom
            romType = ITELDATEC.Rom_Type.SLPCA
            DataPosition = 0
        End If

        If Me._ConvertFlg Then
            ' Conversion runs with the values captured above, not with the dialog, which is
            ' already released.
            Call ConvYSData(ConvFile, ConverType, Me._SetupVersion_ParaVer, romType, DataPosition)
        End If
    End Sub

    ''' <summary>
    ''' セットアップバージョンフォームクローズ
    ''' </summary>
    ''' <remarks>セットアップバージョンフォームクローズイベント</remarks>
    Public Sub SetUpVersion_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' The abort message appears only when the user closes the dialog while it is still the
        ' active reference; closing it after Convert shows nothing.
        If e.CloseReason = CloseReason.UserClosing AndAlso Not IsNothing(Me._setupVersion) Then
            Dim ConvName As String = GetConvertName(Me._setupVersion.ConvertType)   'コンバート名称とる
            Dim AbortMsg As String = Replace(My.Resources.MSG_ABORT_CONVERT, "@CONVERTNAME@", ConvName)
            MsgBox(AbortMsg, MsgBoxStyle.Information)
        End If

        ' Set to Nothing for every close reason, so the Convert click handler's Nothing check
        ' stops it from using a closed dialog.
        Me._setupVersion = Nothing
    End Sub

    ''' <summary>
    ''' コンバートメニューオープン
    ''' </summary>
    ''' <exception cref="">なし</exception>
    ''' <remarks>コンバートメニュー開く</remarks>
    Private Sub ConvertToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ConvertToolStripMenuItem.DropDownOpening
        ' Menu item states are recomputed every time the Convert menu opens, so they reflect the
        ' current data.
        Call SetMenuEnabled()
    End Sub

    ''' <summary>
    ''' コンバートメニューSLMC
    ''' </summary>
    ''' <exception cref="">なし</exception>
    ''' <remarks>コンバートメニューSLMC</remarks>
    Private Sub SLMCToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SLMCToolStripMenuItem.Click
        ' SLMC, SCMS and SPLS act as a group where at most one is checked. Clicking the checked
        ' item unchecks it and leaves none checked; clicking another checks it and clears the
        ' other two.
        If Me.SLMCToolStripMenuItem.Checked = True Then
            Me.SLMCToolStripMenuItem.Checked = False
        Else
            Me.SLMCToolStripMenuItem.Checked = True
            Me.SPLSToolStripMenuItem.Checked = False
            Me.SCMSToolStripMenuItem.Checked = False

        End If

    End Sub

    ''' <summary>
    ''' コンバートメニューSCMS
    ''' </summary>
    ''' <exception cref="">なし</exception>
    ''' <remarks>コンバートメニューSCMS</remarks>
    Private Sub SCMSToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SCMSToolStripMenuItem.Click
        ' Same rule as SLMC: clicking SCMS toggles it and clears the other two when it becomes
        ' checked.
        If Me.SCMSToolStripMenuItem.Checked = True Then
            Me.SCMSToolStripMenuItem.Checked = False
        Else
            Me.SCMSToolStripMenuItem.Checked = True
            Me.SLMCToolStripMenuItem.Checked = False
            Me.SPLSToolStripMenuItem.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' コンバートメニューSPLS
    ''' </summary>
    ''' <exception cref="">なし</exception>
    ''' <remarks>コンバートメニューSPLS</remarks>
    Private Sub SPLSToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SPLSToolStripMenuItem.Click
        ' Same rule as SLMC: clicking SPLS toggles it and clears the other two when it becomes
        ' checked.
        If Me.SPLSToolStripMenuItem.Checked = True Then
            Me.SPLSToolStripMenuItem.Checked = False
        Else
            Me.SPLSToolStripMenuItem.Checked = True
            Me.SCMSToolStripMenuItem.Checked = False
            Me.SLMCToolStripMenuItem.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Gets the current data ready for conversion and returns False if conversion must not go on.
    ''' </summary>
    Private Function ConvertDataHouseCheck(ByVal ConvertType As ITELDATEC.Convert_Type) As Boolean
        Dim OverWriteMsg As String = ""
        Dim AbortMsg As String = ""

        Dim ConvName As String = GetConvertName(ConvertType)

        ' A ParameterData array with more than one element counts as loaded data, so only then is
        ' the user asked what to do with it.
        If m_YSS_Data.ParameterData.Length > 1 Then
            OverWriteMsg = Replace(My.Resources.MSG_Q_CONVERT, "@CONVERTNAME@", ConvName)

            Select Case MsgBox(OverWriteMsg, MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question)

                ' Yes saves all setting data first; if the save fails, the abort message is shown
                ' and conversion stops.
                Case MsgBoxResult.Yes
                    AbortMsg = Replace(My.Resources.MSG_ABORT_CONVERT, "@CONVERTNAME@", ConvName)
                    '上書き保存後、終了
                    If Not FileSave_YSS(True, FileType.AllSettingData, False) Then
                        MsgBox(AbortMsg, MsgBoxStyle.Information)
                        Return False
                    End If

                ' No goes on without saving and clears the upload flag on the current data before
                ' it is closed.
                Case MsgBoxResult.No
                    '変換せずに終了
                    m_YSS_Data.Upload = False

                ' Cancel stops conversion with the abort message.
                Case MsgBoxResult.Cancel
                    AbortMsg = Replace(My.Resources.MSG_ABORT_CONVERT, "@CONVERTNAME@", ConvName)
                    MsgBox(AbortMsg, MsgBoxStyle.Information)
                    Return False
            End Select
        End If
        ' Any answer that does not return above reaches this close, and a failed close also stops
        ' conversion.
        If FileClose_YSS() = False Then
            Return False
        End If

        Return True
    End Function


    Private Function GetConvertName(ByVal ConvertType As YSSAddin.ITELDATEC.Convert_Type) As String
        Dim Convname As String = ""

        Select Case ConvertType
            Case YSSAddin.ITELDATEC.Convert_Type.YS80Rom
                Convname = My.Resources.CONVERT_TYPE_YS80
            Case YSSAddin.ITELDATEC.Convert_Type.YS100Upload
                Convname = My.Resources.CONVERT_TYPE_YS100
            Case YSSAddin.ITELDATEC.Convert_Type.YS20File
                Convname = My.Resources.CONVERT_TYPE_YSS20
        End Select


        GetConvertName = Convname

    End Function

    ''' <summary>
    ''' Converts a scaled value string to a fraction of its range. scl_none returns the input
    ''' unchanged, and any other type parses the value with CDbl, which throws on non-numeric text.
    ''' </summary>
    Public Function Ex_InsideValue(ByVal ScalingValue As String, ByVal ScalingHi As Single, ByVal ScalingLo As Single, _
                                 ByVal ScalingDP As Integer, ByVal ScalingType As IYSS_Host.TE_PARA_SCALE) As String Implements IYSS_Host.Ex_InsideValue
        Dim ChangeValue As String
        Dim db_ScalingHi As Double
        Dim db_ScalingLo As Double
        Dim db_ScalingValue As Double

        If ScalingType = IYSS_Host.TE_PARA_SCALE.scl_none Then
            Return ScalingValue
        End If

        db_ScalingValue = CDbl(ScalingValue)

        ' Percent scaling uses a fixed 0 to 100 range; otherwise the limits are shifted by the
        ' decimal-point count. Example: ScalingHi 1000 with ScalingDP 1 gives 100.
        If ScalingType = IYSS_Host.TE_PARA_SCALE.scl_percent Then
            db_ScalingHi = 100
            db_ScalingLo = 0
        Else
            db_ScalingHi = ScalingHi / 10 ^ ScalingDP
            db_ScalingLo = ScalingLo / 10 ^ ScalingDP
        End If

        'ノーマル幅
        If ScalingType = IYSS_Host.TE_PARA_SCALE.scl_EU1S Or ScalingType = IYSS_Host.TE_PARA_SCALE.scl_EU2S Then
            If db_ScalingHi - db_ScalingLo <> 0 Then
                ChangeValue = CType(db_ScalingValue / System.Math.Abs(db_ScalingHi - db_ScalingLo), String)
            Else
                ChangeValue = CType(db_ScalingValue, String)
            End If
        Else            'オフセット幅
            ' Other types measure from the low limit. Example: limits 100 and -50 give a span of
            ' 150, so the value "25" gives (25+50)/150 = 0.5.
            If db_ScalingHi - db_ScalingLo <> 0 Then
                ChangeValue = CType((db_ScalingValue - db_ScalingLo) / (db_ScalingHi - db_ScalingLo), String)
            Else
                ' With a zero span there is nothing to divide by, so only the offset from the low
                ' limit is returned.
                ChangeValue = CType((db_ScalingValue - db_ScalingLo), String)
            End If
        End If
        Return ChangeValue
    End Function
    ''' <summary>
    ''' モニタータブの上限下限表示を切り替える
    ''' </summary>
    ''' <param name="MonitorType">モニタータイプ</param>
    ''' <param name="MonitorvalueType">表示タイプ機械値or機械量</param>
    ''' <remarks></remarks>
    Private Sub ChangeMonitorvalueType(ByVal MonitorType As IYSS_Host.MonitorType, ByVal MonitorvalueType As Boolean)
        ' Only the four listed monitor types are stored; any other value leaves _MonitorvalueType
        ' unchanged.
        Select Case MonitorType
            Case YSSAddin.IYSS_Host.MonitorType.ModuleMonitor
            Case YSSAddin.IYSS_Host.MonitorType.BlockMonitor
            Case YSSAddin.IYSS_Host.MonitorType.Tuning
            Case YSSAddin.IYSS_Host.MonitorType.RegisterMonitor
            Case Else
                Exit Sub
        End Select

        ' _MonitorvalueType is indexed by the numeric value of the monitor type.
        Me._MonitorvalueType(MonitorType) = MonitorvalueType

    End Sub

    ''' <summary>
    ''' 期間表示　数値をグローバル化（「・」→ｗｉｎｄｏｗｓ依存）
    ''' </summary>
    ''' <param name="DataValue">パラメーターの一部を構成する文字列　期間データa－ｂ−ｃ、測定レベルN,DAC,AD</param>
    ''' <returns>変換後期間データと測定レベル</returns>
    ''' <remarks>小数点をグローバル化</remarks>
    Public Function ExPeriodNumberToGlobalNumber(ByVal DataValue As String) As String Implements YSSAddin.IYSS_Host.ExPeriodNumberToGlobalNumber
        ' Text that IsNumeric rejects, such as a range like a-b-c or a level name, is returned
        ' unchanged.
        If IsNumeric(DataValue) = False Then
            Return DataValue
        End If

        ' A period becomes the current culture's decimal separator. Example: "1.5" becomes "1,5"
        ' where the separator is a comma.
        Return DataValue.Replace(".", System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator)
    End Function

    ''' <summary>
    ''' PLCへ出力、期間保持するレジスタは全て「・」で統一する（「,」にする）
    ''' </summary>
    ''' <param name="DataValue">レジスタデータ(グローバル化されている)</param>
    ''' <returns>変換後期間データ(「・」区切り)</returns>
    ''' <remarks>期間保持するレジスタは全て「・」にする</remarks>
    Public Function ExGlobalNumberToPeriodNumber(ByVal DataValue As String) As String Implements YSSAddin.IYSS_Host.ExGlobalNumberToPeriodNumber
        If IsNumeric(DataValue) = False Then
            Return DataValue
        End If

        ' Reverses ExPeriodNumberToGlobalNumber for output. Example: "1,5" becomes "1.5"; text
        ' that IsNumeric rejects is returned unchanged.
        Return DataValue.Replace(",", ".")
    End Function
    ''' <summary>
    ''' チェックUIを表示する
    ''' </summary>
    ''' <remarks>VELNORIAからチェックサポートフォームを呼びだす</remarks>
    Public Sub ShowCheckSupport()
        ' Nothing happens when the check plugin is not loaded. Otherwise its events are routed to
        ' this form's menu and toolbar handlers, and Host is set before the window is shown.
        If Not IsNothing(pluginCHK) Then
            'イベントハンドラー登録
            AddHandler pluginCHK.ShowCheckPathForm, AddressOf Check_PathToolStripMenuItem_Click
            AddHandler pluginCHK.CommLog_Setting, AddressOf CheckCommLogToolStripMenuItem_Click
            AddHandler pluginCHK.ChangeSave_PrintToolButton, AddressOf ChangeSave_PrintToolButton
            AddHandler pluginCHK.ChangeWindowMenu_Enabled, AddressOf ChangeWindowMenu_Enabled
            AddHandler pluginCHK.ToolBar_ToolTipEdit, AddressOf ToolBar_ToolTipEdit
            pluginCHK.Host = Me
            pluginCHK.ShowCheckSupportWindow()
        End If

    End Sub
    ''' <summary>
    ''' ツールバーの『開く』ボタンのToolTipTextをハンドリング
    ''' </summary>
    ''' <param name="ToolTipText">ToolTip表示文字列</param>
    ''' <remarks></remarks>
    Private Sub ToolBar_ToolTipEdit(ByVal ToolTipText As String)
        OpenToolStripButton.ToolTipText = ToolTipText

    End Sub

    ''' <summary>
    ''' チェックサポートウィンドウをクローズする
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CheckEnd(ByVal AppEnd As Boolean) Implements IYSS_Host.CheckEnd
        ' The work data is closed before the check view, and only then does the app show the start
        ' form or close.
        FileClose_YSS()

        FileClose_YSSCheck()

        If AppEnd = False Then
            ' 新規データ表示
            ShowStartForm()
        Else
            Me.Close()
        End If

    End Sub

    ''' <summary>
    '''    積上り値チェックUI用のファイルクローズを行う
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>積上り値チェックUI用のファイルクローズを行う</remarks>
    Private Function FileClose_YSSCheck() As Boolean

        ' Closing the check view only hides the select-item sub-window, so this function has no
        ' failure path and returns True.
        Disp_FileWindow(IYSS_Host.TypeSubWindow.SelectItemWindow, False)

        Return True
    End Function

    ''' <summary>
    '''アプリケーションデータの取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetLocalApplicationDataFolder() As String Implements IYSS_Host.GetLocalApplicationDataFolder
        ' A new OSCheck is created on each call; the folder lookups below do the same and keep no
        ' state.
        Dim mOS As New OSCheck
        Return mOS.GetLocalApplicationDataFolder

    End Function

    ''' <summary>
    '''マイドキュメントの取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetMyDocumentsFolder() As String Implements IYSS_Host.GetMyDocumentsFolder
        Dim mOS As New OSCheck
        Return mOS.GetMyDocumentsFolder
    End Function
    ''' <summary>
    '''    OSバージョンの判定
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function OSisVistaorLator() As Boolean Implements IYSS_Host.OSisVistaorLator
        Dim mOS As New OSCheck
        Return mOS.IsVistaLator
    End Function

    ''' <summary>
    ''' VELNORIATempの取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFolderPath_VELNORIA_Temp() As String Implements IYSS_Host.GetFolderPath_VELNORIA_Temp
        Dim LocalApplication As String
        Dim mOS As New OSCheck
        LocalApplication = mOS.GetLocalApplicationDataFolder
        ' The temporary folder is a Temp subfolder of the local application data folder.
        Return Path.Combine(LocalApplication, "Temp")
    End Function
    ''' <summary>
    ''' VELNORIATableの取得
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFolderPath_VELNORIA_Table() As String Implements IYSS_Host.GetFolderPath_VELNORIA_Table
        ' The table folder is the Table subfolder next to the running executable, not a per-user
        ' folder.
        Return Path.Combine(System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath), "Table")
    End Function

    ''' <summary>
    ''' VELNORIA設定データのTuningのフルパスを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFolderPath_VELNORIASettingDataTuning() As String Implements IYSS_Host.GetFolderPath_VELNORIASettingDataTuning
        Dim RetStr As String

        ' ディレクトリパスを管理するクラスのインスタンス化
        Dim xmlCls As New VELNORIA.XMLIO    ' <014> Add
        ' The directory settings are read again from the XML settings on every call, so changes to
        ' the settings are picked up.
        Dim _dirSetting As New VELNORIA.XMLIO.DirSetting

        ' XMLファイルの読み込み
        xmlCls.RoadSetting(_dirSetting)

        ' ディレクトリパス
        RetStr = _dirSetting.UsrFileDirPath

        ' The tuning folder is a Tuning subfolder of the user file directory from the settings.
        RetStr = System.IO.Path.Combine(RetStr, "Tuning")

        Return RetStr
    End Function
    ''' <summary>
    ''' EP-COREチェックデータフォルダのフルパスを取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetFolderPath_VELNORIACheck() As String Implements IYSS_Host.GetFolderPath_VELNORIACheck
        Dim RetStr As String

        Dim xmlCls As New VELNORIA.XMLIO
        Dim _dirSetting As New VELNORIA.XMLIO.DirSetting

        ' XMLファイルの読み込み
        xmlCls.RoadSetting(_dirSetting)

        ' ディレクトリパス
        RetStr = _dirSetting.CheckDirPath

        ' The check data folder is returned from the settings as stored, with no subfolder added.
        Return RetStr

    End Function
    ''' <summary>
    ''' ツールバーの保存と印刷ボタンのEnableプロパティを変更する
    ''' </summary>
    ''' <param name="SaveEnabled"></param>
    ''' <param name="PrintEnabled"></param>
    ''' <remarks></remarks>
    Private Sub ChangeSave_PrintToolButton(ByVal SaveEnabled As Boolean, ByVal PrintEnabled As Boolean)
        ' Called by the check plugin through its ChangeSave_PrintToolButton event.
        SaveToolStripButton.Enabled = SaveEnabled
        PrintToolStripButton.Enabled = PrintEnabled
    End Sub
    ''' <summary>
    ''' ウィンドウメニューの　Enabledプロパティを変更する
    ''' </summary>
    ''' <param name="Enabled"></param>
    ''' <remarks></remarks>
    Private Sub ChangeWindowMenu_Enabled(ByVal Enabled As Boolean)
        ' Called by the check plugin through its ChangeWindowMenu_Enabled event.
        WindowsMenu.Enabled = Enabled
    End Sub
    ''' <summary>
    ''' 日付Date型をYYYY/MM/DDに変換する（DateAndTimeクラスをソースからはなして再構成するのが目的）
    ''' </summary>
    ''' <param name="ChangeDate"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Function ChangeDateFormat(ByVal ChangeDate As Date) As String Implements IYSS_Host.ChangeDateFormat
        Dim ConvDate As String
        ' Year, month and day are formatted separately and joined with "/", so the output ignores
        ' the culture's date separator; month and day always have two digits.
        ConvDate = Format(ChangeDate, "yyyy") & "/" & Format(ChangeDate, "MM") & "/" & Format(ChangeDate, "dd")
        Return ConvDate
    End Function
    ''' <summary>
    ''' リアルタイムコレンで作成されたデータの一覧を取り出す
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetVersionCombinationList() As System.Collections.Generic.List(Of YSSAddin.IYSS_YSP.VersionCombination) Implements IYSS_Host.GetVersionCombinationList
        ' Passes the call straight to the YSP plugin, so that plugin must be loaded.
        Return pluginYSP.GetVersionCombinationList()
    End Function
    ''' <summary>
    ''' システムデータの機種と使用内容をチェックする
    ''' </summary>
    ''' <param name="SysData"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function check_SystemdataType(ByVal SysData As YSS_SystemData) As Boolean
        ' Returns whether the model and usage pair is allowed for the parameter version in
        ' SysData.
        Dim RetValue As Boolean = False

        '対象パラバージョン<M0017>
        If PARA_VER_R10202Later(SysData.PARA_VER) Then
            ' ver2.01.02対応
            Select Case SysData.Model
                ' On newer parameter versions, YS1310 allows usage 0 or 1 and every other model
                ' allows any usage.
                Case IYSS_Host.YS_Model.YS1310, IYSS_Host.YS_Model.YS1310
                    'モナカの場合：全て
                    RetValue = ((SysData.Usage = 0) Or (SysData.Usage = 1))

                Case Else
                    'アタッチメントの場合：全て
                    RetValue = True

            End Select
        Else
            ' M0017以前（Ver2.0.1.0まで対応）
            Select Case SysData.Model
                'アタッチメントの場合：開発専用のみ使用可能
                Case Else
                    ' For older parameter versions, every model is accepted only with
                    ' usage 0 (develop).
                    RetValue = (SysData.Usage = 0)

            End Select
        End If

        Return RetValue

    End Function

    ''' <summary>
    ''' Passwordの種類をセットする
    ''' </summary>
    ''' <param name="isLowLevelPassword">Passwordの種類 True：レベルＩ、False：レベル3</param>
    ''' <param name="UserprogramPassword">ユーザープログラム読込パスワード</param>
    ''' <remarks></remarks>
    Public Sub SetPasswordLevel(ByVal isLowLevelPassword As Boolean, ByVal UserprogramPassword As String) Implements IYSS_Host.SetPasswordLevel
        ' Only the work data is updated; with no work data or system data the call does nothing.
        If IsNothing(m_YSS_Data) Then Exit Sub
        If IsNothing(m_YSS_Data.SystemData) Then Exit Sub
        m_YSS_Data.SystemData.IsLowLevelPassword = isLowLevelPassword
        m_YSS_Data.SystemData.UserprogramPassword = UserprogramPassword

    End Sub
    ''' <summary>
    ''' 現在のデータのPasswordの種類を取得する
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsPasswordLowLevel(ByVal IsToolData As Boolean, _
                                        ByRef UserprogramPassword As String _
                                        ) As Boolean Implements IYSS_Host.IsPasswordLowLevel
        Dim RetValue As Boolean = False

        ' The output is cleared first, so a caller whose data is missing gets an empty password
        ' and False.
        UserprogramPassword = String.Empty

        ' IsToolData picks the work data; otherwise the check support data in _tmp_YSS_Data is
        ' read.
        If IsToolData Then
            ' ツールデータの場合
            If Not IsNothing(m_YSS_Data) Then
                If Not IsNothing(m_YSS_Data.SystemData) Then
                    RetValue = m_YSS_Data.SystemData.IsLowLevelPassword
                    UserprogramPassword = m_YSS_Data.SystemData.UserprogramPassword
                End If
            End If
        Else
            'チェックサポートの場合
            If Not IsNothing(_tmp_YSS_Data) Then
                If Not IsNothing(_tmp_YSS_Data.SystemData) Then
                    RetValue = _tmp_YSS_Data.SystemData.IsLowLevelPassword
                    UserprogramPassword = _tmp_YSS_Data.SystemData.UserprogramPassword
                End If
            End If
        End If

        Return RetValue

    End Function

    ''' <summary>
    ''' テキストプログラムとモジュール情報を連結する
    ''' </summary>
    ''' <param name="PARA_VER"></param>
    ''' <param name="COMP_VER"></param>
    ''' <param name="IsWorkdata"></param>
    ''' <returns></returns>
    ''' <remarks>Workデータ固定</remarks>
    Public Function CreateModuleTextProgram(ByVal PARA_VER As String, ByVal COMP_VER As String, ByVal IsWorkdata As Boolean) As String

        Dim RetValue As String = String.Empty

        Dim SheetData() As YSSAddin.ITELDATOR.SheetInfo = Nothing
        Dim PartsData() As YSSAddin.ITELDATOR.PartsInfo = Nothing

        ' IsWorkdata picks the module sheet and parts of the work data or of the check support
        ' data; missing data gives an empty string.
        If IsWorkdata Then
            ' ワークデータの場合
            If IsNothing(m_YSS_Data) Then
                Return RetValue
            End If
            SheetData = m_YSS_Data.Module_SheetInfo
            PartsData = m_YSS_Data.Module_PartsInfo
        Else
            ' チェックサポートの場合
            If IsNothing(_tmp_YSS_Data) Then
                Return RetValue
            End If
            SheetData = _tmp_YSS_Data.Module_SheetInfo
            PartsData = _tmp_YSS_Data.Module_PartsInfo
        End If

        ' PARA_VER（PARAバージョン管理）セット
        pluginMOD.PARA_VER = PARA_VER
        ' PARA_VER is assigned to the module plugin just before the text is generated, and it
        ' stays set on the plugin after the call.
        RetValue = pluginMOD.CreateTextProgram(SheetData, PartsData, COMP_VER)

        Return RetValue

    End Function

    ''' <summary>
    ''' RegisterInformationを更新する
    ''' </summary>
    ''' <remarks>Workデータ固定</remarks>
    Public Sub ReloadWorkRegisterInformation() Implements IYSS_Host.ReloadWorkRegisterInformation

        Dim IsDataExist As Boolean = False

        If Not IsNothing(m_YSS_Data) Then
            ' Register information is reloaded only when the work data holds more than one
            ' parameter element, using the version in use.
            IsDataExist = m_YSS_Data.ParameterData.Length > 1
        End If

        If IsDataExist Then
            GetRegisterInformation(m_YSS_Data.SystemData.USE_PARA_VER)
        End If

    End Sub

    ''' <summary>
    ''' Moduleのマスター情報を更新する
    ''' </summary>
    ''' <remarks>Workデータ固定</remarks>
    Public Sub ReloadWorkModuleInfo() Implements IYSS_Host.ReloadWorkModuleInfo
        Dim ModulePath As String = String.Empty

        If Not (IsNothing(m_YSS_Data)) AndAlso (m_YSS_Data.ParameterData.Length > 1) Then
            Dim TextProgramPath As String = String.Empty
            ' The module file path comes from GetCompilePath for the compile version in use; with
            ' no loaded data it stays empty.
            ModulePath = GetCompilePath(IYSS_Host.GetFile.ModPFile, _
                                                m_YSS_Data.SystemData.USE_COMP_VER, _
                                                TextProgramPath, _
                                                False _
                                                )
        End If

        ' With an empty path nothing is read, and the module plugin's versions are left as they
        ' were.
        If Not String.IsNullOrEmpty(ModulePath) Then
            ReadYSModules(ModulePath)
            ' After the modules are read, the module plugin is set to the versions in use by the
            ' work data.
            pluginMOD.PARA_VER = m_YSS_Data.SystemData.USE_PARA_VER
            pluginMOD.COMP_VER = m_YSS_Data.SystemData.USE_COMP_VER
        End If

    End Sub
End Class
