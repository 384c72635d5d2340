''' <summary>
''' Shows a modal password dialog in one of six modes, where the ShowDialog overload sets the title,
''' label, height, visible controls and text-box layout for the chosen mode and stores that mode for
''' the OK handler. The OK handler compares what was typed with a confirmation box, the preset
''' Password, a fixed literal or the md5 verifier. On success it copies the typed text into Password
''' and the checkbox into IsLowLevelPassword, and on failure or cancel it clears Password.
''' TextChanged filtering drops any character outside a fixed ASCII set and reverts to the last
''' accepted text when nothing is left.
''' </summary>
Public Class PasswordForm

    ''' <summary>
    ''' Set only by the ShowDialog overload and read by OK_Button_Click to pick the comparison, so
    ''' the base ShowDialog leaves it at its default of SetUserPGPwd.
    ''' </summary>
    Private ShowWindowtype As WindowType
    Private _Passwd As String

    ''' <summary>
    ''' Raised while the TextChanged handler rewrites Text, so the change it makes does not run the
    ''' filter again.
    ''' </summary>
    Private mblnNumCheckFlg As Boolean
    ''' <summary>
    ''' Last accepted text of the focused box, restored when filtering leaves nothing.
    ''' </summary>
    Private oldText As String
    Public Enum WindowType
        SetUserPGPwd = 0
        YS1000Initialize
        ChkUserPGPwd
        DebugMode
        UserFilePass
        ChkUserFilePass
    End Enum

    Public Property Title() As String
        Get
            Return Me.Text
        End Get
        Set(ByVal value As String)
            Me.Text = value
        End Set
    End Property
    Public Property Discription() As String
        Get
            Return Me.LabelDescription.Text
        End Get
        Set(ByVal value As String)
            Me.LabelDescription.Text = value
        End Set
    End Property
    ''' <summary>
    ''' Before showing, the value to check against in ChkUserPGPwd and ChkUserFilePass; after OK it
    ''' holds the typed text, and after a failure or cancel it is "".
    ''' </summary>
    Public Property Password() As String
        Set(ByVal value As String)
            _Passwd = value
        End Set
        Get
            Return (_Passwd)
        End Get
    End Property
    ''' <summary>
    ''' Applies to both boxes; YS1000Initialize later sets the first box to 11 inside ShowDialog,
    ''' replacing any value set here.
    ''' </summary>
    Public WriteOnly Property MaxLength() As Integer
        Set(ByVal value As Integer)
            TextBoxPassword.MaxLength = value
            TextBoxChkPwd.MaxLength = value

        End Set
    End Property

#Region "LowLevelPassword"

    Private _isLowLevelPassword As Boolean
    ''' <summary>
    ''' Seeds the checkbox in SetUserPGPwd and is overwritten from the checkbox on every successful
    ''' OK.
    ''' </summary>
    Public Property IsLowLevelPassword() As Boolean
        Get
            Return _isLowLevelPassword
        End Get
        Set(ByVal value As Boolean)
            _isLowLevelPassword = value
        End Set
    End Property

#End Region

    Public Overloads Function ShowDialog(ByVal PasswordWindowType As PasswordForm.WindowType) As System.Windows.Forms.DialogResult
        Dim PwdTitle As String = ""
        Dim PwdLabel As String = ""
        Dim WindowHeight As Integer = Me.Height
        Dim IsPwdChk As Boolean = False
        Dim IsShowPwdLbl As Boolean = False
        Dim IsShowPwdChkLbl As Boolean = False


        Dim intMovePosition As Integer = 120
        Dim PasswordPoint As System.Drawing.Point
        Dim PwdChkPoint As System.Drawing.Point


        Me.ShowWindowtype = PasswordWindowType

        ' The permission checkbox appears only when setting a user program password.
        Me.CheckBoxPermmition.Visible = (PasswordWindowType = WindowType.SetUserPGPwd)

