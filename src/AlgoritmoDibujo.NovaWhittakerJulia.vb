' Computes the color of one pixel for a root-finding fractal. The point is rotated and optionally
' inverted or mirrored, then repeatedly moved by a correction step built from f(z) = z^Z − 1 and
' its first two derivatives, scaled by ConstanteR and shifted by ConstanteC. Iteration stops when
' the step's norm falls below Tolerancia (except under phase-portrait coloring), when a step is
' invalid, or at the iteration limit. The lighting mode and orbit-trap type pick one of six
' branches; differentiation lighting also runs two neighboring points in lockstep so the lighting
' helper can compare their final states. The branch's results go to the class's trap, base-color
' and lighting helpers, which build the final Color.
Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

    ''' <summary>
    ''' Punto is the pixel's complex position; SaltoX and SaltoY are used only to build the two
    ''' neighbor points for differentiation lighting. Every path returns either the fixed
    ''' last-iteration color, a palette entry, or a helper's result.
    ''' </summary>
    Friend Function NOVAJW(Punto As Numerics.Complex, SaltoX As Double, SaltoY As Double) As Color

        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim TieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim auxUsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim Z As Double = Parametros.ExponenteDeZ
        Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' Phase-portrait coloring disables the tolerance exit in every loop, so the orbit runs all
        ' Iteraciones steps unless an invalid step breaks out first.
        Dim RetratoFase As Boolean = Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotacion As Double = Parametros.Rotacion
        Dim Iluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim Tolerancia As Double = Parametros.Tolerancia
        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim Kc As Numerics.Complex = Parametros.ConstanteC
        Dim Kr As Numerics.Complex = Parametros.ConstanteR

        Dim Iter As Integer = 0

        ' Starting value for the smallest trap distance seen, e.g. 63 for a 64-entry palette; it
        ' only decreases when auxUsarFormaDistancia is set, otherwise it reaches the helpers
        ' unchanged.
        Dim MinDist As Double = Paleta.Longitud - 1

        ' Funcion holds the current orbit point z, starting at the rotated pixel.
        Dim Funcion As Numerics.Complex = ComplexPlugin.Rotar(Punto, Rotacion)

        ' Deriv holds the last correction step rather than a derivative of f; it starts at 1 so
        ' the first loop test measures Tolerancia against the norm of 1 instead of zero.
        Dim Deriv As New Numerics.Complex(1, 0)
        Dim DerivDoblePrevia As Numerics.Complex

        Dim FuncioAux1 As Numerics.Complex
        Dim Fn As Numerics.Complex
        Dim DerivN As Numerics.Complex

        ' Luz receives Deriv at the top of each iteration, so after the loop it holds the step
        ' before the final one, or the last valid step when an invalid step ended the loop.
        Dim Luz As New Numerics.Complex(1, 0)

        ' INVERSO maps z to 1/z and MIRROR to 1/z + z before iterating; for example z = 2 becomes
        ' 0.5 or 2.5 respectively.
        If Plano = Enumeraciones.TipoPlano.INVERSO Then
            Funcion = Numerics.Complex.Reciprocal(Funcion)
        ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
            Funcion = Numerics.Complex.Reciprocal(Funcion) + Funcion
        End If

        ' Differentiation lighting needs the orbits of the points one pixel to the right and one
        ' pixel up, so all three orbits are advanced together in every loop of this branch.
        If Iluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            'Para diferenc. se calcula fn para los puntos vecinos en X y en Y
            Dim Fni As Numerics.Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            ' The neighbors get the same rotation and plane mapping as the center, so the only
            ' difference between the three orbits is the offset SaltoX on the real axis or SaltoY
            ' on the imaginary axis.
            Dim Fnj As Numerics.Complex = ComplexPlugin.Rotar(Punto + New Numerics.Complex(0, SaltoY), Rotacion)

            If Plano = Enumeraciones.TipoPlano.INVERSO Then
                Fni = Numerics.Complex.Reciprocal(Fni)
                Fnj = Numerics.Complex.Reciprocal(Fnj)
            ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
                Fni = Numerics.Complex.Reciprocal(Fni) + Fni
                Fnj = Numerics.Complex.Reciprocal(Fnj) + Fnj
            End If

            ' Per-neighbor counterparts of Deriv, the derivative terms, Fn and the previous step;
            ' DerivI and DerivJ start at 1 just like Deriv.
            Dim DerivI As New Numerics.Complex(1, 0), DerivJ As New Numerics.Complex(1, 0)
            Dim DerivDobleI As Numerics.Complex, DerivDobleJ As Numerics.Complex
            Dim DerivNI As Numerics.Complex, DerivNJ As Numerics.Complex
            Dim FAi As Numerics.Complex = Numerics.Complex.Zero, FAj As Numerics.Complex = Numerics.Complex.Zero
            Dim DerivPreviaI As New Numerics.Complex(1, 0), DerivPreviaJ As New Numerics.Complex(1, 0)
            ' Each orbit keeps its own minimum trap distance, all starting from the same
            ' palette-based value.
            Dim MinDistI As Double = MinDist, MinDistJ As Double = MinDist

            ' Multiple-trap branch: each updated center point is checked against the trap and the
            ' captures accumulate in cIntervalos.
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim cIntervalos As New TrampaOrbital.Capturas(-1)

                ' Only the center step Deriv controls the loop, so the neighbor orbits advance
                ' exactly as many steps as the center one regardless of their own steps.
                While Iter < Iteraciones AndAlso (ComplexPlugin.Norma(Deriv) >= Tolerancia OrElse RetratoFase)

                    ' Distances are sampled before the step, so the starting point counts toward
                    ' the minimum and the point after the last step does not.
                    If auxUsarFormaDistancia Then
                        MinDist = Math.Min(MinDist, CDbl(CompruebaTrampaMonocapa(Funcion, Enumeraciones.UsoTrampa.DISTANCIA).X))
                        MinDistI = Math.Min(MinDistI, CDbl(CompruebaTrampaMonocapa(Fni, Enumeraciones.UsoTrampa.DISTANCIA).X))
                        MinDistJ = Math.Min(MinDistJ, CDbl(CompruebaTrampaMonocapa(Fnj, Enumeraciones.UsoTrampa.DISTANCIA).X))
                    End If

                    ' Saving the previous steps before they are overwritten lets the lighting
                    ' helper compare each orbit's last and second-to-last step.
                    Luz = Deriv
                    DerivPreviaI = DerivI
                    DerivPreviaJ = DerivJ

                    ' f(z) = z^Z − 1; Pow with a Double exponent also allows a non-integer Z.
                    FuncioAux1 = Numerics.Complex.Pow(Funcion, Z) - Numerics.Complex.One

                    ' f'(z) = Z·z^(Z−1) and, on the next line, f''(z) = Z(Z−1)·z^(Z−2).
                    DerivDoblePrevia = Numerics.Complex.Pow(Funcion, Z - 1) * Z
                    DerivN = Numerics.Complex.Pow(Funcion, Z - 2) * (Z * (Z - 1))

                    ' Fn = f·f''/(2·f'^2). Example with Z = 2 and z = 2: f = 3, f' = 4, f'' = 2,
                    ' so Fn = 6/32 = 0.1875.
                    Fn = FuncioAux1 * DerivN / (2 * Numerics.Complex.Pow(DerivDoblePrevia, 2))

                    ' Step = f/(2f')·(1 − Fn + (1 + Fn)/(1 − Fn(1 − Fn)))·Kr + Kc. Continuing with
                    ' Kr = 1, Kc = 0: 0.375·(0.8125 + 1.1875/0.84765625) ≈ 0.375·2.2134 ≈ 0.830,
                    ' so z moves from 2 to about 1.170. At an exact root f = 0 and the step
                    ' reduces to Kc.
                    Deriv = FuncioAux1 / (2 * DerivDoblePrevia) * (Numerics.Complex.One - Fn + (Numerics.Complex.One + Fn) / (Numerics.Complex.One - Fn * (Numerics.Complex.One - Fn))) * Kr + Kc

                    ' An invalid step is replaced by zero and the loop ends before Funcion or Iter
                    ' change, so the helpers see the last valid point, a zero Deriv and an Iter
                    ' below Iteraciones.
                    If ComplexPlugin.IsNotValid(Deriv) Then
                        Deriv = Numerics.Complex.Zero
                        Exit While
                    End If

                    ' Applying the step. With Z = 1, Kr = 1 and Kc = 0 the step is exactly z − 1,
                    ' so z lands on 1 in a single iteration.
                    Funcion -= Deriv

                    'Diferenciación
                    FuncioAux1 = Numerics.Complex.Pow(Fni, Z) - Numerics.Complex.One

                    DerivDobleI = Numerics.Complex.Pow(Fni, Z - 1) * Z
                    DerivNI = Numerics.Complex.Pow(Fni, Z - 2) * (Z * (Z - 1))

                    FAi = FuncioAux1 * DerivNI / (2 * Numerics.Complex.Pow(DerivDobleI, 2))

                    DerivI = FuncioAux1 / (2 * DerivDobleI) * (Numerics.Complex.One - FAi + (Numerics.Complex.One + FAi) / (Numerics.Complex.One - FAi * (Numerics.Complex.One - FAi))) * Kr + Kc

                    Fni -= DerivI

                    FuncioAux1 = Numerics.Complex.Pow(Fnj, Z) - Numerics.Complex.One

                    DerivDobleJ = Numerics.Complex.Pow(Fnj, Z - 1) * Z
                    DerivNJ = Numerics.Complex.Pow(Fnj, Z - 2) * (Z * (Z - 1))

                    FAj = FuncioAux1 * DerivNJ / (2 * Numerics.Complex.Pow(DerivDobleJ, 2))

                    DerivJ = FuncioAux1 / (2 * DerivDobleJ) * (Numerics.Complex.One - FAj + (Numerics.Complex.One + FAj) / (Numerics.Complex.One - FAj * (Numerics.Complex.One - FAj))) * Kr + Kc

                    Fnj -= DerivJ

                    ' The trap sees the point after the step paired with the Iter value before
                    ' incrementing, so the first check records index 0 with the once-stepped
                    ' point.
                    CompruebaTrampaMulticapa(Funcion, Iter, cIntervalos)

                    Iter += 1
                End While

                ' Iter equals Iteraciones only when the loop hit its limit without converging or
                ' breaking; this also holds when Iteraciones is 0 and the loop never runs.
                If Iter = Iteraciones Then
                    ' When a last-iteration color source is enabled, the fixed color wins if
                    ' nothing was captured or if that color is placed over the trap.
                    If auxOrigenColorUltimaIteracion > 0 Then
                        If cIntervalos.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    'Si captura en la última iteración y estoy en  ultima, retorno el color correspondiente     
                    If auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        ' Reached only when the source flag is not positive; the index wraps, e.g.
                        ' Iter = 100 with a 64-entry palette gives entry 36.
                        Return Paleta.DameColor(Iter Mod Paleta.Longitud)
                    End If
                End If

                ' Otherwise the captures, step data and the light computed from all three orbits
                ' and their previous steps go to the multiple-trap coloring helper.
                Return DameColorTrampaMulticapa(cIntervalos, Iter, MinDist, Deriv, Luz, DameLuzToleranciaDif(Iter, MinDist, MinDistI, MinDistJ, Funcion, Fni, Fnj, Luz, DerivPreviaI, DerivPreviaJ, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' X = −1 marks that no trap result has been stored yet; PuntoUltimoAnterior will
                ' hold the point at which the first result was stored.
                Dim IntervUltimoAnterior As New PointF(-1, 0)
                Dim PuntoUltimoAnterior As Numerics.Complex

                While Iter < Iteraciones AndAlso (ComplexPlugin.Norma(Deriv) >= Tolerancia OrElse RetratoFase)

                    If auxUsarFormaDistancia Then
                        MinDist = Math.Min(MinDist, CDbl(CompruebaTrampaMonocapa(Funcion, Enumeraciones.UsoTrampa.DISTANCIA).X))
                        MinDistI = Math.Min(MinDistI, CDbl(CompruebaTrampaMonocapa(Fni, Enumeraciones.UsoTrampa.DISTANCIA).X))
                        MinDistJ = Math.Min(MinDistJ, CDbl(CompruebaTrampaMonocapa(Fnj, Enumeraciones.UsoTrampa.DISTANCIA).X))
                    End If
                    Luz = Deriv
                    DerivPreviaI = DerivI
                    DerivPreviaJ = DerivJ

                    FuncioAux1 = Numerics.Complex.Pow(Funcion, Z) - Numerics.Complex.One

                    DerivDoblePrevia = Numerics.Complex.Pow(Funcion, Z - 1) * Z
                    DerivN = Numerics.Complex.Pow(Funcion, Z - 2) * (Z * (Z - 1))

                    Fn = FuncioAux1 * DerivN / (2 * Numerics.Complex.Pow(DerivDoblePrevia, 2))

                    Deriv = FuncioAux1 / (2 * DerivDoblePrevia) * (Numerics.Complex.One - Fn + (Numerics.Complex.One + Fn) / (Numerics.Complex.One - Fn * (Numerics.Complex.One - Fn))) * Kr + Kc
                    If ComplexPlugin.IsNotValid(Deriv) Then
                        Deriv = Numerics.Complex.Zero
                        Exit While
                    End If

                    Funcion -= Deriv

                    'DIFERENCIACIÓN
                    FuncioAux1 = Numerics.Complex.Pow(Fni, Z) - Numerics.Complex.One

                    DerivDobleI = Numerics.Complex.Pow(Fni, Z - 1) * Z
                    DerivNI = Numerics.Complex.Pow(Fni, Z - 2) * (Z * (Z - 1))

                    FAi = FuncioAux1 * DerivNI / (2 * Numerics.Complex.Pow(DerivDobleI, 2))

                    DerivI = FuncioAux1 / (2 * DerivDobleI) * (Numerics.Complex.One - FAi + (Numerics.Complex.One + FAi) / (Numerics.Complex.One - FAi * (Numerics.Complex.One - FAi))) * Kr + Kc
                    Fni -= DerivI

                    FuncioAux1 = Numerics.Complex.Pow(Fnj, Z) - Numerics.Complex.One

                    DerivDobleJ = Numerics.Complex.Pow(Fnj, Z - 1) * Z
                    DerivNJ = Numerics.Complex.Pow(Fnj, Z - 2) * (Z * (Z - 1))

                    FAj = FuncioAux1 * DerivNJ / (2 * Numerics.Complex.Pow(DerivDobleJ, 2))

                    DerivJ = FuncioAux1 / (2 * DerivDobleJ) * (Numerics.Complex.One - FAj + (Numerics.Complex.One + FAj) / (Numerics.Complex.One - FAj * (Numerics.Complex.One - FAj))) * Kr + Kc
                    Fnj -= DerivJ

                    ' The trap is queried each iteration until it returns an X other than −1; from
                    ' then on that first result and its point stay frozen for the coloring.
                    If IntervUltimoAnterior.X = -1 Then
                        IntervUltimoAnterior = CompruebaTrampaMonocapa(Funcion, Enumeraciones.UsoTrampa.NORMAL)
                        PuntoUltimoAnterior = Funcion
                    End If

                    Iter += 1
                End While

                If Iter = Iteraciones Then
                    If auxOrigenColorUltimaIteracion > 0 Then
                        ' Same rule as the multiple-trap branch, with X still at −1 standing for
                        ' no capture.
                        If IntervUltimoAnterior.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    'Si captura en la última iteración y estoy en  ultima, retorno el color correspondiente    
                    If auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Paleta.DameColor(Iter Mod Paleta.Longitud)
                    End If
                End If


                ' The frozen first trap result and its point go to the single-trap helper along
                ' with the differentiation light.
                Return DameColorTrampaMonocapa(IntervUltimoAnterior, Iter, MinDist, Deriv, Luz, DameLuzToleranciaDif(Iter, MinDist, MinDistI, MinDistJ, Funcion, Fni, Fnj, Luz, DerivPreviaI, DerivPreviaJ, Iteraciones), PuntoUltimoAnterior, Iteraciones, Coloracion, ColorUltimaIteracion)

            Else
                'SIN TRAMPA

                While Iter < Iteraciones AndAlso (ComplexPlugin.Norma(Deriv) >= Tolerancia OrElse RetratoFase)

                    ' Even without a trap, distances are tracked when auxUsarFormaDistancia is
                    ' set, because both the base color and the light take the minimum distances.
                    If auxUsarFormaDistancia Then
                        MinDist = Math.Min(MinDist, CDbl(CompruebaTrampaMonocapa(Funcion, Enumeraciones.UsoTrampa.DISTANCIA).X))
                        MinDistI = Math.Min(MinDistI, CDbl(CompruebaTrampaMonocapa(Fni, Enumeraciones.UsoTrampa.DISTANCIA).X))
                        MinDistJ = Math.Min(MinDistJ, CDbl(CompruebaTrampaMonocapa(Fnj, Enumeraciones.UsoTrampa.DISTANCIA).X))
                    End If
                    Luz = Deriv
                    DerivPreviaI = DerivI
                    DerivPreviaJ = DerivJ

                    FuncioAux1 = Numerics.Complex.Pow(Funcion, Z) - Numerics.Complex.One

                    DerivDoblePrevia = Numerics.Complex.Pow(Funcion, Z - 1) * Z
                    DerivN = Numerics.Complex.Pow(Funcion, Z - 2) * (Z * (Z - 1))

                    Fn = FuncioAux1 * DerivN / (2 * Numerics.Complex.Pow(DerivDoblePrevia, 2))

                    Deriv = FuncioAux1 / (2 * DerivDoblePrevia) * (Numerics.Complex.One - Fn + (Numerics.Complex.One + Fn) / (Numerics.Complex.One - Fn * (Numerics.Complex.One - Fn))) * Kr + Kc

                    If ComplexPlugin.IsNotValid(Deriv) Then
                        Deriv = Numerics.Complex.Zero
                        Exit While
                    End If

                    Funcion -= Deriv

                    'Diferenciación
                    FuncioAux1 = Numerics.Complex.Pow(Fni, Z) - Numerics.Complex.One

                    DerivDobleI = Numerics.Complex.Pow(Fni, Z - 1) * Z
                    DerivNI = Numerics.Complex.Pow(Fni, Z - 2) * (Z * (Z - 1))

                    FAi = FuncioAux1 * DerivNI / (2 * Numerics.Complex.Pow(DerivDobleI, 2))

                    DerivI = FuncioAux1 / (2 * DerivDobleI) * (Numerics.Complex.One - FAi + (Numerics.Complex.One + FAi) / (Numerics.Complex.One - FAi * (Numerics.Complex.One - FAi))) * Kr + Kc

                    Fni -= DerivI

                    FuncioAux1 = Numerics.Complex.Pow(Fnj, Z) - Numerics.Complex.One

                    DerivDobleJ = Numerics.Complex.Pow(Fnj, Z - 1) * Z
                    DerivNJ = Numerics.Complex.Pow(Fnj, Z - 2) * (Z * (Z - 1))

                    FAj = FuncioAux1 * DerivNJ / (2 * Numerics.Complex.Pow(DerivDobleJ, 2))

                    DerivJ = FuncioAux1 / (2 * DerivDobleJ) * (Numerics.Complex.One - FAj + (Numerics.Complex.One + FAj) / (Numerics.Complex.One - FAj * (Numerics.Complex.One - FAj))) * Kr + Kc

                    Fnj -= DerivJ

                    Iter += 1
                End While

                ' Unlike the trap branches, no capture condition applies here: reaching the limit
                ' with a positive color source always returns the fixed color.
                If Iter = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then Return ColorUltimaIteracion

                ' The base color from iteration count, distance and the last two steps is then
                ' shaded by the light derived from the three orbits.
                Return IluminaColor(DameColorBase(Iter, Iteraciones, Coloracion, MinDist, Deriv, Luz), DameLuzToleranciaDif(Iter, MinDist, MinDistI, MinDistJ, Funcion, Fni, Fnj, Luz, DerivPreviaI, DerivPreviaJ, Iteraciones))
            End If

        Else

            ' Without differentiation lighting only the center orbit is iterated, and the trap
            ' helpers receive 0 as the light value.
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                Dim cIntervalos As New TrampaOrbital.Capturas(-1)

                While Iter < Iteraciones AndAlso (ComplexPlugin.Norma(Deriv) >= Tolerancia OrElse RetratoFase)

                    ' Sampled before the step, exactly as in the differentiation branch.
                    If auxUsarFormaDistancia Then MinDist = Math.Min(MinDist, CDbl(CompruebaTrampaMonocapa(Funcion, Enumeraciones.UsoTrampa.DISTANCIA).X))

                    Luz = Deriv

                    FuncioAux1 = Numerics.Complex.Pow(Funcion, Z) - Numerics.Complex.One

                    DerivDoblePrevia = Numerics.Complex.Pow(Funcion, Z - 1) * Z
                    DerivN = Numerics.Complex.Pow(Funcion, Z - 2) * (Z * (Z - 1))

                    Fn = FuncioAux1 * DerivN / (2 * Numerics.Complex.Pow(DerivDoblePrevia, 2))

                    Deriv = FuncioAux1 / (2 * DerivDoblePrevia) * (Numerics.Complex.One - Fn + (Numerics.Complex.One + Fn) / (Numerics.Complex.One - Fn * (Numerics.Complex.One - Fn))) * Kr + Kc

                    If ComplexPlugin.IsNotValid(Deriv) Then
                        Deriv = Numerics.Complex.Zero
                        Exit While
                    End If

                    Funcion -= Deriv

                    ' Captures are recorded after the step, matching the differentiation branch so
                    ' both modes color the same trap hits.
                    CompruebaTrampaMulticapa(Funcion, Iter, cIntervalos)

                    Iter += 1
                End While

                ' Same end-of-limit handling as the multiple-trap branch above.
                If Iter = Iteraciones Then
                    If auxOrigenColorUltimaIteracion > 0 Then
                        If cIntervalos.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    'Si captura en la última iteración y estoy en  ultima, retorno el color correspondiente     
                    If auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Paleta.DameColor(Iter Mod Paleta.Longitud)
                    End If
                End If

                ' 0 stands in the light argument because no neighbor orbits exist in this mode.
                Return DameColorTrampaMulticapa(cIntervalos, Iter, MinDist, Deriv, Luz, 0, Iteraciones, Coloracion, ColorUltimaIteracion)

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                Dim IntervUltimoAnterior As New PointF(-1, 0)
                Dim PuntoUltimoAnterior As Numerics.Complex

                While Iter < Iteraciones AndAlso (ComplexPlugin.Norma(Deriv) >= Tolerancia OrElse RetratoFase)

                    If auxUsarFormaDistancia Then MinDist = Math.Min(MinDist, CDbl(CompruebaTrampaMonocapa(Funcion, Enumeraciones.UsoTrampa.DISTANCIA).X))
                    Luz = Deriv

                    FuncioAux1 = Numerics.Complex.Pow(Funcion, Z) - Numerics.Complex.One

                    DerivDoblePrevia = Numerics.Complex.Pow(Funcion, Z - 1) * Z
                    DerivN = Numerics.Complex.Pow(Funcion, Z - 2) * (Z * (Z - 1))

                    Fn = FuncioAux1 * DerivN / (2 * Numerics.Complex.Pow(DerivDoblePrevia, 2))

                    Deriv = FuncioAux1 / (2 * DerivDoblePrevia) * (Numerics.Complex.One - Fn + (Numerics.Complex.One + Fn) / (Numerics.Complex.One - Fn * (Numerics.Complex.One - Fn))) * Kr + Kc

                    If ComplexPlugin.IsNotValid(Deriv) Then
                        Deriv = Numerics.Complex.Zero
                        Exit While
                    End If

                    Funcion -= Deriv

                    ' Only the center point is tested here; the first result with X other than −1
                    ' is kept, as above.
                    If IntervUltimoAnterior.X = -1 Then
                        IntervUltimoAnterior = CompruebaTrampaMonocapa(Funcion, Enumeraciones.UsoTrampa.NORMAL)
                        PuntoUltimoAnterior = Funcion
                    End If

                    Iter += 1
                End While

                If Iter = Iteraciones Then
                    If auxOrigenColorUltimaIteracion > 0 Then
                        If IntervUltimoAnterior.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    'Si captura en la última iteración y estoy en  ultima, retorno el color correspondiente    
                    If auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Paleta.DameColor(Iter Mod Paleta.Longitud)
                    End If
                End If

                ' The single-trap helper again receives 0 for the light.
                Return DameColorTrampaMonocapa(IntervUltimoAnterior, Iter, MinDist, Deriv, Luz, 0, PuntoUltimoAnterior, Iteraciones, Coloracion, ColorUltimaIteracion)
            Else
                'SIN TRAMPA
                While Iter < Iteraciones AndAlso (ComplexPlugin.Norma(Deriv) >= Tolerancia OrElse RetratoFase)

                    If auxUsarFormaDistancia Then MinDist = Math.Min(MinDist, CDbl(CompruebaTrampaMonocapa(Funcion, Enumeraciones.UsoTrampa.DISTANCIA).X))

                    Luz = Deriv

                    FuncioAux1 = Numerics.Complex.Pow(Funcion, Z) - Numerics.Complex.One

                    DerivDoblePrevia = Numerics.Complex.Pow(Funcion, Z - 1) * Z
                    DerivN = Numerics.Complex.Pow(Funcion, Z - 2) * (Z * (Z - 1))

                    Fn = FuncioAux1 * DerivN / (2 * Numerics.Complex.Pow(DerivDoblePrevia, 2))

                    Deriv = FuncioAux1 / (2 * DerivDoblePrevia) * (Numerics.Complex.One - Fn + (Numerics.Complex.One + Fn) / (Numerics.Complex.One - Fn * (Numerics.Complex.One - Fn))) * Kr + Kc
                    If ComplexPlugin.IsNotValid(Deriv) Then
                        Deriv = Numerics.Complex.Zero
                        Exit While
                    End If

                    Funcion -= Deriv

                    Iter += 1
                End While

                ' Same unconditional fixed-color rule as the lit branch without a trap.
                If Iter = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then Return ColorUltimaIteracion

                ' The plain case returns the base color directly, with no lighting applied.
                Return DameColorBase(Iter, Iteraciones, Coloracion, MinDist, Deriv, Luz)
            End If
        End If

    End Function

End Class
