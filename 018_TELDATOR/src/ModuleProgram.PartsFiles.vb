Imports YSSAddin

Partial Public Class ModuleProgram
    Inherits System.Windows.Forms.Form

    'ゾーン毎の実行中、一時停止、停止中を示す
    Enum TypeCtrlStatus As Integer
        ptnRUN = 0
        ptnSTOP = 1
        ptnTEST1 = 2
        ptnTEST2 = 3
    End Enum

    ''' <summary>
    ''' Groups an integer Type with an array of IYSS_Host.CommList entries.
    ''' </summary>
    Private Structure CommType
        Friend Type As Integer
        Friend AdrList() As IYSS_Host.CommList
    End Structure

    ''' <summary>
    ''' The members take the implicit values 0 and 1 in declaration order.
    ''' </summary>
    Private Enum CommTypes
        GetDPData
        DispParameter
    End Enum

    ''' <summary>
    ''' Returns False when the incoming sheets of CheckSheet cannot be numbered within the open
    ''' program. It compares the incoming Sinfos against the sheets already in _ProgramData, and for
    ''' other types against the value _ProgramData returns for CheckSheet. Pinfos is accepted but
    ''' not read here.
    ''' </summary>
    Private Function PartsSheetCountCheck(ByVal Sinfos() As ITELDATOR.SheetInfo, ByVal Pinfos() As ITELDATOR.PartsInfo, ByVal CheckSheet As ITELDATOR.TypeSheet, Optional ByVal SubFlg As Boolean = False) As Boolean
        Dim i As Integer
        Dim PartsInfos() As ITELDATOR.PartsInfo
        Dim SubCount As Integer
        Dim MaxNo As Integer
        ' SheetInfos is the open program's array and Sinfos is the incoming file's array; the
        ' checks compare the two.
        Dim SheetInfos() As ITELDATOR.SheetInfo = _ProgramData.SheetInfos
        PartsInfos = _ProgramData.PartsInfos
        Dim SheetNo As Integer

        If CheckSheet = ITELDATOR.TypeSheet.TypeCSCPR Then
            ' Only the first CSCPR sheet in the incoming set is checked; if there is none, SheetNo
            ' stays 0 and the test is against an existing CSCPR sheet numbered 0.
            For i = 0 To Sinfos.Length - 1
                If Sinfos(i).SheetType = ITELDATOR.TypeSheet.TypeCSCPR Then
                    SheetNo = Sinfos(i).SheetNo
                    Exit For
                End If
            Next
            ' A CSCPR sheet fails the check when the open program already has a CSCPR sheet with
            ' the same number.
            For i = 0 To SheetInfos.Length - 1
                If SheetInfos(i).SheetType = ITELDATOR.TypeSheet.TypeCSCPR And SheetInfos(i).SheetNo = SheetNo Then
                    Return False
                End If
            Next
        Else
            ' MaxNo starts at 0, so when the open program has no sheet of this type the limit is
            ' compared against 0 or against the incoming count alone.
            MaxNo = 0
            For i = 0 To SheetInfos.Length - 1
                If SheetInfos(i).SheetType = CheckSheet And SheetInfos(i).SheetNo > MaxNo Then
                    MaxNo = SheetInfos(i).SheetNo
                End If
            Next
            If SubFlg Then
                SubCount = 0
                ' Only sheets of the checked type count, so a file holding one SUB and two SSUB
                ' sheets adds 1 when SUB is checked and 2 when SSUB is checked.
                For i = 0 To Sinfos.Length - 1
                    If Sinfos(i).SheetType = CheckSheet Then
                        SubCount = SubCount + 1
                    End If
                Next
                MaxNo = MaxNo + SubCount
            End If
            If SubFlg Then
                ' With SubFlg the incoming sheets of this type are counted into MaxNo, so reaching
                ' the limit exactly is allowed; without it one free number above the current
                ' maximum is needed. E.g. existing max 3 and two incoming: limit 5 passes, limit 4
                ' fails.
                If _ProgramData(CheckSheet) < MaxNo Then
                    Return False
                End If
            ElseIf _ProgramData(CheckSheet) <= MaxNo Then
                Return False
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' The renumbering step writes into the same Sinfos and Pinfos arrays, so PartsUse merges the
    ''' already renumbered sheets and parts. Any notes about changed numbers are appended to
    ''' AddMessage.
    ''' </summary>
    Public Sub PartsSheetUse(ByVal SheetInfos() As ITELDATOR.SheetInfo, ByVal PartsInfos() As ITELDATOR.PartsInfo, ByVal PartsKind As ITELDATOR.TypeSheet, ByRef AddMessage() As String)
        ' -1 skips renumbering and makes PartsUse replace the program.
        If PartsKind <> -1 Then
            ' Renumbering must come before the merge, because PartsUse copies the incoming sheets
            ' as they stand.
            PartsUse_ChangeSubProgramNo(SheetInfos, PartsInfos, PartsKind, AddMessage)
        End If
        PartsUse(SheetInfos, PartsInfos, PartsKind)
    End Sub

    ''' <summary>
    ''' Merges the incoming sheets and parts into _ProgramData, or replaces them when CheckSheet is
    ''' -1. It then rebuilds the sheet tabs from the result, selects the sheet or page that was
    ''' added, and finally calls _ChangedPartsInfo.
    ''' </summary>
    Private Sub PartsUse(ByVal Sinfos() As ITELDATOR.SheetInfo, ByVal Pinfos() As ITELDATOR.PartsInfo, ByVal CheckSheet As ITELDATOR.TypeSheet)
        Dim j As Integer
        ' These locals hold the open program's arrays; ReDim Preserve below gives them new, larger
        ' arrays while _ProgramData keeps the old ones until they are assigned back.
        Dim PartsInfos() As ITELDATOR.PartsInfo = _ProgramData.PartsInfos
        Dim SheetInfos() As ITELDATOR.SheetInfo = _ProgramData.SheetInfos
        Dim OldsheetCount As Integer = Me.Program_Sheets.TabCount

        ' Layout is suspended from the form inward and resumed below in the reverse order, with
        ' False so no layout pass runs until the rebuild is finished.
        Me.SuspendLayout()

        Me.ViewArea.SuspendLayout()
        Me.Program_Sheets.SuspendLayout()
        Me.Program_Pages.SuspendLayout()
        Me.Program_Page.SuspendLayout()
        Me.Program_Page.Page_Panel1.SuspendLayout()
        Me.Program_Page.Page_Panel2.SuspendLayout()

        ' -1 replaces the program's sheets and parts outright instead of merging.
        If CheckSheet = -1 Then
            _ProgramData.SheetInfos = Sinfos
            _ProgramData.PartsInfos = Pinfos
        Else
            ' For MAIN, element 0 of Sinfos is the incoming main sheet, which is not appended as a
            ' sheet of its own, so the array grows by one less than the incoming count.
            If CheckSheet = ITELDATOR.TypeSheet.TypeMAIN Then
                'NEW
                ReDim Preserve SheetInfos(SheetInfos.Length + Sinfos.Length - 2)
                ' Example: 3 existing sheets and 4 incoming give an upper bound of 3 + 4 - 2 = 5,
                ' and incoming sheets 1 to 3 land in slots 3 to 5.
                For j = 1 To Sinfos.Length - 1
                    ' _ProgramData.SheetInfos still holds the pre-merge array until the assignment
                    ' below, so its Length is the old count and points at the first free slot.
                    SheetInfos(_ProgramData.SheetInfos.Length + j - 1) = Sinfos(j)
                Next
                ' The incoming main sheet contributes only its first title, added as one more
                ' entry in the existing main sheet's titles.
                ReDim Preserve SheetInfos(0).Title(SheetInfos(0).Title.Length)
                ' The incoming main sheet must carry at least one title for this line to read
                ' Title(0).
                SheetInfos(0).Title(SheetInfos(0).Title.Length - 1) = Sinfos(0).Title(0)
            Else
                'NEW
                ReDim Preserve SheetInfos(SheetInfos.Length + Sinfos.Length - 1)
                ' Every incoming sheet is appended; e.g. 3 existing and 2 incoming give an upper
                ' bound of 4, and the incoming sheets go to slots 3 and 4.
                For j = 0 To Sinfos.Length - 1
                    SheetInfos(_ProgramData.SheetInfos.Length + j) = Sinfos(j)
                Next
            End If
            ' This assignment has to follow the copy loop, because the loop takes the old length
            ' from _ProgramData.SheetInfos to find the first free slot.
            _ProgramData.SheetInfos = SheetInfos

            'NEW
            ReDim Preserve PartsInfos(PartsInfos.Length + Pinfos.Length - 1)
            ' As with the sheets, _ProgramData.PartsInfos still has the old length here, so j = 0
            ' writes into the first new slot.
            For j = 0 To Pinfos.Length - 1
                PartsInfos(_ProgramData.PartsInfos.Length + j) = Pinfos(j)
            Next
            ' After this, _ProgramData holds both merged arrays, and the tab rebuild below reads
            ' from them.
            _ProgramData.PartsInfos = PartsInfos
        End If

        Me.Program_Page.Page_Panel2.ResumeLayout(False)
        Me.Program_Page.Page_Panel1.ResumeLayout(False)
        Me.Program_Page.ResumeLayout(False)
        Me.Program_Pages.ResumeLayout(False)
        Me.Program_Sheets.ResumeLayout(False)

        Me.ViewArea.ResumeLayout(False)
        Me.ResumeLayout(False)

        '----------------------------
        _selectedIndexChangedSheet = False
        ' _selectedIndexChangedSheet is False only while the tabs are rebuilt from the merged
        ' data.
        Me.Program_Sheets.SheetTabSet(_ProgramData)
        ' Set back to True before any selection changes below, so those changes are treated as
        ' ordinary sheet selections.
        _selectedIndexChangedSheet = True

        ' Clearing the selection first makes the next assignment a real change even when the index
        ' is the same, so SelectedIndexChanged fires.
        Me.Program_Sheets.SelectedIndex = -1
        ' For a page file the merged content sits in main sheet 1, which is the first tab.
        If CheckSheet = ITELDATOR.TypeSheet.TypeMAIN Then
            Me.Program_Sheets.SelectedIndex = 0
            ' The last page is the one just added for the merged main sheet.
            Me.Program_Pages.SelectedIndex = Me.Program_Pages.TabCount - 1
        ElseIf CheckSheet = -1 Then
            ' A replaced program starts at the first sheet and its first page.
            Me.Program_Sheets.SelectedIndex = 0
            Me.Program_Pages.SelectedIndex = 0
        Else
            ' Otherwise the new sheet's tab is found by its text: the type prefix, followed by the
            ' number of the first incoming sheet of that type. Because renumbering already ran,
            ' that is the new number.
            Dim SheetKey As String = Nothing
            Dim i As Integer
            Dim SheetName As String
            Dim CheckSheetLen As Integer
            ' Any type other than SUB, SSUB and CSCPR, in practice SIMPR, uses the prefix
            ' "SUB@SIMPR".
            If CheckSheet = ITELDATOR.TypeSheet.TypeSUB Then
                SheetName = "SUB@"
            ElseIf CheckSheet = ITELDATOR.TypeSheet.TypeSSUB Then
                SheetName = "SSUB@"
            ElseIf CheckSheet = ITELDATOR.TypeSheet.TypeCSCPR Then
                SheetName = "SUB@CSCPR"
            Else
                SheetName = "SUB@SIMPR"
            End If
            ' The prefix length sets how much of each tab text is compared and where the number is
            ' read from.
            CheckSheetLen = SheetName.Length
            For i = 0 To Sinfos.Length - 1
                If Sinfos(i).SheetType = CheckSheet Then
                    SheetKey = Sinfos(i).SheetNo.ToString
                    Exit For
                End If
            Next


            ' When the file has no sheet of the checked type, SheetKey stays Nothing and the sheet
            ' selection stays at -1.
            If Not IsNothing(SheetKey) Then
                For i = 0 To Me.Program_Sheets.TabPages.Count - 1
                    ' Strings.Left returns the whole text when it is shorter than the prefix, so
                    ' short tab texts just fail the comparison. A SUB check also matches
                    ' "SUB@CSCPR..." tabs, but their character after "SUB@" is a letter and not
                    ' the number.
                    If Strings.Left(Program_Sheets.TabPages.Item(i).Text, CheckSheetLen).Equals(SheetName) Then
                        ' Sheets of type 4 are selected by name prefix alone; other types also
                        ' need the sheet number after the name.
                        If CheckSheet = 4 Then
                            Me.Program_Sheets.SelectedIndex = i
                        Else
                            ' Mid$ is 1-based and IndexOf 0-based, hence the + 1; e.g. "SSUB@12"
                            ' gives start 0 + 5 + 1 = 6 and reads "12".
                            If Mid$(Me.Program_Sheets.TabPages.Item(i).Text, Me.Program_Sheets.TabPages.Item(i).Text.IndexOf(SheetName) + CheckSheetLen + 1, SheetKey.Length).Equals(SheetKey) Then
                                ' The loop does not stop at a match, so if several tabs match, the
                                ' last one stays selected.
                                Me.Program_Sheets.SelectedIndex = i
                            End If
                        End If
                    End If
                Next
            End If
        End If
        Me._ChangedPartsInfo()
    End Sub

    Private Sub PartsMessageAdd(ByRef AddMessage() As String, ByVal SheetType As ITELDATOR.TypeSheet, ByVal No1 As Integer, ByVal No2 As Integer)
        Dim SheetKey1 As String = "@SUB1@"
        Dim SheetKey2 As String = "@SUB2@"
        Dim SheetName As String
        If SheetType = ITELDATOR.TypeSheet.TypeSUB Then
            SheetName = "SUB@"
        ElseIf SheetType = ITELDATOR.TypeSheet.TypeSSUB Then
            SheetName = "SSUB@"
        ElseIf SheetType = ITELDATOR.TypeSheet.TypeCSCPR Then
            SheetName = "SUB@CSCPR"
        Else
            SheetName = "SUB@SIMPR"
        End If

        ' When AddMessage is Nothing, this is the first note of the whole merge.
        If IsNothing(AddMessage) Then
            Dim Message As String = My.Resources.Msg_PartsAdd
            ' ReDim Preserve on Nothing creates a one-element array, so the first message starts
            ' the list.
            ReDim Preserve AddMessage(0)
            AddMessage(AddMessage.Length - 1) = Message
        Else
            Dim Message As String = My.Resources.Msg_PartsAdd
            ' Each later call grows the array by one, keeping the earlier messages, and writes the
            ' new message into the last slot.
            ReDim Preserve AddMessage(AddMessage.Length)
            AddMessage(AddMessage.Length - 1) = Message
        End If
        ' SELF messages carry only the sheet name, without numbers.
        If SheetType = ITELDATOR.TypeSheet.TypeSIMPR Then
            ' Both placeholders get the same plain prefix, so No1 and No2 play no part for this
            ' type.
            AddMessage(AddMessage.Length - 1) = Replace(AddMessage(AddMessage.Length - 1), SheetKey1, SheetName)
            AddMessage(AddMessage.Length - 1) = Replace(AddMessage(AddMessage.Length - 1), SheetKey2, SheetName)
        Else
            ' With SUB, old number 2 becomes "SUB@2" here.
            AddMessage(AddMessage.Length - 1) = Replace(AddMessage(AddMessage.Length - 1), SheetKey1, SheetName & No1.ToString)
            ' No2 arrives already advanced past the new number, so subtracting 1 gives the number
            ' just assigned; e.g. sheet 2 renumbered to 5 comes in as 6 and prints 5.
            AddMessage(AddMessage.Length - 1) = Replace(AddMessage(AddMessage.Length - 1), SheetKey2, SheetName & (No2 - 1).ToString)
        End If
    End Sub

    ''' <summary>
    ''' Gives each incoming sheet of CheckSheet a number that does not clash with sh, the open
    ''' program's sheets, in the order the sheets appear in Sinfos. Parts on each sheet are moved to
    ''' the new number, and when SubFlg is set, matching call keys are rewritten too. One message is
    ''' added per renumbered sheet.
    ''' </summary>
    Private Sub SubNoChange(ByRef sh() As ITELDATOR.SheetInfo, ByRef Sinfos() As ITELDATOR.SheetInfo, ByRef Pinfos() As ITELDATOR.PartsInfo, ByRef CheckSheet As ITELDATOR.TypeSheet, ByRef AddMessage() As String, ByVal SubFlg As Boolean)
        Dim SubNo As Integer
        Dim i As Integer
        Dim j As Integer
        ' These are the base numbers for SUB and SSUB. The first free number is one above the
        ' higher of this base and the largest existing number of the type.
        Dim MainNo As Integer = 0
        Dim SubadNo As Integer = 200
        Dim OldSubNo As Integer
        Dim SheetName As String
        ' The flags keep a part from being moved twice. Example: with existing SUB 1, incoming SUB
        ' 1 becomes 2 and incoming SUB 2 becomes 3. Parts moved from 1 to 2 are flagged, so they
        ' do not match old number 2 again and end up on 3.
        Dim NoMoved(Pinfos.Length - 1) As Boolean
        Dim KeyMoved(Pinfos.Length - 1) As Boolean

        ' CSCPR uses "SUB@" as its key prefix. Several incoming CSCPR sheets would still get
        ' consecutive numbers from 1 or 2.
        If CheckSheet = ITELDATOR.TypeSheet.TypeCSCPR Then
            ' CSCPR numbers are only 1 or 2: 2 when the open program already has CSCPR sheet 1.
            SubNo = 1
            SheetName = "SUB@"
            For i = 0 To sh.Length - 1
                If sh(i).SheetType = CheckSheet And sh(i).SheetNo = 1 Then
                    SubNo = 2
                    Exit For
                End If
            Next
        Else
            If CheckSheet = ITELDATOR.TypeSheet.TypeSSUB Then
                ' SSUB numbers begin above 200 and SUB numbers above 0, each one past the highest
                ' existing number of that type; e.g. existing SUB 1 and 3 make the incoming ones
                ' 4, 5, ...
                SubNo = SubadNo
                SheetName = "SSUB@"
            Else
                SubNo = MainNo
                SheetName = "SUB@"
            End If
            For i = 0 To sh.Length - 1
                If sh(i).SheetType = CheckSheet And sh(i).SheetNo > SubNo Then
                    SubNo = sh(i).SheetNo
                End If
            Next
            SubNo = SubNo + 1
        End If
        ' Numbers are handed out one after another, in the order of Sinfos, to sheets of the
        ' checked type only; sheets of other types in the same array are left alone.
        For i = 0 To Sinfos.Length - 1
            If Sinfos(i).SheetType = CheckSheet Then
                OldSubNo = Sinfos(i).SheetNo
                ' Sinfos is changed in place, so the caller's array carries the new number.
                Sinfos(i).SheetNo = SubNo
                SubNo = SubNo + 1

                For j = 0 To Pinfos.Length - 1
                    ' Parts move with their sheet by matching its old number.
                    If NoMoved(j) = False And Pinfos(j).SheetType = CheckSheet And Pinfos(j).SheetNO = OldSubNo Then
                        Pinfos(j).SheetNO = Sinfos(i).SheetNo
                        NoMoved(j) = True
                    End If
                    ' Without SubFlg, only the sheet numbers of parts change; their KeyName is
                    ' left as it was.
                    If SubFlg Then
                        '※ISPR/CSPRが使用する"PR@SUBxNo.xxx"形式のKeyの番号も変更する
                        If IsNothing(Pinfos(j).KeyName) = False And KeyMoved(j) = False Then
                            ' The three accepted key forms are the prefix and old number, and the
                            ' same text with "IF" or "GT" in front, for example "SSUB@201",
                            ' "IFSSUB@201" and "GTSSUB@201".
                            If Pinfos(j).KeyName.Equals(SheetName.ToString & OldSubNo) Or Pinfos(j).KeyName.Equals("IF" & SheetName.ToString & OldSubNo) Or Pinfos(j).KeyName.Equals("GT" & SheetName.ToString & OldSubNo) Then
                                ' Keeps the text up to and including the first "@" and appends the
                                ' new number, e.g. "IFSUB@3" becomes "IFSUB@7"; only exact key
                                ' matches are rewritten.
                                Pinfos(j).KeyName = Strings.Left(Pinfos(j).KeyName, Pinfos(j).KeyName.IndexOf("@") + 1) & Sinfos(i).SheetNo
                                KeyMoved(j) = True
                            End If
                        End If
                    End If
                Next
                ' One message per renumbered sheet, with SubNo already one past the new number.
                PartsMessageAdd(AddMessage, CheckSheet, OldSubNo, SubNo)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Prepares an incoming file for merging. It renumbers its sheets against a copy of the open
    ''' program, and for MAIN moves the main parts to a new page. All incoming part IDs and links
    ''' are shifted past the existing IDs, and main orders go after the existing ones. Every change
    ''' is written into SInfos and PInfos in place.
    ''' </summary>
    Private Sub PartsUse_ChangeSubProgramNo(ByRef SInfos() As ITELDATOR.SheetInfo, ByRef PInfos() As ITELDATOR.PartsInfo, ByVal CheckSheet As ITELDATOR.TypeSheet, ByRef AddMessage() As String)
        Dim i, j As Integer
        Dim MainNo As Integer = 0
        Dim SubadNo As Integer = 200
        Dim OrderNo As Integer = 0
        ' SheetNo is used below as the part ID offset, not as a sheet number.
        Dim SheetNo As Integer = 0
        Dim PageCount As Integer
        Dim CurProgramData As ProgramData
        Dim sh() As ITELDATOR.SheetInfo
        Dim pa() As ITELDATOR.PartsInfo

        ' The numbering starts from this copy of the open program; SheetSelect below acts on the
        ' copy rather than on _ProgramData.
        CurProgramData = _ProgramData.Clone

        sh = CurProgramData.SheetInfos
        pa = CurProgramData.PartsInfos

        If CheckSheet = ITELDATOR.TypeSheet.TypeMAIN Then
            ' PageCount is read right after this selection. With 3 existing pages, incoming main
            ' parts get PageIndex 3, that is, the fourth page when counting from 0.
            CurProgramData.SheetSelect(ITELDATOR.TypeSheet.TypeMAIN, 1)
            PageCount = CurProgramData.PageCount
            For j = 0 To PInfos.Length - 1
                ' Incoming main parts are placed on the page after the existing main-sheet pages;
                ' parts with PageIndex -1 keep it.
                If PInfos(j).SheetType = ITELDATOR.TypeSheet.TypeMAIN And PInfos(j).PageIndex <> -1 Then
                    PInfos(j).PageIndex = PageCount
                End If
            Next

            Dim SubFlg As Boolean = False
            Dim SsubFlg As Boolean = False

            '孫ブロックがすでに設定されていれば孫ブロックの番号変更
            If SInfos.Length > 1 Then
                ' Index 0 is the incoming main sheet, so the scan for SUB and SSUB sheets starts
                ' at 1.
                For j = 1 To SInfos.Length - 1
                    ' Stops scanning once both SUB and SSUB sheets have been seen.
                    If SubFlg And SsubFlg Then Exit For
                    If SInfos(j).SheetType = ITELDATOR.TypeSheet.TypeSUB Then SubFlg = True
                    If SInfos(j).SheetType = ITELDATOR.TypeSheet.TypeSSUB Then SsubFlg = True
                Next
                If SubFlg Then
                    ' SUB is renumbered before SSUB. Both calls pass True, so call keys inside the
                    ' page's parts follow the new numbers.
                    SubNoChange(sh, SInfos, PInfos, ITELDATOR.TypeSheet.TypeSUB, AddMessage, True)
                End If
                If SsubFlg Then
                    SubNoChange(sh, SInfos, PInfos, ITELDATOR.TypeSheet.TypeSSUB, AddMessage, True)
                End If
            End If

        Else
            ' CSCPR sheets are not passed to SubNoChange; only the first incoming CSCPR sheet
            ' produces a message.
            If CheckSheet = ITELDATOR.TypeSheet.TypeCSCPR Then
                For j = 0 To SInfos.Length - 1
                    If SInfos(j).SheetType = ITELDATOR.TypeSheet.TypeCSCPR Then
                        ' CSCPR sheets keep their number; passing SheetNo + 1 makes both
                        ' placeholders show that same number once 1 is subtracted.
                        PartsMessageAdd(AddMessage, CheckSheet, SInfos(j).SheetNo, SInfos(j).SheetNo + 1)
                        Exit For
                    End If
                Next
            Else
                ' Keys are rewritten here only for an SSUB file with more than one sheet. For SUB
                ' and the other types, only sheet numbers change in this call.
                SubNoChange(sh, SInfos, PInfos, CheckSheet, AddMessage, CheckSheet = ITELDATOR.TypeSheet.TypeSSUB And SInfos.Length > 1)
            End If

            '孫ブロックがすでに設定されていれば孫ブロックの番号変更
            If SInfos.Length > 1 And CheckSheet <> ITELDATOR.TypeSheet.TypeSSUB Then
                ' With more than one incoming sheet, SSUB sheets are renumbered and their keys
                ' rewritten after the other types.
                SubNoChange(sh, SInfos, PInfos, ITELDATOR.TypeSheet.TypeSSUB, AddMessage, True)
            End If
        End If

        ' When the open program has no parts, incoming IDs, links and orders are used as they are.
        If pa.Length > 0 Then
            ' The offset is one less than the next free part ID, so an incoming ID 1 becomes that
            ' free ID; e.g. NewPartsID 51 gives offset 50 and incoming ID 3 becomes 53.
            SheetNo = CurProgramData.NewPartsID - 1
            ' With NewPartsID of 1 or less, the offset is 0 or below and nothing inside runs, so
            ' neither IDs nor main orders are shifted.
            If SheetNo > 0 Then
                ' OrderNo stays 0 unless a page is being merged; it then holds the highest order
                ' among the existing main parts.
                If CheckSheet = ITELDATOR.TypeSheet.TypeMAIN Then
                    For i = 0 To pa.Length - 1
                        If pa(i).SheetType = ITELDATOR.TypeSheet.TypeMAIN Then
                            If pa(i).Order > OrderNo Then
                                OrderNo = pa(i).Order
                            End If
                        End If
                    Next
                End If

                For i = 0 To PInfos.Length - 1
                    ' Every incoming part is shifted by the same offset, so IDs inside the file
                    ' keep their relative spacing.
                    PInfos(i).PartsID = PInfos(i).PartsID + SheetNo
                    Dim k As Integer
                    ' AndAlso stops before Length is read when PartsIDIn is Nothing.
                    If IsNothing(PInfos(i).PartsIDIn) = False AndAlso PInfos(i).PartsIDIn.Length > 0 Then
                        For k = 0 To PInfos(i).PartsIDIn.Length - 1
                            ' -1 marks an unconnected link and stays -1; every other link is
                            ' shifted by the same offset as PartsID so connections inside the
                            ' merged set still match.
                            If PInfos(i).PartsIDIn(k) <> -1 Then
                                PInfos(i).PartsIDIn(k) = PInfos(i).PartsIDIn(k) + SheetNo
                            End If
                        Next
                    End If

                    ' Parameter links follow the same rule as input links: -1 stays, and every
                    ' other value is shifted by the offset.
                    If IsNothing(PInfos(i).PartsIDPara) = False AndAlso PInfos(i).PartsIDPara.Length > 0 Then
                        For k = 0 To PInfos(i).PartsIDPara.Length - 1
                            If PInfos(i).PartsIDPara(k) <> -1 Then
                                PInfos(i).PartsIDPara(k) = PInfos(i).PartsIDPara(k) + SheetNo
                            End If
                        Next
                    End If
                    ' Incoming main parts with a nonzero order run after the highest existing main
                    ' order, e.g. max 12 turns order 3 into 15; order 0 is left as is. For other
                    ' sheet types OrderNo stays 0 and orders do not change.
                    If PInfos(i).SheetType = ITELDATOR.TypeSheet.TypeMAIN And PInfos(i).Order <> 0 Then
                        PInfos(i).Order = PInfos(i).Order + OrderNo
                    End If
                Next
            End If
        End If
    End Sub

    '警告除外
    Private Sub ExclusionWarningToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ExclusionWarningToolStripMenuItem.Click
        ' Copies the menu item's check state into the owner's CancelProgramWarningCheck.
        _MyOwner.CancelProgramWarningCheck = ExclusionWarningToolStripMenuItem.Checked
    End Sub
    ''' <summary>
    ''' The setting is read back from _MyOwner whenever the menu opens, so the check mark follows
    ''' any change made elsewhere.
    ''' </summary>
    Private Sub OptionToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles OptionToolStripMenuItem.DropDownOpening
        ' Syncs the check mark with the owner's setting each time the menu opens.
        ExclusionWarningToolStripMenuItem.Checked = _MyOwner.CancelProgramWarningCheck
    End Sub

    'プログラムのモニタ変数の値を表示するためのメニュー
    Private Sub ShowInsideValueToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowInsideValueToolStripMenuItem.Click
        ' The mode is applied first, and then _CommRequestTime is set to the current time.
        ShowValueMode(ShowInsideValueToolStripMenuItem.Checked)
        _CommRequestTime = Now
    End Sub

    ''' <summary>
    ''' モニタ変数の表示内容を設定します
    ''' </summary>
    ''' <param name="value">trueの場合はHost内部の値を表示、Falseの場合はスケーリング後の値を表示</param>
    Public Sub ShowValueMode(ByVal value As Boolean)
        ' The title becomes ThisFormTitle followed by a mode text, and MyOwner.MonitorvalueType
        ' gets the same flag.
        If value Then
            Me.Text = ThisFormTitle & My.Resources.ShowModeMsg_Inside
        Else
            Me.Text = ThisFormTitle & My.Resources.ShowModeMsg_Scaling
        End If
        MyOwner.MonitorvalueType = value
    End Sub

    ''' <summary>
    ''' Returns the upper scaling value for a display type. The six fixed types return a constant,
    ''' and any other type returns the ScalingHi of the first matching DP_List entry.
    ''' </summary>
    Private Function GetScalingHiValue(ByVal DPType As IYSS_Host.TE_PARA_DP) As Single
        Dim i As Integer
        Select Case DPType
            Case IYSS_Host.TE_PARA_DP.dp_0, _
                 IYSS_Host.TE_PARA_DP.dp_1, _
                 IYSS_Host.TE_PARA_DP.dp_2, _
                 IYSS_Host.TE_PARA_DP.dp_3, _
                 IYSS_Host.TE_PARA_DP.dp_4, _
                 IYSS_Host.TE_PARA_DP.dp_5
                ' These types always scale 0 to 100; other types take their range from DP_List.
                Return 100
            Case Else
                ' DP_List must be set before a type outside the fixed list is asked for, since
                ' UBound fails on Nothing; an unlisted type gives 0.
                For i = 0 To UBound(DP_List)
                    If DPType = DP_List(i).DPType Then
                        ' The first matching entry wins, so a type listed more than once takes its
                        ' first range.
                        Return DP_List(i).ScalingHi.Value
                    End If
                Next
        End Select
        Return 0
    End Function

    Private Function GetScalingLoValue(ByVal DPType As IYSS_Host.TE_PARA_DP) As Single
        Dim i As Integer
        Select Case DPType
            Case IYSS_Host.TE_PARA_DP.dp_0, _
                 IYSS_Host.TE_PARA_DP.dp_1, _
                 IYSS_Host.TE_PARA_DP.dp_2, _
                 IYSS_Host.TE_PARA_DP.dp_3, _
                 IYSS_Host.TE_PARA_DP.dp_4, _
                 IYSS_Host.TE_PARA_DP.dp_5
                ' The six fixed types scale from a low value of 0.
                Return 0
            Case Else
                ' Same lookup as GetScalingHiValue; an unlisted type gives a low value of 0.
                For i = 0 To UBound(DP_List)
                    If DPType = DP_List(i).DPType Then
                        Return DP_List(i).ScalingLo.Value
                    End If
                Next
        End Select
        Return 0
    End Function

    Public Delegate Sub ChangedUndoRedoEventHandler(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean)

    ''' <summary>
    ''' ByRef parameters let a handler hand the save decision and the chosen path back to the code
    ''' that raises the event.
    ''' </summary>
    Public Delegate Sub PartsFileSaveDialogEventHandler(ByRef Saveflg As Boolean, ByRef PartsFilePath As String, ByVal PartsKind As IYSS_Host.PartsKind)
    Public Delegate Sub PartsFileSaveEventHandler(ByVal SavePath As String, ByVal PartsStruct As IYSS_Host.PartsStruct, ByVal SheetInfo() As ITELDATOR.SheetInfo, ByVal PartsInfo() As ITELDATOR.PartsInfo)

    ''' <summary>
    ''' Ret is ByRef so the handler can report how the comment window was closed.
    ''' </summary>
    Public Delegate Sub ShowCommentWindowEventHandler(ByRef Ret As DialogResult, ByVal test As String)


#Region "パーツファイル"
    ''' <summary>ホストから渡されたデータで画面を作り直す</summary>
    Public Sub ReloadProgram()
        ' Nothing can be rebuilt before Program_Page exists.
        If Program_Page Is Nothing Then Exit Sub
        ' The data is reset to main sheet 1, page 0, before the page control and tabs are rebuilt
        ' from it.
        _ProgramData.SheetSelect(ITELDATOR.TypeSheet.TypeMAIN, 1)
        _ProgramData.PageSelectedIndex = 0
        Program_Page.setProgramData(_ProgramData)
        _selectedIndexChangedSheet = False
        Program_Sheets.SheetTabSet(_ProgramData)
        _selectedIndexChangedSheet = True
        ' Clears the selection, as PartsUse does, so that SelectSheet below changes the index and
        ' main sheet 1 ends up selected.
        Program_Sheets.SelectedIndex = -1
        Program_Sheets.SelectSheet(ITELDATOR.TypeSheet.TypeMAIN, 1)
        TitleBAR.Text = _ProgramData.PageTitle
        TotalRefresh()
    End Sub

    Private Sub MenuBAR_File_SaveParts_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_File_SaveParts.DropDownOpening
        ' A sheet can be saved as parts except MAIN; the whole program and a page always.
        MenuBAR_File_SaveParts_Sheet.Enabled = (_ProgramData.SheetType <> ITELDATOR.TypeSheet.TypeMAIN)
    End Sub

    Private Sub MenuBAR_File_SaveParts_AllProgram_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_File_SaveParts_AllProgram.Click
        ' Anything but Yes in the confirmation leaves without saving.
        If MsgBox(My.Resources.MSG_PARTS_ALL, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) <> MsgBoxResult.Yes Then Exit Sub
        SaveParts(IYSS_Host.PartsKind.Program)
    End Sub

    Private Sub MenuBAR_File_SaveParts_Sheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_File_SaveParts_Sheet.Click
        Dim kind As IYSS_Host.PartsKind
        Select Case _ProgramData.SheetType
            Case ITELDATOR.TypeSheet.TypeSUB
                kind = IYSS_Host.PartsKind.SheetSub
            Case ITELDATOR.TypeSheet.TypeSSUB
                kind = IYSS_Host.PartsKind.SheetSSub
            Case ITELDATOR.TypeSheet.TypeCSCPR
                ' CSCPR sheet 2 maps to the CSCPR2 kind, and any other CSCPR number maps to
                ' CSCPR1.
                kind = If(_ProgramData.SheetNO = 2, IYSS_Host.PartsKind.SheetCSCPR2, IYSS_Host.PartsKind.SheetCSCPR1)
            Case ITELDATOR.TypeSheet.TypeSIMPR
                kind = IYSS_Host.PartsKind.SheetSIMPR
            Case Else
                ' MAIN or an unknown type is reported before any confirmation is asked.
                MsgBox(My.Resources.MSG_PARTS_ERR_MAIN, MsgBoxStyle.Exclamation, Me.Text)
                Exit Sub
        End Select
        If MsgBox(My.Resources.MSG_PARTS_SHEET, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) <> MsgBoxResult.Yes Then Exit Sub
        SaveParts(kind)
    End Sub

    Private Sub MenuBAR_File_SaveParts_Page_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuBAR_File_SaveParts_Page.Click
        If MsgBox(My.Resources.Msg_Parts_Page, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) <> MsgBoxResult.Yes Then Exit Sub
        SaveParts(IYSS_Host.PartsKind.Page)
    End Sub

    ''' <summary>コメント入力 → 保存先ダイアログ → ホストに保存させる</summary>
    Private Sub SaveParts(ByVal kind As IYSS_Host.PartsKind)
        ' ret starts as Cancel, so if no handler answers the event the save stops here.
        ' _CommentText is cleared and later read into ps.Comment, so an earlier comment never
        ' carries over.
        Dim ret As DialogResult = DialogResult.Cancel
        _CommentText = ""
        RaiseEvent ShowCommentWindow(ret, "")
        If ret <> DialogResult.OK Then Exit Sub

        Dim saveOK As Boolean = False
        Dim path As String = ""
        ' saveOK starts False, and path stays "" unless a handler fills it in.
        RaiseEvent PartsFileSaveDialog(saveOK, path, kind)
        If Not saveOK Then Exit Sub

        Dim sheets() As ITELDATOR.SheetInfo = Nothing
        Dim parts() As ITELDATOR.PartsInfo = Nothing
        GetPartsData(kind, sheets, parts)
        ' An empty selection, such as a page with no parts, stops the save with a message after
        ' the dialogs have been shown.
        If parts Is Nothing OrElse parts.Length = 0 Then
            MsgBox(My.Resources.MSG_ERR_PartsNothing, MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If

        ' Only PartsKind and Comment are set; other fields of the structure keep their default
        ' values.
        Dim ps As IYSS_Host.PartsStruct
        ps.PartsKind = kind
        ps.Comment = _CommentText
        ' An exception thrown by a PartsFileSave handler reaches this Catch and is shown as a
        ' message.
        Try
            RaiseEvent PartsFileSave(path, ps, sheets, parts)
        Catch ex As Exception
            MsgBox(My.Resources.Msg_Parts_Err, MsgBoxStyle.Exclamation, Me.Text)
        End Try
    End Sub

    ''' <summary>保存するシートとパーツ（プログラム全体、選択シートと呼び出すシート、選択ページ）</summary>
    Private Sub GetPartsData(ByVal kind As IYSS_Host.PartsKind, ByRef sheets() As ITELDATOR.SheetInfo, ByRef parts() As ITELDATOR.PartsInfo)
        ' Collects the sheets and parts to save for kind. For the whole program it returns the
        ' open arrays themselves. For a page it builds a main sheet plus the SUB and SSUB sheets
        ' its modules call. For a sheet it uses the sheets CheckParts lists. Links to parts left
        ' out are then set to -1.
        Dim allSheets() As ITELDATOR.SheetInfo = _ProgramData.SheetInfos
        Dim allParts() As ITELDATOR.PartsInfo = _ProgramData.PartsInfos
        If kind = IYSS_Host.PartsKind.Program Then
            sheets = allSheets
            parts = allParts
            Exit Sub
        End If

        Dim keep As New List(Of ITELDATOR.SheetInfo)
        Dim pageParts As New List(Of ITELDATOR.PartsInfo)
        If kind = IYSS_Host.PartsKind.Page Then
            ' The page goes out as MAIN page 1 with its title; called SUB/SSUB sheets go with it.
            Dim main As ITELDATOR.SheetInfo
            ' A new main sheet 1 holds the saved page, so loading it later gives a one-page main
            ' sheet.
            main.SheetType = ITELDATOR.TypeSheet.TypeMAIN
            main.SheetNo = 1
            ' Concatenating with "" turns a Nothing PageTitle into an empty title.
            main.Title = New String() {"" & _ProgramData.PageTitle}
            main.SubName = Nothing
            keep.Add(main)
            For Each p As ITELDATOR.PartsInfo In allParts
                ' Only parts on the current sheet type, sheet number and selected page are taken.
                If p.SheetType = _ProgramData.SheetType AndAlso p.SheetNO = _ProgramData.SheetNO AndAlso p.PageIndex = _ProgramData.PageSelectedIndex Then
                    pageParts.Add(p)
                End If
            Next
            AddCalledSheets(pageParts, allSheets, keep)
        Else
            Dim saveSheets() As ITELDATOR.SheetInfo = Nothing
            ' CheckParts fills saveSheets with the sheets for this kind. Each one is matched
            ' against allSheets by type and number and added once.
            _ProgramData.CheckParts(_ProgramData, kind, saveSheets)
            For Each s As ITELDATOR.SheetInfo In saveSheets
                For Each a As ITELDATOR.SheetInfo In allSheets
                    If a.SheetType = s.SheetType AndAlso a.SheetNo = s.SheetNo AndAlso Not ContainsSheet(keep, a) Then keep.Add(a)
                Next
            Next
        End If

        ' ids collects the IDs of every part kept, and is used to decide which links survive.
        Dim ids As New HashSet(Of Integer)
        Dim result As New List(Of ITELDATOR.PartsInfo)
        For Each p As ITELDATOR.PartsInfo In allParts
            Dim take As Boolean = False
            If kind = IYSS_Host.PartsKind.Page Then
                take = pageParts.Contains(p)
                ' A page part is relabelled as MAIN sheet 1, page 0, to match the main sheet put
                ' first in keep.
                If take Then
                    p.SheetType = ITELDATOR.TypeSheet.TypeMAIN
                    p.SheetNO = 1
                    p.PageIndex = 0
                End If
            End If
            ' For a page, keep(0) is the built main sheet, so the loop starts at 1. Otherwise
            ' every part of the open program's real main sheet 1 would be taken as well.
            For i As Integer = If(kind = IYSS_Host.PartsKind.Page, 1, 0) To keep.Count - 1
                If p.SheetType = keep(i).SheetType AndAlso p.SheetNO = keep(i).SheetNo AndAlso Not pageParts.Contains(p) Then take = True
            Next
            If take Then
                result.Add(p)
                ids.Add(p.PartsID)
            End If
        Next
        ' Sources that stay outside (other pages) are kept only when hidden (no page); other links
        ' are cut.
        For Each p As ITELDATOR.PartsInfo In allParts
            ' Only parts with a negative PageIndex are added here, and only when a part already in
            ' result links to them.
            If p.PageIndex < 0 AndAlso Not ids.Contains(p.PartsID) AndAlso IsSourceOf(p.PartsID, result) Then
                result.Add(p)
                ids.Add(p.PartsID)
            End If
        Next
        For i As Integer = 0 To result.Count - 1
            Dim p As ITELDATOR.PartsInfo = result(i)
            p.PartsIDIn = CutLinks(p.PartsIDIn, ids)
            p.PartsIDPara = CutLinks(p.PartsIDPara, ids)
            ' Writing p back makes result hold the cut link arrays.
            result(i) = p
        Next
        sheets = keep.ToArray
        parts = result.ToArray
    End Sub

    ''' <summary>
    ''' Sheets count as the same when type and number match; titles and other fields are ignored.
    ''' </summary>
    Private Shared Function ContainsSheet(ByVal list As List(Of ITELDATOR.SheetInfo), ByVal s As ITELDATOR.SheetInfo) As Boolean
        For Each a As ITELDATOR.SheetInfo In list
            If a.SheetType = s.SheetType AndAlso a.SheetNo = s.SheetNo Then Return True
        Next
        Return False
    End Function

    Private Shared Sub AddCalledSheets(ByVal parts As List(Of ITELDATOR.PartsInfo), ByVal allSheets() As ITELDATOR.SheetInfo, ByVal keep As List(Of ITELDATOR.SheetInfo))
        For Each p As ITELDATOR.PartsInfo In parts
            ' Only module parts can call a sheet, so other part types are skipped.
            If p.PartsType <> ITELDATOR.TypePartsInfo.TypeModule Then Continue For
            ' The "" prefix turns a Nothing KeyName into an empty string before the pattern is
            ' applied.
            Dim m As System.Text.RegularExpressions.Match = ProgramData.CheckSubProgram("" & p.KeyName)
            If Not m.Success Then Continue For
            ' Any matched type text other than "SUB" is treated as SSUB.
            Dim st As ITELDATOR.TypeSheet = If(m.Groups("SheetType").Value = "SUB", ITELDATOR.TypeSheet.TypeSUB, ITELDATOR.TypeSheet.TypeSSUB)
            Dim no As Integer = CInt(m.Groups("SheetNO").Value)
            For Each a As ITELDATOR.SheetInfo In allSheets
                If a.SheetType = st AndAlso a.SheetNo = no AndAlso Not ContainsSheet(keep, a) Then keep.Add(a)
            Next
        Next
    End Sub

    ''' <summary>
    ''' True when any part in the list names id among its input or parameter links; Array.IndexOf
    ''' returns -1 when it is absent.
    ''' </summary>
    Private Shared Function IsSourceOf(ByVal id As Integer, ByVal parts As List(Of ITELDATOR.PartsInfo)) As Boolean
        For Each p As ITELDATOR.PartsInfo In parts
            If p.PartsIDIn IsNot Nothing AndAlso Array.IndexOf(p.PartsIDIn, id) >= 0 Then Return True
            If p.PartsIDPara IsNot Nothing AndAlso Array.IndexOf(p.PartsIDPara, id) >= 0 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns a copy in which every link not in ids becomes -1, so the input array is left as it
    ''' was. Example: {4, -1, 9} with ids {4} gives {4, -1, -1}.
    ''' </summary>
    Private Shared Function CutLinks(ByVal links() As Integer, ByVal ids As HashSet(Of Integer)) As Integer()
        If links Is Nothing Then Return Nothing
        Dim r() As Integer = CType(links.Clone, Integer())
        For i As Integer = 0 To r.Length - 1
            If r(i) <> -1 AndAlso Not ids.Contains(r(i)) Then r(i) = -1
        Next
        Return r
    End Function

    ''' <summary>
    ''' パーツファイルをプログラムで使う。bCheck: 制限の確認と使用の問い合わせを行う
    ''' (プログラム全体のファイルは問い合わせ済みで置き換える)。使ったらTrue
    ''' </summary>
    Public Function UseParts(ByVal Sinfos() As ITELDATOR.SheetInfo, ByVal Pinfos() As ITELDATOR.PartsInfo, ByVal kind As IYSS_Host.PartsKind, ByVal bCheck As Boolean) As Boolean
        ' A file with no sheets or no parts is refused without a message.
        If Sinfos Is Nothing OrElse Pinfos Is Nothing Then Return False
        Dim checkSheet As ITELDATOR.TypeSheet
        Dim msg As String
        Select Case kind
            Case IYSS_Host.PartsKind.Program
                ' A whole-program file replaces the open program outright, with no limit checks or
                ' question even when bCheck is True, and no renumbering messages are collected.
                PartsSheetUse(Sinfos, Pinfos, CType(-1, ITELDATOR.TypeSheet), Nothing)
                Return True
            Case IYSS_Host.PartsKind.Page
                checkSheet = ITELDATOR.TypeSheet.TypeMAIN
                msg = My.Resources.MSG_PARTSUSE_A_Page
            Case IYSS_Host.PartsKind.SheetSub
                checkSheet = ITELDATOR.TypeSheet.TypeSUB
                msg = My.Resources.MSG_PARTSUSE_A_SUB
            Case IYSS_Host.PartsKind.SheetSSub
                checkSheet = ITELDATOR.TypeSheet.TypeSSUB
                msg = My.Resources.MSG_PARTSUSE_A_SSUB
            ' Both CSCPR kinds are checked as one sheet type; the kind only decides which error
            ' text is shown.
            Case IYSS_Host.PartsKind.SheetCSCPR1, IYSS_Host.PartsKind.SheetCSCPR2
                checkSheet = ITELDATOR.TypeSheet.TypeCSCPR
                msg = My.Resources.MSG_PARTSUSE_A_CSCPR
            Case IYSS_Host.PartsKind.SheetSIMPR
                checkSheet = ITELDATOR.TypeSheet.TypeSIMPR
                msg = My.Resources.MSG_PARTSUSE_A_SIMPR
            Case Else
                ' Any other kind cannot be used, and the file is refused with a message.
                MsgBox(My.Resources.MSG_E_DONTOPEN_PARTSFILE, MsgBoxStyle.Exclamation, Me.Text)
                Return False
        End Select

        If bCheck Then
            ' Declining the question returns False, and nothing is changed.
            If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Me.Text) <> MsgBoxResult.Yes Then Return False
            Select Case checkSheet
                Case ITELDATOR.TypeSheet.TypeMAIN
                    ' Main sheet 1 is selected on the open program itself before PageCount is
                    ' read. A program with 255 pages can still take one page; at 256 the file is
                    ' refused.
                    _ProgramData.SheetSelect(ITELDATOR.TypeSheet.TypeMAIN, 1)
                    If _ProgramData.PageCount >= 256 Then
                        MsgBox(My.Resources.Msg_PartsUse_MAINPage, MsgBoxStyle.Exclamation, Me.Text)
                        Return False
                    End If
                Case ITELDATOR.TypeSheet.TypeCSCPR
                    ' Fails when the open program already has a CSCPR sheet with the incoming
                    ' number.
                    If Not PartsSheetCountCheck(Sinfos, Pinfos, checkSheet) Then
                        MsgBox(If(kind = IYSS_Host.PartsKind.SheetCSCPR2, My.Resources.Msg_PartsUse_CSCPRSheet2, My.Resources.Msg_PartsUse_CSCPRSheet1), MsgBoxStyle.Exclamation, Me.Text)
                        Return False
                    End If
                Case ITELDATOR.TypeSheet.TypeSIMPR
                    ' Only one SIMPR sheet, number 1, is allowed, so an existing one blocks the
                    ' file.
                    If _ProgramData.SheetExists(ITELDATOR.TypeSheet.TypeSIMPR, 1) Then
                        MsgBox(My.Resources.Msg_PartsUse_SIMPRSheet, MsgBoxStyle.Exclamation, Me.Text)
                        Return False
                    End If
                Case Else
                    ' SUB and SSUB are checked with the incoming count, so the file's own sheets
                    ' of that type must fit as well.
                    If Not PartsSheetCountCheck(Sinfos, Pinfos, checkSheet, True) Then
                        MsgBox(My.Resources.Msg_PartsUse_SubSheet, MsgBoxStyle.Exclamation, Me.Text)
                        Return False
                    End If
            End Select
            ' Sheets called by the parts need free numbers as well.
            If checkSheet <> ITELDATOR.TypeSheet.TypeSUB AndAlso Not PartsSheetCountCheck(Sinfos, Pinfos, ITELDATOR.TypeSheet.TypeSUB, True) OrElse _
               checkSheet <> ITELDATOR.TypeSheet.TypeSSUB AndAlso Not PartsSheetCountCheck(Sinfos, Pinfos, ITELDATOR.TypeSheet.TypeSSUB, True) Then
                ' AndAlso binds tighter than OrElse, so this runs when the SUB check fails for a
                ' file that is not SUB, or when the SSUB check fails for a file that is not SSUB.
                MsgBox(My.Resources.Msg_PartsUse_SubSheet, MsgBoxStyle.Exclamation, Me.Text)
                Return False
            End If
            ' The file's module parts and comment parts are counted separately, each against its
            ' own limit.
            Dim modules As Integer = 0
            Dim comments As Integer = 0
            For Each p As ITELDATOR.PartsInfo In Pinfos
                If p.PartsType = ITELDATOR.TypePartsInfo.TypeModule Then modules += 1
                If p.PartsType = ITELDATOR.TypePartsInfo.TypeComment Then comments += 1
            Next
            ' Reaching the maximum exactly is allowed; e.g. 98 existing and 2 incoming modules
            ' pass a maximum of 100, while 3 incoming do not.
            If _ProgramData.PartsInfoModuleCount + modules > _ProgramData.PartsInfoModuleMax Then
                MsgBox(My.Resources.Msg_PartsUse_ModeleCount, MsgBoxStyle.Exclamation, Me.Text)
                Return False
            End If
            If _ProgramData.PartsInfoCommentCount + comments > _ProgramData.PartsInfoCommentMax Then
                MsgBox(My.Resources.Msg_PartsUse_CommentCount, MsgBoxStyle.Exclamation, Me.Text)
                Return False
            End If
        End If

        ' addMessage stays Nothing when no sheet was renumbered, for example for a page file that
        ' brings no SUB or SSUB sheets.
        Dim addMessage() As String = Nothing
        ' When bCheck is False, all questions and limits above are skipped and the merge goes
        ' ahead.
        PartsSheetUse(Sinfos, Pinfos, checkSheet, addMessage)
        If addMessage IsNot Nothing Then
            Dim f As New PartsAddMessageForm
            f.AddMessage = addMessage
            f.ShowDialog(Me)
            ' A form shown with ShowDialog is not disposed when it closes, so it is disposed here.
            f.Dispose()
        End If
        Return True
    End Function
#End Region

End Class
