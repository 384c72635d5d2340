''' <summary>
''' Dialog that edits a communication cycle in whole seconds between 1 and 3600. The caller sets
''' CycleSecond before showing it, and the load handler copies that value into the text box. Key
''' presses are filtered through MDIParent.NumKeyPressCheck. OK validates the text and, only when it
''' is valid, stores it back in CycleSecond and closes with DialogResult.OK.
''' </summary>
Public Class CommCycle

    Private _CycleSecond As Integer

    Public Property CycleSecond() As Integer
        Get
            Return _CycleSecond
        End Get
        Set(ByVal value As Integer)
            _CycleSecond = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim cycle As Integer

        If Trim(TextBoxCycle.Text).Length = 0 Then
            Exit Sub
        End If

        '入力された周期
        cycle = CInt(Math.Max(0, Math.Min(Val(TextBoxCycle.Text), 3601)))

        '入力チェック
        If 1 <= cycle And cycle <= 3600 Then
        Else
            MsgBox(My.Resources.MSG_CommCycle, MsgBoxStyle.Exclamation, Me.Text)
            With Me.TextBoxCycle
                .SelectAll()
                .Focus()
            End With
            Exit Sub
        End If


        CycleSecond = cycle
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub CommCycle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An unset CycleSecond shows as 0, which OK would reject.
        TextBoxCycle.Text = _CycleSecond.ToString

    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' テキストボックスに入力できる文字を制限する
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    Private Sub TextBoxCycle_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxCycle.KeyPress
        Dim mainform As New MDIParent
        Dim ret As Integer

        ret = mainform.NumKeyPressCheck(Asc(e.KeyChar), YSSAddin.IYSS_Host.InputType.Num_BS, TextBoxCycle.Text, _
                                        TextBoxCycle.SelectionStart, TextBoxCycle.SelectionLength, -1, 0)

        If ret = 0 Then
            '入力されたキー文字に対する処理は行わない
            e.Handled = True
        End If
    End Sub
End Class
