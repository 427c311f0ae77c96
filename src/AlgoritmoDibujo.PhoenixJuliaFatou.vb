' Computes one pixel's color for two escape-time iterations: a two-term recurrence Z ← Z^p + C +
' D·W, where W is the previous orbit value, and a sine recurrence Z ← C·sin(Z) that is seeded with
' Z^p. Both functions copy their settings from Parametros, rotate the point and apply the plane
' mapping, then choose one of six loops by lighting mode and trap type. Each loop tracks escape,
' trap captures and a minimum trap distance in per-call locals. The class's coloring helpers turn
' those locals into a Color, with the class members AuxOrigenColorUltimaIteracion and
' AuxPosicionUltimaIteracion deciding how points that reach the iteration limit are painted.
Imports System.Numerics

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable


    ''' <summary>
    ''' Returns the color for Punto under the recurrence Z ← Z^p + C + D·W, with W the Z from the
    ''' step before. SaltoX and SaltoY are the real and imaginary offsets of the two neighbor points
    ''' that are iterated alongside the main point when differential lighting is selected. The six
    ''' branches repeat the same step so that the trap type and lighting mode are tested once per
    ''' call rather than once per iteration.
    ''' </summary>
    Friend Function PHOENIXJ(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim TrampasTransparentes As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ
        Dim AuxRadioEscape2 As Double = Parametros.auxRadioEscape2
        Dim auxUsarProfundidad As Boolean = Parametros.auxUsarFormaDistancia
        Dim auxUsarEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim AlgoritmoColoracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' When phase-portrait coloring is chosen, this flag makes the loop condition true on its
        ' own, so the orbit runs the full Iteraciones count and is cut short only by an invalid
        ' value.
        Dim ColoracionRetratoFase As Boolean = AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Angulo_Rotar_Rad_Entrada As Double = Parametros.Rotacion
        Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ConstanteC As Complex = Parametros.ConstanteC
        Dim ConstanteD As Complex = Parametros.ConstanteD

        '//DATOS INTERNOS//
        Dim i As Integer = 0
        ' Depth starts at the last palette index, for example 255 for a 256-entry palette.
        ' Distance traps can only lower it through Math.Min.
        Dim Profundidad As Double = PaletaPrincipal.Longitud - 1
        '//FIN DATOS INTERNOS//
        Dim Z As Complex = ComplexPlugin.Rotar(Punto, Angulo_Rotar_Rad_Entrada)
        ' W starts at zero, so the first step reduces to Z^p + C and the D term has no effect
        ' until the second step.
        Dim W As Complex = Complex.Zero
        Dim AppX As Complex

        Dim Zdz As Complex
        Dim Wdz As Complex

        ' Zdy keeps the Z from before the most recent step. Escape-shape depth is measured on that
        ' value, because the final Z is the one that failed the escape test.
        Dim Zdy As Complex = Complex.Zero

        ' INVERSO replaces Z by 1/Z, and MIRROR by 1/Z + Z. For example, Z = 2 becomes 0.5 or 2.5.
        If (Plano = Enumeraciones.TipoPlano.INVERSO) Then
            Z = Complex.Reciprocal(Z)
        ElseIf (Plano = Enumeraciones.TipoPlano.MIRROR) Then
            Z = Complex.Reciprocal(Z) + Z
        End If

        ' Differential lighting iterates two extra orbits, one shifted along the real axis and one
        ' along the imaginary axis. DameLuzRadioEscapeDif compares their depths with the main
        ' orbit's depth to shade the pixel.
        If (ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION) Then
            ' Adding the Double SaltoX to a Complex shifts only the real part. Both neighbors then
            ' get the same rotation and plane mapping as Z, so the three orbits differ only by the
            ' offset.
            Zdz = ComplexPlugin.Rotar(Punto + SaltoX, Angulo_Rotar_Rad_Entrada)
            Wdz = ComplexPlugin.Rotar(Punto + New Complex(0, (SaltoY)), Angulo_Rotar_Rad_Entrada)

            If (Plano = Enumeraciones.TipoPlano.INVERSO) Then
                Zdz = Complex.Reciprocal(Zdz)
                Wdz = Complex.Reciprocal(Wdz)
            ElseIf (Plano = Enumeraciones.TipoPlano.MIRROR) Then
                Zdz = Complex.Reciprocal(Zdz) + Zdz
                Wdz = Complex.Reciprocal(Wdz) + Wdz
            End If

            ' Zdz1_ and Zdz2_ act as W for the two neighbor orbits, holding their previous values
            ' for the D term. Zdz1 and Zdz2 hold the same previous values for the escape-depth
            ' pass after the loop.
            Dim AppXdz As Complex = Complex.Zero
            Dim Wdy As Complex = Complex.Zero
            Dim Zdz1_ As Complex = Complex.Zero
            Dim Zdz2_ As Complex = Complex.Zero
            Dim Zdz1 As Complex = Complex.Zero
            Dim Zdz2 As Complex = Complex.Zero

            ' Each neighbor keeps its own minimum distance, starting from the same palette-based
            ' value as Profundidad.
            Dim Profundidad_X As Double = Profundidad
            Dim Profundidad_Y As Double = Profundidad

            ' With multiple traps, every iteration can add a capture to Tr_X. The coloring helper
            ' later combines those captures.
            If (TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then
                Dim Tr_X As New TrampaOrbital.Capturas(-1)


                ' AndAlso binds tighter than OrElse, so the loop continues while i < Iteraciones
                ' and one of these holds: the radius test passes without the escape shape, the
                ' escape-shape check returns X > -1, or phase-portrait coloring is on. The
                ' escape-shape call is skipped whenever auxUsarEscape is False.
                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))


                    ' The new value is computed into AppX first, because Z is still needed both
                    ' for the validity check and for saving into W.
                    AppX = Complex.Pow(Z, ExponenteDeZ) + ConstanteC + (W * ConstanteD)

                    ' On an invalid result, all three orbits are zeroed and the loop exits without
                    ' incrementing i. The pixel is then colored with Z = 0 and i below
                    ' Iteraciones, so it never takes the iteration-limit color.
                    If (ComplexPlugin.IsNotValid(AppX)) Then
                        Z = Complex.Zero
                        Zdz = Complex.Zero
                        Wdz = Complex.Zero
                        Exit While
                    End If

                    ' The neighbors advance with their own W values (Zdz1_, Zdz2_). They are not
                    ' validity-checked; only the main orbit decides when the loop stops.
                    AppXdz = Complex.Pow(Zdz, ExponenteDeZ) + ConstanteC + (Zdz1_ * ConstanteD)
                    Dim AppWdz As Complex = Complex.Pow(Wdz, ExponenteDeZ) + ConstanteC + (Zdz2_ * ConstanteD)

                    ' The previous values must be saved before Z, Zdz and Wdz are overwritten.
                    ' Otherwise W would equal the new Z, and the D term would use the current
                    ' value instead of the previous one.
                    W = Z
                    Zdz1_ = Zdz
                    Zdz2_ = Wdz
                    Zdy = Z
                    Zdz1 = Zdz
                    Zdz2 = Wdz

                    Z = AppX
                    Zdz = AppXdz
                    Wdz = AppWdz

                    ' The iteration index is passed along so that each capture recorded in Tr_X
                    ' knows when it happened.
                    CompruebaTrampaMulticapa(Z, i, Tr_X)

                    If (auxUsarProfundidad) Then
                        ' Each orbit keeps the smallest distance-trap X seen over the whole orbit,
                        ' not just at the final point.
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_X = Math.Min(Profundidad_X, CompruebaTrampaMonocapa(Zdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_Y = Math.Min(Profundidad_Y, CompruebaTrampaMonocapa(Wdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    i += 1

                End While

                ' At the iteration limit with a last-iteration color source configured, the fixed
                ' color is used when no trap captured anything, or always when the position
                ' setting is SOBRE_TRAMPA.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    If (Tr_X.NumeroCapturas = 0) OrElse (AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' Reached when SOBRE_TRAMPA is set but AuxOrigenColorUltimaIteracion is not above
                ' zero. The palette wraps by iteration count; for example, 500 iterations with a
                ' 256-entry palette gives index 244.
                If (i = Iteraciones AndAlso AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                End If

                ' Escape-shape depth is recomputed from the values one step before the exit. Those
                ' values still passed the escape test, so their X is above -1.
                If (auxUsarEscape) Then
                    Profundidad = CompruebaTrampaMonocapa(Zdy, Enumeraciones.UsoTrampa.ESCAPE).X
                    Profundidad_X = CompruebaTrampaMonocapa(Zdz1, Enumeraciones.UsoTrampa.ESCAPE).X
                    Profundidad_Y = CompruebaTrampaMonocapa(Zdz2, Enumeraciones.UsoTrampa.ESCAPE).X
                End If
                ' The light value from the three depths and three final points is passed into the
                ' multi-trap coloring instead of being applied afterwards.
                Return DameColorTrampaMulticapa(Tr_X, i, Profundidad, Z, Complex.Zero, DameLuzRadioEscapeDif(i, Profundidad, Profundidad_X, Profundidad_Y, Z, Zdz, Wdz, Iteraciones), Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)

            ElseIf (TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then
                ' X = -1 is the "not yet captured" marker. Once a check returns another X, no
                ' further trap checks are made.
                Dim TrampaX As New PointF(-1, 0)
                Dim ZppX As Complex

                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))


                    AppX = Complex.Pow(Z, ExponenteDeZ) + ConstanteC + (W * ConstanteD)

                    If (ComplexPlugin.IsNotValid(AppX)) Then
                        Z = Complex.Zero
                        Zdz = Complex.Zero
                        Wdz = Complex.Zero
                        Exit While
                    End If

                    AppXdz = Complex.Pow(Zdz, ExponenteDeZ) + ConstanteC + (Zdz1_ * ConstanteD)
                    Dim AppWdz As Complex = Complex.Pow(Wdz, ExponenteDeZ) + ConstanteC + (Zdz2_ * ConstanteD)

                    W = Z
                    Zdz1_ = Zdz
                    Zdz2_ = Wdz
                    Zdy = Z
                    Zdz1 = Zdz
                    Zdz2 = Wdz

                    Z = AppX
                    Zdz = AppXdz
                    Wdz = AppWdz

                    ' Until the first capture, each step re-checks the trap and records Z in ZppX.
                    ' ZppX therefore ends as the point that was captured, or as the last point
                    ' checked if there was no capture.
                    If (TrampaX.X = -1) Then
                        TrampaX = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                        ZppX = Z
                    End If

                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_X = Math.Min(Profundidad_X, CompruebaTrampaMonocapa(Zdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_Y = Math.Min(Profundidad_Y, CompruebaTrampaMonocapa(Wdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    i += 1

                End While

                ' Same iteration-limit rule as the multi-trap branch, with TrampaX.X = -1 standing
                ' for "no capture".
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    If (TrampaX.X = -1) OrElse (AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' With SOBRE_TRAMPA and no last-iteration color source, points at the limit take
                ' the wrapped palette color regardless of trap state.
                If (i = Iteraciones AndAlso AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                End If

                ' As in the multi-trap branch, the pre-exit values give depths that still lie
                ' inside the escape shape.
                If (auxUsarEscape) Then
                    Profundidad = CompruebaTrampaMonocapa(Zdy, Enumeraciones.UsoTrampa.ESCAPE).X
                    Profundidad_X = CompruebaTrampaMonocapa(Zdz1, Enumeraciones.UsoTrampa.ESCAPE).X
                    Profundidad_Y = CompruebaTrampaMonocapa(Zdz2, Enumeraciones.UsoTrampa.ESCAPE).X
                End If
                ' The single-trap coloring also receives ZppX, so it can use where the orbit was
                ' when first captured.
                Return DameColorTrampaMonocapa(TrampaX, i, Profundidad, Z, Complex.Zero, DameLuzRadioEscapeDif(i, Profundidad, Profundidad_X, Profundidad_Y, Z, Zdz, Wdz, Iteraciones), ZppX, Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)

            Else

                ' This branch has no trap: the loop only advances the three orbits and tracks
                ' escape-shape depth.
                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    AppX = Complex.Pow(Z, ExponenteDeZ) + ConstanteC + (W * ConstanteD)

                    If (ComplexPlugin.IsNotValid(AppX)) Then
                        Z = Complex.Zero
                        Zdz = Complex.Zero
                        Wdz = Complex.Zero
                        Exit While
                    End If

                    AppXdz = Complex.Pow(Zdz, ExponenteDeZ) + ConstanteC + (Zdz1_ * ConstanteD)
                    Dim AppWdz As Complex = Complex.Pow(Wdz, ExponenteDeZ) + ConstanteC + (Zdz2_ * ConstanteD)

                    W = Z
                    Zdz1_ = Zdz
                    Zdz2_ = Wdz
                    Zdy = Z
                    Zdz1 = Zdz
                    Zdz2 = Wdz

                    Z = AppX
                    Zdz = AppXdz
                    Wdz = AppWdz

                    ' Here the escape-shape depth is recomputed inside the loop on every step.
                    ' Each pass overwrites the last, so after a normal exit it holds the values
                    ' from the step before the final one.
                    If (auxUsarEscape) Then
                        Profundidad = CompruebaTrampaMonocapa(Zdy, Enumeraciones.UsoTrampa.ESCAPE).X
                        Profundidad_X = CompruebaTrampaMonocapa(Zdz1, Enumeraciones.UsoTrampa.ESCAPE).X
                        Profundidad_Y = CompruebaTrampaMonocapa(Zdz2, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If
                    i += 1

                End While

                ' Without traps, any point at the limit takes ColorUltimaIteracion whenever a
                ' source is set, with no check of AuxPosicionUltimaIteracion.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    Return ColorUltimaIteracion
                Else
                    ' In this branch the distance minimum is taken only against the final points,
                    ' after the loop, not over the whole orbit.
                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_X = Math.Min(Profundidad_X, CompruebaTrampaMonocapa(Zdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_Y = Math.Min(Profundidad_Y, CompruebaTrampaMonocapa(Wdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    ' The base color from iterations and depth is shaded by IluminaColor using the
                    ' differential light value.
                    Return IluminaColor(DameColorBase(i, Iteraciones, AlgoritmoColoracion, Profundidad, Z, Complex.Zero), DameLuzRadioEscapeDif(i, Profundidad, Profundidad_X, Profundidad_Y, Z, Zdz, Wdz, Iteraciones))
                End If

            End If
        Else

            ' Without differential lighting no neighbor orbits exist. The trap colorers receive a
            ' light value of 0.0R.
            If (TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then
                Dim Tr As New TrampaOrbital.Capturas(-1)

                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    ' Same recurrence as above, for the main orbit only.
                    AppX = Complex.Pow(Z, ExponenteDeZ) + ConstanteC + (W * ConstanteD)

                    ' Only Z is zeroed here, since there are no neighbor orbits. Exiting without
                    ' incrementing i keeps the pixel out of the iteration-limit colors.
                    If (ComplexPlugin.IsNotValid(AppX)) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    ' W must take the old Z before Z is replaced, as in the lit branches.
                    W = Z
                    Z = AppX

                    ' Captures accumulate in Tr across iterations. After the loop,
                    ' Tr.NumeroCapturas = 0 means no trap was ever hit.
                    CompruebaTrampaMulticapa(Z, i, Tr)

                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1

                End While

                ' Escape-shape depth is not recomputed after this loop, so Profundidad keeps the
                ' palette-based or minimum-distance value.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    If (Tr.NumeroCapturas = 0) OrElse (AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If (i = Iteraciones AndAlso AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                End If

                ' 0.0R is passed in place of a computed light value.
                Return DameColorTrampaMulticapa(Tr, i, Profundidad, Z, Complex.Zero, 0.0R, Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)
            ElseIf (TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then
                ' Same first-capture marker as the lit single-trap branch.
                Dim TrampaX As New PointF(-1, 0)
                Dim ZppX As Complex

                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    AppX = Complex.Pow(Z, ExponenteDeZ) + ConstanteC + (W * ConstanteD)

                    If (ComplexPlugin.IsNotValid(AppX)) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    W = Z
                    Z = AppX

                    ' Trap checks stop after the first capture, so later orbit points do not
                    ' change TrampaX or ZppX.
                    If (TrampaX.X = -1) Then
                        TrampaX = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                        ZppX = Z
                    End If

                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1

                End While

                ' Fixed color at the limit when nothing was captured, or whenever the position is
                ' SOBRE_TRAMPA.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    If (TrampaX.X = -1) OrElse (AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If (i = Iteraciones AndAlso AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                End If

                ' Depth here is the minimum distance if enabled, otherwise the initial
                ' palette-based value.
                Return DameColorTrampaMonocapa(TrampaX, i, Profundidad, Z, Complex.Zero, 0.0R, ZppX, Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)

            Else

                ' Plainest branch: no traps and no lighting, only escape and optional distance
                ' depth.
                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    AppX = Complex.Pow(Z, ExponenteDeZ) + ConstanteC + (W * ConstanteD)

                    If (ComplexPlugin.IsNotValid(AppX)) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    W = Z
                    Z = AppX
                    ' The minimum is updated after each step, so the starting point itself is
                    ' never measured.
                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1

                End While

                ' Only the source setting decides the limit color in this branch.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    Return ColorUltimaIteracion
                End If

                ' Without lighting, the base color is returned as is, with no IluminaColor pass.
                Return DameColorBase(i, Iteraciones, AlgoritmoColoracion, Profundidad, Z, Complex.Zero)

            End If
        End If


    End Function


    '//FATOU
    Friend Function FATOU(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        ' FATOU returns the color for Punto under Z ← C·sin(Z). The mapped point is first raised
        ' to ExponenteDeZ once, and only the constant C is used, with no D term. Branches, trap
        ' handling and limit colors follow the same pattern as PHOENIXJ.
        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim TrampasTransparentes As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ

        Dim AuxRadioEscape2 As Double = Parametros.auxRadioEscape2

        Dim auxUsarProfundidad As Boolean = Parametros.auxUsarFormaDistancia
        Dim auxUsarEscape As Boolean = Parametros.auxUsarFormaEscape

        Dim AlgoritmoColoracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        Dim ColoracionRetratoFase As Boolean = AlgoritmoColoracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Angulo_Rotar_Rad_Entrada As Double = Parametros.Rotacion
        Dim ModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ConstanteC As Complex = Parametros.ConstanteC

        '//DATOS INTERNOS//
        Dim i As Integer = 0
        ' Same palette-based starting depth as PHOENIXJ, lowered only by distance traps.
        Dim Profundidad As Double = PaletaPrincipal.Longitud - 1
        '//FIN DATOS INTERNOS//


        Dim Z As Complex = ComplexPlugin.Rotar(Punto, Angulo_Rotar_Rad_Entrada)
        ' Z_Dyy keeps the pre-step Z for the escape-shape depth computed after the loop.
        Dim Z_Dyy As Complex = Complex.Zero

        If (Plano = Enumeraciones.TipoPlano.INVERSO) Then
            Z = Complex.Reciprocal(Z)
        ElseIf (Plano = Enumeraciones.TipoPlano.MIRROR) Then
            Z = Complex.Reciprocal(Z) + Z
        End If

        ' The power is applied once, after rotation and plane mapping. The loop itself uses only
        ' the sine step.
        Z = Complex.Pow(Z, ExponenteDeZ)

        ' Differential lighting builds two neighbor orbits that are mapped exactly like Z,
        ' including the initial power.
        If (ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION) Then
            ' Adding SaltoX moves only the real part; SaltoY is added as a purely imaginary
            ' offset.
            Dim Zdz As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Angulo_Rotar_Rad_Entrada)
            Dim Wdz As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, (SaltoY)), Angulo_Rotar_Rad_Entrada)
            Dim Zdz1 As Complex = Complex.Zero
            Dim Zdz2 As Complex = Complex.Zero

            If (Plano = Enumeraciones.TipoPlano.INVERSO) Then
                Zdz = Complex.Reciprocal(Zdz)
                Wdz = Complex.Reciprocal(Wdz)
            ElseIf (Plano = Enumeraciones.TipoPlano.MIRROR) Then
                Zdz = Complex.Reciprocal(Zdz) + Zdz
                Wdz = Complex.Reciprocal(Wdz) + Wdz
            End If

            ' Without this power step the neighbors would start from different kind of values than
            ' Z, and the depth differences used for lighting would not reflect a small offset.
            Zdz = Complex.Pow(Zdz, ExponenteDeZ)
            Wdz = Complex.Pow(Wdz, ExponenteDeZ)

            ' Separate minimum distances for the two neighbor orbits.
            Dim Profundidad_X As Double = Profundidad
            Dim Profundidad_Y As Double = Profundidad

            ' Multi-trap branch with differential lighting.
            If (TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then
                Dim Tr_X As New TrampaOrbital.Capturas(-1)

                ' Same loop condition as PHOENIXJ: the iteration cap plus the radius test, the
                ' escape-shape check, or phase-portrait coloring.
                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    ' Z_Dyy is saved before the step, so it holds the last point that passed the
                    ' loop test.
                    Z_Dyy = Z

                    ' Unlike PHOENIXJ, the update is written straight into Z, and the validity
                    ' check runs afterwards.
                    Z = ConstanteC * Complex.Sin(Z)

                    ' Z_Dyy is zeroed as well, so escape-shape depth after an invalid exit is
                    ' measured at zero, not at the last good point.
                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Zdz = Complex.Zero
                        Wdz = Complex.Zero
                        Z_Dyy = Complex.Zero
                        Exit While
                    End If

                    ' The neighbors' pre-step values are saved before they advance, mirroring
                    ' Z_Dyy.
                    Zdz1 = Zdz
                    Zdz2 = Wdz

                    ' The neighbors use the same sine step and are not validity-checked.
                    Zdz = ConstanteC * Complex.Sin(Zdz)
                    Wdz = ConstanteC * Complex.Sin(Wdz)

                    ' Each capture is recorded with the iteration index in Tr_X.
                    CompruebaTrampaMulticapa(Z, i, Tr_X)

                    ' The minimum distance is taken over the whole orbit for all three points.
                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_X = Math.Min(Profundidad_X, CompruebaTrampaMonocapa(Zdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_Y = Math.Min(Profundidad_Y, CompruebaTrampaMonocapa(Wdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1

                End While

                ' At the limit, the fixed color is used with no captures, or whenever the position
                ' is SOBRE_TRAMPA.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    If (Tr_X.NumeroCapturas = 0) OrElse (AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                ' SOBRE_TRAMPA without a last-iteration source gives the wrapped palette color, i
                ' Mod Longitud.
                If (i = Iteraciones AndAlso AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                Else
                    ' Depths are recomputed from the pre-exit values, overriding any minimum
                    ' distance found in the loop.
                    If (auxUsarEscape) Then
                        Profundidad = CompruebaTrampaMonocapa(Z_Dyy, Enumeraciones.UsoTrampa.ESCAPE).X
                        Profundidad_X = CompruebaTrampaMonocapa(Zdz1, Enumeraciones.UsoTrampa.ESCAPE).X
                        Profundidad_Y = CompruebaTrampaMonocapa(Zdz2, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If
                    ' The multi-trap colorer receives the differential light value computed from
                    ' the three depths.
                    Return DameColorTrampaMulticapa(Tr_X, i, Profundidad, Z, Complex.Zero, DameLuzRadioEscapeDif(i, Profundidad, Profundidad_X, Profundidad_Y, Z, Zdz, Wdz, Iteraciones), Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)
                End If

            ElseIf (TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then
                ' Single-trap branch with differential lighting; X = -1 means no capture yet.
                Dim TrampaX As New PointF(-1, 0)
                Dim ZppX As Complex

                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    Z_Dyy = Z

                    Z = ConstanteC * Complex.Sin(Z)

                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Zdz = Complex.Zero
                        Wdz = Complex.Zero
                        Z_Dyy = Complex.Zero
                        Exit While
                    End If

                    Zdz1 = Zdz
                    Zdz2 = Wdz

                    Zdz = ConstanteC * Complex.Sin(Zdz)
                    Wdz = ConstanteC * Complex.Sin(Wdz)

                    ' Stops checking after the first capture; ZppX keeps the point at which it
                    ' happened.
                    If (TrampaX.X = -1) Then
                        TrampaX = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                        ZppX = Z
                    End If

                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_X = Math.Min(Profundidad_X, CompruebaTrampaMonocapa(Zdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_Y = Math.Min(Profundidad_Y, CompruebaTrampaMonocapa(Wdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1

                End While

                ' Same iteration-limit rule, with TrampaX.X = -1 standing for "never captured".
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    If (TrampaX.X = -1) OrElse (AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If (i = Iteraciones AndAlso AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                Else
                    ' Uses the pre-exit values of all three orbits for escape-shape depth.
                    If (auxUsarEscape) Then
                        Profundidad = CompruebaTrampaMonocapa(Z_Dyy, Enumeraciones.UsoTrampa.ESCAPE).X
                        Profundidad_X = CompruebaTrampaMonocapa(Zdz1, Enumeraciones.UsoTrampa.ESCAPE).X
                        Profundidad_Y = CompruebaTrampaMonocapa(Zdz2, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If
                    ' ZppX goes to the single-trap colorer with the light value.
                    Return DameColorTrampaMonocapa(TrampaX, i, Profundidad, Z, Complex.Zero, DameLuzRadioEscapeDif(i, Profundidad, Profundidad_X, Profundidad_Y, Z, Zdz, Wdz, Iteraciones), ZppX, Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)
                End If

            Else

                ' Differential lighting with no trap.
                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    Z_Dyy = Z

                    Z = ConstanteC * Complex.Sin(Z)

                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Zdz = Complex.Zero
                        Wdz = Complex.Zero
                        Z_Dyy = Complex.Zero
                        Exit While
                    End If

                    Zdz1 = Zdz
                    Zdz2 = Wdz

                    Zdz = ConstanteC * Complex.Sin(Zdz)
                    Wdz = ConstanteC * Complex.Sin(Wdz)

                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_X = Math.Min(Profundidad_X, CompruebaTrampaMonocapa(Zdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        Profundidad_Y = Math.Min(Profundidad_Y, CompruebaTrampaMonocapa(Wdz, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1

                End While

                ' Without traps, reaching the limit with a source configured always gives the
                ' fixed color.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    Return ColorUltimaIteracion
                Else
                    ' Unlike PHOENIXJ's no-trap lit branch, escape-shape depth is computed once,
                    ' after the loop.
                    If (auxUsarEscape) Then
                        Profundidad = CompruebaTrampaMonocapa(Z_Dyy, Enumeraciones.UsoTrampa.ESCAPE).X
                        Profundidad_X = CompruebaTrampaMonocapa(Zdz1, Enumeraciones.UsoTrampa.ESCAPE).X
                        Profundidad_Y = CompruebaTrampaMonocapa(Zdz2, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If
                    ' The base color is shaded with the differential light.
                    Return IluminaColor(DameColorBase(i, Iteraciones, AlgoritmoColoracion, Profundidad, Z, Complex.Zero), DameLuzRadioEscapeDif(i, Profundidad, Profundidad_X, Profundidad_Y, Z, Zdz, Wdz, Iteraciones))
                End If

            End If
        Else

            ' No lighting: only the main orbit is iterated, and trap colorers receive 0.0R as
            ' light.
            If (TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then
                Dim Tr As New TrampaOrbital.Capturas(-1)

                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    ' There is no saved pre-step value in the unlit branches.
                    Z = ConstanteC * Complex.Sin(Z)

                    ' Zeroing Z and exiting without incrementing i keeps the pixel out of the
                    ' iteration-limit colors.
                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    ' Captures accumulate in Tr; a count of zero after the loop means none were
                    ' made.
                    CompruebaTrampaMulticapa(Z, i, Tr)

                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1

                End While

                ' Fixed color at the limit when nothing was captured, or whenever SOBRE_TRAMPA is
                ' set.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    If (Tr.NumeroCapturas = 0) OrElse (AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If (i = Iteraciones AndAlso AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                End If

                ' The multi-trap colorer receives 0.0R for light.
                Return DameColorTrampaMulticapa(Tr, i, Profundidad, Z, Complex.Zero, 0.0R, Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)
            ElseIf (TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then
                ' First-capture tracking, as in the lit single-trap branch.
                Dim TrampaX As New PointF(-1, 0)
                Dim ZppX As Complex
                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    Z = ConstanteC * Complex.Sin(Z)

                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    ' Checks stop once X differs from -1, so ZppX stays at the point of the first
                    ' capture.
                    If (TrampaX.X = -1) Then
                        TrampaX = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                        ZppX = Z
                    End If

                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1

                End While

                ' Iteration-limit rule based on whether a capture happened and on the position
                ' setting.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    If (TrampaX.X = -1) OrElse (AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        Return ColorUltimaIteracion
                    End If
                End If

                If (i = Iteraciones AndAlso AuxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    Return PaletaPrincipal.DameColor(i Mod PaletaPrincipal.Longitud)
                End If

                ' Depth is either the minimum distance or the initial palette-based value.
                Return DameColorTrampaMonocapa(TrampaX, i, Profundidad, Z, Complex.Zero, 0.0R, ZppX, Iteraciones, AlgoritmoColoracion, ColorUltimaIteracion)

            Else

                ' Plain loop with no trap and no lighting.
                While (i < Iteraciones AndAlso ((Not auxUsarEscape AndAlso ComplexPlugin.Norma(Z) <= AuxRadioEscape2) OrElse (auxUsarEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1.0F OrElse ColoracionRetratoFase)))

                    Z = ConstanteC * Complex.Sin(Z)

                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Exit While
                    End If

                    If (auxUsarProfundidad) Then
                        Profundidad = Math.Min(Profundidad, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    i += 1

                End While

                ' Only the source setting decides the limit color here.
                If (i = Iteraciones AndAlso AuxOrigenColorUltimaIteracion > 0) Then
                    Return ColorUltimaIteracion
                End If

                ' The unshaded base color is returned directly.
                Return DameColorBase(i, Iteraciones, AlgoritmoColoracion, Profundidad, Z, Complex.Zero)

            End If
        End If


    End Function


End Class
