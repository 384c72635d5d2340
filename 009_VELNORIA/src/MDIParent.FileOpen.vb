' Opens a packed user file into the main window, builds the register tree, and resolves scaling
' and register data for add-ins through the IYSS_Host interface. FileOpen_YSS drives the open: it
' picks a file, reads the "sys" entry into the shared temporary _tmp_YSS_Data, checks the
' password, then reads every entry and validates the system data, model and compile state. It then
' writes the system and parameter data into the DLL and swaps the temporary data into the caller's
' YSS_Data. Register lookups read the shared DRegMapInf and strDRegInfo arrays, so
' GetRegisterInformation must run after a file's parameter version is known.
Imports YSSAddin
Imports System.IO

Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements YSSAddin.IYSS_Host

#Region " OverRide "

#Region " Parameter "

#Region " パラメータ "


    ''' -----------------------------------------------------------------------------
    ''' Procedure    : SetScalingInfo
    ''' Description  : 内部変数にスケーリング機能情報を設定する
    ''' </summary>
    ''' <param name="DPList">設定するDPリスト情報</param>
    ''' <returns>設定後のDPリスト</returns>
    ''' <remarks>
    ''' 　スケーリング機能情報を設定する
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Function SetScalingInfo(ByVal DPList() As IYSS_Host.DPList, ByVal DLLVersion As String) As IYSS_Host.DPList
        ' Hi_Name and Lo_Name are cleared on each pass, so a type that reaches no naming case
        ' passes empty key names on, not the names from the previous element.
        Dim Hi_Name As String = ""
        Dim Lo_Name As String = ""
        Dim iCnt As Integer = 0

        For iCnt = 0 To DPList.Length - 1
            Hi_Name = ""
            Lo_Name = ""
            ' Maps each DP type to its pair of upper and lower parameter key names, e.g. dp_P03
            ' gives "PNO_PSH3" and "PNO_PSL3". The dp_0 to dp_5 cases and Case Else assign
            ' nothing.
            Select Case DPList(iCnt).DPType
                Case IYSS_Host.TE_PARA_DP.dp_0
                Case IYSS_Host.TE_PARA_DP.dp_1
                Case IYSS_Host.TE_PARA_DP.dp_2
                Case IYSS_Host.TE_PARA_DP.dp_3
                Case IYSS_Host.TE_PARA_DP.dp_4
                Case IYSS_Host.TE_PARA_DP.dp_5
                Case IYSS_Host.TE_PARA_DP.dp_SCDP1
                    Hi_Name = "PNO_SCH1"
                    Lo_Name = "PNO_SCL1"
                Case IYSS_Host.TE_PARA_DP.dp_SCDP2
                    Hi_Name = "PNO_SCH2"
                    Lo_Name = "PNO_SCL2"
                Case IYSS_Host.TE_PARA_DP.dp_P01
                    Hi_Name = "PNO_PSH1"
                    Lo_Name = "PNO_PSL1"
                Case IYSS_Host.TE_PARA_DP.dp_P02
                    Hi_Name = "PNO_PSH2"
                    Lo_Name = "PNO_PSL2"
                Case IYSS_Host.TE_PARA_DP.dp_P03
                    Hi_Name = "PNO_PSH3"
                    Lo_Name = "PNO_PSL3"
                Case IYSS_Host.TE_PARA_DP.dp_P04
                    Hi_Name = "PNO_PSH4"
                    Lo_Name = "PNO_PSL4"
                Case IYSS_Host.TE_PARA_DP.dp_P05
                    Hi_Name = "PNO_PSH5"
                    Lo_Name = "PNO_PSL5"
                Case IYSS_Host.TE_PARA_DP.dp_P06
                    Hi_Name = "PNO_PSH6"
                    Lo_Name = "PNO_PSL6"
                Case IYSS_Host.TE_PARA_DP.dp_P07
                    Hi_Name = "PNO_PSH7"
                    Lo_Name = "PNO_PSL7"
                Case IYSS_Host.TE_PARA_DP.dp_P08
                    Hi_Name = "PNO_PSH8"
                    Lo_Name = "PNO_PSL8"
                Case IYSS_Host.TE_PARA_DP.dp_P09
                    Hi_Name = "PNO_PSH9"
                    Lo_Name = "PNO_PSL9"
                Case IYSS_Host.TE_PARA_DP.dp_P10
                    Hi_Name = "PNO_PSH10"
                    Lo_Name = "PNO_PSL10"
                Case IYSS_Host.TE_PARA_DP.dp_P11
                    Hi_Name = "PNO_PSH11"
                    Lo_Name = "PNO_PSL11"
                Case IYSS_Host.TE_PARA_DP.dp_P12
                    Hi_Name = "PNO_PSH12"
                    Lo_Name = "PNO_PSL12"
                Case IYSS_Host.TE_PARA_DP.dp_P13
                    Hi_Name = "PNO_PSH13"
                    Lo_Name = "PNO_PSL13"
                Case IYSS_Host.TE_PARA_DP.dp_P14
                    Hi_Name = "PNO_PSH14"
                    Lo_Name = "PNO_PSL14"
                Case IYSS_Host.TE_PARA_DP.dp_P15
                    Hi_Name = "PNO_PSH15"
                    Lo_Name = "PNO_PSL15"
                Case IYSS_Host.TE_PARA_DP.dp_P16
                    Hi_Name = "PNO_PSH16"
                    Lo_Name = "PNO_PSL16"
                Case IYSS_Host.TE_PARA_DP.dp_P17
                    Hi_Name = "PNO_PSH17"
                    Lo_Name = "PNO_PSL17"
                Case IYSS_Host.TE_PARA_DP.dp_P18
                    Hi_Name = "PNO_PSH18"
                    Lo_Name = "PNO_PSL18"
                Case IYSS_Host.TE_PARA_DP.dp_P19
                    Hi_Name = "PNO_PSH19"
                    Lo_Name = "PNO_PSL19"
                Case IYSS_Host.TE_PARA_DP.dp_P20
                    Hi_Name = "PNO_PSH20"
                    Lo_Name = "PNO_PSL20"
                Case IYSS_Host.TE_PARA_DP.dp_P21
                    Hi_Name = "PNO_PSH21"
                    Lo_Name = "PNO_PSL21"
                Case IYSS_Host.TE_PARA_DP.dp_P22
                    Hi_Name = "PNO_PSH22"
                    Lo_Name = "PNO_PSL22"
                Case IYSS_Host.TE_PARA_DP.dp_P23
                    Hi_Name = "PNO_PSH23"
                    Lo_Name = "PNO_PSL23"
                Case IYSS_Host.TE_PARA_DP.dp_P24
                    Hi_Name = "PNO_PSH24"
                    Lo_Name = "PNO_PSL24"
                Case IYSS_Host.TE_PARA_DP.dp_P25
                    Hi_Name = "PNO_PSH25"
                    Lo_Name = "PNO_PSL25"
                Case IYSS_Host.TE_PARA_DP.dp_P26
                    Hi_Name = "PNO_PSH26"
                    Lo_Name = "PNO_PSL26"
                Case IYSS_Host.TE_PARA_DP.dp_P27
                    Hi_Name = "PNO_PSH27"
                    Lo_Name = "PNO_PSL27"
                Case IYSS_Host.TE_PARA_DP.dp_P28
                    Hi_Name = "PNO_PSH28"
                    Lo_Name = "PNO_PSL28"
                Case IYSS_Host.TE_PARA_DP.dp_P29
                    Hi_Name = "PNO_PSH29"
                    Lo_Name = "PNO_PSL29"
                Case IYSS_Host.TE_PARA_DP.dp_P30
                    Hi_Name = "PNO_PSH30"
                    Lo_Name = "PNO_PSL30"
                ' The X and Y series use two-digit suffixes ("PNO_XSH01"), while the P series uses
                ' no leading zero ("PNO_PSH3"), so a new entry must follow the pattern of its own
                ' series.
                Case IYSS_Host.TE_PARA_DP.dp_X01
                    Hi_Name = "PNO_XSH01"
                    Lo_Name = "PNO_XSL01"
                Case IYSS_Host.TE_PARA_DP.dp_X02
                    Hi_Name = "PNO_XSH02"
                    Lo_Name = "PNO_XSL02"
                Case IYSS_Host.TE_PARA_DP.dp_X03
                    Hi_Name = "PNO_XSH03"
                    Lo_Name = "PNO_XSL03"
                Case IYSS_Host.TE_PARA_DP.dp_X04
                    Hi_Name = "PNO_XSH04"
                    Lo_Name = "PNO_XSL04"
                Case IYSS_Host.TE_PARA_DP.dp_X05
                    Hi_Name = "PNO_XSH05"
                    Lo_Name = "PNO_XSL05"
                Case IYSS_Host.TE_PARA_DP.dp_X06
                    Hi_Name = "PNO_XSH06"
                    Lo_Name = "PNO_XSL06"
                Case IYSS_Host.TE_PARA_DP.dp_X07
                    Hi_Name = "PNO_XSH07"
                    Lo_Name = "PNO_XSL07"
                Case IYSS_Host.TE_PARA_DP.dp_X08
                    Hi_Name = "PNO_XSH08"
                    Lo_Name = "PNO_XSL08"
                Case IYSS_Host.TE_PARA_DP.dp_Y01
                    Hi_Name = "PNO_YSH01"
                    Lo_Name = "PNO_YSL01"
                Case IYSS_Host.TE_PARA_DP.dp_Y02
                    Hi_Name = "PNO_YSH02"
                    Lo_Name = "PNO_YSL02"
                Case IYSS_Host.TE_PARA_DP.dp_Y03
                    Hi_Name = "PNO_YSH03"
                    Lo_Name = "PNO_YSL03"
                Case IYSS_Host.TE_PARA_DP.dp_Y04
                    Hi_Name = "PNO_YSH04"
                    Lo_Name = "PNO_YSL04"
                Case IYSS_Host.TE_PARA_DP.dp_Y05
                    Hi_Name = "PNO_YSH05"
                    Lo_Name = "PNO_YSL05"
                Case IYSS_Host.TE_PARA_DP.dp_Y06
                    Hi_Name = "PNO_YSH06"
                    Lo_Name = "PNO_YSL06"
                Case IYSS_Host.TE_PARA_DP.dp_0
                Case Else
            End Select
            ' Runs for every element, including ones that kept empty names. Whether such an
            ' element is changed depends on what the key lookup returns for an empty name.
            SetScalingInformation(DPList(iCnt), Hi_Name, Lo_Name, DLLVersion)
        Next iCnt

    End Function

    ''' -----------------------------------------------------------------------------
    ''' Procedure    : SetScalingInformation
    ''' Description  : 内部変数にスケーリング機能情報を設定する
    ''' </summary>
    ''' <param name="Hi_KeyName">上位キーフレームのキー＆コメント名</param>
    ''' <param name="Lo_KeyName">下位キーフレームのキー＆コメント名</param>
    ''' <remarks>
    ''' 　スケーリング機能情報を設定する
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub SetScalingInformation(ByRef DPList As IYSS_Host.DPList, ByVal Hi_KeyName As String, ByVal Lo_KeyName As String, ByVal DLLVersion As String)
        ' The upper and lower halves are resolved independently, so one can be filled while the
        ' other keeps its previous values.
        Dim hPNo As Integer = 0
        Dim hDRegNo As Integer
        Dim hbit As Integer
        Dim lPNo As Integer = 0
        Dim lDRegNo As Integer
        Dim lbit As Integer

        hDRegNo = 0
        lDRegNo = 0
        hbit = 0
        lbit = 0

        ' Both steps must return 0: first key name to parameter number, then parameter number to
        ' D-register number. If either step fails, ScalingHi is left untouched rather than half
        ' written. The bit output is fetched but not stored.
        If GetParameterNoByKeyname(Hi_KeyName, hPNo, DLLVersion) = 0 Then
            If GetDRegNo(hPNo, hDRegNo, hbit, DLLVersion) = 0 Then
                ' DPList is passed ByRef from the caller's array element, so these writes land in
                ' the array that SetScalingInfo was given.
                DPList.ScalingHi.PNo = hPNo
                DPList.ScalingHi.DRegNo = hDRegNo
            End If
        End If

        ' Same two-step resolution for the lower key, writing into ScalingLo only when both
        ' lookups succeed.
        If GetParameterNoByKeyname(Lo_KeyName, lPNo, DLLVersion) = 0 Then
            If GetDRegNo(lPNo, lDRegNo, lbit, DLLVersion) = 0 Then
                DPList.ScalingLo.PNo = lPNo
                DPList.ScalingLo.DRegNo = lDRegNo
            End If
        End If

    End Sub

