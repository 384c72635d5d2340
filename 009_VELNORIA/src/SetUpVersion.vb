' Dialog that asks for a PARA version and a matching compile (COMP) version before a conversion
' runs. Load fills the PARA combo from the host's version-combination list and preselects the
' latest PARA version. Picking a PARA entry refills the COMP combo with that combination's
' versions. The convert button checks that both versions exist. On success, or when the user
' accepts the latest versions, it sets CheckFlg and the version properties and hides the form;
' otherwise it clears them and disposes the form. Mdi must be assigned before the form loads,
' because Load and the button both go through _mdi.
Option Explicit On
Option Infer Off
Imports System.Globalization.CultureInfo
Public Class SetUpVersion


#Region "プロパティ宣言"
    Private _mdi As MDIParent
    Private _CheckFlg As Boolean = False
    Private _ConvFilePath As String = ""

    Private _Para_Ver As String = ""
    Private _Comp_Ver As String = ""
    ''' <summary>
    ''' Filled once in Load; these become Para_Ver and Comp_Ver when the user answers Yes to the
    ''' "version missing" question.
    ''' </summary>
    Private latestParaVer As String = ""
    Private latestcompVer As String = ""

    Private _ConvertType As YSSAddin.ITELDATEC.Convert_Type = New YSSAddin.ITELDATEC.Convert_Type
    Private _RomType As YSSAddin.ITELDATEC.Rom_Type = New YSSAddin.ITELDATEC.Rom_Type
    ''' <summary>
    ''' Nothing assigned to an Integer yields 0.
    ''' </summary>
    Private _DataPosition As Integer = Nothing

    ''' <summary>
    ''' Items in ComboBoxPARA_VER are added in this list's order, so a combo index addresses the
    ''' same position here.
    ''' </summary>
    Private _versionCombinationList As List(Of YSSAddin.IYSS_YSP.VersionCombination)

#End Region

#Region "プロパティ"
    Public Property Mdi() As MDIParent
        Set(ByVal value As VELNORIA.MDIParent)
            _mdi = value
        End Set
        Get
            Return _mdi
        End Get
    End Property


    Public Property CheckFlg() As Boolean
        Set(ByVal value As Boolean)
            _CheckFlg = value
        End Set
        Get
            Return _CheckFlg
        End Get
    End Property

    Public Property ConvFilePath() As String
        Set(ByVal value As String)
            _ConvFilePath = value
        End Set
        Get
            Return _ConvFilePath
        End Get
    End Property

    Public Property Para_Ver() As String
        Set(ByVal value As String)
            _Para_Ver = value
        End Set
        Get
            Return _Para_Ver
        End Get
    End Property

    Public Property Comp_Ver() As String
        Set(ByVal value As String)
            _Comp_Ver = value
        End Set
        Get
            Return _Comp_Ver
        End Get
    End Property

    Public Property ConvertType() As YSSAddin.ITELDATEC.Convert_Type
        Set(ByVal value As YSSAddin.ITELDATEC.Convert_Type)
            _ConvertType = value
        End Set
        Get
            Return _ConvertType
        End Get
    End Property

    Public Property RomType() As YSSAddin.ITELDATEC.Rom_Type
        Set(ByVal value As YSSAddin.ITELDATEC.Rom_Type)
            _RomType = value
        End Set
        Get
            Return _RomType
        End Get
    End Property

    Public Property DataPosition() As Integer
        Set(ByVal value As Integer)
            _DataPosition = value
        End Set
        Get
            Return _DataPosition
        End Get
    End Property


#End Region

    ''' <summary>
    ''' 変換開始
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Sub btnConvert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnConvert.Click

        Dim check1 As Boolean
        Dim check2 As Boolean

        ' Compile version exists only if both its COH file and its compile file resolve to a name;
        ' the PARA check is left to the plugin.
        check1 = CompileVer_Check(ComboBoxCOMP_VER.Text)
        check2 = _mdi.pluginYSP.ExistPARA_VER(ComboBoxPARA_VER.Text)

        ' バージョンの存在チェック処理
        If check1 = True And check2 = True Then

            ' 選択したバージョンのテーブル変換が行われるので、セットアップ時と違うバージョンでも更新する
            _CheckFlg = True
            ' The trimmed texts are stored, so surrounding spaces typed into the combos do not
            ' reach the caller.
            Para_Ver = ComboBoxPARA_VER.Text.Trim()
            Comp_Ver = ComboBoxCOMP_VER.Text.Trim()

            _mdi.Activate()

            ' Hide ends the dialog; the caller reads CheckFlg and the versions from these
            ' plain fields afterwards.
            Me.Hide() ' not Dispose: under Mono a disposed modal form never ends its ShowDialog once the convert handler opens a dialog

        Else
            ' 存在しない場合
            Dim msg As String = ""

            ' The placeholder gets the names of whichever versions failed: both names joined by a
            ' comma, or just one of them.
            If check1 = False And check2 = False Then
                ' PARA ver と CMP ver が存在しない場合
                Dim PARACMP As String = My.Resources.Para & "," & My.Resources.Cmp
                msg = Replace(My.Resources.MSG_Q_SETUP_VERSION, "@VERSION@", PARACMP)

            ElseIf check2 = False Then
                ' PARA ver のみ存在しない場合
                msg = Replace(My.Resources.MSG_Q_SETUP_VERSION, "@VERSION@", My.Resources.Para)
            ElseIf check1 = False Then
                ' CMP ver のみ存在しない場合
                msg = Replace(My.Resources.MSG_Q_SETUP_VERSION, "@VERSION@", My.Resources.Cmp)

            End If
            ' Yes falls back to the latest versions read in Load instead of the ones typed. No
            ' abandons the conversion.
            Dim ret As MsgBoxResult = MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question)
            If ret = MsgBoxResult.Yes Then
                ' 最新バージョンにセットアップ
                ' 選択したバージョンのテーブル変換が行われるので、セットアップ時と違うバージョンでも更新する
                _CheckFlg = True
                Para_Ver = latestParaVer
                Comp_Ver = latestcompVer

                _mdi.Activate()

                Me.Hide() ' not Dispose: under Mono a disposed modal form never ends its ShowDialog once the convert handler opens a dialog
            Else

                ' Types outside the three mapped cases give an empty name in the abort message.
                Dim convname As String = GetConvertName(ConvertType)

                ' 変換を中止

                ' 変換中止
                msg = Replace(My.Resources.MSG_ABORT_CONVERT, "@CONVERTNAME@", convname)
                MsgBox(msg, MsgBoxStyle.Information)
                ' The caller sees CheckFlg False and empty versions, which marks the conversion as
                ' aborted.
                _CheckFlg = False
                Para_Ver = ""
                Comp_Ver = ""
                _mdi.Activate()

                Me.Dispose()
            End If
        End If


    End Sub

    ''' <summary>
    ''' フォームロード時に実行する処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub SetUpVersion_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        latestParaVer = _mdi.pluginYSP.GetLatestPARA_VER()
        latestcompVer = ""
        ' The compile version comes from the host path lookup with an empty version and the last
        ' flag True, unlike the False used when checking a specific version.
        _mdi.GetCompilePath(YSSAddin.IYSS_Host.GetFile.CompFile, "", latestcompVer, True)

        _versionCombinationList = _mdi.GetVersionCombinationList()

        ComboBoxPARA_VER.Items.Clear()

        For Each versionCombination As YSSAddin.IYSS_YSP.VersionCombination In _versionCombinationList
            ComboBoxPARA_VER.Items.Add(versionCombination.PARA_VER)
        Next

        ' When the text matches an item, the combo selects it. That raises SelectedIndexChanged,
        ' which fills the COMP list for the latest PARA version.
        ComboBoxPARA_VER.Text = latestParaVer

    End Sub

    ''' <summary>
    ''' PARA_VERコンボボックスの選択を変更したときの処理
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ComboBoxPARA_VER_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxPARA_VER.SelectedIndexChanged
        Dim index As Integer

        index = ComboBoxPARA_VER.SelectedIndex

        ' The index must fall inside the list before the combination is read.
        If _versionCombinationList.Count > index Then
            If _versionCombinationList.Count > index Then
                ComboBoxCOMP_VER.Items.Clear()
                For Each COMP_VER As String In _versionCombinationList(index).COMP_VER
                    ComboBoxCOMP_VER.Items.Add(COMP_VER)
                Next
                ' Preselects the last COMP entry, e.g. with three entries the index is 2. An empty
                ' list gives -1, which leaves nothing selected.
                ComboBoxCOMP_VER.SelectedIndex = _versionCombinationList(index).COMP_VER.Count - 1
            End If
        End If
    End Sub
    ''' <summary>
    ''' ファイルチェック
    ''' </summary>
    ''' <param name="CompileVer">チェックを行うバージョン</param>
    ''' <returns>チェック結果</returns>
    ''' <remarks></remarks>
    Public Function CompileVer_Check(ByRef CompileVer As String) As Boolean

        Dim path As String = ""
        Dim iniComFileName As String = ""
        Dim infComFileName As String = ""

        iniComFileName = _mdi.GetCompilePath(YSSAddin.IYSS_Host.GetFile.COH, CompileVer, path, False)
        infComFileName = _mdi.GetCompilePath(YSSAddin.IYSS_Host.GetFile.CompFile, CompileVer, path, False)

        ' Or evaluates both sides; the lookups have already run anyway.
        If iniComFileName = "" Or infComFileName = "" Then

            Return False
        End If

        Return True
    End Function

    ''' <summary>
    ''' 変換対象種別の表示文字列を取得する
    ''' </summary>
    ''' <param name="ConvertType">変換対象種別</param>
    ''' <returns>表示文字列</returns>
    ''' <remarks></remarks>
    Private Function GetConvertName(ByVal ConvertType As YSSAddin.ITELDATEC.Convert_Type) As String

        Dim convName As String = ""

        Select Case ConvertType
            Case YSSAddin.ITELDATEC.Convert_Type.YS80Rom
                convName = My.Resources.CONVERT_TYPE_YS80
            Case YSSAddin.ITELDATEC.Convert_Type.YS100Upload
                convName = My.Resources.CONVERT_TYPE_YS100
            Case YSSAddin.ITELDATEC.Convert_Type.YS20File
                convName = My.Resources.CONVERT_TYPE_YSS20
        End Select

        Return convName

    End Function


End Class
