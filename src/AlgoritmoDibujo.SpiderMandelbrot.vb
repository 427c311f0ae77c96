' Computes the color of one point for a variant of the Mandelbrot iteration in which both the
' orbit and its parameter change. Each step does z = z^ExponenteDeZ + c and then c = c/2 + z, and
' the parameter is replaced by ConstanteJ once the step count reaches IteracionJ. The point is
' first rotated and optionally mapped to an inverse or mirror plane. One of six branches then
' runs, chosen by whether lighting uses differentiation and by the orbital trap type (multiple,
' simple or none). In the differentiation branches two neighbouring points, offset by SaltoX and
' SaltoY, are iterated in lockstep so that DameLuzRadioEscapeDif can compare the three orbits; the
' final count, trap data and distances then go to the shared coloring helpers of AlgoritmoDibujo.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo : Implements IDisposable


#Region "Variables privadas"

#End Region

    ''' <summary>
    ''' Calcula el color de un punto del conjunto
    ''' </summary>
    ''' <param name="Punto">Punto que se desea calcular</param>
    ''' <param name="SaltoX">Salto que ha habido en las X desde el punto anterior al actual</param>
    ''' <param name="SaltoY">Se utiliza para calcular la luz utilizando el modo de diferenciación </param>
    Friend Function SPIDERM(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color

        ' Para optimizar procesamiento
        Dim PlanoActual As Enumeraciones.TipoPlano = Parametros.Plano
        Dim C_Const_ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim C_Const_IteracionesJ As Integer = Parametros.IteracionJ
        Dim C_Const_ConstanteJ As Complex = Parametros.ConstanteJ
        Dim C_Const_ColoracionJ As Enumeraciones.EstadosColoracionJ =
                Parametros.ColoracionJ

        Dim TieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim ExponenteZ As Double = Parametros.ExponenteDeZ
        Dim RadioEscape2 As Double = Parametros.auxRadioEscape2
        Dim UsarFormaDist As Boolean = Parametros.auxUsarFormaDistancia
        Dim UsarFormaEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' With phase portrait coloring the escape part of every loop condition is always true, so
        ' orbits stop only at the iteration limit or on an invalid value.
        Dim RetratoDeFase As Boolean = (Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)

        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal

        Dim Rotacion As Double = Parametros.Rotacion
        Dim IluminacionCantidad As Enumeraciones.TipoIluminacionBase =
            Parametros.ModoIluminacion
        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        Dim IteracionActual As Integer = 0
        ' The minimum trap distance starts at the last palette index, e.g. 255 for a 256-entry
        ' palette, so Math.Min with distance trap results can only lower it. If UsarFormaDist is
        ' off, this value reaches the colorers unchanged unless the escape shape overwrites it
        ' afterwards.
        Dim MinLongitud As Double = (Paleta.Longitud - 1)
        ' Holds the orbit value from before the latest step; only the differentiation branches
        ' read it, after the loop, when the escape shape is used.
        Dim ZAnterior As Complex = Complex.Zero

        Dim SPIDER, SPIDER2 As Complex

        Dim punto_rotado As Complex

        ' The rotation is applied before the plane transform, and the neighbour points below
        ' follow the same order, so that they differ from this point only by the pixel offset.
        punto_rotado = ComplexPlugin.Rotar(Punto, Rotacion)


        If PlanoActual = Enumeraciones.TipoPlano.INVERSO Then

            ' The inverse plane replaces the point with 1/p, so the region near the origin and the
            ' region far from it swap places.
            punto_rotado = Complex.Reciprocal(punto_rotado)
        ElseIf PlanoActual = Enumeraciones.TipoPlano.MIRROR Then

            Dim zpr As Complex = Complex.Reciprocal(punto_rotado)

            ' The mirror plane adds the point to its reciprocal, e.g. p = 2 becomes 2 + 0.5 = 2.5,
            ' so p and 1/p land on the same value.
            punto_rotado = zpr + punto_rotado
        End If

        ' The orbit starts at the transformed point rather than at zero, and punto_rotado doubles
        ' as the parameter c that changes on every step.
        SPIDER = punto_rotado

        If IluminacionCantidad = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then  ' Guardado el cálculo anterior para la diferenciación

            ' Punto + SaltoX widens SaltoX to a complex value with zero imaginary part, so this
            ' neighbour moves only along the real axis, while PuntoDifY moves only along the
            ' imaginary axis; both shifts apply to the unrotated Punto.
            Dim PuntoDifX As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            Dim PuntoDifY As Complex = ComplexPlugin.Rotar(Punto + New Complex(0.0, SaltoY), Rotacion)

            If PlanoActual = Enumeraciones.TipoPlano.INVERSO Then

                PuntoDifX = Complex.Reciprocal(PuntoDifX)
                PuntoDifY = Complex.Reciprocal(PuntoDifY)

            ElseIf PlanoActual = Enumeraciones.TipoPlano.MIRROR Then

                Dim zxr As Complex = Complex.Reciprocal(PuntoDifX)
                Dim zyr As Complex = Complex.Reciprocal(PuntoDifY)

                PuntoDifX = zxr + PuntoDifX
                PuntoDifY = zyr + PuntoDifY


            End If


            ' Each neighbour orbit starts at its own transformed point, in the same way SPIDER
            ' starts at punto_rotado.
            SPIDER2 = PuntoDifX

            Dim SPIDER3 As Complex = PuntoDifY

            ' Values of the neighbour orbits from one step back; they are read after the loop only
            ' when the escape shape is in use.
            Dim SPIDER2ANT As Complex = Complex.Zero   ' Calculos anteriores
            Dim SPIDER3ANT As Complex = Complex.Zero

            ' Each neighbour keeps its own minimum distance, starting from the same palette-based
            ' cap as the main orbit.
            Dim MinLongitud2 As Double = MinLongitud
            Dim MinLongitud3 As Double = MinLongitud


            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then

                ' Collects trap hits over the whole orbit; CompruebaTrampaMulticapa adds to it on
                ' each step, and NumeroCapturas is checked afterwards.
                Dim capturas As New TrampaOrbital.Capturas(-1)

                ' AndAlso binds tighter than OrElse, so the loop runs while under the limit and
                ' either (no escape shape and Norma of the orbit is at most RadioEscape2), or the
                ' escape trap still returns X > -1, or RetratoDeFase is set. The same condition is
                ' repeated in all six branches.
                Do While IteracionActual < Iteraciones AndAlso (Not UsarFormaEscape AndAlso
                        ComplexPlugin.Norma(SPIDER) <= RadioEscape2 OrElse
                        (UsarFormaEscape AndAlso
                        CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoDeFase))

                    ' Saved before the step so that, after the loop, the value preceding the final
                    ' one is still available.
                    ZAnterior = SPIDER
                    SPIDER = Complex.Pow(SPIDER, ExponenteZ) + punto_rotado

                    ' When ComplexPlugin.IsNotValid flags the result, the three orbits and their
                    ' previous values are zeroed before leaving. The coloring below then works
                    ' with zeros, while IteracionActual keeps the number of completed steps, not
                    ' counting this one.
                    If ComplexPlugin.IsNotValid(SPIDER) Then

                        SPIDER = Complex.Zero
                        SPIDER2 = Complex.Zero
                        SPIDER3 = Complex.Zero
                        ZAnterior = Complex.Zero
                        SPIDER2ANT = Complex.Zero
                        SPIDER3ANT = Complex.Zero
                        Exit Do

                    End If


                    ' The neighbour orbits are stepped only after the main orbit passed the
                    ' validity test; the neighbours themselves are never tested.
                    SPIDER2ANT = SPIDER2
                    SPIDER3ANT = SPIDER3

                    SPIDER2 = Complex.Pow(SPIDER2, ExponenteZ) + PuntoDifX
                    SPIDER3 = Complex.Pow(SPIDER3, ExponenteZ) + PuntoDifY

                    ' The iteration index is passed before it is incremented, so the first step is
                    ' reported as 0.
                    CompruebaTrampaMulticapa(SPIDER, IteracionActual, capturas)

                    If UsarFormaDist Then

                        ' Each orbit is measured against the distance trap separately, so the
                        ' three minima can differ and feed the lighting difference.
                        MinLongitud = Math.Min(MinLongitud, CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        MinLongitud2 = Math.Min(MinLongitud2, CompruebaTrampaMonocapa(SPIDER2, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        MinLongitud3 = Math.Min(MinLongitud3, CompruebaTrampaMonocapa(SPIDER3, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    IteracionActual += 1

                    ' The count is compared after incrementing, so the swap happens once step
                    ' IteracionJ has completed. An IteracionJ of 0 or less, or one above
                    ' Iteraciones, never triggers it. All three parameters receive the same
                    ' ConstanteJ, so afterwards the neighbours differ only through their orbits.
                    If IteracionActual = C_Const_IteracionesJ Then

                        punto_rotado = C_Const_ConstanteJ
                        PuntoDifX = C_Const_ConstanteJ
                        PuntoDifY = C_Const_ConstanteJ


                    End If

                    ' This update also runs on the swap step, so with IteracionJ = 5 the parameter
                    ' for step 6 is ConstanteJ/2 + z5, not ConstanteJ itself.
                    punto_rotado = punto_rotado / 2 + SPIDER
                    PuntoDifX = PuntoDifX / 2 + SPIDER2
                    PuntoDifY = PuntoDifY / 2 + SPIDER3
                Loop

                'DIBUJO

                'color dentro del conjunto:
                If IteracionActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                    ' A point that used all iterations gets ColorUltimaIteracion when
                    ' auxOrigenColorUltimaIteracion is positive and either nothing was captured or
                    ' the position is SOBRE_TRAMPA. Otherwise it falls through to trap coloring.
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return C_Const_ColorUltimaIteracion
                    End If

                End If

                ' With SOBRE_TRAMPA this is reachable only when auxOrigenColorUltimaIteracion is
                ' not positive, because that case already returned above. The count wraps around
                ' the palette, e.g. 300 iterations on a 256-entry palette picks entry 44.
                If IteracionActual = Iteraciones AndAlso auxPosicionUltimaIteracion =
                    Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return Paleta.DameColor(IteracionActual Mod Paleta.Longitud)
                End If

                If C_Const_ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then

                    ' With J coloring the count is measured from the switch to ConstanteJ, e.g. 30
                    ' steps with IteracionJ = 10 color as 20. Counts at or below IteracionJ stay
                    ' unchanged.
                    If IteracionActual > C_Const_IteracionesJ Then
                        IteracionActual -= C_Const_IteracionesJ
                    End If
                End If


                If UsarFormaEscape Then

                    ' With the escape shape the accumulated distances are replaced by the
                    ' escape-trap result for the values one step before the end. When the loop
                    ' stops by escape, the final value is the one the escape test rejected. After
                    ' an invalid value these previous values are all zero.
                    MinLongitud = CompruebaTrampaMonocapa(ZAnterior, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinLongitud2 = CompruebaTrampaMonocapa(SPIDER2ANT, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinLongitud3 = CompruebaTrampaMonocapa(SPIDER3ANT, Enumeraciones.UsoTrampa.ESCAPE).X



                End If


                ' The multiple-trap colorer receives the main orbit's data plus a light value from
                ' DameLuzRadioEscapeDif, which gets all three orbits and their three distances.
                ' Complex.Zero fills the fifth argument in every branch.
                Return DameColorTrampaMulticapa(capturas, IteracionActual, MinLongitud, SPIDER, Complex.Zero,
                                        DameLuzRadioEscapeDif(IteracionActual, MinLongitud, MinLongitud2, MinLongitud3, SPIDER, SPIDER2, SPIDER3, Iteraciones),
                                        Iteraciones,
                                        Coloracion,
                                        C_Const_ColorUltimaIteracion)

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then

                ' X = -1 means no capture yet; the trap is queried on each step until it returns a
                ' different X, and then it is never queried again.
                Dim ResultadoTrampa As New PointF(-1.0F, 0.0F)
                ' Receives the orbit value that was checked against the trap and is passed to the
                ' simple-trap colorer.
                Dim ZUltimoValor As Complex

                Do While IteracionActual < Iteraciones AndAlso (Not UsarFormaEscape AndAlso
                        ComplexPlugin.Norma(SPIDER) <= RadioEscape2 OrElse
                        (UsarFormaEscape AndAlso
                        CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoDeFase))

                    ZAnterior = SPIDER
                    SPIDER = Complex.Pow(SPIDER, ExponenteZ) + punto_rotado

                    If ComplexPlugin.IsNotValid(SPIDER) Then

                        SPIDER = Complex.Zero
                        SPIDER2 = Complex.Zero
                        SPIDER3 = Complex.Zero
                        ZAnterior = Complex.Zero
                        SPIDER2ANT = Complex.Zero
                        SPIDER3ANT = Complex.Zero
                        Exit Do

                    End If


                    SPIDER2ANT = SPIDER2
                    SPIDER3ANT = SPIDER3

                    SPIDER2 = Complex.Pow(SPIDER2, ExponenteZ) + PuntoDifX
                    SPIDER3 = Complex.Pow(SPIDER3, ExponenteZ) + PuntoDifY

                    ' While nothing is captured, ZUltimoValor follows the orbit, so it ends as the
                    ' capturing value, or as the last checked value if nothing was ever caught.
                    If ResultadoTrampa.X = -1 Then

                        ResultadoTrampa =
                            CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.NORMAL)
                        ZUltimoValor = SPIDER
                    End If


                    If UsarFormaDist Then

                        MinLongitud = Math.Min(MinLongitud, CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        MinLongitud2 = Math.Min(MinLongitud2, CompruebaTrampaMonocapa(SPIDER2, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        MinLongitud3 = Math.Min(MinLongitud3, CompruebaTrampaMonocapa(SPIDER3, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    IteracionActual += 1

                    If IteracionActual = C_Const_IteracionesJ Then

                        punto_rotado = C_Const_ConstanteJ
                        PuntoDifX = C_Const_ConstanteJ
                        PuntoDifY = C_Const_ConstanteJ

                    End If

                    punto_rotado = punto_rotado / 2 + SPIDER
                    PuntoDifX = PuntoDifX / 2 + SPIDER2
                    PuntoDifY = PuntoDifY / 2 + SPIDER3
                Loop

                'DIBUJO

                'color dentro del conjunto:
                If IteracionActual = Iteraciones AndAlso
                    auxOrigenColorUltimaIteracion > 0 Then                  ' "Conjunto"

                    ' A point that used all iterations takes ColorUltimaIteracion when
                    ' auxOrigenColorUltimaIteracion is positive and either no capture happened or
                    ' the position is SOBRE_TRAMPA.
                    If ResultadoTrampa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return C_Const_ColorUltimaIteracion
                    End If
                End If

                If IteracionActual = Iteraciones AndAlso
                    auxPosicionUltimaIteracion =
                    Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return Paleta.DameColor(IteracionActual Mod Paleta.Longitud)
                End If

                If C_Const_ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then

                    If IteracionActual > C_Const_IteracionesJ Then
                        IteracionActual -= C_Const_IteracionesJ
                    End If
                End If

                If UsarFormaEscape Then

                    MinLongitud = CompruebaTrampaMonocapa(ZAnterior, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinLongitud2 = CompruebaTrampaMonocapa(SPIDER2ANT, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinLongitud3 = CompruebaTrampaMonocapa(SPIDER3ANT, Enumeraciones.UsoTrampa.ESCAPE).X

                End If

                ' Unlike the multiple-trap call, the first captured trap result and the orbit
                ' value at capture are passed along with the light value.
                Return DameColorTrampaMonocapa(ResultadoTrampa, IteracionActual,
                                            MinLongitud, SPIDER, Complex.Zero,
                                        DameLuzRadioEscapeDif(IteracionActual, MinLongitud,
                                    MinLongitud2, MinLongitud3, SPIDER, SPIDER2,
                                    SPIDER3, Iteraciones),
                                        ZUltimoValor,
                                        Iteraciones,
                                        Coloracion,
                                        C_Const_ColorUltimaIteracion)

            Else

                Do While IteracionActual < Iteraciones AndAlso (Not UsarFormaEscape AndAlso
                        ComplexPlugin.Norma(SPIDER) <= RadioEscape2 OrElse
                        (UsarFormaEscape AndAlso
                        CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoDeFase))

                    ZAnterior = SPIDER
                    SPIDER = Complex.Pow(SPIDER, ExponenteZ) + punto_rotado

                    If ComplexPlugin.IsNotValid(SPIDER) Then

                        SPIDER = Complex.Zero
                        SPIDER2 = Complex.Zero
                        SPIDER3 = Complex.Zero
                        ZAnterior = Complex.Zero
                        SPIDER2ANT = Complex.Zero
                        SPIDER3ANT = Complex.Zero
                        Exit Do

                    End If


                    SPIDER2ANT = SPIDER2
                    SPIDER3ANT = SPIDER3

                    SPIDER2 = Complex.Pow(SPIDER2, ExponenteZ) + PuntoDifX
                    SPIDER3 = Complex.Pow(SPIDER3, ExponenteZ) + PuntoDifY


                    If UsarFormaDist Then

                        MinLongitud = Math.Min(MinLongitud, CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        MinLongitud2 = Math.Min(MinLongitud2, CompruebaTrampaMonocapa(SPIDER2, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        MinLongitud3 = Math.Min(MinLongitud3, CompruebaTrampaMonocapa(SPIDER3, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    IteracionActual += 1

                    If IteracionActual = C_Const_IteracionesJ Then

                        punto_rotado = C_Const_ConstanteJ
                        PuntoDifX = C_Const_ConstanteJ
                        PuntoDifY = C_Const_ConstanteJ

                    End If

                    punto_rotado = punto_rotado / 2 + SPIDER
                    PuntoDifX = PuntoDifX / 2 + SPIDER2
                    PuntoDifY = PuntoDifY / 2 + SPIDER3
                Loop

                'DIBUJO

                'color dentro del conjunto:
                If IteracionActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                    ' Without traps, every point that used all iterations takes
                    ' ColorUltimaIteracion when auxOrigenColorUltimaIteracion is positive. There
                    ' is no SOBRE_TRAMPA palette case in this branch.
                    Return C_Const_ColorUltimaIteracion
                End If

                If C_Const_ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then

                    If IteracionActual > C_Const_IteracionesJ Then
                        IteracionActual -= C_Const_IteracionesJ
                    End If
                End If

                If UsarFormaEscape Then

                    MinLongitud = CompruebaTrampaMonocapa(ZAnterior, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinLongitud2 = CompruebaTrampaMonocapa(SPIDER2ANT, Enumeraciones.UsoTrampa.ESCAPE).X
                    MinLongitud3 = CompruebaTrampaMonocapa(SPIDER3ANT, Enumeraciones.UsoTrampa.ESCAPE).X

                End If

                Dim Color As Color

                ' The base color comes from the main orbit alone; the neighbour orbits affect only
                ' the lighting applied next.
                Color = DameColorBase(IteracionActual, Iteraciones,
                                                Coloracion, MinLongitud,
                                                SPIDER, Complex.Zero)


                ' Lighting from the three orbits is applied to the base color here. In the
                ' matching branch without differentiation the base color is returned as is.
                Return IluminaColor(Color, DameLuzRadioEscapeDif(IteracionActual,
                                                MinLongitud, MinLongitud2, MinLongitud3, SPIDER, SPIDER2, SPIDER3, Iteraciones))

            End If
        Else

            ' Without differentiation only the main orbit is iterated. ZAnterior and the neighbour
            ' values are not tracked, so UsarFormaEscape affects only the loop condition, not
            ' MinLongitud.
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then

                Dim capturas As New TrampaOrbital.Capturas(-1)

                Do While IteracionActual < Iteraciones AndAlso (Not UsarFormaEscape AndAlso
                        ComplexPlugin.Norma(SPIDER) <= RadioEscape2 OrElse
                        (UsarFormaEscape AndAlso
                        CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoDeFase))

                    SPIDER = Complex.Pow(SPIDER, ExponenteZ) + punto_rotado

                    If ComplexPlugin.IsNotValid(SPIDER) Then

                        ' Only the main orbit exists here, so only it is reset before leaving;
                        ' IteracionActual keeps the count of completed steps.
                        SPIDER = Complex.Zero

                        Exit Do

                    End If

                    ' Same capture collection as in the differentiation branch, with the index
                    ' passed before the increment.
                    CompruebaTrampaMulticapa(SPIDER, IteracionActual, capturas)

                    If UsarFormaDist Then

                        MinLongitud = Math.Min(MinLongitud, CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    IteracionActual += 1

                    ' Same switch rule as above: it happens after step IteracionJ and never fires
                    ' for values of 0 or less.
                    If IteracionActual = C_Const_IteracionesJ Then

                        punto_rotado = C_Const_ConstanteJ

                    End If

                    punto_rotado = punto_rotado / 2 + SPIDER
                Loop

                'DIBUJO

                'color dentro del conjunto:
                If IteracionActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                    ' Same in-set rule as the differentiation branch: ColorUltimaIteracion unless
                    ' the orbit was captured and the position is not SOBRE_TRAMPA.
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return C_Const_ColorUltimaIteracion
                    End If

                End If

                If IteracionActual = Iteraciones AndAlso auxPosicionUltimaIteracion =
                    Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    ' Count wraps around the palette length, as in the differentiation branch.
                    Return Paleta.DameColor(IteracionActual Mod Paleta.Longitud)
                End If

                If C_Const_ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then

                    If IteracionActual > C_Const_IteracionesJ Then
                        IteracionActual -= C_Const_IteracionesJ
                    End If
                End If

                ' Lighting is passed as 0.0 because there are no neighbour orbits to compare in
                ' this branch.
                Return DameColorTrampaMulticapa(capturas, IteracionActual, MinLongitud, SPIDER, Complex.Zero,
                                                0.0,
                                                Iteraciones,
                                                Coloracion,
                                                C_Const_ColorUltimaIteracion)

            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then

                Dim ResultadoTrampa As New PointF(-1.0F, 0.0F)
                Dim ZUltimoValor As Complex

                Do While IteracionActual < Iteraciones AndAlso (Not UsarFormaEscape AndAlso
                        ComplexPlugin.Norma(SPIDER) <= RadioEscape2 OrElse
                        (UsarFormaEscape AndAlso
                        CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoDeFase))

                    SPIDER = Complex.Pow(SPIDER, ExponenteZ) + punto_rotado

                    If ComplexPlugin.IsNotValid(SPIDER) Then

                        SPIDER = Complex.Zero

                        Exit Do

                    End If


                    ' The first capture is recorded once; until then ZUltimoValor tracks each
                    ' checked orbit value.
                    If ResultadoTrampa.X = -1 Then

                        ResultadoTrampa =
                            CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.NORMAL)
                        ZUltimoValor = SPIDER
                    End If


                    If UsarFormaDist Then

                        MinLongitud = Math.Min(MinLongitud, CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    IteracionActual += 1

                    If IteracionActual = C_Const_IteracionesJ Then

                        punto_rotado = C_Const_ConstanteJ

                    End If

                    punto_rotado = punto_rotado / 2 + SPIDER
                Loop

                'DIBUJO

                'color dentro del conjunto:
                If IteracionActual = Iteraciones AndAlso
                    auxOrigenColorUltimaIteracion > 0 Then                  ' "Conjunto"

                    ' Points with no capture, or with the SOBRE_TRAMPA position, take the in-set
                    ' color when auxOrigenColorUltimaIteracion is positive.
                    If ResultadoTrampa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                        Return C_Const_ColorUltimaIteracion
                    End If
                End If

                If IteracionActual = Iteraciones AndAlso
                    auxPosicionUltimaIteracion =
                    Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    ' Reachable only when auxOrigenColorUltimaIteracion is not positive; the count
                    ' wraps around the palette.
                    Return Paleta.DameColor(IteracionActual Mod Paleta.Longitud)
                End If

                If C_Const_ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then

                    If IteracionActual > C_Const_IteracionesJ Then
                        IteracionActual -= C_Const_IteracionesJ
                    End If
                End If

                ' Same call as the differentiation simple-trap branch, but with a light value of
                ' 0.0 and a MinLongitud never replaced by the escape shape.
                Return DameColorTrampaMonocapa(ResultadoTrampa, IteracionActual,
                                            MinLongitud, SPIDER, Complex.Zero,
                                        0.0,
                                        ZUltimoValor,
                                        Iteraciones,
                                        Coloracion,
                                        C_Const_ColorUltimaIteracion)

            Else

                Do While IteracionActual < Iteraciones AndAlso (Not UsarFormaEscape AndAlso
                        ComplexPlugin.Norma(SPIDER) <= RadioEscape2 OrElse
                        (UsarFormaEscape AndAlso
                        CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoDeFase))


                    SPIDER = Complex.Pow(SPIDER, ExponenteZ) + punto_rotado

                    If ComplexPlugin.IsNotValid(SPIDER) Then

                        SPIDER = Complex.Zero

                        Exit Do

                    End If


                    If UsarFormaDist Then

                        MinLongitud = Math.Min(MinLongitud, CompruebaTrampaMonocapa(SPIDER, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    IteracionActual += 1

                    If IteracionActual = C_Const_IteracionesJ Then

                        punto_rotado = C_Const_ConstanteJ

                    End If

                    ' The parameter update is identical to the other branches: halve the current
                    ' parameter and add the newest orbit value.
                    punto_rotado = punto_rotado / 2 + SPIDER
                Loop

                'DIBUJO

                'color dentro del conjunto:
                If IteracionActual = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                    ' Points that used all iterations take the in-set color when
                    ' auxOrigenColorUltimaIteracion is positive, regardless of trap settings.
                    Return C_Const_ColorUltimaIteracion
                End If

                If C_Const_ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO Then

                    If IteracionActual > C_Const_IteracionesJ Then
                        IteracionActual -= C_Const_IteracionesJ
                    End If
                End If

                ' The base color is returned without an IluminaColor call, since no lighting value
                ' is computed without differentiation.
                Return DameColorBase(IteracionActual, Iteraciones,
                                                Coloracion, MinLongitud,
                                                SPIDER, Complex.Zero)

            End If

        End If

    End Function

End Class
