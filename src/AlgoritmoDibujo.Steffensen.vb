' Colours one pixel of a fractal by running a relaxed Steffensen root-finding iteration on C^Z −
' 1, starting from the pixel's complex coordinate. The single function reads its settings from
' Parametros, maps the point onto the chosen plane, and then follows one of six loops. The choice
' depends on whether differential lighting is on and on the orbit-trap type (multiple, simple or
' none). Each loop stops at the iteration limit, on an invalid step, or when the step norm falls
' below the tolerance. It then passes the counters, trap data and last two steps to the shared
' colouring and lighting helpers of AlgoritmoDibujo.
Imports System.Numerics
Imports FFExplorer.Enumeraciones

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Calculo"

    ''' <summary>
    ''' Returns the colour for Punto. SaltoX and SaltoY matter only in differentiation lighting,
    ''' where they give the real and imaginary offsets of the two neighbour points iterated
    ''' alongside the main one.
    ''' </summary>
    Friend Function STEFFENSEN(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color

        Dim auxC_TCapturaX As Complex
        Dim Plano As TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim UsaTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        ' Enables tracking of the smallest trap distance seen along each orbit, kept in Distancia
        ' (and in Dx and Dy for the neighbour orbits).
        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia

        Dim Z As Double = Parametros.ExponenteDeZ
        Dim TipoColoracion As AlgoritmoColoracion = Parametros.Coloracion
        ' Phase-portrait colouring turns off the convergence test in every loop, so those pixels
        ' always run the full iteration count unless a step turns invalid.
        Dim UsoRetratoFase As Boolean = TipoColoracion = AlgoritmoColoracion.RETRATO_FASE
        Dim IteracionesPredeterminadas As Integer = Parametros.Iteraciones
        Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotación As Double = Parametros.Rotacion

        Dim ModoIluminacion As TipoIluminacionBase = Parametros.ModoIluminacion
        Dim Tolerancia As Double = Parametros.Tolerancia
        Dim tipoTrampa As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim auxC As Complex = Parametros.ConstanteR

        Dim Iteraciones As Integer = 0
        ' The distance minimum starts at the last palette index, so a value with no trap closer
        ' than that keeps this ceiling.
        Dim Distancia As Double = Paleta.Longitud - 1
        ' Rotation is applied before the plane mapping, so the inverse or mirror transform works
        ' on the rotated coordinate.
        Dim C As Complex = ComplexPlugin.Rotar(Punto, Rotación)

        Dim K As Complex
        Dim X1 As Complex
        ' The step starts at 1 rather than 0 so the tolerance test does not end the loop before
        ' the first Steffensen step. The previous-step copy starts at the same value so it is
        ' defined even if the loop never runs.
        Dim Pd As Complex = New Complex(1, 0)
        Dim PAUltimaIteracion As Complex = New Complex(1, 0)

        ' Inverse plane iterates from 1/C; mirror plane iterates from 1/C + C, for example C = 2
        ' starts at 2.5.
        If (Plano = TipoPlano.INVERSO) Then
            C = Complex.Reciprocal(C)
        ElseIf (Plano = TipoPlano.MIRROR) Then
            C = Complex.Reciprocal(C) + C
        End If

        ' Differential lighting iterates two extra orbits, started one step right and one step up
        ' from the pixel. This lets DameLuzToleranciaDif compare how the three orbits end.
        If (ModoIluminacion = TipoIluminacionBase.DIFERENCIACION) Then

            ' The neighbours get the same rotation and plane mapping as the main point, so all
            ' three orbits start on the same transformed plane.
            Dim Cx As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotación)
            Dim Cy As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotación)

            If (Plano = TipoPlano.INVERSO) Then
                Cx = Complex.Reciprocal(Cx)
                Cy = Complex.Reciprocal(Cy)
            ElseIf (Plano = TipoPlano.MIRROR) Then
                Cx = Complex.Reciprocal(Cx) + Cx
                Cy = Complex.Reciprocal(Cy) + Cy
            End If

            ' These hold the most recent step of each neighbour orbit; like Pd they start at 1.
            Dim centroDistanciax As Complex = New Complex(1, 0)
            Dim centroDistanciaY As Complex = New Complex(1, 0)

            Dim Kx As Complex = Complex.Zero
            Dim Ky As Complex = Complex.Zero

            Dim X1x As Complex = Complex.Zero
            Dim X1y As Complex = Complex.Zero

            Dim PAUltimaIteracionX As Complex = New Complex(1, 0)
            Dim PAUltimaIteracionY As Complex = New Complex(1, 0)

            ' Each neighbour has its own minimum trap distance, seeded with the same palette-based
            ' ceiling.
            Dim Dx As Double = Distancia
            Dim Dy As Double = Distancia

            If (tipoTrampa = TipoTrampa.MULTIPLE) Then

                ' Collects every capture of the main orbit across iterations for
                ' DameColorTrampaMulticapa; the neighbour orbits are never trap-checked.
                Dim capturas As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)
                ' Only the main orbit's step controls termination, so the neighbour orbits simply
                ' take the same number of steps.
                While (Iteraciones < IteracionesPredeterminadas AndAlso (ComplexPlugin.Norma(Pd) >= Tolerancia OrElse UsoRetratoFase))

                    If (UsarFormaDistancia) Then
                        Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(C, UsoTrampa.DISTANCIA).X)
                        Dx = Math.Min(Dx, CompruebaTrampaMonocapa(Cx, UsoTrampa.DISTANCIA).X)
                        Dy = Math.Min(Dy, CompruebaTrampaMonocapa(Cy, UsoTrampa.DISTANCIA).X)
                    End If

                    ' The previous steps are saved before the new ones are computed, so after the
                    ' loop they hold the second-to-last step. After an invalid-step exit they hold
                    ' the last valid one.
                    PAUltimaIteracion = Pd
                    PAUltimaIteracionX = centroDistanciax
                    PAUltimaIteracionY = centroDistanciaY

                    ' K = f(C) and X1 = f(C + K) with f(w) = w^Z − 1. Steffensen's step needs no
                    ' derivative: it divides f(C)^2 by the finite difference f(C + K) − f(C).
                    K = Complex.Pow(C, Z) - Complex.One
                    X1 = Complex.Pow(C + K, Z) - Complex.One

                    ' The step is K²/(X1 − K), scaled by the relaxation constant ConstanteR.
                    ' Worked case with Z = 2, C = 2 and a constant of 1: K = 3, X1 = 24, step =
                    ' 9/21 ≈ 0.4286, so C becomes ≈ 1.5714.
                    Pd = (Complex.Pow(K, 2) / (X1 - K)) * auxC

                    ' A step that ComplexPlugin rejects is replaced by zero before leaving.
                    ' Colouring therefore receives a zero final step and the iteration count
                    ' reached so far.
                    If (ComplexPlugin.IsNotValid(Pd)) Then
                        Pd = Complex.Zero
                        Exit While
                    End If

                    ' C is moved by the step before the neighbour orbits and the trap check use
                    ' it, so traps test the updated point.
                    C -= Pd

                    ' The neighbour orbits take the same relaxed step but are not
                    ' validity-checked. A failed neighbour step leaves its values as computed
                    ' while the main loop continues.
                    Kx = Complex.Pow(Cx, Z) - Complex.One
                    X1x = Complex.Pow(Cx + Kx, Z) - Complex.One
                    centroDistanciax = (Complex.Pow(Kx, 2) / (X1x - Kx)) * auxC
                    Cx -= centroDistanciax

                    Ky = Complex.Pow(Cy, Z) - Complex.One
                    X1y = Complex.Pow(Cy + Ky, Z) - Complex.One
                    centroDistanciaY = (Complex.Pow(Ky, 2) / (X1y - Ky)) * auxC
                    Cy -= centroDistanciaY

                    ' The check receives the updated point and the iteration index before it is
                    ' incremented, so the first step is recorded as iteration 0.
                    CompruebaTrampaMulticapa(C, Iteraciones, capturas)

                    Iteraciones += 1
                End While

                ' For pixels that reached the iteration limit, the fixed last-iteration colour is
                ' used when auxOrigenColorUltimaIteracion is non-zero and either nothing was
                ' captured or the position mode is SOBRE_TRAMPA.
                If (Iteraciones = IteracionesPredeterminadas AndAlso auxOrigenColorUltimaIteracion <> 0) Then
                    If (capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' At the limit with position SOBRE_TRAMPA, the palette is indexed by the iteration
                ' count wrapped to its length; 500 iterations on a 256-entry palette gives entry
                ' 244.
                If (Iteraciones = IteracionesPredeterminadas AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return Paleta.DameColor(Iteraciones Mod Paleta.Longitud)
                End If

                ' Lighting is computed first from the final state of all three orbits and then
                ' passed into the multi-trap colouring.
                Return DameColorTrampaMulticapa(capturas, Iteraciones, Distancia, Pd, PAUltimaIteracion,
                                                     DameLuzToleranciaDif(Iteraciones, Distancia, Dx, Dy, C, Cx, Cy,
                                                                          PAUltimaIteracion, PAUltimaIteracionX, PAUltimaIteracionY,
                                                                          IteracionesPredeterminadas),
                                                     IteracionesPredeterminadas, TipoColoracion, ColorUltimaIteracion)
            ElseIf (tipoTrampa = TipoTrampa.SIMPLE) Then

                ' X = −1 marks "no capture yet"; only the first capture is kept.
                Dim trampa As PointF = New PointF(-1, 0)
                While (Iteraciones < IteracionesPredeterminadas AndAlso (ComplexPlugin.Norma(Pd) >= Tolerancia OrElse UsoRetratoFase))

                    If (UsarFormaDistancia) Then
                        Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(C, UsoTrampa.DISTANCIA).X)
                        Dx = Math.Min(Dx, CompruebaTrampaMonocapa(Cx, UsoTrampa.DISTANCIA).X)
                        Dy = Math.Min(Dy, CompruebaTrampaMonocapa(Cy, UsoTrampa.DISTANCIA).X)
                    End If

                    PAUltimaIteracion = Pd
                    PAUltimaIteracionX = centroDistanciax
                    PAUltimaIteracionY = centroDistanciaY

                    K = Complex.Pow(C, Z) - Complex.One
                    X1 = Complex.Pow(C + K, Z) - Complex.One

                    Pd = (Complex.Pow(K, 2) / (X1 - K)) * auxC

                    If (ComplexPlugin.IsNotValid(Pd)) Then
                        Pd = Complex.Zero
                        Exit While
                    End If

                    C -= Pd

                    Kx = Complex.Pow(Cx, Z) - Complex.One
                    X1x = Complex.Pow(Cx + Kx, Z) - Complex.One
                    centroDistanciax = (Complex.Pow(Kx, 2) / (X1x - Kx)) * auxC
                    Cx -= centroDistanciax

                    Ky = Complex.Pow(Cy, Z) - Complex.One
                    X1y = Complex.Pow(Cy + Ky, Z) - Complex.One
                    centroDistanciaY = (Complex.Pow(Ky, 2) / (X1y - Ky)) * auxC
                    Cy -= centroDistanciaY

                    ' Once a capture happens the trap is no longer tested. The point at that
                    ' moment is stored so the colouring can use the captured position rather than
                    ' the final one.
                    If (trampa.X = -1) Then
                        trampa = CompruebaTrampaMonocapa(C, UsoTrampa.NORMAL)
                        auxC_TCapturaX = C
                    End If

                    Iteraciones += 1
                End While

                ' Same rule as the multi-trap case, with "no capture" meaning the trap point still
                ' has X = −1.
                If (Iteraciones = IteracionesPredeterminadas AndAlso auxOrigenColorUltimaIteracion <> 0) Then
                    If trampa.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion

                    End If
                End If

                If (Iteraciones = IteracionesPredeterminadas AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return Paleta.DameColor(Iteraciones Mod Paleta.Longitud)
                End If

                ' Receives the point stored at the first capture. If nothing was captured, that
                ' point was never assigned and holds its default value.
                Return DameColorTrampaMonocapa(trampa, Iteraciones, Distancia, Pd, PAUltimaIteracion,
                                                   DameLuzToleranciaDif(Iteraciones, Distancia, Dx, Dy, C, Cx, Cy,
                                                                          PAUltimaIteracion, PAUltimaIteracionX, PAUltimaIteracionY,
                                                                          IteracionesPredeterminadas),
                                                   auxC_TCapturaX, IteracionesPredeterminadas, TipoColoracion, ColorUltimaIteracion)
            Else

                ' Without a trap only the convergence path matters: the same three-orbit stepping,
                ' with no trap bookkeeping.
                While (Iteraciones < IteracionesPredeterminadas AndAlso (ComplexPlugin.Norma(Pd) >= Tolerancia OrElse UsoRetratoFase))

                    If (UsarFormaDistancia) Then
                        Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(C, UsoTrampa.DISTANCIA).X)
                        Dx = Math.Min(Dx, CompruebaTrampaMonocapa(Cx, UsoTrampa.DISTANCIA).X)
                        Dy = Math.Min(Dy, CompruebaTrampaMonocapa(Cy, UsoTrampa.DISTANCIA).X)
                    End If

                    PAUltimaIteracion = Pd
                    PAUltimaIteracionX = centroDistanciax
                    PAUltimaIteracionY = centroDistanciaY

                    K = Complex.Pow(C, Z) - Complex.One
                    X1 = Complex.Pow(C + K, Z) - Complex.One

                    Pd = (Complex.Pow(K, 2) / (X1 - K)) * auxC

                    If (ComplexPlugin.IsNotValid(Pd)) Then
                        Pd = Complex.Zero
                        Exit While
                    End If

                    C -= Pd

                    Kx = Complex.Pow(Cx, Z) - Complex.One
                    X1x = Complex.Pow(Cx + Kx, Z) - Complex.One
                    centroDistanciax = (Complex.Pow(Kx, 2) / (X1x - Kx)) * auxC
                    Cx -= centroDistanciax

                    Ky = Complex.Pow(Cy, Z) - Complex.One
                    X1y = Complex.Pow(Cy + Ky, Z) - Complex.One
                    centroDistanciaY = (Complex.Pow(Ky, 2) / (X1y - Ky)) * auxC
                    Cy -= centroDistanciaY

                    Iteraciones += 1
                End While

                ' At the iteration limit with auxOrigenColorUltimaIteracion set, the fixed colour
                ' is returned with no lighting applied.
                If (Iteraciones = IteracionesPredeterminadas AndAlso auxOrigenColorUltimaIteracion <> 0) Then
                    Return ColorUltimaIteracion
                End If

                ' The base colour and the differential light are computed separately and then
                ' combined by IluminaColor.
                Return IluminaColor(DameColorBase(Iteraciones, IteracionesPredeterminadas, TipoColoracion,
                                      Distancia, Pd, PAUltimaIteracion),
                                DameLuzToleranciaDif(Iteraciones, Distancia, Dx, Dy, C, Cx, Cy,
                                                                          PAUltimaIteracion, PAUltimaIteracionX, PAUltimaIteracionY,
                                                                          IteracionesPredeterminadas))

            End If
        ElseIf (tipoTrampa = TipoTrampa.MULTIPLE) Then

            ' Without differential lighting only the main orbit is iterated; the step, validity
            ' check and trap recording match the lit multi-trap loop.
            Dim capturas As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)
            While (Iteraciones < IteracionesPredeterminadas AndAlso (ComplexPlugin.Norma(Pd) >= Tolerancia OrElse UsoRetratoFase))

                If (UsarFormaDistancia) Then
                    Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(C, UsoTrampa.DISTANCIA).X)
                End If

                PAUltimaIteracion = Pd

                K = Complex.Pow(C, Z) - Complex.One
                X1 = Complex.Pow(C + K, Z) - Complex.One

                Pd = (Complex.Pow(K, 2) / (X1 - K)) * auxC

                If (ComplexPlugin.IsNotValid(Pd)) Then
                    Pd = Complex.Zero
                    Exit While
                End If

                C -= Pd

                CompruebaTrampaMulticapa(C, Iteraciones, capturas)
                Iteraciones += 1

            End While

            If (Iteraciones = IteracionesPredeterminadas AndAlso auxOrigenColorUltimaIteracion <> 0) Then
                If (capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return ColorUltimaIteracion
                End If
            End If

            If (Iteraciones = IteracionesPredeterminadas AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                Return Paleta.DameColor(Iteraciones Mod Paleta.Longitud)
            End If

            ' Zero is passed as the light value because no neighbour orbits exist in this mode.
            Return DameColorTrampaMulticapa(capturas, Iteraciones, Distancia, Pd, PAUltimaIteracion,
                                                 0, IteracionesPredeterminadas, TipoColoracion, ColorUltimaIteracion)

        ElseIf (tipoTrampa = TipoTrampa.SIMPLE) Then
            ' First-capture tracking as in the lit simple-trap loop, for the main orbit only.
            Dim trampa As PointF = New PointF(-1, 0)
            While (Iteraciones < IteracionesPredeterminadas AndAlso (ComplexPlugin.Norma(Pd) >= Tolerancia OrElse UsoRetratoFase))

                If (UsarFormaDistancia) Then
                    Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(C, UsoTrampa.DISTANCIA).X)
                End If

                PAUltimaIteracion = Pd

                K = Complex.Pow(C, Z) - Complex.One
                X1 = Complex.Pow(C + K, Z) - Complex.One

                Pd = (Complex.Pow(K, 2) / (X1 - K)) * auxC

                If (ComplexPlugin.IsNotValid(Pd)) Then
                    Pd = Complex.Zero
                    Exit While
                End If

                C -= Pd

                ' Testing stops after the first capture, so later iterations never overwrite the
                ' stored trap or captured point.
                If (trampa.X = -1) Then
                    trampa = CompruebaTrampaMonocapa(C, UsoTrampa.NORMAL)
                    auxC_TCapturaX = C
                End If

                Iteraciones += 1
            End While

            If (Iteraciones = IteracionesPredeterminadas AndAlso auxOrigenColorUltimaIteracion <> 0) Then
                If trampa.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return ColorUltimaIteracion

                End If
            End If

            If (Iteraciones = IteracionesPredeterminadas AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                Return Paleta.DameColor(Iteraciones Mod Paleta.Longitud)
            End If

            ' As in the multi-trap case, the light argument is zero; the captured point is passed
            ' alongside the trap result.
            Return DameColorTrampaMonocapa(trampa, Iteraciones, Distancia, Pd, PAUltimaIteracion,
                                               0, auxC_TCapturaX, IteracionesPredeterminadas, TipoColoracion, ColorUltimaIteracion)
        Else
            ' Plainest path: only the relaxed Steffensen iteration, plus the optional distance
            ' minimum.
            While (Iteraciones < IteracionesPredeterminadas AndAlso (ComplexPlugin.Norma(Pd) >= Tolerancia OrElse UsoRetratoFase))

                If (UsarFormaDistancia) Then
                    Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(C, UsoTrampa.DISTANCIA).X)
                End If

                PAUltimaIteracion = Pd

                K = Complex.Pow(C, Z) - Complex.One
                X1 = Complex.Pow(C + K, Z) - Complex.One

                Pd = (Complex.Pow(K, 2) / (X1 - K)) * auxC

                If (ComplexPlugin.IsNotValid(Pd)) Then
                    Pd = Complex.Zero
                    Exit While
                End If

                C -= Pd
                Iteraciones += 1
            End While

            ' Only the limit test applies here, since there is no trap whose position could
            ' override it.
            If (Iteraciones = IteracionesPredeterminadas AndAlso auxOrigenColorUltimaIteracion <> 0) Then
                Return ColorUltimaIteracion
            End If

            ' Returned without an IluminaColor pass, so the base colour is returned as is.
            Return DameColorBase(Iteraciones, IteracionesPredeterminadas, TipoColoracion,
                                  Distancia, Pd, PAUltimaIteracion)
        End If

    End Function

#End Region

End Class
