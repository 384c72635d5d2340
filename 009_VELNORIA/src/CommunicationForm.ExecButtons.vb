' Handles the communication form's execute buttons and builds the command queues it sends to the
' controller. Each ExecButton_ function runs its checks in a fixed order and, once all pass, calls
' StopCommCycle; the download variants then call CreateCommCommand_Download. That method rebuilds
' _CommExecType(2)._CommMode as an ordered list of register writes, register reads and memory
' blocks, with flash erase and copy requests around each memory area. The check-ROM path starts an
' eight-step read sequence and can later append erase, write and read-back steps to the same list.
' A 100 ms timer handles waits before the next command is requested.
Imports System.Threading
Imports YSSAddin

Partial Public Class CommunicationForm
    Inherits System.Windows.Forms.Form

#Region "Field"

#End Region
#Region "Sub"
#Region "Sub-Download "
#Region "イベントデータダウンロード作成"
    ''' <summary>
    ''' Appends the event download to the queue in this order: a flash erase write and read-back for
    ''' sector 9, one SSET_MEMORY step for each flagged event block, then a flash copy write and
    ''' read-back. The erase and copy values written (9) match the Sector set on every memory step.
    ''' </summary>
    Private Sub AddCommand_Download_Event(ByRef _CommExecType As CommExecType)
        Dim max_Size As Integer = 0
        Dim _IsEventdata As Boolean() = Nothing
        Dim block_Count As Integer = 0

        ' _IsEventdata starts as Nothing and block_Count and max_Size start at 0, yet the loop
        ' below reads _IsEventdata.Length. This call must therefore set all three.
        Dim bytedata As Byte() = Mdi.GetEventBinaryData(_IsEventdata, block_Count, max_Size)

        Dim CommCount As Integer = 0
        '----------------------------------------
        ' FlashROM 消去要求
        '----------------------------------------
        AddCommand_DRegWrite(_CommExecType, "PNO_FLERASE", 9, My.Resources.STB_FRASH_ERASE)
        AddCommand_DRegRead(_CommExecType, "PNO_FLERASE", My.Resources.STB_FRASH_ERASE)
        '---------------------------------------------------------
        'ダウンロードブロック数と命令数に空きがあればセットする
        '---------------------------------------------------------
        CommCount = _CommExecType._CommMode.Length
        ' Grows the queue by block_Count slots after the existing entries. For example, with 4
        ' entries already queued and block_Count = 3, the array becomes indices 0 to 6 and slots
        ' 4, 5 and 6 are filled. The number of True flags must not exceed block_Count, or
        ' CommCount runs past the array.
        ReDim Preserve _CommExecType._CommMode(CommCount + block_Count - 1)

        ' Only indexes whose flag is True produce a command, so CommCount advances once per
        ' flagged block and not once per index.
        For index As Integer = 0 To _IsEventdata.Length - 1

            If _IsEventdata(index) = True Then

                _CommExecType._CommMode(CommCount).CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SSET_MEMORY
                _CommExecType._CommMode(CommCount).Text = My.Resources.STB_DOWNLOAD_EVENT
                _CommExecType._CommMode(CommCount).MMData = GetDivideEventData(_IsEventdata, bytedata, index, _CommExecType._CommMode(CommCount).MMStartAdr, max_Size)
                ' MMSize is always taken from the length of the data actually returned for that
                ' block, so the size matches the bytes sent.
                _CommExecType._CommMode(CommCount).MMSize = _CommExecType._CommMode(CommCount).MMData.Length
                _CommExecType._CommMode(CommCount).Sector = 9
                CommCount += 1
            End If
        Next index
        'FlashROM コピー
        AddCommand_DRegWrite(_CommExecType, "PNO_FLCOPY", 9, My.Resources.STB_FRASH_COPY)
        AddCommand_DRegRead(_CommExecType, "PNO_FLCOPY", My.Resources.STB_FRASH_COPY)
    End Sub
#End Region
#Region " ユーザープログラムダウンロード処理追加"
    ''' <summary>
    ''' Same erase, memory-steps, copy pattern as the event download, but for sector 5 and with a
    ''' fixed three memory steps. The binary image comes from the text or the module builder, chosen
    ''' by Program_Type.
    ''' </summary>
    Private Sub AddCommand_Download_UserProgram(ByRef _CommExecType As CommExecType)
        Dim min_Address As Integer

        Dim bytedata As Byte()
        Dim IsEventdata As Boolean() = Nothing

        Dim ProgramCount As Integer = 3

        Dim CommCount As Integer = 0

        Dim max_Size As Integer
        ' Program_Type 0 selects the text program image; any other value selects the module image.
        ' Both calls receive the same password and low-level-password flag and return min_Address
        ' and max_Size, which GetDivideProgramData uses below.
        If Mdi.SystemData.Program_Type = 0 Then '' TEXT
            bytedata = Mdi.GetTextBinaryData(_UserProgramPassword, min_Address, max_Size, _SysData.IsLowLevelPassword)
        Else '' Module
            bytedata = Mdi.GetModuleBinaryData(_UserProgramPassword, min_Address, max_Size, _SysData.IsLowLevelPassword)
        End If
        '----------------------------------------
        ' FlashROM 消去要求
        '----------------------------------------
        AddCommand_DRegWrite(_CommExecType, "PNO_FLERASE", 5, My.Resources.STB_FRASH_ERASE)
        AddCommand_DRegRead(_CommExecType, "PNO_FLERASE", My.Resources.STB_FRASH_ERASE)
        '---------------------------------------------------------
        'ダウンロードブロック数と命令数に空きがあればセットする
        '---------------------------------------------------------
        CommCount = _CommExecType._CommMode.Length
        ' Always adds exactly ProgramCount (3) slots, whatever the image size.
        ' GetDivideProgramData is called once per part index 0 to 2.
        ReDim Preserve _CommExecType._CommMode(CommCount + ProgramCount - 1) '命令数拡張

        For index_ProgramCount As Integer = 0 To ProgramCount - 1
            _CommExecType._CommMode(CommCount).CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SSET_MEMORY
            _CommExecType._CommMode(CommCount).Text = My.Resources.STB_DOWNLOAD_PROGRAM
            _CommExecType._CommMode(CommCount).MMData = GetDivideProgramData(index_ProgramCount, bytedata, _CommExecType._CommMode(CommCount).MMStartAdr, min_Address, max_Size)
            _CommExecType._CommMode(CommCount).MMSize = _CommExecType._CommMode(CommCount).MMData.Length
            _CommExecType._CommMode(CommCount).Sector = 5
            CommCount += 1
        Next index_ProgramCount

        '----------------------------------------
        ' FlashROM コピー要求
        '----------------------------------------
        AddCommand_DRegWrite(_CommExecType, "PNO_FLCOPY", 5, My.Resources.STB_FRASH_COPY)
        AddCommand_DRegRead(_CommExecType, "PNO_FLCOPY", My.Resources.STB_FRASH_COPY)
    End Sub
