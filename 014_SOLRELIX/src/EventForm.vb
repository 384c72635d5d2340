Imports System.Drawing

''' <summary>
''' The event editor: five event screens, each with a trigger, a flag register, back and border
''' colours and an 80 x 150 rich-text message. EventPlugin reads the controls back when it saves.
''' Every edit is also written into EventsData, which is handed to the owner, so the owner's size
''' check (EventFileSave) measures the events as edited.
''' </summary>
Public Class EventForm

    ''' <summary>
    ''' Settings file name; New looks for it in the program's own folder.
    ''' </summary>
    Private Const XML_YSSETTING As String = "YSSSetting.xml"   '設定ファイル
    Private Const XML_MAXRTFSIZE As String = "MaxRTFSize"

    ''' <summary>
    ''' Largest packed (compressed) event data in bytes, the MaxRTFSize element of YSSSetting.xml
    ''' beside the program.
    ''' </summary>
    Friend _MaxRTFSize As Integer

    ''' <summary>
    ''' Register key name of each screen's flag, indexed 0 to 4 like the controls. It is filled by
    ''' Load from the data and replaced by a drop.
    ''' </summary>
    Friend EventFlagKey(4) As String          'フラグレジスタのキー名

    Private _MyOwner As EventPlugin
    Private _eventsdata As YSSAddin.ISOLRELIX.EventData
    Private _modified As Boolean
    Private _InputMode As Boolean
    ''' <summary>
    ''' True while Load fills the controls, so the change handlers ignore the events raised by those
    ''' assignments and leave _modified alone.
    ''' </summary>
    Private _loading As Boolean

    ''' <summary>
    ''' Carries the undo and redo state of the focused message box, or False, False when no box has
    ''' the focus or the form closes.
    ''' </summary>
    Public Event ChangedUndoRedo(ByVal bCanUndo As Boolean, ByVal bCanRedo As Boolean)

    Public Sub New()
        MyBase.New()
        InitializeComponent()

        Dim doc As New System.Xml.XmlDocument
        ' With no resolver, the XmlDocument does not fetch external resources named in the file
        ' while loading it.
        doc.XmlResolver = Nothing
        doc.Load(System.IO.Path.Combine(My.Application.Info.DirectoryPath, XML_YSSETTING))
        Dim node As System.Xml.XmlNodeList = doc.DocumentElement.GetElementsByTagName(XML_MAXRTFSIZE)
        ' Every MaxRTFSize element is read, so the last one with text wins. With none, _MaxRTFSize
        ' stays 0. Text that is not a number makes CInt throw here in the constructor.
        For i As Integer = 0 To node.Count - 1
            If Not String.IsNullOrEmpty(node(i).InnerText) Then
                _MaxRTFSize = CInt(node(i).InnerText)
            End If
        Next

        ' The five screens share one handler per event. Each handler finds its screen with
        ' Array.IndexOf on the sender, so the arrays must stay in the same screen order.
        For i As Integer = 0 To 4
            AddHandler Trigger_Combo(i).SelectedIndexChanged, AddressOf Trigger_Combo_SelectedIndexChanged
            AddHandler Event_Text(i).DragEnter, AddressOf Event_Text_DragEnter
            AddHandler Event_Text(i).DragDrop, AddressOf Event_Text_DragDrop
            AddHandler Top_Pict(i).Click, AddressOf ColorPict_Click
            AddHandler Under_Pict(i).Click, AddressOf ColorPict_Click
            AddHandler Top_rich(i).TextChanged, AddressOf Top_rich_TextChanged
            AddHandler Top_rich(i).Enter, AddressOf Top_rich_Enter
            AddHandler Top_rich(i).Leave, AddressOf Top_rich_Leave
            ToolTip1.SetToolTip(Event_Text(i), My.Resources.TTip)
        Next
    End Sub

    Friend Property MyOwner() As EventPlugin
        Get
            Return _MyOwner
        End Get
        Set(ByVal value As EventPlugin)
            _MyOwner = value
        End Set
    End Property

    ''' <summary>
    ''' The form edits its own copy of the events, so edits that are not saved never reach the
    ''' host's data; the owner is given the same copy.
    ''' </summary>
    Friend Property EventsData() As YSSAddin.ISOLRELIX.EventData
        Get
            Return _eventsdata
        End Get
        Set(ByVal value As YSSAddin.ISOLRELIX.EventData)
            ' Events is replaced by a Clone of the array before the owner sees the object.
            _eventsdata = value
            _eventsdata.Events = CType(value.Events.Clone(), YSSAddin.ISOLRELIX.EventDisp())
            ' The owner gets the data only if it is already set, so MyOwner has to be assigned
            ' before EventsData.
            If Not IsNothing(_MyOwner) Then _MyOwner.EventsData = _eventsdata
        End Set
    End Property

    Friend Property Modified() As Boolean
        Get
            Return _modified
        End Get
        Set(ByVal value As Boolean)
            _modified = value
        End Set
    End Property

    ''' <summary>
    ''' True: half-width input only (IME disabled); False: IME off, as in the data sheet.
    ''' </summary>
    Friend Property InputMode() As Boolean
        Get
            Return _InputMode
        End Get
        Set(ByVal value As Boolean)
            _InputMode = value
            ' The mode is applied to all five message boxes at once.
            For i As Integer = 0 To 4
                If _InputMode Then
                    Top_rich(i).ImeMode = Windows.Forms.ImeMode.Disable
                Else
                    Top_rich(i).ImeMode = Windows.Forms.ImeMode.Off
                End If
            Next
        End Set
    End Property

    Private Sub EventForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Assigning SelectedIndex and Rtf below raises the change handlers. _loading makes them
        ' return without writing back.
        _loading = True

        ' The combo index is the EventLanguage value: English 0, Japanese 1, Chinese 2.
        LangCombo.Items.Clear()
        LangCombo.Items.Add(My.Resources.Country1)
        LangCombo.Items.Add(My.Resources.Country0)
        LangCombo.Items.Add(My.Resources.Country2)
        ' Language is used as the combo index. A value outside 0 to 2 makes the assignment throw.
        LangCombo.SelectedIndex = CInt(_eventsdata.Language)

        For i As Integer = 0 To 4
            ' The combo index is the trigger: 0 none, 1 ON, 2 OFF.
            Trigger_Combo(i).Items.Clear()
            Trigger_Combo(i).Items.Add(My.Resources.Combo1)
            Trigger_Combo(i).Items.Add(My.Resources.Combo2)
            Trigger_Combo(i).Items.Add(My.Resources.Combo3)
            Trigger_Combo(i).SelectedIndex = _eventsdata.Events(i).Trigger

            EventFlagKey(i) = _eventsdata.Events(i).FlagKey
            If Not String.IsNullOrEmpty(EventFlagKey(i)) Then
                ' The text box shows the register mark that the host returns for the key, using
                ' the owner's parameter version. With no key it stays blank.
                Event_Text(i).Text = _MyOwner.Host.GetDRegInfoByKeyname(EventFlagKey(i), _MyOwner.USE_PARA_VER).sDRegMark
            Else
                Event_Text(i).Text = ""
            End If

            ' The colours are stored as ARGB integers, so the alpha channel comes back unchanged.
            Top_Pict(i).BackColor = Color.FromArgb(_eventsdata.Events(i).BackColorARGB)
            Under_Pict(i).BackColor = Color.FromArgb(_eventsdata.Events(i).BorderColorARGB)

            _MyOwner.SetRichTextBoxNoAutoFontChange(Top_rich(i))
            Top_rich(i).BackColor = Top_Pict(i).BackColor
            ' The message box takes the swatch's back colour before the RTF is loaded.
            Top_rich(i).Rtf = _eventsdata.Events(i).TextRTF
            ' Clearing undo after loading keeps Undo from reverting the box to empty.
            Top_rich(i).ClearUndo()
        Next

        _loading = False
        ' Reset last, because handlers that ran during loading may not be the only writers of the
        ' flag.
        _modified = False
    End Sub

    ''' <summary>
    ''' Previews are drawn here rather than in Load, because RefreshPreview does nothing while the
    ''' form is not yet visible.
    ''' </summary>
    Private Sub EventForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        For i As Integer = 0 To 4
            RefreshPreview(i)
        Next
    End Sub

    Private Sub EventForm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' The tool strip with the font and colour buttons is shown only while this form is active.
        _MyOwner.isActive = True
        ToolStripEvent.Visible = True
        RaiseUndoRedo()
    End Sub

    Private Sub EventForm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        _MyOwner.isActive = False
        ToolStripEvent.Visible = False
    End Sub

    Private Sub EventForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        _MyOwner.isActive = False
        RaiseEvent ChangedUndoRedo(False, False)
    End Sub

    Private Sub LangCombo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LangCombo.SelectedIndexChanged
        If _loading Then Exit Sub
        ' The language is also handed to the owner again with the whole EventsData.
        _eventsdata.Language = CType(LangCombo.SelectedIndex, YSSAddin.ISOLRELIX.EventLanguage)
        _MyOwner.EventsData = _eventsdata
        _modified = True
    End Sub

    Private Sub Trigger_Combo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If _loading Then Exit Sub
        Dim i As Integer = Array.IndexOf(Trigger_Combo, sender)
        ' The trigger is stored as the combo index, so the item order set in Load must match the
        ' trigger values.
        _eventsdata.Events(i).Trigger = Trigger_Combo(i).SelectedIndex
        _modified = True
        RefreshPreview(i)
    End Sub

    Private Sub Event_Text_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo)) Then
            ' Only a DRegisterInfo object is accepted, as a copy. Anything else shows the no-drop
            ' cursor.
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' A register dropped from the register window becomes the event's flag, if the table marks it
    ''' as usable in events.
    ''' </summary>
    Private Sub Event_Text_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)
        If Not e.Data.GetDataPresent(GetType(YSSAddin.IYSS_Host.DRegisterInfo)) Then Exit Sub
        Dim i As Integer = Array.IndexOf(Event_Text, sender)
        Dim reg As YSSAddin.IYSS_Host.DRegisterInfo = CType(e.Data.GetData(GetType(YSSAddin.IYSS_Host.DRegisterInfo)), YSSAddin.IYSS_Host.DRegisterInfo)
        ' A register whose FLG_Event is not "1" is refused with a message, and the old flag stays.
        If reg.FLG_Event <> "1" Then
            MsgBox(My.Resources.KMsg1, MsgBoxStyle.Exclamation, Me.Text)
            Exit Sub
        End If
        EventFlagKey(i) = reg.KeyName
        Event_Text(i).Text = reg.sDRegMark
        _eventsdata.Events(i).FlagKey = reg.KeyName
        _modified = True
    End Sub

    ''' <summary>
    ''' The back colour swatch also colours the message box; the border colour is drawn on the
    ''' preview.
    ''' </summary>
    Private Sub ColorPict_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim pict As PictureBox = CType(sender, PictureBox)
        Using dlg As New ColorDialog
            dlg.Color = pict.BackColor
            ' Cancelling the dialog leaves the swatch, data and _modified unchanged.
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            pict.BackColor = dlg.Color
        End Using
        Dim i As Integer = Array.IndexOf(Top_Pict, pict)
        ' A swatch that is not in Top_Pict is taken to be in Under_Pict. Its index is then looked
        ' up there, and only the border colour changes.
        If i >= 0 Then
            Top_rich(i).BackColor = pict.BackColor
            _eventsdata.Events(i).BackColorARGB = pict.BackColor.ToArgb
        Else
            i = Array.IndexOf(Under_Pict, pict)
            _eventsdata.Events(i).BorderColorARGB = pict.BackColor.ToArgb
        End If
        _modified = True
        RefreshPreview(i)
    End Sub

    Private Sub Top_rich_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If _loading Then Exit Sub
        Dim i As Integer = Array.IndexOf(Top_rich, sender)
        ' The whole RTF is copied into the data on every keystroke.
        _eventsdata.Events(i).TextRTF = Top_rich(i).Rtf
        _modified = True
        RaiseUndoRedo()
    End Sub

    Private Sub Top_rich_Enter(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The box is remembered after it loses focus, so the font and colour buttons, which take
        ' the focus, still know which box to change.
        _activeRich = CType(sender, RichTextBox)
        RaiseUndoRedo()
    End Sub

    Private Sub Top_rich_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Leaving a box redraws its preview with the final text and reports no undo or redo, since
        ' no box has the focus.
        RefreshPreview(Array.IndexOf(Top_rich, sender))
        RaiseEvent ChangedUndoRedo(False, False)
    End Sub

    Private Sub ToolStripButtonFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonFont.Click
        Dim rich As RichTextBox = GetActiveRich()
        If IsNothing(rich) Then Exit Sub
        Using dlg As New FontDialog
            ' The dialog starts from the selection's font. SelectionFont is Nothing when the
            ' selection mixes fonts, and the dialog then keeps its default.
            If Not IsNothing(rich.SelectionFont) Then dlg.Font = rich.SelectionFont
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            rich.SelectionFont = dlg.Font
        End Using
        FormatChanged(rich)
    End Sub

    Private Sub ToolStripButtonColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripButtonColor.Click
        Dim rich As RichTextBox = GetActiveRich()
        If IsNothing(rich) Then Exit Sub
        Using dlg As New ColorDialog
            dlg.Color = rich.SelectionColor
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            rich.SelectionColor = dlg.Color
        End Using
        FormatChanged(rich)
    End Sub

    ''' <summary>
    ''' A format change does not raise TextChanged, so the message is taken over here.
    ''' </summary>
    Private Sub FormatChanged(ByVal rich As RichTextBox)
        Dim i As Integer = Array.IndexOf(Top_rich, rich)
        _eventsdata.Events(i).TextRTF = rich.Rtf
        _modified = True
        ' Focus goes back to the box, so its Enter handler and undo reporting run again.
        rich.Focus()
    End Sub

#Region "Edit menu"
    ''' <summary>
    ''' The message box that has the focus (or had it last, for the tool strip), else Nothing.
    ''' </summary>
    Private _activeRich As RichTextBox

    Private Function GetActiveRich() As RichTextBox
        Return _activeRich
    End Function

    ''' <summary>
    ''' The edit-menu commands act only on the box that has the focus right now. The tool strip uses
    ''' the last one entered.
    ''' </summary>
    Private Function GetFocusedRich() As RichTextBox
        For i As Integer = 0 To 4
            If Top_rich(i).Focused Then Return Top_rich(i)
        Next
        Return Nothing
    End Function

    Private Sub RaiseUndoRedo()
        Dim rich As RichTextBox = GetFocusedRich()
        If IsNothing(rich) Then
            RaiseEvent ChangedUndoRedo(False, False)
        Else
            RaiseEvent ChangedUndoRedo(rich.CanUndo, rich.CanRedo)
        End If
    End Sub

    Friend Sub CutClick()
        Dim rich As RichTextBox = GetFocusedRich()
        If IsNothing(rich) Then Exit Sub
        ' Cut and Copy do nothing with an empty selection, so the clipboard keeps its content.
        If rich.SelectionLength > 0 Then rich.Cut()
    End Sub

    Friend Sub CopyClick()
        Dim rich As RichTextBox = GetFocusedRich()
        If IsNothing(rich) Then Exit Sub
        If rich.SelectionLength > 0 Then rich.Copy()
    End Sub

    Friend Sub PasteClick()
        Dim rich As RichTextBox = GetFocusedRich()
        If IsNothing(rich) Then Exit Sub
        ' Paste changes the text, so TextChanged stores the new RTF and raises the undo state.
        rich.Paste()
    End Sub

    Friend Sub UndoClick()
        Dim rich As RichTextBox = GetFocusedRich()
        If IsNothing(rich) Then Exit Sub
        ' The state is raised again after Undo, because the box's CanUndo and CanRedo change with
        ' it.
        If rich.CanUndo Then rich.Undo()
        RaiseUndoRedo()
    End Sub

    Friend Sub RedoClick()
        Dim rich As RichTextBox = GetFocusedRich()
        If IsNothing(rich) Then Exit Sub
        If rich.CanRedo Then rich.Redo()
        RaiseUndoRedo()
    End Sub
#End Region

    ''' <summary>
    ''' Draws the message of event i into its preview, as EventPlugin does before asking to save.
    ''' </summary>
    Private Sub RefreshPreview(ByVal i As Integer)
        ' i is -1 when IndexOf did not find the sender.
        If i < 0 OrElse Not Me.Visible Then Exit Sub
        Dim EvtDisp As New YSSAddin.ISOLRELIX.EventDisp
        ' The preview is built from the controls, not from _eventsdata, so it shows what is on
        ' screen.
        EvtDisp.BackColorARGB = Top_Pict(i).BackColor.ToArgb
        EvtDisp.BorderColorARGB = Under_Pict(i).BackColor.ToArgb
        EvtDisp.TextRTF = Top_rich(i).Rtf
        EvtDisp.Trigger = Trigger_Combo(i).SelectedIndex

        ' CreateBMP takes the box as well as the data and returns a file path. Nothing is redrawn
        ' unless that file exists.
        Dim strFilePath As String = _MyOwner.CreateBMP(EvtDisp, Top_rich(i))
        If System.IO.File.Exists(strFilePath) Then
            With Under_pic(i)
                Dim oldImage As Image = .Image
                ' A new blank bitmap of the preview's size replaces the old image, which is
                ' disposed only after the replacement, so the control never holds a disposed
                ' image.
                .Image = New Bitmap(.Size.Width, .Size.Height)
                If Not IsNothing(oldImage) Then oldImage.Dispose()
                Using g As Graphics = Graphics.FromImage(.Image)
                    ' Bitmap keeps its file open until disposed. The Using block ends before
                    ' DeleteBMP removes the file.
                    Using bmp As New Bitmap(strFilePath)
                        g.DrawImage(bmp, 0, 0)
                    End Using
                End Using
            End With
            _MyOwner.DeleteBMP(strFilePath)
        End If
    End Sub

End Class
