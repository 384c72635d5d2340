' Keeps two XML settings files, one holding the file input/output folders (DirSetting) and one
' holding communication settings (CommSetting), and copies communication settings to and from the
' host's uCommSet. The constructor fixes where both files and the default Components and Check
' folders live, depending on OSCheck.IsVistaLator, so it must run before any load or save. Each
' RoadSetting overload first writes a file if none exists, then reads it back with XmlSerializer.
' Each SaveSetting overload deletes the old file before serializing a fresh one. CommSetDataCheck
' replaces communication values that fall outside the choices MDIParent reports.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports YSSAddin

Public Class XMLIO
    ''' <summary>
    ''' Set once by the constructor; the two XML paths are the files read and written below, and the
    ''' two defaults fill empty folder entries.
    ''' </summary>
    Private DefaultComponetsPath As String
    Private DefaultCheckPath As String
    Private SettingXMLPath As String
    Private CommXMLPath As String

    ''' <summary>
    ''' ファイル入出力先設定
    ''' </summary>
    Public Class DirSetting
        ''' <summary>
        ''' XmlSerializer writes each public field as an element of DirSetting.xml, so renaming a
        ''' field changes the file format; the private OSCheck field is not serialized.
        ''' </summary>
        Public UsrFileDirPath As String
        Public PartsPGFileDirPath As String
        Public ConvertFileDirPath As String
        Public CheckDirPath As String
        Public ComponentsDirPath As String
        Private OSCheck As New OSCheck

        ''' <summary>
        ''' XmlSerializer also calls this constructor when reading, so a field whose element is
        ''' absent from the file keeps the default set here.
        ''' </summary>
        Public Sub New()
            If Not OSCheck.IsVistaLator() Then
                'XP
                Dim CallPath As String = Path.GetDirectoryName(Application.ExecutablePath)
                ' Path.Combine takes two arguments here, so it is nested to add Data and then
                ' Setting, giving <exe folder>\Data\Setting.
                UsrFileDirPath = Path.Combine(Path.Combine(CallPath, "Data"), "Setting")
                PartsPGFileDirPath = Path.Combine(CallPath, "Parts")
                ConvertFileDirPath = Path.Combine(Path.Combine(CallPath, "Data"), "Convert")
                ComponentsDirPath = Path.Combine(CallPath, "Components")
                CheckDirPath = Path.Combine(CallPath, "Check")
            Else
                'Vista
                Dim CallPath As String = OSCheck.GetMyDocumentsFolder
                UsrFileDirPath = Path.Combine(Path.Combine(CallPath, "Data"), "Setting")
                PartsPGFileDirPath = Path.Combine(CallPath, "Parts")
                ConvertFileDirPath = Path.Combine(Path.Combine(CallPath, "Data"), "Convert")
                ComponentsDirPath = Path.Combine(OSCheck.GetMyDocumentsFolder, "Components")
                CheckDirPath = Path.Combine(OSCheck.GetMyDocumentsFolder, "Check")
            End If
        End Sub
    End Class

    ''' <summary>
    ''' 通信設定データ
    ''' </summary>
    Public Class CommSetting
        ''' <summary>
        ''' Rs_PRI holds an index into the PNO_PAR choices, and CommType holds 0, 1 or 2, as
        ''' CommSetDataCheck enforces.
        ''' </summary>
        Public Front_CommPort As String
        Public Rs_CommPort As String
        Public Rs_STP As String
        Public Rs_PRI As Integer
        Public Rs_BPS As String
        Public Rs_DLN As String
        Public Rs_ADR As String
        Public Et_IP As String
        Public Et_ADR As String
        Public Et_lPort As String
        Public CommType As Integer
        Public Front_CommPort_Check As String
    End Class

    ''' 環境設定フォームデータ読み込み
    ''' <param name="SettingData">ファイル入出力先設定データ</param>
    Public Function RoadSetting(ByRef SettingData As DirSetting) As Boolean
        ' A missing file is first created; its empty folder arguments make SaveSetting keep the
        ' DirSetting defaults, alongside the default Components and Check folders.
        If Not System.IO.File.Exists(SettingXMLPath) Then
            SaveSetting(UFileDirPath:="", PPGFileDirPath:="", ConvFileDirPath:="", CompDirPath:=DefaultComponetsPath, CheckDirPath:=DefaultCheckPath)
        End If
        Dim sr As StreamReader = Nothing
        Dim DirSet As DirSetting
        Dim sd As XmlSerializer
        Try
            sd = New XmlSerializer(GetType(DirSetting))
            sr = New StreamReader(SettingXMLPath)
            DirSet = CType(sd.Deserialize(sr), DirSetting)
            ' The values are copied into the caller's object field by field, so the caller keeps
            ' its own instance.
            SettingData.UsrFileDirPath = DirSet.UsrFileDirPath
            SettingData.PartsPGFileDirPath = DirSet.PartsPGFileDirPath
            SettingData.ConvertFileDirPath = DirSet.ConvertFileDirPath
            SettingData.ComponentsDirPath = DirSet.ComponentsDirPath
            ' The reader is closed before SaveSetting runs, because SaveSetting deletes and
            ' recreates this same file, which cannot be deleted while the reader holds it open.
            If String.IsNullOrEmpty(SettingData.ComponentsDirPath) Then
                sr.Close()
                sr.Dispose()
                ' The Check path read before is passed on, so the file written here keeps it.
                ' SettingData.CheckDirPath is still taken from the data read before.
                SaveSetting(SettingData.UsrFileDirPath, SettingData.PartsPGFileDirPath, SettingData.ConvertFileDirPath, DefaultComponetsPath, DirSet.CheckDirPath)
                SettingData.ComponentsDirPath = DefaultComponetsPath
            End If
            ' Check gets the same repair; ComponentsDirPath already holds its final value here, so
            ' this rewrite keeps it.
            SettingData.CheckDirPath = DirSet.CheckDirPath
            If String.IsNullOrEmpty(SettingData.CheckDirPath) Then
                sr.Close()
                sr.Dispose()
                SaveSetting(SettingData.UsrFileDirPath, SettingData.PartsPGFileDirPath, SettingData.ConvertFileDirPath, SettingData.ComponentsDirPath, DefaultCheckPath)
                SettingData.CheckDirPath = DefaultCheckPath
            End If

            ' Exit Function leaves the result at False, the Boolean default, on success and on
            ' error alike. After an exception, SettingData holds only the fields copied before it.
            Exit Function
        Catch ex As Exception
            Exit Function
        Finally
            If Not IsNothing(sr) Then
                sr.Close()
                sr.Dispose()
            End If
            sd = Nothing
            DirSet = Nothing
        End Try
    End Function

    ''' <summary>
    ''' ファイル入出力先設定データ書き込み
    ''' </summary>
    Public Function SaveSetting(Optional ByVal UFileDirPath As String = "", Optional ByVal PPGFileDirPath As String = "", Optional ByVal ConvFileDirPath As String = "", Optional ByVal CompDirPath As String = "", Optional ByVal CheckDirPath As String = "") As Boolean
        ' The old file is gone before the new one is written, so if serialization fails there is
        ' no file, and the next RoadSetting recreates it from defaults.
        If System.IO.File.Exists(SettingXMLPath) Then
            Kill(SettingXMLPath)
        End If
        Dim sw As StreamWriter = Nothing
        ' WriteSetData starts with the constructor's default folders, and an empty argument keeps
        ' that default. For example, SaveSetting(CompDirPath:="") writes the constructor's
        ' Components folder, never an empty string.
        Dim WriteSetData As New DirSetting()
        If UFileDirPath <> "" Then
            WriteSetData.UsrFileDirPath = UFileDirPath
        End If
        If PPGFileDirPath <> "" Then
            WriteSetData.PartsPGFileDirPath = PPGFileDirPath
        End If
        If ConvFileDirPath <> "" Then
            WriteSetData.ConvertFileDirPath = ConvFileDirPath
        End If
        If CompDirPath <> "" Then
            WriteSetData.ComponentsDirPath = CompDirPath
        End If
        If CheckDirPath <> "" Then
            WriteSetData.CheckDirPath = CheckDirPath
        End If
        Try
            Dim sd As XmlSerializer = New XmlSerializer(GetType(DirSetting))
            sw = New StreamWriter(SettingXMLPath)
            sd.Serialize(sw, WriteSetData)
            ' True only after Serialize completes; Close in Finally flushes the writer so the XML
            ' reaches the file, and an exception returns False.
            Return True
        Catch ex As Exception
            Exit Function
        Finally
            If Not IsNothing(sw) Then
                sw.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' 通信設定保存関数
    ''' </summary>
    ''' <param name="CommSettingData"></param>
    Public Function SaveSetting(ByVal CommSettingData As CommSetting) As Boolean
        ' Same delete-then-write pattern, serializing the caller's object as it is.
        If System.IO.File.Exists(CommXMLPath) Then
            System.IO.File.Delete(CommXMLPath)
        End If
        Dim sw As StreamWriter = Nothing
        Try
            Dim sd As XmlSerializer = New XmlSerializer(GetType(CommSetting))
            sw = New StreamWriter(CommXMLPath)
            sd.Serialize(sw, CommSettingData)
            Return True

        Catch ex As Exception
            Exit Function
        Finally
            If Not IsNothing(sw) Then
                sw.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' CommXMLファイルの読込
    ''' </summary>
    ''' <param name="CommSettingData"></param>
    Public Function RoadSetting(ByRef CommSettingData As CommSetting) As Boolean
        ' When the file is missing it is first written from the caller's current object, so the
        ' read below returns those same values.
        If Not System.IO.File.Exists(CommXMLPath) Then
            SaveSetting(CommSettingData)
        End If
        Dim sr As StreamReader = Nothing
        Dim DirSet As DirSetting
        Dim sd As XmlSerializer
        Try
            sd = New XmlSerializer(GetType(CommSetting))
            sr = New StreamReader(CommXMLPath)
            ' Unlike the folder overload, this replaces the caller's reference with the
            ' deserialized object; the result is still False, as above.
            CommSettingData = CType(sd.Deserialize(sr), CommSetting)

            Exit Function
        Catch ex As Exception
            Exit Function
        Finally
            If Not IsNothing(sr) Then
                sr.Close()
                sr.Dispose()
            End If
            sd = Nothing
            DirSet = Nothing
        End Try
    End Function

    ''' <summary>
    ''' 通信設定のデータが不正だった場合、データを正常に書き込み
    ''' </summary>
    ''' <param name="CommSettingData"></param>
    ''' <param name="Mdi"></param>
    Public Sub CommSetDataCheck(ByRef CommSettingData As CommSetting, ByVal Mdi As MDIParent, ByVal UPV As String)
        Dim Dnother() As String = Nothing
        Dim Abor() As String = Nothing
        Dim Dnother2 As Double = 0
        Dim Abor2 As Double = 0
        Dim chkParity As Boolean
        Dim chkdnother As Boolean
        Dim chkABor() As String
        Dim i As Integer, j As Integer
        Dim chk_FCommPort As Boolean = False
        ' Fields not among the choices MDIParent reports for UPV are replaced by the first choice,
        ' with fixed rules for CommType, Rs_DLN and Et_lPort.
        With CommSettingData

            If Not .CommType = 0 AndAlso Not .CommType = 1 AndAlso Not .CommType = 2 Then
                .CommType = 0
            End If

            ' An empty port name takes the first entry of My.Computer.Ports.SerialPortNames; with
            ' no serial ports it stays empty.
            If .Front_CommPort = "" Then
                If My.Computer.Ports.SerialPortNames.Count > 0 Then
                    .Front_CommPort = My.Computer.Ports.SerialPortNames(0)
                End If
            End If
            If .Rs_CommPort = "" Then
                If My.Computer.Ports.SerialPortNames.Count > 0 Then
                    .Rs_CommPort = My.Computer.Ports.SerialPortNames(0)
                End If
            End If
            '通信速度
            If .Rs_STP = "" Then
                ' Rs_STP is filled only when empty; a non-empty value is kept even if it is not in
                ' the PNO_STBIT list.
                chkABor = Mdi.GetParaSelectionByName("PNO_STBIT", UPV)
                If (chkABor.Length - 1 >= 0) Then
                    .Rs_STP = chkABor(0)
                End If
            End If


            chk_FCommPort = False
            chkABor = Mdi.GetParaSelectionByName("PNO_PAR", UPV)
            ' Rs_PRI is checked as an index: it is kept when 0 <= Rs_PRI < the number of PNO_PAR
            ' choices. With three choices, 2 is kept and 3 becomes 0.
            For j = 0 To chkABor.Length - 1
                If .Rs_PRI = j Then
                    chk_FCommPort = True
                    Exit For
                End If
            Next
            If Not chk_FCommPort Then
                .Rs_PRI = 0
            End If
            '通信速度
            chkParity = False
            Abor = Mdi.GetParaSelectionByName("PNO_BPS", UPV)
            ' Rs_BPS must equal one of the PNO_BPS strings exactly, otherwise the first entry is
            ' used.
            For i = 0 To Abor.Length - 1
                If .Rs_BPS = Abor(i) Then
                    chkParity = True
                End If
            Next
            If Not chkParity Then
                .Rs_BPS = Abor(0)
            End If
            .Rs_DLN = "8 bit"
            Dim retMSG As String = ""
            ' IPCheck returns its result through retMSG, and that text replaces Et_IP.
            Mdi.IPCheck(.Et_IP, retMSG)
            .Et_IP = retMSG
            Dim retVal As Integer
            ' A return of 0 means the range was read. The code takes Dnother2 as the upper bound
            ' and Abor2 as the lower, and turns every integer between into a text choice: bounds 3
            ' and 1 give "1", "2" and "3".
            retVal = Mdi.GetParamRangeByName("PNO_ADRS", Dnother2, Abor2, UPV)
            If retVal = 0 Then
                Dim Max As Integer = CType(Dnother2, Integer)
                Dim Min As Integer = CType(Abor2, Integer)
                ReDim Dnother(Max - Min)
                For i = Min To Max
                    Dnother(i - Min) = i.ToString

                Next
                chkdnother = False
                For i = 0 To Dnother.Length - 1
                    ' Addresses are compared as text, so "01" does not match "1" and is replaced
                    ' by the lowest address.
                    If .Rs_ADR = Dnother(i) Then
                        chkdnother = True
                        Exit For
                    End If
                Next
                If Not chkdnother Then
                    .Rs_ADR = Dnother(0)
                End If
                chkdnother = False
                For i = 0 To Dnother.Length - 1
                    If .Et_ADR = Dnother(i) Then
                        chkdnother = True
                        Exit For
                    End If
                Next
                If Not chkdnother Then
                    .Et_ADR = Dnother(0)
                End If
            End If
            '非変換通信のポートナンバー
            Dim portNo As Double
            ' An empty port is read as 0. Any value other than 502 that lies outside 1024 to 65535
            ' is reset to 502, so 80 becomes 502 while 8080 is kept. Non-numeric text makes the
            ' Double conversion throw.
            portNo = CType(IIf(.Et_lPort = "", "0", .Et_lPort).ToString, Double)
            If (portNo <> 502) Then
                If (portNo < 1024) OrElse (portNo > 65535) Then
                    .Et_lPort = "502"
                End If
            End If

            If .Front_CommPort_Check = "" Then
                If My.Computer.Ports.SerialPortNames.Count > 0 Then
                    .Front_CommPort_Check = My.Computer.Ports.SerialPortNames(0)
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' 通信設定の内容を他の通信設定へコピーする
    ''' </summary>
    ''' <param name="SourceCommset"></param>
    ''' <param name="PasteCommset"></param>
    Public Sub CopyCommSet(ByVal SourceCommset As IYSS_Host.uCommSet, ByRef PasteCommset As CommSetting)
        ' Copies every CommSetting field from the host's uCommSet; the reverse overload below
        ' moves them back.
        With PasteCommset
            .Front_CommPort = SourceCommset.Front_CommPort
            .Rs_CommPort = SourceCommset.Rs_CommPort
            .Rs_STP = SourceCommset.Rs_STP
            .Rs_PRI = SourceCommset.Rs_PRI
            .Rs_BPS = SourceCommset.Rs_BPS
            .Rs_DLN = SourceCommset.Rs_DLN
            .Rs_ADR = SourceCommset.Rs_ADR
            .Et_IP = SourceCommset.Et_IP
            .Et_ADR = SourceCommset.Et_ADR
            .Et_lPort = SourceCommset.Et_lPort
            .CommType = SourceCommset.CommType
            .Front_CommPort_Check = SourceCommset.Front_CommPort_Check
        End With
    End Sub

    ''' <summary>
    ''' 環境設定の内容を他の環境設定へコピーする
    ''' </summary>
    ''' <param name="SourceCommset"></param>
    ''' <param name="PasteCommset"></param>
    Public Sub CopyCommSet(ByVal SourceCommset As CommSetting, ByRef PasteCommset As IYSS_Host.uCommSet)
        PasteCommset.Front_CommPort = SourceCommset.Front_CommPort
        PasteCommset.Rs_CommPort = SourceCommset.Rs_CommPort
        PasteCommset.Rs_STP = SourceCommset.Rs_STP
        PasteCommset.Rs_PRI = SourceCommset.Rs_PRI
        PasteCommset.Rs_BPS = SourceCommset.Rs_BPS
        PasteCommset.Rs_DLN = SourceCommset.Rs_DLN
        PasteCommset.Rs_ADR = SourceCommset.Rs_ADR
        PasteCommset.Et_IP = SourceCommset.Et_IP
        PasteCommset.Et_ADR = SourceCommset.Et_ADR
        ' Only Et_lPort goes through ToString, so a Nothing value here raises an exception instead
        ' of being copied.
        PasteCommset.Et_lPort = SourceCommset.Et_lPort.ToString
        PasteCommset.CommType = SourceCommset.CommType
        PasteCommset.Front_CommPort_Check = SourceCommset.Front_CommPort_Check


    End Sub

    'コンストラクタ
    Public Sub New()
        ' Both XML files go to the local application data folder on the IsVistaLator branch and
        ' beside the executable otherwise. The default Components and Check folders follow the
        ' same split as DirSetting's constructor.
        Dim OsChk As New OSCheck
        Dim callPath As String
        callPath = Path.GetDirectoryName(Application.ExecutablePath)
        If Not OsChk.IsVistaLator Then
            DefaultComponetsPath = Path.Combine(callPath, "Components")
            SettingXMLPath = Path.Combine(callPath, "DirSetting.xml")
            CommXMLPath = Path.Combine(callPath, "CommSetting.xml")
            DefaultCheckPath = Path.Combine(callPath, "Check")
        Else
            DefaultComponetsPath = Path.Combine(OsChk.GetMyDocumentsFolder(), "Components")
            SettingXMLPath = Path.Combine(OsChk.GetLocalApplicationDataFolder(), "DirSetting.xml")
            CommXMLPath = Path.Combine(OsChk.GetLocalApplicationDataFolder(), "CommSetting.xml")
            DefaultCheckPath = Path.Combine(OsChk.GetMyDocumentsFolder(), "Check")
        End If
    End Sub
End Class
