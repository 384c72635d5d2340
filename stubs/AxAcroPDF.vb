' STAND-IN for the Adobe Reader ActiveX control (COM "AcroPDF.PDF", aximp wrapper AxInterop.AcroPDFLib),
' which exists only on Windows with Adobe Reader installed. Compiled into 017_LANNOMEX (LANNOMEX.vbproj)
' so that the add-in's types resolve. It holds only the members HelpWindow uses: it shows the PDF's
' path and page, and a click on it opens the file with the system's PDF viewer (xdg-open).
Namespace AxAcroPDFLib

    Public Class AxAcroPDF
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Private _file As String = String.Empty
        Private _page As Integer = 1

        ''' <summary>The ActiveX state blob of the designer; kept, not used.</summary>
        Public Property OcxState As System.Windows.Forms.AxHost.State

        ''' <summary>Version information; Nothing would mean the viewer is missing.</summary>
        Public Function GetVersions() As Object
            Return "AxAcroPDF stand-in"
        End Function

        Public Function LoadFile(ByVal fileName As String) As Boolean
            _file = If(fileName, String.Empty)
            Invalidate()
            Return System.IO.File.Exists(_file)
        End Function

        Public Sub setCurrentPage(ByVal n As Integer)
            _page = n
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            MyBase.OnPaint(e)
            If _file = String.Empty Then Return
            Dim text As String = _file & vbCrLf & "page " & _page & vbCrLf & vbCrLf & "(click to open it with the PDF viewer)"
            Using f As New System.Drawing.StringFormat With {.Alignment = System.Drawing.StringAlignment.Center, .LineAlignment = System.Drawing.StringAlignment.Center}
                e.Graphics.DrawString(text, Font, System.Drawing.Brushes.Blue, ClientRectangle, f)
            End Using
        End Sub

        Protected Overrides Sub OnClick(ByVal e As System.EventArgs)
            MyBase.OnClick(e)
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
