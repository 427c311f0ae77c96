' Colours one pixel of a Nova-type fractal, in which the pixel's complex position is added as a
' constant to a Newton step for Z^Grado − 1 that carries a second-derivative correction scaled by
' ConstanteR. NOVAMC reads all settings from Parametros and maps the pixel through rotation and
' the chosen plane. It then iterates until the step's norm falls below Tolerancia or the iteration
' limit is reached, and hands the count, the last two steps and any trap data to the class's
' colouring helpers. Six nearly identical loops are chosen by two switches: differentiation
' lighting, which also iterates the points one SaltoX and one SaltoY away to feed
' DameLuzToleranciaDif, and the orbit-trap type (multiple, simple or none). A change to the step
' formula, the J switch or the last-iteration rules has to be repeated in every loop to keep the
' variants consistent.
Partial Friend Class AlgoritmoDibujo : Implements IDisposable

#Region "COLOR NOVA"

    ''' <summary>
    ''' Returns the colour for Punto. SaltoX and SaltoY are the offsets to the neighbouring samples
    ''' and are read only when differentiation lighting is on. The colour comes either from an early
    ''' return for orbits that hit the limit or from the trap or base colouring helpers.
    ''' </summary>
    Friend Function NOVAMC(Punto As Numerics.Complex, SaltoX As Double, SaltoY As Double) As Color
        Dim Plano = Parametros.Plano
        Dim ColorUltimaIteracion = Parametros.ColorUltimaIteracion
        Dim IteracionJ = Parametros.IteracionJ
        Dim ConstanteJ = Parametros.ConstanteJ
        Dim ColoracionJ = Parametros.ColoracionJ
        Dim ActivarTransparencia = Parametros.TrampaOrbital.TieneTransparencia
        Dim usaFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim Grado = Parametros.ExponenteDeZ
        Dim Coloracion = Parametros.Coloracion
        ' Phase-portrait colouring bypasses the tolerance test in every loop, so such pixels
        ' iterate until Iteraciones or until an invalid step.
        Dim ColoracionRetratoFase As Boolean = (Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
        Dim Iteraciones = Parametros.Iteraciones
        Dim Paleta = Parametros.PaletaPrincipal
        Dim Rotacion = Parametros.Rotacion
        ' Z starts from the configured initial value, not from the pixel; the pixel enters only
        ' through the constant zR.
        Dim Z = Parametros.ZInicial
        Dim IluminacionBase = Parametros.ModoIluminacion
        Dim Tolerancia = Parametros.Tolerancia
        Dim TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        ' ConstanteR scales the second-derivative term; at 0 each step reduces to zO/df + zR, a
        ' plain Newton quotient plus the point constant.
        Dim Relajacion = Parametros.ConstanteR

        Dim i = 0I
        ' Distancia starts at the last palette index, e.g. 255 for a 256-entry palette, and is
        ' only ever lowered through Math.Min, so an orbit that never comes closer keeps that
        ' ceiling.
        Dim Distancia As Double = Paleta.Longitud - 1

        ' Rotation is applied before the plane mapping, and the differentiation neighbours repeat
        ' both steps in the same order so all three points share one transform.
        Dim zR = ComplexPlugin.Rotar(Punto, Rotacion)
        ' BK holds the latest step. Starting it at 1 makes the first loop test compare Norma(1)
        ' with Tolerancia, so a larger tolerance skips iteration and leaves i at 0 unless phase
        ' portrait is on.
        Dim BK As Numerics.Complex = New Numerics.Complex(1.0#, 0.0#)
        Dim zO, df, ddf As Numerics.Complex
        ' zOR keeps the step from the previous iteration; it is copied before BK is recomputed so
        ' the colouring receives both the last and the one-before-last steps.
        Dim zOR = New Numerics.Complex(1.0#, 0.0#)

        ' INVERSO uses 1/z and MIRROR uses 1/z + z; any other plane keeps the rotated point. For z
        ' = 2, INVERSO gives 0.5 and MIRROR gives 2.5.
        Select Case Plano
            Case Enumeraciones.TipoPlano.INVERSO
                zR = Numerics.Complex.Reciprocal(zR)
            Case Enumeraciones.TipoPlano.MIRROR
                zR = Numerics.Complex.Reciprocal(zR) + zR
        End Select

        'LUZ DIFERENCIACION
        If IluminacionBase = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then
            ' The neighbour orbits start from the same initial Z as the main one, so they differ
            ' only by their constants zR_X and zR_Y.
            Dim Z_X As Numerics.Complex = Z, Z_Y As Numerics.Complex = Z
            ' Adding the Double SaltoX shifts the real part; the Y neighbour builds a purely
            ' imaginary offset for its shift.
            Dim zR_X As Numerics.Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            Dim zR_Y As Numerics.Complex = ComplexPlugin.Rotar(Punto + New Numerics.Complex(0.0#, SaltoY), Rotacion)

            Select Case Plano
                Case Enumeraciones.TipoPlano.INVERSO
                    zR_X = Numerics.Complex.Reciprocal(zR_X)
                    zR_Y = Numerics.Complex.Reciprocal(zR_Y)
                Case Enumeraciones.TipoPlano.MIRROR
                    zR_X = Numerics.Complex.Reciprocal(zR_X) + zR_X
                    zR_Y = Numerics.Complex.Reciprocal(zR_Y) + zR_Y
            End Select

            Dim BK_X As Numerics.Complex = New Numerics.Complex(1.0#, 0.0#)
            Dim BK_Y As Numerics.Complex = New Numerics.Complex(1.0#, 0.0#)
            Dim zO_X, zO_Y, df_X, df_Y, ddf_X, ddf_Y As Numerics.Complex
            ' BKR_X and BKR_Y play the role of zOR for the neighbour orbits and are passed with it
            ' to DameLuzToleranciaDif.
            Dim BKR_X As Numerics.Complex = New Numerics.Complex(1.0#, 0.0#)
            Dim BKR_Y As Numerics.Complex = New Numerics.Complex(1.0#, 0.0#)

            ' Each neighbour keeps its own minimum trap distance, starting from the same
            ' palette-based ceiling as Distancia.
            Dim DistanciaMedia_X As Double = Distancia
            Dim DistanciaMedia_Y As Double = Distancia

            Select Case TipoTrampa
                Case Enumeraciones.TipoTrampa.MULTIPLE
                    ' Capturas gathers trap hits from every iteration through
                    ' CompruebaTrampaMulticapa and is then handed to DameColorTrampaMulticapa.
                    Dim Capturas = New TrampaOrbital.Capturas(-1)

                    ' Only the main orbit's step decides when to stop; the neighbours advance the
                    ' same number of times whatever their own steps are. The loop ends on a small
                    ' step, on reaching Iteraciones, or on an invalid step.
                    While i < Iteraciones AndAlso (ComplexPlugin.Norma(BK) >= Tolerancia OrElse ColoracionRetratoFase)
                        zOR = BK
                        BKR_X = BK_X
                        BKR_Y = BK_Y

                        ' zO is Z^Grado − 1, df its derivative Grado·Z^(Grado−1) and ddf its
                        ' second derivative Grado(Grado−1)·Z^(Grado−2). For Grado 3 and Z = 2 this
                        ' gives zO = 7, df = 12 and ddf = 12.
                        zO = Numerics.Complex.Pow(Z, Grado) - Numerics.Complex.One
                        df = Numerics.Complex.Pow(Z, Grado - 1) * Grado
                        ddf = Numerics.Complex.Pow(Z, Grado - 2) * (Grado * (Grado - 1))
                        ' The step is the Newton quotient zO/df minus zO²·ddf/(2·df³) scaled by
                        ' Relajacion, plus the point constant. Continuing with Grado 3, Z = 2 and
                        ' Relajacion 1: 7/12 ≈ 0.5833 minus 588/3456 ≈ 0.1701 gives about 0.4132 +
                        ' zR, and Z then becomes about 1.5868 − zR.
                        BK = zO / df - Numerics.Complex.Pow(zO, 2) * ddf / (2 * Numerics.Complex.Pow(df, 3)) * Relajacion + zR

                        ' On an invalid step BK is zeroed before leaving. Z keeps its previous
                        ' value, i is not incremented, and the colouring receives a zero last step
                        ' in place of the invalid one.
                        If ComplexPlugin.IsNotValid(BK) Then
                            BK = Numerics.Complex.Zero
                            Exit While
                        End If

                        ' Z is updated before the trap and distance checks of this iteration, so
                        ' those checks see the new point.
                        Z -= BK

                        ' The X and Y neighbours repeat the same formula with their own Z and
                        ' constant; their steps are not validity-checked and do not affect the
                        ' loop test.
                        zO_X = Numerics.Complex.Pow(Z_X, Grado) - Numerics.Complex.One
                        df_X = Numerics.Complex.Pow(Z_X, Grado - 1) * Grado
                        ddf_X = Numerics.Complex.Pow(Z_X, Grado - 2) * (Grado * (Grado - 1))
                        BK_X = zO_X / df_X - Numerics.Complex.Pow(zO_X, 2) * ddf_X / (2 * Numerics.Complex.Pow(df_X, 3)) * Relajacion + zR_X

                        Z_X -= BK_X

                        zO_Y = Numerics.Complex.Pow(Z_Y, Grado) - Numerics.Complex.One
                        df_Y = Numerics.Complex.Pow(Z_Y, Grado - 1) * Grado
                        ddf_Y = Numerics.Complex.Pow(Z_Y, Grado - 2) * (Grado * (Grado - 1))
                        BK_Y = zO_Y / df_Y - Numerics.Complex.Pow(zO_Y, 2) * ddf_Y / (2 * Numerics.Complex.Pow(df_Y, 3)) * Relajacion + zR_Y

                        Z_Y -= BK_Y

                        'CAPTURA DESDE TODAS LAS ITERACIONES-------------------------------------------------------------------------------
                        CompruebaTrampaMulticapa(Z, i, Capturas)

                        'DISTANCIA BASICA
                        If usaFormaDistancia Then
                            ' Distance uses the X component of the point returned in DISTANCIA
                            ' mode and keeps the smallest value seen over all iterations,
                            ' separately for the main orbit and each neighbour.
                            Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            DistanciaMedia_X = Math.Min(DistanciaMedia_X, CompruebaTrampaMonocapa(Z_X, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            DistanciaMedia_Y = Math.Min(DistanciaMedia_Y, CompruebaTrampaMonocapa(Z_Y, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If
                        '------------------------------------------------------------
                        i += 1

                        'Tras Iteracion J-------------------------------------------------------------------------
                        If i = IteracionJ Then
                            ' From iteration IteracionJ on, the constant of all three orbits
                            ' switches from the pixel-based value to ConstanteJ. The check follows
                            ' i += 1, so with IteracionJ = 20 the first 20 steps use the pixel; 0
                            ' or a value above Iteraciones never switches.
                            zR = ConstanteJ
                            zR_X = ConstanteJ
                            zR_Y = ConstanteJ
                        End If
                        'Tras Iteracion J------------------------------------------------------------------------

                    End While

                    ' This applies only when the iteration limit was reached, meaning the orbit
                    ' did not converge and no step was rejected. The test relies on POR_DEFECTO being
                    ' the lowest value of the enumeration. With multiple traps, an orbit with
                    ' captures keeps its trap colour unless the position is SOBRE_TRAMPA.
                    If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then
                        If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    ' Reached with SOBRE_TRAMPA only when the colour source is not above
                    ' POR_DEFECTO, since the other sources already returned. The palette index
                    ' wraps: 300 iterations with a 256-colour palette pick entry 44.
                    If i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Paleta.DameColor(i Mod Paleta.Longitud)
                    End If

                    ' With J colouring on, counts past the switch become relative to it: leaving
                    ' at i = 35 with IteracionJ 20 colours as 15, while i equal to IteracionJ is
                    ' left unchanged.
                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                        i -= IteracionJ
                    End If

                    'LUZ CON DIFERENCIACION PRECISION 1
                    Return DameColorTrampaMulticapa(Capturas, i, Distancia, BK, zOR, DameLuzToleranciaDif(i, Distancia, DistanciaMedia_X, DistanciaMedia_Y, Z, Z_X, Z_Y, zOR, BKR_X, BKR_Y, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)

                Case Enumeraciones.TipoTrampa.SIMPLE
                    ' PuntoTrampa.X = -1 means no capture yet. While it stays -1 the trap is
                    ' tested each iteration; once it changes, the trap point and zTrampa stay
                    ' fixed for the rest of the orbit.
                    Dim PuntoTrampa As PointF = New PointF(-1, 0)
                    Dim zTrampa As Numerics.Complex

                    While i < Iteraciones AndAlso (ComplexPlugin.Norma(BK) >= Tolerancia OrElse ColoracionRetratoFase)
                        zOR = BK
                        BKR_X = BK_X
                        BKR_Y = BK_Y

                        zO = Numerics.Complex.Pow(Z, Grado) - Numerics.Complex.One
                        df = Numerics.Complex.Pow(Z, Grado - 1) * Grado
                        ddf = Numerics.Complex.Pow(Z, Grado - 2) * (Grado * (Grado - 1))
                        BK = zO / df - Numerics.Complex.Pow(zO, 2) * ddf / (2 * Numerics.Complex.Pow(df, 3)) * Relajacion + zR

                        If ComplexPlugin.IsNotValid(BK) Then
                            BK = Numerics.Complex.Zero
                            Exit While
                        End If

                        Z -= BK

                        zO_X = Numerics.Complex.Pow(Z_X, Grado) - Numerics.Complex.One
                        df_X = Numerics.Complex.Pow(Z_X, Grado - 1) * Grado
                        ddf_X = Numerics.Complex.Pow(Z_X, Grado - 2) * (Grado * (Grado - 1))
                        BK_X = zO_X / df_X - Numerics.Complex.Pow(zO_X, 2) * ddf_X / (2 * Numerics.Complex.Pow(df_X, 3)) * Relajacion + zR_X

                        Z_X -= BK_X

                        zO_Y = Numerics.Complex.Pow(Z_Y, Grado) - Numerics.Complex.One
                        df_Y = Numerics.Complex.Pow(Z_Y, Grado - 1) * Grado
                        ddf_Y = Numerics.Complex.Pow(Z_Y, Grado - 2) * (Grado * (Grado - 1))
                        BK_Y = zO_Y / df_Y - Numerics.Complex.Pow(zO_Y, 2) * ddf_Y / (2 * Numerics.Complex.Pow(df_Y, 3)) * Relajacion + zR_Y

                        Z_Y -= BK_Y

                        If PuntoTrampa.X = -1 Then
                            'CAPTURA SOLO DE LA ULTIMA ITERACION y CUADROS------------------------------------------------------------
                            PuntoTrampa = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                            ' zTrampa holds the orbit value from the last trap test, which becomes
                            ' the capturing iteration once a capture happens.
                            zTrampa = Z
                            'CAPTURA SOLO DE LA ULTIMA ITERACION y CUADROS------------------------------------------------------------
                        End If

                        ' Same distance tracking as in the multiple-trap loop, kept for the main
                        ' orbit and both neighbours.
                        If usaFormaDistancia Then
                            Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            DistanciaMedia_X = Math.Min(DistanciaMedia_X, CompruebaTrampaMonocapa(Z_X, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            DistanciaMedia_Y = Math.Min(DistanciaMedia_Y, CompruebaTrampaMonocapa(Z_Y, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        i += 1

                        'Tras Iteracion J-------------------------------------------------------------------------
                        If i = IteracionJ Then
                            zR = ConstanteJ
                            zR_X = ConstanteJ
                            zR_Y = ConstanteJ
                        End If
                        'Tras Iteracion J------------------------------------------------------------------------

                    End While

                    ' Same last-iteration rules as the multiple-trap case, with no capture
                    ' detected as PuntoTrampa.X still being -1.
                    If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then
                        If PuntoTrampa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    If i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Paleta.DameColor(i Mod Paleta.Longitud)
                    End If

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                        i -= IteracionJ
                    End If

                    'LUZ CON DIFERENCIACION PRECISION 1
                    Return DameColorTrampaMonocapa(PuntoTrampa, i, Distancia, BK, zOR, DameLuzToleranciaDif(i, Distancia, DistanciaMedia_X, DistanciaMedia_Y, Z, Z_X, Z_Y, zOR, BKR_X, BKR_Y, Iteraciones), zTrampa, Iteraciones, Coloracion, ColorUltimaIteracion)

                Case Else
                    ' Without traps the loop tracks only steps and distances; no capture data
                    ' reaches the colouring.
                    While i < Iteraciones AndAlso (ComplexPlugin.Norma(BK) >= Tolerancia OrElse ColoracionRetratoFase)
                        zOR = BK
                        BKR_X = BK_X
                        BKR_Y = BK_Y

                        zO = Numerics.Complex.Pow(Z, Grado) - Numerics.Complex.One
                        df = Numerics.Complex.Pow(Z, Grado - 1) * Grado
                        ddf = Numerics.Complex.Pow(Z, Grado - 2) * (Grado * (Grado - 1))
                        BK = zO / df - Numerics.Complex.Pow(zO, 2) * ddf / (2 * Numerics.Complex.Pow(df, 3)) * Relajacion + zR

                        If ComplexPlugin.IsNotValid(BK) Then
                            BK = Numerics.Complex.Zero
                            Exit While
                        End If

                        Z -= BK

                        zO_X = Numerics.Complex.Pow(Z_X, Grado) - Numerics.Complex.One
                        df_X = Numerics.Complex.Pow(Z_X, Grado - 1) * Grado
                        ddf_X = Numerics.Complex.Pow(Z_X, Grado - 2) * (Grado * (Grado - 1))
                        BK_X = zO_X / df_X - Numerics.Complex.Pow(zO_X, 2) * ddf_X / (2 * Numerics.Complex.Pow(df_X, 3)) * Relajacion + zR_X

                        Z_X -= BK_X

                        zO_Y = Numerics.Complex.Pow(Z_Y, Grado) - Numerics.Complex.One
                        df_Y = Numerics.Complex.Pow(Z_Y, Grado - 1) * Grado
                        ddf_Y = Numerics.Complex.Pow(Z_Y, Grado - 2) * (Grado * (Grado - 1))
                        BK_Y = zO_Y / df_Y - Numerics.Complex.Pow(zO_Y, 2) * ddf_Y / (2 * Numerics.Complex.Pow(df_Y, 3)) * Relajacion + zR_Y

                        Z_Y -= BK_Y

                        If usaFormaDistancia Then
                            Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            DistanciaMedia_X = Math.Min(DistanciaMedia_X, CompruebaTrampaMonocapa(Z_X, Enumeraciones.UsoTrampa.DISTANCIA).X)
                            DistanciaMedia_Y = Math.Min(DistanciaMedia_Y, CompruebaTrampaMonocapa(Z_Y, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        End If

                        i += 1

                        'Tras Iteracion J-------------------------------------------------------------------------
                        If i = IteracionJ Then
                            zR = ConstanteJ
                            zR_X = ConstanteJ
                            zR_Y = ConstanteJ
                        End If
                        'Tras Iteracion J------------------------------------------------------------------------
                    End While

                    ' With no capture to preserve, reaching the limit with a colour source above
                    ' POR_DEFECTO returns ColorUltimaIteracion directly.
                    If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then Return ColorUltimaIteracion

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                        i -= IteracionJ
                    End If

                    ' IluminaColor combines the base colour from the iteration data with the light
                    ' from the three orbits, whereas the trap branches pass that light into their
                    ' trap helpers.
                    Return IluminaColor(DameColorBase(i, Iteraciones, Coloracion, Distancia, BK, zOR), DameLuzToleranciaDif(i, Distancia, DistanciaMedia_X, DistanciaMedia_Y, Z, Z_X, Z_Y, zOR, BKR_X, BKR_Y, Iteraciones))
            End Select
        Else
            'LUZ CLASICA
            Select Case TipoTrampa
                ' Classic lighting runs the same three variants on the main orbit alone; the trap
                ' helpers receive 0 in place of a light value.
                Case Enumeraciones.TipoTrampa.MULTIPLE
                    Dim Capturas = New TrampaOrbital.Capturas(-1)

                    While i < Iteraciones AndAlso (ComplexPlugin.Norma(BK) >= Tolerancia OrElse ColoracionRetratoFase)
                        zOR = BK

                        zO = Numerics.Complex.Pow(Z, Grado) - Numerics.Complex.One
                        df = Numerics.Complex.Pow(Z, Grado - 1) * Grado
                        ddf = Numerics.Complex.Pow(Z, Grado - 2) * (Grado * (Grado - 1))
                        BK = zO / df - Numerics.Complex.Pow(zO, 2) * ddf / (2 * Numerics.Complex.Pow(df, 3)) * Relajacion + zR

                        If ComplexPlugin.IsNotValid(BK) Then
                            BK = Numerics.Complex.Zero
                            Exit While
                        End If

                        Z -= BK

                        'CAPTURA DESDE TODAS LAS ITERACIONES----------------------------------------------------------
                        CompruebaTrampaMulticapa(Z, i, Capturas)

                        ' Distance tracking covers the main orbit only, because there are no
                        ' neighbours here.
                        If usaFormaDistancia Then Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)

                        i += 1

                        'Tras Iteracion J-------------------------------------------------------------------------
                        If i = IteracionJ Then
                            zR = ConstanteJ
                        End If
                        'Tras Iteracion J------------------------------------------------------------------------

                    End While

                    ' Same capture-aware last-iteration rules as in the differentiation branch.
                    If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then
                        If Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    If i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Paleta.DameColor(i Mod Paleta.Longitud)
                    End If

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                        i -= IteracionJ
                    End If

                    ' The 0 stands where the differentiation light is passed in the other branch.
                    Return DameColorTrampaMulticapa(Capturas, i, Distancia, BK, zOR, 0, Iteraciones, Coloracion, ColorUltimaIteracion)

                Case Enumeraciones.TipoTrampa.SIMPLE
                    Dim PuntoTrampa As PointF = New PointF(-1, 0)
                    Dim zTrampa As Numerics.Complex

                    While i < Iteraciones AndAlso (ComplexPlugin.Norma(BK) >= Tolerancia OrElse ColoracionRetratoFase)
                        zOR = BK

                        zO = Numerics.Complex.Pow(Z, Grado) - Numerics.Complex.One
                        df = Numerics.Complex.Pow(Z, Grado - 1) * Grado
                        ddf = Numerics.Complex.Pow(Z, Grado - 2) * (Grado * (Grado - 1))
                        BK = zO / df - Numerics.Complex.Pow(zO, 2) * ddf / (2 * Numerics.Complex.Pow(df, 3)) * Relajacion + zR

                        If ComplexPlugin.IsNotValid(BK) Then
                            BK = Numerics.Complex.Zero
                            Exit While
                        End If

                        Z -= BK

                        ' Same first-capture rule: testing stops once CompruebaTrampaMonocapa
                        ' returns a point whose X is not -1.
                        If PuntoTrampa.X = -1 Then
                            'CAPTURA SOLO DE LA ULTIMA ITERACION y CUADROS------------------------------------------------------------
                            PuntoTrampa = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                            zTrampa = Z
                            'CAPTURA SOLO DE LA ULTIMA ITERACION y CUADROS------------------------------------------------------------
                        End If

                        If usaFormaDistancia Then Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)

                        i += 1

                        'Tras Iteracion J-------------------------------------------------------------------------
                        If i = IteracionJ Then
                            zR = ConstanteJ
                        End If
                        'Tras Iteracion J------------------------------------------------------------------------

                    End While


                    ' A limit-reaching orbit without a capture, or any limit-reaching orbit under
                    ' SOBRE_TRAMPA, takes ColorUltimaIteracion when the source is above
                    ' POR_DEFECTO.
                    If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then
                        If PuntoTrampa.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If

                    If i = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return Paleta.DameColor(i Mod Paleta.Longitud)
                    End If

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                        i -= IteracionJ
                    End If

                    ' zTrampa is passed with the trap point so the helper can use the orbit value
                    ' at capture.
                    Return DameColorTrampaMonocapa(PuntoTrampa, i, Distancia, BK, zOR, 0, zTrampa, Iteraciones, Coloracion, ColorUltimaIteracion)

                Case Else
                    ' No traps and no differentiation: the simplest loop, whose result is the base
                    ' colour with no lighting step.
                    While i < Iteraciones AndAlso (ComplexPlugin.Norma(BK) >= Tolerancia OrElse ColoracionRetratoFase)
                        zOR = BK

                        zO = Numerics.Complex.Pow(Z, Grado) - Numerics.Complex.One
                        df = Numerics.Complex.Pow(Z, Grado - 1) * Grado
                        ddf = Numerics.Complex.Pow(Z, Grado - 2) * (Grado * (Grado - 1))
                        BK = zO / df - Numerics.Complex.Pow(zO, 2) * ddf / (2 * Numerics.Complex.Pow(df, 3)) * Relajacion + zR

                        If ComplexPlugin.IsNotValid(BK) Then
                            BK = Numerics.Complex.Zero
                            Exit While
                        End If

                        Z -= BK

                        If usaFormaDistancia Then Distancia = Math.Min(Distancia, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)

                        i += 1

                        'Tras Iteracion J-------------------------------------------------------------------------
                        If i = IteracionJ Then
                            zR = ConstanteJ
                        End If
                        'Tras Iteracion J------------------------------------------------------------------------
                    End While

                    ' Same early return as the lit no-trap case.
                    If i = Iteraciones AndAlso auxOrigenColorUltimaIteracion > Enumeraciones.OrigenColorUltimaIteracion.POR_DEFECTO Then Return ColorUltimaIteracion

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso i > IteracionJ Then
                        i -= IteracionJ
                    End If

                    ' DameColorBase receives the possibly J-shifted count, the minimum distance
                    ' and the last two steps.
                    Return DameColorBase(i, Iteraciones, Coloracion, Distancia, BK, zOR)
            End Select
        End If
    End Function

#End Region

End Class
