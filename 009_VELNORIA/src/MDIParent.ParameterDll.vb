' Reads individual parts of a zipped project file into a YSS_Data holder, moves parameter values
' between parameter files and the parameter DLL, builds the module tree from an XML description,
' and closes or saves the project. Read_File extracts one entry, chosen by extension, and hands it
' to the matching clsFileIO reader. GetParameter takes the parameter list from the DLL and
' overlays file values found by key through GetTmpParameter. WriteParaDataDLL rotates that list
' with SortParaForDLL, writes each value through LimitCheck and WriteDLL, then reloads the list
' from the DLL. ReadYSModules caches the ModuleInfo array and TreeNode per XML path, and
' FileClose_YSS must run MDIChildCloseCheck before it resets m_YSS_Data.
Imports System.IO
Imports YSSAddin

Partial Public Class MDIParent

#Region "ZipFile Read"

    ''' <summary>
    ''' 指定拡張子のファイルを解凍する
    ''' </summary>
    ''' <param name="archive">圧縮ファイル</param>
    ''' <param name="strFilePass">解凍フォルダ(ファイル名込)</param>
    ''' <param name="strExtension">拡張子</param>
    ''' <param name="tmp_YSS_Data">読み込み保持クラス</param>
    ''' <param name="blnWriteDll">DLLに書き込む処理が必要な場合、True</param>
    ''' <param name="GetFileParaData">パラメータ読込時use_paraコマンドを返す場合に設定</param>
    ''' <returns>True:読込完了</returns>
    ''' <remarks></remarks>
    Private Function Read_File(ByRef archive As ZipFile, ByVal strFilePass As String, _
                               ByVal strExtension As String, ByRef tmp_YSS_Data As YSS_Data, _
                               Optional ByVal blnWriteDll As Boolean = True, _
                               Optional ByRef GetFileParaData(,) As String = Nothing) As Boolean

        ''ファイルの読込クラス
        Dim objFileIO As clsFileIO = New clsFileIO
        ''ファイルの有無チェック変数
        Dim intFileCheck As Integer = -1
        ''ファイル保存場所
        Dim strGetFilePath As String
        ' Despite its name, this holds the full path of the extracted file; it is given to the
        ' reader and deleted afterwards.
        Dim strDirectryPath As String
        Dim strReadFilePass As String

        ' The folder of strFilePass is the target folder for extraction.
        strGetFilePath = Path.GetDirectoryName(strFilePass)
        ' Only the extension is swapped to build the entry name searched in the archive, e.g.
        ' "C:\w\a.xip" with "sys" gives "C:\w\a.sys".
        strReadFilePass = Path.ChangeExtension(strFilePass, strExtension)

        ''指定拡張子のファイルが存在する場合、解凍
        intFileCheck = archive.CheckFileExists(strReadFilePass, True)
        ' A -1 result is treated as an absent entry; tmp_YSS_Data is left untouched for this part
        ' and False is returned.
        If intFileCheck = -1 Then
            Return False
        End If
        ''ファイル保存場所設定
        strDirectryPath = archive.GetExtractFilename(intFileCheck, strGetFilePath)

        ''解凍したファイルの読込
        Select Case strExtension
            ''システム情報
            Case "sys"
                ' Each branch gives the extracted path to the reader for its part and fills the
                ' matching member of tmp_YSS_Data; a False from a reader returns at once, before
                ' File.Delete runs, so the extracted file stays on disk in that case.
                If Not objFileIO.SystemDataRead(strDirectryPath, tmp_YSS_Data.SystemData) Then
                    Return False
                End If
                ''データシート
            Case "dat"
                If Not objFileIO.DataSheetRead(strDirectryPath, tmp_YSS_Data.DataSheetData) Then
                    Return False
                End If
                ''パラメータ
            Case "par"
                ' The parameter key/value array stays local; it reaches the caller through
                ' GetFileParaData only when blnWriteDll is False.
                Dim tmp_ParaSysDataFiles As String(,) = Nothing
                If Not objFileIO.ParameterRead(strDirectryPath, tmp_ParaSysDataFiles) Then
                    Return False
                End If
                ''Parameter書き込み可否確認およびDLL書き込み
                If blnWriteDll Then
                    ' WriteSysDataDLL receives tmp_YSS_Data, not the array just read, and its
                    ' outcome does not change the True returned below.
                    WriteSysDataDLL(tmp_YSS_Data)
                Else
                    GetFileParaData = tmp_ParaSysDataFiles
                End If
                ''イベント
            Case "evt"
                If Not objFileIO.EventRead(strDirectryPath, tmp_YSS_Data.EventsData) Then
                    Return False
                End If
                ''テキストプログラム
            Case "txt"
                If Not objFileIO.TextProgramRead(strDirectryPath, tmp_YSS_Data.ControlFunc, tmp_YSS_Data.TextProgramData) Then
                    Return False
                End If
                ''モジュールプログラム
            Case "mod"
                If Not objFileIO.ModuleRead(strDirectryPath, tmp_YSS_Data.ControlFunc, tmp_YSS_Data.Module_SheetInfo, tmp_YSS_Data.Module_PartsInfo) Then
                    Return False
                End If
        End Select
        ''DLL読込の場合、使用した一時ファイルを消去する
        File.Delete(strDirectryPath)
        ' Reaching here means the reader succeeded or the extension matched no Case; in both
        ' situations the extracted file has been deleted and True is returned.
        objFileIO = Nothing
        Return True
    End Function

#End Region

#Region "Parameter Read/WriteDLL"

    ''' <summary>
    ''' ゼロ以外のデータにおいて先頭にする
    ''' </summary>
    ''' <param name="tmpParaData"></param>
    ''' <remarks></remarks>
    Friend Sub SortParaForDLL(ByRef tmpParaData() As IELLEZA.Parameter)
        ' Rotates the array so that the first element with a nonzero GroupIndex moves to index 0
        ' and the zero-group elements before it move to the end, keeping their order. Example:
        ' GroupIndex values 0,0,3,5 give tmpNum = 2 and the result 3,5,0,0. If no element is
        ' nonzero, tmpNum stays 0 and the order is unchanged.
        Dim tmpNum As Integer
        ''本アプリとDLLでの順序が異なるため。
        Dim tmpParameter() As IELLEZA.Parameter = Nothing
        ' The destination has the same bounds as the source, so the two copies below fill it
        ' exactly.
        ReDim tmpParameter(UBound(tmpParaData))
        For i As Integer = 0 To UBound(tmpParaData)
            If tmpParaData(i).GroupIndex <> 0 Then
                tmpNum = i
                Exit For
            End If
        Next
        ' Copies the tail, starting at tmpNum, to the front of the new array.
        Array.ConstrainedCopy(tmpParaData, tmpNum, tmpParameter, 0, tmpParaData.Length - tmpNum)
        ' Copies the head, the tmpNum leading zero-group elements, after the tail.
        Array.ConstrainedCopy(tmpParaData, 0, tmpParameter, tmpParaData.Length - tmpNum, tmpNum)
        ' ByRef, so the caller's variable now refers to the rotated array.
        tmpParaData = tmpParameter
    End Sub

    ''' <summary>
    ''' キー名から、パラ番を返す
    ''' </summary>
    ''' <param name="AllData">パス情報</param>
    ''' <param name="FileKeyName">キー名</param>
    ''' <param name="intGCnt">パラメータグループ</param>
    ''' <param name="intDispCnt">パラメータ項目</param>
    ''' <param name="intParaCnt">パラメータ情報</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetTmpParameter(ByVal AllData() As IELLEZA.Parameter,
                             ByVal FileKeyName As String, _
                             Optional ByRef intGCnt As Integer = 0, _
                             Optional ByRef intDispCnt As Integer = 0, _
                             Optional ByRef intParaCnt As Integer = 0) As Boolean
        ' Linear search through every group, display and info in index order; the first key match
        ' wins, so a duplicated ParaKeyName resolves to the lowest i, j, k.
        For i As Integer = 0 To UBound(AllData)
            For j As Integer = 0 To UBound(AllData(i).ParaDisp)
                For k As Integer = 0 To UBound(AllData(i).ParaDisp(j).ParaInfo)
                    If AllData(i).ParaDisp(j).ParaInfo(k).ParaKeyName = FileKeyName Then
                        intGCnt = i
                        intDispCnt = j
                        intParaCnt = k
                        Return True
                    End If
                Next
            Next
        Next
        ' On a miss the three ByRef outputs keep whatever values they held on entry.
        Return False
    End Function

    ''' <summary>
    ''' パラメータ情報一覧（DLLの内容）を取得し、ファイルから読み込んだデータ（(0,i)=キー名, (1,i)=データ）を反映する
    ''' </summary>
    ''' <param name="PARA_VER">PAR版数</param>
    ''' <param name="StrParaData">ファイルのパラメータデータ（clsFileIO.ParameterRead の形式）</param>
    ''' <returns>パラメータ情報一覧</returns>
    Private Function GetParameter(ByVal PARA_VER As String, ByVal StrParaData(,) As String) As IELLEZA.Parameter()
        ' The list for PARA_VER comes from the DLL through GetParaDataDLL, which fills the array
        ' passed in.
        Dim Parameter() As IELLEZA.Parameter = Nothing
        GetParaDataDLL(Parameter, PARA_VER)
        ' With no DLL list or no file data, the DLL list is returned as it is.
        If IsNothing(Parameter) OrElse IsNothing(StrParaData) Then Return Parameter

        Dim intGCnt As Integer
        Dim intDispCnt As Integer
        Dim intParaCnt As Integer
        ' StrParaData is laid out as (row, column): row 0 holds key names and row 1 holds values,
        ' so the second dimension is the entry index. Example: (0,3)="KEY1" and (1,3)="12" set the
        ' ParaData of the info whose key is "KEY1" to "12"; keys missing from the DLL list are
        ' ignored.
        For i As Integer = 0 To UBound(StrParaData, 2)
            ' The last slot stays empty when reading stopped at an empty key.
            If String.IsNullOrEmpty(StrParaData(0, i)) Then Continue For
            ' The three indexes are reused across iterations but only read when the search returns
            ' True.
            If GetTmpParameter(Parameter, StrParaData(0, i), intGCnt, intDispCnt, intParaCnt) Then
                Parameter(intGCnt).ParaDisp(intDispCnt).ParaInfo(intParaCnt).ParaData = StrParaData(1, i)
            End If
        Next
        Return Parameter
    End Function

    ''' <summary>
    ''' 引渡し情報に則した、DLLにデータを書き込む
    ''' </summary>
    ''' <param name="Parameter">パラメータ情報一覧</param>
    ''' <param name="PARAVER">PAR版数</param>
    ''' <param name="cnvParaList">変換対象パラメータ・変換後のデータ</param>
    ''' <remarks></remarks>
    Private Sub WriteParaDataDLL(ByRef Parameter() As IELLEZA.Parameter, ByVal PARAVER As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByRef cnvParaList() As ITELDATEC.ParameterChangeList = Nothing)
        ''ゼロ以外のデータにおいて先頭にする
        SortParaForDLL(Parameter)

        ' From here any runtime error jumps to ErrEnd; writes already made stay in the DLL and the
        ' final reload is skipped. SortParaForDLL runs before this line, so an error there reaches
        ' the caller instead.
        On Error GoTo ErrEnd
        For i As Integer = 0 To UBound(Parameter)
            ' Groups without displays, and displays without infos, are skipped.
            If Not IsNothing(Parameter(i).ParaDisp) Then
                For j As Integer = 0 To UBound(Parameter(i).ParaDisp)
                    If Not IsNothing(Parameter(i).ParaDisp) AndAlso Not IsNothing(Parameter(i).ParaDisp(j).ParaInfo) Then
                        For k As Integer = 0 To UBound(Parameter(i).ParaDisp(j).ParaInfo)
                            ' Without a conversion list, every info's current ParaData is written
                            ' when LimitCheck returns 0; the caller's CancelErrMsg goes to
                            ' LimitCheck, WriteDLL gets False, and its result is not checked.
                            If IsNothing(cnvParaList) Then
                                If LimitCheck(Parameter(i).ParaDisp(j).ParaInfo(k).ParaNo, Parameter(i).ParaDisp(j).ParaInfo(k).ParaData, CancelErrMsg, PARAVER) = 0 Then
                                    WriteDLL(Parameter(i).ParaDisp(j).ParaInfo(k).ParaNo, Parameter(i).ParaDisp(j).ParaInfo(k).ParaData, False, PARAVER)
                                End If
                            ElseIf Not IsNothing(cnvParaList) Then
                                ' With a conversion list, the whole list is scanned for each info,
                                ' so every entry with the same ParameterNo is handled, not only
                                ' the first.
                                For l = 0 To convParaList.Length - 1
                                    If convParaList(l).ParameterNo = Parameter(i).ParaDisp(j).ParaInfo(k).ParaNo Then
                                        If convParaList(l).setFlg Then
                                            If Parameter(i).ParaDisp(j).ParaInfo(k).ParaType = IYSS_Host.TE_PARA_TYPE.type_STRING Then
                                                ' String parameters are padded with spaces to
                                                ' ParaMaxByteLength before checking, e.g. "AB" with
                                                ' a maximum of 5 becomes "AB   "; longer values are
                                                ' left as they are.
                                                cnvParaList(l).afterData = cnvParaList(l).afterData.ToString.PadRight(Parameter(i).ParaDisp(j).ParaInfo(k).ParaMaxByteLength, " "c)
                                            End If
                                            ' In this mode LimitCheck always gets True for
                                            ' CancelErrMsg, whatever the caller passed.
                                            If LimitCheck(Parameter(i).ParaDisp(j).ParaInfo(k).ParaNo, convParaList(l).afterData, True, PARAVER) = 0 Then
                                                ' Only failures are reported to pluginCNV here. A
                                                ' failed write marks the entry ChgErr and reads the
                                                ' DLL's current value back into afterShowData,
                                                ' trimmed, so the shown value matches what the DLL
                                                ' holds.
                                                If Not WriteDLL(Parameter(i).ParaDisp(j).ParaInfo(k).ParaNo, convParaList(l).afterData, True, PARAVER) Then
                                                    pluginCNV.addConvertList_Result(cnvParaList(l), ITELDATEC.result.ChgErr)
                                                    ''読込処理でやり直し
                                                    GetReadPara(Parameter(i).ParaDisp(j).ParaInfo(k).ParaNo, cnvParaList(l).afterShowData, PARAVER)
                                                    cnvParaList(l).afterShowData = cnvParaList(l).afterShowData.Trim
                                                End If
                                            Else
                                                ' A value rejected by LimitCheck is handled exactly
                                                ' like a failed write: ChgErr, then a read-back for
                                                ' display.
                                                pluginCNV.addConvertList_Result(cnvParaList(l), ITELDATEC.result.ChgErr)
                                                ''読込処理でやり直し
                                                GetReadPara(Parameter(i).ParaDisp(j).ParaInfo(k).ParaNo, cnvParaList(l).afterShowData, PARAVER)
                                                cnvParaList(l).afterShowData = cnvParaList(l).afterShowData.Trim
                                            End If
                                        ElseIf convParaList(l).setFlg = False And convParaList(l).showFlg Then
                                            ''データを表示する命令であれば半角スペースがあっても可
                                            ''Set命令を飛ばして、Read処理
                                            GetReadPara(Parameter(i).ParaDisp(j).ParaInfo(k).ParaNo, cnvParaList(l).afterData, PARAVER)
                                            ' Entries marked show-only skip the write; the value
                                            ' just read is recorded with result No, and its
                                            ' trimmed copy becomes afterShowData.
                                            pluginCNV.addConvertList_Result(cnvParaList(l), ITELDATEC.result.No)
                                            cnvParaList(l).afterShowData = cnvParaList(l).afterData.Trim
                                        End If
                                    End If
                                Next
                            End If
                        Next
                    End If
                Next
            End If
        Next

        ''パラメータデータ取得
        ''InitPara()内でパラメータデータのデフォルト値を引き渡すので、先に読み込みを実行しないと書き込みに失敗する
        GetParaDataDLL(Parameter, PARAVER)
        ' The reload above replaces the rotated array in Parameter with the DLL's current list;
        ' Return keeps the error handler from running.
        Return
ErrEnd:
        ' After the message the sub ends without the reload, so the caller keeps the rotated,
        ' partly written array.
        MsgBox(Err.Description)
    End Sub

    ''' <summary>
    ''' パラメータの書き込み
    ''' </summary>
    ''' <param name="WriteParaNo">書込みパラメータ番号</param>
    ''' <param name="WriteData">書込みデータ</param>
    ''' <param name="DLLVer">PAR版数</param>
    ''' <returns>書込み成否</returns>
    ''' <remarks></remarks>
    Private Function WriteDLL(ByVal WriteParaNo As Integer, ByRef WriteData As String, Optional ByVal CancelErrMsg As Boolean = False, Optional ByVal DLLVer As String = "") As Boolean Implements IYSS_Host.WriteDLL
        ' Writes and then reads back: a nonzero result from SetWritePara or GetReadPara gives
        ' False. On success WriteData, which is ByRef, is replaced by the value read back from the
        ' DLL. On failure it keeps the value converted by ExGlobalNumberToPeriodNumber. The
        ' Implements clause makes this reachable through IYSS_Host even though it is Private.
        Dim strReadData As String = ""
        WriteData = ExGlobalNumberToPeriodNumber(WriteData)
        If SetWritePara(WriteParaNo, WriteData, CancelErrMsg, DLLVer) <> 0 Then
            Return False
        End If
        If GetReadPara(WriteParaNo, strReadData, DLLVer) <> 0 Then
            Return False
        End If
        WriteData = strReadData
        Return True
    End Function
#End Region

    ''' <summary>
    ''' Returns the index of the first display in the group whose DispNo matches. A match at index
    ''' 0, no match, and a group without displays all return 0.
    ''' </summary>
    Public Function SearchInfoData(ByVal GParameter() As IELLEZA.Parameter, ByVal GroupIdx As Integer, ByVal DispNo As Integer) As Integer Implements YSSAddin.IYSS_Host.SearchInfoData
        If Not IsNothing(GParameter(GroupIdx).ParaDisp) Then
            For DispCnt As Integer = 0 To UBound(GParameter(GroupIdx).ParaDisp)
                ' パラメータ番号にマッチした場合
                If GParameter(GroupIdx).ParaDisp(DispCnt).DispNo = DispNo Then
                    Return DispCnt
                End If
            Next
        End If
        Return 0
    End Function

    ''' <summary>
    ''' モジュール情報を収集する
    ''' </summary>
    ''' <param name="Path">XMLのパス</param>
    ''' <remarks></remarks>
    ''' <history>イベント戦略　追加　2017/03/07</history>
    Friend Sub ReadYSModules(ByVal Path As String)
        ' Parses each XML path once and keeps the ModuleInfo array and TreeNode in
        ' _hashModuleInfo. Every call, cached or not, ends by loading both into strModInfo and
        ' _moduleNode.
        Dim ModuleInfo() As ITELDATOR.ModuleInfo
        Dim tModuleInfoitem As ModuleInfoItem

        If Not _hashModuleInfo.ContainsKey(Path) Then
            Dim xml As New Xml.XmlDocument
            xml.Load(Path)

            'モジュールの情報を取得
            With xml.DocumentElement
                Dim NodeListGr As Xml.XmlNodeList = .GetElementsByTagName(My.Resources.ModuleGrName)
                ' Starts with one empty slot, so a file whose group names are all empty still
                ' yields one group node.
                Dim HeadTextGr(0) As String
                HeadTextGr(0) = ""
                For i As Integer = 0 To NodeListGr.Count - 1 Step 1
                    If Not String.IsNullOrEmpty(NodeListGr(i).InnerText) Then
                        ' A non-empty name at position i grows the array to i+1 and is stored at
                        ' i; an empty name in between keeps its slot empty. Example: names
                        ' "A","","B" give slots "A", Nothing, "B".
                        ReDim Preserve HeadTextGr(i)
                        HeadTextGr(i) = NodeListGr(i).InnerText
                    End If
                Next

                _moduleNode = New TreeNode
                _moduleNode.Text = My.Resources.ModuleNodeName

                ' One child per slot, empty ones included, so the child index matches the group
                ' position that subUnderNodes uses through Node.Nodes(GrNum).
                For i As Integer = 0 To HeadTextGr.Length - 1
                    _moduleNode.Nodes.Add(HeadTextGr(i))
                Next

                ' Fills module nodes under the group nodes just created and returns the matching
                ' ModuleInfo array.
                ModuleInfo = subUnderNodes(Path, _moduleNode)

                tModuleInfoitem = New ModuleInfoItem(ModuleInfo, _moduleNode)
                ' The key is the path string exactly as given, so two spellings of the same file
                ' are cached separately.
                _hashModuleInfo.Add(Path, tModuleInfoitem)
            End With
        End If
        tModuleInfoitem = _hashModuleInfo(Path)
        strModInfo = tModuleInfoitem.ModuleInfo
        _moduleNode = tModuleInfoitem.ModuleTreeNode
    End Sub

    ''' <summary>
    ''' 与えられたノードの下にモジュール情報を配置する
    ''' </summary>
    ''' <param name="Path">XMLの場所</param>
    ''' <param name="Node">XMLの各ノード</param>
    ''' <history>イベント戦略　追加　2017/03/07</history>

    Private Function subUnderNodes(ByVal Path As String, ByRef Node As TreeNode) As ITELDATOR.ModuleInfo()
        Dim GrNum As Integer
        Dim MoNum As Integer

        Dim ModuleInfo() As ITELDATOR.ModuleInfo = Nothing

        ' Loads the XML again on its own; nothing parsed by the caller is reused.
        Dim xml As New Xml.XmlDocument
        xml.Load(Path)

        'モジュールの情報を取得
        With xml.DocumentElement
            ' All Module elements in document order; both passes below walk this same list.
            Dim NodeList As Xml.XmlNodeList = .GetElementsByTagName("Module")

            ' The language suffix from resources is appended to the name and info tag names, so
            ' the texts for that language are picked.
            Dim strHeadText As String = My.Resources.ModuleLang

            'モジュール情報
            Dim A_InfoHeadTag As String = TAG_IINFO & strHeadText
            Dim B_ParamHeadTag As String = TAG_PINFO & strHeadText     'SetモジュールパラメータとGetモジュールパラメータタグは同じ
            Dim C_OutHeadTag As String = TAG_OINFO & strHeadText     'SetモジュールパラメータとGetモジュールパラメータタグは同じ
            'メモリ数
            Dim AllCount As Integer
            ''メモリの総数分ループ
            For j As Integer = 0 To NodeList.Count - 1 Step 1
                ''メモリ読込の場合
                If NodeList(j)(TAG_MIN).InnerText.Equals("") Then
                    ' An empty min tag gives one ModuleInfo entry; the array grows by one at a
                    ' time, so AllCount always equals its length.
                    ReDim Preserve ModuleInfo(AllCount)
                    Dim GroupID As String = NodeList(j).ParentNode(TAG_GROUPID).InnerText
                    Dim HeadText As String = NodeList(j)(TAG_ModNAME & strHeadText).InnerText
                    Dim ModuleMark As String = NodeList(j)(TAG_ModMARK).InnerText

                    Dim ICount As String = NodeList(j)(TAG_ICOUNT).InnerText
                    Dim PCount As String = NodeList(j)(TAG_PCOUNT).InnerText
                    Dim Step_No As String = NodeList(j)(TAG_STEP).InnerText
                    Dim HeaderText As String = NodeList(j)(TAG_TXT).InnerText
                    Dim sMin As String = NodeList(j)(TAG_MIN).InnerText
                    Dim sMax As String = NodeList(j)(TAG_MAX).InnerText

                    Dim AInput As String = NodeList(j)(TAG_INPUT)("A").InnerText
                    Dim BInput As String = NodeList(j)(TAG_INPUT)("B").InnerText
                    Dim CInput As String = NodeList(j)(TAG_INPUT)("C").InnerText
                    Dim DInput As String = NodeList(j)(TAG_INPUT)("D").InnerText
                    Dim EParam As String = NodeList(j)(TAG_PARAM)("E").InnerText
                    Dim FParam As String = NodeList(j)(TAG_PARAM)("F").InnerText
                    Dim GParam As String = NodeList(j)(TAG_PARAM)("G").InnerText
                    Dim HParam As String = NodeList(j)(TAG_PARAM)("H").InnerText
                    Dim JOutput As String = NodeList(j)(TAG_OUTPUT)("J").InnerText
                    Dim sDebug As String = NodeList(j)(TAG_DEBUG).InnerText
                    Dim sDS1041 As String = NodeList(j)(TAG_DS1041).InnerText     'イベント戦略　追加　2017/03/14
                    Dim sJump As String = NodeList(j)(TAG_JUMP).InnerText
                    Dim sLimit As String = NodeList(j)(TAG_LIMIT).InnerText

                    Dim AParamInfo As String = NodeList(j)(A_InfoHeadTag)(TAG_AINFO).InnerText
                    Dim BParamInfo As String = NodeList(j)(A_InfoHeadTag)(TAG_BINFO).InnerText
                    Dim CParamInfo As String = NodeList(j)(A_InfoHeadTag)(TAG_CINFO).InnerText
                    Dim DParamInfo As String = NodeList(j)(A_InfoHeadTag)(TAG_DINFO).InnerText
                    Dim EParamInfo As String = NodeList(j)(B_ParamHeadTag)(TAG_EINFO).InnerText
                    Dim FParamInfo As String = NodeList(j)(B_ParamHeadTag)(TAG_FINFO).InnerText
                    Dim GParamInfo As String = NodeList(j)(B_ParamHeadTag)(TAG_GINFO).InnerText
                    Dim HParamInfo As String = NodeList(j)(B_ParamHeadTag)(TAG_HINFO).InnerText
                    Dim JOutputInfo As String = NodeList(j)(C_OutHeadTag)(TAG_JINFO).InnerText

                    ModuleInfo(AllCount).setModuleInfo(GroupID, HeadText, ModuleMark, _
                                                       ICount, PCount, Step_No, HeaderText, sMin, sMax, _
                                                       AInput, BInput, CInput, DInput, EParam, FParam, GParam, HParam, _
                                                       JOutput, sDebug, sDS1041, sJump, sLimit, _
                                                       AParamInfo, BParamInfo, CParamInfo, DParamInfo, EParamInfo, _
                                                       FParamInfo, GParamInfo, HParamInfo, JOutputInfo)
                    AllCount += 1
                    ''メモリ書込の場合
                Else
                    ' A min/max pair gives one entry per number from min to max inclusive, e.g.
                    ' min 1 and max 3 give three entries; min greater than max gives none.
                    ' Integer.Parse throws on non-numeric text.
                    Dim intMin As Integer = Integer.Parse(NodeList(j)(TAG_MIN).InnerText) ''メモリの最小
                    Dim intMax As Integer = Integer.Parse(NodeList(j)(TAG_MAX).InnerText) ''メモリの最大
                    Dim GroupID As String = NodeList(j).ParentNode(TAG_GROUPID).InnerText
                    For i As Integer = intMin To intMax
                        ReDim Preserve ModuleInfo(AllCount)
                        Dim HeadText As String = NodeList(j)(TAG_ModNAME & strHeadText).InnerText
                        Dim ModuleMark As String = NodeList(j)(TAG_ModMARK).InnerText
                        ' Every lowercase "m" in the mark becomes the number, e.g. "Mm" with i = 2
                        ' gives "M2".
                        ModuleMark = ModuleMark.Replace("m", i)
                        Dim ICount As String = NodeList(j)(TAG_ICOUNT).InnerText
                        Dim PCount As String = NodeList(j)(TAG_PCOUNT).InnerText
                        Dim Step_No As String = NodeList(j)(TAG_STEP).InnerText
                        Dim Hed_Text As String = NodeList(j)(TAG_TXT).InnerText
                        ' Only the "$m$" placeholder in the header text is replaced by the number.
                        Hed_Text = Hed_Text.Replace("$m$", i)
                        Dim sMin As String = NodeList(j)(TAG_MIN).InnerText
                        Dim sMax As String = NodeList(j)(TAG_MAX).InnerText

                        Dim AInput As String = NodeList(j)(TAG_INPUT)("A").InnerText
                        Dim BInput As String = NodeList(j)(TAG_INPUT)("B").InnerText
                        Dim CInput As String = NodeList(j)(TAG_INPUT)("C").InnerText
                        Dim DInput As String = NodeList(j)(TAG_INPUT)("D").InnerText
                        Dim EParam As String = NodeList(j)(TAG_PARAM)("E").InnerText
                        Dim FParam As String = NodeList(j)(TAG_PARAM)("F").InnerText
                        Dim GParam As String = NodeList(j)(TAG_PARAM)("G").InnerText
                        Dim HParam As String = NodeList(j)(TAG_PARAM)("H").InnerText
                        Dim JOutput As String = NodeList(j)(TAG_OUTPUT)("J").InnerText
                        Dim sDebug As String = NodeList(j)(TAG_DEBUG).InnerText
                        Dim sDS1041 As String = NodeList(j)(TAG_DS1041).InnerText     'イベント戦略　追加　2017/03/14
                        Dim sJump As String = NodeList(j)(TAG_JUMP).InnerText
                        Dim sLimit As String = NodeList(j)(TAG_LIMIT).InnerText

                        Dim AParamInfo As String = NodeList(j)(A_InfoHeadTag)(TAG_AINFO).InnerText
                        Dim BParamInfo As String = NodeList(j)(A_InfoHeadTag)(TAG_BINFO).InnerText
                        Dim CParamInfo As String = NodeList(j)(A_InfoHeadTag)(TAG_CINFO).InnerText
                        Dim DParamInfo As String = NodeList(j)(A_InfoHeadTag)(TAG_DINFO).InnerText
                        Dim EParamInfo As String = NodeList(j)(B_ParamHeadTag)(TAG_EINFO).InnerText
                        Dim FParamInfo As String = NodeList(j)(B_ParamHeadTag)(TAG_FINFO).InnerText
                        Dim GParamInfo As String = NodeList(j)(B_ParamHeadTag)(TAG_GINFO).InnerText
                        Dim HParamInfo As String = NodeList(j)(B_ParamHeadTag)(TAG_HINFO).InnerText
                        Dim JOutputInfo As String = NodeList(j)(C_OutHeadTag)(TAG_JINFO).InnerText

                        ModuleInfo(AllCount).setModuleInfo(GroupID, HeadText, ModuleMark, _
                                                           ICount, PCount, Step_No, Hed_Text, sMin, sMax, _
                                                           AInput, BInput, CInput, DInput, EParam, FParam, GParam, HParam, _
                                                           JOutput, sDebug, sDS1041, sJump, sLimit, _
                                                           AParamInfo, BParamInfo, CParamInfo, DParamInfo, EParamInfo, _
                                                           FParamInfo, GParamInfo, HParamInfo, JOutputInfo)
                        AllCount += 1
                    Next
                End If
            Next

            ' The second pass walks the same Module list, with cntTreeDepth1 indexing ModuleInfo
            ' in step with the expansion of the first pass. GrNum is the group node index and
            ' MoNum the child index within that group.
            GrNum = 0
            MoNum = 0
            Dim cntTreeDepth1 As Integer = 0
            Dim GroupColor As Color = Color.Black
            Dim DebugColor As Color = Color.Blue
            Dim OSSkip_1041 As Boolean = False  'イベント戦略　追加　2017/03/14
            For i As Integer = 0 To NodeList.Count - 1 Step 1
                If Not NodeList(i)(TAG_ModMARK).InnerText.Equals("") Then
                    ' The group advances by one whenever the parent's first child text differs
                    ' from GrNum+1, e.g. "1" keeps GrNum 0 and the first module under "2" moves it
                    ' to 1, and MoNum restarts at 0.
                    If Not NodeList(i).ParentNode.FirstChild.InnerText.Equals((GrNum + 1).ToString) Then
                        GrNum += 1
                        MoNum = 0
                    End If
                    OSSkip_1041 = ModuleInfo(cntTreeDepth1).OSSkip_1041 And IsJapan     'イベント戦略　追加　2017/03/14
                    ' A single module adds one node: key "N" or "D" by its Debug flag, the mark as
                    ' text, the ModuleInfo index as Tag so a selected node leads back to its
                    ' entry, the name as tooltip, and black or blue text.
                    If ModuleInfo(cntTreeDepth1).sMin.Equals("") Then
                        Dim msg As String
                        If ModuleInfo(cntTreeDepth1).Debug = False Then
                            msg = "N"
                        Else
                            msg = "D"
                        End If
                        Node.Nodes(GrNum).Nodes.Add(msg, ModuleInfo(cntTreeDepth1).sModuleMark)
                        Node.Nodes(GrNum).Nodes(MoNum).Tag = cntTreeDepth1
                        Node.Nodes(GrNum).Nodes(MoNum).ToolTipText = ModuleInfo(cntTreeDepth1).sModuleName
                        If ModuleInfo(cntTreeDepth1).Debug = False Then
                            Node.Nodes(GrNum).Nodes(MoNum).ForeColor = GroupColor
                        Else
                            Node.Nodes(GrNum).Nodes(MoNum).ForeColor = DebugColor
                        End If

                        MoNum += 1
                        cntTreeDepth1 += 1
                    Else
                        ' The names are used as they stand: val_To holds sMin and val_From holds
                        ' sMax. One node is added per number, matching the entries built in the
                        ' first pass. Example: min 1 and max 3 add three nodes tagged k, k+1 and
                        ' k+2.
                        Dim val_To As Integer = Integer.Parse(ModuleInfo(cntTreeDepth1).sMin)
                        Dim val_From As Integer = Integer.Parse(ModuleInfo(cntTreeDepth1).sMax)
                        For cnt As Integer = val_To To val_From
                            Dim msg As String
                            If ModuleInfo(cntTreeDepth1).Debug = False Then
                                msg = "N"
                            Else
                                msg = "D"
                            End If
                            Node.Nodes(GrNum).Nodes.Add(msg, ModuleInfo(cntTreeDepth1).sModuleMark)
                            Node.Nodes(GrNum).Nodes(MoNum).Tag = cntTreeDepth1
                            Node.Nodes(GrNum).Nodes(MoNum).ToolTipText = ModuleInfo(cntTreeDepth1).sModuleName
                            If ModuleInfo(cntTreeDepth1).Debug = False Then
                                Node.Nodes(GrNum).Nodes(MoNum).ForeColor = GroupColor
                            Else
                                Node.Nodes(GrNum).Nodes(MoNum).ForeColor = DebugColor
                            End If
                            MoNum += 1
                            cntTreeDepth1 += 1
                        Next
                    End If
                Else
                    ' A Module with an empty mark adds no node but still consumes one ModuleInfo
                    ' index.
                    cntTreeDepth1 += 1
                End If
            Next
        End With
        ' Nothing when the XML has no Module elements.
        Return ModuleInfo
    End Function

#Region "End File"
    ''' <summary>
    ''' 子フォームの状態を確認
    ''' </summary>
    ''' <returns>False(子フォームが存在)</returns>
    ''' <remarks></remarks>
    Private Function MDIChildCloseCheck() As Boolean
        ''MDIフォームが保有するそれぞれの子フォームを一旦終了する
        If Me.MdiChildren.Length > 0 Then
            ' The children are copied to an array first, because closing them changes MdiChildren
            ' while the loop runs.
            Dim frmChildren() As Form = Me.MdiChildren
            For Each frm_MDIChildren As Form In frmChildren
                frm_MDIChildren.Close()
            Next
            ''終了できていないフォームが存在する場合、終了中止
            For Each frm_MDIChildren As Form In frmChildren
                ' A child whose close was cancelled is not disposed; closing stops, but the
                ' children closed before it stay closed.
                If frm_MDIChildren.IsDisposed = False Then
                    Return False
                End If
            Next
        End If
        Return True
    End Function

    ''' <summary>
    ''' ファイルを閉じる(YSS)
    ''' </summary>
    ''' <returns>True(完了)</returns>
    Private Function FileClose_YSS() As Boolean
        ' Order matters: children are closed first, then unsaved data is handled, then the state
        ' is reset. Any early False leaves m_YSS_Data as it was.
        Dim blnTemp As Boolean
        ''子フォームの状態を確認し、存在している場合は終了
        If Not MDIChildCloseCheck() Then
            Return False
        End If
        ''編集フラグがあり、パスワードがセットされている場合は確認なしで編集データを保存する
        ''編集フラグがあり、パスワードがセットされていない場合、保存するか確認する
        ' マイコンデータ読込元の設定を追加（04.07.05）
        If Not IsNothing(m_YSS_Data) AndAlso m_YSS_Data.Upload Then
            ' When IsPasswordLowLevel returns True, Abort is assigned, which matches neither
            ' branch below, so closing goes on without a prompt or a save.
            Dim intAnswer As MsgBoxResult = MsgBoxResult.Cancel
            If Not Me.IsPasswordLowLevel(True, String.Empty) Then
                intAnswer = MsgBox(My.Resources.MSG_Q_SAVE_EDITDATA, MsgBoxStyle.YesNoCancel + MsgBoxStyle.Question, Nothing)
            Else
                intAnswer = MsgBoxResult.Abort
            End If
            ' Yes saves all settings with SaveAs True, so a file dialog is always shown; a failed
            ' or cancelled save stops the close.
            If intAnswer = MsgBoxResult.Yes Then
                ''保存処理が失敗した場合、終了中止
                If Not FileSave_YSS(False, FileType.AllSettingData, True) Then
                    Return False
                End If
            ElseIf intAnswer = MsgBoxResult.Cancel Then
                Return False
            End If
        End If

        ''相手が読込中でないか確認する
        CheckCommunicationBuffer()
        ''ファイルビューは非表示
        Disp_FileWindow(IYSS_Host.TypeSubWindow.FileWindow, False)
        ' blnTemp carries the input mode across the reset; it stays False when there was no data.
        blnTemp = False
        ''すでにPAR情報を取得している場合、PARと入力モードを保管する
        If Not IsNothing(m_YSS_Data) Then
            ' Runs before m_YSS_Data is replaced, since it needs the old USE_PARA_VER.
            pluginYSP.InitializeDLL(m_YSS_Data.SystemData.USE_PARA_VER)
            blnTemp = m_YSS_Data.InputMode
        End If

        ''内部変数の値をクリア
        m_YSS_Data = Nothing
        ' The fresh holder keeps the input mode and takes the debug-password flag from the menu
        ' check state; the other two flags are reset to False.
        m_YSS_Data = New YSS_Data
        m_YSS_Data.InputMode = blnTemp
        m_YSS_Data.DebugPasswordCancel = Me.PasswordToolStripMenuItem.Checked
        m_YSS_Data.DownloadPasswordCheck = False
        m_YSS_Data.CancelProgramWarningcheck = False

        ''ファイル名をクリアする
        FileName = m_YSS_Data.FileName
        ' Both names take the new object's default file name; FileSave_YSS later checks _FilePath
        ' for empty to decide on a new save.
        Me._FilePath = m_YSS_Data.FileName
        ' メニュー表示を処理前に戻す
        SetMenuEnabled()

        ''システムデータは読込済ではない
        m_bln_SystemOK = False

        ' m_bln_SystemOK is reset above, so system data counts as not read until it is loaded
        ' again.
        Return True
    End Function

    ''' <summary>
    ''' 編集中データがある場合、データを所持しているクラスのアップロードフラグは立つ
    ''' 通常の場合、編集中データは存在すると考えられる
    ''' それまでのデータがバックグラウンドでの処理中の可能性をつぶす
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckCommunicationBuffer()
        ' Spins on the calling thread until CommandBuffercount reaches zero; the count has to be
        ' lowered elsewhere for this loop to end.
        While (_Comm.CommandBuffercount > 0)
        End While
    End Sub
