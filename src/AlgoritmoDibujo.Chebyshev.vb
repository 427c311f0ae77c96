' Computes the color of one point by running a root-finding iteration on Z^n - 1, starting from
' the rotated and plane-mapped point, and coloring by how many steps pass before the step size
' falls below Tolerancia. All settings are read from Parametros once. One of six nearly identical
' loops is then chosen by lighting mode (difference lighting or not) and orbit-trap kind
' (multiple, simple or none). In the difference-lighting loops, two neighbour orbits offset by
' SaltoX and SaltoY are advanced in lockstep with the main orbit so the lighting helper can
' compare them. When a loop ends, the final step, the previous step, the trap data and the minimum
' trap distance go to the shared coloring helpers.
Imports System.Numerics
Imports FFExplorer.TrampaOrbital
Imports FFExplorer.Enumeraciones
Imports FFExplorer.PaletaColor
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    '/*Auxiliares para que al llamar a CalculaPuntoMandelbrot vía multihilo, 
    '-----------------------------------------------------------------------

    Friend Overloads Function CHEBYSHEV(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color

        ' Settings are copied into locals once per call, and every loop below reads only these
        ' locals.
        Dim PlanoActual As TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim TieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ
        Dim ColoracionAplicada As AlgoritmoColoracion = Parametros.Coloracion
        ' When the coloring is RETRATO_FASE, this flag disables the tolerance exit in every loop
        ' test, so the orbit runs until IterMax or until a step is rejected as invalid.
        Dim EsDistanciaEstimada As Boolean = (ColoracionAplicada = AlgoritmoColoracion.RETRATO_FASE)
        Dim iter As Integer
        Dim IterMax As Integer = Parametros.Iteraciones
        Dim PaletaExterior As Paleta = Parametros.PaletaPrincipal
        Dim FactorRotacion As Double = Parametros.Rotacion
        Dim ModoIluminacion As TipoIluminacionBase = Parametros.ModoIluminacion
        Dim Tolerancia As Double = Parametros.Tolerancia
        Dim UsoDeTrampas As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ConstanteR As Complex = Parametros.ConstanteR

        Dim Fz1Tp1(1) As Complex
        Dim Fz2Tp2(1) As Complex
        Dim Derivada As Complex
        ' Cap for the minimum trap distance, set to the last palette index: 255 for a 256-color
        ' palette. Math.Min in the loops can only lower it, so it stays at this value when
        ' UsarFormaDistancia is off.
        Dim DistanciaEstimada0 As Double = PaletaExterior.Longitud - 1
        Dim DistanciaEstimada1 As Double
        Dim DistanciaEstimada2 As Double
        Dim ColorFinal As Color
        Dim Z As Complex
        Dim Z1 As Complex
        Dim Z2 As Complex
        ' Holds the step from the previous pass. Starting it at 1 gives the coloring a defined
        ' previous step even if the loop body never runs.
        Dim UltimaZ As Complex = New Complex(1, 0)
        Dim UltimaZ1 As Complex
        Dim UltimaZ2 As Complex
        Dim DerivadaAnteriorR As Complex

        ' Rotation comes before the plane mapping, so INVERSO and MIRROR act on the rotated point.
        ' For example, a rotated Z of 2 becomes 0.5 under INVERSO and 2.5 under MIRROR.
        Z = ComplexPlugin.Rotar(Punto, FactorRotacion)

        ' Derivada holds the latest step, not a derivative. Starting it at one lets the first loop
        ' test pass whenever Tolerancia does not exceed ComplexPlugin.Norma of one.
        Derivada = Complex.One

        If PlanoActual = TipoPlano.INVERSO Then
            Z = Complex.Reciprocal(Z)
        ElseIf PlanoActual = TipoPlano.MIRROR Then
            Z = Complex.Reciprocal(Z) + Z
        End If

        ' Difference lighting needs two extra orbits, so every loop in this branch advances Z1 and
        ' Z2 with the same formula and the same number of passes as Z. The three sets of results
        ' then feed DameLuzToleranciaDif.
        If (ModoIluminacion = TipoIluminacionBase.DIFERENCIACION) Then
            ' Adding the Double SaltoX changes only the real part, while the next line adds SaltoY
            ' to the imaginary part. Both neighbours then get the same rotation and plane mapping
            ' as Z, so they differ from it only by that offset.
            Z1 = ComplexPlugin.Rotar(Punto + SaltoX, FactorRotacion)
            Z2 = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), FactorRotacion)

            If PlanoActual = TipoPlano.INVERSO Then
                Z1 = Complex.Reciprocal(Z1)
                Z2 = Complex.Reciprocal(Z2)

            ElseIf PlanoActual = TipoPlano.MIRROR Then
                Z1 = Complex.Reciprocal(Z1) + Z1
                Z2 = Complex.Reciprocal(Z2) + Z2
            End If

            ' Neighbour steps start at one, matching Derivada, so their first copies into UltimaZ1
            ' and UltimaZ2 agree with UltimaZ.
            Dim Delta_1 As Complex = New Complex(1, 0)
            Dim Delta_2 As Complex = New Complex(1, 0)

            UltimaZ1 = New Complex(1, 0)
            UltimaZ2 = New Complex(1, 0)

            ' Each neighbour keeps its own minimum trap distance, starting from the same
            ' palette-based cap as the main orbit.
            DistanciaEstimada1 = DistanciaEstimada0
            DistanciaEstimada2 = DistanciaEstimada0

            If UsoDeTrampas = TipoTrampa.MULTIPLE Then
                ' Filled by CompruebaTrampaMulticapa after each step, then read after the loop
                ' through NumeroCapturas and DameColorTrampaMulticapa.
                Dim CapturasActuales As Capturas = New Capturas(-1)

                ' The test looks only at the main orbit's step, so the neighbours stop on the same
                ' pass whatever their own steps are. The loop also ends through Exit While when a
                ' step is rejected.
                While iter < IterMax AndAlso (ComplexPlugin.Norma(Derivada) >= Tolerancia OrElse EsDistanciaEstimada)
                    If UsarFormaDistancia Then
                        ' Distances are measured before the step, so the starting point counts and
                        ' the point reached by the final step does not.
                        DistanciaEstimada0 = Math.Min(DistanciaEstimada0, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaEstimada1 = Math.Min(DistanciaEstimada1, CompruebaTrampaMonocapa(Z1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaEstimada2 = Math.Min(DistanciaEstimada2, CompruebaTrampaMonocapa(Z2, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ' Previous steps are saved before new ones are computed, so after the loop
                    ' UltimaZ is the step taken just before the final Derivada.
                    UltimaZ = Derivada
                    UltimaZ1 = Delta_1
                    UltimaZ2 = Delta_2

                    Fz1Tp1(0) = Complex.Pow(Z, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    ' Step is f/f' minus ConstanteR times f²·Fz2Tp2(0)/(2·f'³), with f = Z^n - 1
                    ' and f' = n·Z^(n-1). For n = 3 the arrays hold Z³-1, 3Z² and 6Z. At Z = 1, f
                    ' = 0, so the step is 0 and the next loop test ends the loop.
                    Derivada = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    ' On a rejected step, Z and both neighbours stay where they were, the coloring
                    ' sees a zero step, and iter is not counted for this pass.
                    If ComplexPlugin.IsNotValid(Derivada) Then
                        Derivada = Complex.Zero
                        Exit While
                    End If

                    ' The main orbit moves by the step just computed. The neighbour steps below do
                    ' not affect it.
                    Z -= Derivada

                    ' The neighbours reuse Fz1Tp1 and Fz2Tp2 as scratch space, overwriting the
                    ' main orbit's values, so anything that needs those values must come before
                    ' this line.
                    Fz1Tp1(0) = Complex.Pow(Z1, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z1, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z1, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Delta_1 = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    Z1 -= Delta_1

                    Fz1Tp1(0) = Complex.Pow(Z2, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z2, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z2, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Delta_2 = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    Z2 -= Delta_2

                    ' The trap test uses Z after the step and iter before it is increased, so the
                    ' first recorded index is 0.
                    CompruebaTrampaMulticapa(Z, iter, CapturasActuales)

                    iter += 1
                End While

                ' At IterMax with auxOrigenColorUltimaIteracion above zero, the fixed color is
                ' returned only when nothing was captured or the position is SOBRE_TRAMPA.
                ' Otherwise trap coloring still runs.
                If (iter = IterMax) AndAlso (auxOrigenColorUltimaIteracion > 0) Then
                    If (CapturasActuales.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' Reaching this with SOBRE_TRAMPA at IterMax means auxOrigenColorUltimaIteracion
                ' is not above zero, because that case has already returned. The palette index
                ' wraps: iter 500 with 256 colors gives 500 Mod 256 = 244.
                If (iter = IterMax) AndAlso (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    ColorFinal = PaletaExterior.DameColor(iter Mod PaletaExterior.Longitud)
                Else
                    ' The light value from DameLuzToleranciaDif goes straight into the multilayer
                    ' trap coloring, together with the final step, the previous step and the
                    ' minimum distance.
                    ColorFinal = DameColorTrampaMulticapa(CapturasActuales, iter, DistanciaEstimada0, Derivada, UltimaZ, DameLuzToleranciaDif(iter, DistanciaEstimada0, DistanciaEstimada1, DistanciaEstimada2, Z, Z1, Z2, UltimaZ, UltimaZ1, UltimaZ2, IterMax), IterMax, ColoracionAplicada, ColorUltimaIteracion)
                End If
            ElseIf UsoDeTrampas = TipoTrampa.SIMPLE Then
                ' X = -1 marks that nothing is captured yet. Testing continues each pass until
                ' CompruebaTrampaMonocapa returns another X, and then stops.
                Dim UltimaCaptura As PointF = New PointF(-1, 0)

                While iter < IterMax AndAlso (ComplexPlugin.Norma(Derivada) >= Tolerancia OrElse EsDistanciaEstimada)
                    If UsarFormaDistancia Then
                        DistanciaEstimada0 = Math.Min(DistanciaEstimada0, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaEstimada1 = Math.Min(DistanciaEstimada1, CompruebaTrampaMonocapa(Z1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaEstimada2 = Math.Min(DistanciaEstimada2, CompruebaTrampaMonocapa(Z2, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    UltimaZ = Derivada
                    UltimaZ1 = Delta_1
                    UltimaZ2 = Delta_2

                    Fz1Tp1(0) = Complex.Pow(Z, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    If ComplexPlugin.IsNotValid(Derivada) Then
                        Derivada = Complex.Zero
                        Exit While
                    End If

                    Z -= Derivada

                    Fz1Tp1(0) = Complex.Pow(Z1, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z1, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z1, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Delta_1 = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    Z1 -= Delta_1

                    Fz1Tp1(0) = Complex.Pow(Z2, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z2, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z2, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Delta_2 = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    Z2 -= Delta_2

                    '/*Primera y única captura (reducimos a una sóla captura)
                    If UltimaCaptura.X = -1 Then
                        ' The test runs after the step, so the starting point itself is never
                        ' checked for capture.
                        UltimaCaptura = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)

                        ' Z is recorded on each test, so it ends as Z at the capturing pass, or as
                        ' the last tested Z if nothing was captured.
                        DerivadaAnteriorR = Z
                    End If

                    iter += 1
                End While

                ' Same last-iteration rule as the multiple-trap case, with X = -1 standing in for
                ' zero captures.
                If (iter = IterMax) AndAlso (auxOrigenColorUltimaIteracion > 0) Then
                    If (UltimaCaptura.X = -1) OrElse (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If (iter = IterMax) AndAlso (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    ColorFinal = PaletaExterior.DameColor(iter Mod PaletaExterior.Longitud)
                Else
                    ' DerivadaAnteriorR passes the point where the capture happened, alongside the
                    ' step data and the computed light.
                    ColorFinal = DameColorTrampaMonocapa(UltimaCaptura, iter, DistanciaEstimada0, Derivada, UltimaZ, DameLuzToleranciaDif(iter, DistanciaEstimada0, DistanciaEstimada1, DistanciaEstimada2, Z, Z1, Z2, UltimaZ, UltimaZ1, UltimaZ2, IterMax), DerivadaAnteriorR, IterMax, ColoracionAplicada, ColorUltimaIteracion)
                End If

            Else
                '/*Aquí se entraría si UsoDeTrampas = NINGUNA. Se dibujaría con puro Escape/Tolerancia.
                While iter < IterMax AndAlso (ComplexPlugin.Norma(Derivada) >= Tolerancia OrElse EsDistanciaEstimada)
                    If UsarFormaDistancia Then
                        DistanciaEstimada0 = Math.Min(DistanciaEstimada0, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaEstimada1 = Math.Min(DistanciaEstimada1, CompruebaTrampaMonocapa(Z1, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaEstimada2 = Math.Min(DistanciaEstimada2, CompruebaTrampaMonocapa(Z2, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    UltimaZ = Derivada
                    UltimaZ1 = Delta_1
                    UltimaZ2 = Delta_2

                    Fz1Tp1(0) = Complex.Pow(Z, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    If ComplexPlugin.IsNotValid(Derivada) Then
                        Derivada = Complex.Zero
                        Exit While
                    End If

                    Z -= Derivada

                    Fz1Tp1(0) = Complex.Pow(Z1, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z1, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z1, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Delta_1 = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    Z1 -= Delta_1

                    Fz1Tp1(0) = Complex.Pow(Z2, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z2, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z2, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Delta_2 = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    Z2 -= Delta_2

                    iter += 1
                End While

                ' Without traps, reaching IterMax with auxOrigenColorUltimaIteracion above zero
                ' always gives the fixed color. This branch has no SOBRE_TRAMPA palette case.
                If (iter = IterMax) AndAlso (auxOrigenColorUltimaIteracion > 0) Then
                    ColorFinal = ColorUltimaIteracion
                Else
                    ' The base color is built from iterations, distance and steps, and then lit by
                    ' IluminaColor. The trap branches instead hand the light value to their trap
                    ' coloring.
                    ColorFinal = IluminaColor(DameColorBase(iter, IterMax, ColoracionAplicada, DistanciaEstimada0, Derivada, UltimaZ), DameLuzToleranciaDif(iter, DistanciaEstimada0, DistanciaEstimada1, DistanciaEstimada2, Z, Z1, Z2, UltimaZ, UltimaZ1, UltimaZ2, IterMax))
                End If
            End If
        Else
            ' Without difference lighting only the main orbit is iterated, so the neighbour
            ' orbits, their steps and their distances are never used.
            If UsoDeTrampas = TipoTrampa.MULTIPLE Then
                Dim CapturasActuales As Capturas = New Capturas(-1)

                While iter < IterMax AndAlso (ComplexPlugin.Norma(Derivada) >= Tolerancia OrElse EsDistanciaEstimada)
                    If UsarFormaDistancia Then
                        DistanciaEstimada0 = Math.Min(DistanciaEstimada0, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ' Only the main orbit's previous step is kept, since no neighbour orbits exist
                    ' here.
                    UltimaZ = Derivada

                    Fz1Tp1(0) = Complex.Pow(Z, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    If ComplexPlugin.IsNotValid(Derivada) Then
                        Derivada = Complex.Zero
                        Exit While
                    End If

                    Z -= Derivada

                    CompruebaTrampaMulticapa(Z, iter, CapturasActuales)

                    iter += 1
                End While

                If (iter = IterMax) AndAlso (auxOrigenColorUltimaIteracion > 0) Then
                    If (CapturasActuales.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If (iter = IterMax) AndAlso (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    ColorFinal = PaletaExterior.DameColor(iter Mod PaletaExterior.Longitud)
                Else
                    ' A light value of 0 is passed because there are no neighbour orbits to derive
                    ' lighting from.
                    ColorFinal = DameColorTrampaMulticapa(CapturasActuales, iter, DistanciaEstimada0, Derivada, UltimaZ, 0, IterMax, ColoracionAplicada, ColorUltimaIteracion)
                End If
            ElseIf UsoDeTrampas = TipoTrampa.SIMPLE Then
                Dim UltimaCaptura As PointF = New PointF(-1, 0)

                While iter < IterMax AndAlso (ComplexPlugin.Norma(Derivada) >= Tolerancia OrElse EsDistanciaEstimada)
                    If UsarFormaDistancia Then
                        DistanciaEstimada0 = Math.Min(DistanciaEstimada0, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    UltimaZ = Derivada

                    Fz1Tp1(0) = Complex.Pow(Z, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    If ComplexPlugin.IsNotValid(Derivada) Then
                        Derivada = Complex.Zero
                        Exit While
                    End If

                    Z -= Derivada

                    '/*Primera y única captura (reducimos a una sóla captura)
                    If UltimaCaptura.X = -1 Then
                        ' The test runs after the step, so the starting point is never checked for
                        ' capture, as in the lit branch.
                        UltimaCaptura = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)

                        DerivadaAnteriorR = Z
                    End If

                    iter += 1
                End While

                If (iter = IterMax) AndAlso (auxOrigenColorUltimaIteracion > 0) Then
                    If (UltimaCaptura.X = -1) OrElse (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If (iter = IterMax) AndAlso (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    ColorFinal = PaletaExterior.DameColor(iter Mod PaletaExterior.Longitud)
                Else
                    ' Like the lit simple-trap case, but with light 0. DerivadaAnteriorR still
                    ' carries the capturing point.
                    ColorFinal = DameColorTrampaMonocapa(UltimaCaptura, iter, DistanciaEstimada0, Derivada, UltimaZ, 0, DerivadaAnteriorR, IterMax, ColoracionAplicada, ColorUltimaIteracion)
                End If
            Else
                ' With no traps and no lighting, only the step loop and the optional distance
                ' minimum remain.
                While iter < IterMax AndAlso (ComplexPlugin.Norma(Derivada) >= Tolerancia OrElse EsDistanciaEstimada)
                    If UsarFormaDistancia Then
                        DistanciaEstimada0 = Math.Min(DistanciaEstimada0, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    UltimaZ = Derivada

                    Fz1Tp1(0) = Complex.Pow(Z, ExponenteDeZ) - Complex.One
                    Fz1Tp1(1) = Complex.Pow(Z, ExponenteDeZ - 1) * ExponenteDeZ
                    Fz2Tp2(0) = Complex.Pow(Z, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = Fz1Tp1(0) / Fz1Tp1(1) - (Complex.Pow(Fz1Tp1(0), 2) * Fz2Tp2(0)) / (2 * Complex.Pow(Fz1Tp1(1), 3)) * ConstanteR

                    If ComplexPlugin.IsNotValid(Derivada) Then
                        Derivada = Complex.Zero
                        Exit While
                    End If

                    Z -= Derivada

                    iter += 1
                End While

                If (iter = IterMax) AndAlso (auxOrigenColorUltimaIteracion > 0) Then
                    ColorFinal = ColorUltimaIteracion
                Else
                    ' Without lighting, the base color is returned with no IluminaColor pass.
                    ColorFinal = DameColorBase(iter, IterMax, ColoracionAplicada, DistanciaEstimada0, Derivada, UltimaZ)
                End If
            End If
        End If

        ' Only branches that assign ColorFinal reach here; the early Returns in the trap branches
        ' bypass it.
        Return ColorFinal
    End Function

End Class