#End Region
    ''' <summary>
    ''' Discards any previous queue in _CommExecType(2) and rebuilds it for the current _OpenType.
    ''' It starts with the RSCOMM and "writing" flags set to 1. It then adds the data sheet, events,
    ''' user program, LCID and parameters as the open type allows, and resolves register addresses
    ''' with SetCommAdress at the end.
    ''' </summary>
    Private Sub CreateCommCommand_Download()
        Dim ModelFlg As YSSAddin.IYSS_Host.YS_Model = Mdi.SystemData.Model
        '書き込みフラグ類の登録
        _CommExecType(2)._CommMode = Nothing
        AddCommand_DRegWrite(_CommExecType(2), "PNO_RSCOMM", 1, "") '' RSCOM初期化フラグ
        AddCommand_DRegWrite(_CommExecType(2), "PNO_YSSWRITING", 1, "") ' ダウンロード中

        '---------------------
        ' DataSheet
        '---------------------
        If _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Download_AllParameter Or _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Download_Parameter Then
            ' Parses the controller mode name back into ControllerModes and converts that enum
            ' value to UInt16, so the register receives the numeric mode.
            AddCommand_DRegWrite(_CommExecType(2), "PNO_CTL_1700", Convert.ToUInt16([Enum].Parse(GetType(YSSAddin.IYSS_Host.ControllerModes), Me.Mdi.SystemData.ControllerMode.ToString)), My.Resources.STB_WAIT_CTL1700)
            AddCommand_Download_DataSheet(_CommExecType(2))
        End If
        If _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Download_AllParameter Or _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Download_Event Then
            AddCommand_Download_Event(_CommExecType(2))
        End If
        '-----------------
        ' User-Program
        '-----------------
        If (_OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Download_AllParameter Or _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Download_TextProgram Or _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Download_ModuleProgram) AndAlso ((ModelFlg = YSSAddin.IYSS_Host.YS_Model.YS1700 Or ModelFlg = YSSAddin.IYSS_Host.YS_Model.YS1700) And Me.Mdi.SystemData.ControllerMode = YSSAddin.IYSS_Host.ControllerModes.ProgramableMode) Then
            AddCommand_Download_UserProgram(_CommExecType(2))
        End If
        ' Sends the LCID of this PC's installed UI culture to the controller.
        AddCommand_DRegWrite(_CommExecType(2), "PNO_LCID", My.Computer.Info.InstalledUICulture.LCID, "")

        '-----------------
        ' PARAMETER 
        '-----------------
        If _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Download_AllParameter Or _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Download_Parameter Then
            AddCommand_Download_Parameter(_CommExecType(2))
        Else
            ' When no parameter download is queued, the "writing" flag set to 1 at the start is
            ' cleared here as the last step.
            AddCommand_DRegWrite(_CommExecType(2), "PNO_YSSWRITING", 0, "") ' ダウンロード中
        End If
        SetCommAdress(True, -1)

    End Sub
    ''' <summary>
    ''' Replaces the queue with eight steps (indices 0 to 7) and starts it at once. The steps read
    ''' serial, version and tag registers, the three model queries, the controller mode and
    ''' PNO_Y3TP, then the 0x8000-byte check area at 0x208000 in sector 3, and finally the serial
    ''' registers again.
    ''' </summary>
    Private Sub CreateCommand_Check_BeforeDownload()
        Dim index_CommCount As Integer
        '-----------------------------
        '命令数拡張
        '-----------------------------
        _CommExecType(2)._CommMode = New CommType(7) {}

        index_CommCount = 0

        '-----------------------------
        '基本バージョン依頼
        '-----------------------------
        _CommExecType(2)._CommMode(index_CommCount).CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_RANDOM
        _CommExecType(2)._CommMode(index_CommCount).AdrList = New YSSAddin.IYSS_Host.CommList(6) {}
        With _CommExecType(2)._CommMode(index_CommCount)
            .AdrList(0).KeyName = "PNO_SERL1"
            .AdrList(1).KeyName = "PNO_SERL2"
            .AdrList(2).KeyName = "PNO_HVER"
            .AdrList(3).KeyName = "PNO_MCU_VER"
            .AdrList(4).KeyName = "PNO_DCU_VER"
            .AdrList(5).KeyName = "PNO_TAG1"
            .AdrList(6).KeyName = "PNO_TAG2"
        End With


        ' Model information (model, card, usage), which the reply handler reads from _INF at steps 1 to 3
        ' as the check start does.
        index_CommCount = index_CommCount + 1
        _CommExecType(2)._CommMode(index_CommCount).CommFuncCode = &H1111
        _CommExecType(2)._CommMode(index_CommCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}

        index_CommCount = index_CommCount + 1
        _CommExecType(2)._CommMode(index_CommCount).CommFuncCode = &H2222
        _CommExecType(2)._CommMode(index_CommCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}
        index_CommCount = index_CommCount + 1
        _CommExecType(2)._CommMode(index_CommCount).CommFuncCode = &H4444
        _CommExecType(2)._CommMode(index_CommCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}

        '-----------------------------
        '基本バージョン再取得
        '-----------------------------
        index_CommCount = index_CommCount + 1
        _CommExecType(2)._CommMode(index_CommCount).CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_RANDOM
        _CommExecType(2)._CommMode(index_CommCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}

        ' This step reads only PNO_CTL_1700, the same register that CreateCommCommand_Download
        ' writes with the controller mode.
        _CommExecType(2)._CommMode(index_CommCount).AdrList(0).KeyName = "PNO_CTL_1700"

        'PC-YE
        index_CommCount = index_CommCount + 1
        _CommExecType(2)._CommMode(index_CommCount).CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_RANDOM
        _CommExecType(2)._CommMode(index_CommCount).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}
        _CommExecType(2)._CommMode(index_CommCount).AdrList(0).KeyName = "PNO_Y3TP"

        'Flash Check ROMのアップロード
        index_CommCount = index_CommCount + 1
        With _CommExecType(2)._CommMode(index_CommCount)
            .CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_MEMORY
            .MMStartAdr = &H208000
            .MMSize = &H8000
            .Sector = 3
            .Text = My.Resources.STB_UPLOAD_CHECK
        End With

        index_CommCount = index_CommCount + 1
        _CommExecType(2)._CommMode(index_CommCount).CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_RANDOM
        _CommExecType(2)._CommMode(index_CommCount).AdrList = New YSSAddin.IYSS_Host.CommList(1) {}
        With _CommExecType(2)._CommMode(index_CommCount)
            .AdrList(0).KeyName = "PNO_SERL1"
            .AdrList(1).KeyName = "PNO_SERL2"
        End With


        ' The count is not used after this point; the queue length stays the eight slots allocated
        ' above.
        index_CommCount = index_CommCount + 1

        SetCommAdress(True, -1)
        ' Index is reset to 0 so that RequestCommand starts from the first step, after the
        ' progress bar has been sized for this queue.
        _CommExecType(2).Index = 0
        SetProgressBarSetting(_CommExecType(2))
        RequestCommand(_CommExecType(2))

    End Sub

    ''' <summary>
    ''' Appends four steps starting at Index: an erase request writing "3" to PNO_FLERASE, a read of
    ''' PNO_FLERASE, a write of CheckAllData to 0x208000 in sector 3, and a read-back of 0x8000
    ''' bytes from the same address. With Index = 8 after the pre-check queue, the array grows to
    ''' indices 0 to 11. Slots from Index on are overwritten.
    ''' </summary>
    Private Sub CreateCommand_Check_Download(ByVal Index As Integer)
        '命令数拡張
        ReDim Preserve _CommExecType(2)._CommMode(Index + 3)

        'FlashROM 消去要求
        _CommExecType(2)._CommMode(Index).CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SSET_RANDOM
        _CommExecType(2)._CommMode(Index).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}
        With _CommExecType(2)._CommMode(Index)
            .AdrList(0).KeyName = "PNO_FLERASE"
            .AdrList(0).Data = "3"
        End With

        'FlashROM消去状態取得
        Index = Index + 1
        _CommExecType(2)._CommMode(Index).CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_RANDOM
        _CommExecType(2)._CommMode(Index).AdrList = New YSSAddin.IYSS_Host.CommList(0) {}
        _CommExecType(2)._CommMode(Index).AdrList(0).KeyName = "PNO_FLERASE"


        Index = Index + 1
        _CommExecType(2)._CommMode(Index).CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SSET_MEMORY
        _CommExecType(2)._CommMode(Index).MMStartAdr = &H208000
        ' MMSize follows CheckAllData.Length, while the read-back below always uses 0x8000, so the
        ' two sizes agree only when CheckAllData is that long.
        _CommExecType(2)._CommMode(Index).MMSize = CheckAllData.Length
        _CommExecType(2)._CommMode(Index).MMData = CheckAllData
        _CommExecType(2)._CommMode(Index).Sector = 3
        _CommExecType(2)._CommMode(Index).Text = My.Resources.STB_DOWNLOAD_CHECK

        Index = Index + 1
        With _CommExecType(2)._CommMode(Index)
            .CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SGET_MEMORY
            .MMStartAdr = &H208000
            .MMSize = &H8000
            .Sector = 3
            .Text = My.Resources.STB_UPLOAD_CHECK
        End With

        Index = Index + 1

        ' Register addresses are resolved again because four new steps were added. Index and the
        ' start of the queue are not changed here.
        SetCommAdress(True, -1)
        SetProgressBarSetting(_CommExecType(2))
    End Sub


    ''' <summary>
    ''' True only when the value read back is exactly -1; any other erase or copy status counts as
    ''' not done.
    ''' </summary>
    Private Function Check_FrashROM_EraseCopy(ByVal CheckData As Integer) As Boolean
        Return CheckData = -1
    End Function

