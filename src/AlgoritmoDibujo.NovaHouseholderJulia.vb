' Colours one pixel of a Nova-style Julia fractal built on z^n - 1, using a third-order
' root-finding step that is scaled by the constant R and shifted by the constant C. The point is
' rotated and optionally mapped to the inverse or mirror plane. It is then iterated until the step
' drops below the tolerance, the iteration limit is reached, or a step turns invalid. Under
' differentiation lighting, two more orbits start offset along the real and imaginary axes and
' advance in lockstep with the main one, and their final state feeds the shading. The orbit-trap
' setting picks one of three loops (multiple captures, a single first capture, or no trap), and
' each loop ends in its own colouring call.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    ''' <summary>
    ''' Punto is the point before rotation. SaltoX and SaltoY are read only under differentiation
    ''' lighting, as the real and imaginary offsets of the two neighbour orbits. Every setting comes
    ''' from Parametros and is read into a local once at the start, so all branches below work from
    ''' the same values.
    ''' </summary>
    Friend Function NOVAJHO(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color

        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano

        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion

        Dim AlgoritmoColoracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion

        Dim TieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia

        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia

        Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ

        ' Phase-portrait colouring bypasses the tolerance test in every loop below. Its orbits
        ' therefore run the full Iteraciones unless a step turns invalid.
        Dim EsRetratoFase As Boolean = (AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)

        Dim i As Integer = 0

        Dim Iteraciones As Integer = Parametros.Iteraciones

        Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal

        ' This is the highest palette index, for example 255 for a 256-colour palette. It is also
        ' the starting ceiling for every minimum trap distance below.
        Dim UltimoIndiceColor As Double = Paleta.Longitud - 1

        Dim Color As Color

        Dim Rotacion As Double = Parametros.Rotacion

        Dim Zo As Complex

        ' Holds the step from the previous iteration. It is copied at the top of each loop pass,
        ' before the new step overwrites DxZoUltimaIteracionDif. After the loop it is the step
        ' before the last one, and the colouring calls use it alongside the final step.
        Dim DxZoUltimaIteracionReal As Complex = New Complex(1, 0)

        ' The current step. Starting it at 1+0i lets the first tolerance test pass whenever
        ' Tolerancia does not exceed the norm of one. After the loop it holds the final step, or
        ' zero if that step was rejected as invalid.
        Dim DxZoUltimaIteracionDif As Complex = New Complex(1, 0)

        Dim DyZoUltimaIteracionDif As Complex

        Dim CabezaZoDif As Complex

        Dim Cabeza As Complex

        Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion

        ' These are the previous steps of the two neighbour orbits. They lag by one iteration,
        ' exactly like DxZoUltimaIteracionReal, and are passed to the lighting call.
        Dim DxZoUltimaIteracionDifDesplazadoX As Complex = New Complex(1, 0)

        Dim DxZoUltimaIteracionDifDesplazadoY As Complex = New Complex(1, 0)

        Dim DyZoUltimaIteracionDifDesplazadoX As Complex

        Dim DyZoUltimaIteracionDifDesplazadoY As Complex

        ' Starting at the highest palette index means Math.Min keeps any trap distance smaller
        ' than that index. When distance form is off, the value stays at this ceiling.
        Dim DistanciaMinimaTrampa As Double = UltimoIndiceColor

        Dim CabezaZoDifDesplazadoX As Complex

        Dim CabezaZoDifDesplazadoY As Complex

        Dim Tolerancia As Double = Parametros.Tolerancia

        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        ' In the single-trap loops, an X of -1 marks that no capture has been recorded yet.
        Dim DistanciaNormal As PointF

        ' A one-element array holding the orbit point at which the single trap first reported a
        ' result.
        Dim PuntoTrampa(0) As Complex

        Dim Capturas As TrampaOrbital.Capturas

        Dim ValorC As Complex = Parametros.ConstanteC

        Dim ValorR As Complex = Parametros.ConstanteR

        UltimoIndiceColor = Paleta.Longitud - 1

        ' Rotation comes first, so the plane mapping below acts on the already rotated point.
        Cabeza = ComplexPlugin.Rotar(Punto, Rotacion)

        ' The inverse plane takes 1/z, so 2 becomes 0.5. The mirror plane adds the point to its
        ' own reciprocal, so 2 becomes 0.5 + 2 = 2.5.
        If (Plano = Enumeraciones.TipoPlano.INVERSO) Then
            Cabeza = Complex.Reciprocal(Cabeza)
        ElseIf (Plano = Enumeraciones.TipoPlano.MIRROR) Then
            Cabeza = Complex.Reciprocal(Cabeza) + Cabeza
        End If

        ' Differentiation lighting needs the two neighbour orbits, so the three branches here
        ' carry extra state. The Else branch further down runs only the main orbit and passes 0 as
        ' the light value.
        If (ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION) Then

            ' Adding the Double SaltoX to a Complex shifts only the real part, while the Y
            ' neighbour is shifted along the imaginary axis. Both neighbours get the same rotation
            ' and plane mapping as the main point, so all three orbits start in the same space.
            CabezaZoDifDesplazadoX = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)

            CabezaZoDifDesplazadoY = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)

            If (Plano = Enumeraciones.TipoPlano.INVERSO) Then
                CabezaZoDifDesplazadoX = Complex.Reciprocal(CabezaZoDifDesplazadoX)
                CabezaZoDifDesplazadoY = Complex.Reciprocal(CabezaZoDifDesplazadoY)
            ElseIf (Plano = Enumeraciones.TipoPlano.MIRROR) Then
                CabezaZoDifDesplazadoX = Complex.Reciprocal(CabezaZoDifDesplazadoX) + CabezaZoDifDesplazadoX
                CabezaZoDifDesplazadoY = Complex.Reciprocal(CabezaZoDifDesplazadoY) + CabezaZoDifDesplazadoY
            End If

            ' Latest steps of the neighbour orbits. They start at 1+0i, matching the main step's
            ' starting value.
            Dim CabezaZoUltimaIteracionDifDesplazadoX As Complex = New Complex(1, 0)

            Dim CabezaZoUltimaIteracionDifDesplazadoY As Complex = New Complex(1, 0)

            ' Minimum trap distances along the neighbour orbits, using the same palette-index
            ' ceiling as their start value.
            Dim DistanciaMinimaTrampaDesplazadoXUltimaIteracion As Double = UltimoIndiceColor

            Dim DistanciaMinimaTrampaDesplazadoYUltimaIteracion As Double = UltimoIndiceColor

            ' Multiple-trap mode lets CompruebaTrampaMulticapa add to Capturas on every iteration
            ' of the main orbit.
            If (TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then

                ' Capturas is created before the loop, and its NumeroCapturas is read afterwards
                ' to decide whether anything was captured.
                Capturas = New TrampaOrbital.Capturas(-1)

                ' The loop runs while i is below the limit and the last step is at or above the
                ' tolerance. A converged orbit therefore stops with i below Iteraciones, and with
                ' Iteraciones = 0 no pass runs at all.
                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(DxZoUltimaIteracionDif) >= Tolerancia OrElse EsRetratoFase))

                    ' Distances are measured at each orbit's position before this iteration's
                    ' step. The starting points therefore count, while the final positions after
                    ' the last step are never measured.
                    If (UsarFormaDistancia) Then

                        DistanciaMinimaTrampa = Math.Min(DistanciaMinimaTrampa, CompruebaTrampaMonocapa(Cabeza, Enumeraciones.UsoTrampa.DISTANCIA).X)

                        DistanciaMinimaTrampaDesplazadoXUltimaIteracion = Math.Min(DistanciaMinimaTrampaDesplazadoXUltimaIteracion, CompruebaTrampaMonocapa(CabezaZoDifDesplazadoX, Enumeraciones.UsoTrampa.DISTANCIA).X)

                        DistanciaMinimaTrampaDesplazadoYUltimaIteracion = Math.Min(DistanciaMinimaTrampaDesplazadoYUltimaIteracion, CompruebaTrampaMonocapa(CabezaZoDifDesplazadoY, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    ' These three copies must come before the new steps are computed. Otherwise
                    ' the previous-step values would simply equal the current ones.
                    DxZoUltimaIteracionReal = DxZoUltimaIteracionDif

                    DxZoUltimaIteracionDifDesplazadoX = CabezaZoUltimaIteracionDifDesplazadoX

                    DxZoUltimaIteracionDifDesplazadoY = CabezaZoUltimaIteracionDifDesplazadoY

                    'Zo = z1=f(z0)=z0^2-1
                    Zo = (Complex.Pow(Cabeza, ExponenteDeZ) - Complex.One)

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDif = (Complex.Pow(Cabeza, ExponenteDeZ - 1) * ExponenteDeZ)

                    ' This is the second-derivative factor of the formula below. The same variable
                    ' is reused as scratch for both neighbour orbits, so each orbit recomputes it
                    ' right before use.
                    CabezaZoDif = Complex.Pow(Cabeza, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    ' One step of the Nova-type iteration: (f/f') * (1 + f*g / (2*f'^2)) * R + C,
                    ' where f = z^n - 1, f' = n*z^(n-1) and g = z^(n-2) * n*(n - 1). For n = 2, z
                    ' = 2, R = 1 and C = 0 this gives f = 3, f' = 4 and g = 2, so the step is 0.75
                    ' * (1 + 6/32) = 0.890625 and z becomes 1.109375.
                    DxZoUltimaIteracionDif = (Zo / DyZoUltimaIteracionDif) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDif, 2))) * ValorR + ValorC

                    ' A step that ComplexPlugin rejects is replaced by zero, and the loop exits
                    ' before i is incremented and before the neighbour orbits advance. So i stays
                    ' below Iteraciones and the point is coloured as an early exit, not as a
                    ' last-iteration point.
                    If (ComplexPlugin.IsNotValid(DxZoUltimaIteracionDif)) Then
                        DxZoUltimaIteracionDif = Complex.Zero
                        Exit While
                    End If

                    ' The step is subtracted from the point. With R = 1 and C = 0 this is a plain
                    ' third-order root-finding update on z^n - 1.
                    Cabeza -= DxZoUltimaIteracionDif

                    'z1=f(z0)=z0^2-1
                    Zo = Complex.Pow(CabezaZoDifDesplazadoX, ExponenteDeZ) - Complex.One

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDifDesplazadoX = Complex.Pow(CabezaZoDifDesplazadoX, ExponenteDeZ - 1) * ExponenteDeZ

                    ' The same step is computed for the real-shifted neighbour, reusing Zo and
                    ' CabezaZoDif as scratch.
                    CabezaZoDif = Complex.Pow(CabezaZoDifDesplazadoX, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    CabezaZoUltimaIteracionDifDesplazadoX = (Zo / DyZoUltimaIteracionDifDesplazadoX) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDifDesplazadoX, 2))) * ValorR + ValorC

                    ' The neighbour orbits have no validity check and no tolerance test of their
                    ' own. They advance exactly as many times as the main orbit does.
                    CabezaZoDifDesplazadoX -= CabezaZoUltimaIteracionDifDesplazadoX

                    'z1=f(z0)=z0^2-1
                    Zo = Complex.Pow(CabezaZoDifDesplazadoY, ExponenteDeZ) - Complex.One

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDifDesplazadoY = Complex.Pow(CabezaZoDifDesplazadoY, ExponenteDeZ - 1) * ExponenteDeZ

                    ' The same step again, this time for the imaginary-shifted neighbour.
                    CabezaZoDif = Complex.Pow(CabezaZoDifDesplazadoY, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    CabezaZoUltimaIteracionDifDesplazadoY = (Zo / DyZoUltimaIteracionDifDesplazadoY) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDifDesplazadoY, 2))) * ValorR + ValorC

                    CabezaZoDifDesplazadoY -= CabezaZoUltimaIteracionDifDesplazadoY

                    ' Captures are tested on the point after its update, so the starting point
                    ' itself is never tested. The current i is passed as the iteration index.
                    CompruebaTrampaMulticapa(Cabeza, i, Capturas)

                    i += 1

                End While

                ' i equal to Iteraciones means the limit was reached with no convergence and no
                ' invalid step. If a positive auxOrigenColorUltimaIteracion enables the
                ' last-iteration colour, that colour is returned when nothing was captured or when
                ' the position is SOBRE_TRAMPA.
                If (i = Iteraciones AndAlso (CInt(auxOrigenColorUltimaIteracion) > 0)) Then
                    If (Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Color = ColorUltimaIteracion
                        Return Color
                    End If
                End If

                ' When the limit was reached and the position is SOBRE_TRAMPA, the colour cycles
                ' through the palette by iteration count. For example, 300 iterations on a
                ' 256-colour palette gives index 44.
                If (i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Color = Paleta.DameColor(i Mod Paleta.Longitud)
                Else
                    ' Otherwise the colour combines the captures, the final and previous main
                    ' steps, and the light from DameLuzToleranciaDif. That call receives the three
                    ' orbits' minimum distances, final positions and previous steps.
                    Color = DameColorTrampaMulticapa(Capturas, i, DistanciaMinimaTrampa, DxZoUltimaIteracionDif, DxZoUltimaIteracionReal, DameLuzToleranciaDif(i, DistanciaMinimaTrampa, DistanciaMinimaTrampaDesplazadoXUltimaIteracion, DistanciaMinimaTrampaDesplazadoYUltimaIteracion, Cabeza, CabezaZoDifDesplazadoX, CabezaZoDifDesplazadoY, DxZoUltimaIteracionReal, DxZoUltimaIteracionDifDesplazadoX, DxZoUltimaIteracionDifDesplazadoY, Iteraciones), Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)
                End If

            ElseIf (TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then

                ' Single-trap mode keeps only the first capture, and the result stays at X = -1
                ' until one occurs.
                DistanciaNormal = New PointF(-1, 0)

                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(DxZoUltimaIteracionDif) >= Tolerancia OrElse EsRetratoFase))

                    If (UsarFormaDistancia) Then

                        DistanciaMinimaTrampa = Math.Min(DistanciaMinimaTrampa, CompruebaTrampaMonocapa(Cabeza, Enumeraciones.UsoTrampa.DISTANCIA).X)

                        DistanciaMinimaTrampaDesplazadoXUltimaIteracion = Math.Min(DistanciaMinimaTrampaDesplazadoXUltimaIteracion, CompruebaTrampaMonocapa(CabezaZoDifDesplazadoX, Enumeraciones.UsoTrampa.DISTANCIA).X)

                        DistanciaMinimaTrampaDesplazadoYUltimaIteracion = Math.Min(DistanciaMinimaTrampaDesplazadoYUltimaIteracion, CompruebaTrampaMonocapa(CabezaZoDifDesplazadoY, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    DxZoUltimaIteracionReal = DxZoUltimaIteracionDif

                    DxZoUltimaIteracionDifDesplazadoX = CabezaZoUltimaIteracionDifDesplazadoX

                    DxZoUltimaIteracionDifDesplazadoY = CabezaZoUltimaIteracionDifDesplazadoY

                    'Zo = z1=f(z0)=z0^2-1
                    Zo = Complex.Pow(Cabeza, ExponenteDeZ) - Complex.One

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDif = Complex.Pow(Cabeza, ExponenteDeZ - 1) * ExponenteDeZ

                    CabezaZoDif = Complex.Pow(Cabeza, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    DxZoUltimaIteracionDif = (Zo / DyZoUltimaIteracionDif) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDif, 2))) * ValorR + ValorC

                    If (ComplexPlugin.IsNotValid(DxZoUltimaIteracionDif)) Then
                        DxZoUltimaIteracionDif = Complex.Zero
                        Exit While
                    End If

                    Cabeza -= DxZoUltimaIteracionDif

                    'z1=f(z0)=z0^2-1
                    Zo = Complex.Pow(CabezaZoDifDesplazadoX, ExponenteDeZ) - Complex.One

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDifDesplazadoX = Complex.Pow(CabezaZoDifDesplazadoX, ExponenteDeZ - 1) * ExponenteDeZ

                    CabezaZoDif = Complex.Pow(CabezaZoDifDesplazadoX, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    CabezaZoUltimaIteracionDifDesplazadoX = (Zo / DyZoUltimaIteracionDifDesplazadoX) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDifDesplazadoX, 2))) * ValorR + ValorC

                    CabezaZoDifDesplazadoX -= CabezaZoUltimaIteracionDifDesplazadoX

                    'z1=f(z0)=z0^2-1
                    Zo = Complex.Pow(CabezaZoDifDesplazadoY, ExponenteDeZ) - Complex.One

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDifDesplazadoY = Complex.Pow(CabezaZoDifDesplazadoY, ExponenteDeZ - 1) * ExponenteDeZ

                    CabezaZoDif = Complex.Pow(CabezaZoDifDesplazadoY, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    CabezaZoUltimaIteracionDifDesplazadoY = (Zo / DyZoUltimaIteracionDifDesplazadoY) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDifDesplazadoY, 2))) * ValorR + ValorC

                    CabezaZoDifDesplazadoY -= CabezaZoUltimaIteracionDifDesplazadoY

                    ' The check runs after each step until its result's X is no longer -1. At that
                    ' point the result and the current orbit point are kept, and later iterations
                    ' skip the check.
                    If (DistanciaNormal.X = -1) Then
                        DistanciaNormal = CompruebaTrampaMonocapa(Cabeza, Enumeraciones.UsoTrampa.NORMAL)
                        PuntoTrampa(0) = Cabeza
                    End If

                    i += 1

                End While

                ' This follows the same last-iteration rule as the multiple-trap branch, with X =
                ' -1 meaning no capture.
                If (i = Iteraciones AndAlso (CInt(auxOrigenColorUltimaIteracion) > 0)) Then
                    If (DistanciaNormal.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Color = ColorUltimaIteracion
                        Return Color
                    End If
                End If

                ' Unlike the multiple-trap branch, this palette-cycle case returns at once.
                If (i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Color = Paleta.DameColor(i Mod Paleta.Longitud)
                    Return Color
                End If

                ' PuntoTrampa(0) is the point kept at capture time. If no capture happened, it
                ' still holds the default Complex value, which is zero.
                Color = DameColorTrampaMonocapa(DistanciaNormal, i, DistanciaMinimaTrampa, DxZoUltimaIteracionDif, DxZoUltimaIteracionReal,
                                                DameLuzToleranciaDif(i, DistanciaMinimaTrampa, DistanciaMinimaTrampaDesplazadoXUltimaIteracion, DistanciaMinimaTrampaDesplazadoYUltimaIteracion, Cabeza, CabezaZoDifDesplazadoX, CabezaZoDifDesplazadoY, DxZoUltimaIteracionReal, DxZoUltimaIteracionDifDesplazadoX, DxZoUltimaIteracionDifDesplazadoY, Iteraciones),
                                                PuntoTrampa(0), Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)

            Else

                ' With no trap selected, the same three-orbit iteration runs without any capture
                ' checks.
                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(DxZoUltimaIteracionDif) >= Tolerancia OrElse EsRetratoFase))

                    If (UsarFormaDistancia) Then

                        DistanciaMinimaTrampa = Math.Min(DistanciaMinimaTrampa, CompruebaTrampaMonocapa(Cabeza, Enumeraciones.UsoTrampa.DISTANCIA).X)

                        DistanciaMinimaTrampaDesplazadoXUltimaIteracion = Math.Min(DistanciaMinimaTrampaDesplazadoXUltimaIteracion, CompruebaTrampaMonocapa(CabezaZoDifDesplazadoX, Enumeraciones.UsoTrampa.DISTANCIA).X)

                        DistanciaMinimaTrampaDesplazadoYUltimaIteracion = Math.Min(DistanciaMinimaTrampaDesplazadoYUltimaIteracion, CompruebaTrampaMonocapa(CabezaZoDifDesplazadoY, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    DxZoUltimaIteracionReal = DxZoUltimaIteracionDif

                    DxZoUltimaIteracionDifDesplazadoX = CabezaZoUltimaIteracionDifDesplazadoX

                    DxZoUltimaIteracionDifDesplazadoY = CabezaZoUltimaIteracionDifDesplazadoY

                    'Zo = z1=f(z0)=z0^2-1
                    Zo = (Complex.Pow(Cabeza, ExponenteDeZ) - Complex.One)

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDif = (Complex.Pow(Cabeza, ExponenteDeZ - 1) * ExponenteDeZ)

                    CabezaZoDif = Complex.Pow(Cabeza, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    DxZoUltimaIteracionDif = (Zo / DyZoUltimaIteracionDif) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDif, 2))) * ValorR + ValorC

                    If (ComplexPlugin.IsNotValid(DxZoUltimaIteracionDif)) Then
                        DxZoUltimaIteracionDif = Complex.Zero
                        Exit While
                    End If

                    Cabeza -= DxZoUltimaIteracionDif

                    'z1=f(z0)=z0^2-1
                    Zo = Complex.Pow(CabezaZoDifDesplazadoX, ExponenteDeZ) - Complex.One

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDifDesplazadoX = Complex.Pow(CabezaZoDifDesplazadoX, ExponenteDeZ - 1) * ExponenteDeZ

                    CabezaZoDif = Complex.Pow(CabezaZoDifDesplazadoX, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    CabezaZoUltimaIteracionDifDesplazadoX = (Zo / DyZoUltimaIteracionDifDesplazadoX) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDifDesplazadoX, 2))) * ValorR + ValorC

                    CabezaZoDifDesplazadoX -= CabezaZoUltimaIteracionDifDesplazadoX

                    'z1=f(z0)=z0^2-1
                    Zo = Complex.Pow(CabezaZoDifDesplazadoY, ExponenteDeZ) - Complex.One

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDifDesplazadoY = Complex.Pow(CabezaZoDifDesplazadoY, ExponenteDeZ - 1) * ExponenteDeZ

                    CabezaZoDif = Complex.Pow(CabezaZoDifDesplazadoY, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    CabezaZoUltimaIteracionDifDesplazadoY = (Zo / DyZoUltimaIteracionDifDesplazadoY) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDifDesplazadoY, 2))) * ValorR + ValorC

                    CabezaZoDifDesplazadoY -= CabezaZoUltimaIteracionDifDesplazadoY

                    i += 1

                End While

                ' Without a trap, the last-iteration colour depends only on reaching the limit and
                ' on the option being enabled.
                If (i = Iteraciones AndAlso (CInt(auxOrigenColorUltimaIteracion) > 0)) Then
                    Color = ColorUltimaIteracion
                    Return Color
                End If

                ' The base colour is built from the iteration count, the minimum distance and the
                ' last two steps, then shaded by the light derived from all three orbits.
                Color = IluminaColor(DameColorBase(i, Iteraciones, AlgoritmoColoracion, DistanciaMinimaTrampa, DxZoUltimaIteracionDif, DxZoUltimaIteracionReal),
                 DameLuzToleranciaDif(i, DistanciaMinimaTrampa, DistanciaMinimaTrampaDesplazadoXUltimaIteracion, DistanciaMinimaTrampaDesplazadoYUltimaIteracion, Cabeza, CabezaZoDifDesplazadoX, CabezaZoDifDesplazadoY, DxZoUltimaIteracionReal, DxZoUltimaIteracionDifDesplazadoX, DxZoUltimaIteracionDifDesplazadoY, Iteraciones))

            End If

        Else

            ' Without differentiation lighting only the main orbit runs, so neighbour distances
            ' and steps are never tracked.
            If (TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then

                Capturas = New TrampaOrbital.Capturas(-1)

                ' This has the same stopping rule as the lit loops.
                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(DxZoUltimaIteracionDif) >= Tolerancia OrElse EsRetratoFase))

                    If (UsarFormaDistancia) Then

                        DistanciaMinimaTrampa = Math.Min(DistanciaMinimaTrampa, CompruebaTrampaMonocapa(Cabeza, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    DxZoUltimaIteracionReal = DxZoUltimaIteracionDif

                    'Zo = z1=f(z0)=z0^2-1
                    Zo = (Complex.Pow(Cabeza, ExponenteDeZ) - Complex.One)

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDif = (Complex.Pow(Cabeza, ExponenteDeZ - 1) * ExponenteDeZ)

                    CabezaZoDif = Complex.Pow(Cabeza, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    DxZoUltimaIteracionDif = (Zo / DyZoUltimaIteracionDif) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDif, 2))) * ValorR + ValorC

                    If (ComplexPlugin.IsNotValid(DxZoUltimaIteracionDif)) Then
                        DxZoUltimaIteracionDif = Complex.Zero
                        Exit While
                    End If

                    Cabeza -= DxZoUltimaIteracionDif

                    ' As in the lit branch, captures are tested after the point has moved.
                    CompruebaTrampaMulticapa(Cabeza, i, Capturas)

                    i += 1

                End While

                ' This follows the same last-iteration rule as the lit multiple-trap branch.
                If (i = Iteraciones AndAlso (CInt(auxOrigenColorUltimaIteracion) > 0)) Then
                    If (Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Color = ColorUltimaIteracion
                        Return Color
                    End If
                End If

                If (i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Color = Paleta.DameColor(i Mod Paleta.Longitud)
                Else
                    ' 0 is passed as the light value because no neighbour orbits exist here.
                    Color = DameColorTrampaMulticapa(Capturas, i, DistanciaMinimaTrampa, DxZoUltimaIteracionDif, DxZoUltimaIteracionReal, 0, Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)
                End If

            ElseIf (TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then

                DistanciaNormal = New PointF(-1, 0)

                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(DxZoUltimaIteracionDif) >= Tolerancia OrElse EsRetratoFase))

                    If (UsarFormaDistancia) Then

                        DistanciaMinimaTrampa = Math.Min(DistanciaMinimaTrampa, CompruebaTrampaMonocapa(Cabeza, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    DxZoUltimaIteracionReal = DxZoUltimaIteracionDif

                    'Zo = z1=f(z0)=z0^2-1
                    Zo = Complex.Pow(Cabeza, ExponenteDeZ) - Complex.One

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDif = Complex.Pow(Cabeza, ExponenteDeZ - 1) * ExponenteDeZ

                    CabezaZoDif = Complex.Pow(Cabeza, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    DxZoUltimaIteracionDif = (Zo / DyZoUltimaIteracionDif) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDif, 2))) * ValorR + ValorC

                    If (ComplexPlugin.IsNotValid(DxZoUltimaIteracionDif)) Then
                        DxZoUltimaIteracionDif = Complex.Zero
                        Exit While
                    End If

                    Cabeza -= DxZoUltimaIteracionDif

                    ' Only the first capture is recorded, as in the lit single-trap branch.
                    If (DistanciaNormal.X = -1) Then
                        DistanciaNormal = CompruebaTrampaMonocapa(Cabeza, Enumeraciones.UsoTrampa.NORMAL)
                        PuntoTrampa(0) = Cabeza
                    End If

                    i += 1

                End While

                ' The last-iteration colour is returned when the limit is reached, the option is
                ' enabled, and either nothing was captured or the position is SOBRE_TRAMPA.
                If (i = Iteraciones AndAlso (CInt(auxOrigenColorUltimaIteracion) > 0)) Then
                    If (DistanciaNormal.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Color = ColorUltimaIteracion
                        Return Color
                    End If
                End If

                If (i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Color = Paleta.DameColor(i Mod Paleta.Longitud)
                    Return Color
                End If

                ' 0 is again passed as the light value, and PuntoTrampa(0) is zero if no capture
                ' occurred.
                Color = DameColorTrampaMonocapa(DistanciaNormal, i, DistanciaMinimaTrampa, DxZoUltimaIteracionDif, DxZoUltimaIteracionReal,
                                                0, PuntoTrampa(0), Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)

            Else

                ' The plainest loop: only the main orbit runs, with no traps and no lighting.
                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(DxZoUltimaIteracionDif) >= Tolerancia OrElse EsRetratoFase))

                    If (UsarFormaDistancia) Then

                        DistanciaMinimaTrampa = Math.Min(DistanciaMinimaTrampa, CompruebaTrampaMonocapa(Cabeza, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    DxZoUltimaIteracionReal = DxZoUltimaIteracionDif

                    'Zo = z1=f(z0)=z0^2-1
                    Zo = (Complex.Pow(Cabeza, ExponenteDeZ) - Complex.One)

                    'derivada(z1)=2*z0
                    DyZoUltimaIteracionDif = (Complex.Pow(Cabeza, ExponenteDeZ - 1) * ExponenteDeZ)

                    CabezaZoDif = Complex.Pow(Cabeza, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    DxZoUltimaIteracionDif = (Zo / DyZoUltimaIteracionDif) * (1 + (Zo * CabezaZoDif) / (2 * Complex.Pow(DyZoUltimaIteracionDif, 2))) * ValorR + ValorC

                    If (ComplexPlugin.IsNotValid(DxZoUltimaIteracionDif)) Then
                        DxZoUltimaIteracionDif = Complex.Zero
                        Exit While
                    End If

                    Cabeza -= DxZoUltimaIteracionDif

                    i += 1

                End While

                ' This branch assigns Color rather than returning, so it reaches the shared Return
                ' below.
                If (i = Iteraciones AndAlso (CInt(auxOrigenColorUltimaIteracion) > 0)) Then
                    Color = ColorUltimaIteracion
                Else
                    ' DameColorBase alone decides the colour from the iteration count, the
                    ' distance ceiling or minimum, and the last two steps.
                    Color = DameColorBase(i, Iteraciones, AlgoritmoColoracion, DistanciaMinimaTrampa, DxZoUltimaIteracionDif, DxZoUltimaIteracionReal)
                End If

            End If

        End If

        ' Every path that did not return early ends here with Color already assigned.
        Return Color

    End Function

End Class
