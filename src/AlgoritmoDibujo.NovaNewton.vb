' Colours one pixel for two Newton-style nova fractals. Each step takes the Newton step (z^p −
' 1)/(p·z^(p−1)), scales it by ConstanteR, adds a constant, and subtracts the result from z.
' NOVAMN adds the rotated, plane-transformed pixel as that constant and starts z from ZInicial;
' NOVAJN starts z at the pixel and adds ConstanteC. Each method picks one of six loops from the
' lighting mode (DIFERENCIACION or not) and the trap type (MULTIPLE, SIMPLE or neither), then
' passes the count, the last two steps and the trap results to the colouring helpers of
' AlgoritmoDibujo. In DIFERENCIACION mode, orbits for the pixel shifted by SaltoX along the real
' axis and by SaltoY along the imaginary axis run in lockstep, so DameLuzToleranciaDif receives
' all three end states.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    '---------------------------------------------------------------------------------------
    ' Procedure : NOVAMN
    ' Purpose   : Fórmula NOVA Multicapa tipo Newton-Mandelbrot.
    '---------------------------------------------------------------------------------------

    Friend Function NOVAMN(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        ' NOVAMN treats the pixel as the constant added to each step, while z starts from
        ' Parametros.ZInicial for every pixel. N counts completed iterations, and reaching
        ' Parametros.Iteraciones means the orbit never met the tolerance. With p = 2, R = 1, a
        ' constant of 0 and z = 2, the first step is (4 − 1)/(2·2) = 0.75, leaving z = 1.25; the
        ' next is 0.5625/2.5 = 0.225, leaving z = 1.025, so the steps shrink as z nears the root
        ' 1.
        Dim N As Integer = 0
        ' With phase-portrait colouring the tolerance part of every loop test is bypassed, so the
        ' orbit runs to Parametros.Iteraciones unless a step fails the validity check.
        Dim UsarPhaseColoring = (Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
        ' Starts at the palette length minus one and can only decrease through Math.Min. With a
        ' 256-colour palette the value handed on is at most 255, and it stays 255 when
        ' auxUsarFormaDistancia is off.
        Dim TrampaDistancia As Double = Parametros.PaletaPrincipal.Longitud - 1
        ' The rotated pixel becomes the constant added to every main-orbit step; it is replaced by
        ' ConstanteJ once N reaches IteracionJ.
        Dim NPunto = ComplexPlugin.Rotar(Punto, Parametros.Rotacion)
        Dim ValorInicialZ As Complex = Parametros.ZInicial
        ' PuntoActual holds the most recent step, not z. It is seeded with Complex.One so the
        ' first loop test has a non-zero step to measure, and PuntoAnterior keeps the step before
        ' it for the colour routines.
        Dim PuntoActual = Complex.One
        Dim PuntoAnterior = Complex.One
        Dim TrampaNormalNumerador As Complex
        Dim TrampaNormalDenominador As Complex

        ' INVERSO maps the rotated point c to 1/c and MIRROR to 1/c + c. For c = 2 these give 0.5
        ' and 2.5; for c = 2i they give −0.5i and 1.5i.
        If Parametros.Plano = Enumeraciones.TipoPlano.INVERSO Then
            NPunto = Complex.Reciprocal(NPunto)
        ElseIf Parametros.Plano = Enumeraciones.TipoPlano.MIRROR Then
            NPunto = Complex.Reciprocal(NPunto) + NPunto
        End If

        ' Differentiation lighting iterates two extra orbits in lockstep with the main one. Each
        ' has its own z, step, previous step and distance minimum.
        If Parametros.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            ' Both neighbour orbits start from the same ZInicial as the main one, so at the start
            ' they differ only in their added constants.
            Dim ValorInicialZX As Complex = ValorInicialZ
            Dim ValorInicialZY As Complex = ValorInicialZ
            ' Adding the Double SaltoX to a Complex shifts only the real part, while SaltoY is
            ' added as an imaginary offset. For Punto = 0.5 + 0.2i and SaltoX = 0.01 the X
            ' neighbour is 0.51 + 0.2i before rotation. Both neighbours then get the same rotation
            ' and plane transform as NPunto, so the three constants stay comparable.
            Dim DesplazadoX = ComplexPlugin.Rotar(Punto + SaltoX, Parametros.Rotacion)
            Dim DesplazadoY = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Parametros.Rotacion)

            If Parametros.Plano = Enumeraciones.TipoPlano.INVERSO Then
                DesplazadoX = Complex.Reciprocal(DesplazadoX)
                DesplazadoY = Complex.Reciprocal(DesplazadoY)
            ElseIf Parametros.Plano = Enumeraciones.TipoPlano.MIRROR Then
                DesplazadoX = Complex.Reciprocal(DesplazadoX) + DesplazadoX
                DesplazadoY = Complex.Reciprocal(DesplazadoY) + DesplazadoY
            End If

            ' The neighbour steps are seeded like the main one. If the loop stops during its first
            ' iteration, PuntoAnteriorX and PuntoAnteriorY still hold Complex.One.
            Dim PuntoActualX As Complex = Complex.One
            Dim PuntoActualY As Complex = Complex.One
            Dim PuntoAnteriorX = Complex.One
            Dim PuntoAnteriorY = Complex.One
            ' Each neighbour keeps its own distance minimum, starting from the same palette-based
            ' cap as the main orbit.
            Dim TrampaDistanciaX = TrampaDistancia
            Dim TrampaDistanciaY = TrampaDistancia

            If Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                ' The capture record is created with −1 and passed to CompruebaTrampaMulticapa on
                ' every iteration. Its NumeroCapturas count later decides whether the orbit counts
                ' as caught at all.
                Dim TrampaAtrapadaMultiple = New TrampaOrbital.Capturas(-1)

                ' The loop stops when the main step, measured by ComplexPlugin.Norma, drops below
                ' Tolerancia (unless phase colouring is on) or when N reaches Iteraciones. Only
                ' the main step decides; the neighbour orbits run for the same number of
                ' iterations.
                Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                    ' The previous steps are saved before the new ones are computed. After the
                    ' loop, PuntoAnterior and PuntoActual are therefore the last two steps of the
                    ' same orbit.
                    PuntoAnterior = PuntoActual
                    PuntoAnteriorX = PuntoActualX
                    PuntoAnteriorY = PuntoActualY
                    ' Numerator and denominator of the Newton step for z^p − 1, computed from z
                    ' before it changes. A z of zero gives a zero denominator for an exponent
                    ' above one, and the resulting step goes straight to the validity test.
                    TrampaNormalNumerador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ) - Complex.One
                    TrampaNormalDenominador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    ' The scaled step plus the pixel constant serves both as the convergence
                    ' measure and as the amount taken off z.
                    PuntoActual = TrampaNormalNumerador / TrampaNormalDenominador * Parametros.ConstanteR + NPunto

                    ' When ComplexPlugin.IsNotValid flags the step, z keeps its last value and the
                    ' step is replaced by zero before leaving. The colour routines then get zero
                    ' instead of the flagged step, and the neighbour orbits are not advanced for
                    ' that iteration.
                    If ComplexPlugin.IsNotValid(PuntoActual) Then
                        PuntoActual = Complex.Zero
                        Exit Do
                    Else
                        ValorInicialZ -= PuntoActual
                    End If

                    ' The same update for the X neighbour, with DesplazadoX as its constant. Its
                    ' step is subtracted directly.
                    Dim ValorInicialZXNumerador = Complex.Pow(ValorInicialZX, Parametros.ExponenteDeZ) - Complex.One
                    Dim ValorInicialZXDenominador = Complex.Pow(ValorInicialZX, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualX = ValorInicialZXNumerador / ValorInicialZXDenominador * Parametros.ConstanteR + DesplazadoX
                    ValorInicialZX -= PuntoActualX
                    ' The same update for the Y neighbour, with DesplazadoY as its constant.
                    Dim ValorInicialZYNumerador = Complex.Pow(ValorInicialZY, Parametros.ExponenteDeZ) - Complex.One
                    Dim ValorInicialZYDenominador = Complex.Pow(ValorInicialZY, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualY = ValorInicialZYNumerador / ValorInicialZYDenominador * Parametros.ConstanteR + DesplazadoY
                    ValorInicialZY -= PuntoActualY
                    ' The trap is tested on the updated main z with the 0-based index of the
                    ' iteration just done, because N is incremented only afterwards.
                    CompruebaTrampaMulticapa(ValorInicialZ, N, TrampaAtrapadaMultiple)

                    ' Distance minima are taken after the update, so ZInicial itself is never
                    ' measured. Only the X component of each returned point is used.
                    If Parametros.auxUsarFormaDistancia Then
                        TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ValorInicialZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaX = Math.Min(TrampaDistanciaX, CompruebaTrampaMonocapa(ValorInicialZX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaY = Math.Min(TrampaDistanciaY, CompruebaTrampaMonocapa(ValorInicialZY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ' N grows before the ConstanteJ test. With IteracionJ = 10 the switch happens
                    ' after the tenth iteration, so the eleventh onwards uses ConstanteJ. A value
                    ' of zero or below never matches.
                    N += 1

                    ' All three orbits switch to the same ConstanteJ. From here on the neighbours
                    ' differ from the main orbit only through their z values.
                    If N = Parametros.IteracionJ Then
                        NPunto = Parametros.ConstanteJ
                        DesplazadoX = Parametros.ConstanteJ
                        DesplazadoY = Parametros.ConstanteJ
                    End If
                Loop

                ' N equal to Iteraciones means the tolerance was never met, or phase colouring
                ' kept the loop going. A non-zero auxOrigenColorUltimaIteracion then returns the
                ' fixed last-iteration colour if nothing was captured or the colour belongs on the
                ' trap.
                If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                    If TrampaAtrapadaMultiple.NumeroCapturas = 0 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Parametros.ColorUltimaIteracion
                    End If
                End If

                ' With SOBRE_TRAMPA this is reached only when auxOrigenColorUltimaIteracion is
                ' zero, because the non-zero case has already returned. The index wraps, so 500
                ' iterations on a 256-colour palette give entry 500 Mod 256 = 244.
                If N = Parametros.Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Parametros.PaletaPrincipal.DameColor(N Mod Parametros.PaletaPrincipal.Longitud)
                Else
                    ' With J colouring the count is measured from the switch to ConstanteJ, so N =
                    ' 25 with IteracionJ = 10 colours as 15. This runs after the last-iteration
                    ' tests, which still see the raw count.
                    If Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso
                       N > Parametros.IteracionJ Then
                        N -= Parametros.IteracionJ
                    End If

                    ' The lighting argument comes from DameLuzToleranciaDif, which gets the final
                    ' z and the previous step of each of the three orbits, the three distance
                    ' minima and the count.
                    Return DameColorTrampaMulticapa(TrampaAtrapadaMultiple,
                                                N, TrampaDistancia,
                                                PuntoActual, PuntoAnterior,
                                                DameLuzToleranciaDif(N, TrampaDistancia, TrampaDistanciaX, TrampaDistanciaY,
                                                                 ValorInicialZ, ValorInicialZX, ValorInicialZY, PuntoAnterior,
                                                                 PuntoAnteriorX, PuntoAnteriorY, Parametros.Iteraciones),
                                                Parametros.Iteraciones, Parametros.Coloracion,
                                                Parametros.ColorUltimaIteracion)
                End If
            ElseIf Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' X = −1 marks that the single trap has not caught the orbit yet. Once
                ' CompruebaTrampaMonocapa returns a point with another X, the guard stops further
                ' tests.
                Dim TrampaAtrapada = New PointF(-1, 0)
                ' JuliaZ is set at every trap test. After the loop it holds z at the capture, or
                ' the last z tested if nothing was caught; if the first step already fails
                ' validity, it keeps the Complex default of zero.
                Dim JuliaZ As Complex

                ' Same iteration, termination and validity rules as the multi-trap loop above;
                ' only the trap bookkeeping differs.
                Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                    PuntoAnterior = PuntoActual
                    PuntoAnteriorX = PuntoActualX
                    PuntoAnteriorY = PuntoActualY
                    TrampaNormalNumerador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ) - Complex.One
                    TrampaNormalDenominador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActual = TrampaNormalNumerador / TrampaNormalDenominador * Parametros.ConstanteR + NPunto

                    If ComplexPlugin.IsNotValid(PuntoActual) Then
                        PuntoActual = Complex.Zero
                        Exit Do
                    Else
                        ValorInicialZ -= PuntoActual
                    End If

                    Dim ValorInicialZXNumerador = Complex.Pow(ValorInicialZX, Parametros.ExponenteDeZ) - Complex.One
                    Dim ValorInicialZXDenominador = Complex.Pow(ValorInicialZX, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualX = ValorInicialZXNumerador / ValorInicialZXDenominador * Parametros.ConstanteR + DesplazadoX
                    ValorInicialZX -= PuntoActualX
                    Dim ValorInicialZYNumerador = Complex.Pow(ValorInicialZY, Parametros.ExponenteDeZ) - Complex.One
                    Dim ValorInicialZYDenominador = Complex.Pow(ValorInicialZY, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualY = ValorInicialZYNumerador / ValorInicialZYDenominador * Parametros.ConstanteR + DesplazadoY
                    ValorInicialZY -= PuntoActualY

                    ' The NORMAL trap is tested on the updated main z only, never on the neighbour
                    ' orbits.
                    If TrampaAtrapada.X = -1 Then
                        TrampaAtrapada = CompruebaTrampaMonocapa(ValorInicialZ, Enumeraciones.UsoTrampa.NORMAL)
                        JuliaZ = ValorInicialZ
                    End If

                    ' As before, the three distance minima are updated independently from each
                    ' orbit's own new z.
                    If Parametros.auxUsarFormaDistancia Then
                        TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ValorInicialZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaX = Math.Min(TrampaDistanciaX, CompruebaTrampaMonocapa(ValorInicialZX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaY = Math.Min(TrampaDistanciaY, CompruebaTrampaMonocapa(ValorInicialZY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    N += 1

                    ' Same ConstanteJ switch as in the multi-trap loop, applied to all three
                    ' orbits.
                    If N = Parametros.IteracionJ Then
                        NPunto = Parametros.ConstanteJ
                        DesplazadoX = Parametros.ConstanteJ
                        DesplazadoY = Parametros.ConstanteJ
                    End If
                Loop

                ' A single-trap orbit that ran to the limit uncaught gets the fixed last-iteration
                ' colour when auxOrigenColorUltimaIteracion is non-zero.
                If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                    If TrampaAtrapada.X = -1 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Parametros.ColorUltimaIteracion
                    End If
                End If

                ' Otherwise, with SOBRE_TRAMPA, a non-converged orbit takes the wrapped iteration
                ' count as its palette index.
                If N = Parametros.Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Parametros.PaletaPrincipal.DameColor(N Mod Parametros.PaletaPrincipal.Longitud)
                End If

                ' The J offset applies only when N has passed IteracionJ, so an orbit that stopped
                ' before the switch keeps its raw count.
                If Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso
                   N > Parametros.IteracionJ Then
                    N -= Parametros.IteracionJ
                End If

                ' DameColorTrampaMonocapa receives the capture point and JuliaZ, besides the
                ' count, distance minimum, last two steps and the differentiation lighting.
                Return DameColorTrampaMonocapa(TrampaAtrapada, N, TrampaDistancia,
                                               PuntoActual, PuntoAnterior,
                                               DameLuzToleranciaDif(N, TrampaDistancia, TrampaDistanciaX, TrampaDistanciaY,
                                                                ValorInicialZ, ValorInicialZX, ValorInicialZY, PuntoAnterior,
                                                                PuntoAnteriorX, PuntoAnteriorY, Parametros.Iteraciones),
                                               JuliaZ, Parametros.Iteraciones, Parametros.Coloracion,
                                               Parametros.ColorUltimaIteracion)
            Else
                ' With no trap, the loop is the same as the two above without any trap test.
                Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                    PuntoAnterior = PuntoActual
                    PuntoAnteriorX = PuntoActualX
                    PuntoAnteriorY = PuntoActualY
                    TrampaNormalNumerador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ) - Complex.One
                    TrampaNormalDenominador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActual = TrampaNormalNumerador / TrampaNormalDenominador * Parametros.ConstanteR + NPunto

                    If ComplexPlugin.IsNotValid(PuntoActual) Then
                        PuntoActual = Complex.Zero
                        Exit Do
                    Else
                        ValorInicialZ -= PuntoActual
                    End If

                    Dim ValorInicialZXNumerador = Complex.Pow(ValorInicialZX, Parametros.ExponenteDeZ) - Complex.One
                    Dim ValorInicialZXDenominador = Complex.Pow(ValorInicialZX, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualX = ValorInicialZXNumerador / ValorInicialZXDenominador * Parametros.ConstanteR + DesplazadoX
                    ValorInicialZX -= PuntoActualX
                    Dim ValorInicialZYNumerador = Complex.Pow(ValorInicialZY, Parametros.ExponenteDeZ) - Complex.One
                    Dim ValorInicialZYDenominador = Complex.Pow(ValorInicialZY, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualY = ValorInicialZYNumerador / ValorInicialZYDenominador * Parametros.ConstanteR + DesplazadoY
                    ValorInicialZY -= PuntoActualY

                    If Parametros.auxUsarFormaDistancia Then
                        TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ValorInicialZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaX = Math.Min(TrampaDistanciaX, CompruebaTrampaMonocapa(ValorInicialZX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaY = Math.Min(TrampaDistanciaY, CompruebaTrampaMonocapa(ValorInicialZY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    N += 1

                    If N = Parametros.IteracionJ Then
                        NPunto = Parametros.ConstanteJ
                        DesplazadoX = Parametros.ConstanteJ
                        DesplazadoY = Parametros.ConstanteJ
                    End If
                Loop

                ' With no capture to check, any non-converged orbit gets the last-iteration colour
                ' when that option is set.
                If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                    Return Parametros.ColorUltimaIteracion
                End If

                If Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso
                   N > Parametros.IteracionJ Then
                    N -= Parametros.IteracionJ
                End If

                ' The base colour, built from the count, distance minimum and last two steps, is
                ' shaded by IluminaColor with the value from DameLuzToleranciaDif.
                Return IluminaColor(DameColorBase(N, Parametros.Iteraciones, Parametros.Coloracion, TrampaDistancia, PuntoActual, PuntoAnterior),
                                    DameLuzToleranciaDif(N, TrampaDistancia, TrampaDistanciaX, TrampaDistanciaY, ValorInicialZ, ValorInicialZX, ValorInicialZY,
                                                     PuntoAnterior, PuntoAnteriorX, PuntoAnteriorY, Parametros.Iteraciones))
            End If
        ElseIf Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
            ' Without differentiation lighting only the main orbit is iterated; the trap handling
            ' matches the lit multi-trap branch.
            Dim TrampaAtrapadaMultiple = New TrampaOrbital.Capturas(-1)

            Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                PuntoAnterior = PuntoActual
                TrampaNormalNumerador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ) - Complex.One
                TrampaNormalDenominador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                PuntoActual = TrampaNormalNumerador / TrampaNormalDenominador * Parametros.ConstanteR + NPunto

                If ComplexPlugin.IsNotValid(PuntoActual) Then
                    PuntoActual = Complex.Zero
                    Exit Do
                Else
                    ValorInicialZ -= PuntoActual
                End If

                ' The 0-based iteration index goes with each trap test, because N is incremented
                ' afterwards.
                CompruebaTrampaMulticapa(ValorInicialZ, N, TrampaAtrapadaMultiple)

                If Parametros.auxUsarFormaDistancia Then
                    TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ValorInicialZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                N += 1

                ' Only NPunto switches to ConstanteJ here, since there are no neighbour orbits.
                If N = Parametros.IteracionJ Then
                    NPunto = Parametros.ConstanteJ
                End If
            Loop

            If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                If TrampaAtrapadaMultiple.NumeroCapturas = 0 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Parametros.ColorUltimaIteracion
                End If
            End If

            If N = Parametros.Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                Return Parametros.PaletaPrincipal.DameColor(N Mod Parametros.PaletaPrincipal.Longitud)
            Else
                If Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso
                   N > Parametros.IteracionJ Then
                    N -= Parametros.IteracionJ
                End If

                ' The lighting argument is 0 because no neighbour orbits were computed in this
                ' mode.
                Return DameColorTrampaMulticapa(TrampaAtrapadaMultiple, N, TrampaDistancia,
                                            PuntoActual, PuntoAnterior, 0,
                                            Parametros.Iteraciones, Parametros.Coloracion,
                                            Parametros.ColorUltimaIteracion)
            End If
        ElseIf Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
            ' The −1 sentinel works as in the lit branch, and TrampaNormalZ plays the role JuliaZ
            ' has there.
            Dim TrampaAtrapada = New PointF(-1, 0)
            Dim TrampaNormalZ As Complex

            Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                PuntoAnterior = PuntoActual
                TrampaNormalNumerador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ) - Complex.One
                TrampaNormalDenominador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                PuntoActual = TrampaNormalNumerador / TrampaNormalDenominador * Parametros.ConstanteR + NPunto

                If ComplexPlugin.IsNotValid(PuntoActual) Then
                    PuntoActual = Complex.Zero
                    Exit Do
                Else
                    ValorInicialZ -= PuntoActual
                End If

                ' The NORMAL trap is tested on each updated z until it first catches the orbit.
                If TrampaAtrapada.X = -1 Then
                    TrampaAtrapada = CompruebaTrampaMonocapa(ValorInicialZ, Enumeraciones.UsoTrampa.NORMAL)
                    TrampaNormalZ = ValorInicialZ
                End If

                If Parametros.auxUsarFormaDistancia Then
                    TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ValorInicialZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                N += 1

                If N = Parametros.IteracionJ Then
                    NPunto = Parametros.ConstanteJ
                End If
            Loop

            If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                If TrampaAtrapada.X = -1 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Parametros.ColorUltimaIteracion
                End If
            End If

            ' Wraps the iteration count into the main palette for uncaught, non-converged orbits
            ' when SOBRE_TRAMPA is selected.
            If N = Parametros.Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                Return Parametros.PaletaPrincipal.DameColor(N Mod Parametros.PaletaPrincipal.Longitud)
            End If

            If Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso
               N > Parametros.IteracionJ Then
                N -= Parametros.IteracionJ
            End If

            ' Passes 0 as lighting, together with the z recorded at the trap test.
            Return DameColorTrampaMonocapa(TrampaAtrapada, N, TrampaDistancia,
                                           PuntoActual, PuntoAnterior, 0,
                                           TrampaNormalZ, Parametros.Iteraciones,
                                           Parametros.Coloracion, Parametros.ColorUltimaIteracion)
        Else
            ' The plain loop: only convergence, validity, the optional distance minimum and the
            ' ConstanteJ switch.
            Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                PuntoAnterior = PuntoActual
                TrampaNormalNumerador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ) - Complex.One
                TrampaNormalDenominador = Complex.Pow(ValorInicialZ, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                PuntoActual = TrampaNormalNumerador / TrampaNormalDenominador * Parametros.ConstanteR + NPunto

                If ComplexPlugin.IsNotValid(PuntoActual) Then
                    PuntoActual = Complex.Zero
                    Exit Do
                Else
                    ValorInicialZ -= PuntoActual
                End If

                If Parametros.auxUsarFormaDistancia Then
                    TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ValorInicialZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                N += 1

                If N = Parametros.IteracionJ Then
                    NPunto = Parametros.ConstanteJ
                End If
            Loop

            ' Every non-converged orbit gets the last-iteration colour when that option is set.
            If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                Return Parametros.ColorUltimaIteracion
            End If

            If Parametros.ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso
               N > Parametros.IteracionJ Then
                N -= Parametros.IteracionJ
            End If

            ' Returns the base colour directly, without IluminaColor, since no lighting value
            ' exists in this mode.
            Return DameColorBase(N, Parametros.Iteraciones, Parametros.Coloracion, TrampaDistancia, PuntoActual, PuntoAnterior)
        End If
    End Function

    '-----------------------------------------------------------------------------------------------
    ' Procedure : NOVAJN
    ' Purpose   : Fórmula NOVA Multicapa tipo Newton-Julia.
    '-----------------------------------------------------------------------------------------------

    Friend Function NOVAJN(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        ' NOVAJN starts z at the rotated, plane-transformed pixel and adds the fixed ConstanteC to
        ' every step. It never switches to ConstanteJ and never offsets N by IteracionJ, so the
        ' colour routines always get the raw number of iterations.
        Dim N As Integer = 0
        Dim UsarPhaseColoring = (Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
        ' ValorC and ValorR are read once and shared by the main and neighbour orbits.
        Dim ValorC As Complex = Parametros.ConstanteC
        Dim ValorR As Complex = Parametros.ConstanteR
        Dim TrampaDistancia As Double = Parametros.PaletaPrincipal.Longitud - 1
        ' ZPunto is the orbit's z itself, updated in place by every step.
        Dim ZPunto = ComplexPlugin.Rotar(Punto, Parametros.Rotacion)
        Dim PuntoActual = Complex.One
        Dim PuntoActualNumerador As Complex
        Dim PuntoActualDenominador As Complex
        Dim PuntoAnterior = Complex.One

        ' Same plane transforms as in NOVAMN, applied here to the starting z rather than to the
        ' added constant.
        If Parametros.Plano = Enumeraciones.TipoPlano.INVERSO Then
            ZPunto = Complex.Reciprocal(ZPunto)
        ElseIf Parametros.Plano = Enumeraciones.TipoPlano.MIRROR Then
            ZPunto = Complex.Reciprocal(ZPunto) + ZPunto
        End If

        If Parametros.ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            ' The neighbour pixels are their own starting z values, shifted by SaltoX along the
            ' real axis and by SaltoY along the imaginary axis. They are iterated in place
            ' alongside ZPunto.
            Dim DesplazadoX = ComplexPlugin.Rotar(Punto + SaltoX, Parametros.Rotacion)
            Dim DesplazadoY = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Parametros.Rotacion)

            If Parametros.Plano = Enumeraciones.TipoPlano.INVERSO Then
                DesplazadoX = Complex.Reciprocal(DesplazadoX)
                DesplazadoY = Complex.Reciprocal(DesplazadoY)
            ElseIf Parametros.Plano = Enumeraciones.TipoPlano.MIRROR Then
                DesplazadoX = Complex.Reciprocal(DesplazadoX) + DesplazadoX
                DesplazadoY = Complex.Reciprocal(DesplazadoY) + DesplazadoY
            End If

            ' The neighbour steps are seeded with Complex.One like the main one, and the
            ' previous-step copies start the same way.
            Dim PuntoActualX = Complex.One
            Dim PuntoActualY = Complex.One
            Dim PuntoActualXNumerador As Complex
            Dim PuntoActualXDenominador As Complex
            Dim PuntoActualYNumerador As Complex
            Dim PuntoActualYDenominador As Complex
            Dim PuntoAnteriorX = Complex.One
            Dim PuntoAnteriorY = Complex.One
            ' Each neighbour keeps its own distance minimum, starting from the palette-based cap.
            Dim TrampaDistanciaX = TrampaDistancia
            Dim TrampaDistanciaY = TrampaDistancia

            If Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                ' The capture record starts from −1 and is filled by CompruebaTrampaMulticapa as
                ' the orbit runs.
                Dim TrampaAtrapadaMultiple = New TrampaOrbital.Capturas(-1)

                ' Only the main step decides when the loop ends; the neighbours run for the same
                ' number of iterations.
                Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                    ' Here distances are measured before the update, so the starting pixel is
                    ' included and the z left by the final iteration is not.
                    If Parametros.auxUsarFormaDistancia Then
                        TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ZPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaX = Math.Min(TrampaDistanciaX, CompruebaTrampaMonocapa(DesplazadoX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaY = Math.Min(TrampaDistanciaY, CompruebaTrampaMonocapa(DesplazadoY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    PuntoAnterior = PuntoActual
                    PuntoAnteriorX = PuntoActualX
                    PuntoAnteriorY = PuntoActualY
                    ' Newton step for z^p − 1 at the current z, computed before z changes.
                    PuntoActualNumerador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ) - Complex.One
                    PuntoActualDenominador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    ' The step is scaled by ValorR and shifted by ValorC, the same for every
                    ' pixel.
                    PuntoActual = PuntoActualNumerador / PuntoActualDenominador * ValorR + ValorC

                    ' A flagged step is replaced by zero and the loop ends, leaving ZPunto and
                    ' both neighbours at their last values.
                    If ComplexPlugin.IsNotValid(PuntoActual) Then
                        PuntoActual = Complex.Zero
                        Exit Do
                    Else
                        ZPunto -= PuntoActual
                    End If

                    ' The neighbours go through the same update with the same ValorR and ValorC;
                    ' only their positions differ.
                    PuntoActualXNumerador = Complex.Pow(DesplazadoX, Parametros.ExponenteDeZ) - Complex.One
                    PuntoActualXDenominador = Complex.Pow(DesplazadoX, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualX = PuntoActualXNumerador / PuntoActualXDenominador * ValorR + ValorC
                    DesplazadoX -= PuntoActualX
                    PuntoActualYNumerador = Complex.Pow(DesplazadoY, Parametros.ExponenteDeZ) - Complex.One
                    PuntoActualYDenominador = Complex.Pow(DesplazadoY, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualY = PuntoActualYNumerador / PuntoActualYDenominador * ValorR + ValorC
                    DesplazadoY -= PuntoActualY
                    ' The trap sees the updated main z and the 0-based index of the iteration just
                    ' done.
                    CompruebaTrampaMulticapa(ZPunto, N, TrampaAtrapadaMultiple)
                    N += 1
                Loop

                ' Non-converged orbits with no captures, or with the colour placed on the trap,
                ' get the fixed last-iteration colour when auxOrigenColorUltimaIteracion is
                ' non-zero.
                If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                    If TrampaAtrapadaMultiple.NumeroCapturas = 0 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Parametros.ColorUltimaIteracion
                    End If
                End If

                ' Reached with SOBRE_TRAMPA only when auxOrigenColorUltimaIteracion is zero; the
                ' count wraps modulo the palette length.
                If N = Parametros.Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Parametros.PaletaPrincipal.DameColor(N Mod Parametros.PaletaPrincipal.Longitud)
                Else
                    ' DameLuzToleranciaDif receives ZPunto, DesplazadoX and DesplazadoY as the
                    ' final z of each orbit, along with their previous steps and distance minima.
                    Return DameColorTrampaMulticapa(TrampaAtrapadaMultiple,
                                                N, TrampaDistancia,
                                                PuntoActual, PuntoAnterior,
                                                DameLuzToleranciaDif(N, TrampaDistancia, TrampaDistanciaX, TrampaDistanciaY,
                                                                 ZPunto, DesplazadoX, DesplazadoY, PuntoAnterior,
                                                                 PuntoAnteriorX, PuntoAnteriorY, Parametros.Iteraciones),
                                                Parametros.Iteraciones, Parametros.Coloracion,
                                                Parametros.ColorUltimaIteracion)
                End If
            ElseIf Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' X = −1 marks the orbit as not yet caught, so the NORMAL test runs until the
                ' first capture.
                Dim TrampaAtrapada = New PointF(-1, 0)
                ' If the very first step fails validity, TrampaNormalZ keeps the Complex default
                ' of zero.
                Dim TrampaNormalZ As Complex

                Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                    If Parametros.auxUsarFormaDistancia Then
                        TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ZPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaX = Math.Min(TrampaDistanciaX, CompruebaTrampaMonocapa(DesplazadoX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaY = Math.Min(TrampaDistanciaY, CompruebaTrampaMonocapa(DesplazadoY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    PuntoAnterior = PuntoActual
                    PuntoAnteriorX = PuntoActualX
                    PuntoAnteriorY = PuntoActualY
                    PuntoActualNumerador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ) - Complex.One
                    PuntoActualDenominador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActual = PuntoActualNumerador / PuntoActualDenominador * ValorR + ValorC

                    If ComplexPlugin.IsNotValid(PuntoActual) Then
                        PuntoActual = Complex.Zero
                        Exit Do
                    Else
                        ZPunto -= PuntoActual
                    End If

                    PuntoActualXNumerador = Complex.Pow(DesplazadoX, Parametros.ExponenteDeZ) - Complex.One
                    PuntoActualXDenominador = Complex.Pow(DesplazadoX, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualX = PuntoActualXNumerador / PuntoActualXDenominador * ValorR + ValorC
                    DesplazadoX -= PuntoActualX
                    PuntoActualYNumerador = Complex.Pow(DesplazadoY, Parametros.ExponenteDeZ) - Complex.One
                    PuntoActualYDenominador = Complex.Pow(DesplazadoY, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualY = PuntoActualYNumerador / PuntoActualYDenominador * ValorR + ValorC
                    DesplazadoY -= PuntoActualY

                    ' The trap test runs after the neighbours are updated, on the new main z only.
                    If TrampaAtrapada.X = -1 Then
                        TrampaAtrapada = CompruebaTrampaMonocapa(ZPunto, Enumeraciones.UsoTrampa.NORMAL)
                        TrampaNormalZ = ZPunto
                    End If

                    N += 1
                Loop

                If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                    If TrampaAtrapada.X = -1 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Parametros.ColorUltimaIteracion
                    End If
                End If

                If N = Parametros.Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Parametros.PaletaPrincipal.DameColor(N Mod Parametros.PaletaPrincipal.Longitud)
                End If

                ' The trap colour gets the differentiation lighting and the z recorded at the
                ' capture, or the last z tested.
                Return DameColorTrampaMonocapa(TrampaAtrapada, N, TrampaDistancia,
                                               PuntoActual, PuntoAnterior,
                                               DameLuzToleranciaDif(N, TrampaDistancia, TrampaDistanciaX, TrampaDistanciaY,
                                                                ZPunto, DesplazadoX, DesplazadoY, PuntoAnterior,
                                                                PuntoAnteriorX, PuntoAnteriorY, Parametros.Iteraciones),
                                               TrampaNormalZ, Parametros.Iteraciones,
                                               Parametros.Coloracion, Parametros.ColorUltimaIteracion)
            Else
                ' No trap: only the distance minima, the three orbits and convergence are tracked.
                Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                    If Parametros.auxUsarFormaDistancia Then
                        TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ZPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaX = Math.Min(TrampaDistanciaX, CompruebaTrampaMonocapa(DesplazadoX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        TrampaDistanciaY = Math.Min(TrampaDistanciaY, CompruebaTrampaMonocapa(DesplazadoY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    PuntoAnterior = PuntoActual
                    PuntoAnteriorX = PuntoActualX
                    PuntoAnteriorY = PuntoActualY
                    PuntoActualNumerador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ) - Complex.One
                    PuntoActualDenominador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActual = PuntoActualNumerador / PuntoActualDenominador * ValorR + ValorC

                    If ComplexPlugin.IsNotValid(PuntoActual) Then
                        PuntoActual = Complex.Zero
                        Exit Do
                    Else
                        ZPunto -= PuntoActual
                    End If

                    PuntoActualXNumerador = Complex.Pow(DesplazadoX, Parametros.ExponenteDeZ) - Complex.One
                    PuntoActualXDenominador = Complex.Pow(DesplazadoX, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualX = PuntoActualXNumerador / PuntoActualXDenominador * ValorR + ValorC
                    DesplazadoX -= PuntoActualX
                    PuntoActualYNumerador = Complex.Pow(DesplazadoY, Parametros.ExponenteDeZ) - Complex.One
                    PuntoActualYDenominador = Complex.Pow(DesplazadoY, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                    PuntoActualY = PuntoActualYNumerador / PuntoActualYDenominador * ValorR + ValorC
                    DesplazadoY -= PuntoActualY
                    N += 1
                Loop

                ' Without captures to check, every non-converged orbit gets the last-iteration
                ' colour when that option is set.
                If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                    Return Parametros.ColorUltimaIteracion
                End If

                ' The base colour is shaded with the lighting value computed from the three
                ' orbits.
                Return IluminaColor(DameColorBase(N, Parametros.Iteraciones, Parametros.Coloracion, TrampaDistancia, PuntoActual, PuntoAnterior),
                                DameLuzToleranciaDif(N, TrampaDistancia, TrampaDistanciaX, TrampaDistanciaY, ZPunto, DesplazadoX, DesplazadoY,
                                                 PuntoAnterior, PuntoAnteriorX, PuntoAnteriorY, Parametros.Iteraciones))
            End If
        ElseIf Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
            ' Single-orbit multi-trap branch; the captures are filled on each updated z.
            Dim TrampaAtrapadaMultiple = New TrampaOrbital.Capturas(-1)

            Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                ' As in the lit branches, the distance is taken on z before the step.
                If Parametros.auxUsarFormaDistancia Then
                    TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ZPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                PuntoAnterior = PuntoActual
                PuntoActualNumerador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ) - Complex.One
                PuntoActualDenominador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                PuntoActual = PuntoActualNumerador / PuntoActualDenominador * ValorR + ValorC

                If ComplexPlugin.IsNotValid(PuntoActual) Then
                    PuntoActual = Complex.Zero
                    Exit Do
                Else
                    ZPunto -= PuntoActual
                End If

                ' The 0-based iteration index goes with each test, since N is incremented
                ' afterwards.
                CompruebaTrampaMulticapa(ZPunto, N, TrampaAtrapadaMultiple)
                N += 1
            Loop

            If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                If TrampaAtrapadaMultiple.NumeroCapturas = 0 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Parametros.ColorUltimaIteracion
                End If
            End If

            ' Wraps the count into the palette for non-converged orbits when SOBRE_TRAMPA is
            ' selected.
            If N = Parametros.Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                Return Parametros.PaletaPrincipal.DameColor(N Mod Parametros.PaletaPrincipal.Longitud)
            Else
                ' Lighting is 0 because no neighbour orbits exist in this mode.
                Return DameColorTrampaMulticapa(TrampaAtrapadaMultiple,
                                            N, TrampaDistancia,
                                            PuntoActual, PuntoAnterior, 0,
                                            Parametros.Iteraciones, Parametros.Coloracion,
                                            Parametros.ColorUltimaIteracion)
            End If
        ElseIf Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
            ' TrampaNormalZ records z at each test until the first capture.
            Dim TrampaAtrapada = New PointF(-1, 0)
            Dim TrampaNormalZ As Complex

            Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                If Parametros.auxUsarFormaDistancia Then
                    TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ZPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                PuntoAnterior = PuntoActual
                PuntoActualNumerador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ) - Complex.One
                PuntoActualDenominador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                PuntoActual = PuntoActualNumerador / PuntoActualDenominador * ValorR + ValorC

                If ComplexPlugin.IsNotValid(PuntoActual) Then
                    PuntoActual = Complex.Zero
                    Exit Do
                Else
                    ZPunto -= PuntoActual
                End If

                ' The NORMAL trap stops being tested once a capture changes X from −1.
                If TrampaAtrapada.X = -1 Then
                    TrampaAtrapada = CompruebaTrampaMonocapa(ZPunto, Enumeraciones.UsoTrampa.NORMAL)
                    TrampaNormalZ = ZPunto
                End If

                N += 1
            Loop

            If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                If TrampaAtrapada.X = -1 OrElse Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Parametros.ColorUltimaIteracion
                End If
            End If

            If N = Parametros.Iteraciones AndAlso Me.auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                Return Parametros.PaletaPrincipal.DameColor(N Mod Parametros.PaletaPrincipal.Longitud)
            End If

            ' Passes 0 as lighting together with the z recorded at the trap test.
            Return DameColorTrampaMonocapa(TrampaAtrapada, N, TrampaDistancia,
                                           PuntoActual, PuntoAnterior, 0,
                                           TrampaNormalZ, Parametros.Iteraciones,
                                           Parametros.Coloracion, Parametros.ColorUltimaIteracion)
        Else
            ' Plain Julia-type loop with only convergence, validity and the optional distance
            ' minimum.
            Do While N < Parametros.Iteraciones AndAlso (ComplexPlugin.Norma(PuntoActual) >= Parametros.Tolerancia OrElse UsarPhaseColoring)
                If Parametros.auxUsarFormaDistancia Then
                    TrampaDistancia = Math.Min(TrampaDistancia, CompruebaTrampaMonocapa(ZPunto, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                PuntoAnterior = PuntoActual
                PuntoActualNumerador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ) - Complex.One
                PuntoActualDenominador = Complex.Pow(ZPunto, Parametros.ExponenteDeZ - 1) * Parametros.ExponenteDeZ
                PuntoActual = PuntoActualNumerador / PuntoActualDenominador * ValorR + ValorC

                If ComplexPlugin.IsNotValid(PuntoActual) Then
                    PuntoActual = Complex.Zero
                    Exit Do
                Else
                    ZPunto -= PuntoActual
                End If

                N += 1
            Loop

            ' Non-converged orbits take the fixed colour when the last-iteration option is set;
            ' all others get the unshaded base colour.
            If N = Parametros.Iteraciones AndAlso CByte(Me.auxOrigenColorUltimaIteracion) > 0 Then
                Return Parametros.ColorUltimaIteracion
            Else
                Return DameColorBase(N, Parametros.Iteraciones, Parametros.Coloracion, TrampaDistancia, PuntoActual, PuntoAnterior)
            End If
        End If
    End Function

End Class