#End Region

    ''' <summary>
    ''' Fills one SSET_RANDOM command with parameter key/value pairs. bCOMMOnly picks one of two
    ''' complementary sets: when True, only the keys in keylist that sit under the "COMM" display
    ''' group; when False, every other key. The COMM-only pass also appends PNO_ESW = 1 and
    ''' PNO_YSSWRITING = 0 at the end.
    ''' </summary>
    Private Sub SetDownloadParameterData(ByVal p As YSSAddin.IELLEZA.Parameter(), ByRef _CommMode As CommType, ByVal bCOMMOnly As Boolean, ByVal DownloadParameter_USE_PARA_VER As String)
        '-----------------------------------------------------
        'パラメータをダウンロード　ラダー入力プロトコル形式
        '-----------------------------------------------------
        Dim idx_CommCount As Integer = 0
        Dim idx As Integer
        Dim idx2 As Integer
        Dim IsBypass As Boolean = False
        '通信用キーリスト
        Dim keylist As New List(Of String)
        keylist.Add("PNO_IPAD1")
        keylist.Add("PNO_IPAD2")
        keylist.Add("PNO_IPAD3")
        keylist.Add("PNO_IPAD4")
        keylist.Add("PNO_SM1")
        keylist.Add("PNO_SM2")
        keylist.Add("PNO_SM3")
        keylist.Add("PNO_SM4")
        keylist.Add("PNO_DG1")
        keylist.Add("PNO_DG2")
        keylist.Add("PNO_DG3")
        keylist.Add("PNO_DG4")
        keylist.Add("PNO_PORT")
        keylist.Add("PNO_ECTO")

        _CommMode.CommFuncCode = YSSAddin.IYSS_Host.CommFuncCode.SSET_RANDOM
        _CommMode.Text = My.Resources.STB_DOWNLOAD_PARAMETER

        ' Entries with a null ParaDisp or a null ParaInfo are skipped, so they add nothing to
        ' AdrList.
        For idx = 0 To p.Length - 1 Step 1
            If p(idx).ParaDisp Is Nothing Then
                Continue For
            End If
            For idx1 As Integer = 0 To p(idx).ParaDisp.Length - 1 Step 1
                If p(idx).ParaDisp(idx1).ParaInfo Is Nothing Then
                    Continue For
                End If
                For idx2 = 0 To p(idx).ParaDisp(idx1).ParaInfo.Length - 1 Step 1
                    ' Worked cases: a COMM-group key found in keylist is sent when bCOMMOnly is
                    ' True, and any other key is sent when it is False. With bCOMMOnly False,
                    ' PNO_PORT under "COMM" is bypassed, while a key under another group is sent.
                    If p(idx).ParaDisp(idx1).DispName.Equals("COMM") Then
                        If keylist.Contains(p(idx).ParaDisp(idx1).ParaInfo(idx2).ParaKeyName) Then
                            IsBypass = Not bCOMMOnly
                        Else
                            IsBypass = bCOMMOnly
                        End If
                    Else
                        IsBypass = bCOMMOnly
                    End If

                    If IsBypass = False Then
                        ' AdrList grows by one for each accepted entry. The first ReDim to index 0
                        ' drops whatever AdrList held before, but if nothing is accepted the list
                        ' passed in is left as it was.
                        ReDim Preserve _CommMode.AdrList(idx_CommCount)
                        With _CommMode.AdrList(idx_CommCount)
                            .KeyName = p(idx).ParaDisp(idx1).ParaInfo(idx2).ParaKeyName
                            .Data = p(idx).ParaDisp(idx1).ParaInfo(idx2).ParaData
                            ' FLOAT-typed parameters keep their communication text as is, and so do
                            ' strings (SetCommAdress splits them 4 characters per register); all
                            ' others go through decimal-point scaling.
                            If p(idx).ParaDisp(idx1).ParaInfo(idx2).ParaType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_F32 Or p(idx).ParaDisp(idx1).ParaInfo(idx2).ParaType = YSSAddin.IYSS_Host.TE_PARA_TYPE.type_STRING Then
                                .Data = p(idx).ParaDisp(idx1).ParaInfo(idx2).ParaData '浮動小数点数は通信値そのまま
                            Else
                                .Data = ExchangeParameterToNoneDP(p(idx).ParaDisp(idx1).ParaInfo(idx2), DownloadParameter_USE_PARA_VER)
                            End If

                            idx_CommCount = idx_CommCount + 1
                        End With
                    End If
                Next
            Next
        Next idx
        '-----------------------
        '演算実行設定有効
        '-----------------------
        If bCOMMOnly = True Then
            ReDim Preserve _CommMode.AdrList(idx_CommCount)
            With _CommMode.AdrList(idx_CommCount)
                .KeyName = "PNO_ESW"
                .Data = "1"
            End With

            idx_CommCount = idx_CommCount + 1

            ReDim Preserve _CommMode.AdrList(idx_CommCount)
            With _CommMode.AdrList(idx_CommCount)
                .KeyName = "PNO_YSSWRITING"
                .Data = "0"
            End With

            idx_CommCount = idx_CommCount + 1
        End If

    End Sub
    ''' <summary>
    ''' Packs four characters starting at Index into one 32-bit value and returns it as decimal
    ''' text, advancing Index by 4 for the next call. For example, "ABCD" at Index 0 gives hex 41 42
    ''' 43 44, which is 1094861636. Short strings are padded with Chr(0), so a missing character
    ''' counts as 00.
    ''' </summary>
    Private Function GetStringToInt32Data(ByVal sData As String, ByRef Index As Integer) As String
        Dim HexAscii() As String = New String(3) {}

        If sData.Length < Index + 4 Then
            For i As Integer = 0 To Index + 4 - sData.Length
                sData &= Chr(0).ToString
            Next
        End If

        HexAscii(0) = Asc(sData.Substring(Index + 0, 1)).ToString("X").PadLeft(2, "0"c)
        HexAscii(1) = Asc(sData.Substring(Index + 1, 1)).ToString("X").PadLeft(2, "0"c)
        HexAscii(2) = Asc(sData.Substring(Index + 2, 1)).ToString("X").PadLeft(2, "0"c)
        HexAscii(3) = Asc(sData.Substring(Index + 3, 1)).ToString("X").PadLeft(2, "0"c)
        Index = Index + 4
        ' With HexNumber, eight hex digits whose first is 8 or higher parse as a negative Int32,
        ' so a first character code of &H80 or more gives negative text.
        Return Integer.Parse(HexAscii(0) & HexAscii(1) & HexAscii(2) & HexAscii(3), Globalization.NumberStyles.HexNumber).ToString()
    End Function
    ''' <summary>
    ''' Turns a parameter's displayed value into the text sent to the controller. Non-float
    ''' registers receive the value scaled by 10 to the power of the decimal-point count. Float
    ''' registers receive the value unscaled, with infinity text replaced. The register type is
    ''' found by key name, and the decimal count by ParaNo, both for the given parameter version.
    ''' </summary>
    Private Function ExchangeParameterToNoneDP(ByVal ParaInfo As YSSAddin.IELLEZA.ParameterInfo, ByVal DownloadParameter_USE_PARA_VER As String) As String
        'Download時に小数点付を通信値に変換
        Dim DataType As Integer
        Dim Dp_Real As Integer = Mdi.GetDPReal(ParaInfo.ParaNo, DownloadParameter_USE_PARA_VER)
        Dim DaType As Integer
        Dim No As Integer = 0
        Call Mdi.GetParameterNoByKeyname(ParaInfo.ParaKeyName, No, DownloadParameter_USE_PARA_VER)
        Call Mdi.GetDRegNo(No, DataType, DaType, DownloadParameter_USE_PARA_VER)

        If Mdi.IsFloat(DataType) = False Then
            '浮動小数点形式データでない場合
            Dim TempD As Double
            ' For example, "12.5" with Dp_Real = 1 gives 125. CInt rounds halves to even, so 0.25
            ' with Dp_Real = 1 gives 2.5 and then 2. Values outside the Int32 range make CInt
            ' throw.
            TempD = CDbl(Mdi.ExPeriodNumberToGlobalNumber(ParaInfo.ParaData)) * (10 ^ (Dp_Real))
            Return CInt(TempD).ToString
        Else

            ' Infinity text in this exact form cannot be sent as a number, so each sign is
            ' replaced by a large finite value of the same sign. Any other text passes through the
            ' same number conversion unchanged.
            If ParaInfo.ParaData.Equals("1.#INF00000000000e+000") Then
                Return Mdi.ExPeriodNumberToGlobalNumber("3.4028235677973364e+38")
            ElseIf ParaInfo.ParaData.Equals("-1.#INF00000000000e+000") Then
                Return Mdi.ExPeriodNumberToGlobalNumber("-3.4028235677973364e+38")
            Else
                Return Mdi.ExPeriodNumberToGlobalNumber(ParaInfo.ParaData)
            End If
        End If
    End Function

