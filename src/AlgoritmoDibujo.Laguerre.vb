' Colors one fractal pixel by running Laguerre's root-finding iteration on z^n − 1, where n is
' Parametros.ExponenteDeZ. It starts from the pixel's rotated and optionally plane-mapped point
' and stops when the step size drops below the tolerance or the iteration budget runs out.
' LAGUERRE reads its settings from Parametros into locals once, then picks one of six loops from
' the lighting mode (differentiation or not) and the orbit-trap kind (multiple, simple or none).
' Each loop tracks the current step, the step before it and an optional minimum trap distance, and
' hands them to the class's coloring helpers. In differentiation mode, two neighbor orbits offset
' by SaltoX and SaltoY advance in lockstep so the lighting helper can compare them with the main
' orbit.
Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Laguerre"

    ''' <summary>
    ''' Punto is the pixel's complex coordinate before rotation. SaltoX and SaltoY are read only in
    ''' DIFERENCIACION lighting, to build the neighbor orbits. The result is the fixed
    ''' last-iteration color, a palette entry, or a color built by the helpers from the final
    ''' iteration data.
    ''' </summary>
    Friend Function LAGUERRE(ByVal Punto As Numerics.Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color

        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim UsarTrampa As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim Exp As Double = Parametros.ExponenteDeZ
        Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' Phase-portrait coloring keeps iterating regardless of tolerance. Every loop condition
        ' ORs this flag with the convergence test, so only the iteration cap or an invalid step
        ' ends the loop.
        Dim Retrato As Boolean = If(Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE, True, False)
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotacion As Double = Parametros.Rotacion
        Dim Grad As Numerics.Complex

        Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion

        Dim Tolerancia As Double = Parametros.Tolerancia

        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ConstanteR As Numerics.Complex = Parametros.ConstanteR

        Dim ColorResultante As Color

        ' -- Variables usadas
        Dim i As Integer = 0
        ' Starts at the highest palette index and only shrinks through Math.Min with trap
        ' distances. With distance shaping off, the helpers receive Longitud − 1, e.g. 255 for a
        ' 256-entry palette.
        Dim UltimoRadio As Double = PaletaPrincipal.Longitud - 1
        ' Rotation is applied before the plane mapping below, so INVERSO and MIRROR act on the
        ' rotated point.
        Dim NuevoPunto As Numerics.Complex = ComplexPlugin.Rotar(Punto, Rotacion)
        ' Seeded with 1 so the first loop test passes whenever Tolerancia is at most the norm of
        ' 1. From then on Fin holds each Laguerre step.
        Dim Fin As Numerics.Complex = New Numerics.Complex(1, 0)
        Dim UltimoFin As Numerics.Complex = New Numerics.Complex(1, 0)
        Dim ultimoradio2 As Numerics.Complex
        Dim ultimoradio1 As Numerics.Complex
        Dim Numerador1 As Numerics.Complex
        Dim Denominador1, Denominador2 As Numerics.Complex
        Dim V1 As Numerics.Complex
        Dim Raiz1 As Numerics.Complex
        Dim LadoRaiz1 As Numerics.Complex

        ' -- Fin.

        If Plano = Enumeraciones.TipoPlano.INVERSO Then
            ' Inverted plane: the orbit starts from 1/z instead of z.
            NuevoPunto = Numerics.Complex.Reciprocal(NuevoPunto)
        ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
            ' Mirror plane: the orbit starts from z + 1/z, e.g. z = 2 starts at 2.5.
            NuevoPunto = Numerics.Complex.Reciprocal(NuevoPunto) + NuevoPunto
        End If

        ' Differentiation lighting iterates two nearby orbits with the same formulas as the main
        ' one, so the light can be derived from how the three end up apart.
        If ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

            ' Adding a Double to a Complex shifts only the real part, so the X neighbor is offset
            ' along the real axis and the Y neighbor along the imaginary axis. Both offsets are
            ' applied before rotation, and both points go through the same plane mapping as the
            ' main point.
            Dim NuevoPuntoX As Numerics.Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            Dim NuevoPuntoY As Numerics.Complex = ComplexPlugin.Rotar(Punto + New Numerics.Complex(0, SaltoY), Rotacion)

            If Plano = Enumeraciones.TipoPlano.INVERSO Then
                NuevoPuntoX = Numerics.Complex.Reciprocal(NuevoPuntoX)
                NuevoPuntoY = Numerics.Complex.Reciprocal(NuevoPuntoY)
            ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
                NuevoPuntoX = Numerics.Complex.Reciprocal(NuevoPuntoX) + NuevoPuntoX
                NuevoPuntoY = Numerics.Complex.Reciprocal(NuevoPuntoY) + NuevoPuntoY
            End If

            ' Neighbor steps start at 1 like Fin. Their previous-step copies are handed to
            ' DameLuzToleranciaDif.
            Dim FinX1 As Numerics.Complex = New Numerics.Complex(1, 0)
            Dim FinY1 As Numerics.Complex = New Numerics.Complex(1, 0)

            Dim FinX2 As Numerics.Complex
            Dim FinY2 As Numerics.Complex

            Dim UltimoFinX1 As Numerics.Complex = New Numerics.Complex(1, 0)
            Dim UltimoFinY1 As Numerics.Complex = New Numerics.Complex(1, 0)

            Dim V1X As Numerics.Complex
            Dim V2Y As Numerics.Complex

            Dim RaizX1, RaizX2 As Numerics.Complex
            Dim RaizY1, RaizY2 As Numerics.Complex

            Dim LadoRaizX2 As Numerics.Complex
            Dim LadoRaizY2 As Numerics.Complex

            Dim GX, GY As Numerics.Complex

            ' Per-neighbor minimum trap distances, starting from the same palette-derived ceiling
            ' as UltimoRadio.
            Dim AuxRadioX As Double = UltimoRadio
            Dim AuxRadioY As Double = UltimoRadio

            ' The trap kind selects a multi-layer capture record, a single first-capture point, or
            ' no trap checks at all.
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then

                ' The capture record is seeded with -1. After the loop, NumeroCapturas = 0 is read
                ' as no capture.
                Dim Capt As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)

                ' Runs while under the iteration cap and either the last step's norm is still at
                ' least Tolerancia or phase-portrait coloring is on. Only the main step is tested,
                ' so the neighbor orbits never end the loop.
                While i < Iteraciones AndAlso (ComplexPlugin.Norma(Fin) >= Tolerancia OrElse Retrato)

                    ' Distances are measured on the points before this iteration's step, so the
                    ' starting points also count toward the minimum.
                    If UsarFormaDistancia = True Then
                        UltimoRadio = Math.Min(UltimoRadio, CompruebaTrampaMonocapa(NuevoPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxRadioX = Math.Min(AuxRadioX, CompruebaTrampaMonocapa(NuevoPuntoX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxRadioY = Math.Min(AuxRadioY, CompruebaTrampaMonocapa(NuevoPuntoY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ' Saves the previous steps before they are overwritten. At exit, UltimoFin is
                    ' the step before the final one, which the coloring helpers receive alongside
                    ' Fin.
                    UltimoFin = Fin
                    UltimoFinX1 = FinX1
                    UltimoFinY1 = FinY1

                    ' Laguerre step for p(z) = z^n − 1 with n = Exp. Numerador1 is p(z),
                    ' Denominador1 is G = p'/p, Denominador2 is p'' and V1 is H = G² − p''/p.
                    Numerador1 = Numerics.Complex.Pow(NuevoPunto, Exp) - 1
                    Denominador1 = (Exp * Numerics.Complex.Pow(NuevoPunto, (Exp - 1))) / Numerador1
                    Denominador2 = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPunto, (Exp - 2))
                    V1 = Numerics.Complex.Pow(Denominador1, 2) - Denominador2 / Numerador1
                    ' Raiz1 = sqrt((n−1)(nH − G²)). Of the two candidate denominators G ± Raiz1,
                    ' the one with the larger norm is kept, which gives the smaller step and
                    ' avoids dividing by a value near zero.
                    Raiz1 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * V1 - Numerics.Complex.Pow(Denominador1, 2)))
                    ultimoradio2 = Denominador1 + Raiz1
                    ultimoradio1 = Denominador1 - Raiz1
                    LadoRaiz1 = If(ComplexPlugin.Norma(ultimoradio2) >= ComplexPlugin.Norma(ultimoradio1), ultimoradio2, ultimoradio1)
                    ' The step is n / (G ± Raiz1) scaled by ConstanteR. With ConstanteR = 1 this
                    ' is the plain Laguerre step; other complex values scale and rotate it.
                    Fin = Exp / LadoRaiz1 * ConstanteR
                    ' Both statements after Then belong to the single-line If. An invalid step is
                    ' zeroed and the loop exits without moving the point or incrementing i, so i
                    ' stays below Iteraciones and the last-iteration branches below are skipped.
                    If ComplexPlugin.IsNotValid(Fin) = True Then Fin = Numerics.Complex.Zero : Exit While
                    NuevoPunto -= Fin

                    ' The same Laguerre step for the real-axis neighbor, written inline. GX is p,
                    ' and FinX2 first holds G and is then reused for the chosen denominator. No
                    ' validity check is made on this orbit.
                    GX = Numerics.Complex.Pow(NuevoPuntoX, Exp) - 1
                    FinX2 = (Exp * Numerics.Complex.Pow(NuevoPuntoX, (Exp - 1))) / GX
                    V1X = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPuntoX, (Exp - 2))
                    LadoRaizX2 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * (Numerics.Complex.Pow(FinX2, 2) - V1X / GX) - Numerics.Complex.Pow(FinX2, 2)))
                    RaizX1 = FinX2 + LadoRaizX2
                    RaizX2 = FinX2 - LadoRaizX2
                    FinX2 = If(ComplexPlugin.Norma(RaizX1) >= ComplexPlugin.Norma(RaizX2), RaizX1, RaizX2)
                    FinX1 = (Exp / FinX2) * ConstanteR
                    NuevoPuntoX -= FinX1

                    ' The same step for the imaginary-axis neighbor.
                    GY = Numerics.Complex.Pow(NuevoPuntoY, Exp) - 1
                    FinY2 = (Exp * Numerics.Complex.Pow(NuevoPuntoY, (Exp - 1))) / GY
                    V2Y = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPuntoY, (Exp - 2))
                    LadoRaizY2 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * (Numerics.Complex.Pow(FinY2, 2) - V2Y / GY) - Numerics.Complex.Pow(FinY2, 2)))
                    RaizY1 = FinY2 + LadoRaizY2
                    RaizY2 = FinY2 - LadoRaizY2
                    FinY2 = If(ComplexPlugin.Norma(RaizY1) >= ComplexPlugin.Norma(RaizY2), RaizY1, RaizY2)
                    FinY1 = (Exp / FinY2) * ConstanteR
                    NuevoPuntoY -= FinY1

                    ' The multi-layer trap check runs after the step, on the updated point, and
                    ' receives the iteration index along with the capture record.
                    CompruebaTrampaMulticapa(NuevoPunto, i, Capt)
                    i += 1

                End While

                ' Reached when the loop used every iteration, either without converging or because
                ' phase-portrait mode ignores tolerance. With the last-iteration color source
                ' enabled, that color is returned when nothing was captured or the position is
                ' SOBRE_TRAMPA.
                If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If Capt.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' The block above already returned for SOBRE_TRAMPA when
                ' auxOrigenColorUltimaIteracion > 0, so this branch fires only when that value is
                ' 0 or less. The index wraps: Iteraciones = 100 with a 64-color palette gives
                ' entry 36.
                If i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultante = PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                Else
                    ' The light value from DameLuzToleranciaDif is built from the three orbits'
                    ' final points, previous steps and minimum distances, and is passed in as the
                    ' trap color's light argument.
                    ColorResultante = DameColorTrampaMulticapa(Capt, i, UltimoRadio, Fin, UltimoFin, DameLuzToleranciaDif(i, UltimoRadio, AuxRadioX, AuxRadioY, NuevoPunto, NuevoPuntoX, NuevoPuntoY, UltimoFin, UltimoFinX1, UltimoFinY1, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)
                End If

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then

                ' X = -1 marks no capture yet. Checking continues only while the stored result
                ' still has X = -1.
                Dim Capt As PointF = New PointF(-1, 0)

                While i < Iteraciones AndAlso (ComplexPlugin.Norma(Fin) >= Tolerancia OrElse Retrato)

                    If UsarFormaDistancia = True Then
                        UltimoRadio = Math.Min(UltimoRadio, CompruebaTrampaMonocapa(NuevoPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxRadioX = Math.Min(AuxRadioX, CompruebaTrampaMonocapa(NuevoPuntoX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxRadioY = Math.Min(AuxRadioY, CompruebaTrampaMonocapa(NuevoPuntoY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    UltimoFin = Fin
                    UltimoFinX1 = FinX1
                    UltimoFinY1 = FinY1

                    Numerador1 = Numerics.Complex.Pow(NuevoPunto, Exp) - 1
                    Denominador1 = (Exp * Numerics.Complex.Pow(NuevoPunto, (Exp - 1))) / Numerador1
                    Denominador2 = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPunto, (Exp - 2))
                    V1 = Numerics.Complex.Pow(Denominador1, 2) - Denominador2 / Numerador1
                    Raiz1 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * V1 - Numerics.Complex.Pow(Denominador1, 2)))
                    ultimoradio2 = Denominador1 + Raiz1
                    ultimoradio1 = Denominador1 - Raiz1
                    LadoRaiz1 = If(ComplexPlugin.Norma(ultimoradio2) >= ComplexPlugin.Norma(ultimoradio1), ultimoradio2, ultimoradio1)
                    Fin = Exp / LadoRaiz1 * ConstanteR
                    If ComplexPlugin.IsNotValid(Fin) = True Then Fin = Numerics.Complex.Zero : Exit While
                    NuevoPunto -= Fin

                    GX = Numerics.Complex.Pow(NuevoPuntoX, Exp) - 1
                    FinX2 = (Exp * Numerics.Complex.Pow(NuevoPuntoX, (Exp - 1))) / GX
                    V1X = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPuntoX, (Exp - 2))
                    LadoRaizX2 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * (Numerics.Complex.Pow(FinX2, 2) - V1X / GX) - Numerics.Complex.Pow(FinX2, 2)))
                    RaizX1 = FinX2 + LadoRaizX2
                    RaizX2 = FinX2 - LadoRaizX2
                    FinX2 = If(ComplexPlugin.Norma(RaizX1) >= ComplexPlugin.Norma(RaizX2), RaizX1, RaizX2)
                    FinX1 = (Exp / FinX2) * ConstanteR
                    NuevoPuntoX -= FinX1

                    GY = Numerics.Complex.Pow(NuevoPuntoY, Exp) - 1
                    FinY2 = (Exp * Numerics.Complex.Pow(NuevoPuntoY, (Exp - 1))) / GY
                    V2Y = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPuntoY, (Exp - 2))
                    LadoRaizY2 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * (Numerics.Complex.Pow(FinY2, 2) - V2Y / GY) - Numerics.Complex.Pow(FinY2, 2)))
                    RaizY1 = FinY2 + LadoRaizY2
                    RaizY2 = FinY2 - LadoRaizY2
                    FinY2 = If(ComplexPlugin.Norma(RaizY1) >= ComplexPlugin.Norma(RaizY2), RaizY1, RaizY2)
                    FinY1 = (Exp / FinY2) * ConstanteR
                    NuevoPuntoY -= FinY1

                    ' Only the first capture counts. While Capt.X is -1, the updated point is
                    ' checked and copied to Grad, so after a hit Grad holds the point of that
                    ' iteration; with no hit it ends as the last checked point.
                    If Capt.X = -1 Then
                        Capt = CompruebaTrampaMonocapa(NuevoPunto, Enumeraciones.UsoTrampa.NORMAL)
                        Grad = NuevoPunto
                    End If
                    i += 1

                End While

                ' The same last-iteration rule as the multiple-trap case, with Capt.X = -1 meaning
                ' no capture.
                If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If Capt.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultante = PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                Else
                    ' Grad, the point stored at the first capture, is passed together with the
                    ' capture result and the differentiation light.
                    ColorResultante = DameColorTrampaMonocapa(Capt, i, UltimoRadio, Fin, UltimoFin, DameLuzToleranciaDif(i, UltimoRadio, AuxRadioX, AuxRadioY, NuevoPunto, NuevoPuntoX, NuevoPuntoY, UltimoFin, UltimoFinX1, UltimoFinY1, Iteraciones), Grad, Iteraciones, Coloracion, ColorUltimaIteracion)
                End If

                Return ColorResultante

            Else

                ' No trap: the same three orbits are iterated without any capture checks.
                While i < Iteraciones AndAlso (ComplexPlugin.Norma(Fin) >= Tolerancia OrElse Retrato)

                    If UsarFormaDistancia = True Then
                        UltimoRadio = Math.Min(UltimoRadio, CompruebaTrampaMonocapa(NuevoPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxRadioX = Math.Min(AuxRadioX, CompruebaTrampaMonocapa(NuevoPuntoX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        AuxRadioY = Math.Min(AuxRadioY, CompruebaTrampaMonocapa(NuevoPuntoY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    UltimoFin = Fin
                    UltimoFinX1 = FinX1
                    UltimoFinY1 = FinY1

                    Numerador1 = Numerics.Complex.Pow(NuevoPunto, Exp) - 1
                    Denominador1 = (Exp * Numerics.Complex.Pow(NuevoPunto, (Exp - 1))) / Numerador1
                    Denominador2 = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPunto, (Exp - 2))
                    V1 = Numerics.Complex.Pow(Denominador1, 2) - Denominador2 / Numerador1
                    Raiz1 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * V1 - Numerics.Complex.Pow(Denominador1, 2)))
                    ultimoradio2 = Denominador1 + Raiz1
                    ultimoradio1 = Denominador1 - Raiz1
                    LadoRaiz1 = If(ComplexPlugin.Norma(ultimoradio2) >= ComplexPlugin.Norma(ultimoradio1), ultimoradio2, ultimoradio1)
                    Fin = Exp / LadoRaiz1 * ConstanteR
                    If ComplexPlugin.IsNotValid(Fin) = True Then Fin = Numerics.Complex.Zero : Exit While
                    NuevoPunto -= Fin

                    GX = Numerics.Complex.Pow(NuevoPuntoX, Exp) - 1
                    FinX2 = (Exp * Numerics.Complex.Pow(NuevoPuntoX, (Exp - 1))) / GX
                    V1X = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPuntoX, (Exp - 2))
                    LadoRaizX2 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * (Numerics.Complex.Pow(FinX2, 2) - V1X / GX) - Numerics.Complex.Pow(FinX2, 2)))
                    RaizX1 = FinX2 + LadoRaizX2
                    RaizX2 = FinX2 - LadoRaizX2
                    FinX2 = If(ComplexPlugin.Norma(RaizX1) >= ComplexPlugin.Norma(RaizX2), RaizX1, RaizX2)
                    FinX1 = (Exp / FinX2) * ConstanteR
                    NuevoPuntoX -= FinX1

                    GY = Numerics.Complex.Pow(NuevoPuntoY, Exp) - 1
                    FinY2 = (Exp * Numerics.Complex.Pow(NuevoPuntoY, (Exp - 1))) / GY
                    V2Y = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPuntoY, (Exp - 2))
                    LadoRaizY2 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * (Numerics.Complex.Pow(FinY2, 2) - V2Y / GY) - Numerics.Complex.Pow(FinY2, 2)))
                    RaizY1 = FinY2 + LadoRaizY2
                    RaizY2 = FinY2 - LadoRaizY2
                    FinY2 = If(ComplexPlugin.Norma(RaizY1) >= ComplexPlugin.Norma(RaizY2), RaizY1, RaizY2)
                    FinY1 = (Exp / FinY2) * ConstanteR
                    NuevoPuntoY -= FinY1

                    i += 1

                End While

                ' Without a trap, using up the iterations alone selects the last-iteration color
                ' when that source is enabled. SOBRE_TRAMPA plays no part here.
                If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return ColorUltimaIteracion
                End If

                ' The base color is computed from the iteration count, the distance and the last
                ' two steps, then lit with the differentiation light through IluminaColor.
                Return IluminaColor(DameColorBase(i, Iteraciones, Coloracion, UltimoRadio, Fin, UltimoFin), DameLuzToleranciaDif(i, UltimoRadio, AuxRadioX, AuxRadioY, NuevoPunto, NuevoPuntoX, NuevoPuntoY, UltimoFin, UltimoFinX1, UltimoFinY1, Iteraciones))

            End If

        Else

            ' Flat lighting: only the main orbit is iterated, with the same step, exit and trap
            ' rules as the lit branches.
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then

                Dim Capt As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)

                While i < Iteraciones AndAlso (ComplexPlugin.Norma(Fin) >= Tolerancia OrElse Retrato)

                    If UsarFormaDistancia = True Then
                        UltimoRadio = Math.Min(UltimoRadio, CompruebaTrampaMonocapa(NuevoPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    UltimoFin = Fin

                    Numerador1 = Numerics.Complex.Pow(NuevoPunto, Exp) - 1
                    Denominador1 = (Exp * Numerics.Complex.Pow(NuevoPunto, (Exp - 1))) / Numerador1
                    Denominador2 = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPunto, (Exp - 2))
                    V1 = Numerics.Complex.Pow(Denominador1, 2) - Denominador2 / Numerador1
                    Raiz1 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * V1 - Numerics.Complex.Pow(Denominador1, 2)))
                    ultimoradio2 = Denominador1 + Raiz1
                    ultimoradio1 = Denominador1 - Raiz1
                    LadoRaiz1 = If(ComplexPlugin.Norma(ultimoradio2) >= ComplexPlugin.Norma(ultimoradio1), ultimoradio2, ultimoradio1)
                    Fin = Exp / LadoRaiz1 * ConstanteR
                    If ComplexPlugin.IsNotValid(Fin) = True Then Fin = Numerics.Complex.Zero : Exit While
                    NuevoPunto -= Fin

                    CompruebaTrampaMulticapa(NuevoPunto, i, Capt)
                    i += 1

                End While

                If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If Capt.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultante = PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                Else
                    ' A light value of 0 is passed because no neighbor orbits exist in this mode.
                    ColorResultante = DameColorTrampaMulticapa(Capt, i, UltimoRadio, Fin, UltimoFin, 0, Iteraciones, Coloracion, ColorUltimaIteracion)
                End If

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then

                Dim Capt As PointF = New PointF(-1, 0)

                While i < Iteraciones AndAlso (ComplexPlugin.Norma(Fin) >= Tolerancia OrElse Retrato)

                    If UsarFormaDistancia = True Then
                        UltimoRadio = Math.Min(UltimoRadio, CompruebaTrampaMonocapa(NuevoPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    UltimoFin = Fin

                    Numerador1 = Numerics.Complex.Pow(NuevoPunto, Exp) - 1
                    Denominador1 = (Exp * Numerics.Complex.Pow(NuevoPunto, (Exp - 1))) / Numerador1
                    Denominador2 = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPunto, (Exp - 2))
                    V1 = Numerics.Complex.Pow(Denominador1, 2) - Denominador2 / Numerador1
                    Raiz1 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * V1 - Numerics.Complex.Pow(Denominador1, 2)))
                    ultimoradio2 = Denominador1 + Raiz1
                    ultimoradio1 = Denominador1 - Raiz1
                    LadoRaiz1 = If(ComplexPlugin.Norma(ultimoradio2) >= ComplexPlugin.Norma(ultimoradio1), ultimoradio2, ultimoradio1)
                    Fin = Exp / LadoRaiz1 * ConstanteR
                    If ComplexPlugin.IsNotValid(Fin) = True Then Fin = Numerics.Complex.Zero : Exit While
                    NuevoPunto -= Fin

                    ' The first-capture rule from the lit single-trap loop, applied to the main
                    ' orbit only.
                    If Capt.X = -1 Then
                        Capt = CompruebaTrampaMonocapa(NuevoPunto, Enumeraciones.UsoTrampa.NORMAL)
                        Grad = NuevoPunto
                    End If
                    i += 1

                End While

                If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If Capt.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultante = PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                Else
                    ' Light is 0 again, and Grad is the point stored at the first capture.
                    ColorResultante = DameColorTrampaMonocapa(Capt, i, UltimoRadio, Fin, UltimoFin, 0, Grad, Iteraciones, Coloracion, ColorUltimaIteracion)
                End If

                Return ColorResultante

            Else

                While i < Iteraciones AndAlso (ComplexPlugin.Norma(Fin) >= Tolerancia OrElse Retrato)

                    If UsarFormaDistancia = True Then
                        UltimoRadio = Math.Min(UltimoRadio, CompruebaTrampaMonocapa(NuevoPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    UltimoFin = Fin

                    Numerador1 = Numerics.Complex.Pow(NuevoPunto, Exp) - 1
                    Denominador1 = (Exp * Numerics.Complex.Pow(NuevoPunto, (Exp - 1))) / Numerador1
                    Denominador2 = (Exp * (Exp - 1)) * Numerics.Complex.Pow(NuevoPunto, (Exp - 2))
                    V1 = Numerics.Complex.Pow(Denominador1, 2) - Denominador2 / Numerador1
                    Raiz1 = Numerics.Complex.Sqrt((Exp - 1) * (Exp * V1 - Numerics.Complex.Pow(Denominador1, 2)))
                    ultimoradio2 = Denominador1 + Raiz1
                    ultimoradio1 = Denominador1 - Raiz1
                    LadoRaiz1 = If(ComplexPlugin.Norma(ultimoradio2) >= ComplexPlugin.Norma(ultimoradio1), ultimoradio2, ultimoradio1)
                    Fin = Exp / LadoRaiz1 * ConstanteR
                    If ComplexPlugin.IsNotValid(Fin) = True Then Fin = Numerics.Complex.Zero : Exit While
                    NuevoPunto -= Fin

                    i += 1

                End While

                ' The same last-iteration rule as the lit no-trap case.
                If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return ColorUltimaIteracion
                End If

                ' The unlit base color is returned directly, without IluminaColor.
                Return DameColorBase(i, Iteraciones, Coloracion, UltimoRadio, Fin, UltimoFin)

            End If

        End If

        ' Reached only from the two multiple-trap branches, which set ColorResultante without
        ' returning inside their blocks.
        Return ColorResultante

    End Function

#End Region

End Class
