''' <summary>
''' Returns an opaque contrast color per channel. Values 8 to 191 gain 96, wrapping past 255 (100
''' gives 196, 191 gives 31). Other values are inverted (200 gives 55).
''' </summary>
Public Module ReverseColor
    Public Function calcReverseColor(ByVal backColor As Color) As Color
        If backColor = Color.Transparent Then
            backColor = Color.FromKnownColor(KnownColor.Transparent)
        End If
        calcReverseColor = Color.FromArgb(IIf((8 <= backColor.R And backColor.R <= 191), (backColor.R + 96) And 255, Not backColor.R And 255), _
                                          IIf((8 <= backColor.G And backColor.G <= 191), (backColor.G + 96) And 255, Not backColor.G And 255), _
                                          IIf((8 <= backColor.B And backColor.B <= 191), (backColor.B + 96) And 255, Not backColor.B And 255))
    End Function
End Module