#End Region

    '------------------------------------
    '待ち時間開始のサブルーチン
    '------------------------------------
    Private Sub StartTimerWait(ByVal WaitTime_ms As Integer, ByVal CommType As CommTypes)
        'タイマー設定
        _WaitEnd_Time = Now.AddMilliseconds(WaitTime_ms)
        ' Stores the command kind so that TimerWait_Tick can pass it to RequestNextCommand once
        ' the wait ends.
        _Wait_Kbn = CommType

        ' Ticks every 100 ms, so the wait ends up to about 100 ms after _WaitEnd_Time and the
        ' remaining-seconds label updates at that rate.
        Me.TimerWait.Interval = 100
        Me.TimerWait.Start()
    End Sub

    '------------------------------------
    '待ち時間実行のサブルーチン
    '------------------------------------
    Private Sub TimerWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerWait.Tick

        ' The wait ends on the first tick after the end time. The timer is stopped before
        ' RequestNextCommand so that a slow request cannot trigger a second expiry.
        If _WaitEnd_Time < Now Then
            TimerWait.Stop()
            TimerWait.Enabled = False '基本的に不要だが念のため。

            ' Resetting to MinValue means any later tick, before a new StartTimerWait, would take
            ' the expired branch at once.
            _WaitEnd_Time = DateTime.MinValue
            Disp_StatusBarText("")
            Me.ToolStripStatusWaitLabel.Text = ""
            RequestNextCommand(_Wait_Kbn)
            ' For Write_PINT the form closes itself after the next command is requested, with
            ' _Downloading cleared before Close.
            If _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Write_PINT Then
                SetCommControlEnabled(False) 'メニューに適用するためコントロールをオフ
                MsgBox(My.Resources.MSG_YS1000_INITIALIZED, MsgBoxStyle.Information, Me.Text)
                _Downloading = False
                Me.Close()
            End If

        Else
            ' Shows the remaining time in whole seconds. The progress bar is refreshed on each
            ' tick only for Write_PINT.
            ToolStripStatusWaitLabel.Text = DateDiff(DateInterval.Second, Now, _WaitEnd_Time) & "(s)"
            If _OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Write_PINT Then
                RefleshProgressBar()
            End If
        End If
    End Sub

    Private Sub Disp_StatusBarText(ByVal Text As String)
        ToolStripStatusLabelMsg.Text = Text
    End Sub


    ''' <summary>
    ''' Rebuilds the array without every entry whose KeyName equals removeKeyName, keeping the order
    ''' of the rest. Because the parameter is ByRef, the caller's array is replaced by the new one,
    ''' even when nothing matched.
    ''' </summary>
    Private Sub removeAdrListbyKeyName(ByRef AdrList() As YSSAddin.IYSS_Host.CommList, ByVal removeKeyName As String)
        Dim CommListList As New List(Of YSSAddin.IYSS_Host.CommList)
        For i As Integer = 0 To AdrList.Length - 1
            If AdrList(i).KeyName <> removeKeyName Then
                CommListList.Add(AdrList(i))
            End If
        Next
        AdrList = CommListList.ToArray()
    End Sub

    ''' <summary>
    ''' Applies the uploaded system data to the application, closes the communication window, and
    ''' returns False so that no further communication follows.
    ''' </summary>
    Private Function ExecButton_Upload_Systemdata() As Boolean

        Mdi.UpdateSystemData(_SysData)

        ExitCommWindow()
        Return False
    End Function

    ''' <summary>
    ''' Returns True, with the comm cycle stopped, only when UploadAll_Check passes. Otherwise it
    ''' shows the abort message and closes the window.
    ''' </summary>
    Private Function ExecButton_Upload_All() As Boolean

        If UploadAll_Check() = False Then
            MsgBox(My.Resources.MSG_ABORT_UPLODA, MsgBoxStyle.Information, Me.Text)
            ExitCommWindow()
            Return False
        End If
        StopCommCycle()
        Return True

    End Function

    ''' <summary>
    ''' For compare open types, compares the controller's model, mode, program type and versions
    ''' with the project's. Other types use UploadCheck. On success the comm cycle stops and True is
    ''' returned. On failure the abort message is shown, and the project controls and the execute
    ''' button are enabled again.
    ''' </summary>
    Private Function ExecButton_Upload(ByVal OpenType As YSSAddin.IYSS_Host.CommunicationFormOopenType) As Boolean
        Dim CheckFlg As Boolean = False
        If IsCompare(OpenType) Then
            '比較可の場合
            Dim sysdata As New YSS_SystemData
            sysdata.Model = CType(_SysData.Model, YSSAddin.IYSS_Host.YS_Model)
            sysdata.ControllerMode = _SysData.ContMode
            sysdata.Program_Type = _SysData.PRGType
            sysdata.PARA_VER = _SysData.PARA_VER
            sysdata.COMP_VER = _SysData.COMP_VER
            Dim bUploadProgram As Boolean = False
            If OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Compare_Program Then
                bUploadProgram = True
            End If
            ' NoErr proceeds and Err aborts. Warn asks the user: answering Yes aborts and No
            ' proceeds. Any other result leaves CheckFlg False.
            Select Case Mdi.CheckCanCompare(Mdi.SystemData, sysdata, bUploadProgram)
                Case CompareForm.Errtype.NoErr '問題なし
                    CheckFlg = True
                Case CompareForm.Errtype.Err '比較不可
                    MsgBox(My.Resources.MSG_COMPARE_ERR_ASK, MsgBoxStyle.Information + MsgBoxStyle.OkOnly, Me.Text)
                    CheckFlg = False
                Case CompareForm.Errtype.Warn 'Warning
                    ' Fills the warning text's placeholders with the controller's parameter and
                    ' compare versions and line breaks.
                    Dim ErrString As String = My.Resources.MSG_COMPARE_WARNING_COMM.Replace("@PARA_VER@", _SysData.PARA_VER).Replace("@COMP_VER@", _SysData.COMP_VER).Replace("@CRLF@", vbCrLf)
                    Dim msg As MsgBoxResult = MsgBox(ErrString, MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.Text)
                    If msg = MsgBoxResult.Yes Then
                        CheckFlg = False
                    Else
                        CheckFlg = True
                    End If
            End Select
            If OpenType = YSSAddin.IYSS_Host.CommunicationFormOopenType.Compare_Program Then
                If CheckFlg Then
                    ' The program password is checked only for the program compare, and only after the
                    ' compare check passed.
                    CheckFlg = Check_ProgramPassword(False)
                End If
            End If

        Else
            CheckFlg = UploadCheck(OpenType)
        End If

        If CheckFlg Then
            StopCommCycle()
            Return True
        Else
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_UPLODA, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
    End Function

    ''' <summary>
    ''' The full download requires Download_A2, Download_B and Download_C to pass in that order; the
    ''' first failure aborts and later checks are not run. The comm cycle is stopped before
    ''' CreateCommCommand_Download rebuilds the queue.
    ''' </summary>
    Private Function ExecButton_Download_All() As Boolean
        '全ダウンロード
        If Not Download_A2(True) Then

            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
        If Not Download_B() Then

            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
        If Not Download_C() Then

            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
        StopCommCycle()
        CreateCommCommand_Download()

        Return True

    End Function
    ''' <summary>
    ''' The parameter download runs only the first two checks (Download_A2 and Download_B) before
    ''' stopping the cycle and building the queue.
    ''' </summary>
    Private Function ExecButton_Download_Parameter() As Boolean
        'パラメータダウンロード
        If Not Download_A2(True) Then
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
        If Not Download_B() Then
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
        StopCommCycle()
        CreateCommCommand_Download()
        Return True
    End Function
    ''' <summary>
    ''' The event download needs only Download_A2 to pass.
    ''' </summary>
    Private Function ExecButton_Download_Event() As Boolean
        'イベントダウンロード
        If Not Download_A2(True) Then
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
        StopCommCycle()
        CreateCommCommand_Download()
        Return True
    End Function
    ''' <summary>
    ''' The program download uses Download_B2 in place of Download_B, between Download_A2 and
    ''' Download_C.
    ''' </summary>
    Private Function ExecButton_Download_Program() As Boolean

        'ユーザープログラムダウンロード
        If Not Download_A2(True) Then
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
        If Not Download_B2() Then
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If

        If Not Download_C() Then
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            MsgBox(My.Resources.MSG_ABORT_DOWNLOAD, MsgBoxStyle.Information, Me.Text)
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If

        StopCommCycle()
        CreateCommCommand_Download()
        Return True
    End Function
    ''' <summary>
    ''' Maps MockEventCheck's result: 0 proceeds, -1 enables the controls again, and -2 closes the
    ''' window without touching the controls. No other value is handled.
    ''' </summary>
    Private Function ExecButton_MockEvent() As Boolean
        Dim ret As Integer = MockEventCheck()

        If ret = 0 Then '正常終了
            StopCommCycle()
            Return True
        ElseIf ret = -1 Then '異常終了
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        ElseIf ret = -2 Then 'タイムアウト
            'この後の処理で通信要求でタイムアウトになり、
            'ステータスのクリアがされるので、何もしない
            ExitCommWindow()
            Return False
        End If
    End Function

    ''' <summary>
    ''' On a successful check it opens the control-block monitor with the current control function
    ''' and parameter version, clears _CTLRunCheck, and closes this window. On failure it enables
    ''' the controls again and returns False.
    ''' </summary>
    Private Function ExecButton_ControlMonitor() As Boolean
        If ControlMonitorCheck() Then

            Me.Mdi.ShowControlBlockMonitorForm(_ControlFunc, _USE_PARA_VER)
            '-----------------
            'ｺﾝﾄﾛｰﾙ終了
            '-----------------
            _CTLRunCheck = False
            ExitCommWindow()
        Else
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same pattern as the control monitor, opening the register monitor for the current parameter
    ''' version.
    ''' </summary>
    Private Function ExecButton_RegisterMonitor() As Boolean
        If RegisterMonitorCheck() Then
            Me.Mdi.ShowRegisterMonitorForm(_USE_PARA_VER)
            '-----------------
            'ｺﾝﾄﾛｰﾙ終了
            '-----------------
            _CTLRunCheck = False
            ExitCommWindow()
        Else
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
    End Function

    ''' <summary>
    ''' Same pattern, opening the tuning form for the current parameter version.
    ''' </summary>
    Private Function ExecButton_Tuning() As Boolean
        If TuningCheck() Then
            Me.Mdi.ShowTuningForm(_USE_PARA_VER)
            '-----------------
            'ｺﾝﾄﾛｰﾙ終了
            '-----------------
            _CTLRunCheck = False
            ExitCommWindow()
        Else
            '中止処理
            Me.lblExeMsg.Visible = False
            'プロジェクトのコントロールを有効
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
    End Function
    ''' <summary>
    ''' On a successful check it only stops the comm cycle and returns True; no form is opened here.
    ''' </summary>
    Private Function ExecButton_ModuleMonitor() As Boolean
        If ModuleMonitorCheck() Then
            StopCommCycle()
            Return True
        Else
            Me.lblExeMsg.Visible = False
            ' プロジェクトのコントロールを有効
            EnabledController_Status(True)
            '実行ボタンをリセット
            Enabled_ExecButton(True)
            Return False
        End If
    End Function
End Class
