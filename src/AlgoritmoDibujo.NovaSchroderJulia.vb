' Colours one pixel by iterating a root-finding step for z^n − 1, starting from the pixel's
' rotated and optionally plane-transformed position. The step is scaled by a complex factor and
' shifted by a complex constant, and iteration stops when the step's norm falls below the
' tolerance, the iteration limit is reached or the step becomes invalid. All settings are read
' once from Parametros into locals. One of six near-identical loops then runs, chosen by whether
' lighting is by differentiation and whether the orbit trap is multiple, simple or absent. In
' differentiation mode two neighbouring points are iterated in lockstep, offset by SaltoX along
' the real axis and by SaltoY along the imaginary axis, so that a light value can be derived from
' the three orbits. Each branch returns either the configured last-iteration colour, a palette
' colour indexed by the iteration count, or a colour from the trap or base colouring helpers of
' the partial class.
Imports System.Numerics


Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Variables"

#End Region

#Region "Pseudorandom Orbit Traps"

    'Iterar y dibujar con el método de Newton relajado (Nova) en modo Julia
    Friend Function NOVAJSC(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color

#Region "Declaraciones"

        'Variables de la transformación
        Dim TipoTransformacion As TipoPlano = Me.Parametros.Plano

        'Variables que modifican la interacción
        Dim ColorUltimaIteracion As Color = Me.Parametros.ColorUltimaIteracion
        Dim Banda As Boolean = Me.Parametros.TrampaOrbital.TieneTransparencia
        ' When set, every loop keeps the smallest trap distance seen along the orbit in the
        ' DistanciaMinima accumulators.
        Dim UsarFormaDistancia As Boolean = Me.Parametros.auxUsarFormaDistancia

        'Potencia
        Dim Exponent As Double = Me.Parametros.ExponenteDeZ

        'Para el cálculo del color
        Dim TipoColoracion As AlgoritmoColoracion = Me.Parametros.Coloracion
        ' Phase-portrait colouring disables the tolerance test in every loop condition, so those
        ' pixels run until MaxIteraciones unless a step becomes invalid.
        Dim PhasePortrait As Boolean = (TipoColoracion = AlgoritmoColoracion.RETRATO_FASE)
        Dim MaxIteraciones As Integer = Me.Parametros.Iteraciones
        Dim Paleta1 As PaletaColor.Paleta = Me.Parametros.PaletaPrincipal
        ' This is the highest palette index, and it is also the starting value of every
        ' minimum-distance accumulator. An orbit that never comes closer keeps it, so a 256-entry
        ' palette gives 255.
        Dim LongitudColoracion As Double = Paleta1.Longitud - 1
        Dim Rotacion As Double = Me.Parametros.Rotacion
        Dim UsarLuz As TipoIluminacionBase = Me.Parametros.ModoIluminacion

        'Tolerancia
        Dim Tolerance As Double = Me.Parametros.Tolerancia

        'Variables de la trampa orbital
        Dim TipoTrampa As TipoTrampa = Me.Parametros.TrampaOrbital.TipoDeTrampa

        'Constantes de la iteración
        Dim C As Complex = Me.Parametros.ConstanteC
        ' R multiplies each step and C is added after it. With R = 1 and C = 0 the step is
        ' Newton's method applied to f/f′, since (f/f′)/(f/f′)′ simplifies to f·f′/(f′² − f·f″).
        Dim R As Complex = Me.Parametros.ConstanteR

        '-------------------------------------------------------------------------------------------------------

        Dim ContadorIteraciones As Integer = 0            'Cuenta de iteraciones para el Z actual
        Dim DistanciaMinima As Double = LongitudColoracion

        ' Rotation comes before the plane transformation, so INVERSO and MIRROR act on rotated
        ' coordinates.
        Dim Znn As Complex = ComplexPlugin.Rotar(Punto, Rotacion)
        ' H starts at 1 so that the tolerance test has a nonzero step to check before the first
        ' real step exists.
        Dim H As Complex = New Complex(1, 0)

        Dim PrimeraDerivada As Complex, Fraccion As Complex, SegundaDerivada As Complex


        ' HAnterior also starts at 1, so the colouring helpers receive a defined previous step
        ' even if the loop ends on its first pass.
        Dim HAnterior As Complex = New Complex(1, 0)

        '-------------------------------------------------------------------------------------------------------

        'Transformación (la d)
        If TipoTransformacion = TipoPlano.INVERSO Then
            ' For example, a rotated point 2 becomes 0.5.
            Znn = Complex.Reciprocal(Znn)
        ElseIf TipoTransformacion = TipoPlano.MIRROR Then
            ' Here z and 1/z map to the same value, so the picture is symmetric under inversion.
            ' For example, 2 and 0.5 both become 2.5.
            Znn = Complex.Reciprocal(Znn) + Znn
        End If

#End Region

        'Bucle de tipo mientras, comprueba trampas y trunca
        '-------------------------------------------------------------------------------------------------------
        If UsarLuz = TipoIluminacionBase.DIFERENCIACION Then

            'Para las luminosidades

            Dim Punto1 As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            ' Adding a Double to a Complex shifts only its real part. Both offsets are applied
            ' before rotation, so they follow the unrotated pixel grid.
            Dim Punto2 As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)

            'Transformación (la d)
            If TipoTransformacion = TipoPlano.INVERSO Then
                Punto1 = Complex.Reciprocal(Punto1)
                ' The neighbours get the same transformation so that all three orbits start from
                ' positions that can be compared.
                Punto2 = Complex.Reciprocal(Punto2)
            ElseIf TipoTransformacion = TipoPlano.MIRROR Then
                Punto1 = Complex.Reciprocal(Punto1) + Punto1
                Punto2 = Complex.Reciprocal(Punto2) + Punto2
            End If

            Dim h1 As Complex = New Complex(1, 0)
            ' Unlike H, the neighbour steps never enter the loop condition; only the main orbit
            ' decides when iteration ends.
            Dim h2 As Complex = New Complex(1, 0)

            Dim PrimeraDerivada1 As Complex, PrimeraDerivada2 As Complex
            Dim Fraccion1 As Complex, Fraccion2 As Complex
            Dim SegundaDerivada1 As Complex, SegundaDerivada2 As Complex
            Dim HAnterior1 As Complex = New Complex(1, 0)
            Dim HAnterior2 As Complex = New Complex(1, 0)
            Dim DistanciaMinima1 As Double, DistanciaMinima2 As Double
            DistanciaMinima1 = LongitudColoracion
            ' The neighbour accumulators start at the same highest palette index as
            ' DistanciaMinima.
            DistanciaMinima2 = LongitudColoracion


            If TipoTrampa = TipoTrampa.MULTIPLE Then

                'Preparar la trampa orbital múltiple
                Dim KeyValues As New TrampaOrbital.Capturas(-1)

                ' The loop continues while iterations remain and either the last step is still at
                ' least Tolerance or phase-portrait colouring ignores convergence.
                Do While ContadorIteraciones < MaxIteraciones AndAlso (ComplexPlugin.Norma(H) >= Tolerance OrElse PhasePortrait)

                    If UsarFormaDistancia Then

                        ' The distance is taken before the step, so the starting point counts and
                        ' the point reached by the last step does not.
                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(Znn, UsoTrampa.DISTANCIA).X)
                        DistanciaMinima1 = Math.Min(DistanciaMinima1, CompruebaTrampaMonocapa(Punto1, UsoTrampa.DISTANCIA).X)
                        DistanciaMinima2 = Math.Min(DistanciaMinima2, CompruebaTrampaMonocapa(Punto2, UsoTrampa.DISTANCIA).X)

                    End If

                    ' The previous steps are saved before being overwritten, because colouring and
                    ' lighting use both the last step and the one before it.
                    HAnterior = H
                    HAnterior1 = h1
                    HAnterior2 = h2

                    PrimeraDerivada = Complex.Pow(Znn, Exponent) - Complex.One
                    Fraccion = Complex.Pow(Znn, Exponent - 1) * Exponent
                    SegundaDerivada = Complex.Pow(Znn, Exponent - 2) * (Exponent * (Exponent - 1))

                    ' Relaxed Newton step in the form f·f'/(f'² − f·f''), scaled by R and then
                    ' shifted by C. PrimeraDerivada holds z^n − 1 and Fraccion holds n·z^(n−1).
                    ' SegundaDerivada holds n·(n − 1)·z^(n−2). With n = 3 the coefficients are 3
                    ' and 6.
                    H = ((PrimeraDerivada * Fraccion) / ((Complex.Pow(Fraccion, 2) - (PrimeraDerivada * SegundaDerivada)))) * R + C

                    ' On failure H becomes zero and the loop ends before Znn or the counter
                    ' change. The count therefore stays below MaxIteraciones, and the pixel is
                    ' coloured by the normal path rather than the last-iteration colour.
                    If ComplexPlugin.IsNotValid(H) Then

                        H = Complex.Zero 'si el método falla, detener la iteración
                        Exit Do

                    End If

                    ' At a root, for example Znn = 1 with n = 3, f is 0 and H reduces to C. A
                    ' nonzero C therefore pushes the orbit off the root, and the tolerance test
                    ' stops the orbit there only if the norm of C is below Tolerance.
                    Znn = Znn - H

                    'Lumi1
                    PrimeraDerivada1 = Complex.Pow(Punto1, Exponent) - Complex.One
                    Fraccion1 = Complex.Pow(Punto1, Exponent - 1) * Exponent
                    SegundaDerivada1 = Complex.Pow(Punto1, Exponent - 2) * (Exponent * (Exponent - 1))

                    ' The neighbour steps use the same R and C but are not validity-checked, so a
                    ' failure there does not end the loop.
                    h1 = ((PrimeraDerivada1 * Fraccion1) / ((Complex.Pow(Fraccion1, 2) - (PrimeraDerivada1 * SegundaDerivada1)))) * R + C

                    Punto1 = Punto1 - h1

                    'Lumi2
                    PrimeraDerivada2 = Complex.Pow(Punto2, Exponent) - Complex.One
                    Fraccion2 = Complex.Pow(Punto2, Exponent - 1) * Exponent
                    SegundaDerivada2 = Complex.Pow(Punto2, Exponent - 2) * (Exponent * (Exponent - 1))

                    h2 = ((PrimeraDerivada2 * Fraccion2) / ((Complex.Pow(Fraccion2, 2) - (PrimeraDerivada2 * SegundaDerivada2)))) * R + C

                    Punto2 = Punto2 - h2


                    ' The trap receives the point after the step and the iteration index before
                    ' the increment, so the first call gets 0.
                    CompruebaTrampaMulticapa(Znn, ContadorIteraciones, KeyValues)

                    ContadorIteraciones += 1

                Loop

                ' The counter equals MaxIteraciones only if the loop ran out of iterations,
                ' because an invalid step exits with a smaller count. In that case the fixed
                ' colour wins when the last-iteration colour source is enabled and either nothing
                ' was captured or the last iteration is placed over the trap.
                If ContadorIteraciones = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (KeyValues.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return ColorUltimaIteracion
                ElseIf ContadorIteraciones = MaxIteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ' The iteration count wraps around the palette: 500 iterations with a
                    ' 256-entry palette give index 244.
                    Return Paleta1.DameColor(ContadorIteraciones Mod (Paleta1.Longitud))
                Else
                    ' The light value is computed from the three orbits' iteration data and is
                    ' passed into the multilayer trap colouring.
                    Return DameColorTrampaMulticapa(KeyValues, ContadorIteraciones, DistanciaMinima, H, HAnterior, DameLuzToleranciaDif(ContadorIteraciones, DistanciaMinima, DistanciaMinima1, DistanciaMinima2, Znn, Punto1, Punto2, HAnterior, HAnterior1, HAnterior2, MaxIteraciones), MaxIteraciones, TipoColoracion, ColorUltimaIteracion)
                End If

            ElseIf TipoTrampa = TipoTrampa.SIMPLE Then

                ' An X of -1 marks "no capture yet". ZCaptura is filled only when a capture
                ' occurs.
                Dim Coordenadas As New PointF(-1, 0)
                Dim ZCaptura As Complex

                Do While ContadorIteraciones < MaxIteraciones AndAlso (ComplexPlugin.Norma(H) >= Tolerance OrElse PhasePortrait)

                    If UsarFormaDistancia Then

                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(Znn, UsoTrampa.DISTANCIA).X)
                        DistanciaMinima1 = Math.Min(DistanciaMinima1, CompruebaTrampaMonocapa(Punto1, UsoTrampa.DISTANCIA).X)
                        DistanciaMinima2 = Math.Min(DistanciaMinima2, CompruebaTrampaMonocapa(Punto2, UsoTrampa.DISTANCIA).X)

                    End If


                    HAnterior = H
                    HAnterior1 = h1
                    HAnterior2 = h2

                    PrimeraDerivada = Complex.Pow(Znn, Exponent) - Complex.One
                    Fraccion = Complex.Pow(Znn, Exponent - 1) * Exponent
                    SegundaDerivada = Complex.Pow(Znn, Exponent - 2) * (Exponent * (Exponent - 1))

                    H = ((PrimeraDerivada * Fraccion) / ((Complex.Pow(Fraccion, 2) - (PrimeraDerivada * SegundaDerivada)))) * R + C

                    If ComplexPlugin.IsNotValid(H) Then

                        H = Complex.Zero
                        Exit Do

                    End If

                    Znn = Znn - H

                    'Lumi1
                    PrimeraDerivada1 = Complex.Pow(Punto1, Exponent) - Complex.One
                    Fraccion1 = Complex.Pow(Punto1, Exponent - 1) * Exponent
                    SegundaDerivada1 = Complex.Pow(Punto1, Exponent - 2) * (Exponent * (Exponent - 1))

                    h1 = ((PrimeraDerivada1 * Fraccion1) / ((Complex.Pow(Fraccion1, 2) - (PrimeraDerivada1 * SegundaDerivada1)))) * R + C

                    Punto1 = Punto1 - h1

                    'Lumi2
                    PrimeraDerivada2 = Complex.Pow(Punto2, Exponent) - Complex.One
                    Fraccion2 = Complex.Pow(Punto2, Exponent - 1) * Exponent
                    SegundaDerivada2 = Complex.Pow(Punto2, Exponent - 2) * (Exponent * (Exponent - 1))

                    h2 = ((PrimeraDerivada2 * Fraccion2) / ((Complex.Pow(Fraccion2, 2) - (PrimeraDerivada2 * SegundaDerivada2)))) * R + C

                    Punto2 = Punto2 - h2

                    ' The trap is tested after every step until a result's X differs from -1. That
                    ' first result and the Znn that produced it are kept for the rest of the loop.
                    If Coordenadas.X = -1 Then

                        Coordenadas = CompruebaTrampaMonocapa(Znn, UsoTrampa.NORMAL)
                        ZCaptura = Znn

                    End If

                    ContadorIteraciones += 1

                Loop

                ' This is the same end-of-loop choice as the multilayer case, with Coordenadas.X =
                ' -1 standing for an orbit that was never captured.
                If ContadorIteraciones = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (Coordenadas.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return ColorUltimaIteracion
                ElseIf ContadorIteraciones = MaxIteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta1.DameColor(ContadorIteraciones Mod (Paleta1.Longitud))
                Else
                    ' The captured point ZCaptura is passed along with the trap coordinates and
                    ' the differentiation light value.
                    Return DameColorTrampaMonocapa(Coordenadas, ContadorIteraciones, DistanciaMinima, H, HAnterior, DameLuzToleranciaDif(ContadorIteraciones, DistanciaMinima, DistanciaMinima1, DistanciaMinima2, Znn, Punto1, Punto2, HAnterior, HAnterior1, HAnterior2, MaxIteraciones), ZCaptura, MaxIteraciones, TipoColoracion, ColorUltimaIteracion)
                End If

            Else

                ' Without a trap only the distance accumulators, when enabled, and the three
                ' orbits are updated.
                Do While ContadorIteraciones < MaxIteraciones AndAlso (ComplexPlugin.Norma(H) >= Tolerance OrElse PhasePortrait)

                    If UsarFormaDistancia Then

                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(Znn, UsoTrampa.DISTANCIA).X)
                        DistanciaMinima1 = Math.Min(DistanciaMinima1, CompruebaTrampaMonocapa(Punto1, UsoTrampa.DISTANCIA).X)
                        DistanciaMinima2 = Math.Min(DistanciaMinima2, CompruebaTrampaMonocapa(Punto2, UsoTrampa.DISTANCIA).X)

                    End If

                    HAnterior = H
                    HAnterior1 = h1
                    HAnterior2 = h2

                    PrimeraDerivada = Complex.Pow(Znn, Exponent) - Complex.One
                    Fraccion = Complex.Pow(Znn, Exponent - 1) * Exponent
                    SegundaDerivada = Complex.Pow(Znn, Exponent - 2) * (Exponent * (Exponent - 1))

                    H = ((PrimeraDerivada * Fraccion) / ((Complex.Pow(Fraccion, 2) - (PrimeraDerivada * SegundaDerivada)))) * R + C

                    If ComplexPlugin.IsNotValid(H) Then

                        H = Complex.Zero
                        Exit Do

                    End If

                    Znn = Znn - H

                    'Lumi1
                    PrimeraDerivada1 = Complex.Pow(Punto1, Exponent) - Complex.One
                    Fraccion1 = Complex.Pow(Punto1, Exponent - 1) * Exponent
                    SegundaDerivada1 = Complex.Pow(Punto1, Exponent - 2) * (Exponent * (Exponent - 1))

                    h1 = ((PrimeraDerivada1 * Fraccion1) / ((Complex.Pow(Fraccion1, 2) - (PrimeraDerivada1 * SegundaDerivada1)))) * R + C

                    Punto1 = Punto1 - h1

                    'Lumi2
                    PrimeraDerivada2 = Complex.Pow(Punto2, Exponent) - Complex.One
                    Fraccion2 = Complex.Pow(Punto2, Exponent - 1) * Exponent
                    SegundaDerivada2 = Complex.Pow(Punto2, Exponent - 2) * (Exponent * (Exponent - 1))

                    h2 = ((PrimeraDerivada2 * Fraccion2) / ((Complex.Pow(Fraccion2, 2) - (PrimeraDerivada2 * SegundaDerivada2)))) * R + C

                    Punto2 = Punto2 - h2

                    ContadorIteraciones += 1

                Loop

                ' With no trap there is no over-the-trap case, so only the fixed last-iteration
                ' colour can short-circuit.
                If ContadorIteraciones = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then Return ColorUltimaIteracion

                ' The base colour is computed first and then shaded by the light value from the
                ' three orbits.
                Return IluminaColor(DameColorBase(ContadorIteraciones, MaxIteraciones, TipoColoracion, DistanciaMinima, H, HAnterior), DameLuzToleranciaDif(ContadorIteraciones, DistanciaMinima, DistanciaMinima1, DistanciaMinima2, Znn, Punto1, Punto2, HAnterior, HAnterior1, HAnterior2, MaxIteraciones))

            End If

        Else

            ' Without differentiation lighting a single orbit is iterated, and the colouring
            ' helpers receive 0 in place of a light value.
            If TipoTrampa = TipoTrampa.MULTIPLE Then

                'Preparar la trampa orbital múltiple
                Dim KeyValues As New TrampaOrbital.Capturas(-1)

                Do While ContadorIteraciones < MaxIteraciones AndAlso (ComplexPlugin.Norma(H) >= Tolerance OrElse PhasePortrait)

                    If UsarFormaDistancia Then DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(Znn, UsoTrampa.DISTANCIA).X)

                    HAnterior = H

                    PrimeraDerivada = Complex.Pow(Znn, Exponent) - Complex.One
                    Fraccion = Complex.Pow(Znn, Exponent - 1) * Exponent
                    SegundaDerivada = Complex.Pow(Znn, Exponent - 2) * (Exponent * (Exponent - 1))
                    ' This is the same step as in the lighting branch. Because * and / evaluate
                    ' left to right, the product is divided by the whole denominator before R
                    ' scales it.
                    H = ((PrimeraDerivada * Fraccion / (Complex.Pow(Fraccion, 2) - (PrimeraDerivada * SegundaDerivada))) * R) + C

                    If ComplexPlugin.IsNotValid(H) Then

                        H = Complex.Zero
                        Exit Do

                    End If

                    Znn = Znn - H

                    CompruebaTrampaMulticapa(Znn, ContadorIteraciones, KeyValues)
                    ContadorIteraciones += 1

                Loop

                If ContadorIteraciones = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (KeyValues.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return ColorUltimaIteracion
                ElseIf ContadorIteraciones = MaxIteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta1.DameColor(ContadorIteraciones Mod (Paleta1.Longitud))
                Else
                    ' The 0 takes the place of the differentiation light value.
                    Return DameColorTrampaMulticapa(KeyValues, ContadorIteraciones, DistanciaMinima, H, HAnterior, 0, MaxIteraciones, TipoColoracion, ColorUltimaIteracion)
                End If

            ElseIf TipoTrampa = TipoTrampa.SIMPLE Then

                Dim Coordenadas As New PointF(-1, 0)
                Dim ZCaptura As Complex

                Do While ContadorIteraciones < MaxIteraciones AndAlso (ComplexPlugin.Norma(H) >= Tolerance OrElse PhasePortrait)

                    ' The distance is measured before the step, as in the lighting branch.
                    If UsarFormaDistancia Then DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(Znn, UsoTrampa.DISTANCIA).X)

                    HAnterior = H

                    PrimeraDerivada = Complex.Pow(Znn, Exponent) - Complex.One
                    Fraccion = Complex.Pow(Znn, Exponent - 1) * Exponent
                    SegundaDerivada = Complex.Pow(Znn, Exponent - 2) * (Exponent * (Exponent - 1))
                    H = ((PrimeraDerivada * Fraccion / (Complex.Pow(Fraccion, 2) - (PrimeraDerivada * SegundaDerivada))) * R) + C

                    If ComplexPlugin.IsNotValid(H) Then

                        H = Complex.Zero
                        Exit Do

                    End If

                    Znn = Znn - H

                    If Coordenadas.X = -1 Then
                        ' Only the first capture is kept, as in the lighting branch.
                        Coordenadas = CompruebaTrampaMonocapa(Znn, UsoTrampa.NORMAL)
                        ZCaptura = Znn
                    End If

                    ContadorIteraciones += 1

                Loop

                If ContadorIteraciones = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (Coordenadas.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return ColorUltimaIteracion
                ElseIf ContadorIteraciones = MaxIteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta1.DameColor(ContadorIteraciones Mod (Paleta1.Longitud))
                Else
                    ' The single-trap colour receives 0 for light along with the first captured
                    ' point.
                    Return DameColorTrampaMonocapa(Coordenadas, ContadorIteraciones, DistanciaMinima, H, HAnterior, 0, ZCaptura, MaxIteraciones, TipoColoracion, ColorUltimaIteracion)
                End If

            Else

                Do While ContadorIteraciones < MaxIteraciones AndAlso (ComplexPlugin.Norma(H) >= Tolerance OrElse PhasePortrait)

                    If UsarFormaDistancia Then DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(Znn, UsoTrampa.DISTANCIA).X)

                    HAnterior = H

                    PrimeraDerivada = Complex.Pow(Znn, Exponent) - Complex.One
                    Fraccion = Complex.Pow(Znn, Exponent - 1) * Exponent
                    SegundaDerivada = Complex.Pow(Znn, Exponent - 2) * (Exponent * (Exponent - 1))
                    H = ((PrimeraDerivada * Fraccion / (Complex.Pow(Fraccion, 2) - (PrimeraDerivada * SegundaDerivada))) * R) + C

                    If ComplexPlugin.IsNotValid(H) Then

                        H = Complex.Zero
                        Exit Do

                    End If

                    Znn = Znn - H
                    ContadorIteraciones += 1

                Loop

                If ContadorIteraciones = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then Return ColorUltimaIteracion

                ' The base colour is returned without lighting.
                Return DameColorBase(ContadorIteraciones, MaxIteraciones, TipoColoracion, DistanciaMinima, H, HAnterior)

            End If

        End If

    End Function

#End Region

End Class