#Region "Switch case"
        Select Case Me.ShowWindowtype
            Case WindowType.SetUserPGPwd
                'ユーザープログラムのパスワード設定
                PwdTitle = My.Resources.WINDOW_TEXT_USERPROG_PASS
                PwdLabel = My.Resources.LABEL_USERPROG_PASS


                WindowHeight = 200
                IsPwdChk = True
                IsShowPwdLbl = True
                IsShowPwdChkLbl = True

            Case WindowType.YS1000Initialize
                ' YS-1000の初期化
                PwdTitle = My.Resources.WINDOW_TEXT_YS1000INITPASSWIN
                PwdLabel = My.Resources.LABEL_YS1000INIT_PASS


                WindowHeight = 140
                Me.TextBoxPassword.MaxLength = 11

            Case WindowType.ChkUserPGPwd
                'ユーザープログラム変更時のパスワード認証
                PwdTitle = My.Resources.WINDOW_TEXT_USERPROG_PASSCHK
                PwdLabel = My.Resources.LABEL_USERPROG_PASS

                WindowHeight = 140
                IsShowPwdLbl = True

            Case WindowType.DebugMode
                ' デバックモードへの移行時
                PwdTitle = My.Resources.WINDOW_TEXT_DEBUGMODE
                PwdLabel = My.Resources.LABEL_DEBUGMODE_PASS

                WindowHeight = 140


            Case WindowType.UserFilePass
                'ユーザーファイルへのパスワード設定時
                PwdTitle = My.Resources.WINDOW_TEXT_USERFILE_PASS
                PwdLabel = My.Resources.LABEL_USERFILE_PASS

                WindowHeight = 173
                IsPwdChk = True
                IsShowPwdLbl = True
                IsShowPwdChkLbl = True


            Case WindowType.ChkUserFilePass
                '読込はじめのパスワード認証
                PwdTitle = My.Resources.WINDOW_TEXT_USERFILE_PASS
                PwdLabel = My.Resources.LABEL_USERFILE_PASS

                WindowHeight = 140
                IsShowPwdLbl = True

            ' A value outside the enum returns the default DialogResult.None without showing the
            ' form.
            Case Else
                Exit Function

        End Select
