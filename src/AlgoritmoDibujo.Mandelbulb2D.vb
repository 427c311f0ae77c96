' Computes the colour of one pixel of a Mandelbulb-style fractal seen on a flat slice. The pixel
' point is rotated, optionally inverted, and lifted to a triplex with third coordinate 0, then
' iterated as z = z^p + c. Settings are read from Parametros once at the top. The code then picks
' one of two lighting modes and, inside each, one of three trap kinds: multiple, simple or none.
' All six branches share the same loop shape and the same post-loop rules for last-iteration
' colour, Julia offset and final colouring. The colouring helpers of the partial class do the
' final colour work.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Propiedades"
#End Region

    ''' <summary>
    ''' Punto is the pixel's untransformed complex coordinate. SaltoX and SaltoY are the real and
    ''' imaginary offsets to neighbouring samples, used only by the DIFERENCIACION lighting branch.
    ''' </summary>
    Friend Function MANDELBULB2D(
  Punto As Complex,
  SaltoX As Double,
  SaltoY As Double
) As Color
        ' Every setting is copied into a local once, so the iteration loops below read only locals
        ' and never touch Parametros.
        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim pColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim IteracionC As Integer = Parametros.IteracionJ
        Dim ConstanteC As Complex = Parametros.ConstanteJ
        Dim EstadoColoracionJ As Enumeraciones.EstadosColoracionJ = Parametros.ColoracionJ
        Dim EsTrampaSinTransparencia As Boolean = Not Parametros.TrampaOrbital.TieneTransparencia
        Dim pusarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim pExponenteZ As Double = Parametros.ExponenteDeZ
        ' Used as the escape bound against ComplexPlugin.Norma(Z) in every loop condition below.
        Dim pRadioEscape As Double = Parametros.auxRadioEscape2
        Dim pAlgoritmoColoracion = Parametros.Coloracion
        ' When phase-portrait colouring is chosen, every loop ignores the escape test. Each orbit
        ' then runs the full pIteraciones unless it becomes invalid.
        Dim AlgoritmoFase As Boolean = pAlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
        Dim pIteraciones As Integer = Parametros.Iteraciones
        Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim pRotacion As Double = Parametros.Rotacion
        ' Only the real and imaginary parts of the configured start value are used; the third
        ' component always starts at 0.
        Dim ZInicial As New ComplexPlugin.Triplex(Parametros.ZInicial.Real, Parametros.ZInicial.Imaginary, 0)
        Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        Dim IteracionActual As Integer = 0
        ' Distancia starts at the largest palette index, for example 255 for a 256-colour palette.
        ' Only Math.Min lowers it, and only when pusarFormaDistancia is set, so without trap
        ' distance it stays at that maximum.
        Dim Distancia As Double = Paleta.Longitud - 1
        Dim TestDistR As Double
        Dim TestDistU As Double
        ' Rotation is applied before the optional inversion, so INVERSO inverts the already
        ' rotated point.
        Dim TestZ As Complex = ComplexPlugin.Rotar(Punto, pRotacion)
        Dim Z As ComplexPlugin.Triplex = ZInicial
        Dim ZR As ComplexPlugin.Triplex
        Dim ZU As ComplexPlugin.Triplex
        Dim ZRUno As Complex
        Dim ZUUno As Complex

        Dim DimZ As Double = 0.0


        If Plano = Enumeraciones.TipoPlano.INVERSO Then
            TestZ = Complex.Reciprocal(TestZ)
        End If

        ' DimZ fixes the slice at third coordinate 0, so the 3D point is the 2D point placed in
        ' that plane.
        Dim _PuntoZ3D As _3D.Double3D = New _3D.Double3D(TestZ.Real, TestZ.Imaginary, DimZ)

        Dim pRotacion3D As New _3D.Rotacion3D(0.0, 0.0, 0.0, Enumeraciones.Eje.X)

        _PuntoZ3D = _3D.RotaPunto3D(_PuntoZ3D, pRotacion3D)

        ' vecC is the c term added on each iteration. It starts as the pixel's transformed
        ' position and may be replaced by ConstanteC partway through the orbit.
        Dim vecC As New ComplexPlugin.Triplex(_PuntoZ3D.X, _PuntoZ3D.Y, _PuntoZ3D.Z)

        ' DIFERENCIACION tracks two extra orbits, for the points one step right and one step up,
        ' so lighting can compare them with the main orbit. Every other mode tracks only the main
        ' orbit.
        Select Case ModoIluminacion
            Case Enumeraciones.TipoIluminacionBase.DIFERENCIACION
                ' The neighbour orbits start from the same value as the main orbit, so any
                ' difference between them comes only from their c values.
                ZR = New ComplexPlugin.Triplex(ZInicial.X, ZInicial.Y, 0)
                ZU = New ComplexPlugin.Triplex(ZInicial.X, ZInicial.Y, 0)

                ' The neighbour samples get the same rotation and inversion as the main point.
                ' They are turned straight into triplexes with third coordinate 0, without the
                ' _3D.RotaPunto3D step the main point goes through.
                ZRUno = ComplexPlugin.Rotar(Punto + SaltoX, pRotacion)
                ZUUno = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), pRotacion)

                If Plano = Enumeraciones.TipoPlano.INVERSO Then
                    ZRUno = Complex.Reciprocal(ZRUno)
                    ZUUno = Complex.Reciprocal(ZUUno)
                End If

                Dim vecCR As New ComplexPlugin.Triplex(ZRUno.Real, ZRUno.Imaginary, 0)
                Dim vecCU As New ComplexPlugin.Triplex(ZUUno.Real, ZUUno.Imaginary, 0)

                ' inicializamos la distancia al valor máximo de esta
                TestDistR = Distancia
                TestDistU = Distancia

                Select Case TipoTrampa
                    Case Enumeraciones.TipoTrampa.MULTIPLE
                        Dim VectorCapturas As New TrampaOrbital.Capturas(-1)
                        ' The escape test looks only at the main Z. The neighbour orbits therefore
                        ' always run exactly as many iterations as the main one, whether or not
                        ' they have escaped themselves.
                        While IteracionActual < pIteraciones AndAlso (ComplexPlugin.Norma(Z) <= pRadioEscape OrElse AlgoritmoFase)
                            Z = ComplexPlugin.Pow(Z, pExponenteZ).Sumar(vecC)

                            ' On an invalid result the loop stops early with IteracionActual below
                            ' pIteraciones. The last-iteration checks after the loop do not fire,
                            ' and the point is coloured from the iteration count it had reached.
                            If ComplexPlugin.IsNotValid(Z) Then
                                Z = ComplexPlugin.Triplex.Zero
                                ZR = ComplexPlugin.Triplex.Zero ' Valor para hacer creer al algoritmo que este punto no ha escapado
                                ZU = ComplexPlugin.Triplex.Zero
                                Exit While
                            End If

                            ZR = ComplexPlugin.Pow(ZR, pExponenteZ).Sumar(vecCR)
                            ZU = ComplexPlugin.Pow(ZU, pExponenteZ).Sumar(vecCU)

                            ' Trap captures are recorded in VectorCapturas. The iteration index is
                            ' passed before the increment, so the first iteration is reported as
                            ' 0. Only the X and Y parts of the triplex take part in trap tests.
                            CompruebaTrampaMulticapa(New Complex(Z.X, Z.Y), IteracionActual, VectorCapturas) ' TRAMPA

                            If pusarFormaDistancia Then
                                ' Each orbit keeps its own running minimum trap distance, taken
                                ' from the X of the returned point. This gives
                                ' DameLuzRadioEscapeDif three comparable distances.
                                Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(New Complex(Z.X, Z.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                                TestDistR = Math.Min(TestDistR, CompruebaTrampaMonocapa(New Complex(ZR.X, ZR.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                                TestDistU = Math.Min(TestDistU, CompruebaTrampaMonocapa(New Complex(ZU.X, ZU.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                            End If

                            ' The counter is incremented before the Julia switch check. With
                            ' IteracionC = 3, iterations 1 to 3 add the pixel's c, and from the
                            ' fourth on every orbit adds ConstanteC. An IteracionC of 0 never
                            ' matches, because the counter is already 1 when first compared.
                            IteracionActual += 1

                            If IteracionActual = IteracionC Then
                                vecC = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                                vecCR = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                                vecCU = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                            End If
                        End While

                        ' A point that used every iteration gets the fixed last-iteration colour
                        ' when the last-iteration source is nonzero and either no trap captured it
                        ' or the colour is meant to sit over the trap.
                        If IteracionActual = pIteraciones AndAlso (CByte(auxOrigenColorUltimaIteracion) > 0) Then
                            If VectorCapturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                                Return pColorUltimaIteracion
                            End If
                        End If

                        ' Reached when the last-iteration source is 0 but the position is
                        ' SOBRE_TRAMPA. The palette index wraps, so 500 iterations with a
                        ' 256-colour palette gives index 244.
                        If IteracionActual = pIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return Paleta.DameColor(IteracionActual Mod Paleta.Longitud)
                        End If

                        ' With Julia colouring on, the count is measured from the switch to
                        ' ConstanteC. For example, 120 iterations with IteracionC = 20 colours as
                        ' 100. Counts at or below IteracionC are left as they are.
                        If EstadoColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso (IteracionActual > IteracionC) Then
                            IteracionActual = IteracionActual - IteracionC
                        End If

                        ' The captures, the adjusted count and the minimum distance go to the
                        ' multi-layer trap colouring. The light value comes from comparing the
                        ' final main and neighbour orbit values and their distances.
                        Return DameColorTrampaMulticapa(
                            VectorCapturas,
                            IteracionActual,
                            Distancia,
                            New Complex(Z.X, Z.Y),
                            Complex.Zero,
                            DameLuzRadioEscapeDif(
                                IteracionActual,
                                Distancia,
                                TestDistR,
                                TestDistU,
                                New Complex(Z.X, Z.Y),
                                New Complex(ZR.X, ZR.Y),
                                New Complex(ZU.X, ZU.Y),
                                pIteraciones
                            ),
                            pIteraciones,
                            pAlgoritmoColoracion,
                            pColorUltimaIteracion
                        )

                    Case Enumeraciones.TipoTrampa.SIMPLE
                        ' An X of -1 marks "nothing captured yet". The trap is checked on each
                        ' iteration until a check returns a different X, so only the first capture
                        ' is kept.
                        Dim ColorTrampa As New PointF(-1, 0)
                        Dim PuntoTrampa As Complex
                        While IteracionActual < pIteraciones AndAlso (ComplexPlugin.Norma(Z) <= pRadioEscape OrElse AlgoritmoFase)
                            Z = ComplexPlugin.Pow(Z, pExponenteZ).Sumar(vecC)

                            If ComplexPlugin.IsNotValid(Z) Then
                                Z = ComplexPlugin.Triplex.Zero
                                ZR = ComplexPlugin.Triplex.Zero ' Valor para hacer creer al algoritmo que este punto no ha escapado
                                ZU = ComplexPlugin.Triplex.Zero
                                Exit While
                            End If

                            ZR = ComplexPlugin.Pow(ZR, pExponenteZ).Sumar(vecCR)
                            ZU = ComplexPlugin.Pow(ZU, pExponenteZ).Sumar(vecCU)

                            If ColorTrampa.X = -1 Then
                                ColorTrampa = CompruebaTrampaMonocapa(New Complex(Z.X, Z.Y), Enumeraciones.UsoTrampa.NORMAL) ' TRAMPA
                                ' PuntoTrampa holds the orbit point of the latest check. Once
                                ' ColorTrampa.X leaves -1, that is the point where the capture
                                ' happened.
                                PuntoTrampa = New Complex(Z.X, Z.Y)
                            End If

                            If pusarFormaDistancia Then
                                Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(New Complex(Z.X, Z.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                                TestDistR = Math.Min(TestDistR, CompruebaTrampaMonocapa(New Complex(ZR.X, ZR.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                                TestDistU = Math.Min(TestDistU, CompruebaTrampaMonocapa(New Complex(ZU.X, ZU.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                            End If

                            IteracionActual += 1

                            If IteracionActual = IteracionC Then
                                vecC = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                                vecCR = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                                vecCU = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                            End If
                        End While

                        If IteracionActual = pIteraciones AndAlso (CByte(auxOrigenColorUltimaIteracion) > 0) Then
                            ' Here ColorTrampa.X still being -1 plays the role that zero captures
                            ' plays in the multiple-trap branch.
                            If ColorTrampa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                                Return pColorUltimaIteracion
                            End If
                        End If

                        If IteracionActual = pIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return Paleta.DameColor(IteracionActual Mod Paleta.Longitud)
                        End If

                        If EstadoColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso (IteracionActual > IteracionC) Then
                            IteracionActual = IteracionActual - IteracionC
                        End If

                        ' Besides the colour and light, the single-layer colouring also receives
                        ' the point where the trap captured the orbit.
                        Return DameColorTrampaMonocapa(
                            ColorTrampa,
                            IteracionActual,
                            Distancia,
                            New Complex(Z.X, Z.Y),
                            Complex.Zero,
                            DameLuzRadioEscapeDif(
                                IteracionActual,
                                Distancia,
                                TestDistR,
                                TestDistU,
                                New Complex(Z.X, Z.Y),
                                New Complex(ZR.X, ZR.Y),
                                New Complex(ZU.X, ZU.Y),
                                pIteraciones
                            ),
                            PuntoTrampa,
                            pIteraciones,
                            pAlgoritmoColoracion,
                            pColorUltimaIteracion
                        )

                    Case Else
                        ' With no trap, the loop only tracks the distance minima and the Julia
                        ' switch.
                        While IteracionActual < pIteraciones AndAlso (ComplexPlugin.Norma(Z) <= pRadioEscape OrElse AlgoritmoFase)
                            Z = ComplexPlugin.Pow(Z, pExponenteZ).Sumar(vecC)

                            If ComplexPlugin.IsNotValid(Z) Then
                                Z = ComplexPlugin.Triplex.Zero
                                ZR = ComplexPlugin.Triplex.Zero ' Valor para hacer creer al algoritmo que este punto no ha escapado
                                ZU = ComplexPlugin.Triplex.Zero
                                Exit While
                            End If

                            ZR = ComplexPlugin.Pow(ZR, pExponenteZ).Sumar(vecCR)
                            ZU = ComplexPlugin.Pow(ZU, pExponenteZ).Sumar(vecCU)

                            If pusarFormaDistancia Then
                                Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(New Complex(Z.X, Z.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                                TestDistR = Math.Min(TestDistR, CompruebaTrampaMonocapa(New Complex(ZR.X, ZR.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                                TestDistU = Math.Min(TestDistU, CompruebaTrampaMonocapa(New Complex(ZU.X, ZU.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                            End If

                            IteracionActual += 1

                            If IteracionActual = IteracionC Then
                                vecC = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                                vecCR = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                                vecCU = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                            End If
                        End While

                        ' With no trap to draw over, any point that reaches the cap while the
                        ' last-iteration source is nonzero gets the fixed colour, whatever the
                        ' position setting.
                        If IteracionActual = pIteraciones AndAlso (CByte(auxOrigenColorUltimaIteracion) > 0) Then Return pColorUltimaIteracion

                        If EstadoColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso (IteracionActual > IteracionC) Then
                            IteracionActual = IteracionActual - IteracionC
                        End If

                        ' The base colour from count, distance and final Z is shaded by the light
                        ' from comparing the neighbour orbits.
                        Return IluminaColor(DameColorBase(IteracionActual, pIteraciones, pAlgoritmoColoracion, Distancia, New Complex(Z.X, Z.Y), Complex.Zero),
                                        DameLuzRadioEscapeDif(IteracionActual, Distancia, TestDistR, TestDistU, New Complex(Z.X, Z.Y), New Complex(ZR.X, ZR.Y), New Complex(ZU.X, ZU.Y), pIteraciones))
                End Select

            ' Only the main orbit is iterated in this mode, so SaltoX and SaltoY are not used.
            ' Where a light value is passed, it is 0.0.
            Case Else 'Enumeraciones.TipoIluminacionBase.ORTOGONAL
                Select Case TipoTrampa
                    Case Enumeraciones.TipoTrampa.MULTIPLE
                        Dim VectorCapturas As New TrampaOrbital.Capturas(-1)
                        While IteracionActual < pIteraciones AndAlso (ComplexPlugin.Norma(Z) <= pRadioEscape OrElse AlgoritmoFase)
                            Z = ComplexPlugin.Pow(Z, pExponenteZ).Sumar(vecC)

                            ' Only Z needs resetting, because no neighbour orbits exist in this
                            ' mode.
                            If ComplexPlugin.IsNotValid(Z) Then
                                Z = ComplexPlugin.Triplex.Zero
                                Exit While
                            End If

                            ' The capture bookkeeping is the same as in the DIFERENCIACION
                            ' multiple-trap branch, without the neighbour distance tracking.
                            CompruebaTrampaMulticapa(New Complex(Z.X, Z.Y), IteracionActual, VectorCapturas) ' TRAMPA

                            If pusarFormaDistancia Then
                                Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(New Complex(Z.X, Z.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                            End If

                            IteracionActual += 1

                            ' Only vecC switches to ConstanteC, since no neighbour c values exist
                            ' here.
                            If IteracionActual = IteracionC Then
                                vecC = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                            End If
                        End While

                        ' The last-iteration rules match the lit multiple-trap branch exactly.
                        If IteracionActual = pIteraciones AndAlso (CByte(auxOrigenColorUltimaIteracion) > 0) Then
                            If VectorCapturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                                Return pColorUltimaIteracion
                            End If
                        End If

                        If IteracionActual = pIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return Paleta.DameColor(IteracionActual Mod Paleta.Longitud)
                        End If

                        If EstadoColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso (IteracionActual > IteracionC) Then
                            IteracionActual = IteracionActual - IteracionC
                        End If

                        Return DameColorTrampaMulticapa(
                            VectorCapturas,
                            IteracionActual,
                            Distancia,
                            New Complex(Z.X, Z.Y),
                            Complex.Zero,
                            0.0, ' no puedes usar color de terminación si eliges algoritmo de coloración base
                            pIteraciones,
                            pAlgoritmoColoracion,
                            pColorUltimaIteracion
                        )

                    Case Enumeraciones.TipoTrampa.SIMPLE
                        Dim ColorTrampa As New PointF(-1, 0)
                        Dim PuntoTrampa As Complex
                        While IteracionActual < pIteraciones AndAlso (ComplexPlugin.Norma(Z) <= pRadioEscape OrElse AlgoritmoFase)
                            Z = ComplexPlugin.Pow(Z, pExponenteZ).Sumar(vecC)

                            If ComplexPlugin.IsNotValid(Z) Then
                                Z = ComplexPlugin.Triplex.Zero
                                Exit While
                            End If

                            ' As in the lit simple-trap branch, only the first capture and its
                            ' point are kept.
                            If ColorTrampa.X = -1 Then
                                ColorTrampa = CompruebaTrampaMonocapa(New Complex(Z.X, Z.Y), Enumeraciones.UsoTrampa.NORMAL) ' TRAMPA
                                PuntoTrampa = New Complex(Z.X, Z.Y)
                            End If

                            If pusarFormaDistancia Then
                                Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(New Complex(Z.X, Z.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                            End If

                            IteracionActual += 1

                            If IteracionActual = IteracionC Then
                                vecC = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                            End If
                        End While

                        ' The same fallback order applies: fixed colour first, then a wrapped
                        ' palette entry, then the Julia count offset.
                        If IteracionActual = pIteraciones AndAlso (CByte(auxOrigenColorUltimaIteracion) > 0) Then
                            If ColorTrampa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                                Return pColorUltimaIteracion
                            End If
                        End If

                        If IteracionActual = pIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return Paleta.DameColor(IteracionActual Mod Paleta.Longitud)
                        End If

                        If EstadoColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso (IteracionActual > IteracionC) Then
                            IteracionActual = IteracionActual - IteracionC
                        End If

                        Return DameColorTrampaMonocapa(
                            ColorTrampa,
                            IteracionActual,
                            Distancia,
                            New Complex(Z.X, Z.Y),
                            Complex.Zero,
                            0.0, ' no puedes usar color de terminación si eliges algoritmo de coloración base
                            PuntoTrampa,
                            pIteraciones,
                            pAlgoritmoColoracion,
                            pColorUltimaIteracion
                        )

                    Case Else
                        ' This is the plainest path: iterate the main orbit, optionally track trap
                        ' distance, and switch to ConstanteC at IteracionC.
                        While IteracionActual < pIteraciones AndAlso (ComplexPlugin.Norma(Z) <= pRadioEscape OrElse AlgoritmoFase)
                            Z = ComplexPlugin.Pow(Z, pExponenteZ).Sumar(vecC)

                            If ComplexPlugin.IsNotValid(Z) Then
                                Z = ComplexPlugin.Triplex.Zero
                                Exit While
                            End If

                            If pusarFormaDistancia Then
                                Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(New Complex(Z.X, Z.Y), Enumeraciones.UsoTrampa.DISTANCIA).X)
                            End If

                            IteracionActual += 1

                            If IteracionActual = IteracionC Then
                                vecC = New ComplexPlugin.Triplex(ConstanteC.Real, ConstanteC.Imaginary, 0)
                            End If
                        End While

                        ' A point that used every iteration gets the fixed colour whenever the
                        ' last-iteration source is nonzero.
                        If IteracionActual = pIteraciones AndAlso (CByte(auxOrigenColorUltimaIteracion) > 0) Then Return pColorUltimaIteracion

                        If EstadoColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso (IteracionActual > IteracionC) Then
                            IteracionActual = IteracionActual - IteracionC
                        End If

                        ' The unlit base colour is returned directly. IluminaColor is not applied
                        ' in this mode.
                        Return DameColorBase(IteracionActual, pIteraciones, pAlgoritmoColoracion, Distancia, New Complex(Z.X, Z.Y), Complex.Zero)
                End Select
        End Select
    End Function

End Class
