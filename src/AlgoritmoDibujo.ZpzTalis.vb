' Computes the colour of one pixel for two escape-time fractals. ZPZ starts from the inverse
' hyperbolic tangent of the pixel point and iterates z = sin(z^z + asin z). TALIS starts from the
' configured ZInicial and iterates z^p / (D + z^(p-1)) + c, where c is the pixel point. Both
' rotate the point and, on the INVERSO plane, take its reciprocal. Each then runs one of six
' loops, chosen by lighting mode and trap type, reading settings from the shared Parametros and
' the aux last-iteration fields. The final count, the last value and any trap data go to
' DameColorBase or a trap colourer, unless the pixel is interior and a last-iteration rule decides
' first.
Imports System.Math
Imports System.Numerics
Imports FFExplorer.Enumeraciones
Imports FFExplorer.PaletaColor

Partial Class AlgoritmoDibujo
    Implements IDisposable

#Region "Fractales: multicapa"

    ''' <summary>
    ''' Punto is the pixel's point before rotation. SaltoX and SaltoY are added to its real and
    ''' imaginary parts to build the two neighbouring points, which only the DIFERENCIACION lighting
    ''' mode uses. The result comes from exactly one of the six branches below.
    ''' </summary>
    Friend Function ZPZ(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        ' Every setting is read from Parametros once, at the start. The loops below use only these
        ' locals for the rest of the pixel.
        Dim Plano As TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim IteracionJ As Integer = Parametros.IteracionJ
        Dim ConstanteJ As Complex = Parametros.ConstanteJ
        Dim ColoracionJ As EstadosColoracionJ = Parametros.ColoracionJ
        Dim Transparente As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim RadioEscape2 As Double = Parametros.auxRadioEscape2
        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim UsarFormaEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim Coloracion As AlgoritmoColoracion = Parametros.Coloracion
        Dim EsRetratoFase As Boolean = (Coloracion = AlgoritmoColoracion.RETRATO_FASE)
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotacion As Double = Parametros.Rotacion
        Dim ZInicial As Complex = Parametros.ZInicial
        Dim ModoIluminacion As TipoIluminacionBase = Parametros.ModoIluminacion
        Dim TipoDeTrampa As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        Dim Iteracion As Integer = 0
        Dim ColorResultado As Color
        ' The minimum trap distance starts at the palette length minus one, and Min can only lower
        ' it. On a 256-colour palette it starts at 255, so an orbit that never comes closer than
        ' 255 keeps that value.
        Dim DistanciaMinima As Double = PaletaPrincipal.Longitud - 1
        ' Rotation happens before inversion. On the INVERSO plane a rotated point of 2 becomes
        ' 0.5, so points far from the origin map near it.
        Dim ZEstandard As Complex = Rotar(Punto, Rotacion)
        If Plano = TipoPlano.INVERSO Then
            ZEstandard = Complex.Reciprocal(ZEstandard)
        End If

        ' Lighting by differentiation runs three orbits in lockstep: the pixel's own, one for
        ' Punto + SaltoX and one for Punto + i·SaltoY. The neighbours get the same rotation and
        ' inversion, so all three stay in the same plane.
        If ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
            Dim zpx As Complex = ZInicial
            Dim zpy As Complex = ZInicial
            Dim ZEstandardX As Complex = Rotar(Punto + SaltoX, Rotacion)
            Dim ZEstandardY As Complex = Rotar(Punto + New Complex(0.0, SaltoY), Rotacion)
            If Plano = TipoPlano.INVERSO Then
                ZEstandardX = Complex.Reciprocal(ZEstandardX)
                ZEstandardY = Complex.Reciprocal(ZEstandardY)
            End If
            ' The neighbour minima start at the same ceiling as DistanciaMinima, so all three are
            ' compared on one scale by DameLuzRadioEscapeDif.
            Dim dx As Double = DistanciaMinima
            Dim dpx As Double = DistanciaMinima
            Dim dpy As Double = DistanciaMinima

            If TipoDeTrampa = TipoTrampa.MULTIPLE Then
                ' Collects the trap hits of the orbit through CompruebaTrampaMulticapa. Its
                ' NumeroCapturas is checked against zero after the loop to tell an orbit that was
                ' never caught.
                Dim CapturaTrampa As New TrampaOrbital.Capturas(-1)
                ' The start value is the inverse hyperbolic tangent of the point, 0.5·(log(1+z) −
                ' log(1−z)). It replaces the ZInicial read from Parametros, so that setting has no
                ' effect in ZPZ. A point of 0 starts at 0.
                ZInicial = 0.5 * (Complex.Log(1 + ZEstandard) - Complex.Log(1 - ZEstandard))
                zpx = 0.5 * (Complex.Log(1 + ZEstandardX) - Complex.Log(1 - ZEstandardX))
                zpy = 0.5 * (Complex.Log(1 + ZEstandardY) - Complex.Log(1 - ZEstandardY))
                ' The loop ends when the count reaches Iteraciones or Norma of the orbit exceeds
                ' RadioEscape2. With RETRATO_FASE colouring the escape test is dropped, so only
                ' the count or an invalid value ends it.
                While Iteracion < Iteraciones AndAlso (Norma(ZInicial) <= RadioEscape2 OrElse EsRetratoFase)
                    ZInicial = Complex.Sin(Complex.Pow(ZInicial, ZInicial) + Complex.Asin(ZInicial))
                    ' An invalid value zeroes all three orbits and leaves before Iteracion is
                    ' counted. Iteracion therefore stays below Iteraciones, and the pixel takes
                    ' the exterior path with a final value of zero.
                    If IsNotValid(ZInicial) Then   ' divergencia a infinito
                        ZInicial = Complex.Zero
                        zpx = Complex.Zero
                        zpy = Complex.Zero
                        Exit While
                    End If
                    ' The neighbours advance only after the main value passes the validity check,
                    ' and they are never tested for escape themselves. Their step count always
                    ' equals the main orbit's.
                    zpx = Complex.Sin(Complex.Pow(zpx, zpx) + Complex.Asin(zpx))
                    zpy = Complex.Sin(Complex.Pow(zpy, zpy) + Complex.Asin(zpy))
                    ' The trap receives the index before it is incremented, so the first step is
                    ' reported as 0.
                    CompruebaTrampaMulticapa(ZInicial, Iteracion, CapturaTrampa)
                    ' dx collects the minimum over the zpx orbit, and dpx the minimum over the zpy
                    ' orbit.
                    If UsarFormaDistancia Then
                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                        dx = Min(dx, CompruebaTrampaMonocapa(zpx, UsoTrampa.DISTANCIA).X)
                        dpx = Min(dpx, CompruebaTrampaMonocapa(zpy, UsoTrampa.DISTANCIA).X)
                    End If
                    Iteracion += 1
                    ' After exactly IteracionJ steps, the point values are replaced by ConstanteJ.
                    ' An IteracionJ of 0, or one above Iteraciones, never matches, because the
                    ' count is at least 1 here.
                    If Iteracion = IteracionJ Then
                        ZEstandard = ConstanteJ
                        ZEstandardX = ConstanteJ
                        ZEstandardY = ConstanteJ
                    End If
                End While
                ' An interior pixel has used every iteration. When its colour source is not
                ' POR_DEFECTO, it gets the last-iteration colour if the orbit was never caught or
                ' the position is SOBRE_TRAMPA. Otherwise a caught orbit falls through and is
                ' coloured by its captures.
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If CapturaTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                ' Only reachable with colour source POR_DEFECTO, because the other interior
                ' SOBRE_TRAMPA cases already returned above. The index wraps on the palette
                ' length: 500 iterations on a 256-colour palette gives colour 244.
                If Iteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultado = PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
                Else
                    ' With ColoracionJ active, the count is taken relative to the switch step.
                    ' With IteracionJ = 20 and an escape at step 35, colouring uses 15. A count of
                    ' 20 or less is left as is.
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                        Iteracion -= IteracionJ
                    End If
                    ' The light value comes from the three final orbit values and the three
                    ' distance minima. The trap colourer combines it with the captures and the
                    ' count.
                    ColorResultado = DameColorTrampaMulticapa(CapturaTrampa, Iteracion, DistanciaMinima, ZInicial, Complex.Zero, DameLuzRadioEscapeDif(Iteracion, DistanciaMinima, dx, dpx, ZInicial, zpx, zpy, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)
                End If
            ElseIf TipoDeTrampa = TipoTrampa.SIMPLE Then
                ' X = −1 marks an orbit not yet caught. It is the test the interior rule uses
                ' after the loop.
                Dim DistanciaCapturaTrampa As PointF = New PointF(-1, 0)
                Dim ZDistanciaCapturaTrampa As Complex
                ZInicial = 0.5 * (Complex.Log(1 + ZEstandard) - Complex.Log(1 - ZEstandard))
                zpx = 0.5 * (Complex.Log(1 + ZEstandardX) - Complex.Log(1 - ZEstandardX))
                zpy = 0.5 * (Complex.Log(1 + ZEstandardY) - Complex.Log(1 - ZEstandardY))
                While Iteracion < Iteraciones AndAlso (Norma(ZInicial) <= RadioEscape2 OrElse EsRetratoFase)
                    ZInicial = Complex.Sin(Complex.Pow(ZInicial, ZInicial) + Complex.Asin(ZInicial))
                    If IsNotValid(ZInicial) Then   ' divergencia a infinito
                        ZInicial = Complex.Zero
                        zpx = Complex.Zero
                        zpy = Complex.Zero
                        Exit While
                    End If
                    zpx = Complex.Sin(Complex.Pow(zpx, zpx) + Complex.Asin(zpx))
                    zpy = Complex.Sin(Complex.Pow(zpy, zpy) + Complex.Asin(zpy))
                    ' The single trap is checked only until it first returns an X other than −1.
                    ' That first capture and the orbit value at that step are then kept for the
                    ' rest of the loop. If nothing is ever caught, ZDistanciaCapturaTrampa holds
                    ' the last value checked.
                    If DistanciaCapturaTrampa.X = -1 Then
                        DistanciaCapturaTrampa = CompruebaTrampaMonocapa(ZInicial, UsoTrampa.NORMAL)
                        ZDistanciaCapturaTrampa = ZInicial
                    End If
                    If UsarFormaDistancia Then
                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                        dx = Min(dx, CompruebaTrampaMonocapa(zpx, UsoTrampa.DISTANCIA).X)
                        dpx = Min(dpx, CompruebaTrampaMonocapa(zpy, UsoTrampa.DISTANCIA).X)
                    End If
                    Iteracion += 1
                    If Iteracion = IteracionJ Then
                        ZEstandard = ConstanteJ
                        ZEstandardX = ConstanteJ
                        ZEstandardY = ConstanteJ
                    End If
                End While
                ' For the single trap, "never caught" means X is still −1 after all iterations.
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If DistanciaCapturaTrampa.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                ' The index wraps on the palette length, as in the multiple-trap branch.
                If Iteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultado = PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
                Else
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                        Iteracion -= IteracionJ
                    End If
                    ' ZDistanciaCapturaTrampa passes the orbit value at the capture step to the
                    ' colourer, together with the light from the three orbits.
                    ColorResultado = DameColorTrampaMonocapa(DistanciaCapturaTrampa, Iteracion, DistanciaMinima, ZInicial, Complex.Zero, DameLuzRadioEscapeDif(Iteracion, DistanciaMinima, dx, dpx, ZInicial, zpx, zpy, Iteraciones), ZDistanciaCapturaTrampa, Iteraciones, Coloracion, ColorUltimaIteracion)
                End If
            Else
                ' Without a trap, only the distance minima and the count feed the colour.
                ZInicial = 0.5 * (Complex.Log(1 + ZEstandard) - Complex.Log(1 - ZEstandard))
                zpx = 0.5 * (Complex.Log(1 + ZEstandardX) - Complex.Log(1 - ZEstandardX))
                zpy = 0.5 * (Complex.Log(1 + ZEstandardY) - Complex.Log(1 - ZEstandardY))
                While Iteracion < Iteraciones AndAlso (Norma(ZInicial) <= RadioEscape2 OrElse EsRetratoFase)
                    ZInicial = Complex.Sin(Complex.Pow(ZInicial, ZInicial) + Complex.Asin(ZInicial))
                    If IsNotValid(ZInicial) Then   ' divergencia a infinito
                        ZInicial = Complex.Zero
                        zpx = Complex.Zero
                        zpy = Complex.Zero
                        Exit While
                    End If
                    zpx = Complex.Sin(Complex.Pow(zpx, zpx) + Complex.Asin(zpx))
                    zpy = Complex.Sin(Complex.Pow(zpy, zpy) + Complex.Asin(zpy))
                    If UsarFormaDistancia Then
                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                        dx = Min(dx, CompruebaTrampaMonocapa(zpx, UsoTrampa.DISTANCIA).X)
                        dpx = Min(dpx, CompruebaTrampaMonocapa(zpy, UsoTrampa.DISTANCIA).X)
                    End If
                    Iteracion += 1
                    If Iteracion = IteracionJ Then
                        ZEstandard = ConstanteJ
                        ZEstandardX = ConstanteJ
                        ZEstandardY = ConstanteJ
                    End If
                End While
                ' Without a trap, an interior pixel always takes the last-iteration colour unless
                ' the colour source is POR_DEFECTO.
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    ColorResultado = ColorUltimaIteracion
                Else
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                        Iteracion -= IteracionJ
                    End If
                    ' The base colour is built from the count and the final value, then lit with
                    ' the differentiation light.
                    ColorResultado = IluminaColor(DameColorBase(Iteracion, Iteraciones, Coloracion, DistanciaMinima, ZInicial, Complex.Zero), DameLuzRadioEscapeDif(Iteracion, DistanciaMinima, dx, dpx, ZInicial, zpx, zpy, Iteraciones))
                End If
            End If
        ElseIf TipoDeTrampa = TipoTrampa.MULTIPLE Then
            ' Without lighting only the main orbit runs, and no neighbour points are built.
            Dim CapturaTrampa As New TrampaOrbital.Capturas(-1)
            ZInicial = 0.5 * (Complex.Log(1 + ZEstandard) - Complex.Log(1 - ZEstandard))
            ' With the escape shape on, the norm test is replaced by the trap's ESCAPE check, and
            ' the loop continues while that returns an X above −1. The check also runs on the
            ' start value, so a start outside the shape does no steps.
            While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso Norma(ZInicial) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(ZInicial, UsoTrampa.ESCAPE).X > -1) OrElse EsRetratoFase)
                ZInicial = Complex.Sin(Complex.Pow(ZInicial, ZInicial) + Complex.Asin(ZInicial))
                If IsNotValid(ZInicial) Then   ' divergencia a infinito
                    ZInicial = Complex.Zero
                    Exit While
                End If
                CompruebaTrampaMulticapa(ZInicial, Iteracion, CapturaTrampa)
                If UsarFormaDistancia Then
                    DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                End If
                ' The count is incremented after the trap and distance checks, so those checks see
                ' the index of the step just made.
                Iteracion += 1
                If Iteracion = IteracionJ Then
                    ZEstandard = ConstanteJ
                End If
            End While
            ' Same interior rule as in the lighting branch: uncaught or SOBRE_TRAMPA gives the
            ' last-iteration colour unless the source is POR_DEFECTO.
            If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                If CapturaTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return ColorUltimaIteracion
                End If
            End If
            ' Reached with an interior pixel only when the colour source is POR_DEFECTO; the index
            ' wraps on the palette length.
            If Iteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                ColorResultado = PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
            Else
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                    Iteracion -= IteracionJ
                End If
                ' A light value of 0 is passed, because no neighbour orbits exist in this mode.
                ColorResultado = DameColorTrampaMulticapa(CapturaTrampa, Iteracion, DistanciaMinima, ZInicial, Complex.Zero, 0, Iteraciones, Coloracion, ColorUltimaIteracion)
            End If
        ElseIf TipoDeTrampa = TipoTrampa.SIMPLE Then
            ' Same capture marker as in the lighting branch: X = −1 until the first hit.
            Dim DistanciaCapturaTrampa As PointF = New PointF(-1, 0)
            Dim ZDistanciaCapturaTrampa As Complex
            ZInicial = 0.5 * (Complex.Log(1 + ZEstandard) - Complex.Log(1 - ZEstandard))
            While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso Norma(ZInicial) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(ZInicial, UsoTrampa.ESCAPE).X > -1) OrElse EsRetratoFase)
                ZInicial = Complex.Sin(Complex.Pow(ZInicial, ZInicial) + Complex.Asin(ZInicial))
                If IsNotValid(ZInicial) Then   ' divergencia a infinito
                    ZInicial = Complex.Zero
                    Exit While
                End If
                If DistanciaCapturaTrampa.X = -1 Then
                    DistanciaCapturaTrampa = CompruebaTrampaMonocapa(ZInicial, UsoTrampa.NORMAL)
                    ZDistanciaCapturaTrampa = ZInicial
                End If
                If UsarFormaDistancia Then
                    DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                End If
                Iteracion += 1
                If Iteracion = IteracionJ Then
                    ZEstandard = ConstanteJ
                End If
            End While
            If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                If DistanciaCapturaTrampa.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return ColorUltimaIteracion
                End If
            End If
            If Iteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                ColorResultado = PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
            Else
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                    Iteracion -= IteracionJ
                End If
                ' The colourer receives the first capture, its orbit value and a light of 0.
                ColorResultado = DameColorTrampaMonocapa(DistanciaCapturaTrampa, Iteracion, DistanciaMinima, ZInicial, Complex.Zero, 0, ZDistanciaCapturaTrampa, Iteraciones, Coloracion, ColorUltimaIteracion)
            End If
        Else
            ' With neither lighting nor a trap, only the count, the distance minimum and the final
            ' value decide the colour.
            ZInicial = 0.5 * (Complex.Log(1 + ZEstandard) - Complex.Log(1 - ZEstandard))
            While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso Norma(ZInicial) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(ZInicial, UsoTrampa.ESCAPE).X > -1) OrElse EsRetratoFase)
                ZInicial = Complex.Sin(Complex.Pow(ZInicial, ZInicial) + Complex.Asin(ZInicial))
                If IsNotValid(ZInicial) Then   ' divergencia a infinito
                    ZInicial = Complex.Zero
                    Exit While
                End If
                If UsarFormaDistancia Then
                    DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                End If
                Iteracion += 1
                If Iteracion = IteracionJ Then
                    ZEstandard = ConstanteJ
                End If
            End While
            If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                ColorResultado = ColorUltimaIteracion
            Else
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                    Iteracion -= IteracionJ
                End If
                ' An escaped orbit, or an invalid one reset to zero, is coloured directly by
                ' DameColorBase without lighting.
                ColorResultado = DameColorBase(Iteracion, Iteraciones, Coloracion, DistanciaMinima, ZInicial, Complex.Zero)
            End If
        End If
        ' Every branch above sets ColorResultado or returns early, so no path reaches here without
        ' a colour.
        Return ColorResultado
    End Function

#End Region

#Region "Fractales: multiparámetro"

    ''' <summary>
    ''' Same structure as ZPZ, but the orbit starts from the configured ZInicial and the pixel point
    ''' is the additive constant of each step. ExponenteDeZ is the power p, and D is fixed.
    ''' </summary>
    Friend Function TALIS(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        ' D is fixed at 0.5 + 0.5i and written back into the shared Parametros on every call, so
        ' any other value stored there is replaced once this runs.
        Dim ConstanteD As Complex = New Complex(0.5, 0.5)
        Parametros.ConstanteD = ConstanteD
        Dim Plano As TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim IteracionJ As Integer = Parametros.IteracionJ
        Dim ConstanteJ As Complex = Parametros.ConstanteJ
        Dim ColoracionJ As EstadosColoracionJ = Parametros.ColoracionJ
        Dim Transparente As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ
        Dim RadioEscape2 As Double = Parametros.auxRadioEscape2
        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim UsarFormaEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim Coloracion As AlgoritmoColoracion = Parametros.Coloracion
        Dim EsRetratoFase As Boolean = (Coloracion = AlgoritmoColoracion.RETRATO_FASE)
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotacion As Double = Parametros.Rotacion
        ' Unlike ZPZ, the configured ZInicial is the start value here, and the main orbit and both
        ' neighbour orbits begin from it.
        Dim ZInicial As Complex = Parametros.ZInicial
        Dim ModoIluminacion As TipoIluminacionBase = Parametros.ModoIluminacion
        Dim TipoDeTrampa As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        Dim Iteracion As Integer = 0
        Dim ColorResultado As Color
        Dim DistanciaMinima As Double = PaletaPrincipal.Longitud - 1
        ' The rotated, possibly inverted point is the constant added at each step until
        ' IteracionJ.
        Dim ZEstandard As Complex = Rotar(Punto, Rotacion)
        If Plano = TipoPlano.INVERSO Then
            ZEstandard = Complex.Reciprocal(ZEstandard)
        End If

        ' All three orbits start from the same ZInicial and differ only in the constant they add:
        ' ZEstandard, ZEstandardX or ZEstandardY.
        If ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
            Dim zpx As Complex = ZInicial
            Dim zpy As Complex = ZInicial
            Dim ZEstandardX As Complex = Rotar(Punto + SaltoX, Rotacion)
            Dim ZEstandardY As Complex = Rotar(Punto + New Complex(0.0, SaltoY), Rotacion)
            If Plano = TipoPlano.INVERSO Then
                ZEstandardX = Complex.Reciprocal(ZEstandardX)
                ZEstandardY = Complex.Reciprocal(ZEstandardY)
            End If
            Dim dx As Double = DistanciaMinima
            Dim dpx As Double = DistanciaMinima
            Dim dpy As Double = DistanciaMinima

            If TipoDeTrampa = TipoTrampa.MULTIPLE Then
                Dim CapturaTrampa As New TrampaOrbital.Capturas(-1)
                While Iteracion < Iteraciones AndAlso (Norma(ZInicial) <= RadioEscape2 OrElse EsRetratoFase)
                    ' Example with z = 1, p = 2 and D = 0.5 + 0.5i: z² = 1 and z¹ = 1, so the
                    ' quotient is 1 / (1.5 + 0.5i) = 0.6 − 0.2i, and the step gives 0.6 − 0.2i +
                    ' c.
                    ZInicial = Complex.Pow(ZInicial, ExponenteDeZ) / (ConstanteD + Complex.Pow(ZInicial, ExponenteDeZ - 1)) + ZEstandard
                    If IsNotValid(ZInicial) Then   ' divergencia a infinito
                        ZInicial = Complex.Zero
                        zpx = Complex.Zero
                        zpy = Complex.Zero
                        Exit While
                    End If
                    ' Each neighbour uses its own constant, so they differ from the main orbit
                    ' only by the offset of their pixel.
                    zpx = Complex.Pow(zpx, ExponenteDeZ) / (ConstanteD + Complex.Pow(zpx, ExponenteDeZ - 1)) + ZEstandardX
                    zpy = Complex.Pow(zpy, ExponenteDeZ) / (ConstanteD + Complex.Pow(zpy, ExponenteDeZ - 1)) + ZEstandardY
                    ' Trap hits are recorded per step index, starting at 0, after the validity
                    ' check has passed.
                    CompruebaTrampaMulticapa(ZInicial, Iteracion, CapturaTrampa)
                    If UsarFormaDistancia Then
                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                        dx = Min(dx, CompruebaTrampaMonocapa(zpx, UsoTrampa.DISTANCIA).X)
                        dpx = Min(dpx, CompruebaTrampaMonocapa(zpy, UsoTrampa.DISTANCIA).X)
                    End If
                    Iteracion += 1
                    ' From step IteracionJ + 1 on, the added constant becomes ConstanteJ for all
                    ' three orbits. With IteracionJ = 10, steps 1 to 10 add the pixel point and
                    ' step 11 onward adds ConstanteJ.
                    If Iteracion = IteracionJ Then
                        ZEstandard = ConstanteJ
                        ZEstandardX = ConstanteJ
                        ZEstandardY = ConstanteJ
                    End If
                End While
                ' Iteracion equals Iteraciones only when the loop used up its count. An escape or
                ' an invalid value leaves it lower.
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If CapturaTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                ' An interior pixel placed over the trap with source POR_DEFECTO wraps its count
                ' on the palette, like 500 on 256 colours giving 244.
                If Iteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultado = PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
                Else
                    ' Counting from the switch step keeps the colour bands of the ConstanteJ part
                    ' starting at zero.
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                        Iteracion -= IteracionJ
                    End If
                    ' Light is computed from the main and neighbour orbits after the count
                    ' adjustment, so it sees the relative count.
                    ColorResultado = DameColorTrampaMulticapa(CapturaTrampa, Iteracion, DistanciaMinima, ZInicial, Complex.Zero, DameLuzRadioEscapeDif(Iteracion, DistanciaMinima, dx, dpx, ZInicial, zpx, zpy, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)
                End If
            ElseIf TipoDeTrampa = TipoTrampa.SIMPLE Then
                ' X = −1 marks an orbit the single trap has not caught yet.
                Dim DistanciaCapturaTrampa As PointF = New PointF(-1, 0)
                Dim ZDistanciaCapturaTrampa As Complex
                While Iteracion < Iteraciones AndAlso (Norma(ZInicial) <= RadioEscape2 OrElse EsRetratoFase)
                    ZInicial = Complex.Pow(ZInicial, ExponenteDeZ) / (ConstanteD + Complex.Pow(ZInicial, ExponenteDeZ - 1)) + ZEstandard
                    If IsNotValid(ZInicial) Then   ' divergencia a infinito
                        ZInicial = Complex.Zero
                        zpx = Complex.Zero
                        zpy = Complex.Zero
                        Exit While
                    End If
                    zpx = Complex.Pow(zpx, ExponenteDeZ) / (ConstanteD + Complex.Pow(zpx, ExponenteDeZ - 1)) + ZEstandardX
                    zpy = Complex.Pow(zpy, ExponenteDeZ) / (ConstanteD + Complex.Pow(zpy, ExponenteDeZ - 1)) + ZEstandardY
                    ' Only the first hit is kept, together with the orbit value at that step.
                    If DistanciaCapturaTrampa.X = -1 Then
                        DistanciaCapturaTrampa = CompruebaTrampaMonocapa(ZInicial, UsoTrampa.NORMAL)
                        ZDistanciaCapturaTrampa = ZInicial
                    End If
                    If UsarFormaDistancia Then
                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                        dx = Min(dx, CompruebaTrampaMonocapa(zpx, UsoTrampa.DISTANCIA).X)
                        dpx = Min(dpx, CompruebaTrampaMonocapa(zpy, UsoTrampa.DISTANCIA).X)
                    End If
                    Iteracion += 1
                    If Iteracion = IteracionJ Then
                        ZEstandard = ConstanteJ
                        ZEstandardX = ConstanteJ
                        ZEstandardY = ConstanteJ
                    End If
                End While
                ' For the single trap, an interior orbit that was never caught takes the
                ' last-iteration colour unless the source is POR_DEFECTO.
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    If DistanciaCapturaTrampa.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                If Iteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultado = PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
                Else
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                        Iteracion -= IteracionJ
                    End If
                    ColorResultado = DameColorTrampaMonocapa(DistanciaCapturaTrampa, Iteracion, DistanciaMinima, ZInicial, Complex.Zero, DameLuzRadioEscapeDif(Iteracion, DistanciaMinima, dx, dpx, ZInicial, zpx, zpy, Iteraciones), ZDistanciaCapturaTrampa, Iteraciones, Coloracion, ColorUltimaIteracion)
                End If
            Else
                ' In the lighting branch without a trap, the neighbour orbits still run so that
                ' DameLuzRadioEscapeDif has their final values.
                While Iteracion < Iteraciones AndAlso (Norma(ZInicial) <= RadioEscape2 OrElse EsRetratoFase)
                    ZInicial = Complex.Pow(ZInicial, ExponenteDeZ) / (ConstanteD + Complex.Pow(ZInicial, ExponenteDeZ - 1)) + ZEstandard
                    If IsNotValid(ZInicial) Then   ' divergencia a infinito
                        ZInicial = Complex.Zero
                        zpx = Complex.Zero
                        zpy = Complex.Zero
                        Exit While
                    End If
                    zpx = Complex.Pow(zpx, ExponenteDeZ) / (ConstanteD + Complex.Pow(zpx, ExponenteDeZ - 1)) + ZEstandardX
                    zpy = Complex.Pow(zpy, ExponenteDeZ) / (ConstanteD + Complex.Pow(zpy, ExponenteDeZ - 1)) + ZEstandardY
                    If UsarFormaDistancia Then
                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                        dx = Min(dx, CompruebaTrampaMonocapa(zpx, UsoTrampa.DISTANCIA).X)
                        dpx = Min(dpx, CompruebaTrampaMonocapa(zpy, UsoTrampa.DISTANCIA).X)
                    End If
                    Iteracion += 1
                    If Iteracion = IteracionJ Then
                        ZEstandard = ConstanteJ
                        ZEstandardX = ConstanteJ
                        ZEstandardY = ConstanteJ
                    End If
                End While
                ' An interior pixel takes the last-iteration colour unless the source is
                ' POR_DEFECTO; otherwise it is coloured and lit like an escaped one.
                If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                    ColorResultado = ColorUltimaIteracion
                Else
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                        Iteracion -= IteracionJ
                    End If
                    ' The base colour is lit by the differentiation light from the three orbits.
                    ColorResultado = IluminaColor(DameColorBase(Iteracion, Iteraciones, Coloracion, DistanciaMinima, ZInicial, Complex.Zero), DameLuzRadioEscapeDif(Iteracion, DistanciaMinima, dx, dpx, ZInicial, zpx, zpy, Iteraciones))
                End If
            End If
        ElseIf TipoDeTrampa = TipoTrampa.MULTIPLE Then
            Dim CapturaTrampa As New TrampaOrbital.Capturas(-1)
            ' With the escape shape on, continuation depends on the trap's ESCAPE check of the
            ' current value, tested before each step including the first.
            While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso Norma(ZInicial) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(ZInicial, UsoTrampa.ESCAPE).X > -1) OrElse EsRetratoFase)
                ZInicial = Complex.Pow(ZInicial, ExponenteDeZ) / (ConstanteD + Complex.Pow(ZInicial, ExponenteDeZ - 1)) + ZEstandard
                If IsNotValid(ZInicial) Then   ' divergencia a infinito
                    ZInicial = Complex.Zero
                    Exit While
                End If
                ' Each step's index goes to the multiple trap before the count is incremented.
                CompruebaTrampaMulticapa(ZInicial, Iteracion, CapturaTrampa)
                If UsarFormaDistancia Then
                    DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                End If
                Iteracion += 1
                If Iteracion = IteracionJ Then
                    ZEstandard = ConstanteJ
                End If
            End While
            ' Same interior rule as in the lighting branch: uncaught or SOBRE_TRAMPA gives the
            ' last-iteration colour unless the source is POR_DEFECTO.
            If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                If CapturaTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return ColorUltimaIteracion
                End If
            End If
            If Iteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                ColorResultado = PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
            Else
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                    Iteracion -= IteracionJ
                End If
                ' A light of 0 is passed, because no neighbour orbits run without the lighting
                ' mode.
                ColorResultado = DameColorTrampaMulticapa(CapturaTrampa, Iteracion, DistanciaMinima, ZInicial, Complex.Zero, 0, Iteraciones, Coloracion, ColorUltimaIteracion)
            End If
        ElseIf TipoDeTrampa = TipoTrampa.SIMPLE Then
            ' The single-trap result starts as not caught, X = −1, and is filled by the first hit
            ' only.
            Dim DistanciaCapturaTrampa As PointF = New PointF(-1, 0)
            Dim ZDistanciaCapturaTrampa As Complex
            While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso Norma(ZInicial) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(ZInicial, UsoTrampa.ESCAPE).X > -1) OrElse EsRetratoFase)
                ZInicial = Complex.Pow(ZInicial, ExponenteDeZ) / (ConstanteD + Complex.Pow(ZInicial, ExponenteDeZ - 1)) + ZEstandard
                If IsNotValid(ZInicial) Then   ' divergencia a infinito
                    ZInicial = Complex.Zero
                    Exit While
                End If
                ' After the first capture, the trap is not checked again for this pixel.
                If DistanciaCapturaTrampa.X = -1 Then
                    DistanciaCapturaTrampa = CompruebaTrampaMonocapa(ZInicial, UsoTrampa.NORMAL)
                    ZDistanciaCapturaTrampa = ZInicial
                End If
                If UsarFormaDistancia Then
                    DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                End If
                Iteracion += 1
                If Iteracion = IteracionJ Then
                    ZEstandard = ConstanteJ
                End If
            End While
            ' An interior orbit that was never caught, or any interior pixel with SOBRE_TRAMPA,
            ' takes the last-iteration colour unless the source is POR_DEFECTO.
            If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                If DistanciaCapturaTrampa.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return ColorUltimaIteracion
                End If
            End If
            If Iteracion = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                ColorResultado = PaletaPrincipal.DameColor(Iteracion Mod PaletaPrincipal.Longitud)
            Else
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                    Iteracion -= IteracionJ
                End If
                ' The colourer gets the first capture, the orbit value at that step and a light of
                ' 0.
                ColorResultado = DameColorTrampaMonocapa(DistanciaCapturaTrampa, Iteracion, DistanciaMinima, ZInicial, Complex.Zero, 0, ZDistanciaCapturaTrampa, Iteraciones, Coloracion, ColorUltimaIteracion)
            End If
        Else
            ' The plain loop tracks only the count, the distance minimum and the final value.
            While Iteracion < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso Norma(ZInicial) <= RadioEscape2) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(ZInicial, UsoTrampa.ESCAPE).X > -1) OrElse EsRetratoFase)
                ZInicial = Complex.Pow(ZInicial, ExponenteDeZ) / (ConstanteD + Complex.Pow(ZInicial, ExponenteDeZ - 1)) + ZEstandard
                If IsNotValid(ZInicial) Then   ' divergencia a infinito
                    ZInicial = Complex.Zero
                    Exit While
                End If
                If UsarFormaDistancia Then
                    DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)
                End If
                Iteracion += 1
                If Iteracion = IteracionJ Then
                    ZEstandard = ConstanteJ
                End If
            End While
            ' The last-iteration colour applies to any interior pixel here, because there is no
            ' trap to test.
            If Iteracion = Iteraciones AndAlso auxOrigenColorUltimaIteracion <> OrigenColorUltimaIteracion.POR_DEFECTO Then
                ColorResultado = ColorUltimaIteracion
            Else
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso Iteracion > IteracionJ Then
                    Iteracion -= IteracionJ
                End If
                ' An escaped orbit, or one reset to zero after an invalid value, is coloured from
                ' its possibly adjusted count.
                ColorResultado = DameColorBase(Iteracion, Iteraciones, Coloracion, DistanciaMinima, ZInicial, Complex.Zero)
            End If
        End If
        ' Every branch sets ColorResultado or returns early, so the value returned is always
        ' assigned.
        Return ColorResultado
    End Function

#End Region

End Class