#End Region
        Me.Text = PwdTitle
        Me.LabelDescription.Text = PwdLabel
        Me.Height = WindowHeight
        Me.TextBoxChkPwd.Visible = IsPwdChk
        Me.LblPwd.Visible = IsShowPwdLbl
        Me.LblChk.Visible = IsShowPwdChkLbl

        ' Both boxes move 120 pixels right and lose 120 pixels of width, so their right edges stay
        ' put; this runs on every call and adds up on a reused instance.
        PasswordPoint.X = Me.TextBoxPassword.Location.X + intMovePosition
        PasswordPoint.Y = Me.TextBoxPassword.Location.Y

        PwdChkPoint.X = Me.TextBoxChkPwd.Location.X + intMovePosition
        PwdChkPoint.Y = Me.TextBoxChkPwd.Location.Y


        Me.TextBoxPassword.Width -= intMovePosition
        Me.TextBoxChkPwd.Width -= intMovePosition

        Me.TextBoxPassword.Location = PasswordPoint
        Me.TextBoxChkPwd.Location = PwdChkPoint

        If (PasswordWindowType = WindowType.SetUserPGPwd) Then
            Me.CheckBoxPermmition.Checked = Me.IsLowLevelPassword
        End If

        Me.TextBoxPassword.Focus()

        Return MyBase.ShowDialog()

    End Function
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim CompareResult As Boolean
        Dim txtbox As TextBox
        txtbox = Me.TextBoxPassword

        Select Case Me.ShowWindowtype
            ' Exact comparison with the Password preset by the caller.
            Case WindowType.ChkUserPGPwd
                'ユーザー・プログラム・パスワードのチェックと認証
                CompareResult = CheckInputPwd(Me.TextBoxPassword.Text, Me.Password)
                txtbox = Me.TextBoxChkPwd
            ' Setting modes only require the entry and the confirmation box to match.
            Case WindowType.SetUserPGPwd, _
                 WindowType.UserFilePass
                ' ユーザー・プログラム・パスワードの設定時の比較とユーザーファイルのパスワード設定時
                CompareResult = CheckInputPwd(Me.TextBoxPassword.Text, Me.TextBoxChkPwd.Text)
                txtbox = Me.TextBoxChkPwd
            Case WindowType.ChkUserFilePass
                'ユーザー・ファイル・パスワードのチェックと認証
                Dim md5Obj As New md5
                ' The typed text and the stored Password value are passed to the md5 verifier.
                CompareResult = md5Obj.verifyMd5Hash(Me.TextBoxPassword.Text, Me.Password)

            ' These two modes compare against fixed literals in the code.
            Case WindowType.DebugMode
                CompareResult = CheckInputPwd(Me.TextBoxPassword.Text, "Y")

            Case WindowType.YS1000Initialize
                CompareResult = CheckInputPwd(Me.TextBoxPassword.Text, "YS1000-INIT")

        End Select

        ' A mismatch closes the dialog with Cancel rather than allowing a retry.
        If CompareResult = False Then
            MsgBox(My.Resources.Resources.MSG_ERR_PASSWORD, MsgBoxStyle.Exclamation, Me.Text)
            Me.DialogResult = DialogResult.Cancel
            Me.Password = ""
            Me.Close()
            Exit Sub
        End If

        ' Only an empty password with the checkbox ticked is refused, and the dialog stays open;
        ' an empty password without it is accepted.
        If String.IsNullOrEmpty(Me.TextBoxPassword.Text) _
           And Me.CheckBoxPermmition.Checked Then
            MsgBox(My.Resources.Resources.MSG_I_PASSWORD_ISEMPTY, MsgBoxStyle.Information, Me.Text)
            Me.TextBoxPassword.Focus()
            Exit Sub
        End If

        Me.DialogResult = DialogResult.OK

        Me.Password = Me.TextBoxPassword.Text
        Me.IsLowLevelPassword = Me.CheckBoxPermmition.Checked

        Me.Close()
    End Sub
    ''' <summary>
    ''' Uses VB string inequality, which is case-sensitive under the default Option Compare Binary.
    ''' </summary>
    Private Function CheckInputPwd(ByVal InputTxt As String, ByVal CheckTxt As String) As Boolean
        ' 入力されたパスワードと保存されている文字列を比較する

        If InputTxt <> CheckTxt Then
            Return (False)
        Else
            Return (True)
        End If

    End Function


    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel

        Me.Password = ""

        Me.Close()

    End Sub


    ''' <summary>
    ''' Shared by both boxes, so oldText follows whichever box last got focus.
    ''' </summary>
    Private Sub TextBoxChkPwd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPassword.GotFocus, TextBoxChkPwd.GotFocus
        Me.oldText = DirectCast(sender, TextBox).Text
    End Sub

    ''' <summary>
    ''' Keeps only characters matching the single-character pattern, plus underscore and double
    ''' quote. For example, typing a non-ASCII character after "ab" with the caret at 2 gives "ab"
    ''' and the caret at 3, which is clamped back to 2.
    ''' </summary>
    Private Sub TextBoxPassword_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxChkPwd.TextChanged, TextBoxPassword.TextChanged
        Dim txt As TextBox
        Dim sb As New System.Text.StringBuilder
        Dim pattern As String
        Dim st As Integer


        ''アンダースコアを入力できるようにしてほしいーということなのじゃが・・

        If mblnNumCheckFlg = True Then Exit Sub

        txt = CType(sender, TextBox)

        ' Clearing the box is allowed and leaves oldText unchanged.
        If txt.Text = "" Then
            Exit Sub
        End If

        ' The caret is saved before Text is reassigned, because the assignment resets the
        ' selection.
        st = txt.SelectionStart

        pattern = "^[a-zA-Z0-9 \!\#\$\%\&\'\(\)\=\~\|\`\{\+\*\}\<\>\?\-\^\@\[\;\:\]\,\.\/\\]*$"
        For Each c As Char In txt.Text

            If System.Text.RegularExpressions.Regex.Matches(CStr(c), pattern).Count <> 0 Then
                sb.Append(System.Text.RegularExpressions.Regex.Matches(CStr(c), pattern).Item(0).Value)
            ElseIf (c.ToString.Equals("_") Or c.ToString.Equals("""")) Then
                sb.Append(c)
            End If

        Next

        mblnNumCheckFlg = True
        ' If every character was rejected, the previous accepted text comes back.
        If sb.Length = 0 Then
            txt.Text = oldText
        Else
            txt.Text = sb.ToString
        End If
        mblnNumCheckFlg = False

        ' A caret past the shortened text is clamped to its end by the TextBox.
        txt.SelectionStart = st
        Me.oldText = txt.Text

    End Sub

End Class