#End Region

    '''-----------------------------------------------------------------------------
    ''' <summary>
    ''' ファイル関連
    ''' </summary>
    '''
    ''' <param name="IsWorkData">作業データ指定(Nomalの時は、作業データ)</param>
    ''' <param name="SaveType">保存種類 (指定時はインプリケーションにて必ず該当の種類のみ保存する)</param>
    ''' <param name="SaveAs">名前を付けて保存(SaveAs=True時に保存名称を指定する)</param>
    ''' <returns>True(完了)</returns>
    '''-----------------------------------------------------------------------------
    Private Function FileSave_YSS(ByVal IsWorkData As Boolean, _
                                 ByVal SaveType As FileType, _
                                 ByVal SaveAs As Boolean) As Boolean

        Dim blnLaodOK As Boolean = False

        ' Without loaded data there is nothing to save.
        If IsNothing(m_YSS_Data) Then
            Return False
        End If

        ''システムデータ設定ダイアログが起動中の場合、保存を中止
        ''(システム設定時に不具合の恐れあり)
        If Not IsNothing(_systemdataForm) And Systemdata_Is_Run And Not m_bln_SystemOK Then
            ' The non-short-circuit And evaluates all three conditions; the save is refused only
            ' while the form exists, the dialog runs and the system data is not confirmed.
            Return False
        End If

        ''保存先の指定が無ければ新規保存と判定する
        Dim SaveNew As Boolean
        ' SaveNew is True for an empty path or for SaveAs; either case asks for a file name below.
        If String.IsNullOrEmpty(_FilePath) Then
            SaveNew = True
        End If
        ''名前を付けて保存の場合も新規保存とする
        If SaveAs Then
            SaveNew = True
        End If
        Dim tmp_YSS_Data As YSS_Data = New YSS_Data

        ''YSSファイルを構成するデータ抽出
        tmp_YSS_Data = m_YSS_Data.Clone
        ' The LCID of the installed UI culture is stamped on the cloned copy that gets saved.
        tmp_YSS_Data.SystemData.LCID = My.Computer.Info.InstalledUICulture.LCID

        ' Each check receives SaveType and IsWorkData; the text and module program checks run only
        ' when the Program bit is set in SaveType.
        ModifiedCheck_Parameter(SaveType, IsWorkData, tmp_YSS_Data)
        ModifiedCheck_DataSheet(SaveType, IsWorkData, tmp_YSS_Data)
        ModifiedCheck_Event(SaveType, IsWorkData, tmp_YSS_Data)
        If SaveType And FileType.Program Then
            ModifiedCheck_TextProgram(SaveType, IsWorkData, tmp_YSS_Data)
            ModifiedCheck_ModuleProgram(SaveType, IsWorkData, tmp_YSS_Data)
        End If
        ''保存設定無し
        If SaveType = FileType.NoSetting Then
            ' NoSetting returns False even though the checks above have already run on the copy.
            Return False
        ElseIf SaveNew Then
            ''新規作成の場合、パス名の設定要求
            If Not ShowSaveFileDialog(".xip", My.Resources.VELNORIAUserFileExtention, _
                                My.Resources.MSG_FILE_TYPE_ERR, _FilePath, tmp_YSS_Data.FileName) Then
                ' When the dialog call returns False, nothing is saved.
                Return False
            End If
        End If
        ' The copy is written to _FilePath for the given SaveType, and FileSave's result is
        ' returned.
        Return FileSave(_FilePath, tmp_YSS_Data, SaveType)
    End Function

End Class
