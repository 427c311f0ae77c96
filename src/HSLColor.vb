''' <summary>
''' Color visto como tono, saturación y luminosidad (HSL) para retocar la saturación y volver a RGB.
''' </summary>
Friend Class HSLColor
    Private ReadOnly ColorOriginal As Color

    ''' <summary>
    ''' Saturación HSL entre 0 y 1.
    ''' </summary>
    Friend Property Saturation As Double

    Friend Sub New(Color As Color)
        ColorOriginal = Color
        Saturation = Color.GetSaturation
    End Sub

    ''' <summary>
    ''' Color RGB opaco con el tono y la luminosidad del original y la saturación actual.
    ''' </summary>
    Friend Function ToRGB() As Color
        Return AjustarColor(ColorOriginal, CInt(Saturation * 255), CInt(ColorOriginal.GetBrightness * 255))
    End Function
End Class
