''' <summary>
''' Three integer codes: 0 for no operation, 1 for read, 2 for write.
''' </summary>
Public Enum GuideCommFunc
    [Nothing] = 0
    Read = 1
    Write = 2
End Enum
