' Provides a dialog that shows one register's mark and its current value, and lets the user edit
' that value as a number. When the update button is pressed and the text validates, it raises
' WriteMonitorValue with the text. The caller must set RegInfo, SetRegisterData and Host before
' the form loads, because Load reads the first two and the key-press check calls into Host. The
' text box starts disabled and is enabled again only through ResetTxt. The key handlers and
' TextChanged reduce typed or pasted input to a numeric form.
Imports YSSAddin

Public Class DataSetWindow
    Private Dtype As IYSS_Host.DRegisterInfo
    Private _SetData As String
    Private _RegInfo As IYSS_Host.DRegisterInfo
    Private _ComboString As String()
    Private ReturnData As String
    Private _Host As IYSS_Host
#Region "---------- 変数 ----------"
    ''' <summary>
    ''' Set by KeyDown when Ctrl+X, C, V or Z is pressed, so that KeyPress skips the host check for
    ''' that keystroke; any other key clears it.
    ''' </summary>
    Private blnKeyCtrlFlg As Boolean
    ''' <summary>
    ''' Guards TextChanged against running again while it writes the filtered text back into the
    ''' box.
    ''' </summary>
    Private blnNumCheckFlg As Boolean
    ''' <summary>
    ''' Narrow on double-byte systems, so full-width characters are converted to half-width; None
    ''' elsewhere.
    ''' </summary>
    Private _StrConv As VbStrConv
#End Region
    '値の書き込み要求イベントの定義
    Public Event WriteMonitorValue(ByVal strMonitorValue As String)

    Public WriteOnly Property SetRegisterData() As String
        Set(ByVal Value As String)
            _SetData = Value
        End Set
    End Property
    Public Property RegInfo() As IYSS_Host.DRegisterInfo
        Get
            Return _RegInfo
        End Get
        Set(ByVal Value As IYSS_Host.DRegisterInfo)
            _RegInfo = Value
        End Set
    End Property

    Public Property Host() As IYSS_Host
        Get
            Return _Host
        End Get
        Set(ByVal value As IYSS_Host)
            _Host = value
        End Set
    End Property

    Public Property UpBtnEnabled() As Boolean
        Get
            Return Button1.Enabled
        End Get
        Set(ByVal value As Boolean)
            Me.Button1.Enabled = value
        End Set
    End Property
    Private Sub ButtonUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Invalid text keeps the dialog open and selects the text for retyping; valid text is
        ' passed to subscribers as typed, not converted to a number.
        If CheckInputStr(Me.TextBoxData.Text) = False Then
            MsgBox(My.Resources.MSG_DO_InputNumeric, MsgBoxStyle.Exclamation, Me.Text)
            Me.TextBoxData.SelectAll()
            Me.TextBoxData.Focus()
        Else
            RaiseEvent WriteMonitorValue(Me.TextBoxData.Text)
        End If
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub DataSetWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label1.Text = _RegInfo.sDRegMark
        TextBoxData.Text = _SetData


        '半角変換
        If SystemInformation.DbcsEnabled Then
            _StrConv = VbStrConv.Narrow
        Else
            _StrConv = VbStrConv.None
        End If

        ' The value cannot be edited right after loading; ResetTxt is what enables the box.
        TextBoxData.Enabled = False

    End Sub

    Private Sub DataSetWindow_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        With Me.TextBoxData
            .Focus()
            .SelectAll()
        End With

    End Sub

    ''' <summary>
    ''' キーが押し下げられたときに発生するイベントです。
    ''' </summary>
    Private Sub TextBoxData_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        '切り取り、コピー、貼り付け、取り消しが行われていればフラグON
        Select Case e.KeyCode
            ' Ctrl with any of these keys marks a clipboard or undo action; without Ctrl, the flag
            ' keeps its previous value.
            Case Is = Keys.X, Keys.C, Keys.V, Keys.Z
                If e.Control Then
                    blnKeyCtrlFlg = True
                End If
            Case Else
                blnKeyCtrlFlg = False
        End Select

    End Sub

    ''' <summary>
    ''' キーが押され文字が入力されたときに発生するイベントです。
    ''' </summary>
    Private Sub TextBoxData_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If blnKeyCtrlFlg = True Then
            Exit Sub
        End If

        '通常チェック
        Dim sts As Integer
        Dim rt As Integer
        Dim DefaultType As Integer

        'チェックタイプをセット
        sts = 0
        DefaultType = 6


        ' The host judges the key code against the current text and selection; a return of 0 means
        ' the character is rejected, so Handled suppresses it.
        rt = Host.NumKeyPressCheck(Asc(e.KeyChar), IYSS_Host.InputType.Num_BS_Minus_Piriod, TextBoxData.Text, TextBoxData.SelectionStart, TextBoxData.SelectionLength, sts, DefaultType)
        If rt = 0 Then
            e.Handled = True
            Exit Sub
        End If

    End Sub

#Region "テキスト変更イベント"
    ''' <summary>
    ''' テキストが変更された時に発生するイベントです。半角に変換する。
    ''' </summary>
    Private Sub TextBoxData_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If (blnNumCheckFlg = True) Then
            Return
        End If

        Dim sb As New System.Text.StringBuilder

        ' Keeps digits, periods and minus signs; Char.IsDigit also accepts full-width digits,
        ' which StrConv narrows, so on a double-byte system '１２' becomes '12'.
        For Each c As Char In TextBoxData.Text
            If Char.IsDigit(c) Or c = "." Or StrConv(c, _StrConv) = "-" Then
                sb.Append(StrConv(c, _StrConv))
            End If
        Next

        ' The caret position is saved first because rewriting Text would otherwise move the caret.
        Dim position As Integer = Me.TextBoxData.SelectionStart
        blnNumCheckFlg = True
        ' If nothing survives the filter, or the box is empty, the text is left as it is rather
        ' than cleared.
        If Not (sb.Length = 0 Or CType(sender, TextBox).Text = "") Then
            CType(sender, TextBox).Text = StrConv(sb.ToString, _StrConv)
        End If
        blnNumCheckFlg = False

        Me.TextBoxData.SelectionStart = position

    End Sub

#End Region

    '未入力なら元に戻し,入力されていれば値をセット
    Public Sub ResetTxt(Optional ByVal setValue As String = "")
        TextBoxData.Enabled = True
        ' An empty setValue reverts the box's last edit through Undo; otherwise the given value
        ' replaces the text.
        If setValue = "" Then
            TextBoxData.Undo()
        Else
            TextBoxData.Text = setValue
        End If
        TextBoxData.SelectAll()

    End Sub


    ''' <summary>
    ''' Accepts text only if it is nonempty, passes IsNumeric, and neither starts nor ends with a
    ''' period: '1.5' passes, while '.5' and '5.' fail.
    ''' </summary>
    Private Function CheckInputStr(ByVal InputStr As String) As Boolean
        If InputStr = "" Then
            Return False
        ElseIf IsNumeric(InputStr) = False Then
            Return False
        ElseIf InputStr(0) = "." Or InputStr(InputStr.Length - 1) = "." Then
            Return False
        Else
            Return True
        End If
    End Function

End Class
