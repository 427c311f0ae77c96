' Computes the color of one point of a Burning Ship Julia set. The point is rotated, optionally
' remapped to an inverse or mirror plane, and then iterated: both parts of Z are folded to their
' absolute values, the result is raised to a set exponent, and a fixed constant is subtracted.
' BURNINGSHIPJ chooses one of six loops from the lighting mode and the orbit trap type. Each loop
' passes its step count, trap captures and minimum trap distance to the coloring helpers it calls.
' In differencing lighting mode, two neighbouring points are iterated in lockstep with the main
' one, so the light helper receives three orbits.
Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "CAMPOS PRIVADOS"
#End Region

#Region "FORMULAS"

    ''' <summary>
    ''' Returns the color for Punto. SaltoX and SaltoY are used only in differencing lighting mode,
    ''' as the offsets to the neighbouring points.
    ''' </summary>
    Friend Function BURNINGSHIPJ(ByVal Punto As Numerics.Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        ' Settings are copied once into locals at the start of each call, and the loops below use
        ' these copies rather than Parametros.
        Dim plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim coloUltIt As Color = Parametros.ColorUltimaIteracion
        Dim Trampa_TieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim exponenteDeZ As Double = Parametros.ExponenteDeZ
        ' Compared with ComplexPlugin.Norma(Z) in the loop test when the escape shape is off.
        Dim radioDeEscape As Double = Parametros.auxRadioEscape2
        ' When true, every loop keeps the smallest DISTANCIA trap result seen along the orbit.
        Dim Formulas_usarForDistan As Boolean = Parametros.auxUsarFormaDistancia
        ' When true, escape is decided by the ESCAPE trap test instead of by the norm, and the
        ' loop continues while that test's X is above -1.
        Dim Formulas_usarFormaEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim AlgColoracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' In phase portrait coloring, the last clause of every loop condition is always true. The
        ' loop then runs until the iteration cap or an invalid value, whatever the escape test
        ' says.
        Dim algoritmo_calcularRetratoFase As Boolean = AlgColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE

        ' Iteration cap. After each loop, i equal to this value is how a point that never left is
        ' recognised.
        Dim numIteraciones As Integer = Parametros.Iteraciones
        Dim paletaPrinc As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim rot As Double = Parametros.Rotacion
        Dim modoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim tipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim cons_C As Numerics.Complex = Parametros.ConstanteC

        Dim i As Integer = 0
        Dim iluminacion As Double = 0.0!
        ' Starts at the last palette index, e.g. 255 for a 256-color palette, so Math.Min in
        ' distance mode can only lower it. If no trap result is smaller, it stays at that bound.
        Dim Distancia As Double = paletaPrinc.Longitud - 1
        ' Rotation is applied to the point before any plane remapping and before iterating.
        Dim Z As Numerics.Complex = ComplexPlugin.Rotar(Punto, rot)
        ' Holds Z from the start of the last completed step. After the differencing loops, the
        ' escape shape is evaluated on this value.
        Dim Zant As Numerics.Complex = Numerics.Complex.Zero

        ' INVERSO maps Z to 1/Z, so 2 becomes 0.5. MIRROR adds Z to its reciprocal, so 2 becomes
        ' 2.5. Any other plane leaves Z unchanged.
        If (plano = Enumeraciones.TipoPlano.INVERSO) Then
            Z = Numerics.Complex.Reciprocal(Z)
        ElseIf (plano = Enumeraciones.TipoPlano.MIRROR) Then
            Z = Numerics.Complex.Reciprocal(Z) + Z
        End If

        ' Differencing lighting starts two extra orbits from Punto moved one step left (SaltoX off
        ' the real part) and one step down (SaltoY off the imaginary part). The light helper then
        ' compares all three orbits.
        If modoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            Dim Zpu As Numerics.Complex = ComplexPlugin.Rotar(Punto - SaltoX, rot)
            Dim Zpl As Numerics.Complex = ComplexPlugin.Rotar(Punto - New Numerics.Complex(0, SaltoY), rot)
            Dim Zant_pu As Numerics.Complex = Numerics.Complex.Zero
            Dim Zant_pl As Numerics.Complex = Numerics.Complex.Zero

            ' The neighbour points get the same plane mapping as Z, so all three orbits start in
            ' the same coordinates.
            If (plano = Enumeraciones.TipoPlano.INVERSO) Then
                Zpu = Numerics.Complex.Reciprocal(Zpu)
                Zpl = Numerics.Complex.Reciprocal(Zpl)
            ElseIf (plano = Enumeraciones.TipoPlano.MIRROR) Then
                Zpu = Numerics.Complex.Reciprocal(Zpu) + Zpu
                Zpl = Numerics.Complex.Reciprocal(Zpl) + Zpl
            End If

            ' Each neighbour keeps its own running minimum trap distance, starting at the same
            ' palette bound.
            Dim Distancia_pu As Double = Distancia
            Dim Distancia_pl As Double = Distancia

            ' Three differencing variants follow: multiple traps, a single trap, and no trap. Each
            ' one returns, so the plain loops further down are reached only without differencing.
            If tipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                ' Collects trap hits across the steps. Its NumeroCapturas is checked after the
                ' loop to see whether any hit happened.
                Dim Capturas As New TrampaOrbital.Capturas(-1)

                ' Only Z decides when the loop stops. The neighbour orbits are carried along for
                ' the same number of steps, whatever their own norms are.
                While (i < numIteraciones AndAlso
                        ((Not Formulas_usarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= radioDeEscape) OrElse
                         (Formulas_usarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                         (algoritmo_calcularRetratoFase)))

                    ' Saved before the fold, so with the escape shape the value tested after the
                    ' loop is the last one that still passed the loop condition.
                    Zant = Z
                    ' Burning Ship fold: -0.5-0.3i becomes 0.5+0.3i. With exponent 2 this squares
                    ' to 0.16+0.3i, and with C = 0.2 the new Z is -0.04+0.3i.
                    Z = New Numerics.Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))

                    ' An invalid Z resets all three orbits and their previous values to zero and
                    ' leaves the loop. Because i is still below the cap, the point is colored as
                    ' stopping at that step rather than as reaching the cap.
                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Numerics.Complex.Zero
                        Zpu = Numerics.Complex.Zero
                        Zpl = Numerics.Complex.Zero
                        Zant = Numerics.Complex.Zero
                        Zant_pu = Numerics.Complex.Zero
                        Zant_pl = Numerics.Complex.Zero
                        Exit While
                    End If

                    ' The neighbours' previous values are saved before their own fold, in the same
                    ' way as Zant for Z.
                    Zant_pu = Zpu
                    Zant_pl = Zpl

                    Zpu = New Numerics.Complex(Math.Abs(Zpu.Real), Math.Abs(Zpu.Imaginary))
                    Zpl = New Numerics.Complex(Math.Abs(Zpl.Real), Math.Abs(Zpl.Imaginary))
                    ' All three orbits use the same exponent and constant. The exponent is a
                    ' Double, so non-integer powers go through Complex.Pow as well.
                    Z = Numerics.Complex.Pow(Z, exponenteDeZ) - cons_C
                    Zpu = Numerics.Complex.Pow(Zpu, exponenteDeZ) - cons_C
                    Zpl = Numerics.Complex.Pow(Zpl, exponenteDeZ) - cons_C

                    ' Records trap hits for this step's Z and index i into Capturas.
                    CompruebaTrampaMulticapa(Z, i, Capturas)

                    ' Distance mode keeps the minimum DISTANCIA result over all steps, separately
                    ' for each of the three orbits.
                    If Formulas_usarForDistan Then
                        Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Distancia_pu = Math.Min(Distancia_pu, CompruebaTrampaMonocapa(Zpu, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Distancia_pl = Math.Min(Distancia_pl, CompruebaTrampaMonocapa(Zpl, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    i += 1
                End While

                ' At the cap, the last-iteration color is used when auxOrigenColorUltimaIteracion
                ' is positive and either nothing was captured or the position is SOBRE_TRAMPA.
                ' With SOBRE_TRAMPA and a non-positive origin, the palette is indexed by i Mod its
                ' length instead, so 500 iterations with 256 colors gives index 244.
                If (i = numIteraciones AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
                   (Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return coloUltIt
                ElseIf i = numIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paletaPrinc.DameColor(i Mod paletaPrinc.Longitud)
                End If

                ' With the escape shape, the accumulated distances are replaced by the ESCAPE trap
                ' result of each orbit's previous value.
                If (Formulas_usarFormaEscape) Then
                    Distancia = CompruebaTrampaMonocapa(Zant, Enumeraciones.UsoTrampa.ESCAPE).X
                    Distancia_pu = CompruebaTrampaMonocapa(Zant_pu, Enumeraciones.UsoTrampa.ESCAPE).X
                    Distancia_pl = CompruebaTrampaMonocapa(Zant_pl, Enumeraciones.UsoTrampa.ESCAPE).X
                End If

                ' The multiple-trap colorer receives the light value computed from the three
                ' orbits and their three distances.
                Return DameColorTrampaMulticapa(Capturas, i, Distancia, Z, Numerics.Complex.Zero,
                                             DameLuzRadioEscapeDif(i, Distancia, Distancia_pu, Distancia_pl, Z, Zpu, Zpl, numIteraciones),
                                             numIteraciones, AlgColoracion, coloUltIt)

            ElseIf tipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                ' An X of -1 means no capture yet. Once CompruebaTrampaMonocapa returns another X,
                ' later steps skip the trap test, so cap and posiCap keep the first hit.
                Dim cap As New Drawing.PointF(-1, 0)
                ' Z at the step of the first capture, passed on to the single-trap colorer.
                Dim posiCap As Numerics.Complex

                While (i < numIteraciones AndAlso
                        ((Not Formulas_usarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= radioDeEscape) OrElse
                         (Formulas_usarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                         (algoritmo_calcularRetratoFase)))

                    Zant = Z
                    Z = New Numerics.Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))

                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Numerics.Complex.Zero
                        Zpu = Numerics.Complex.Zero
                        Zpl = Numerics.Complex.Zero
                        Zant = Numerics.Complex.Zero
                        Zant_pu = Numerics.Complex.Zero
                        Zant_pl = Numerics.Complex.Zero
                        Exit While
                    End If

                    Zant_pu = Zpu
                    Zant_pl = Zpl

                    Zpu = New Numerics.Complex(Math.Abs(Zpu.Real), Math.Abs(Zpu.Imaginary))
                    Zpl = New Numerics.Complex(Math.Abs(Zpl.Real), Math.Abs(Zpl.Imaginary))
                    Z = Numerics.Complex.Pow(Z, exponenteDeZ) - cons_C
                    Zpu = Numerics.Complex.Pow(Zpu, exponenteDeZ) - cons_C
                    Zpl = Numerics.Complex.Pow(Zpl, exponenteDeZ) - cons_C

                    ' The test runs on the already updated Z, so a hit records that step's new
                    ' value.
                    If cap.X = -1 Then
                        cap = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                        posiCap = Z
                    End If

                    If Formulas_usarForDistan Then
                        Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Distancia_pu = Math.Min(Distancia_pu, CompruebaTrampaMonocapa(Zpu, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Distancia_pl = Math.Min(Distancia_pl, CompruebaTrampaMonocapa(Zpl, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    i += 1
                End While

                ' Same end rules as the multiple-trap case, with cap.X = -1 standing for no
                ' capture.
                If (i = numIteraciones AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
                   (cap.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return coloUltIt
                ElseIf i = numIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paletaPrinc.DameColor(i Mod paletaPrinc.Longitud)
                End If

                If (Formulas_usarFormaEscape) Then
                    Distancia = CompruebaTrampaMonocapa(Zant, Enumeraciones.UsoTrampa.ESCAPE).X
                    Distancia_pu = CompruebaTrampaMonocapa(Zant_pu, Enumeraciones.UsoTrampa.ESCAPE).X
                    Distancia_pl = CompruebaTrampaMonocapa(Zant_pl, Enumeraciones.UsoTrampa.ESCAPE).X
                End If

                Return DameColorTrampaMonocapa(cap, i, Distancia, Z, Numerics.Complex.Zero,
                                             DameLuzRadioEscapeDif(i, Distancia, Distancia_pu, Distancia_pl, Z, Zpu, Zpl, numIteraciones),
                                             posiCap, numIteraciones, AlgColoracion, coloUltIt)
            End If

            ' Differencing without traps: the same three-orbit iteration, tracking only the
            ' distance minima.
            While (i < numIteraciones AndAlso
                    ((Not Formulas_usarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= radioDeEscape) OrElse
                     (Formulas_usarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                     (algoritmo_calcularRetratoFase)))

                Zant = Z
                Z = New Numerics.Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))

                If (ComplexPlugin.IsNotValid(Z)) Then
                    Z = Numerics.Complex.Zero
                    Zpu = Numerics.Complex.Zero
                    Zpl = Numerics.Complex.Zero
                    Zant = Numerics.Complex.Zero
                    Zant_pu = Numerics.Complex.Zero
                    Zant_pl = Numerics.Complex.Zero
                    Exit While
                End If

                Zant_pu = Zpu
                Zant_pl = Zpl

                Zpu = New Numerics.Complex(Math.Abs(Zpu.Real), Math.Abs(Zpu.Imaginary))
                Zpl = New Numerics.Complex(Math.Abs(Zpl.Real), Math.Abs(Zpl.Imaginary))
                Z = Numerics.Complex.Pow(Z, exponenteDeZ) - cons_C
                Zpu = Numerics.Complex.Pow(Zpu, exponenteDeZ) - cons_C
                Zpl = Numerics.Complex.Pow(Zpl, exponenteDeZ) - cons_C

                If Formulas_usarForDistan Then
                    Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    Distancia_pu = Math.Min(Distancia_pu, CompruebaTrampaMonocapa(Zpu, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    Distancia_pl = Math.Min(Distancia_pl, CompruebaTrampaMonocapa(Zpl, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                i += 1
            End While

            ' Here the last-iteration color depends only on reaching the cap with a positive
            ' auxOrigenColorUltimaIteracion. The escape-shape distances are recomputed only when
            ' that color is not returned.
            If (i = numIteraciones AndAlso auxOrigenColorUltimaIteracion > 0) Then

                Return coloUltIt

            ElseIf (Formulas_usarFormaEscape) Then
                Distancia = CompruebaTrampaMonocapa(Zant, Enumeraciones.UsoTrampa.ESCAPE).X
                Distancia_pu = CompruebaTrampaMonocapa(Zant_pu, Enumeraciones.UsoTrampa.ESCAPE).X
                Distancia_pl = CompruebaTrampaMonocapa(Zant_pl, Enumeraciones.UsoTrampa.ESCAPE).X
            End If

            ' The base color, taken from the step count and the distance, is then lit with the
            ' three-orbit light value.
            Return IluminaColor(DameColorBase(i, numIteraciones, AlgColoracion, Distancia, Z, Numerics.Complex.Zero),
                              DameLuzRadioEscapeDif(i, Distancia, Distancia_pu, Distancia_pl, Z, Zpu, Zpl, numIteraciones))
        End If

        ' Without differencing, only Z is iterated, and the trap colorers get 0 for the light
        ' argument.
        If tipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
            Dim Capturas As New TrampaOrbital.Capturas(-1)

            While (i < numIteraciones AndAlso
                    ((Not Formulas_usarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= radioDeEscape) OrElse
                     (Formulas_usarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                     (algoritmo_calcularRetratoFase)))

                ' Same fold and power as above. The previous value is not saved, since these loops
                ' do not recompute the escape-shape distance.
                Z = New Numerics.Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))

                ' An invalid Z ends the loop at the current count, with Z set to zero for the
                ' colorer.
                If (ComplexPlugin.IsNotValid(Z)) Then
                    Z = Numerics.Complex.Zero
                    Exit While
                End If

                Z = Numerics.Complex.Pow(Z, exponenteDeZ) - cons_C

                ' Each step's Z and index are added to Capturas when a trap catches it.
                CompruebaTrampaMulticapa(Z, i, Capturas)

                If Formulas_usarForDistan Then
                    Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                i += 1
            End While

            ' Same end rules as the differencing multiple-trap branch: a capped orbit with no
            ' captures, or with SOBRE_TRAMPA, gets a fixed color.
            If (i = numIteraciones AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
               (Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                Return coloUltIt
            ElseIf i = numIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                Return paletaPrinc.DameColor(i Mod paletaPrinc.Longitud)
            End If

            Return DameColorTrampaMulticapa(Capturas, i, Distancia, Z, Numerics.Complex.Zero, 0, numIteraciones,
                                            AlgColoracion, coloUltIt)

        ElseIf tipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
            ' Same first-hit rule as before: only the first step whose trap test gives an X other
            ' than -1 is kept.
            Dim Capturas As New Drawing.PointF(-1, 0)
            ' Keeps its default zero value until a capture happens.
            Dim Posicion_ColisionTrampa As Numerics.Complex

            While (i < numIteraciones AndAlso
                    ((Not Formulas_usarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= radioDeEscape) OrElse
                     (Formulas_usarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                     (algoritmo_calcularRetratoFase)))

                Z = New Numerics.Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))

                If (ComplexPlugin.IsNotValid(Z)) Then
                    Z = Numerics.Complex.Zero
                    Exit While
                End If

                Z = Numerics.Complex.Pow(Z, exponenteDeZ) - cons_C

                If (Capturas.X = -1) Then
                    Capturas = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                    Posicion_ColisionTrampa = Z
                End If

                If Formulas_usarForDistan Then
                    Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                End If

                i += 1
            End While

            ' A capped orbit gets the last-iteration color when nothing was caught or SOBRE_TRAMPA
            ' is set and the origin is positive. Otherwise SOBRE_TRAMPA falls back to the palette
            ' indexed by i Mod its length.
            If (i = numIteraciones AndAlso auxOrigenColorUltimaIteracion > 0) AndAlso
               (Capturas.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                Return coloUltIt
            ElseIf i = numIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                Return paletaPrinc.DameColor(i Mod paletaPrinc.Longitud)
            End If

            ' The single-trap colorer gets the first capture, its position, and 0 as the light
            ' value.
            Return DameColorTrampaMonocapa(Capturas, i, Distancia, Z, Numerics.Complex.Zero,
                                           0, Posicion_ColisionTrampa, numIteraciones, AlgColoracion, coloUltIt)
        End If

        ' No differencing and no trap: a plain escape-time loop with an optional distance minimum.
        While (i < numIteraciones AndAlso
                ((Not Formulas_usarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= radioDeEscape) OrElse
                 (Formulas_usarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1) OrElse
                 (algoritmo_calcularRetratoFase)))

            Z = New Numerics.Complex(Math.Abs(Z.Real), Math.Abs(Z.Imaginary))

            If (ComplexPlugin.IsNotValid(Z)) Then
                Z = Numerics.Complex.Zero
                Exit While
            End If

            Z = Numerics.Complex.Pow(Z, exponenteDeZ) - cons_C

            If Formulas_usarForDistan Then
                Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
            End If

            i += 1
        End While

        ' Reaching the cap with a positive auxOrigenColorUltimaIteracion gives the last-iteration
        ' color. Otherwise the base color uses the count, the distance and the final Z.
        If (i = numIteraciones AndAlso auxOrigenColorUltimaIteracion > 0) Then
            Return coloUltIt
        End If

        Return DameColorBase(i, numIteraciones, AlgColoracion, Distancia, Z, Numerics.Complex.Zero)
    End Function

#End Region

End Class
