' Colours one point of a fractal by repeatedly subtracting a Halley-style correction step for z^n
' - 1 from the point. The point is first rotated and passed through the chosen plane mapping.
' HOUSEHOLDER copies its settings from Parametros, then picks one of six iteration loops by
' lighting mode (differentiation or not) and by orbit-trap type (multiple, simple or none). Each
' loop runs until the step norm drops below Tolerancia, the step turns invalid, or Iteraciones
' passes are done. With differentiation lighting, two neighbouring points are iterated in lockstep
' so DameLuzToleranciaDif can compare them. Every loop ends by handing the pass count, the last
' two steps, the minimum trap distance and any trap record to the colouring helpers of the class.
Imports PaletaColor
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Numerics
Imports ManagerBitmapPlugin.ManagerBitmap


Partial Friend Class AlgoritmoDibujo
    Implements IDisposable


    'Dibujado con las formulas del metodo de Householder y en caso de ser raices 0 usando algoritmo de Halley
    Friend Function HOUSEHOLDER(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        ' Settings are read from Parametros once per call into locals. Apart from these, the loops
        ' read only the class members auxOrigenColorUltimaIteracion and
        ' auxPosicionUltimaIteracion.
        With Parametros
            Dim aux_Plano As TipoPlano = .Plano
            Dim ColorUltimaIteracion As Color = .ColorUltimaIteracion
            Dim TienePlanoAcumTransparencia As Boolean = .TrampaOrbital.TieneTransparencia
            ' When set, every pass measures the trap distance of the point before it is stepped
            ' and keeps the smallest value seen. So the start point counts, but the point left
            ' after the last step does not.
            Dim auxUsarFormaDistancia As Boolean = .auxUsarFormaDistancia

            ' Exponent n of z^n - 1; it also sets the n - 1 and n - 2 powers and the n and n*(n -
            ' 1) factors of the step. With n = 3 the three terms are z^3 - 1, 3*z^2 and 6*z.
            Dim Exponente_z As Double = .ExponenteDeZ

            Dim AlgColoracion As AlgoritmoColoracion = .Coloracion
            ' In phase-portrait colouring, the OrElse in every loop condition switches off the
            ' tolerance test. The orbit then runs the full Iteraciones passes unless a step turns
            ' invalid, and so meets the i = Iteraciones checks after the loop.
            Dim EsRetratoFase As Boolean = AlgColoracion = AlgoritmoColoracion.RETRATO_FASE
            Dim Iteraciones As Integer = .Iteraciones

            Dim PaletaEnUso As Paleta = .PaletaPrincipal
            Dim Rotacion As Double = .Rotacion
            Dim ModoIluminacion As TipoIluminacionBase = .ModoIluminacion
            ' A loop continues only while the norm of the latest step is at least this value, so a
            ' smaller Tolerancia means more passes before a point stops.
            Dim Tolerancia As Double = .Tolerancia

            Dim TipoTrampaOrbital As TipoTrampa = .TrampaOrbital.TipoDeTrampa
            Dim R As Complex = .ConstanteR

            ' Counts completed passes; a pass ended by an invalid step is not counted. i equals
            ' Iteraciones exactly when all allowed passes ran, whether or not the last step also
            ' fell below Tolerancia.
            Dim i As Integer = 0

            ' The distance minimum starts at the palette length minus one, e.g. 255 with 256
            ' colours, and only trap distances below it can replace it.
            Dim DistanciaMin As Double = PaletaEnUso.Longitud - 1
            ' Rotation comes before the plane mapping, and the neighbour points below go through
            ' the same order, so all three orbits start in the same coordinates.
            Dim PuntoRotado As Complex = ComplexPlugin.Rotar(Punto, Rotacion)
            ' Starting the step at 1 + 0i lets the first tolerance test pass for any Tolerancia up
            ' to Norma(1). It is also the step the colouring receives when Iteraciones is 0.
            Dim FUNCION_R1 As Complex = New Complex(1, 0)

            Dim FUNCION_R1Anterior As Complex = New Complex(1, 0) 'Esta variable cambiara segun iluminacion por diferenciacion

            ' INVERSO replaces z by 1/z and MIRROR by 1/z + z: z = 2 gives 0.5 and 2.5
            ' respectively. Any other plane leaves the rotated point as it is.
            If (aux_Plano = TipoPlano.INVERSO) Then
                PuntoRotado = Complex.Reciprocal(PuntoRotado)
            ElseIf (aux_Plano = TipoPlano.MIRROR) Then
                PuntoRotado = Complex.Reciprocal(PuntoRotado) + PuntoRotado
            End If

            ' Besides the main orbit, two neighbouring orbits are iterated with the same formula,
            ' and their positions, steps and trap distances go to DameLuzToleranciaDif. All three
            ' trap branches here return, so the loop after the outer If is never reached in this
            ' mode.
            If (ModoIluminacion = TipoIluminacionBase.DIFERENCIACION) Then
                ' The neighbours sit one SaltoX along the real axis and one SaltoY along the
                ' imaginary axis from Punto, offset before rotation.
                Dim PuntoRotadoPxX As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
                Dim PuntoRotadoPxY As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)
                If (aux_Plano = TipoPlano.INVERSO) Then
                    PuntoRotadoPxX = Complex.Reciprocal(PuntoRotadoPxX)
                    PuntoRotadoPxY = Complex.Reciprocal(PuntoRotadoPxY)
                ElseIf (aux_Plano = TipoPlano.MIRROR) Then
                    PuntoRotadoPxX = Complex.Reciprocal(PuntoRotadoPxX) + PuntoRotadoPxX
                    PuntoRotadoPxY = Complex.Reciprocal(PuntoRotadoPxY) + PuntoRotadoPxY
                End If


                ' Neighbour steps start at 1 + 0i like the main step; only their values from the
                ' previous pass reach the light calculation.
                Dim FUNCION_R2 As Complex = New Complex(1, 0)
                Dim FUNCION_R3 As Complex = New Complex(1, 0)
                Dim FUNCION_R2Anterior As Complex = New Complex(1, 0)
                Dim FUNCION_R3Anterior As Complex = New Complex(1, 0)

                ' Each neighbour keeps its own minimum trap distance, starting from the same bound
                ' as the main point.
                Dim DistanciaMinPx As Double = DistanciaMin
                Dim DistanciaMinPy As Double = DistanciaMin

                ' Every pass records captures in Traza, and the colour comes from
                ' DameColorTrampaMulticapa unless one of the limit rules after the loop returns
                ' first.
                If (TipoTrampaOrbital = TipoTrampa.MULTIPLE) Then
                    ' NumeroCapturas of this record is read after the loop; zero there means the
                    ' orbit produced no capture.
                    Dim Traza As New TrampaOrbital.Capturas(-1)
                    ' Only the main step decides when to stop, so the neighbours always take the
                    ' same number of passes as the main orbit.
                    Do While ((i < Iteraciones) AndAlso (ComplexPlugin.Norma(FUNCION_R1) >= Tolerancia OrElse EsRetratoFase))

                        ' Each neighbour measures its distance in the same pass, before its own
                        ' step, so the three minimums cover matching orbit positions.
                        If (auxUsarFormaDistancia) Then
                            DistanciaMin = Min(DistanciaMin, CDbl(CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X))
                            DistanciaMinPx = Min(DistanciaMinPx, CDbl(CompruebaTrampaMonocapa(PuntoRotadoPxX, UsoTrampa.DISTANCIA).X))
                            DistanciaMinPy = Min(DistanciaMinPy, CDbl(CompruebaTrampaMonocapa(PuntoRotadoPxY, UsoTrampa.DISTANCIA).X))
                        End If

                        ' FUNCION_R1Anterior holds the step from the previous pass, saved before the new one
                        ' is computed. On exit it is the second-to-last step, or 1 if the loop ran
                        ' once or not at all. It is passed to the colouring together with
                        ' FUNCION_R1.
                        FUNCION_R1Anterior = FUNCION_R1
                        FUNCION_R2Anterior = FUNCION_R2
                        FUNCION_R3Anterior = FUNCION_R3

                        ' The step is f/f' * (1 + f*D3 / (2*f'^2)) * R, where f = z^n - 1, f' =
                        ' n*z^(n-1), D3 = n*(n - 1)*z^(n-2) and n is Exponente_z. R scales the
                        ' whole step, so R = 1 leaves it unchanged. The orbit ends once the step's
                        ' norm falls below Tolerancia.
                        Dim FUNCION_Z_Halley_Derivada1 As Complex = Complex.Pow(PuntoRotado, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_Derivada2 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_Derivada3 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R1 = (FUNCION_Z_Halley_Derivada1 / FUNCION_Z_Halley_Derivada2) * (1 + ((FUNCION_Z_Halley_Derivada1 * FUNCION_Z_Halley_Derivada3) / (2 * Complex.Pow(FUNCION_Z_Halley_Derivada2, 2)))) * R

                        ' An invalid step is turned into zero and the loop ends before i is
                        ' increased. The limit checks after the loop therefore cannot fire, and
                        ' the colouring receives a zero final step, with the previous step in
                        ' FUNCION_R1Anterior.
                        If (ComplexPlugin.IsNotValid(FUNCION_R1)) Then
                            FUNCION_R1 = Complex.Zero
                            Exit Do
                        End If

                        ' Subtracting the step gives the next orbit point, where the next pass
                        ' evaluates the three terms again.
                        PuntoRotado -= FUNCION_R1

                        ' The horizontal neighbour is advanced by the same formula evaluated at
                        ' its own position, in the same pass as the main point.
                        Dim FUNCION_Z_Halley_DerivadaPx1 As Complex = Complex.Pow(PuntoRotadoPxX, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_DerivadaPx2 As Complex = Complex.Pow(PuntoRotadoPxX, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_DerivadaPx3 As Complex = Complex.Pow(PuntoRotadoPxX, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R2 = (FUNCION_Z_Halley_DerivadaPx1 / FUNCION_Z_Halley_DerivadaPx2) * (1 + ((FUNCION_Z_Halley_DerivadaPx1 * FUNCION_Z_Halley_DerivadaPx3) / (2 * Complex.Pow(FUNCION_Z_Halley_DerivadaPx2, 2)))) * R

                        PuntoRotadoPxX -= FUNCION_R2

                        ' The vertical neighbour is advanced the same way, so after this step all
                        ' three orbits have taken equal numbers of steps.
                        Dim FUNCION_Z_Halley_DerivadaPy1 As Complex = Complex.Pow(PuntoRotadoPxY, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_DerivadaPy2 As Complex = Complex.Pow(PuntoRotadoPxY, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_DerivadaPy3 As Complex = Complex.Pow(PuntoRotadoPxY, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R3 = (FUNCION_Z_Halley_DerivadaPy1 / FUNCION_Z_Halley_DerivadaPy2) * (1 + ((FUNCION_Z_Halley_DerivadaPy1 * FUNCION_Z_Halley_DerivadaPy3) / (2 * Complex.Pow(FUNCION_Z_Halley_DerivadaPy2, 2)))) * R

                        PuntoRotadoPxY -= FUNCION_R3
                        ' Captures are checked on the main point only, after its step, with the
                        ' index of the current pass (0 on the first pass).
                        CompruebaTrampaMulticapa(PuntoRotado, i, Traza)

                        i += 1
                    Loop

                    ' At the iteration limit, with the last-iteration colour source above POR_DEFECTO,
                    ' the fixed colour is returned in two cases: the orbit never hit a trap, or
                    ' the position is SOBRE_TRAMPA.
                    If (i = Iteraciones) Then
                        If (auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO) Then
                            If ((Traza.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
                                Return ColorUltimaIteracion
                            End If
                        End If
                    End If

                    ' When the limit is reached, this branch runs only if the check above did not
                    ' return, i.e. the source is not above POR_DEFECTO. The palette index is the count
                    ' wrapped around the palette: 500 passes with 256 colours give index 244.
                    If (i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return PaletaEnUso.DameColor(i Mod PaletaEnUso.Longitud)
                    Else
                        ' DameLuzToleranciaDif receives the final positions of all three orbits
                        ' and their previous steps. Its result goes to DameColorTrampaMulticapa as
                        ' the lighting input, along with the trap record, the pass count, the
                        ' distance and the last two main steps.
                        Return DameColorTrampaMulticapa(Traza, i, DistanciaMin, FUNCION_R1, FUNCION_R1Anterior, DameLuzToleranciaDif(i, DistanciaMin, DistanciaMinPx, DistanciaMinPy, PuntoRotado, PuntoRotadoPxX, PuntoRotadoPxY, FUNCION_R1Anterior, FUNCION_R2Anterior, FUNCION_R3Anterior, Iteraciones), Iteraciones, AlgColoracion, ColorUltimaIteracion)
                    End If
                ElseIf (TipoTrampaOrbital = TipoTrampa.SIMPLE) Then
                    ' Traza.X = -1 means no capture yet; the first capture found is kept for the
                    ' rest of the orbit.
                    Dim Traza As New PointF(-1, 0)
                    ' Holds the main point from each pass while Traza.X is still -1, so after a
                    ' capture it is the capturing point. If the loop never runs it stays at its
                    ' default of zero.
                    Dim PuntoTrazaOrbitalNormalizado As Complex = Nothing
                    Do While ((i < Iteraciones) AndAlso (ComplexPlugin.Norma(FUNCION_R1) >= Tolerancia OrElse EsRetratoFase))

                        If (auxUsarFormaDistancia) Then
                            DistanciaMin = Min(DistanciaMin, CDbl(CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X))
                            DistanciaMinPx = Min(DistanciaMinPx, CDbl(CompruebaTrampaMonocapa(PuntoRotadoPxX, UsoTrampa.DISTANCIA).X))
                            DistanciaMinPy = Min(DistanciaMinPy, CDbl(CompruebaTrampaMonocapa(PuntoRotadoPxY, UsoTrampa.DISTANCIA).X))
                        End If

                        FUNCION_R1Anterior = FUNCION_R1
                        FUNCION_R2Anterior = FUNCION_R2
                        FUNCION_R3Anterior = FUNCION_R3

                        Dim FUNCION_Z_Halley_Derivada1 As Complex = Complex.Pow(PuntoRotado, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_Derivada2 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_Derivada3 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R1 = (FUNCION_Z_Halley_Derivada1 / FUNCION_Z_Halley_Derivada2) * (1 + ((FUNCION_Z_Halley_Derivada1 * FUNCION_Z_Halley_Derivada3) / (2 * Complex.Pow(FUNCION_Z_Halley_Derivada2, 2)))) * R

                        If (ComplexPlugin.IsNotValid(FUNCION_R1)) Then
                            FUNCION_R1 = Complex.Zero
                            Exit Do
                        End If

                        PuntoRotado -= FUNCION_R1

                        Dim FUNCION_Z_Halley_DerivadaPx1 As Complex = Complex.Pow(PuntoRotadoPxX, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_DerivadaPx2 As Complex = Complex.Pow(PuntoRotadoPxX, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_DerivadaPx3 As Complex = Complex.Pow(PuntoRotadoPxX, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R2 = (FUNCION_Z_Halley_DerivadaPx1 / FUNCION_Z_Halley_DerivadaPx2) * (1 + ((FUNCION_Z_Halley_DerivadaPx1 * FUNCION_Z_Halley_DerivadaPx3) / (2 * Complex.Pow(FUNCION_Z_Halley_DerivadaPx2, 2)))) * R

                        PuntoRotadoPxX -= FUNCION_R2

                        Dim FUNCION_Z_Halley_DerivadaPy1 As Complex = Complex.Pow(PuntoRotadoPxY, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_DerivadaPy2 As Complex = Complex.Pow(PuntoRotadoPxY, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_DerivadaPy3 As Complex = Complex.Pow(PuntoRotadoPxY, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R3 = (FUNCION_Z_Halley_DerivadaPy1 / FUNCION_Z_Halley_DerivadaPy2) * (1 + ((FUNCION_Z_Halley_DerivadaPy1 * FUNCION_Z_Halley_DerivadaPy3) / (2 * Complex.Pow(FUNCION_Z_Halley_DerivadaPy2, 2)))) * R

                        PuntoRotadoPxY -= FUNCION_R3

                        ' Once Traza.X is no longer -1 this test is skipped, so later trap hits
                        ' never overwrite the first capture or its point.
                        If (Traza.X = -1) Then
                            Traza = CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.NORMAL)
                            PuntoTrazaOrbitalNormalizado = PuntoRotado
                        End If

                        i += 1
                    Loop


                    ' Same rule as the multiple trap: no first capture, or SOBRE_TRAMPA, gives the
                    ' fixed colour when the source is above POR_DEFECTO.
                    If (i = Iteraciones) Then
                        If (auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO) Then
                            If (Traza.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                                Return ColorUltimaIteracion
                            End If
                        End If
                    End If

                    If (i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return PaletaEnUso.DameColor(i Mod PaletaEnUso.Longitud)
                    Else
                        ' Besides the light value computed from all three orbits, the single-trap
                        ' colouring also receives the point where the first capture happened.
                        Return DameColorTrampaMonocapa(Traza, i, DistanciaMin, FUNCION_R1, FUNCION_R1Anterior, DameLuzToleranciaDif(i, DistanciaMin, DistanciaMinPx, DistanciaMinPy, PuntoRotado, PuntoRotadoPxX, PuntoRotadoPxY, FUNCION_R1Anterior, FUNCION_R2Anterior, FUNCION_R3Anterior, Iteraciones), PuntoTrazaOrbitalNormalizado, Iteraciones, AlgColoracion, ColorUltimaIteracion)
                    End If
                Else
                    ' This loop is the same as in the trap branches minus the trap calls; beyond
                    ' the steps and pass count, only the optional distance minimums feed the
                    ' colour.
                    Do While ((i < Iteraciones) AndAlso (ComplexPlugin.Norma(FUNCION_R1) >= Tolerancia OrElse EsRetratoFase))

                        If (auxUsarFormaDistancia) Then
                            DistanciaMin = Min(DistanciaMin, CDbl(CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X))
                            DistanciaMinPx = Min(DistanciaMinPx, CDbl(CompruebaTrampaMonocapa(PuntoRotadoPxX, UsoTrampa.DISTANCIA).X))
                            DistanciaMinPy = Min(DistanciaMinPy, CDbl(CompruebaTrampaMonocapa(PuntoRotadoPxY, UsoTrampa.DISTANCIA).X))
                        End If

                        FUNCION_R1Anterior = FUNCION_R1
                        FUNCION_R2Anterior = FUNCION_R2
                        FUNCION_R3Anterior = FUNCION_R3

                        Dim FUNCION_Z_Halley_Derivada1 As Complex = Complex.Pow(PuntoRotado, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_Derivada2 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_Derivada3 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R1 = (FUNCION_Z_Halley_Derivada1 / FUNCION_Z_Halley_Derivada2) * (1 + ((FUNCION_Z_Halley_Derivada1 * FUNCION_Z_Halley_Derivada3) / (2 * Complex.Pow(FUNCION_Z_Halley_Derivada2, 2)))) * R

                        If (ComplexPlugin.IsNotValid(FUNCION_R1)) Then
                            FUNCION_R1 = Complex.Zero
                            Exit Do
                        End If

                        PuntoRotado -= FUNCION_R1

                        Dim FUNCION_Z_Halley_DerivadaPx1 As Complex = Complex.Pow(PuntoRotadoPxX, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_DerivadaPx2 As Complex = Complex.Pow(PuntoRotadoPxX, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_DerivadaPx3 As Complex = Complex.Pow(PuntoRotadoPxX, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R2 = (FUNCION_Z_Halley_DerivadaPx1 / FUNCION_Z_Halley_DerivadaPx2) * (1 + ((FUNCION_Z_Halley_DerivadaPx1 * FUNCION_Z_Halley_DerivadaPx3) / (2 * Complex.Pow(FUNCION_Z_Halley_DerivadaPx2, 2)))) * R

                        PuntoRotadoPxX -= FUNCION_R2

                        Dim FUNCION_Z_Halley_DerivadaPy1 As Complex = Complex.Pow(PuntoRotadoPxY, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_DerivadaPy2 As Complex = Complex.Pow(PuntoRotadoPxY, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_DerivadaPy3 As Complex = Complex.Pow(PuntoRotadoPxY, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R3 = (FUNCION_Z_Halley_DerivadaPy1 / FUNCION_Z_Halley_DerivadaPy2) * (1 + ((FUNCION_Z_Halley_DerivadaPy1 * FUNCION_Z_Halley_DerivadaPy3) / (2 * Complex.Pow(FUNCION_Z_Halley_DerivadaPy2, 2)))) * R

                        PuntoRotadoPxY -= FUNCION_R3

                        i += 1
                    Loop

                    ' Without a trap, reaching the limit gives the fixed colour whenever the
                    ' source is above POR_DEFECTO.
                    If (i = Iteraciones) Then
                        If (auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO) Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    ' DameColorBase builds a colour from the pass count, distance and last two
                    ' steps, and IluminaColor combines it with the differentiation light value.
                    Return IluminaColor(DameColorBase(i, Iteraciones, AlgColoracion, DistanciaMin, FUNCION_R1, FUNCION_R1Anterior), DameLuzToleranciaDif(i, DistanciaMin, DistanciaMinPx, DistanciaMinPy, PuntoRotado, PuntoRotadoPxX, PuntoRotadoPxY, FUNCION_R1Anterior, FUNCION_R2Anterior, FUNCION_R3Anterior, Iteraciones))
                End If
            Else
                ' Without differentiation lighting only the main orbit is iterated, and the trap
                ' colouring calls get 0 in place of a light value.
                If (TipoTrampaOrbital = TipoTrampa.MULTIPLE) Then
                    Dim Traza As New TrampaOrbital.Capturas(-1)
                    Do While ((i < Iteraciones) AndAlso (ComplexPlugin.Norma(FUNCION_R1) >= Tolerancia OrElse EsRetratoFase))

                        If (auxUsarFormaDistancia) Then
                            DistanciaMin = Min(DistanciaMin, CDbl(CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X))
                        End If

                        FUNCION_R1Anterior = FUNCION_R1


                        Dim FUNCION_Z_Halley_Derivada1 As Complex = Complex.Pow(PuntoRotado, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_Derivada2 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_Derivada3 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R1 = (FUNCION_Z_Halley_Derivada1 / FUNCION_Z_Halley_Derivada2) * (1 + ((FUNCION_Z_Halley_Derivada1 * FUNCION_Z_Halley_Derivada3) / (2 * Complex.Pow(FUNCION_Z_Halley_Derivada2, 2)))) * R

                        If (ComplexPlugin.IsNotValid(FUNCION_R1)) Then
                            FUNCION_R1 = Complex.Zero
                            Exit Do
                        End If

                        PuntoRotado -= FUNCION_R1

                        ' The capture check is the same as in the lighting branch, on the point
                        ' just after its step.
                        CompruebaTrampaMulticapa(PuntoRotado, i, Traza)

                        i += 1
                    Loop

                    If (i = Iteraciones) Then
                        If (auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO) Then
                            If ((Traza.NumeroCapturas = 0) OrElse (auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
                                Return ColorUltimaIteracion
                            End If
                        End If
                    End If

                    If (i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return PaletaEnUso.DameColor(i Mod PaletaEnUso.Longitud)
                    Else
                        ' The 0 in the sixth argument takes the place of the light value that the
                        ' differentiation branch computes with DameLuzToleranciaDif.
                        Return DameColorTrampaMulticapa(Traza, i, DistanciaMin, FUNCION_R1, FUNCION_R1Anterior, 0, Iteraciones, AlgColoracion, ColorUltimaIteracion)
                    End If
                ElseIf (TipoTrampaOrbital = TipoTrampa.SIMPLE) Then
                    Dim Traza As New PointF(-1, 0)
                    Dim PuntoTrazaOrbitalNormalizado As Complex = Nothing

                    Do While ((i < Iteraciones) AndAlso (ComplexPlugin.Norma(FUNCION_R1) >= Tolerancia OrElse EsRetratoFase))

                        If (auxUsarFormaDistancia) Then
                            DistanciaMin = Min(DistanciaMin, CDbl(CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X))
                        End If

                        FUNCION_R1Anterior = FUNCION_R1

                        Dim FUNCION_Z_Halley_Derivada1 As Complex = Complex.Pow(PuntoRotado, Exponente_z) - Complex.One
                        Dim FUNCION_Z_Halley_Derivada2 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 1) * Exponente_z
                        Dim FUNCION_Z_Halley_Derivada3 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                        FUNCION_R1 = (FUNCION_Z_Halley_Derivada1 / FUNCION_Z_Halley_Derivada2) * (1 + ((FUNCION_Z_Halley_Derivada1 * FUNCION_Z_Halley_Derivada3) / (2 * Complex.Pow(FUNCION_Z_Halley_Derivada2, 2)))) * R

                        If (ComplexPlugin.IsNotValid(FUNCION_R1)) Then
                            FUNCION_R1 = Complex.Zero
                            Exit Do
                        End If

                        PuntoRotado -= FUNCION_R1

                        ' As in the lighting branch, only the first capture and its point are
                        ' kept, and later passes skip the trap test.
                        If (Traza.X = -1) Then
                            Traza = CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.NORMAL)
                            PuntoTrazaOrbitalNormalizado = PuntoRotado
                        End If

                        i += 1
                    Loop

                    If (i = Iteraciones) Then
                        If (auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO) Then
                            If (Traza.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                                Return ColorUltimaIteracion
                            End If
                        End If
                    End If

                    If (i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return PaletaEnUso.DameColor(i Mod PaletaEnUso.Longitud)
                    Else
                        ' Passes 0 for the light and then the capture point, in the same positions
                        ' where the lighting branch passes its computed light.
                        Return DameColorTrampaMonocapa(Traza, i, DistanciaMin, FUNCION_R1, FUNCION_R1Anterior, 0, PuntoTrazaOrbitalNormalizado, Iteraciones, AlgColoracion, ColorUltimaIteracion)
                    End If
                End If

            End If

            ' Reached only without differentiation lighting and with a trap type other than
            ' MULTIPLE or SIMPLE, because every branch above returns. This is the plainest loop,
            ' with only the optional distance minimum.
            Do While ((i < Iteraciones) AndAlso (ComplexPlugin.Norma(FUNCION_R1) >= Tolerancia OrElse EsRetratoFase))

                If (auxUsarFormaDistancia) Then
                    DistanciaMin = Min(DistanciaMin, CDbl(CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X))
                End If

                FUNCION_R1Anterior = FUNCION_R1

                Dim FUNCION_Z_Halley_Derivada1 As Complex = Complex.Pow(PuntoRotado, Exponente_z) - Complex.One
                Dim FUNCION_Z_Halley_Derivada2 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 1) * Exponente_z
                Dim FUNCION_Z_Halley_Derivada3 As Complex = Complex.Pow(PuntoRotado, Exponente_z - 2) * (Exponente_z * (Exponente_z - 1))
                FUNCION_R1 = (FUNCION_Z_Halley_Derivada1 / FUNCION_Z_Halley_Derivada2) * (1 + ((FUNCION_Z_Halley_Derivada1 * FUNCION_Z_Halley_Derivada3) / (2 * Complex.Pow(FUNCION_Z_Halley_Derivada2, 2)))) * R

                If (ComplexPlugin.IsNotValid(FUNCION_R1)) Then
                    FUNCION_R1 = Complex.Zero
                    Exit Do
                End If

                PuntoRotado -= FUNCION_R1

                i += 1
            Loop


            ' At the limit, a source above POR_DEFECTO gives the fixed colour to every such point,
            ' whatever size the last step had.
            If (i = Iteraciones) Then
                If (auxOrigenColorUltimaIteracion > OrigenColorUltimaIteracion.POR_DEFECTO) Then
                    Return ColorUltimaIteracion
                End If
            End If

            ' Otherwise the colour comes straight from DameColorBase, with no lighting applied.
            Return DameColorBase(i, Iteraciones, AlgColoracion, DistanciaMin, FUNCION_R1, FUNCION_R1Anterior)
        End With
    End Function
End Class
