''' <summary>
''' A dialog form that lets the user pick one of four check actions with radio buttons and reports
''' the choice as a number from EnumCheckWindow. The constructor collects the four buttons into an
''' array. The OK handler scans that array, stores the first checked button's Tag in SelectCheck,
''' sets OKClosed and closes the form, so the caller can read RadioSelect and OKClosed afterwards.
''' On load, menu items suited to this screen are enabled or disabled. Closing and help requests are
''' passed to the owner through the CheckSupport_Close and HelpFileOpen events.
''' </summary>
Public Class SelectCheckWindow

    ''' <summary>
    ''' 選択されたラジオボタンの値を返します。
    ''' </summary>
    ''' <returns>EnumCheckWindowの整数（1ならEnumCheckWindow.StartCheck)</returns>
    ''' <remarks>RadioSelect = CInt(enumCheckwindow.○○)で指定できます。</remarks>
    Public Property RadioSelect() As Integer
        Get
            ' The enum field is returned as its underlying Integer, so StartCheck gives 1 and an
            ' unset field gives non (0).
            Return SelectCheck
        End Get
        Set(ByVal value As Integer)
            SelectCheck = value
        End Set
    End Property
    Private SelectCheck As EnumCheckWindow
    Public Enum EnumCheckWindow
        non = 0
        StartCheck = 1
        UploadCheckHistory = 2
        CheckFileOpen = 3
        CheckHistoryFileOpen = 4
    End Enum

    ''' <summary>
    ''' Four slots (indices 0 to 3), filled in the constructor in the order StartCheck,
    ''' UploadCheckHistory, CheckFileOpen and CheckHistoryFileOpen.
    ''' </summary>
    Private _radioButton(3) As RadioButton
    Private _myOwner As LANNOMEX
    Public Property MyOwner() As LANNOMEX
        Get
            Return _myOwner
        End Get
        Set(ByVal value As LANNOMEX)
            _myOwner = value
        End Set
    End Property
    ''' <summary>
    ''' True only after OK has been pressed, so callers can tell an OK close from any other close.
    ''' </summary>
    Friend OKClosed As Boolean = False
    Public Event CheckSupport_Close(ByVal AppEnd As Boolean)
    Private Sub ButtonOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonOK.Click
        Dim n As Integer

        ' If no button is checked, SelectCheck keeps its previous value.
        For n = 0 To _radioButton.Length - 1
            If _radioButton(n).Checked = True Then
                ' The button's Tag is converted with CInt, so it must hold a number that matches
                ' EnumCheckWindow, such as 3 for CheckFileOpen.
                SelectCheck = CInt(_radioButton(n).Tag)
                Exit For
            End If
        Next
        OKClosed = True
        Me.Close()
    End Sub

    Private Sub SelectCheckWindow_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        If OKClosed = False Then
            Return
        End If

    End Sub
    Public Sub New()

        InitializeComponent()
        ' This must run after InitializeComponent, because the radio buttons are created there.
        _radioButton(0) = RBtnCheckStart
        _radioButton(1) = RBtnCheckHistoryUpload
        _radioButton(2) = RBtnCheckFileOpen
        _radioButton(3) = RBtnCheckHistoryFileOpen
    End Sub

    Private Sub ButtonCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RBtnCheckFileOpen.Checked = False
        RBtnCheckHistoryFileOpen.Checked = False
        RBtnCheckHistoryUpload.Checked = False
        RBtnCheckStart.Checked = False
        Me.Close()
    End Sub

    Private Sub SelectCheckWindow_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        SetMenuToolEnabled()
    End Sub
    Private Sub SetMenuToolEnabled()
        Me.FileMenu.Enabled = True
        Me.CheckFileOpenToolStripMenuItem.Enabled = True
        Me.CheckHistoryFileOpenToolStripMenuItem.Enabled = True
        Me.CloseToolStripMenuItem.Enabled = False
        Me.SaveToolStripMenuItem.Enabled = False
        Me.SaveAsToolStripMenuItem.Enabled = False
        Me.PrintPreviewToolStripMenuItem.Enabled = False
        Me.PrintToolStripMenuItem.Enabled = False
        Me.ExitCheckToolStripMenuItem.Enabled = True
        Me.EditMenu.Enabled = True
        Me.DeleteToolStripMenuItem.Enabled = False
        Me.ViewMenu.Enabled = False
        Me.CheckSelectWindowToolStripMenuItem.Enabled = False
        Me.CommunicationToolStripMenuItem.Enabled = True
        Me.CheckStartToolStripMenuItem.Enabled = True
        Me.ChangeCheckModeToolStripMenuItem.Enabled = False
        Me.DownloadCheckDataToolStripMenuItem.Enabled = False
        Me.UploadCheckHistoryDataToolStripMenuItem.Enabled = True
        Me.HelpMenu.Enabled = True
        Me.CheckSupportHelpToolStripMenuItem.Enabled = True
    End Sub

    Private Sub CloseToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseToolStripMenuItem.Click
        ' False is passed as AppEnd.
        RaiseEvent CheckSupport_Close(False)
    End Sub

    Public Event HelpFileOpen(ByVal HelpPage As Integer)
    Private Sub ShowHelp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckSupportHelpToolStripMenuItem.Click _
                                                                             , Help_CheckToolStripButton.Click

        ' Both the help menu item and the toolbar button request help page 1.
        RaiseEvent HelpFileOpen(1)

    End Sub

End Class
