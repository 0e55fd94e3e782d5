''' <summary>
''' Converts a colour to hue, saturation and lightness, each on the scale 0 to 1, so that a
''' distance between two colours weighs the three alike.
''' </summary>
Module RGBHSL
    Public Structure HSL
        Dim H As Double
        Dim S As Double
        Dim L As Double
    End Structure

    Public Function RGB_to_HSL(ByVal color As Color) As HSL
        Dim result As HSL
        result.H = color.GetHue() / 360
        result.S = color.GetSaturation()
        result.L = color.GetBrightness()
        Return result
    End Function
End Module
