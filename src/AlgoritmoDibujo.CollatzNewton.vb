' Colours one pixel for two iterated fractal formulas. COLLATZ repeatedly applies z → (7z + 2 −
' (5z + 2)·cos(πz)) / 4 until the orbit leaves the escape region or the iteration limit is hit.
' NEWTON repeatedly subtracts c·(zⁿ − 1)/(n·zⁿ⁻¹) until the step is smaller than the tolerance.
' Both read their settings from Parametros, rotate and optionally transform the point, and track
' orbit-trap distances and captures during the loop. They then hand the iteration count and the
' last values to DameColorBase, DameColorTrampaMonocapa or DameColorTrampaMulticapa. In
' DIFERENCIACION lighting mode, two neighbour points are iterated in lockstep so that the DameLuz
' helpers can derive shading.
Imports FFExplorer.Complejos.Plugin
Imports FFExplorer.PaletaColor.Plugin
Imports System.Numerics


Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    ''' <summary>
    ''' Returns the colour for Punto under the Collatz map. The map sends odd integers n to 3n+1 and
    ''' even integers to n/2: for odd n, cos(πn) = −1 gives (12n+4)/4. SaltoX and SaltoY are the
    ''' pixel steps and are used only to place the neighbour points for differential lighting. The
    ''' method has six branches, one for each combination of lighting mode (DIFERENCIACION or not)
    ''' and trap type (MULTIPLE, SIMPLE, other). All six share the same loop test and the same
    ''' post-loop rules for the last-iteration colour.
    ''' </summary>
    Friend Function COLLATZ(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        'Datos locales
        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim AlphaTransparente As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ
        ' When the escape-shape option is off, this is the bound that ComplexPlugin.Norma(pZ) is
        ' compared against in every loop test.
        Dim RadioCuadradoEscape As Double = Parametros.auxRadioEscape2
        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim UsarFormaEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim ModoColoracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' This flag is OR'd into the loop test. In phase-portrait mode, the loop therefore stops
        ' only at Iteraciones or on an invalid value, never on escape.
        Dim PintarModoRetrato As Boolean = ModoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotacion As Double = Parametros.Rotacion

        Dim AlgoritmoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim TipoTrampaOrbital As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        'Datos de control del algoritmo recursivo
        Dim z As Integer = 0

        'Definición de los valores por defecto para los colores
        Dim DistanciaMinima As Double = Paleta.Longitud - 1

        ' Rotation is applied first, then the plane transform: INVERSO uses 1/z and MIRROR uses
        ' 1/z + z. The neighbour points below repeat this exact sequence so that they stay
        ' comparable with the main point.
        Dim pZ As Complex = ComplexPlugin.Rotar(Punto, Rotacion)
        Dim d As Complex = Complex.Zero
        If Plano = Enumeraciones.TipoPlano.INVERSO Then
            pZ = Complex.Reciprocal(pZ)
        ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
            pZ = Complex.Reciprocal(pZ) + pZ
        End If
        ' ExponenteDeZ raises only the starting point, not each step. For example, with exponent 2
        ' the point 0+1i starts the orbit at −1.
        pZ = Complex.Pow(pZ, ExponenteDeZ)

        ' Differential lighting iterates three orbits: the pixel, one shifted right by SaltoX, and
        ' one shifted up by SaltoY. Their trap distances and final values are passed together to
        ' DameLuzRadioEscapeDif.
        If AlgoritmoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            ' Adding the Double SaltoX to a Complex shifts only the real part. The upward
            ' neighbour needs an explicit imaginary offset instead.
            Dim pDerecha As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            Dim pArriba As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)
            Dim dDerecha As Complex = Complex.Zero
            Dim dArriba As Complex = Complex.Zero
            If Plano = Enumeraciones.TipoPlano.INVERSO Then
                pDerecha = Complex.Reciprocal(pDerecha)
                pArriba = Complex.Reciprocal(pArriba)
            ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
                pDerecha = Complex.Reciprocal(pDerecha) + pDerecha
                pArriba = Complex.Reciprocal(pArriba) + pArriba
            End If
            pDerecha = Complex.Pow(pDerecha, ExponenteDeZ)
            pArriba = Complex.Pow(pArriba, ExponenteDeZ)

            ' Each neighbour keeps its own running minimum. All three start from Paleta.Longitud −
            ' 1, so for a 256-entry palette a trap distance only counts once it is below 255.
            Dim DistanciaMinimaDerecha As Double = DistanciaMinima
            Dim DistanciaMinimaArriba As Double = DistanciaMinima

            'Algoritmo recursivo para calcular el conjunto
            If TipoTrampaOrbital = Enumeraciones.TipoTrampa.MULTIPLE Then
                ' Collects every trap capture in the orbit, keyed by the iteration index passed in
                ' at each step. NumeroCapturas = 0 afterwards means no capture happened.
                Dim auxCapturas As New TrampaOrbital.Capturas(-1)
                ' AndAlso binds tighter than OrElse, so the test reads (norm within radius) OR
                ' (escape shape still reports X > −1) OR phase-portrait mode. With the escape
                ' shape on, radius and norm are ignored entirely.
                While z < Iteraciones _
                    AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(pZ) <= RadioCuadradoEscape) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse (PintarModoRetrato)))

                    ' d keeps the value before the step. After the loop it is the last point that
                    ' still passed the loop test, which the escape-shape mapping below needs.
                    d = pZ
                    ' Worked trace from 1: cos(π) = −1 gives (7+2+7·... wait, exactly (9 + 7)/4 =
                    ' 4. Then 4 gives (30 − 22)/4 = 2, and 2 gives (16 − 12)/4 = 1. Zero maps to
                    ' itself.
                    pZ = (7 * pZ + 2 - (5 * pZ + 2) * Complex.Cos(pZ * Math.PI)) / 4

                    ' On a non-finite value the orbit, both neighbours and their previous values
                    ' d, dDerecha and dArriba are reset to zero.
                    ' The loop stops with z at the steps already done, so colouring still gets
                    ' finite input.
                    If ComplexPlugin.IsNotValid(pZ) Then
                        pZ = Complex.Zero
                        pDerecha = Complex.Zero
                        pArriba = Complex.Zero
                        d = Complex.Zero
                        dDerecha = Complex.Zero
                        dArriba = Complex.Zero
                        Exit While
                    End If

                    ' The neighbours' pre-step values are saved in the same order as d, so the
                    ' escape-shape mapping can read all three from the same step.
                    dDerecha = pDerecha
                    dArriba = pArriba

                    ' The neighbours are not checked for invalid values here. Only the main orbit
                    ' decides when the loop stops.
                    pDerecha = (7 * pDerecha + 2 - (5 * pDerecha + 2) * Complex.Cos(pDerecha * Math.PI)) / 4
                    pArriba = (7 * pArriba + 2 - (5 * pArriba + 2) * Complex.Cos(pArriba * Math.PI)) / 4

                    ' The capture check runs after the step and before z is incremented, so the
                    ' first capture is recorded with index 0.
                    CompruebaTrampaMulticapa(pZ, z, auxCapturas)

                    If UsarFormaDistancia Then
                        ' Only the .X of the trap result is used as the distance. Math.Min keeps
                        ' the closest approach over the whole orbit.
                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaDerecha = Math.Min(DistanciaMinimaDerecha, CompruebaTrampaMonocapa(pDerecha, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaArriba = Math.Min(DistanciaMinimaArriba, CompruebaTrampaMonocapa(pArriba, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    z += 1
                End While

                ' This applies only when the limit was reached and the last-iteration colour is
                ' enabled by auxOrigenColorUltimaIteracion > 0. The flat colour is returned if
                ' nothing was captured, or if the position is SOBRE_TRAMPA regardless of captures.
                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If (auxCapturas.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' Reached with SOBRE_TRAMPA only when auxOrigenColorUltimaIteracion is not
                ' positive, because the block above already returned otherwise. The palette is
                ' then indexed by z mod length: for example, 1000 iterations on a 256-entry
                ' palette gives entry 232.
                If z = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(z Mod Paleta.Longitud)
                End If

                'Mapear la fórmula de la distancia con el resultado de escape
                If UsarFormaEscape Then
                    ' With the escape shape on, the running minima are discarded and replaced by
                    ' the escape value of the last in-region point (d, dDerecha, dArriba), not the
                    ' final escaped one.
                    DistanciaMinima = CompruebaTrampaMonocapa(d, Enumeraciones.UsoTrampa.ESCAPE).X
                    DistanciaMinimaDerecha = CompruebaTrampaMonocapa(dDerecha, Enumeraciones.UsoTrampa.ESCAPE).X
                    DistanciaMinimaArriba = CompruebaTrampaMonocapa(dArriba, Enumeraciones.UsoTrampa.ESCAPE).X
                End If

                'Definición del color final del píxel
                Return DameColorTrampaMulticapa(auxCapturas, z, DistanciaMinima, pZ, Complex.Zero, DameLuzRadioEscapeDif(z, DistanciaMinima, DistanciaMinimaDerecha, DistanciaMinimaArriba, pZ, pDerecha, pArriba, Iteraciones), Iteraciones, ModoColoracion, ColorUltimaIteracion)
            ElseIf TipoTrampaOrbital = Enumeraciones.TipoTrampa.SIMPLE Then
                ' X = −1 marks that no trap has been found yet. The check below keeps re-testing
                ' each step until a result with a different X arrives.
                Dim auxPosicionPrimeraTrampa As New PointF(-1, 0)
                Dim valorZ As Complex
                While z < Iteraciones _
                    AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(pZ) <= RadioCuadradoEscape) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse (PintarModoRetrato)))

                    d = pZ
                    pZ = (7 * pZ + 2 - (5 * pZ + 2) * Complex.Cos(pZ * Math.PI)) / 4

                    If ComplexPlugin.IsNotValid(pZ) Then
                        pZ = Complex.Zero
                        pDerecha = Complex.Zero
                        pArriba = Complex.Zero
                        d = Complex.Zero
                        dDerecha = Complex.Zero
                        dArriba = Complex.Zero
                        Exit While
                    End If

                    dDerecha = pDerecha
                    dArriba = pArriba
                    pDerecha = (7 * pDerecha + 2 - (5 * pDerecha + 2) * Complex.Cos(pDerecha * Math.PI)) / 4
                    pArriba = (7 * pArriba + 2 - (5 * pArriba + 2) * Complex.Cos(pArriba * Math.PI)) / 4

                    ' Only the first trap hit is kept, together with the orbit value at that
                    ' moment. If no hit ever happens, valorZ stays at its default, Complex.Zero.
                    If auxPosicionPrimeraTrampa.X = -1 Then
                        auxPosicionPrimeraTrampa = CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.NORMAL)
                        valorZ = pZ
                    End If

                    If UsarFormaDistancia Then
                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaDerecha = Math.Min(DistanciaMinimaDerecha, CompruebaTrampaMonocapa(pDerecha, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaArriba = Math.Min(DistanciaMinimaArriba, CompruebaTrampaMonocapa(pArriba, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    z += 1
                End While

                ' Same last-iteration rule as the multiple-trap branch, with X = −1 standing for
                ' "no capture".
                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If (auxPosicionPrimeraTrampa.X = -1) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' Reached only when auxOrigenColorUltimaIteracion is not positive. The colour is
                ' taken from the palette by z mod length.
                If z = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(z Mod Paleta.Longitud)
                End If

                'Mapear la fórmula de la distancia con el resultado de escape
                If UsarFormaEscape Then
                    DistanciaMinima = CompruebaTrampaMonocapa(d, Enumeraciones.UsoTrampa.ESCAPE).X
                    DistanciaMinimaDerecha = CompruebaTrampaMonocapa(dDerecha, Enumeraciones.UsoTrampa.ESCAPE).X
                    DistanciaMinimaArriba = CompruebaTrampaMonocapa(dArriba, Enumeraciones.UsoTrampa.ESCAPE).X
                End If

                'Definición del color final del píxel
                Return DameColorTrampaMonocapa(auxPosicionPrimeraTrampa, z, DistanciaMinima, pZ, Complex.Zero, DameLuzRadioEscapeDif(z, DistanciaMinima, DistanciaMinimaDerecha, DistanciaMinimaArriba, pZ, pDerecha, pArriba, Iteraciones), valorZ, Iteraciones, ModoColoracion, ColorUltimaIteracion)
            Else
                'Algoritmo recursivo para calcular el conjunto
                While z < Iteraciones AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(pZ) <= RadioCuadradoEscape) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse (PintarModoRetrato)))
                    ' Without traps, the loop still tracks the distance minima, because
                    ' DameColorBase and the lighting receive them.
                    d = pZ
                    pZ = (7 * pZ + 2 - (5 * pZ + 2) * Complex.Cos(pZ * Math.PI)) / 4

                    If ComplexPlugin.IsNotValid(pZ) Then
                        pZ = Complex.Zero
                        pDerecha = Complex.Zero
                        pArriba = Complex.Zero
                        d = Complex.Zero
                        dDerecha = Complex.Zero
                        dArriba = Complex.Zero
                        Exit While
                    End If

                    dDerecha = pDerecha
                    dArriba = pArriba
                    pDerecha = (7 * pDerecha + 2 - (5 * pDerecha + 2) * Complex.Cos(pDerecha * Math.PI)) / 4
                    pArriba = (7 * pArriba + 2 - (5 * pArriba + 2) * Complex.Cos(pArriba * Math.PI)) / 4

                    If UsarFormaDistancia Then
                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaDerecha = Math.Min(DistanciaMinimaDerecha, CompruebaTrampaMonocapa(pDerecha, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaArriba = Math.Min(DistanciaMinimaArriba, CompruebaTrampaMonocapa(pArriba, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    z += 1
                End While

                ' Without traps, reaching the limit alone is enough to return the flat colour, as
                ' long as auxOrigenColorUltimaIteracion is positive.
                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return ColorUltimaIteracion
                Else
                    'Mapear la fórmula de la distancia con el resultado de escape
                    If UsarFormaEscape Then
                        DistanciaMinima = CompruebaTrampaMonocapa(d, Enumeraciones.UsoTrampa.ESCAPE).X
                        DistanciaMinimaDerecha = CompruebaTrampaMonocapa(dDerecha, Enumeraciones.UsoTrampa.ESCAPE).X
                        DistanciaMinimaArriba = CompruebaTrampaMonocapa(dArriba, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If

                    'Definición del color final del píxel
                    Return IluminaColor(DameColorBase(z, Iteraciones, ModoColoracion, DistanciaMinima, pZ, Complex.Zero), DameLuzRadioEscapeDif(z, DistanciaMinima, DistanciaMinimaDerecha, DistanciaMinimaArriba, pZ, pDerecha, pArriba, Iteraciones))
                End If
            End If
        Else
            ' Without differential lighting, only the main orbit is iterated. No d is kept, so the
            ' escape-shape mapping is not applied in these branches.
            If TipoTrampaOrbital = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim auxCapturas As New TrampaOrbital.Capturas(-1)
                While z < Iteraciones _
                    AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(pZ) <= RadioCuadradoEscape) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse (PintarModoRetrato)))

                    ' Same map as above, for example 3 → 10 → 5 → 16 on integer starts.
                    pZ = (7 * pZ + 2 - (5 * pZ + 2) * Complex.Cos(pZ * Math.PI)) / 4

                    If ComplexPlugin.IsNotValid(pZ) Then
                        pZ = Complex.Zero
                        Exit While
                    End If

                    CompruebaTrampaMulticapa(pZ, z, auxCapturas)

                    ' The minimum is updated after the step, so the starting point itself is never
                    ' tested against the distance trap.
                    If UsarFormaDistancia Then DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    z += 1
                End While

                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If (auxCapturas.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' 0 is passed as the light value below, because no neighbours exist to derive
                ' shading from.
                If z = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(z Mod Paleta.Longitud)
                End If

                'Definición del color final del píxel
                Return DameColorTrampaMulticapa(auxCapturas, z, DistanciaMinima, pZ, Complex.Zero, 0, Iteraciones, ModoColoracion, ColorUltimaIteracion)
            ElseIf TipoTrampaOrbital = Enumeraciones.TipoTrampa.SIMPLE Then
                ' Same first-hit bookkeeping as the lit simple-trap branch.
                Dim auxPosicionPrimeraTrampa As New PointF(-1, 0)
                Dim valorZ As Complex
                While z < Iteraciones _
                    AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(pZ) <= RadioCuadradoEscape) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse (PintarModoRetrato)))

                    pZ = (7 * pZ + 2 - (5 * pZ + 2) * Complex.Cos(pZ * Math.PI)) / 4

                    If ComplexPlugin.IsNotValid(pZ) Then
                        pZ = Complex.Zero
                        Exit While
                    End If

                    ' The first trap test sees the value after one step, not the starting point.
                    If auxPosicionPrimeraTrampa.X = -1 Then
                        auxPosicionPrimeraTrampa = CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.NORMAL)
                        valorZ = pZ
                    End If

                    If UsarFormaDistancia Then
                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    z += 1
                End While

                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If (auxPosicionPrimeraTrampa.X = -1) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If z = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(z Mod Paleta.Longitud)
                End If

                'Definición del color final del píxel
                Return DameColorTrampaMonocapa(auxPosicionPrimeraTrampa, z, DistanciaMinima, pZ, Complex.Zero, 0, valorZ, Iteraciones, ModoColoracion, ColorUltimaIteracion)
            Else
                'Algoritmo recursivo para calcular el conjunto
                While z < Iteraciones _
                    AndAlso ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(pZ) <= RadioCuadradoEscape) OrElse (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse (PintarModoRetrato)))

                    ' Only the escape test, the distance minimum and the count feed the result
                    ' here.
                    pZ = (7 * pZ + 2 - (5 * pZ + 2) * Complex.Cos(pZ * Math.PI)) / 4

                    If ComplexPlugin.IsNotValid(pZ) Then
                        pZ = Complex.Zero
                        Exit While
                    End If

                    If UsarFormaDistancia Then
                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    z += 1
                End While

                ' When the limit is reached and auxOrigenColorUltimaIteracion is positive, this
                ' returns the flat colour. Otherwise the unlit base colour is returned, with
                ' Complex.Zero as the second value.
                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return ColorUltimaIteracion
                Else
                    'Definición del color final del píxel
                    Return DameColorBase(z, Iteraciones, ModoColoracion, DistanciaMinima, pZ, Complex.Zero)
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns the colour for Punto from a scaled Newton iteration on zⁿ − 1, with n =
    ''' ExponenteDeZ. The loop runs until the step magnitude drops below Tolerancia, the limit is
    ''' reached, or the step turns invalid. Unlike COLLATZ, the starting point is not raised to the
    ''' exponent, and there is no escape radius. The colouring helpers receive the last step (dZ)
    ''' and the one before it (pZD).
    ''' </summary>
    Friend Function NEWTON(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        'Datos locales
        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim AlphaTransparente As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim UsaFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim Exponente As Double = Parametros.ExponenteDeZ
        Dim ModoColoracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        Dim PintarModoRetrato As Boolean = ModoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotacion As Double = Parametros.Rotacion

        Dim AlgoritmoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        ' Convergence bound compared against ComplexPlugin.Norma of the latest step dZ.
        Dim Tolerancia As Double = Parametros.Tolerancia
        Dim TipoTrampaOrbital As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        ' Factor applied to every Newton step. With c = 1 the plain Newton step is used.
        Dim c As Complex = Parametros.ConstanteR

        'Datos de control del algoritmo recursivo
        Dim z As Integer = 0
        Dim dZ As Complex
        Dim pZ As Complex
        Dim pZD As Complex

        'Definición de los valores por defecto para los colores
        Dim DistanciaMinima As Double = Paleta.Longitud - 1

        ' Rotation and plane transform match COLLATZ, but no exponent is applied to the start.
        pZ = ComplexPlugin.Rotar(Punto, Rotacion)
        ' dZ starts at 1, so the first loop test compares Norma(1) against Tolerancia. pZD at 1 is
        ' what the colouring receives if the loop body never runs.
        pZD = New Complex(1, 0)
        dZ = New Complex(1, 0)
        If Plano = Enumeraciones.TipoPlano.INVERSO Then
            pZ = Complex.Reciprocal(pZ)
        ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
            pZ = Complex.Reciprocal(pZ) + pZ
        End If

        ' Differential lighting iterates the right-shifted and up-shifted neighbours with the same
        ' Newton step. Their last positions and previous steps go to DameLuzToleranciaDif.
        If AlgoritmoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            ' Neighbours get rotation and plane transform but no exponent, matching the main
            ' point.
            Dim pZn As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            Dim pZm As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)
            If Plano = Enumeraciones.TipoPlano.INVERSO Then
                pZn = Complex.Reciprocal(pZn)
                pZm = Complex.Reciprocal(pZm)
            ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
                pZn = Complex.Reciprocal(pZn) + pZn
                pZm = Complex.Reciprocal(pZm) + pZm
            End If

            ' Previous steps of the neighbours, updated at the start of each pass like pZD.
            Dim pZND As New Complex(1, 0)
            Dim pZMD As New Complex(1, 0)

            Dim temp1 As Complex
            Dim temp2 As Complex

            Dim dzn As New Complex(1, 0)
            Dim dzm As New Complex(1, 0)

            Dim Frac2N, Frac2M As Complex

            Dim DistanciaMinimaDerecha As Double = DistanciaMinima
            Dim DistanciaMinimaArriba As Double = DistanciaMinima

            'Algoritmo recursivo para calcular el conjunto
            If TipoTrampaOrbital = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim auxCapturas As New TrampaOrbital.Capturas(-1)
                ' Only the main step dZ decides convergence. The neighbours follow along for as
                ' many passes as the main orbit takes.
                While z < Iteraciones AndAlso ((ComplexPlugin.Norma(dZ) >= Tolerancia) OrElse (PintarModoRetrato))
                    ' Distances are tested before the step, so the starting point counts and the
                    ' final converged point does not.
                    If UsaFormaDistancia Then
                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaDerecha = Math.Min(DistanciaMinimaDerecha, CompruebaTrampaMonocapa(pZn, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaArriba = Math.Min(DistanciaMinimaArriba, CompruebaTrampaMonocapa(pZm, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ' The previous steps are saved before dZ is recomputed. After the loop, pZD is
                    ' therefore the step before the last one.
                    pZD = dZ
                    pZND = dzn
                    pZMD = dzm

                    'Comprobar si se cumple la anterior igualdad
                    temp1 = Complex.Pow(pZ, Exponente) - Complex.One
                    temp2 = Complex.Pow(pZ, Exponente - 1) * Exponente
                    ' Worked step for n = 2, c = 1, z = 2: (4 − 1)/(2·2) = 0.75, so z becomes
                    ' 1.25. Next, 0.5625/2.5 = 0.225 gives 1.025, which is approaching the root 1.
                    dZ = temp1 / temp2 * c

                    ' Zeroing dZ before exiting means the colouring sees a zero last step, and z
                    ' stays at the count of completed steps. At z = 0 with n > 1, the denominator
                    ' nzⁿ⁻¹ is zero.
                    If ComplexPlugin.IsNotValid(dZ) Then
                        dZ = Complex.Zero
                        Exit While
                    End If

                    ' pZ moves only after dZ has passed the validity check, so the stored position
                    ' is always the result of the last valid step.
                    pZ = pZ - dZ

                    ' Neighbour steps are not validity-checked. Frac2N and Frac2M hold the
                    ' derivative terms for the two neighbours.
                    temp1 = Complex.Pow(pZn, Exponente) - Complex.One
                    Frac2N = Complex.Pow(pZn, Exponente - 1) * Exponente
                    dzn = temp1 / Frac2N * c

                    pZn = pZn - dzn

                    temp1 = Complex.Pow(pZm, Exponente) - Complex.One
                    Frac2M = Complex.Pow(pZm, Exponente - 1) * Exponente
                    dzm = temp1 / Frac2M * c

                    pZm = pZm - dzm

                    ' Traps are checked on the position after the step, unlike the distance minima
                    ' at the top of the loop.
                    CompruebaTrampaMulticapa(pZ, z, auxCapturas)

                    z += 1
                End While

                ' The last-iteration rule matches COLLATZ. Reaching the limit here means the point
                ' did not converge within Iteraciones steps.
                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If (auxCapturas.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If z = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(z Mod Paleta.Longitud)
                End If

                'Definición del color final del píxel
                Return DameColorTrampaMulticapa(auxCapturas, z, DistanciaMinima, dZ, pZD, DameLuzToleranciaDif(z, DistanciaMinima, DistanciaMinimaDerecha, DistanciaMinimaArriba, pZ, pZn, pZm, pZD, pZND, pZMD, Iteraciones), Iteraciones, ModoColoracion, ColorUltimaIteracion)
            ElseIf TipoTrampaOrbital = Enumeraciones.TipoTrampa.SIMPLE Then
                ' Sentinel X = −1 until the first trap hit. valorZ records the post-step position
                ' at that hit.
                Dim auxPosicionPrimeraTrampa As New PointF(-1, 0)
                Dim valorZ As Complex
                While z < Iteraciones AndAlso ((ComplexPlugin.Norma(dZ) >= Tolerancia) OrElse (PintarModoRetrato))
                    If UsaFormaDistancia Then
                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaDerecha = Math.Min(DistanciaMinimaDerecha, CompruebaTrampaMonocapa(pZn, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaArriba = Math.Min(DistanciaMinimaArriba, CompruebaTrampaMonocapa(pZm, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    pZD = dZ
                    pZND = dzn
                    pZMD = dzm

                    'Comprobar si se cumple la anterior igualdad
                    temp1 = Complex.Pow(pZ, Exponente) - Complex.One
                    temp2 = Complex.Pow(pZ, Exponente - 1) * Exponente
                    dZ = temp1 / temp2 * c

                    If ComplexPlugin.IsNotValid(dZ) Then
                        dZ = Complex.Zero
                        Exit While
                    End If

                    pZ = pZ - dZ

                    temp1 = Complex.Pow(pZn, Exponente) - Complex.One
                    Frac2N = Complex.Pow(pZn, Exponente - 1) * Exponente
                    dzn = temp1 / Frac2N * c

                    pZn = pZn - dzn

                    temp1 = Complex.Pow(pZm, Exponente) - Complex.One
                    Frac2M = Complex.Pow(pZm, Exponente - 1) * Exponente
                    dzm = temp1 / Frac2M * c

                    pZm = pZm - dzm

                    ' The first trap test sees the value after one Newton step.
                    If auxPosicionPrimeraTrampa.X = -1 Then
                        auxPosicionPrimeraTrampa = CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.NORMAL)
                        valorZ = pZ
                    End If

                    z += 1
                End While

                ' The flat colour is used for non-converged points with no trap hit, or when the
                ' position is SOBRE_TRAMPA.
                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If (auxPosicionPrimeraTrampa.X = -1) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' Reached only when auxOrigenColorUltimaIteracion is not positive, so the palette
                ' entry at z mod length is used.
                If z = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(z Mod Paleta.Longitud)
                End If

                'Definición del color final del píxel
                Return DameColorTrampaMonocapa(auxPosicionPrimeraTrampa, z, DistanciaMinima, dZ, pZD, DameLuzToleranciaDif(z, DistanciaMinima, DistanciaMinimaDerecha, DistanciaMinimaArriba, pZ, pZn, pZm, pZD, pZND, pZMD, Iteraciones), valorZ, Iteraciones, ModoColoracion, ColorUltimaIteracion)
            Else
                'Algoritmo recursivo para calcular el conjunto
                While z < Iteraciones AndAlso ((ComplexPlugin.Norma(dZ) >= Tolerancia) OrElse (PintarModoRetrato))
                    ' The untrapped, lit branch still keeps all three minima for DameColorBase and
                    ' the lighting.
                    If UsaFormaDistancia Then
                        DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaDerecha = Math.Min(DistanciaMinimaDerecha, CompruebaTrampaMonocapa(pZn, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimaArriba = Math.Min(DistanciaMinimaArriba, CompruebaTrampaMonocapa(pZm, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    pZD = dZ
                    pZND = dzn
                    pZMD = dzm

                    'Comprobar si se cumple la anterior igualdad
                    temp1 = Complex.Pow(pZ, Exponente) - Complex.One
                    temp2 = Complex.Pow(pZ, Exponente - 1) * Exponente
                    dZ = temp1 / temp2 * c

                    If ComplexPlugin.IsNotValid(dZ) Then
                        dZ = Complex.Zero
                        Exit While
                    End If

                    pZ = pZ - dZ

                    temp1 = Complex.Pow(pZn, Exponente) - Complex.One
                    Frac2N = Complex.Pow(pZn, Exponente - 1) * Exponente
                    dzn = temp1 / Frac2N * c

                    pZn = pZn - dzn

                    temp1 = Complex.Pow(pZm, Exponente) - Complex.One
                    Frac2M = Complex.Pow(pZm, Exponente - 1) * Exponente
                    dzm = temp1 / Frac2M * c

                    pZm = pZm - dzm

                    z += 1
                End While

                ' Otherwise the base colour from the last two steps is shaded by the light from
                ' the three orbits.
                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return ColorUltimaIteracion
                Else
                    'Definición del color final del píxel
                    Return IluminaColor(DameColorBase(z, Iteraciones, ModoColoracion, DistanciaMinima, dZ, pZD), DameLuzToleranciaDif(z, DistanciaMinima, DistanciaMinimaDerecha, DistanciaMinimaArriba, pZ, pZn, pZm, pZD, pZND, pZMD, Iteraciones))
                End If
            End If
        Else
            ' Without lighting, only the main orbit is iterated, and 0 is passed as the light
            ' value to the trap colouring.
            If TipoTrampaOrbital = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim auxCapturas As New TrampaOrbital.Capturas(-1)
                While z < Iteraciones AndAlso ((ComplexPlugin.Norma(dZ) >= Tolerancia) OrElse (PintarModoRetrato))
                    If UsaFormaDistancia Then DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    ' The previous step is saved before the new one is computed, as in the lit
                    ' branches.
                    pZD = dZ

                    'Comprobar si se cumple la anterior igualdad
                    dZ = (Complex.Pow(pZ, Exponente) - Complex.One) / (Complex.Pow(pZ, Exponente - 1) * Exponente) * c

                    ' Same invalid-step exit as above. pZ keeps its last valid position.
                    If ComplexPlugin.IsNotValid(dZ) Then
                        dZ = Complex.Zero
                        Exit While
                    End If

                    pZ = pZ - dZ

                    CompruebaTrampaMulticapa(pZ, z, auxCapturas)

                    z += 1
                End While

                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If (auxCapturas.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' Reached only when auxOrigenColorUltimaIteracion is not positive.
                If z = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(z Mod Paleta.Longitud)
                End If

                'Definición del color final del píxel
                Return DameColorTrampaMulticapa(auxCapturas, z, DistanciaMinima, dZ, pZD, 0, Iteraciones, ModoColoracion, ColorUltimaIteracion)
            ElseIf TipoTrampaOrbital = Enumeraciones.TipoTrampa.SIMPLE Then
                ' Sentinel X = −1 until a trap returns a different X. valorZ stays Complex.Zero if
                ' no hit happens.
                Dim auxPosicionPrimeraTrampa As New PointF(-1, 0)
                Dim valorZ As Complex
                While z < Iteraciones AndAlso ((ComplexPlugin.Norma(dZ) >= Tolerancia) OrElse (PintarModoRetrato))
                    If UsaFormaDistancia Then DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    pZD = dZ
                    'Comprobar si se cumple la anterior igualdad
                    dZ = (Complex.Pow(pZ, Exponente) - Complex.One) / (Complex.Pow(pZ, Exponente - 1) * Exponente) * c

                    If ComplexPlugin.IsNotValid(dZ) Then
                        dZ = Complex.Zero
                        Exit While
                    End If

                    pZ = pZ - dZ

                    ' Only the first hit is kept. Later iterations skip this test once X has
                    ' changed.
                    If auxPosicionPrimeraTrampa.X = -1 Then
                        auxPosicionPrimeraTrampa = CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.NORMAL)
                        valorZ = pZ
                    End If

                    z += 1
                End While

                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If (auxPosicionPrimeraTrampa.X = -1) OrElse (auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If z = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return Paleta.DameColor(z Mod Paleta.Longitud)
                End If

                'Definición del color final del píxel
                Return DameColorTrampaMonocapa(auxPosicionPrimeraTrampa, z, DistanciaMinima, dZ, pZD, 0, valorZ, Iteraciones, ModoColoracion, ColorUltimaIteracion)
            Else
                'Algoritmo recursivo para calcular el conjunto
                While z < Iteraciones AndAlso ((ComplexPlugin.Norma(dZ) >= Tolerancia) OrElse (PintarModoRetrato))
                    ' The distance minimum includes the starting point because it is taken before
                    ' the step.
                    If UsaFormaDistancia Then DistanciaMinima = Math.Min(DistanciaMinima, CompruebaTrampaMonocapa(pZ, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    ' After the loop, dZ and pZD are the last two steps, which DameColorBase
                    ' receives.
                    pZD = dZ

                    'Comprobar si se cumple la anterior igualdad
                    dZ = (Complex.Pow(pZ, Exponente) - Complex.One) / (Complex.Pow(pZ, Exponente - 1) * Exponente) * c

                    If ComplexPlugin.IsNotValid(dZ) Then
                        dZ = Complex.Zero
                        Exit While
                    End If

                    pZ = pZ - dZ

                    z += 1
                End While

                ' Without traps, reaching the limit returns the flat colour when
                ' auxOrigenColorUltimaIteracion is positive. Otherwise the unlit base colour is
                ' returned.
                If z = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return ColorUltimaIteracion
                Else
                    'Definición del color final del píxel
                    Return DameColorBase(z, Iteraciones, ModoColoracion, DistanciaMinima, dZ, pZD)
                End If
            End If
        End If
    End Function
End Class
