' Holds the converter's shared string constants: a set of PNO_ keys whose value is exactly their
' own identifier, and a set of command lines. Each command line has its trailing vbCrLf built into
' the constant, so it can be written whole.
Imports System.Windows.Forms
Module TELDATEC_Const

    ''' <summary>
    ''' The value of each PNO_ key matches its name character for character. Renaming a constant
    ''' without changing its string would split the identifier from the text it stands for.
    ''' </summary>
    Public Const PNO_SCH1 As String = "PNO_SCH1"
    Public Const PNO_SCL1 As String = "PNO_SCL1"
    Public Const PNO_SCH2 As String = "PNO_SCH2"
    Public Const PNO_SCL2 As String = "PNO_SCL2"

    Public Const PNO_PSH1 As String = "PNO_PSH1"
    Public Const PNO_PSL1 As String = "PNO_PSL1"
    Public Const PNO_PSH2 As String = "PNO_PSH2"
    Public Const PNO_PSL2 As String = "PNO_PSL2"
    Public Const PNO_PSH3 As String = "PNO_PSH3"
    Public Const PNO_PSL3 As String = "PNO_PSL3"
    Public Const PNO_PSH4 As String = "PNO_PSH4"
    Public Const PNO_PSL4 As String = "PNO_PSL4"
    Public Const PNO_PSH5 As String = "PNO_PSH5"
    Public Const PNO_PSL5 As String = "PNO_PSL5"
    Public Const PNO_PSH6 As String = "PNO_PSH6"
    Public Const PNO_PSL6 As String = "PNO_PSL6"
    Public Const PNO_PSH7 As String = "PNO_PSH7"
    Public Const PNO_PSL7 As String = "PNO_PSL7"
    Public Const PNO_PSH8 As String = "PNO_PSH8"
    Public Const PNO_PSL8 As String = "PNO_PSL8"
    ''' <summary>
    ''' PNO_SCDP1 and PNO_SCDP2 sit with the PSH/PSL pairs but follow a different naming pattern.
    ''' They are separate keys.
    ''' </summary>
    Public Const PNO_SCDP1 As String = "PNO_SCDP1"
    Public Const PNO_SCDP2 As String = "PNO_SCDP2"

    Public Const PNO_PSD1 As String = "PNO_PSD1"
    Public Const PNO_PSD2 As String = "PNO_PSD2"
    Public Const PNO_PSD3 As String = "PNO_PSD3"
    Public Const PNO_PSD4 As String = "PNO_PSD4"
    Public Const PNO_PSD5 As String = "PNO_PSD5"
    Public Const PNO_PSD6 As String = "PNO_PSD6"
    Public Const PNO_PSD7 As String = "PNO_PSD7"
    Public Const PNO_PSD8 As String = "PNO_PSD8"
    Public Const PNO_GXI101 As String = "PNO_GXI101"

    Public Const PNO_VDIR1 As String = "PNO_VDIR1"
    Public Const PNO_VDIR2 As String = "PNO_VDIR2"

    Public Const PNO_COMWR As String = "PNO_COMWR"
    Public Const PNO_ADRS As String = "PNO_ADRS"
    Public Const PNO_STBIT As String = "PNO_STBIT"
    Public Const PNO_PAR As String = "PNO_PAR"
    Public Const PNO_BPS As String = "PNO_BPS"

    Public Const PNO_LOOP1 As String = "PNO_LOOP1"
    Public Const PNO_LOOP2 As String = "PNO_LOOP2"

    Public Const PNO_TRND1 As String = "PNO_TRND1"
    Public Const PNO_TRND2 As String = "PNO_TRND2"

    Public Const PNO_ALARM As String = "PNO_ALARM"
    Public Const PNO_DUAL1 As String = "PNO_DUAL1"
    Public Const PNO_DUAL2 As String = "PNO_DUAL2"

    Public Const PNO_NAME1 As String = "PNO_NAME1"
    Public Const PNO_DISP1 As String = "PNO_DISP1"
    Public Const PNO_NAME2 As String = "PNO_NAME2"
    Public Const PNO_DISP2 As String = "PNO_DISP2"

    ''' <summary>
    ''' PNO_DUAL has no numeric suffix, so it is a distinct key from PNO_DUAL1 and PNO_DUAL2 above.
    ''' </summary>
    Public Const PNO_DUAL As String = "PNO_DUAL"

    ''' <summary>
    ''' Callers need not append a line end, because every command constant already ends in vbCrLf.
    ''' Adding another would produce an extra blank line.
    ''' </summary>
    Public Const CONVERT_COMMAND_DG_ID As String = "DG 00 01 ID" + vbCrLf
    Public Const CONVERT_COMMAND_DG_SYS As String = "DG 00 01 SYS1" + vbCrLf
    Public Const CONVERT_COMMAND_DG_REV As String = "RD 00 02 M0FFF1B" + vbCrLf
    Public Const CONVERT_COMMAND_DG_ADDINFO As String = "RD 00 01 M043FCE" + vbCrLf

    Public Const CONVERT_COMMAND_DC_DSS As String = "DC 00 DSS" + vbCrLf
    Public Const CONVERT_COMMAND_XU_ALLA As String = "XU 00 ALLA" + vbCrLf
    Public Const CONVERT_COMMAND_DG_ALM As String = "DG 00 01 SYSA" + vbCrLf

    ''' <summary>
    ''' The run and stop lines are identical except for their final digit, 1 and 0.
    ''' </summary>
    Public Const CONVERT_COMMAND_DC_CTR_RUN As String = "DC 00 CTR 1" + vbCrLf
    Public Const CONVERT_COMMAND_DC_CTR_STOP As String = "DC 00 CTR 0" + vbCrLf
    ''' <summary>
    ''' These two RD lines share the "RD 00" form and differ only in their second number (15 and 07)
    ''' and their final token.
    ''' </summary>
    Public Const CONVERT_COMMAND_RD_COMMSETTING As String = "RD 00 15 M040410" + vbCrLf
    Public Const CONVERT_COMMAND_RD_COMMSETTING2 As String = "RD 00 07 M040430" + vbCrLf


End Module
