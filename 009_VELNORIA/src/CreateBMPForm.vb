' Renders an event display's rich text into a bitmap. CreateBMP loads the rich text box and hands
' it to the owner's event plugin, which returns a string. The ShowDialog overload opens the form
' invisibly. Its Shown handler paints the text, captures the window into the public _Bmp and
' closes with OK, so the caller reads _Bmp after ShowDialog returns.
Imports System.Runtime.InteropServices

Public Class CreateBMPForm

    '-------------------------------------------------
    '　変数定義
    '-------------------------------------------------
    Dim _Path As String
    Dim _EventDisp As YSSAddin.ISOLRELIX.EventDisp
    Public _Bmp As System.Drawing.Bitmap

    Public Function CreateBMP(ByVal EventDisp As YSSAddin.ISOLRELIX.EventDisp) As String
        Dim Host As MDIParent

        ' Owner is expected to be an MDIParent.
        Host = CType(Me.Owner, MDIParent)

        RichTextBoxBMP.Rtf = EventDisp.TextRTF 'リッチテキストボックスにRTFを転送
        RichTextBoxBMP.BackColor = Color.FromArgb(EventDisp.BackColorARGB) 'バックカラーを転送

        Button1.Focus()

        CreateBMP = Host.pluginEVT.CreateBMP(EventDisp, RichTextBoxBMP)

    End Function

    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        ' InitializeComponent() 呼び出しの後で初期化を追加します。
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
    End Sub
    Public Overloads Function ShowDialog(ByVal EventDisp As YSSAddin.ISOLRELIX.EventDisp) As System.Windows.Forms.DialogResult
        _EventDisp = EventDisp
        ' Zero opacity and no border keep the window unseen during its brief capture.
        Me.Opacity = 0
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Return Me.ShowDialog()
    End Function

    Public ReadOnly Property Path() As String
        Get
            Return _Path
        End Get
    End Property

    Private Sub CreateBMPForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        RichTextBoxBMP.Rtf = _EventDisp.TextRTF
        RichTextBoxBMP.BackColor = Color.FromArgb(_EventDisp.BackColorARGB)
        Button1.Focus()
        RichTextBoxBMP.Refresh()
        ' One pass of the message loop, so the painting has reached the display when PrintWindow reads it back.
        Application.DoEvents()

        ' The canvas is fixed at 80 by 150 pixels, and window content beyond that is cut off.
        _Bmp = New Bitmap(80, 150, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

        Dim g As System.Drawing.Graphics = System.Drawing.Graphics.FromImage(_Bmp)
        Dim hDC As IntPtr = g.GetHdc()
        ' Copies the window's image into the bitmap through the bitmap's device context. The HDC
        ' is released before the Graphics is disposed.
        CreateBMPForm.PrintWindow(Me.Handle, hDC, 0)

        g.ReleaseHdc(hDC)
        g.Dispose()

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    <DllImport("User32.dll")> _
    Private Shared Function PrintWindow(ByVal hwnd As IntPtr, _
                    ByVal hDC As IntPtr, ByVal nFlags As Integer) As Boolean
    End Function
End Class
