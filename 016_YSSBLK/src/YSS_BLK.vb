#Region " Source Code Information "
'#############################################################################################
'　機能： ブロック監視機能（LAN通信）
' ##############################################################################################
#End Region

Imports System.Reflection
Imports System.ComponentModel
Imports System.ComponentModel.Design

'名前空間
#Region " Class 定義 "
''******************************************************************
'' <クラス>
''       YSS_BLK
'' <機能2>
''       ブロックの基機能
''       プロパティ、メソッドが定義されています
''******************************************************************
Public Class YSS_BLK
    Implements YSSAddin.IYSS_BLK

    ''***************************************************************************************************
    '' パラメータ格納用構造体定義
    ''***************************************************************************************************
    Structure ParamData
        ''' <summary>
        ''' Identifies this parameter entry by name, separately from the numeric ParamNo.
        ''' </summary>
        Public KeyName As String
        Public [ParamNo] As Integer   ' 番号
        Public Mark As String           ' マーク
        Public Name As String           ' 項目
        Public Ctl As String            ' 制御名称
        Public [Link] As Boolean   ' 連動
        ''' <summary>
        ''' The 0 value means the entry is hidden; any value from 1 up names the monitor line it is
        ''' shown on.
        ''' </summary>
        Public [Monitor] As Integer ' 監視のﾗｲﾝNo(0:非表示 1以降：ライン番号）
        Public [Line] As Integer   ' 表示するライン
        ''' <summary>
        ''' DRegNumFrom and DRegNumTo give the first and last D register tied to this parameter, so
        ''' a single parameter can span a range of registers.
        ''' </summary>
        Public [DRegNumFrom] As Integer    ' 関連するDレジスタ(from)
        Public [DRegNumTo] As Integer    ' 関連するDレジスタ（TO)
        ''' <summary>
        ''' DataType decides which of the two value fields applies: Data holds the text form and
        ''' nData holds the numeric form.
        ''' </summary>
        Public DataType As YSSAddin.IYSS_Host.TE_PARA_TYPE          ' 数値/文字
        Public [Data] As String         ' データ（文字列）
        Public [nData] As Integer       ' データ（数値）
        ''' <summary>
        ''' TE_PARA_DP says whether the value is displayed with a decimal point, and DP_Num says how
        ''' many decimal digits to show.
        ''' </summary>
        Public [TE_PARA_DP] As YSSAddin.IYSS_Host.TE_PARA_DP          ' 小数表示するか
        Public [DP_Num] As Integer      ' 小数ケタ数
        ''' <summary>
        ''' ScalingHi and ScalingLo are the upper and lower ends of the scaling range, read
        ''' according to ScalingType.
        ''' </summary>
        Public ScalingHi As Single
        Public ScalingLo As Single
        Public [ScalingType] As YSSAddin.IYSS_Host.TE_PARA_SCALE
        ''' <summary>
        ''' EditingFlg marks an entry the user is currently editing; IsFloat marks a value held as
        ''' floating point rather than integer.
        ''' </summary>
        Public [EditingFlg] As Boolean
        Public [IsFloat] As Boolean
    End Structure

    ''' <summary>
    ''' Holds only the monitor form from the most recent Run; each Run replaces it, and the
    ''' FormClosed and Activated handlers compare against this reference.
    ''' </summary>
    Private _blockMonitorForm As BlockMonitorForm  ' ブロック・モニタ・フォーム
    Private _controlfunc As YSSAddin.IYSS_Host.ControlFunction
    ''' <summary>
    ''' Starts at 1, and only the CycleSecond property reads or changes it; Run does not pass it on
    ''' to the form.
    ''' </summary>
    Private _intCycleSecond As Integer = 1          ' サンプリング間隔
    Private _commset As YSSAddin.IYSS_Host.uCommSet
    Private _host As YSSAddin.IYSS_Host
    ''' <summary>
    ''' Run sets this to True, and it goes back to False only when the form held in
    ''' _blockMonitorForm closes; IsRun exposes it to the host.
    ''' </summary>
    Private _isRun As Boolean = False
    Private _USE_PARA_VER As String
    ''' <summary>
    ''' Kept here even when no form exists, so the setter can pass the value on to an open monitor
    ''' form.
    ''' </summary>
    Private _Activate_CommunicationForm As Boolean
    ''' <summary>
    ''' The MonitorvalueType setter writes this field and then raises ChangeMonitorvalueType with
    ''' it.
    ''' </summary>
    Private _MonitorvalueType As Boolean ' モニタバリューを表示用で表示する場合true

    ''****************************************************************************************************
    '' パラメータデータ
    ''****************************************************************************************************
    Private _parameterdata() As ParamData


    ''' <summary>
    ''' Gives the block's display text by reading the AssemblyTitleAttribute of the assembly this
    ''' code runs in.
    ''' </summary>
    Public ReadOnly Property Description() As String Implements YSSAddin.IYSS_BLK.Description
        Get
            ' GetExecutingAssembly returns the assembly holding this class, so Description, Name
            ' and Version all describe the add-in rather than the host program.
            Dim asm As Assembly = Assembly.GetExecutingAssembly
            Dim atr As System.Reflection.AssemblyTitleAttribute = _
                CType(Attribute.GetCustomAttribute(asm, GetType(AssemblyTitleAttribute)), _
                      AssemblyTitleAttribute)
            Return atr.Title
        End Get
    End Property

    '＜プロパティ＞****************************************
    ''=======================================================
    '' <機能>
    ''       Hostプロパティ
    '' <引数>
    '' 
    '' <返り値>
    ''   ブロックのホスト
    ''=======================================================
    Public Property Host() As YSSAddin.IYSS_Host Implements YSSAddin.IYSS_BLK.Host
        Get
            Return _host
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host)
            _host = value
        End Set
    End Property

    Public ReadOnly Property Name() As String Implements YSSAddin.IYSS_BLK.Name
        Get
            Dim asm As Assembly = Assembly.GetExecutingAssembly
            ' ManifestModule.Name is the file name of the module, including its extension, not the
            ' assembly's display name.
            Return asm.ManifestModule.Name
        End Get
    End Property

    Public ReadOnly Property Version() As String Implements YSSAddin.IYSS_BLK.Version
        Get
            Dim asm As Assembly = Assembly.GetExecutingAssembly
            Dim asmName As AssemblyName = asm.GetName
            Return asmName.Version.ToString
        End Get
    End Property

    ''' <summary>
    ''' Read-only from outside: Run and the FormClosed handler are the only places that change the
    ''' value.
    ''' </summary>
    Public ReadOnly Property IsRun() As Boolean Implements YSSAddin.IYSS_BLK.IsRun
        Get
            Return _isRun
        End Get
    End Property

    ''=======================================================
    '' <機能>
    ''       リンクできるか、ブロックコーナに表示できるか
    ''       のプロパティセットおよび参照をする
    '' <引数>
    ''       セット 　値
    '' <返り値>
    ''       リード     ・・・可
    ''=======================================================
    Public Property ControlFunc() As YSSAddin.IYSS_Host.ControlFunction Implements YSSAddin.IYSS_BLK.ControlFunc
        Get
            ' Run copies this value into the form. BlockMonitor_Activated compares it with the
            ' form's value each time the form is activated and re-initialises the form when they
            ' differ.
            Return _controlfunc
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.ControlFunction)
            _controlfunc = value
        End Set
    End Property

    ''=======================================================
    '' <機能>
    ''       パラメータバージョンのプロパティセットおよび参照をする
    '' <引数>
    ''       セット 　値
    '' <返り値>
    ''       リード     ・・・可
    ''=======================================================
    Public Property USE_PARA_VER() As String Implements YSSAddin.IYSS_BLK.USE_PARA_VER
        Get
            ' Run passes this value to the monitor form. Setting it afterwards does not update a
            ' form that is already open.
            Return _USE_PARA_VER
        End Get
        Set(ByVal value As String)
            _USE_PARA_VER = value
        End Set
    End Property

    ''=======================================================
    '' <機能>
    ''       サンプリング間隔のプロパティセットおよび参照をする
    '' <引数>
    ''       CycleSecond 　値
    '' <返り値>
    ''       VB.Netに内置されるインテグレータ
    ''=======================================================
    Public Property CycleSecond() As Integer
        Get
            ' The unit is seconds, going by the field comment; no code here checks whether the
            ' value is zero or negative.
            Return _intCycleSecond
        End Get
        Set(ByVal value As Integer)
            _intCycleSecond = value
        End Set
    End Property

    Public Property CommSet() As YSSAddin.IYSS_Host.uCommSet Implements YSSAddin.IYSS_BLK.CommSet
        Get
            ' Run hands the form this value as it is when Run is called, so a later set does not
            ' reach a form that is already open.
            Return _commset
        End Get
        Set(ByVal value As YSSAddin.IYSS_Host.uCommSet)
            _commset = value
        End Set
    End Property

    '' To Activate CommunicationForm 
    Public Property Activate_CommunicationForm() As Boolean Implements YSSAddin.IYSS_BLK.Activate_CommunicationForm
        Get
            Return _Activate_CommunicationForm
        End Get
        Set(ByVal value As Boolean)
            _Activate_CommunicationForm = value

            '' if you want to send data when BlockMonitor is shown, you have to keep  CommunicationForm.
            If Not IsNothing(_blockMonitorForm) Then
                ' Passes the new flag straight to an open form, because the form needs it while it
                ' is shown, not only when it is created.
                _blockMonitorForm.Activate_CommunicationForm = _Activate_CommunicationForm
            End If

        End Set

    End Property

    ''=============================================================== 
    '' VB.Netでメソのオーバローデングは Overloads, Shadowsキーワード
    '' で実現する。ここのオーバローデングは完全に継承しないから、
    '' Shadowsを使用する
    '' <機能>
    ''      コピー
    '' <引数>
    ''      　
    '' <返り値>
    ''
    ''===============================================================        
    Public Shadows Sub Copy() Implements YSSAddin.IYSS_BLK.Copy

    End Sub

    ''=============================================================== 
    '' VB.Netでメソのオーバローデングは Overloads, Shadowsキーワード
    '' で実現する。ここのオーバローデングは完全に継承しないから、
    '' Shadowsを使用する
    '' <機能>
    ''      切り取り
    '' <引数>
    ''      　
    '' <返り値>
    ''
    ''=============================================================== 
    Public Shadows Sub Cut() Implements YSSAddin.IYSS_BLK.Cut

    End Sub

    ''===============================================================         
    '' VB.Netでメソのオーバローデングは Overloads, Shadowsキーワード
    '' で実現する。ここのオーバローデングは完全に継承しないから、
    '' Shadowsを使用する
    '' <機能>
    ''      貼り付け
    '' <引数>
    '' 
    '' <返り値>
    ''
    ''===============================================================
    Public Shadows Sub Paste() Implements YSSAddin.IYSS_BLK.Paste

    End Sub

    ''===============================================================
    '' VB.Netでメソのオーバローデングは Overloads, Shadowsキーワード
    '' で実現する。ここのオーバローデングは完全に継承しないから、
    '' Shadowsを使用する
    '' <機能>
    ''      やり直す
    '' <引数>
    '' 
    '' <返り値>
    ''
    ''=============================================================== 
    Public Shadows Sub Redo() Implements YSSAddin.IYSS_BLK.Redo

    End Sub

    ''===============================================================
    '' VB.Netでメソのオーバローデングは Overloads, Shadowsキーワード
    '' で実現する。ここのオーバローデングは完全に継承しないから、
    '' Shadowsを使用する
    '' <機能>
    ''      戻す
    '' <引数>
    '' 
    '' <返り値>
    ''
    ''===============================================================        
    Public Shadows Sub Undo() Implements YSSAddin.IYSS_BLK.Undo

    End Sub

    ''=============================================================== 
    '' VB.Netでメソのオーバローデングは Overloads, Shadowsキーワード
    '' で実現する。ここのオーバローデングは完全に継承しないから、
    '' Shadowsを使用する
    '' <機能>
    ''      実行
    '' <引数>
    '' 
    '' <返り値>
    ''
    ''=============================================================== 
    Shadows Sub Run() Implements YSSAddin.IYSS_BLK.Run
        ' Each call makes a new form. An earlier form that is still open stays open, but it no
        ' longer changes IsRun when it closes.
        _blockMonitorForm = New BlockMonitorForm()

        ' The handler is attached before Show so that closing the current window sets IsRun
        ' back to False.
        AddHandler _blockMonitorForm.FormClosed, AddressOf blickmonitor_FormClosed
        ' Activated is used to bring the form's ControlFunc back in line with the block's
        ' ControlFunc whenever the user returns to the window.
        AddHandler _blockMonitorForm.Activated, AddressOf BlockMonitor_Activated

        ' Set before Show, so IsRun already reads True while the form is loading.
        _isRun = True
        With _blockMonitorForm
            ' The host object becomes the MDI parent, so at run time it has to be a Form that acts
            ' as an MDI container, or this assignment fails.
            .MdiParent = Host

            ''***************************************************************************
            ''必要的参数传递到子窗口。
            '' CommSet
            '' ControlFunc
            '' USE_PARA_VER 
            ''***************************************************************************
            .CommSet = CommSet
            ' ControlFunc, USE_PARA_VER and MyOwner are all set before Show, so the form has them
            ' during its load and first display.
            .ControlFunc = _controlfunc
            .USE_PARA_VER = _USE_PARA_VER
            ' Gives the form a reference back to this block instance.
            .MyOwner = Me
            ' Shows the form modelessly, so Run returns right away, while the form is still open.
            .Show()
        End With
    End Sub

    Private Sub BlockMonitor_Activated(ByVal sender As Object, ByVal e As System.EventArgs)
        ' A guard for activation that happens before a form has been assigned to the field.
        If Not IsNothing(_blockMonitorForm) Then
            ' Re-initialises only when the value has changed. If ControlFunc was not set again
            ' after Run, activating the form does no extra work.
            If ControlFunc <> _blockMonitorForm.ControlFunc Then
                With _blockMonitorForm
                    .ControlFunc = ControlFunc
                    ' Init_Form runs after the new ControlFunc has been assigned, so the form
                    ' rebuilds itself using the updated value.
                    _blockMonitorForm.Init_Form()
                End With
            End If
        End If
    End Sub

#Region "CommRequest Event Definition"
    ' YSS_BLK側公開
    '   イベントハンドラの定義
    '   イベントの定義
    '   イベントハンドラの追加・削除
    Public Event CommRequest(ByVal CommRequest As YSSAddin.IYSS_Host.uCommRequest) Implements YSSAddin.IYSS_BLK.CommRequest
#End Region

    ''=============================================================== 
    '' <機能>
    ''       CommRequestの内容を通信する
    ''=============================================================== 
    Public Sub CommRequested(ByVal CommRequest As YSSAddin.IYSS_Host.uCommRequest)
        ' すべてのイベントハンドラを呼び出す     
        RaiseEvent CommRequest(CommRequest)
        'ステータスバータイマーリセット、通信中グァ引く
        Me.Host.SetCommStatusICON(_blockMonitorForm.CommStatusToolStripStatusLabel, _
                                  YSSAddin.IYSS_Host.CommStatusICON.CommStatus_ON)
    End Sub

    ''=============================================================== 
    '' <機能>
    ''      通信結果
    '' <引数>
    ''
    '' <返り値>
    ''
    ''=============================================================== 
    Public Shadows Sub CommReturn(ByVal CommReceive As YSSAddin.IYSS_Host.uCommReceive) Implements YSSAddin.IYSS_BLK.CommReturn
        ' Passes the received data on to the current form. Run must have created a form first, or
        ' _blockMonitorForm is Nothing here.
        _blockMonitorForm.BlockMonitorForm_CommReturn(CommReceive)
    End Sub

    ''' <summary>
    ''' FORM外部でクローズなど
    ''' </summary>
    Private Shadows Sub blickmonitor_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs)
        ' Because of the sender check, only closing the newest form resets IsRun; closing an older
        ' form left over from an earlier Run does not.
        If sender Is _blockMonitorForm Then
            _isRun = False
        End If
    End Sub

#Region "ChangeMonitorvalueType Event Definition"
    ' YSS_BLK側公開
    '   イベントハンドラの定義
    '   イベントの定義
    '   イベントハンドラの追加・削除
    Public Event ChangeMonitorvalueType(ByVal DefaultType As YSSAddin.IYSS_Host.MonitorType, ByVal value As Boolean) Implements YSSAddin.IYSS_BLK.ChangeMonitorvalueType

    ''' <summary>
    ''' The getter just returns the stored flag, while the setter stores it and notifies listeners
    ''' through the ChangeMonitorvalueType event.
    ''' </summary>
    Public Shadows Property MonitorvalueType() As Boolean Implements YSSAddin.IYSS_BLK.MonitorvalueType
        Get
            Return _MonitorvalueType
        End Get
        Set(ByVal value As Boolean)
            ' The event is raised on every set, even when the value is unchanged, and it
            ' always reports MonitorType.BlockMonitor as the default type.
            _MonitorvalueType = value
            '   イベントの呼び出し
            RaiseEvent ChangeMonitorvalueType(YSSAddin.IYSS_Host.MonitorType.BlockMonitor, _MonitorvalueType)

        End Set
    End Property

#End Region


End Class
#End Region
