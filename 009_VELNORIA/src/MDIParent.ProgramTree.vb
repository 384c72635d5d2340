' Builds the Load and Store trees that show which parameter marks a program text reads and writes
' for the selected module page, and on which lines. TreeViewSet_Txt first splits the text into one
' normalised instruction per slot through GetWorkDataToLineData. It then gets the control index
' from GetControlFuncIndex and adds one child per linked mark under both roots, each tagged with
' register info. Next it scans the lines, adding "Line n" entries through CheckNodeLDST for LD, ST
' and STE operands and through SpecialLDST for the fixed DO command words. SearchTree and
' AddModuleNode later find those children by the KeyName in their tags and hang part locations
' under them, while GetSpecialKeyName maps part key names onto the names used in the Store tree.
Partial Public Class MDIParent
    Inherits System.Windows.Forms.Form
    Implements YSSAddin.IYSS_Host


    ''YSSアドインに通知する
    ''　XMLData：通知データを作成するためのデータ
    ''　SelectedIndex：選択されているモジュールのインデックス
    ''　CtrlFunc：起動されている機能
    ''　GetTxtData：データを取得するテキストデータ
    Friend Sub TreeViewSet_Txt(ByRef LD As TreeView, ByVal ST As Windows.Forms.TreeView, _
    ByVal XMLData() As YSSAddin.ICYVILOR.ParamData, ByVal SelectedIndex As Integer, _
    ByVal CtrlFunc As YSSAddin.IYSS_Host.ControlFunction, ByVal GetTxtData() As String, _
    Optional ByRef ReturnTxtData() As String = Nothing) Implements YSSAddin.IYSS_Host.TreeViewSet_Txt

        Dim CtlIndex As Integer
        ' Receives the normalised lines. GetWorkDataToLineData sizes it one slot larger than the
        ' line count, and that last slot stays Nothing, which the VB string functions below treat
        ' as empty, so it never matches anything.
        Dim DammyData() As String = Nothing

        'テキストデータを行単位にする
        GetWorkDataToLineData(DammyData, GetTxtData, ReturnTxtData)

        '選択されているモジュールのデータを抽出する
        '共通モジュールの場合は、選択されたモジュールのみなので
        'テーブルデータを解析する必要はない
        LD.ForeColor = Color.Red
        LD.Nodes.Clear()
        Dim LdNode1 As New TreeNode("Load")

        ST.ForeColor = Color.Blue
        ST.Nodes.Clear()
        Dim StNode1 As New TreeNode("Store")

        'テキストデータからLD,STデータを作成する
        Dim WORK_SelectedIndex As Integer = SelectedIndex
        ' -1 when the function and page have no mapping, e.g. NoUseControl on any page but 0.
        CtlIndex = GetControlFuncIndex(SelectedIndex, CtrlFunc)

        Dim i As Integer = 0

        For i = 0 To XMLData.Length - 1
            ' A mark is listed only when its Ctl value equals the computed index and Link is set.
            ' The same mark goes under both roots with its own tag lookup, so SearchTree can later
            ' find it by KeyName under either root.
            If CtlIndex = CInt(XMLData(i).Ctl) And XMLData(i).Link = True Then
                'LDのモジュールの登録
                LdNode1.Nodes.Add(XMLData(i).Mark)
                LdNode1.LastNode.Tag = GetDRegInfo(XMLData(i).ParamNo)
                'STのモジュールの登録
                StNode1.Nodes.Add(XMLData(i).Mark)
                StNode1.LastNode.Tag = GetDRegInfo(XMLData(i).ParamNo)
            End If
        Next

        ' Page 0 of every listed control function maps to index 5, so only that page gets a Store
        ' child named DOn. Its tag carries only KeyName "DOn", which is the name GetSpecialKeyName
        ' returns for DOBCD and DOBIN parts and the text SpecialLDST looks for.
        If CtlIndex = 5 Then
            'DO_n 機能ブロック追加(Circuit C)
            'STのモジュールの登録
            '共通モジュールとして登録(2012-11-16)
            Dim DRegInfo As New YSSAddin.IYSS_Host.DRegisterInfo
            DRegInfo.KeyName = "DOn"
            StNode1.Nodes.Add("DOn")
            StNode1.LastNode.Tag = DRegInfo
        End If

        Dim StrData As String
        Dim iLine As Integer
        Dim On_DO1_Data() As String
        Dim On_DO2_Data() As String
        Dim On_DOn_Data() As String
        Dim On_DOnIn_Data() As String
        For iLine = 0 To UBound(DammyData)

            If Strings.Left(DammyData(iLine), 2) = "LD" Then
                'TREEVIEWにサブルーチン列データの有無を追加する
                StrData = pluginTXT.ZeroSuppress(Mid(DammyData(iLine), 4))
                CheckNodeLDST(StrData, LdNode1, iLine + 1)
            End If
        Next iLine

        For iLine = 0 To UBound(DammyData)

            ' StrData holds the whole line unless an ST or STE branch below replaces it with the
            ' operand, so the special-command checks compare either the full line or the stored
            ' operand.
            StrData = DammyData(iLine)
            If Strings.Left(DammyData(iLine), 2) = "ST" Then
                'TREEVIEWにサブルーチン列データの有無を追加する
                StrData = pluginTXT.ZeroSuppress(Mid(DammyData(iLine), 4))
                CheckNodeLDST(StrData, StNode1, iLine + 1)
            End If
            ' A line starting with STE also passes the two-character ST test above, so it goes
            ' through CheckNodeLDST twice: once from character 4 and once from character 5, after
            ' "STE ".
            If Strings.Left(DammyData(iLine), 3) = "STE" Then
                'TREEVIEWにサブルーチン列データの有無を追加する
                StrData = pluginTXT.ZeroSuppress(Mid(DammyData(iLine), 5))
                CheckNodeLDST(StrData, StNode1, iLine + 1)
            End If

            '基本的に1行に複数命令の記載はないものとしてコーディング

            'SPECIALデータ(DO1)処理                      'Ver3.02
            On_DO1_Data = {"CPO1", "CPO01", "CPO001"}
            SpecialLDST(StrData, On_DO1_Data, "DO1", StNode1, iLine + 1)

            'SPECIALデータ(DO2)処理                      'Ver3.02
            On_DO2_Data = {"CPO2", "CPO02", "CPO002"}
            SpecialLDST(StrData, On_DO2_Data, "DO2", StNode1, iLine + 1)

            'SPECIALデータ(DOn : Circuit C)              'Ver3.04
            On_DOn_Data = {"DOBCD"}
            SpecialLDST(StrData, On_DOn_Data, "DOn", StNode1, iLine + 1)
            'SPECIALデータ(DOn : Circuit C)              'Ver3.04
            On_DOnIn_Data = {"DOBIN"}
            SpecialLDST(StrData, On_DOnIn_Data, "DOn", StNode1, iLine + 1)
        Next iLine

        ' The roots are attached only after all their children exist, then expanded so every Line
        ' entry is visible.
        LD.Nodes.Add(LdNode1)
        ST.Nodes.Add(StNode1)
        LD.ExpandAll()
        ST.ExpandAll()


    End Sub

    '１命令単位にした文字列配列DammySourseに返す
    Private Sub GetWorkDataToLineData(ByRef DammySourse() As String, ByVal GetTxtData() As String, _
    Optional ByRef ReturnTxtData() As String = Nothing)

        Dim liCount As Integer = 0
        Dim llpos As Integer = 0
        Dim lbEof As Boolean = False
        Dim cb As Integer = 0
        Dim lsData() As String
        Dim liLen As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        '戻り値データをコピーする
        ReturnTxtData = GetTxtData.Clone

        'テキスト全体の行数
        liLen = 0
        ' Counts the Lf-separated pieces of every element. For example, {"LD A" & Lf & "ST B",
        ' "X"} gives 2 + 1 = 3, and the ReDim below then makes slots 0 to 3.
        For i = 0 To ReturnTxtData.Length - 1
            lsData = Split(ReturnTxtData(i), ControlChars.Lf)
            liLen = liLen + UBound(lsData) + 1
        Next

        'コピー配列のサイズ
        ReDim DammySourse(liLen)

        '1命令のデータにする
        liCount = 0
        ' ReturnTxtData is cut down as lines are taken, so it is copied again from GetTxtData
        ' after this loop. The caller's GetTxtData stays as it was, since the loop
        ' works on the copy.
        For i = 0 To ReturnTxtData.Length - 1
            ' Each pass moves the text before the next Lf into the next slot and keeps the rest.
            ' An element without an Lf, or the tail after its last Lf, fills one slot and ends
            ' that element, so the example fills slots 0 to 2 with "LD A", "ST B" and "X".
            lbEof = False
            While lbEof = False
                llpos = 0
                'リターンコードで終端位置を検出する
                llpos = InStr(ReturnTxtData(i), ControlChars.Lf)
                If llpos > 0 Then

                    '１行の文字列を取得する
                    cb = 1
                    DammySourse(liCount) = Mid(ReturnTxtData(i), cb, llpos - 1)

                    'データ列から、今回のデータを取り除く
                    cb = llpos + 1
                    ReturnTxtData(i) = Mid(ReturnTxtData(i), cb)

                Else
                    DammySourse(liCount) = ReturnTxtData(i)

                    'データが無くなれば、ループを脱出する
                    lbEof = True
                End If

                'データを格納する行を判定する
                liCount = liCount + 1

            End While
        Next i

        '戻り値データを再度コピーする
        ReturnTxtData = GetTxtData.Clone

        'データ(タブ(0x9)、スペース(0x20),改行(0x13)
        For j = 0 To UBound(DammySourse) - 1

            'コメント部分を取り除く
            liLen = InStr(DammySourse(j), ";")
            ' Everything from the first semicolon on is dropped, so "LD A ; note" keeps "LD A "
            ' and the Trim below removes the trailing space.
            If liLen > 0 Then
                DammySourse(j) = Strings.Left(DammySourse(j), liLen - 1)
            End If

            'Ver3.04-VBUG0232
            ' タブをスペースに置き換える時、ダブルバイトコードの
            ' 誤変換をダブルバイトの半角スペースを使用することで防止
            DammySourse(j) = DammySourse(j).Replace(ControlChars.Tab, Space(1)).Replace(ChrW(&H3000), Space(1))

            'Vbug89(2012/02/10)
            DammySourse(j) = Replace(DammySourse(j), ControlChars.Cr, "")
            'Vbug89
            DammySourse(j) = Trim(DammySourse(j))

            ' Only the first run of spaces is measured. After Trim the string cannot end in a
            ' space, so the Chars scan always stops on a non-space inside the string. Replace then
            ' swaps every occurrence of that exact run for one space; for example, "LD   A"
            ' becomes "LD A".
            liLen = InStr(DammySourse(j), Chr(&H20))
            If liLen > 0 Then
                k = 1
                lbEof = False
                While lbEof = False
                    If DammySourse(j).Chars(liLen - 1 + k).Equals(Chr(&H20)) Then
                        k = k + 1
                    Else
                        lbEof = True
                    End If
                End While
                If k > 1 Then
                    DammySourse(j) = Replace(DammySourse(j), Mid(DammySourse(j), liLen, k), Chr(&H20))
                End If
            End If

        Next

    End Sub

    'チェックするモジュールの機能コードを返す
    Private Function GetControlFuncIndex(ByVal Page As Integer, ByVal Ctrlfunc As YSSAddin.IYSS_Host.ControlFunction) As Integer

        ' Maps the function and page to the Ctl index the XML entries use. Page 0 gives 5 for each
        ' listed function. On other pages, Single gives 1, TwoLoop gives 1 on page 1 and 2 on any
        ' later page, Cascade gives 3 and Selector gives 4. A function not listed keeps -1.
        Dim tmp As Integer = -1

        Select Case Ctrlfunc
            Case YSSAddin.IYSS_Host.ControlFunction.SingleLoopControl
                If Page = 0 Then
                    tmp = 5
                Else
                    tmp = 1
                End If

            Case YSSAddin.IYSS_Host.ControlFunction.TwoLoopControl

                If Page = 0 Then
                    tmp = 5
                ElseIf Page = 1 Then
                    tmp = 1
                Else
                    tmp = 2
                End If
            Case YSSAddin.IYSS_Host.ControlFunction.CascadeControl
                If Page = 0 Then
                    tmp = 5
                Else
                    tmp = 3
                End If
            Case YSSAddin.IYSS_Host.ControlFunction.SelectorControl
                If Page = 0 Then
                    tmp = 5
                Else
                    tmp = 4
                End If
            Case YSSAddin.IYSS_Host.ControlFunction.NoUseControl
                If Page = 0 Then
                    tmp = 5
                End If
        End Select

        GetControlFuncIndex = tmp

    End Function


    '指定された設定データをチェックされたノードの下にノードを追加する。
    Private Sub CheckNodeLDST(ByVal CheckData As String, ByRef Node As TreeNode, ByVal Line As Integer)
        Dim Dammy As String = ""
        Dim i As Integer

        CheckData = Replace(CheckData, ControlChars.Cr, "")

        ' An operand that is empty once CR is removed adds nothing.
        If String.IsNullOrEmpty(CheckData) Then
            Exit Sub
        End If

        ' Both sides are compared in ZeroSuppress form, since the caller already suppressed
        ' CheckData. Only the first child with matching text gets the "Line n" entry.
        For i = 0 To Node.Nodes.Count - 1
            Dammy = pluginTXT.ZeroSuppress(Node.Nodes(i).Text)


            'Vbug89(2012-2-10) ステートメントの変更
            If CheckData = Dammy Then

                'Mark Name追加
                Node.Nodes(i).Nodes.Add("Line " & Line)

                '重複していれば、この時点で処理を終了する。
                Exit Sub
            End If
        Next

    End Sub

    '機能ブロック命令(特別なDO命令・・・機能ブロックとして使用する)のチェックを行う関数
    '           FunctionBlockCommand() As String > CheckCommand() As String        'Ver3.02
    Private Sub SpecialLDST(ByVal CheckData As String, ByVal CheckCommand() As String, ByVal SetCommand As String, _
        ByRef Node As TreeNode, ByVal Line As Integer)                              'Ver3.04

        Dim i As Integer
        Dim m As Integer
        Dim DammyData As String

        ' Stops at the first command the text equals. If no Store child carries SetCommand, Exit
        ' For ends the search without adding anything; the remaining commands cannot match, since
        ' the text already equalled this one.
        For i = 0 To CheckCommand.Length - 1

            If CheckData = CheckCommand(i) Then
                For m = 0 To Node.Nodes.Count - 1
                    DammyData = pluginTXT.ZeroSuppress(Node.Nodes(m).Text)
                    If DammyData = SetCommand Then
                        Node.Nodes(m).Nodes.Add("Line " & Line)
                        Exit Sub
                    End If
                Next
                Exit For
            End If

        Next

    End Sub

    '' <summary>
    '' KeynameからSTのTreeView登録用のキーネームへ変換する
    '' </summary>
    Friend Function GetSpecialKeyName(ByVal PartsData As YSSAddin.ITELDATOR.PartsInfo) As String Implements YSSAddin.IYSS_Host.GetSpecialKeyName
        Dim KeyName As String
        Select Case PartsData.PartsType
                'モジュール・SUB OUT
            Case YSSAddin.ITELDATOR.TypePartsInfo.TypeModule

                'ST用のキーネームに変換する場所(2013-02-18)
                KeyName = PartsData.KeyName

                ' Only TypeModule parts with exactly these keys are renamed. CPO01, CPO001 and
                ' every other key or part type fall through to the unchanged KeyName. For example,
                ' a DOBIN module becomes "DOn" and so reaches the Store child added for index 5.
                Select Case KeyName
                    Case "CPO1"
                        Return "PNO_DOSTATUS_DO1"

                    Case "CPO2"
                        Return "PNO_DOSTATUS_DO2"

                    Case "DOBCD", "DOBIN"
                        Return "DOn"

                End Select

        End Select

        Return PartsData.KeyName

    End Function

    ''' <summary>
    '''TreeviewへPartsDataを登録する
    ''' </summary>
    ''' <param name="KeyName"></param>
    ''' <param name="PartsData"></param>
    ''' <param name="nd"></param>
    ''' <remarks></remarks>
    Private Sub AddModuleNode(ByVal KeyName As String, ByVal PartsData As YSSAddin.ITELDATOR.PartsInfo, ByRef nd As TreeNode)

        Dim snode As TreeNode
        Dim wstr1 As String = ""
        Dim wstr2 As String = ""
        Dim wstr3 As String = ""

        'キーネームが設定されいていなければ、追加しない
        If String.IsNullOrEmpty(KeyName) Then
            Exit Sub
        End If

        'すでに登録されているモジュールか？
        snode = SearchTree(KeyName, nd)

        If IsNothing(snode) Then
            '検索できなければ、処理を終了する
            Exit Sub
        End If

        ' The label is made of the sheet, the 1-based page and the order. For example, a SUB sheet
        ' 3 part with PageIndex 0 and Order 5 gives "SUB@3,Page1,Order5". A SUB OUT part ends in
        ' "SUB OUT" instead, and a sheet type not listed leaves the first field empty.
        Select Case PartsData.SheetType
            Case YSSAddin.ITELDATOR.TypeSheet.TypeMAIN
                wstr1 = "MAIN"
            Case YSSAddin.ITELDATOR.TypeSheet.TypeSUB
                wstr1 = "SUB@" & PartsData.SheetNO.ToString
            Case YSSAddin.ITELDATOR.TypeSheet.TypeSSUB
                wstr1 = "SSUB@" & PartsData.SheetNO.ToString
            Case YSSAddin.ITELDATOR.TypeSheet.TypeCSCPR
                wstr1 = "SUB@CSCPR" & PartsData.SheetNO.ToString
            Case YSSAddin.ITELDATOR.TypeSheet.TypeSIMPR
                wstr1 = "SUB@SIMPR"
        End Select

        wstr2 = "Page" & CStr(PartsData.PageIndex + 1)
        If PartsData.PartsType = YSSAddin.ITELDATOR.TypePartsInfo.TypeSUBOUT Then
            wstr3 = "SUB OUT"
        Else
            wstr3 = "Order" & PartsData.Order
        End If

        ' The new leaf carries the PartsInfo itself, while its parent keeps the DRegisterInfo tag
        ' that SearchTree reads.
        snode.Nodes.Add(wstr1 & "," & wstr2 & "," & wstr3)

        'TAGを引き継ぐ
        snode.Nodes(snode.Nodes.Count - 1).Tag = PartsData

    End Sub


    ''' <summary>
    ''' 指定されたデータを検索する
    ''' </summary>
    ''' <param name="KeyName"></param>
    ''' <param name="NodeAdded"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SearchTree(ByVal KeyName As String, ByRef NodeAdded As TreeNode) As System.Windows.Forms.TreeNode
        Dim i As Integer
        Dim w_DRegInfo As YSSAddin.IYSS_Host.DRegisterInfo

        ' Scans direct children only and returns the first whose tag KeyName equals KeyName under
        ' case-sensitive String.Equals. Grandchildren such as Line entries or part leaves are
        ' never searched.
        For i = 0 To NodeAdded.Nodes.Count - 1
            w_DRegInfo = NodeAdded.Nodes(i).Tag
            If KeyName.Equals(w_DRegInfo.KeyName) = True Then

                SearchTree = NodeAdded.Nodes(i)
                Exit Function

            End If
        Next i

        SearchTree = Nothing

    End Function


End Class
