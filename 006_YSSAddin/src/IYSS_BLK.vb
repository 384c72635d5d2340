Public Interface IYSS_BLK
    ReadOnly Property Name() As String
    ReadOnly Property Version() As String
    ReadOnly Property Description() As String
    Property Host() As IYSS_Host

    Sub Run()
    ReadOnly Property IsRun() As Boolean

    Property ControlFunc() As IYSS_Host.ControlFunction

    'Paramter Version 
    Property USE_PARA_VER() As String

    'Edit chemenu
    Sub Cut()
    Sub Copy()
    Sub Paste()
    Sub Undo()
    Sub Redo()

    '通信フォーム
    'SMU     '開局情報　 
    Property CommSet() As IYSS_Host.uCommSet
    Sub CommReturn(ByVal CommReceive As IYSS_Host.uCommReceive)
    Event CommRequest(ByVal uCommRequest As IYSS_Host.uCommRequest)
    Property Activate_CommunicationForm() As Boolean

    Event ChangeMonitorvalueType(ByVal MonitorType As IYSS_Host.MonitorType, ByVal MonitorvalueType As Boolean)
    Property MonitorvalueType() As Boolean

    ''' <summary>
    ''' Snapshot of the controller state for display. Load and MaxLoad are percentages, and MaxLoad
    ''' is the peak load within a control cycle. Tag1 is the file name and tag2 the program title.
    ''' </summary>
    Structure YS1700Status
        'branch status
        Dim Tag1 As String      'File name
        Dim tag2 As String      'Program title
        Dim UserPGName As String    'Debug Program Name
        Dim Load As Double      'CPU Load（％）
        Dim MaxLoad As Double   'CPU Load 制御周期最大（％）
        Dim CtlStatus As String 'Control Status

    End Structure


End Interface
