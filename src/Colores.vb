Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Numerics

Module Colores

#Region"Representación de color"

    ''' <summary> Dibujar un color en formato hexadecimal </summary>
    ''' <param name="Color">Color</param>
    ''' <param name="Almohadilla">Usar '#'</param>
    ''' <param name="Alpha">Incluir canal alpha</param>
    Friend Function ColorAHexadecimal(Color As Color, Optional Almohadilla As Boolean = False, Optional Alpha As Boolean = True) As String
        ' The order is AARRGGBB, with alpha first when included. For example (128, 255, 0, 0)
        ' gives 80FF0000. The invariant culture keeps the hex digits independent of the locale.
        Return (If(Almohadilla, "#", "") & If(Alpha, Color.A.ToString("X2", CultureInfo.InvariantCulture), "") & Color.R.ToString("X2", CultureInfo.InvariantCulture) & Color.G.ToString("X2", CultureInfo.InvariantCulture) & Color.B.ToString("X2", CultureInfo.InvariantCulture))
    End Function

#End Region

#Region"Mezclador de color"

    ''' <summary>
    ''' Porcentaje is the weight of ColorA: 1 gives ColorA and 0 gives ColorB. The result is always
    ''' opaque. Weights outside [0, 1] can push a channel past 0 to 255, and FromArgb then throws.
    ''' </summary>
    Friend Function MezclaColoresPorcentaje_RGB(ColorA As Color, Porcentaje As Double, ColorB As Color) As Color
        Return Color.FromArgb(ColorA.R * Porcentaje + ColorB.R * (1.0 - Porcentaje), ColorA.G * Porcentaje + ColorB.G * (1.0 - Porcentaje), ColorA.B * Porcentaje + ColorB.B * (1.0 - Porcentaje))
    End Function

    Friend Function MezclaColoresAlpha_RGB(ColorA As Color, Alpha As Byte, ColorB As Color) As Color
        ' Alpha 0 to 255 maps to a weight of 0 to 1; the alpha of both colours is ignored.
        Dim Porcentaje As Double = CType(Alpha, Double) / 255.0
        Return Color.FromArgb(ColorA.R * Porcentaje + ColorB.R * (1.0 - Porcentaje), ColorA.G * Porcentaje + ColorB.G * (1.0 - Porcentaje), ColorA.B * Porcentaje + ColorB.B * (1.0 - Porcentaje))
    End Function

    Friend Function MezclaColoresAlpha_ARGB(ColorA As Color, Alpha As Byte, ColorB As Color) As Color
        ' The constant is 1 / (255 × 255), so ColorA's own alpha times Alpha gives a weight in [0,
        ' 1]. For example 255 and 128 give about 0.502.
        Dim OpacidadColorA As Double = CType(ColorA.A, Double) * CType(Alpha, Double) * 1.5378700499807768E-05
        Dim OpacidadColorB As Double = 1.0 - OpacidadColorA

        ' With zero weight, ColorB is returned untouched, including its alpha; any other result is
        ' fully opaque.
        If OpacidadColorA <= 0 Then Return ColorB
        Return Color.FromArgb(255,
                              ColorA.R * OpacidadColorA + ColorB.R * OpacidadColorB,
                              ColorA.G * OpacidadColorA + ColorB.G * OpacidadColorB,
                              ColorA.B * OpacidadColorA + ColorB.B * OpacidadColorB)
    End Function

    Friend Function MezclaColoresAlpha_EspacioLineal(ColorA As Color, Alpha As Byte, ColorB As Color) As Color
        Dim OpacidadColorA As Double = CType(ColorA.A, Double) * CType(Alpha, Double) * 1.5378700499807768E-05
        If OpacidadColorA <= 0 Then Return ColorB
        ' convertir componentes de sRGB a lineal
        Dim rA = SrgbToLinear(ColorA.R * 0.00392156862745098)
        Dim gA = SrgbToLinear(ColorA.G * 0.00392156862745098)
        Dim bA = SrgbToLinear(ColorA.B * 0.00392156862745098)
        ' convertir componentes de sRGB a lineal
        Dim rBAux = SrgbToLinear(ColorB.R * 0.00392156862745098)
        Dim gBAux = SrgbToLinear(ColorB.G * 0.00392156862745098)
        Dim bBAux = SrgbToLinear(ColorB.B * 0.00392156862745098)
        ' interpolar según alfa
        Dim oB = 1.0 - OpacidadColorA
        ' interpola en el espacio lineal
        Dim rL = rA * OpacidadColorA + rBAux * oB
        Dim gL = gA * OpacidadColorA + gBAux * oB
        Dim bL = bA * OpacidadColorA + bBAux * oB
        ' convertir resultado lineal de vuelta a sRGB
        Dim rS = LinearToSrgb(rL)
        Dim gS = LinearToSrgb(gL)
        Dim bS = LinearToSrgb(bL)
        ' Scaling by 255 and converting rounds each channel back to a byte.
        Return Color.FromArgb(255, rS * 255, gS * 255, bS * 255)
    End Function

    ''' <summary>
    ''' sRGB decoding curve: linear below the 0.04045 threshold and a 2.4 power above it.
    ''' </summary>
    Private Function SrgbToLinear(c As Double) As Double
        ' sRGB en [0..1] a lineal
        If c <= 0.04045 Then
            Return c / 12.92
        Else
            Return Math.Pow((c + 0.055) / 1.055, 2.4)
        End If
    End Function

    ''' <summary>
    ''' The inverse of SrgbToLinear, with its threshold at 0.0031308.
    ''' </summary>
    Private Function LinearToSrgb(c As Double) As Double
        ' lineal [0..1] a sRGB
        If c <= 0.0031308 Then
            Return 12.92 * c
        Else
            Return 1.055 * Math.Pow(c, 1 / 2.4) - 0.055
        End If
    End Function

#End Region

#Region "Obtención y comparación de colores de los ColorBlend"

    ''' <summary>
    ''' Comparación y contraste del ColorBlend
    ''' </summary>
    ''' <param name="MezcladorA">Mezclador de colores interactivo</param>
    ''' <param name="MezcladorB">Mezclador de colores anexado</param>
    Friend Function Equals(MezcladorA As ColorBlend, MezcladorB As ColorBlend) As Boolean
        ' Two blends are equal only when the colours and the positions match element by element,
        ' in the same order.
        Return If(Equals(MezcladorA.Colors, MezcladorB.Colors) AndAlso
                  Equals(MezcladorA.Positions, MezcladorB.Positions), True, False)
    End Function

    ''' <summary>
    ''' Contrastar dos listado de Floats
    ''' </summary>
    Friend Function Equals(PosicionesA As Single(), PosicionesB As Single()) As Boolean
        ' The lengths are compared first, so the loop never indexes past the shorter array.
        If PosicionesA.Length <> PosicionesB.Length Then Return False
        For Indice As Integer = 0 To PosicionesA.Length - 1 Step 1
            ' This is an exact comparison with no tolerance, so a computed position that differs
            ' only by rounding counts as different.
            If Not Object.Equals(PosicionesA(Indice), PosicionesB(Indice)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Contrastar dos listado de colores
    ''' </summary>
    Friend Function Equals(ColoresA As Color(), ColoresB As Color()) As Boolean
        If ColoresA.Length <> ColoresB.Length Then Return False
        For Indice As Integer = 0 To ColoresA.Length - 1 Step 1
            If Not Equals(ColoresA(Indice), ColoresB(Indice)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Contrastar dos colores
    ''' </summary>
    Friend Function Equals(ColorA As Color, ColorB As Color) As Boolean
        ' Only the four ARGB bytes are compared. A named colour therefore equals an unnamed one
        ' with the same channels, which Color's own equality does not treat as equal.
        Return If(ColorA.A = ColorB.A AndAlso
                  ColorA.R = ColorB.R AndAlso
                  ColorA.G = ColorB.G AndAlso
                  ColorA.B = ColorB.B,
                  True, False)
    End Function

    ''' <summary>
    ''' Interpolar colores de un blend
    ''' </summary>
    ''' <param name="blend">Blend</param>
    ''' <param name="posicion">Ratio en el rango [0, 1]</param>
    ''' <returns>Color interpolado</returns>
    Public Function ObtenerColorBlend(blend As ColorBlend, posicion As Single) As Color
        ' Mapear ratio en los extremos
        If posicion <= 0F Then Return blend.Colors(0)
        ' Positions outside [0, 1] snap to the end colours.
        If posicion >= 1F Then Return blend.Colors(blend.Colors.Length - 1)

        ' Encontrar segmento del ratio
        For indice As Integer = 0 To blend.Positions.Length - 2 Step 1
            ' Positions must be ascending and match Colors one to one; a stop is found by a linear
            ' scan.
            Dim inicioSegmento As Single = blend.Positions(indice)
            Dim finSegmento As Single = blend.Positions(indice + 1)

            ' The bounds are inclusive. A value exactly on a shared stop takes the earlier
            ' segment, whose end colour is that stop's colour, so there is no jump.
            If posicion >= inicioSegmento AndAlso posicion <= finSegmento Then
                ' Interpolar usando el ratio
                Dim ratio = CType((posicion - inicioSegmento) / (finSegmento - inicioSegmento), Double)

                ' Obtener colores del segmento
                Dim colorInicio = blend.Colors(indice)
                ' For example, black to white with posicion 0.25 gives ratio 0.25 and channels of
                ' 63.75, which round to 64.
                Dim colorFin = blend.Colors(indice + 1)

                ' Alpha is interpolated as well, so a blend can return translucent colours.
                Dim alpha As Integer = Comun.Clamp(colorInicio.A + (CDbl(colorFin.A) - CDbl(colorInicio.A)) * ratio, 0.0, 255.0)
                Dim red As Integer = Comun.Clamp(colorInicio.R + (CDbl(colorFin.R) - CDbl(colorInicio.R)) * ratio, 0.0, 255.0)
                Dim green As Integer = Comun.Clamp(colorInicio.G + (CDbl(colorFin.G) - CDbl(colorInicio.G)) * ratio, 0.0, 255.0)
                Dim blue As Integer = Comun.Clamp(colorInicio.B + (CDbl(colorFin.B) - CDbl(colorInicio.B)) * ratio, 0.0, 255.0)

                Return Color.FromArgb(alpha, red, green, blue)
            End If
        Next

        ' Por defecto, fallback al color final
        Return blend.Colors(blend.Colors.Length - 1)
    End Function

#End Region

#Region"Conversión de colores"

    ''' <summary>
    ''' Algoritmo HSL para la representación de la imagen y componentes 
    ''' </summary>
    Public Function DameColorHSL(hue As Integer, saturacion As Integer, luminosidad As Integer) As Color
        ' Hue, saturation and lightness are on a 0 to 255 scale, not degrees or percent, and
        ' out-of-range values are clamped.
        Dim h = Math.Max(0, Math.Min(1, CType(hue, Double) / 255.0))
        Dim s = Math.Max(0, Math.Min(1, CType(saturacion, Double) / 255.0))
        Dim l = Math.Max(0, Math.Min(1, CType(luminosidad, Double) / 255.0))

        ' q is the upper and p the lower channel bound; their midpoint is always the lightness l.
        Dim q = If(l < 0.5, l * (1.0 + s), l + s - l * s)
        Dim p = 2.0 * l - q

        ' calcular los componentes de color
        Dim rFraccion = HueToRGB(p, q, h + 1 / 3.0)
        ' Red uses hue + 1/3 and blue hue - 1/3, with the 1/3 offsets spacing the three channels
        ' evenly around the hue circle.
        Dim gFraccion = HueToRGB(p, q, h)
        Dim bFraccion = HueToRGB(p, q, h - 1 / 3.0)

        ' For example hue 0, saturation 255 and lightness 128 give q = 1 and p of about 0.004,
        ' which is roughly pure red.
        Dim r As Byte = 255 * Math.Max(0, Math.Min(1, rFraccion))
        Dim g As Byte = 255 * Math.Max(0, Math.Min(1, gFraccion))
        Dim b As Byte = 255 * Math.Max(0, Math.Min(1, bFraccion))

        ' The result is always opaque.
        Return Color.FromArgb(r, g, b)
    End Function

    ''' <summary>
    ''' Ajusta la saturación y luminosidad de un color proporcionado
    ''' </summary>
    ''' <param name="colorOriginal">Color original a ajustar</param>
    ''' <param name="nuevaSaturacion">Nuevo valor de saturación [0, 255]</param>
    ''' <param name="nuevaLuminosidad">Nuevo valor de luminosidad [0, 255]</param>
    ''' <returns>Color ajustado</returns>
    Public Function AjustarColor(colorOriginal As Color, nuevaSaturacion As Integer, nuevaLuminosidad As Integer) As Color
        ' Convertir de RGB a HSL
        Dim r = colorOriginal.R / 255.0
        Dim g = colorOriginal.G / 255.0
        Dim b = colorOriginal.B / 255.0

        Dim maximo = Math.Max(r, Math.Max(g, b))
        Dim minimo = Math.Min(r, Math.Min(g, b))
        Dim h = 0.0
        Dim s = 0.0
        Dim l = (maximo + minimo) / 2.0

        ' Keeps only the hue of the original colour. Equal channels mean grey, whose hue is
        ' undefined and set to 0.
        If maximo = minimo Then
            s = 0.0
            h = 0.0
        Else
            Dim delta = maximo - minimo
            s = If(l > 0.5, delta / (2.0 - maximo - minimo), delta / (maximo + minimo))
            If maximo = r Then
                ' Adding 6 keeps the hue non-negative when g < b, so dividing by 6 gives a value
                ' in [0, 1).
                h = (g - b) / delta + (If(g < b, 6.0, 0.0))
            ElseIf maximo = g Then
                h = (b - r) / delta + 2.0
            Else
                h = (r - g) / delta + 4.0
            End If

            h /= 6.0
        End If

        ' Ajustar la saturación y luminosidad (usando las proporcionadas)
        Dim saturacion = Math.Max(0.0, Math.Min(1.0, nuevaSaturacion / 255.0))
        Dim luminosidad = Math.Max(0.0, Math.Min(1.0, nuevaLuminosidad / 255.0))

        ' A grey original stays grey at the new lightness, whatever nuevaSaturacion is.
        If s = 0 Then
            ' Si la saturación es cero, el color es escala de grises
            Dim value As Byte = CByte(luminosidad * 255.0)
            Return Color.FromArgb(value, value, value)
        Else
            ' Calcular los componentes de color ajustados
            Dim q = If(luminosidad < 0.5, luminosidad * (1.0 + saturacion), luminosidad + saturacion - luminosidad * saturacion)
            Dim p = 2.0 * luminosidad - q

            Dim r1 = HueToRGB(p, q, h + 1 / 3.0)
            Dim g1 = HueToRGB(p, q, h)
            Dim b1 = HueToRGB(p, q, h - 1 / 3.0)

            r1 = Math.Round(255.0 * Math.Max(0.0, Math.Min(1.0, r1)))
            g1 = Math.Round(255.0 * Math.Max(0.0, Math.Min(1.0, g1)))
            b1 = Math.Round(255.0 * Math.Max(0.0, Math.Min(1.0, b1)))

            ' Devolver el color ajustado
            Return Color.FromArgb(CByte(r1), CByte(g1), CByte(b1))
        End If
    End Function

    ''' <summary>
    ''' Función auxiliar para mapear el componente Hue a RGB
    ''' </summary>
    Private Function HueToRGB(p As Double, q As Double, t As Double) As Double
        ' t lies in [-1/3, 4/3], so a single wrap brings it into [0, 1].
        If t < 0 Then t += 1.0
        If t > 1 Then t -= 1.0
        If t < 1 / 6.0 Then Return p + (q - p) * 6.0 * t
        If t < 1 / 2.0 Then Return q
        If t < 2 / 3.0 Then Return p + (q - p) * (2 / 3.0 - t) * 6.0
        Return p
    End Function

#End Region

End Module
