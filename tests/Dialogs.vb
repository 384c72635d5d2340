''' <summary>
''' Answers the modal windows (message boxes, dialogs) that the program opens while a test drives it: each queued
''' answer is applied, in order, to the next modal form that shows (not a see-through one, which the user cannot answer,
''' such as the form that an event picture is captured from). The caption of each answered form is kept.
''' </summary>
Public Module Dialogs

    Private ReadOnly _answers As New Queue(Of Action(Of Form))
    Private ReadOnly _seen As New HashSet(Of Form)
    Private WithEvents _timer As New Timer With {.Interval = 50}
    Public ReadOnly Captions As New List(Of String)

    ''' <summary>Queues answers for the next modal forms.</summary>
    Public Sub Answer(ParamArray answers As Action(Of Form)())
        For Each a As Action(Of Form) In answers
            _answers.Enqueue(a)
        Next
        Captions.Clear()
        _timer.Start()
    End Sub

    ''' <summary>
    ''' Drops the answers a test left unused (a fresh main window starts with none) and disposes the closed modal forms
    ''' (Mono's finalizer of an undisposed form with an owner fails at process exit).
    ''' </summary>
    Public Sub Reset()
        _timer.Stop()
        _answers.Clear()
        Captions.Clear()
        For Each f As Form In _seen.ToList()
            If f.Visible Then Continue For
            f.Dispose()
            _seen.Remove(f)
        Next
    End Sub

    ''' <summary>An answer that closes the form with the given result (Yes/No/OK/Cancel of a message box).</summary>
    Public Function Press(result As DialogResult) As Action(Of Form)
        Return Sub(f) f.DialogResult = result
    End Function

    ''' <summary>
    ''' An answer for a file dialog: types the path into its file-name box and presses its Open/Save button (after this
    ''' answer returns, so that a question it raises, e.g. replace the file, is answered by the next one).
    ''' </summary>
    Public Function ChooseFile(path As String) As Action(Of Form)
        Return Sub(f)
                   f.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   f.BeginInvoke(Sub() f.AcceptButton.PerformClick())
               End Sub
    End Function

    ''' <summary>True when every queued answer was used.</summary>
    Public ReadOnly Property AllAnswered As Boolean
        Get
            Return _answers.Count = 0
        End Get
    End Property

    Private Sub Tick(sender As Object, e As EventArgs) Handles _timer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal OrElse Not f.Visible OrElse f.Opacity = 0 OrElse _seen.Contains(f) Then Continue For
            _seen.Add(f)
            If _answers.Count = 0 Then
                f.DialogResult = DialogResult.Cancel
                Continue For
            End If
            Captions.Add(f.Text)
            _answers.Dequeue().Invoke(f)
        Next
        If _answers.Count = 0 Then _timer.Stop()
    End Sub

End Module
