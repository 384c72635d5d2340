' Dialog that asks which data to compare (parameters, events or the user program) for either a
' file comparison or a communication comparison. The window type is fixed by the constructor. When
' OK is pressed, the chosen compare type and the window type are sent out through OK_Btn_Click
' before the dialog closes. The host form must be assigned through Mdi first, since Load and OK
' may call into it and closing always does; closing also clears the host's reference to this
' dialog.
Imports VELNORIA.CompareForm.CmpTypes
Imports VELNORIA.CompareForm.WindowType

Public Class CompareForm
    ''' <summary>
    ''' Host form; FormClosed always dereferences it, and OK reads the programming type from it, so
    ''' it must be set before the form is shown.
    ''' </summary>
    Private _mdi As MDIParent

#Region "2.DataTypes"

#Region "2_1.Enumration"
    Public Enum WindowType As Integer
        FileCompare
        CommCompare
    End Enum

    Friend Enum BaseCompare As Integer
        ToolData = 0
        CmpData = 1
    End Enum

    Friend Enum Errtype As Integer
        NoErr
        Warn
        Err
    End Enum

    Friend Enum Paratype As Integer
        typenosetting = -1
        TypeIn = 0
        TypePara = 1
    End Enum

    Friend Enum ErrParaMode As Integer
        NoToolData = 0
        NoCmpData = 1
    End Enum
#End Region

#Region "2_2.Structures"
#End Region

#Region "2_4.Delegate"
#End Region

#Region "2_5.Constants"

    Friend Enum SysParatype As Integer
        Usage = 0
        Type = 1
        Power = 2
        Scard = 3
        Comm1 = 4
        Comm2 = 5
        FM = 6
        HMAN = 7
        CASEE = 8
        COAT = 9
        TOKU = 10
        MCU_VER = 11
        DCU_VER = 12
        PARA_VER = 13
        COMP_VER = 14
        USRPGNAME = 15
        USE_PARA_VER = 16
        USE_COMP_VER = 17
        CSA = 18
    End Enum
#End Region

#Region "2_6.PUmponents"
#End Region

#Region "2_8.StaticVariables"
    ''' <summary>
    ''' OK_Button_Click picks Para, Evt, UsrPg_Txt or UsrPg_Mdl; cnvPara is not set there.
    ''' </summary>
    Public Enum CmpTypes
        Para
        Evt
        UsrPg_Txt
        UsrPg_Mdl
        cnvPara
    End Enum
#End Region

#End Region

#Region "3.Event Procedures"
#End Region

#Region "4.Property Procedures"
    Public Property Mdi() As MDIParent
        Get
            Return _mdi
        End Get
        Set(ByVal value As MDIParent)
            _mdi = value
        End Set
    End Property

    ''' <summary>
    ''' UserProg使用可能設定
    ''' </summary>
    ''' <remarks></remarks>
    Public Property UsrPGEnabled() As Boolean
        Get
            ' Mirrors the third radio button's Enabled state; Load may switch it off again for a
            ' file comparison.
            UsrPGEnabled = RadioButton3.Enabled
        End Get
        Set(ByVal Value As Boolean)
            RadioButton3.Enabled = Value
        End Set
    End Property

#End Region

#Region "5.Constants 5.Constants 5.Constants 5.Constants 5.Constants 5.Constants"
#End Region

#Region "6.Methods"

    ''' <summary>
    ''' The window type is fixed here and handed back unchanged with OK_Btn_Click.
    ''' </summary>
    Public Sub New(ByVal CompareType As WindowType)
        '上記呼び出しはデザイナーで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        _ShowType = CompareType
    End Sub

#Region "#ClickEven#"
    Private Sub CompareForm_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        ' Load can only narrow access: a button that is already enabled stays enabled for file
        ' comparison only when IsPasswordLowLevel returns False.
        If UsrPGEnabled = True And _ShowType = WindowType.FileCompare Then
            RadioButton3.Enabled = Not Mdi.IsPasswordLowLevel(True, "")
        End If
    End Sub
#End Region

#End Region

    ''' <summary>
    ''' 実行ボタン押下時
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OK_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles OK_Button.Click

        ' Select Case True takes the first checked radio button. If none is checked, or the
        ' programming type is neither Text nor Modules, _CmpType keeps its previous value, which
        ' is Para on first use.
        Select Case True
            Case RadioButton1.Checked
                _CmpType = Para
            Case RadioButton2.Checked
                _CmpType = Evt
            Case RadioButton3.Checked
                If _mdi.GetProgramingType = ProgramType.Text Then
                    _CmpType = CmpTypes.UsrPg_Txt
                ElseIf _mdi.GetProgramingType = ProgramType.Modules Then
                    _CmpType = CmpTypes.UsrPg_Mdl
                End If
        End Select


        ' The event is raised before DialogResult is set and the form closes, so handlers run
        ' while the dialog is still open.
        RaiseEvent OK_Btn_Click(_CmpType, _ShowType)
        Me.DialogResult = Windows.Forms.DialogResult.OK


        Me.Close()
    End Sub

    ''' <summary>
    ''' Cancel Button Clickでフォームクローズ
    ''' </summary>
    ''' <param name="sender">Cancel_Button_Clickサブルーチンを呼び出したオブジェクト</param>
    ''' <param name="e">呼び出し時に渡された引数</param>
    Private Sub Cancel_Button_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    Private Sub CompareForm_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Runs on every close, whether by OK or Cancel, and releases the host's reference to this
        ' dialog.
        Mdi._CompareForm = Nothing
    End Sub


    Private _CmpType As CmpTypes
    Private _ShowType As WindowType

    Friend Event OK_Btn_Click(ByVal CmpType As CmpTypes, ByVal ShowType As WindowType)

End Class
