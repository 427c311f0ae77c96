' Computes the colour of one pixel for a fractal where each new orbit value is the previous value
' raised to a power, plus the value before that, plus a constant. The point is rotated and
' optionally remapped through the inverse or mirror plane before iterating. When differentiation
' lighting is on, two neighbouring orbits are iterated alongside the main one so their results can
' shade the pixel. Orbit-trap captures, or the escape iteration count alone, then choose the
' colour through the class's palette and colouring helpers.
Imports System.Drawing.Imaging
Imports System.Math
Imports System.Numerics
Imports System.Runtime.InteropServices
Imports System.Runtime.Serialization.Formatters.Binary
Partial Friend Class AlgoritmoDibujo
    Implements IDisposable
#Region "PLUGINABLES"
#Region "ALGORITMO MANE OF WARM"
    ''' <summary>
    ''' Punto is the pixel's position in the plane, and SaltoX and SaltoY are the pixel steps used
    ''' to place the neighbour orbits. The return value is the pixel colour chosen by one of the
    ''' branches below.
    ''' </summary>
    Friend Function MANOWARM(Punto As Complex, SaltoX#, SaltoY#) As Color
        ' Settings are read once into locals before the loop, and every branch below uses these
        ' copies instead of reading Parametros again.
        Dim TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion = Parametros.ColorUltimaIteracion
        Dim IteracionJ = Parametros.IteracionJ
        Dim ConstanteJ = Parametros.ConstanteJ
        Dim ColoracionJ = Parametros.ColoracionJ
        Dim TieneTrans = Parametros.TrampaOrbital.TieneTransparencia
        Dim ExponenteZ = Parametros.ExponenteDeZ
        Dim auxRadioEscape2 = Parametros.auxRadioEscape2
        Dim auxUsarFormaDistancia = Parametros.auxUsarFormaDistancia
        Dim auxUsarFormaEscape = Parametros.auxUsarFormaEscape
        Dim AlgoritmoColor = Parametros.Coloracion
        ' In phase-portrait colouring the escape test is bypassed, so only the iteration limit or
        ' an invalid value ends the orbit.
        Dim RetratosFase = (AlgoritmoColor = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
        Dim IteracionesMaximas = Parametros.Iteraciones
        Dim Paleta = Parametros.PaletaPrincipal
        Dim Rotacion = Parametros.Rotacion
        Dim IluminacionBase = Parametros.ModoIluminacion
        Dim tipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        Dim auxColor As Color
        Dim iter = 0
        ' mT starts at the last palette index, so the running minimum of trap distances can never
        ' exceed it. For example, with a 256-entry palette it starts at 255 and stays there unless
        ' some trap distance is below 255.
        Dim mT As Double = Paleta.Longitud - 1
        Dim auxPuntoRadio = Complex.Zero

        ' Rotation comes first and the plane remapping second, so the inverse and mirror planes
        ' act on the rotated point.
        Dim Zc = ComplexPlugin.Rotar(Punto, Rotacion)
        If (TipoPlano = Enumeraciones.TipoPlano.INVERSO) Then
            Zc = Complex.Reciprocal(Zc)
        ElseIf (TipoPlano = Enumeraciones.TipoPlano.MIRROR) Then
            ' The mirror plane maps z to 1/z + z, which gives the same value for z and 1/z.
            Zc = Complex.Reciprocal(Zc) + Zc
        End If
        ' Z is the current value, Zlb the previous one and Zgamma the one before that. Seeding all
        ' three with Zc makes the first step Zc^p + 2·Zc.
        Dim Z = Zc, Zlb = Zc, Zgamma = Zc

        ' Differentiation lighting needs the orbits of points one step to the right and one step
        ' up, so those are iterated in lockstep with the main orbit.
        If (IluminacionBase = Enumeraciones.TipoIluminacionBase.DIFERENCIACION) Then
            ' Adding the Double SaltoX shifts only the real part, and adding i·SaltoY on the next
            ' line shifts only the imaginary part. Both offsets are applied before rotation, so
            ' they are pixel steps in screen space.
            Dim ZubC = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            Dim ZlbC = ComplexPlugin.Rotar(Punto + (New Complex(0, SaltoY)), Rotacion)
            If (TipoPlano = Enumeraciones.TipoPlano.INVERSO) Then
                ZubC = Complex.Reciprocal(ZubC)
                ZlbC = Complex.Reciprocal(ZlbC)
            ElseIf (TipoPlano = Enumeraciones.TipoPlano.MIRROR) Then
                ZubC = Complex.Reciprocal(ZubC) + ZubC
                ZlbC = Complex.Reciprocal(ZlbC) + ZlbC
            End If

            ' Zup and Zlp are the current neighbour values. ZupP and ZlpP hold each neighbour's
            ' value from the step before, and stay zero if the loop never runs.
            Dim Zup = ZubC, Zlp = ZlbC, ZupP = Complex.Zero, ZlpP = Complex.Zero
            ' Zalfa and Zdelta hold the right neighbour's last two values, and Zbeta and Zepsilon
            ' do the same for the upper neighbour. They mirror the roles of Zlb and Zgamma in the
            ' main orbit.
            Dim Zalfa = ZubC, Zbeta = ZlbC, Zdelta = ZubC, Zepsilon = ZlbC
            ' The neighbours track their own minimum trap distances, both starting from the same
            ' palette cap as mT.
            Dim mTC = mT, mTcc = mT

            If (tipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then
                'SE COMPRUEBAN MULTIPLES TRAMPAS SIMPLES
                Dim auxCapturas As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)
                ' The loop runs until the iteration limit, unless the orbit leaves the escape
                ' region first. That region is either the squared-radius bound or, when an escape
                ' shape is set, a trap check returning X above -1.
                While (iter < IteracionesMaximas AndAlso
               ((Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape2) OrElse
                (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1F) OrElse
                RetratosFase))
                    ' Keep the value that passed the loop test. After an escape it is the last
                    ' in-bounds point, which the escape-shape colouring measures.
                    auxPuntoRadio = Z
                    ' The main step is Z(n+1) = Z(n)^p + Z(n-1) + c.
                    Z = Complex.Pow(Zlb, ExponenteZ) + Zgamma + Zc
                    ' A NaN or infinite value zeroes every orbit variable and stops, so the
                    ' colouring below still receives finite numbers.
                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Zup = Complex.Zero
                        Zlp = Complex.Zero
                        auxPuntoRadio = Complex.Zero
                        ZupP = Complex.Zero
                        ZlpP = Complex.Zero
                        Exit While
                    End If

                    ' Save each neighbour's value before it is advanced, so ZupP and ZlpP stay one
                    ' step behind, just like auxPuntoRadio.
                    ZupP = Zup
                    ZlpP = Zlp
                    Zup = Complex.Pow(Zalfa, ExponenteZ) + Zdelta + ZubC
                    Zlp = Complex.Pow(Zbeta, ExponenteZ) + Zepsilon + ZlbC
                    ' The history must shift only after all three new values are computed, because
                    ' each step reads the old two-step history.
                    Zgamma = Zlb
                    Zdelta = Zalfa
                    Zepsilon = Zbeta
                    Zlb = Z
                    Zalfa = Zup
                    Zbeta = Zlp
                    ' Captures build up in auxCapturas over all iterations, keyed by the iteration
                    ' number.
                    CompruebaTrampaMulticapa(Z, iter, auxCapturas)
                    If (auxUsarFormaDistancia) Then
                        mT = Min(mT, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        mTC = Min(mTC, CompruebaTrampaMonocapa(Zup, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        mTcc = Min(mTcc, CompruebaTrampaMonocapa(Zlp, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    iter += 1
                    ' At iteration IteracionJ the constant for all three orbits switches to
                    ' ConstanteJ, turning the rest of the orbit into a Julia-style iteration with
                    ' the history kept.
                    If (iter = IteracionJ) Then
                        Zc = ConstanteJ
                        ZubC = ConstanteJ
                        ZlbC = ConstanteJ
                    End If
                End While
                ' Reaching the limit gives the last-iteration colour only when that colour source
                ' is enabled, and only if nothing was captured or the over-trap position is
                ' chosen.
                If (iter = IteracionesMaximas _
                    AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) _
                    AndAlso (auxCapturas.NumeroCapturas = 0 OrElse
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    auxColor = ColorUltimaIteracion
                ElseIf (iter = IteracionesMaximas AndAlso
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    ' The colour is picked from the palette by the iteration count. For example, a
                    ' limit of 1000 with a 256-entry palette gives index 1000 Mod 256 = 232.
                    auxColor = Paleta.DameColor(iter Mod Paleta.Longitud)
                Else
                    ' With Julia colouring on, the count restarts from the switch point. For
                    ' example, IteracionJ 50 with an escape at 80 is coloured as 30.
                    If (ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO) AndAlso (iter > IteracionJ) Then iter -= IteracionJ
                    ' With an escape shape, the trap values are replaced by the escape measure of
                    ' the last in-bounds points of all three orbits, not kept as minimum
                    ' distances.
                    If (auxUsarFormaEscape) Then
                        mT = CompruebaTrampaMonocapa(auxPuntoRadio, Enumeraciones.UsoTrampa.ESCAPE).X
                        mTC = CompruebaTrampaMonocapa(ZupP, Enumeraciones.UsoTrampa.ESCAPE).X
                        mTcc = CompruebaTrampaMonocapa(ZlpP, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If
                    ' The trap colour is lit by the differentiation light from the three orbits'
                    ' counts, trap values and final points.
                    auxColor = DameColorTrampaMulticapa(auxCapturas, iter, mT, Z,
                                                    Complex.Zero,
                                                    DameLuzRadioEscapeDif(iter, mT, mTC, mTcc,
                                                                          Z, Zup, Zlp,
                                                                          IteracionesMaximas),
                                                    IteracionesMaximas, AlgoritmoColor,
                                                    ColorUltimaIteracion)
                End If
            ElseIf (tipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then
                ' An X of -1 means no capture yet, and the loop records only the first capture.
                Dim auxCaptura = New PointF(-1, 0)
                Dim auxPuntoEscape As Complex
                While (iter < IteracionesMaximas AndAlso
               ((Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape2) OrElse
                (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1F) OrElse
                RetratosFase))
                    auxPuntoRadio = Z
                    Z = Complex.Pow(Zlb, ExponenteZ) + Zgamma + Zc
                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Zup = Complex.Zero
                        Zlp = Complex.Zero
                        auxPuntoRadio = Complex.Zero
                        ZupP = Complex.Zero
                        ZlpP = Complex.Zero
                        Exit While
                    End If

                    ZupP = Zup
                    ZlpP = Zlp
                    Zup = Complex.Pow(Zalfa, ExponenteZ) + Zdelta + ZubC
                    Zlp = Complex.Pow(Zbeta, ExponenteZ) + Zepsilon + ZlbC
                    Zgamma = Zlb
                    Zdelta = Zalfa
                    Zepsilon = Zbeta
                    Zlb = Z
                    Zalfa = Zup
                    Zbeta = Zlp
                    ' Trap checks stop after the first capture. auxPuntoEscape keeps the Z that
                    ' was last checked, which is the capturing point if a capture happened.
                    If (auxCaptura.X = -1) Then
                        auxCaptura = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                        auxPuntoEscape = Z
                    End If
                    If (auxUsarFormaDistancia) Then
                        mT = Min(mT, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        mTC = Min(mTC, CompruebaTrampaMonocapa(Zup, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        mTcc = Min(mTcc, CompruebaTrampaMonocapa(Zlp, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    iter += 1
                    If (iter = IteracionJ) Then
                        Zc = ConstanteJ
                        ZubC = ConstanteJ
                        ZlbC = ConstanteJ
                    End If
                End While
                ' Same last-iteration rule as the multiple-trap case, with a missing capture shown
                ' by X still being -1.
                If (iter = IteracionesMaximas) _
                    AndAlso (CByte(auxOrigenColorUltimaIteracion) > 0) _
                    AndAlso (auxCaptura.X = -1 OrElse
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    auxColor = ColorUltimaIteracion
                    GoTo Salir
                ElseIf (iter = IteracionesMaximas AndAlso
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    auxColor = Paleta.DameColor(iter Mod Paleta.Longitud)
                    GoTo Salir
                Else
                    If (ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO) AndAlso (iter > IteracionJ) Then iter -= IteracionJ
                    If (auxUsarFormaEscape) Then
                        mT = CompruebaTrampaMonocapa(auxPuntoRadio, Enumeraciones.UsoTrampa.ESCAPE).X
                        mTC = CompruebaTrampaMonocapa(ZupP, Enumeraciones.UsoTrampa.ESCAPE).X
                        mTcc = CompruebaTrampaMonocapa(ZlpP, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If
                    auxColor = DameColorTrampaMonocapa(auxCaptura, iter, mT, Z,
                                                       Complex.Zero,
                                                       DameLuzRadioEscapeDif(iter, mT, mTC, mTcc, Z, Zup, Zlp, IteracionesMaximas),
                                                       auxPuntoEscape, IteracionesMaximas, AlgoritmoColor, ColorUltimaIteracion)
                    GoTo Salir
                End If
            Else
                ' With no orbit trap, only the escape count, the distance minimum and the light
                ' decide the colour.
                While (iter < IteracionesMaximas AndAlso
                   ((Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape2) OrElse
                    (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1F) OrElse
                    RetratosFase))
                    auxPuntoRadio = Z
                    Z = Complex.Pow(Zlb, ExponenteZ) + Zgamma + Zc
                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Zup = Complex.Zero
                        Zlp = Complex.Zero
                        auxPuntoRadio = Complex.Zero
                        ZupP = Complex.Zero
                        ZlpP = Complex.Zero
                        Exit While
                    End If

                    ZupP = Zup
                    ZlpP = Zlp
                    Zup = Complex.Pow(Zalfa, ExponenteZ) + Zdelta + ZubC
                    Zlp = Complex.Pow(Zbeta, ExponenteZ) + Zepsilon + ZlbC
                    Zgamma = Zlb
                    Zdelta = Zalfa
                    Zepsilon = Zbeta
                    Zlb = Z
                    Zalfa = Zup
                    Zbeta = Zlp

                    If (auxUsarFormaDistancia) Then
                        mT = Min(mT, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        mTC = Min(mTC, CompruebaTrampaMonocapa(Zup, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        mTcc = Min(mTcc, CompruebaTrampaMonocapa(Zlp, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    iter += 1
                    If (iter = IteracionJ) Then
                        Zc = ConstanteJ
                        ZubC = ConstanteJ
                        ZlbC = ConstanteJ
                    End If
                End While
                ' Without traps, hitting the limit falls back to the last-iteration colour only
                ' when its source is enabled; otherwise it is coloured normally.
                If (iter = IteracionesMaximas AndAlso
                   (CByte(auxOrigenColorUltimaIteracion) > 0)) Then
                    auxColor = ColorUltimaIteracion
                Else
                    If (ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO) AndAlso (iter > IteracionJ) Then iter -= IteracionJ
                    If (auxUsarFormaEscape) Then
                        mT = CompruebaTrampaMonocapa(auxPuntoRadio, Enumeraciones.UsoTrampa.ESCAPE).X
                        mTC = CompruebaTrampaMonocapa(ZupP, Enumeraciones.UsoTrampa.ESCAPE).X
                        mTcc = CompruebaTrampaMonocapa(ZlpP, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If
                    ' The base colour from count, distance and final Z is then shaded by the
                    ' differentiation light.
                    auxColor = IluminaColor(DameColorBase(iter, IteracionesMaximas, AlgoritmoColor, mT, Z,
                                                          Complex.Zero),
                                            DameLuzRadioEscapeDif(iter, mT, mTC, mTcc,
                                                                  Z, Zup, Zlp,
                                                                  IteracionesMaximas))
                End If
            End If
        Else
            ' Without differentiation lighting only the main orbit is iterated, so each step is
            ' cheaper and no neighbour trap minima are kept.
            If (tipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE) Then
                'SE COMPRUEBAN MULTIPLES TRAMPAS SIMPLES
                Dim auxCapturas As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)
                While (iter < IteracionesMaximas AndAlso
                  ((Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape2) OrElse
                    (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1F) OrElse
                     RetratosFase))


                    ' Same recurrence as above: the new value is the previous value to the power
                    ' plus the one before it plus the constant.
                    Z = Complex.Pow(Zlb, ExponenteZ) + Zgamma + Zc
                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Exit While
                    End If
                    ' Shift the two-value history; Zgamma must take the old Zlb before Zlb is
                    ' overwritten.
                    Zgamma = Zlb
                    Zlb = Z
                    CompruebaTrampaMulticapa(Z, iter, auxCapturas)
                    If (auxUsarFormaDistancia) Then
                        mT = Min(mT, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    iter += 1
                    If (iter = IteracionJ) Then
                        Zc = ConstanteJ
                    End If
                End While
                If (iter = IteracionesMaximas AndAlso
                    (CByte(auxOrigenColorUltimaIteracion) > 0) AndAlso
                    (auxCapturas.NumeroCapturas = 0 OrElse
                     auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA)) Then
                    auxColor = ColorUltimaIteracion
                    GoTo Salir
                ElseIf (iter = IteracionesMaximas AndAlso
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    auxColor = Paleta.DameColor(iter Mod Paleta.Longitud)
                    GoTo Salir
                Else
                    If (ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO) AndAlso (iter > IteracionJ) Then iter -= IteracionJ
                    ' Zero is passed as the light, since no neighbour orbits exist on this path.
                    auxColor = DameColorTrampaMulticapa(auxCapturas, iter, mT, Z,
                                                        Complex.Zero,
                                                        0,
                                                        IteracionesMaximas, AlgoritmoColor,
                                                        ColorUltimaIteracion)
                    GoTo Salir
                End If
            ElseIf (tipoTrampa = Enumeraciones.TipoTrampa.SIMPLE) Then
                ' Single-trap bookkeeping works the same way as in the lit branch: X of -1 means
                ' not yet captured.
                Dim auxCaptura = New PointF(-1, 0)
                Dim auxPuntoEscape As Complex
                While (iter < IteracionesMaximas AndAlso
               ((Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape2) OrElse
                (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1F) OrElse
                RetratosFase))

                    Z = Complex.Pow(Zlb, ExponenteZ) + Zgamma + Zc
                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Exit While
                    End If
                    Zgamma = Zlb
                    Zlb = Z
                    ' Checking continues only until the first capture, and auxPuntoEscape records
                    ' the Z that was tested.
                    If (auxCaptura.X = -1) Then
                        auxCaptura = CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.NORMAL)
                        auxPuntoEscape = Z
                    End If
                    If (auxUsarFormaDistancia) Then
                        mT = Min(mT, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    iter += 1
                    If (iter = IteracionJ) Then
                        Zc = ConstanteJ
                    End If
                End While
                If (iter = IteracionesMaximas) _
                    AndAlso (CByte(auxOrigenColorUltimaIteracion) > 0) _
                    AndAlso (auxCaptura.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    auxColor = ColorUltimaIteracion
                    GoTo Salir
                ElseIf (iter = IteracionesMaximas AndAlso
                    auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                    auxColor = Paleta.DameColor(iter Mod Paleta.Longitud)
                    GoTo Salir
                Else
                    If (ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO) AndAlso (iter > IteracionJ) Then iter -= IteracionJ
                    ' The colour comes from the first capture with zero light, using the capturing
                    ' point as auxPuntoEscape.
                    auxColor = DameColorTrampaMonocapa(auxCaptura, iter, mT, Z,
                                                       Complex.Zero,
                                                       0, auxPuntoEscape, IteracionesMaximas, AlgoritmoColor, ColorUltimaIteracion)
                    GoTo Salir
                End If
            Else
                ' The simplest path has no traps and no lighting; only the escape count, the
                ' trap-distance minimum and the final Z are kept.
                While (iter < IteracionesMaximas AndAlso
                   ((Not auxUsarFormaEscape AndAlso ComplexPlugin.Norma(Z) <= auxRadioEscape2) OrElse
                    (auxUsarFormaEscape AndAlso CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.ESCAPE).X > -1F) OrElse
                    RetratosFase))
                    Z = Complex.Pow(Zlb, ExponenteZ) + Zgamma + Zc
                    If (ComplexPlugin.IsNotValid(Z)) Then
                        Z = Complex.Zero
                        Exit While
                    End If
                    Zgamma = Zlb
                    Zlb = Z

                    If (auxUsarFormaDistancia) Then
                        mT = Min(mT, CompruebaTrampaMonocapa(Z, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    iter += 1
                    If (iter = IteracionJ) Then
                        Zc = ConstanteJ
                    End If
                End While
                ' As in the lit version, hitting the limit uses the last-iteration colour only
                ' when its source is enabled.
                If (iter = IteracionesMaximas AndAlso
                    (CByte(auxOrigenColorUltimaIteracion) > 0)) Then
                    auxColor = ColorUltimaIteracion
                Else
                    If (ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO) AndAlso (iter > IteracionJ) Then iter -= IteracionJ
                    ' The base colour is returned without lighting, because no neighbour orbits
                    ' were computed.
                    auxColor = DameColorBase(iter, IteracionesMaximas, AlgoritmoColor, mT, Z,
                                             Complex.Zero)
                End If
            End If
        End If
' Every branch jumps to or falls through to this single return.
Salir:
        Return auxColor
    End Function
#End Region
#End Region


End Class
