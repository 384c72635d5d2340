''' <summary>
''' A user control that shows and edits one trend's settings: a group title with the trend number, a
''' data label built from loop and trend type, a value label, a scale letter label, a visibility
''' checkbox and a color button. Each property setter stores its value in a private field and at
''' once copies it into the matching child control. Setting LoopNum or TrendType rebuilds the data
''' label through DispLabelData, which raises ChangeToRefresh. The color button, the checkbox and an
''' Enabled change also raise ChangeToRefresh so the host can redraw.
''' </summary>
Public Class DigitalLoop
    Private _trendmode As TrendModes
    Private _trendcolor As Color
    Private _trendvisible As Boolean
    Private _trendno As Integer
    Private _loopnum As LoopNo
    Private _trendscale As TrendScales
    Private _trendvalue As String
    Private _trendtype As TrendTypes

    Enum LoopNo
        Loop1
        Loop2
        NONE
    End Enum

    Enum TrendModes
        Tuning
        MultiMonitor
        COLOR
        ''' <summary>
        ''' CircleTrend shares value 0 with Tuning, so any test for Tuning also matches CircleTrend,
        ''' and COLOR takes value 2.
        ''' </summary>
        CircleTrend = Tuning
    End Enum

    Enum TrendScales
        A
        B
        C
        D
        E
        F
        G
        H
        I
        J
        K
        L
        M
        N
        O
        P
        COLOR
        ''' <summary>
        ''' ScaleOne and ScaleTwo alias A and B; COLOR takes value 16 and has no letter in the
        ''' TrendScale setter.
        ''' </summary>
        ScaleOne = A
        ScaleTwo = B
    End Enum

    Enum TrendTypes
        PV
        SV
        MV
        X1
        X2
        X3
        X4
        X5
        X6
        X7
        X8
        Y1
        Y2
        Y3
        ''' <summary>
        ''' Colors has no case in DispLabelData, so it leaves the type part empty, giving for
        ''' example "LP1:".
        ''' </summary>
        Colors
    End Enum

    '値を更新するようにコントロールにメッセージを送る
    Event ChangeToRefresh()


    Property TrendColor() As Color
        Get
            Return _trendcolor
        End Get
        Set(ByVal value As Color)
            _trendcolor = value
            btnColor.BackColor = _trendcolor
        End Set
    End Property

    WriteOnly Property TrendValueVisible() As Boolean
        Set(ByVal value As Boolean)
            LabelValue.Visible = value
        End Set
    End Property


    Property TrendVisible() As Boolean
        Get
            Return _trendvisible
        End Get
        Set(ByVal value As Boolean)
            _trendvisible = value
            CheckBoxVisible.Checked = _trendvisible
        End Set
    End Property

    Property TrendNo() As Integer
        Get
            Return _trendno
        End Get
        Set(ByVal value As Integer)
            _trendno = value
            ' For example, a value of 3 gives the title "Trend No.3".
            GroupBox.Text = "Trend No." & _trendno.ToString()
        End Set
    End Property

    Property LoopNum() As LoopNo
        Get
            Return _loopnum
        End Get
        Set(ByVal value As LoopNo)
            _loopnum = value
            ' Each assignment, even of the same value, rebuilds the data label and raises
            ' ChangeToRefresh.
            DispLabelData()
        End Set
    End Property

    Property TrendScale() As TrendScales
        Get
            Return _trendscale
        End Get
        Set(ByVal value As TrendScales)
            Dim s As String = ""
            _trendscale = value
            ' COLOR matches no case here, so s stays empty and the unit label is cleared.
            Select Case _trendscale
                Case TrendScales.A
                    s = "A"
                Case TrendScales.B
                    s = "B"
                Case TrendScales.C
                    s = "C"
                Case TrendScales.D
                    s = "D"
                Case TrendScales.E
                    s = "E"
                Case TrendScales.F
                    s = "F"
                Case TrendScales.G
                    s = "G"
                Case TrendScales.H
                    s = "H"
                Case TrendScales.I
                    s = "I"
                Case TrendScales.J
                    s = "J"
                Case TrendScales.K
                    s = "K"
                Case TrendScales.L
                    s = "L"
                Case TrendScales.M
                    s = "M"
                Case TrendScales.N
                    s = "N"
                Case TrendScales.O
                    s = "O"
                Case TrendScales.P
                    s = "P"
            End Select
            LabelUnit.Text = s
        End Set
    End Property

    Property TrendValue() As String
        Get
            Return _trendvalue
        End Get
        Set(ByVal value As String)
            _trendvalue = value
            LabelValue.Text = _trendvalue
        End Set
    End Property

    Property TrendType() As TrendTypes
        Get
            Return _trendtype
        End Get
        Set(ByVal value As TrendTypes)
            _trendtype = value
            DispLabelData()
        End Set
    End Property

    Property TrendMode() As TrendModes
        Get
            Return _trendmode
        End Get
        Set(ByVal value As TrendModes)
            _trendmode = value
            ' Only the unit label's visibility changes here; DispLabelData is not called, so the
            ' loop prefix in the data label follows the new mode only after the next LoopNum or
            ' TrendType assignment.
            If _trendmode = TrendModes.Tuning Then
                LabelUnit.Visible = False
            Else
                LabelUnit.Visible = True
            End If

        End Set
    End Property

    Private Sub btnColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnColor.Click
        ColorDialog1.Color = btnColor.BackColor
        If ColorDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            btnColor.BackColor = ColorDialog1.Color
            ' A cancelled dialog leaves the color unchanged and raises no event.
            TrendColor = ColorDialog1.Color

            ' Raise an event
            RaiseEvent ChangeToRefresh()
        End If
    End Sub

    Private Sub DispLabelData()
        Dim l As String = ""
        Dim t As String = ""

        ' Example: Tuning with Loop2 and SV gives "LP2:SV", and MultiMonitor with Loop1 and X3
        ' gives "01:X3". With COLOR mode or LoopNo.NONE, l stays empty, giving ":PV".
        Select Case TrendMode
            Case TrendModes.Tuning
                Select Case LoopNum
                    Case LoopNo.Loop1
                        l = "LP1"
                    Case LoopNo.Loop2
                        l = "LP2"
                End Select
            Case TrendModes.MultiMonitor
                Select Case LoopNum
                    Case LoopNo.Loop1
                        l = "01"
                    Case LoopNo.Loop2
                        l = "02"
                End Select
        End Select

        Select Case TrendType
            Case TrendTypes.PV
                t = "PV"
            Case TrendTypes.SV
                t = "SV"
            Case TrendTypes.MV
                t = "MV"
            Case TrendTypes.X1
                t = "X1"
            Case TrendTypes.X2
                t = "X2"
            Case TrendTypes.X3
                t = "X3"
            Case TrendTypes.X4
                t = "X4"
            Case TrendTypes.X5
                t = "X5"
            Case TrendTypes.X6
                t = "X6"
            Case TrendTypes.X7
                t = "X7"
            Case TrendTypes.X8
                t = "X8"
            Case TrendTypes.Y1
                t = "Y1"
            Case TrendTypes.Y2
                t = "Y2"
            Case TrendTypes.Y3
                t = "Y3"
        End Select

        LabelData.Text = l & ":" & t

        ' Raise an event
        RaiseEvent ChangeToRefresh()

    End Sub


    Private Sub DegitalLoop_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.EnabledChanged
        ' sender is this control typed as Object, so Enabled is read late-bound. Disabling forces
        ' the trend hidden and unchecks the box. Enabling forces it shown, whatever the box held
        ' before.
        If sender.Enabled = False Then
            TrendVisible = False
        Else
            TrendVisible = True
        End If

        ' Raise an event
        RaiseEvent ChangeToRefresh()
    End Sub
    ''' <summary>
    ''' The setters above write to child controls that exist only once InitializeComponent has run.
    ''' </summary>
    Public Sub New()

        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub


    Private Sub CheckBoxVisible_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxVisible.CheckedChanged
        ' TrendVisible writes Checked back to the box; because the box already holds that value,
        ' the handler does not run again. When EnabledChanged flips Checked, this handler runs
        ' too, so the host gets two ChangeToRefresh events.
        If CheckBoxVisible.Checked = True Then
            TrendVisible = True
        Else
            TrendVisible = False
        End If

        ' Raise an event
        RaiseEvent ChangeToRefresh()
    End Sub

    Private Sub DegitalLoop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' TrendMode is set first so that the following reassignments build the data label with the
        ' Tuning prefixes. Reassigning the stored loop and type values runs DispLabelData for
        ' values set before Load.
        TrendMode = TrendModes.Tuning
        TrendVisible = True
        LoopNum = _loopnum
        TrendType = _trendtype


    End Sub
End Class