#End Region

#Region " Register関連 "
    ''' <summary>
    ''' An empty DLLVersion is passed straight through to the map and register lookups.
    ''' </summary>
    Friend Sub GetRegisterInformation(Optional ByVal DLLVersion As String = "")

        ' DRegMapInf must be loaded before CreateRegisterNode runs, because the tree is built only
        ' from this array. The result goes to addNode and is not attached to any view here.
        DRegMapInf = Me.GetDregMapInfo(DLLVersion, True)
        addNode = CreateRegisterNode()

        GetAllRegister(DLLVersion)
    End Sub
    ''' <summary>
    ''' Builds a two-level tree from DRegMapInf. ClassName(0) is the top item and ClassName(1) the
    ''' optional sub item. Node keys are one running counter across both levels. Example: ("A","x"),
    ''' ("A","y"), ("B","") gives A(key 0) holding x(1) and y(2), then B(3).
    ''' </summary>
    Private Function CreateRegisterNode() As TreeNode
        Dim NodeID As Integer = 0
        Dim RegisterNode As New TreeNode(My.Resources.NODE_REGISTER)
        ' With no map loaded, Exit Function returns Nothing rather than an empty "register" node.
        If IsNothing(DRegMapInf) Then Exit Function
        For iCnt As Integer = 0 To DRegMapInf.Length - 1
            Dim Overlapping As Boolean = False

            ' Merging into an existing top item is tried only when a sub item exists. An entry
            ' with an empty ClassName(1) always adds a new top node, even if that text already
            ' exists.
            If Not String.IsNullOrEmpty(DRegMapInf(iCnt).ClassName(1)) Then
                For jCnt As Integer = 0 To RegisterNode.Nodes.Count - 1
                    ' Matching is by the node's displayed text with case-sensitive Equals, and
                    ' only the first matching top node receives the sub item.
                    If RegisterNode.Nodes(jCnt).Text.Equals(DRegMapInf(iCnt).ClassName(0)) Then
                        RegisterNode.Nodes(jCnt).Nodes.Add(NodeID.ToString(), DRegMapInf(iCnt).ClassName(1))
                        NodeID += 1
                        Overlapping = True
                        Exit For
                    End If
                Next
            End If

            ' No existing top node matched, or there was no sub item to merge, so a new top node
            ' is created and its sub item, if any, goes under it.
            If Not Overlapping Then
                Dim IsRTypeSpecific As TreeNode
                '大項目
                IsRTypeSpecific = RegisterNode.Nodes.Add(NodeID.ToString(), DRegMapInf(iCnt).ClassName(0))
                ' Advanced after every Add, so keys stay unique across the whole tree.
                NodeID += 1

                '中項目
                If Not String.IsNullOrEmpty(DRegMapInf(iCnt).ClassName(1)) Then
                    IsRTypeSpecific.Nodes.Add(NodeID.ToString(), DRegMapInf(iCnt).ClassName(1))
                    NodeID += 1
                End If
            End If
        Next
        Return RegisterNode
    End Function


    ''' <summary>
    ''' Linear forward search by parameter number, so the first entry with that nNo wins. With no
    ''' match, the function falls through and returns the default value of DRegisterInfo.
    ''' </summary>
    Public Function GetDRegInfo(ByVal ParameterNo As Integer) As IYSS_Host.DRegisterInfo Implements YSSAddin.IYSS_Host.GetDRegInfo

        For iCnt As Integer = 0 To strDRegInfo.Length - 1
            If strDRegInfo(iCnt).nNo = ParameterNo Then
                Return strDRegInfo(iCnt)
            End If
        Next
    End Function
    ''' <summary>
    ''' Searches from the end, so when several entries share a mark the last one is returned. The
    ''' comparison is an exact, case-sensitive Equals. With no match, the default value is returned.
    ''' </summary>
    Public Function GetDRegInfo(ByVal Mark As String) As IYSS_Host.DRegisterInfo Implements YSSAddin.IYSS_Host.GetDRegInfo

        For iCnt As Integer = strDRegInfo.Length - 1 To 0 Step -1
            If strDRegInfo(iCnt).sDRegMark.Equals(Mark) Then
                Return strDRegInfo(iCnt)
            End If
        Next
    End Function
    ''' <summary>
    ''' Resolves a key name to a parameter number through pluginYSP, then fills the info for that
    ''' number.
    ''' </summary>
    Public Function GetDRegInfoByKeyname(ByVal KeyName As String, ByVal DLLVersion As String) As IYSS_Host.DRegisterInfo Implements IYSS_Host.GetDRegInfoByKeyname

        Dim PNo As Integer = -1
        Dim DRegInf As New IYSS_Host.DRegisterInfo

        ' Any nonzero status counts as failure. The caller then gets an initialised, empty
        ' DRegisterInfo instead of the default value.
        If pluginYSP.GetParameterNoByKeyname(KeyName, PNo, DLLVersion) <> 0 Then
            'キーの設定が異常の場合、パラメータ番号は-1になり、DRegisterInfoを初期化して返す
            DRegInf = InitDRegisterInfo(DRegInf)
            Return DRegInf
        End If
        ' DRegInf is filled in place from PNo. The False flag and DLLVersion are passed through
        ' unchanged.
        SetDRegInfo(DRegInf, PNo, False, DLLVersion)


        Return DRegInf

    End Function
    ''' -----------------------------------------------------------------------------
    ''' Procedure    : GetAttrib
    ''' Description  : パラメータの属性(バイトorワード/変換有orなし/バックアップ有orなし)を返す。
    ''' </summary>
    ''' <param name="PNo">パラメータ番号</param>
    ''' <returns>属性</returns>
    ''' <remarks>
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Public Function GetAttrib(ByVal PNo As Integer, Optional ByVal DLLVersion As String = "") As Integer Implements YSSAddin.IYSS_Host.GetAttrib

        ' Pure delegation to pluginYSP. An empty DLLVersion is forwarded as is.
        Return pluginYSP.GetAttrib(PNo, DLLVersion)

    End Function

    ''' -----------------------------------------------------------------------------
    ''' Procedure    : GetScaling
    ''' Description  : スケーリング情報を返す
    ''' </summary>
    ''' <param name="PNo">パラメータ番号</param>
    ''' <returns>スケーリング情報</returns>
    ''' <remarks></remarks>
    ''' -----------------------------------------------------------------------------
    Public Function GetScaling(ByVal PNo As Integer, Optional ByVal DLLVersion As String = "") As YSSAddin.IYSS_Host.TE_PARA_SCALE Implements YSSAddin.IYSS_Host.GetScaling

        ' Pure delegation to pluginYSP, with the same version handling as GetAttrib.
        Return pluginYSP.GetScaling(PNo, DLLVersion)

    End Function
#End Region

#End Region

#Region " File "
#Region " FileOpen "


    ''' -----------------------------------------------------------------------------
    ''' Procedure    : FileOpen_YSS
    ''' Description  : ユーザーファイル(*.xip)をオープンする
    ''' </summary>
    ''' <param name="YSSDATA">アプリケーションが管理する全てのデータを格納する領域</param>
    ''' <param name="blnSample">Boolean型。
    '''  True:Sampleディレクトリをオープンする。サンプルパスをタイトルバーに表示しない
    '''  False:User/Fileディレクトリをオープンする。FileパスをタイトルバーのFileパス表示部に表示する。</param>
    ''' <remarks>
    ''' ユーザーファイル(*.xip)をオープンする
    ''' 
    ''' 　１．プログレスバーの表示開始
    ''' 　２．ファイルのオープンダイアログを表示する
    ''' 　３．ダイアログで選択したパスを退避し、ファイル名をタイトルバーへ表示する
    ''' 　４．プログレスバーの更新
    ''' 　５．ユーザーファイル内の解凍
    ''' 　６．プログレスバーの更新
    ''' 　７．システムデータが管理しているコンパイラのバージョンをテンポラリにセット
    ''' 　８．システムデータの妥当性チェック
    ''' 　９．プログレスバーの更新
    ''' 　10．PLC機種名が異なる場合処理中断
    ''' 　11．exe内YSSのコンパイラのバージョンが異なる場合、処理中断
    ''' 　12．プログレスバーの更新
    ''' 　13．パラメータデータが管理するDLLのバージョンが不一致の場合、システムDLLの変更を行う
    ''' 　14．プログレスバーの更新
    ''' 　15．パラメータデータをテンポラリからコピーする
    ''' 　16．プログレスバーの更新
    ''' 　17．ファイルでオープンした場合、FilePath、FileNameの設定
    ''' 　18.  DRegisterの情報を設定する
    ''' 　19．プログレスバーの更新
    ''' 　20．ファイルウィンドウのツリー構築処理を呼び出す
    ''' 　21．プログレスバーの更新
    ''' 　22．FilePathをセットする
    ''' 　23．連続して実施できない設定
    ''' 　　システム情報-->ファイルメニュー制御
    ''' 　　システム情報-->メニューエディット관@ステータス制御
    ''' 　　システム情報-->パラメータ更新
    ''' 　　の為、DPユニット登録は、無し
    ''' 　24．プログレスバーの終了
    ''' 　　　　
    ''' 　25.エラー時の例外処理    
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Private Sub FileOpen_YSS(ByRef YSSDATA As YSS_Data, Optional ByVal blnSample As Boolean = False)
        ' Stays True until the very end of the Try. Every earlier exit, including a cancelled
        ' dialog, a failed check, a refused password or an exception, makes Finally show the stop
        ' message.
        Dim bError As Boolean = True

        Dim sSelectPath As String
        Dim Dialog_Title As String = My.Resources.MSG_FILEOPEN_DLGTITLE
        Dim Dir_Path As String = ""
        Dim FileBug_Ver As String = ""

        Try
            '   0．モード制御
            If VELNORIAToolType = TOOL_TYPE.NoType Then
                Exit Sub
            End If

            ' 0．実施前処理
            If Not FileClose_YSS() Then
                Exit Sub
            End If

            ' A sample open starts in the Sample folder under My Documents with its own title. A
            ' user open starts in the user file folder read from the XML settings.
            If blnSample Then
                Dir_Path = Path.Combine(GetMyDocumentsFolder, "Sample")
                Dialog_Title = My.Resources.MSG_SAMPLE_FILEOPEN_DLGTITLE
            Else
                'XMLの設定変更
                Dim xmlIOFile As New XMLIO
                Dim dirSet As New XMLIO.DirSetting
                '   1．ファイルを開くダイアログ表示
                xmlIOFile.RoadSetting(dirSet)
                Dir_Path = dirSet.UsrFileDirPath
            End If


            '   2．ファイルのオープンダイアログを表示する
            '   2-1．ファイルオープンダイアログの表示
            sSelectPath = ShowOpenFileDialog(Dialog_Title, Dir_Path, "", "")
            '   3．ダイアログのキャンセルでファイルオープンを終了した場合
            If sSelectPath = "" Then Exit Sub


            '   4．プログレスバーの表示開始
            '   プログレス制御
            ProgressBar_Start(100, ProgressMode.FileOpen, sSelectPath, 10)

            '   3．ユーザーファイル内の解凍
            ' 　　テンポラリのシステムデータのみを解凍し、プロパティ等でワーク変数を必要とする項目の初期化を行う

            _tmp_YSS_Data = New YSS_Data
            ' Only the "sys" entry is read first, so the password and system fields are available
            ' before the rest of the archive is unpacked. On failure, Decompression shows its own
            ' message and Finally shows the stop message.
            If Not Decompression(sSelectPath, _tmp_YSS_Data, "sys") Then Exit Sub

            '   6．プログレスバーの更新
            ProgressBar_Reflesh(1)

            'パスワードチェック
            If Not (m_YSS_Data.DebugPasswordCancel) And _
               Not (_tmp_YSS_Data.SystemData.Password = "") Then
                ' Skipped when the current data has DebugPasswordCancel set or the file's stored
                ' password is empty. The dialog gets the expected password, and anything but OK
                ' stops the open.
                Dim pf As New PasswordForm
                pf.MaxLength = 8
                pf.Password = _tmp_YSS_Data.SystemData.Password
                If pf.ShowDialog(PasswordForm.WindowType.ChkUserFilePass) <> Windows.Forms.DialogResult.OK Then
                    Exit Sub
                End If
            End If
            '   3．ユーザーファイル内の解凍２
            Dim StrParaData(,) As String = Nothing

            ' 　　テンポラリのシステムデータ以外を解凍

            '開始位置を指定された場合備考欄は空になっている
            ' False hands the file's parameter values back in StrParaData; steps 13 and 14 write them into the DLL.
            If Not Decompression_All(sSelectPath, _tmp_YSS_Data, False, StrParaData) Then Exit Sub
            '   6．プログレスバーの更新
            ProgressBar_Reflesh(1)

            '   7．システムデータが管理しているコンパイラのバージョンをテンポラリにセット
            If Not (_tmp_YSS_Data Is Nothing) Then
                ' CompVer comes from the currently loaded system data, not the file. It is only
                ' used to fill the compile error message below.
                Dim CompVer As String = m_YSS_Data.SystemData.COMP_VER
                ' The compiler version recorded in the file picks which module definitions and
                ' compiler the check below uses.
                FileBug_Ver = _tmp_YSS_Data.SystemData.USE_COMP_VER
                '   8．システムデータの妥当性チェック
                If CheckSystemData(_tmp_YSS_Data.SystemData, IYSS_Host.PARA_VERMode.FileOpen, "") <> SystemdataForm.CheckErrType.NoErr Then
                    ' Any result other than NoErr from the FileOpen-mode check stops the open. Any
                    ' message comes from CheckSystemData, and Finally still adds the stop message.
                    Exit Sub
                End If
                '   9．プログレスバーの更新
                ProgressBar_Reflesh(1)
                ProgressBar_Reflesh(1)
                '   11．PLC機種名が異なる場合処理中断
                If _tmp_YSS_Data.SystemData.Model <> m_YSS_Data.SystemData.Model Then
                    ' A file for a different model than the one currently loaded is refused, and
                    ' the stop message from Finally is the only notice.
                    Exit Sub
                End If

                'YS用はコンパイルをしてみて、ＮＧであればエラー処理を行う
                If _tmp_YSS_Data.SystemData.Model = IYSS_Host.YS_Model.YS1700 And _
                   _tmp_YSS_Data.SystemData.ControllerMode = IYSS_Host.ControllerModes.ProgramableMode Then
                    '   コンパイルチェックを行う
                    Dim ModVer As String = ""
                    ' Loads the module definitions that match the file's compiler version before
                    ' the compile check.
                    Call ReadYSModules(GetCompilePath(IYSS_Host.GetFile.ModPFile, FileBug_Ver, ModVer, False))
                    Dim bErr As Boolean = False
                    Dim SrcKind As YSSAddin.IGARVOVEX.ProgramKind

                    Dim compileData() As String
                    ' A text program compiles its stored lines directly. Otherwise the module
                    ' program is first converted to a single text block using the file's parameter
                    ' and compiler versions.
                    If _tmp_YSS_Data.SystemData.Program_Type = IYSS_Host.ProgramType.Text Then
                        compileData = _tmp_YSS_Data.TextProgramData
                        SrcKind = IGARVOVEX.ProgramKind.TextProgram
                    Else
                        ' A one-element array holding the whole generated program text.
                        compileData = New String(0) {}
                        compileData(0) = (CreateModuleTextProgram(_tmp_YSS_Data.SystemData.USE_PARA_VER, _tmp_YSS_Data.SystemData.USE_COMP_VER, False))
                        SrcKind = IGARVOVEX.ProgramKind.ModuleProgram
                    End If

                    ' bErr reports whether compilation failed. The False argument is passed
                    ' through unchanged.
                    Call TextProgramDataCompileCheck(compileData, False, bErr, SrcKind, _tmp_YSS_Data.SystemData.USE_COMP_VER)
                    ' Only module programs that fail to compile stop the open. A text program with
                    ' errors still opens. The message inserts CompVer at @COMP_VER@ and line
                    ' breaks at @CRLF@.
                    If bErr And _tmp_YSS_Data.SystemData.Program_Type = IYSS_Host.ProgramType.Modules Then
                        Dim strmsg As String = My.Resources.MSG_E_DONTCOMPILE_FILEOPEN.Replace("@COMP_VER@", CompVer).Replace("@CRLF@", vbCrLf)
                        MsgBox(strmsg, MsgBoxStyle.Information)
                        Exit Sub
                    End If
                End If

                '   12．プログレスバーの更新
                ProgressBar_Reflesh(1)
                '   13．パラメータデータが管理するDLLのバージョンが不一致の場合、システムDLLの変更を行う
                If Not (_tmp_YSS_Data Is Nothing) Then
                    ' Writes the file's system data into the DLL, so the parameter data below is
                    ' written against the file's settings.
                    WriteSysDataDLL(_tmp_YSS_Data)
                End If
            End If


            '   14．プログレスバーの更新
            ProgressBar_Reflesh(1)
            '   14．パラメータデータをテンポラリからコピーする
            _tmp_YSS_Data.ParameterData = GetParameter(_tmp_YSS_Data.SystemData.USE_PARA_VER, StrParaData)

            ' Parameter data is written to the DLL only when the array's upper bound is not 0,
            ' i.e. it has more than one element. Under YS1_PRG the third argument comes from a
            ' local that is always True, so both branches pass True.
            If UBound(_tmp_YSS_Data.ParameterData) <> 0 Then
