' STAND-IN for the Adobe Reader ActiveX control (COM "AcroPDF.PDF", aximp wrapper AxInterop.AcroPDFLib),
' which exists only on Windows with Adobe Reader installed. Compiled into 017_LANNOMEX (LANNOMEX.vbproj)
' so that the add-in's types resolve. It holds only the members HelpWindow uses: it shows the PDF's
' path and page, and a click on the path opens the file with the system's PDF viewer (xdg-open).
Namespace AxAcroPDFLib

    Public Class AxAcroPDF
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Private ReadOnly _link As New System.Windows.Forms.LinkLabel
        Private _file As String = String.Empty
        Private _page As Integer = 1

        Public Sub New()
            _link.Dock = System.Windows.Forms.DockStyle.Fill
            _link.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            AddHandler _link.LinkClicked, AddressOf OpenWithViewer
            Controls.Add(_link)
        End Sub

        ''' <summary>The ActiveX state blob of the designer; kept, not used.</summary>
        Public Property OcxState As System.Windows.Forms.AxHost.State

        ''' <summary>Version information; Nothing would mean the viewer is missing.</summary>
        Public Function GetVersions() As Object
            Return "AxAcroPDF stand-in"
        End Function

        Public Function LoadFile(ByVal fileName As String) As Boolean
            _file = If(fileName, String.Empty)
            ShowState()
            Return System.IO.File.Exists(_file)
        End Function

        Public Sub setCurrentPage(ByVal n As Integer)
            _page = n
            ShowState()
        End Sub

        Private Sub ShowState()
            If _file = String.Empty Then
                _link.Text = String.Empty
            Else
                _link.Text = _file & "  (page " & _page & ")"
                _link.LinkArea = New System.Windows.Forms.LinkArea(0, _file.Length)
            End If
        End Sub

        Private Sub OpenWithViewer(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)
            If Not System.IO.File.Exists(_file) Then Return
            Try
                System.Diagnostics.Process.Start("xdg-open", """" & _file & """")
            Catch ex As System.ComponentModel.Win32Exception
                System.Diagnostics.Process.Start(_file)
            End Try
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
