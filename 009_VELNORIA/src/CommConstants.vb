''' <summary>
''' Constants of the controller communication that Communication.vb and CommunicationForm use.
''' </summary>
Module CommConstants

    ''' <summary>Serial (front / RS-485) reply: the byte count or value starts after address and function code.</summary>
    Friend Const RS_OFFSET As Integer = 2
    ''' <summary>Serial reply to a memory write (0x69): address, function code and the 10-byte echo before the count.</summary>
    Friend Const MMWRITE_RECIVE_LEN As Integer = 12
    ''' <summary>WSAECONNREFUSED: the connect is tried again (up to three times).</summary>
    Friend Const ETHERERROR_conectionrefuse As Integer = 10061

    ''' <summary>Step numbers (index of the current command in a command list) of the receive sequences.</summary>
    Friend Const 指示確認0 As Integer = 0
    Friend Const 指示確認1 As Integer = 1
    Friend Const 指示確認2 As Integer = 2
    Friend Const 指示確認3 As Integer = 3
    Friend Const 指示確認4 As Integer = 4
    Friend Const 指示確認5 As Integer = 5
    Friend Const 指示確認6 As Integer = 6
    Friend Const 指示確認7 As Integer = 7
    Friend Const 指示確認8 As Integer = 8
    Friend Const 指示確認9 As Integer = 9
    Friend Const 指示確認10 As Integer = 10
    Friend Const 指示確認11 As Integer = 11

End Module

''' <summary>
''' Data-sheet area in flash sector 7 (base &amp;H240000): at &amp;H40 an Int16 file-name length, the
''' name, an Int16 size, then the packed data sheet. The four reads of a parameter upload start
''' here; the sizes and the later addresses read as 0 are set from the lengths read before them.
''' </summary>
Friend Class PNO_CAL
    Friend Const CAL_FINISH_FLG_ADR As Integer = &H240040
    Friend Const CAL_FINISH_FLG_SIZE As Integer = 2
    Friend Const CAL_CHECKSUM_ADR As Integer = &H240042
    Friend Const CAL_CHECKSUM_SIZE As Integer = 0
    Friend Const CAL_DATA_ADR As Integer = &H240042
    Friend Const CAL_DATA_SIZE As Integer = 2
    Friend Const CAL_MEMO_ADR As Integer = &H240044
    Friend Const CAL_MEMO_SIZE As Integer = 0
End Class