#If YS1_PRG Then
                Dim YS1_Compatible As Boolean = True
                WriteParaDataDLL(_tmp_YSS_Data.ParameterData, _tmp_YSS_Data.SystemData.USE_PARA_VER, YS1_Compatible)
#Else
                WriteParaDataDLL(_tmp_YSS_Data.ParameterData, _tmp_YSS_Data.SystemData.USE_PARA_VER, True)
#End If
            End If
            '   14．プログレスバーの更新
            ProgressBar_Reflesh(1)


            '   15．ファイルでオープンした場合、FilePath、FileNameの設定
            _tmp_YSS_Data.InputMode = YSSDATA.InputMode
            ' InputMode and DebugPasswordCancel are kept from the caller's data. Everything else
            ' comes from the file.
            _tmp_YSS_Data.DebugPasswordCancel = YSSDATA.DebugPasswordCancel
            ' Because YSSDATA is ByRef, the caller's variable now refers to the loaded data. The
            ' flags below mark it as unmodified, not uploaded and not a new program.
            YSSDATA = _tmp_YSS_Data
            YSSDATA.Modified = False
            YSSDATA.Upload = False
            YSSDATA.NewProgram = False

            '	App./ファイル 共通
            If blnSample Then
                ' A sample keeps no path, so it is not treated as the open file's location. A user
                ' file stores its full path in the _FilePath field.
                FilePath = ""
            Else
                _FilePath = sSelectPath
            End If
            FileName = System.IO.Path.GetFileName(sSelectPath)
            ' データプロパティに設定している値
            YSSDATA.FileName = FileName

            '   16．DRegister情報の設定
            GetRegisterInformation(m_YSS_Data.SystemData.USE_PARA_VER)

            '   18．プログレスバーの更新
            ProgressBar_Reflesh(1)
            
            '   19．ファイルウィンドウのツリー構築処理を呼び出す
            If IsNothing(_filewindow) Then
                ' The first open creates the file window. Later opens only rebuild its tree from
                ' the new data.
                ShowFileWindow()
            Else
                _filewindow.CreateFileTreeNode()

            End If
            '   20．プログレスバーの更新
            ProgressBar_Reflesh(1)

            ' Reached only when every step succeeded, so Finally skips the stop message.
            bError = False

            ' Set only after a complete open. The Catch path leaves it unchanged.
            m_bln_SystemOK = True

        Catch ex As System.Exception
            '   25．エラー上の例外処理
            Exit Sub
        Finally
            ' Menu state and the progress bar are reset on every exit path, whether the open
            ' succeeded, was cancelled or threw.
            If bError Then
                MsgBox(My.Resources.MSG_FILE_OPEN_STOP, MsgBoxStyle.Information)
            End If
            'メニュー制御処理
            SetMenuEnabled()
            '   26．プログレスバーの終了
            ProgressBar_End()
        End Try

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' Procedure    : ShowOpenFileDialog
    ''' Description  : ファイルオープンダイアログを表示する
    ''' </summary>
    ''' <returns> 選択されたファイルのパス</returns>
    ''' <param name="Title">ダイアログのタイトル</param>
    ''' <param name="InitDir">ダイアログの初期表示ディレクトリ</param>
    ''' <param name="Filter">ダイアログに表示するフィルター</param>
    ''' <param name="FileExt">ダイアログから返す拡張子文字列</param>
    ''' <remarks>
    ''' 　ファイルオープンダイアログを表示する
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Friend Function ShowOpenFileDialog(ByVal Title As String, ByVal InitDir As String, Optional ByVal Filter As String = "", Optional ByVal FileExt As String = "") As String Implements IYSS_Host.ShowOpenFileDialog

        ' Returns the chosen path, or "" for cancel, a wrong extension or a read-only file. Each
        ' rejection except cancel shows its own message first.
        Dim ofd As New System.Windows.Forms.OpenFileDialog
        Dim fa As System.IO.FileAttributes

        ofd.InitialDirectory = InitDir
        If Filter.Equals("") Then
            '日本語設定関連対応
            ofd.Filter = My.Resources.VELNORIAUserFileExtention
        Else
            ofd.Filter = Filter
        End If

        ' With no extension given, only ".xip" files are accepted after the dialog closes.
        If FileExt.Equals("") Then FileExt = ".xip"

        ofd.FilterIndex = 0
        ' RestoreDirectory puts the process working directory back after the dialog closes.
        ofd.RestoreDirectory = True
        '日本語設定関連対応
        ofd.Title = Title
        ofd.ValidateNames = True

        ' Any result other than OK, including Cancel, returns an empty path.
        If ofd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            Return ""
        End If

        '選択ファイルの拡張子を確認する
        '2008.Aug.11 システムが*.xipの場合に拡張子を「.xip」から「.xi*」と変更する件の修正対応
        If Not Path.GetExtension(ofd.FileName).Equals(FileExt, System.StringComparison.OrdinalIgnoreCase) Then
            'YSS20 or SLPC ROM形式のファイルを指定された場合

            If FileExt.Equals(BINARYFILE) Then
                'SLPC ROM形式のファイルを指定された場合
                Dim Msg As String
                ' Reached when the required extension is the BINARYFILE constant but the pick has
                ' a different extension. The message names the expected format by replacing
                ' @ROMTYPE@.
                Dim ROMType As String = "SLPC ROM"
                Msg = Replace(My.Resources.MSG_ROM_TYPE_ERR, "@ROMTYPE@", ROMType)
                MsgBox(Msg, MsgBoxStyle.Exclamation)
                Return ""

            ElseIf FileExt.Equals(HEDDERFILE) Then
                'YSS20 形式のファイルを指定された場合
                Dim Msg As String
                Dim ROMType As String = "YSS20 "
                Msg = Replace(My.Resources.MSG_ROM_TYPE_ERR, "@ROMTYPE@", ROMType)
                MsgBox(Msg, MsgBoxStyle.Exclamation)
                Return ""

            Else
                ' All other extension mismatches get a generic file type error. Example:
                ' "prog.XIP" against ".xip" passes because the comparison ignores case, while
                ' "prog.txt" ends here.
                MsgBox(My.Resources.MSG_FILE_TYPE_ERR, MsgBoxStyle.Exclamation, Me.Text)
                Return ""
            End If
        End If

        ' Read-only files are refused even when the extension matches.
        fa = System.IO.File.GetAttributes(ofd.FileName)

        If (fa And IO.FileAttributes.ReadOnly) = IO.FileAttributes.ReadOnly Then
            MsgBox(My.Resources.MSG_ERR_FILE_OPEN_READONLY, MsgBoxStyle.Exclamation, Me.Text)
            Return ""
        End If

        Return ofd.FileName

    End Function

    ''' -----------------------------------------------------------------------------
    ''' Procedure    : ShowSaveFileDilog
    ''' Description  : ファイルセーブダイアログを表示する
    ''' </summary>
    ''' <param name="ReturnFilePath">選択されたれたファイルのパス</param>
    ''' <param name="Filter">ダイアログに表示するフィルター</param>
    ''' <param name="FileDifMsg">ダイアログ拡張子が異なった場合に表示するメッセージ</param>
    ''' <param name="FileExt">ダイアログから返す拡張子文字列</param>
    ''' <param name="InitFileName">初期表示ファイル名</param>
    ''' <returns>[ture]正常終了
    ''' [false]異常終了</returns>
    ''' <remarks>
    ''' 　ファイルセーブダイアログを表示する
    ''' 　　１．ダイアログ表示
    ''' 　　２．拡張子が異なった場合にメッセージを表示する
    ''' </remarks>
    ''' -----------------------------------------------------------------------------
    Friend Function ShowSaveFileDialog(ByVal FileExt As String, ByVal Filter As String, ByVal FileDifMsg As String, ByRef ReturnFilePath As String, Optional ByVal InitFileName As String = "") As Boolean Implements YSSAddin.IYSS_Host.ShowSaveFileDialog

        'XMLの設定変更
        Dim xmlIOFile As New XMLIO
        ' The XML settings supply the user file folder, used when no starting path is given.
        Dim dirSet As New XMLIO.DirSetting
        xmlIOFile.RoadSetting(dirSet)

        'ダイアログの初期化処理
        Dim sfd As New System.Windows.Forms.SaveFileDialog

        '初期表示ディレクトリ設定
        If String.IsNullOrEmpty(ReturnFilePath) Then
            ' With no path given, the dialog starts in the user file folder.
            sfd.InitialDirectory = dirSet.UsrFileDirPath
        Else
            ' A path with no extension is used as the folder itself. A path with an extension is
            ' treated as a file, and its parent folder is used.
            Dim diwork As New System.IO.DirectoryInfo(ReturnFilePath)
            If String.IsNullOrEmpty(diwork.Extension) Then
                sfd.InitialDirectory = diwork.FullName
            Else
                sfd.InitialDirectory = diwork.Parent.FullName
            End If
        End If
        sfd.Filter = Filter

        '現在のディレクトリが復元されるようにする
        sfd.RestoreDirectory = True
        '指定された拡張子を自動的に付けるようにする
        sfd.DefaultExt = FileExt
        '保存するファイル名
        sfd.FileName = InitFileName
        'ダイアログボックスを表示する
        If sfd.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
            ' On cancel, Exit Function returns False and ReturnFilePath keeps its old value.
            Exit Function
        End If

        '拡張子が異なった場合、フォームを閉じない
        If InStrRev(sfd.FileName.ToLower, FileExt.ToLower) Then
            ' InStrRev returns the position of the extension anywhere in the name, and a nonzero
            ' position counts as True. Example: "C:\d\prog" with ".xip" gives 0, so ".xip" is
            ' appended.
            ReturnFilePath = sfd.FileName
        Else
            ReturnFilePath = sfd.FileName & FileExt
        End If

        '選択ファイルの拡張子を確認する
        If Not (Path.GetExtension(ReturnFilePath).Equals(FileExt, System.StringComparison.OrdinalIgnoreCase)) Then
            ' Catches names that contain the extension but do not end with it. Example:
            ' "a.xip.bak" is not appended to, its extension is ".bak", so FileDifMsg is shown and
            ' False is returned.
            MsgBox(FileDifMsg, MsgBoxStyle.Exclamation)
            Return False
        End If

        Return True

    End Function



#End Region
#End Region
#End Region


    ''' <summary>
    ''' ファイル内全ての解凍を行う(システムデータも含む)
    ''' </summary>
    ''' <param name="FilePath">解凍するファイルのフルパス</param>
    ''' <param name="Tmp_Yss_Data">ファイル内のデータが展開されるＹＳＳデータ</param>
    ''' <param name="blnDllWrite">DLLへの書き込みの実施フラグ（デフォル：True[書き込みを行う]）</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function Decompression_All(ByVal FilePath As String, _
                                      ByRef Tmp_Yss_Data As YSS_Data, _
                                      Optional ByVal blnDllWrite As Boolean = True, _
                                      Optional ByRef FileParaData(,) As String = Nothing) As Boolean

        ' The caller's Tmp_Yss_Data is filled entry by entry from one open archive.
        Dim ZipIS As ZipFile = Nothing
        Dim bError As Boolean = False

        Try

            ' Constructor failures such as a missing or unreadable file land in Catch and return
            ' False.
            ZipIS = New ZipFile(FilePath)

            'システムデータ展開
            If Not Read_File(ZipIS, FilePath, "sys", Tmp_Yss_Data) Then Return False
            'データデータ展開
            If Not Read_File(ZipIS, FilePath, "dat", Tmp_Yss_Data) Then Return False
            'パラメータデータ展開
            If Not Read_File(ZipIS, FilePath, "par", Tmp_Yss_Data, blnDllWrite, FileParaData) Then Return False
            'イベントデータ展開
            If Not Read_File(ZipIS, FilePath, "evt", Tmp_Yss_Data) Then Return False

            ' The program type just read from "sys" decides whether the text entry or the module
            ' entry is read. The other one is never touched.
            If (Tmp_Yss_Data.SystemData.Program_Type = IYSS_Host.ProgramType.Text) Then
                'テキストデータ展開
                If Not Read_File(ZipIS, FilePath, "txt", Tmp_Yss_Data) Then Return False
            Else
                'モジュールデータ展開
                If Not Read_File(ZipIS, FilePath, "mod", Tmp_Yss_Data) Then Return False
            End If

            ' Despite its name, bError here marks success. Every early Return False and every
            ' exception leaves it False, so Finally shows the open error.
            bError = True
            Return True

        Catch ex As Exception
            Return False

        Finally

            If Not bError Then
                MsgBox(My.Resources.MSG_ERR_FILEOPEN, MsgBoxStyle.Exclamation, Me.Text)
            End If
            ' The archive is closed on every exit path, success or failure.
            If ZipIS IsNot Nothing Then
                ZipIS.Close()
            End If


        End Try

    End Function


    ''' <summary>
    ''' ファイルを指定された拡張子のデータのみの解凍を行う(システムデータは解凍しない)
    ''' </summary>
    ''' <param name="ZipFilePath">解凍するファイルのフルパス</param>
    ''' <param name="Tmp_Yss_Data">ファイル内のデータが展開されるＹＳＳデータ</param>
    ''' <param name="argExt">拡張子</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function Decompression(ByVal ZipFilePath As String, _
                                   ByRef Tmp_Yss_Data As YSS_Data, _
                                   ByVal argExt As String) As Boolean

        ' Same success-flag pattern as Decompression_All, but only the single entry named by
        ' argExt is read.
        Dim bError As Boolean = False
        Dim ZipIS As ZipFile = Nothing


        Try

            ' A missing file or damaged archive throws here, returns False, and still triggers the
            ' message in Finally.
            ZipIS = New ZipFile(ZipFilePath)

            '指定データ展開
            If Not Read_File(ZipIS, ZipFilePath, argExt, Tmp_Yss_Data) Then Return False

            ' Marks success so Finally shows no error and only closes the archive.
            bError = True
            Return True

        Catch ex As Exception
            Return False

        Finally

            If Not bError Then
                MsgBox(My.Resources.MSG_ERR_FILEOPEN, MsgBoxStyle.Exclamation, Me.Text)
            End If
            If ZipIS IsNot Nothing Then
                ZipIS.Close()
            End If

        End Try

    End Function

End Class
