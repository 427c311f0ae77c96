' Colours one pixel by iterating the secant method on f(z) = z^n - 1, where n is the Z exponent
' setting, starting from the rotated and optionally inverted point. The step is scaled by a
' complex constant, and the iteration stops when the step falls below the tolerance, the iteration
' limit is hit or the step becomes invalid. The orbit can feed a multi-layer orbit trap, a single
' trap or neither, and any of these can also track a minimum trap distance. In differentiation
' lighting mode, two neighbouring points shifted by SaltoX and SaltoY are iterated in step with
' the main one so that DameLuzToleranciaDif can derive a light value from their differences. The
' final colour then comes from the trap, last-iteration or base colouring helpers shared across
' the class.
Imports FFExplorer.Enumeraciones
Imports System.Numerics
Imports FFExplorer.PaletaColor

Partial Friend Class AlgoritmoDibujo

    Implements IDisposable



    ''' <summary>
    ''' Returns the colour for Punto; SaltoX and SaltoY are only used in differentiation mode, as
    ''' real and imaginary offsets for the neighbour points.
    ''' </summary>
    Friend Function SECANTE(ByVal Punto As Numerics.Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        ' Every setting is read once from Parametros into locals, so the loops below never read
        ' Parametros again.
        Dim pt As TipoPlano = Parametros.Plano
        Dim ultimaIte As Color = Parametros.ColorUltimaIteracion
        Dim trampasConTranparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim usarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim ind1 As Double = Parametros.ExponenteDeZ
        Dim al As AlgoritmoColoracion = Parametros.Coloracion
        ' In phase-portrait colouring the loop ignores convergence and always runs the full
        ' iteration count.
        Dim esRetrato As Boolean = (al = AlgoritmoColoracion.RETRATO_FASE)
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim pp As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim rot As Double = Parametros.Rotacion
        Dim modoIlu As TipoIluminacionBase = Parametros.ModoIluminacion
        Dim tolerancia As Double = Parametros.Tolerancia
        Dim tr As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim cons As Complex = Parametros.ConstanteR

        Dim i As Integer = 0
        ' The trap distance minimum starts at the palette's last index, e.g. 255 for a 256-entry
        ' palette, so a distance only counts if it is below that.
        Dim MinResultadoDist As Double = pp.Longitud - 1

        ' apunteTrampa is the current secant iterate; it starts at the point rotated by the
        ' rotation setting.
        Dim apunteTrampa As Complex = ComplexPlugin.Rotar(Punto, rot)

        ' Znuevo holds the previous iterate and starts at the origin, which gives the secant
        ' method its second starting point. Zactual holds the last step; it starts at 1 so the
        ' first loop test compares a unit step against the tolerance.
        Dim Znuevo As Numerics.Complex = Complex.Zero, Zactual As Numerics.Complex = New Complex(1, 0)
        Dim znm As Complex, zn As Complex
        ' Zanterior keeps the step from the iteration before, which the colouring helpers receive
        ' along with the final step.
        Dim Zanterior As Numerics.Complex = New Complex(1, 0)

        '################ diferenciacion ####

        Dim ZnuevoDx, ZactualDx As Numerics.Complex, ZnuevoDy, ZactualDy As Numerics.Complex

        '################## fin ###############


        If pt = TipoPlano.INVERSO Then
            ' Inverse plane: iteration starts from 1/z instead of z.
            apunteTrampa = Complex.Reciprocal(apunteTrampa)
        ElseIf pt = TipoPlano.MIRROR Then
            ' Mirror plane: iteration starts from z + 1/z.
            apunteTrampa = Complex.Reciprocal(apunteTrampa) + apunteTrampa
        End If

        ' Differentiation lighting runs two extra orbits alongside the main one; every branch
        ' inside this block returns, so the Else block below is the plain version of the same
        ' three cases.
        If modoIlu = TipoIluminacionBase.DIFERENCIACION Then

            ' The neighbours are offset before rotation and get the same plane transform, so they
            ' stay the same kind of starting point as the main iterate.
            Dim apunteTrampaDx As Complex = ComplexPlugin.Rotar((Punto + SaltoX), rot)
            Dim apunteTrampaDy As Complex = ComplexPlugin.Rotar((Punto + New Complex(0, SaltoY)), rot)
            If pt = TipoPlano.INVERSO Then
                apunteTrampaDx = Complex.Reciprocal(apunteTrampaDx)
                apunteTrampaDy = Complex.Reciprocal(apunteTrampaDy)
            ElseIf pt = TipoPlano.MIRROR Then
                apunteTrampaDx = Complex.Reciprocal(apunteTrampaDx) + apunteTrampaDx
                apunteTrampaDy = Complex.Reciprocal(apunteTrampaDy) + apunteTrampaDy
            End If

            ' Each neighbour orbit starts from the same state as the main one: previous iterate at
            ' the origin and a unit step.
            ZnuevoDx = Complex.Zero
            ZnuevoDy = Complex.Zero
            ZactualDx = New Complex(1, 0)
            ZactualDy = New Complex(1, 0)
            Dim znmDx, znmDy As Numerics.Complex
            Dim znm1Dx, znm1Dy As Numerics.Complex
            Dim ZnDx, ZnDy As Numerics.Complex
            ZnDx = Complex.Zero
            ZnDy = Complex.Zero

            znmDx = Complex.Zero
            znmDy = Complex.Zero

            znm1Dx = New Complex(1, 0)
            znm1Dy = New Complex(1, 0)


            ' Each neighbour keeps its own trap distance minimum, with the same starting value as
            ' the main orbit.
            Dim MinResultadoDistDx As Double = MinResultadoDist
            Dim MinResultadoDistDy As Double = MinResultadoDist

            If tr = TipoTrampa.MULTIPLE Then

                ' In multi-layer trap mode, captures are collected across all iterations into this
                ' object; the -1 argument is passed through to its constructor.
                Dim capturas As New TrampaOrbital.Capturas(-1)


                ' Iterate while under the limit and the step is still at least the tolerance, or
                ' without limit on the step in phase-portrait mode.
                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(Zactual) >= tolerancia OrElse esRetrato))

                    If usarFormaDistancia Then
                        MinResultadoDist = Math.Min(MinResultadoDist, CompruebaTrampaMonocapa(apunteTrampa, UsoTrampa.DISTANCIA).X)

                        ' The distance check runs on the neighbour iterates as well, so the
                        ' lighting sees how the distance changes across the pixel.
                        MinResultadoDistDx = Math.Min(MinResultadoDistDx, CompruebaTrampaMonocapa(apunteTrampaDx, UsoTrampa.DISTANCIA).X)
                        MinResultadoDistDy = Math.Min(MinResultadoDistDy, CompruebaTrampaMonocapa(apunteTrampaDy, UsoTrampa.DISTANCIA).X)
                    End If


                    '################ diferenciacion ####

                    Zanterior = Zactual
                    ' Save the neighbour steps from the iteration before, because
                    ' DameLuzToleranciaDif receives them together with Zanterior.
                    znm1Dx = ZactualDx
                    znm1Dy = ZactualDy

                    ' f at the current iterate and f at the previous iterate; Complex.Pow takes a
                    ' real exponent, so non-integer exponents are allowed.
                    zn = Complex.Pow(apunteTrampa, ind1) - Complex.One
                    znm = Complex.Pow(Znuevo, ind1) - Complex.One

                    ' Secant step (x_k - x_{k-1}) / (f(x_k) - f(x_{k-1})) * f(x_k). For example,
                    ' with n = 2, x_k = 2 and x_{k-1} = 0: f values 3 and -1 give a step of 2/4*3
                    ' = 1.5, so the next iterate is 0.5. Equal f values make the division blow up,
                    ' and the check below catches that.
                    Zactual = ((apunteTrampa - Znuevo) / (zn - znm)) * zn

                    ' The constant scales the step, which changes how far each iteration moves; a
                    ' value of 1 gives the plain secant method.
                    Zactual *= cons

                    ' Only the main step is checked; the neighbour orbits are not tested for NaN
                    ' or infinity. The zero step that replaces an invalid one is what the
                    ' colouring helpers receive.
                    If ComplexPlugin.IsNotValid(Zactual) Then
                        'si la primera iteracion de un punto sale NaN o infinito, no puede salir coloreado en la iteracion nº 2 (que es la que ciertas formulas devuelven como primera iteracion coloreada)
                        Zactual = Complex.Zero
                        Exit While
                    End If

                    ' The current iterate has to become the previous one before the step is
                    ' subtracted; reversing these two lines would lose x_k.
                    Znuevo = apunteTrampa
                    apunteTrampa -= Zactual


                    ' Same secant step for the horizontal neighbour, with its own previous iterate
                    ' in ZnuevoDx.
                    ZnDx = Complex.Pow(apunteTrampaDx, ind1) - Complex.One
                    znmDx = Complex.Pow(ZnuevoDx, ind1) - Complex.One
                    ZactualDx = ((apunteTrampaDx - ZnuevoDx) / (ZnDx - znmDx)) * ZnDx

                    ZactualDx *= cons

                    ZnuevoDx = apunteTrampaDx
                    apunteTrampaDx -= ZactualDx




                    ' Same secant step for the vertical neighbour.
                    ZnDy = Complex.Pow(apunteTrampaDy, ind1) - Complex.One
                    znmDy = Complex.Pow(ZnuevoDy, ind1) - Complex.One
                    ZactualDy = ((apunteTrampaDy - ZnuevoDy) / (ZnDy - znmDy)) * ZnDy

                    ZactualDy *= cons

                    ZnuevoDy = apunteTrampaDy
                    apunteTrampaDy -= ZactualDy

                    '################## fin ###############

                    CompruebaTrampaMulticapa(apunteTrampa, i, capturas)

                    i += 1

                End While

                ' When the limit is reached and a last-iteration colour source is set, the fixed
                ' last-iteration colour is used if nothing was captured, or if the position
                ' setting puts it over the trap.
                If i = Iteraciones AndAlso CInt(auxOrigenColorUltimaIteracion) > 0 Then
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ultimaIte 'si no hay capturas no da igual que se haya atrapado sobre trampa
                    End If
                End If


                ' When the last-iteration source is not set but the position is over the trap, a
                ' non-converged point gets a palette colour by iteration count, e.g. 100
                ' iterations on a 64-entry palette gives index 36.
                If i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return pp.DameColor(i Mod pp.Longitud)

                Else

                    ' Trap colouring is combined with the light value computed from the three
                    ' orbits' final iterates, steps and distance minima.
                    Return DameColorTrampaMulticapa(capturas, i, MinResultadoDist, Zactual, Zanterior, DameLuzToleranciaDif(i, MinResultadoDist, MinResultadoDistDx, MinResultadoDistDy, apunteTrampa, apunteTrampaDx, apunteTrampaDy, Zanterior, znm1Dx, znm1Dy, Iteraciones), Iteraciones, al, ultimaIte)

                End If


            ElseIf tr = TipoTrampa.SIMPLE Then

                ' In single-trap mode, res.X = -1 means no capture yet; auxApunte keeps the
                ' iterate at which the first capture happened.
                Dim res As New PointF(-1, 0), auxApunte As Complex


                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(Zactual) >= tolerancia OrElse esRetrato))

                    If usarFormaDistancia Then
                        MinResultadoDist = Math.Min(MinResultadoDist, CompruebaTrampaMonocapa(apunteTrampa, UsoTrampa.DISTANCIA).X)
                        MinResultadoDistDx = Math.Min(MinResultadoDistDx, CompruebaTrampaMonocapa(apunteTrampaDx, UsoTrampa.DISTANCIA).X)
                        MinResultadoDistDy = Math.Min(MinResultadoDistDy, CompruebaTrampaMonocapa(apunteTrampaDy, UsoTrampa.DISTANCIA).X)

                    End If


                    '################ diferenciacion ####

                    Zanterior = Zactual
                    znm1Dx = ZactualDx
                    znm1Dy = ZactualDy

                    zn = Complex.Pow(apunteTrampa, ind1) - Complex.One
                    znm = Complex.Pow(Znuevo, ind1) - Complex.One

                    Zactual = ((apunteTrampa - Znuevo) / (zn - znm)) * zn

                    Zactual *= cons


                    If ComplexPlugin.IsNotValid(Zactual) Then
                        'si la primera iteracion de un punto sale NaN o infinito, no puede salir coloreado en la iteracion nº 2 (que es la que ciertas formulas devuelven como primera iteracion coloreada)
                        Zactual = Complex.Zero
                        Exit While
                    End If

                    Znuevo = apunteTrampa
                    apunteTrampa -= Zactual

                    ZnDx = Complex.Pow(apunteTrampaDx, ind1) - Complex.One
                    znmDx = Complex.Pow(ZnuevoDx, ind1) - Complex.One
                    ZactualDx = ((apunteTrampaDx - ZnuevoDx) / (ZnDx - znmDx)) * ZnDx

                    ZactualDx *= cons


                    ZnuevoDx = apunteTrampaDx
                    apunteTrampaDx -= ZactualDx

                    ZnDy = Complex.Pow(apunteTrampaDy, ind1) - Complex.One
                    znmDy = Complex.Pow(ZnuevoDy, ind1) - Complex.One


                    ZactualDy = ((apunteTrampaDy - ZnuevoDy) / (ZnDy - znmDy)) * ZnDy

                    ZactualDy *= cons



                    ZnuevoDy = apunteTrampaDy
                    apunteTrampaDy -= ZactualDy

                    '################## fin ###############

                    If res.X = -1 Then
                        ' The trap is tested only until the first hit; after that res.X is no
                        ' longer -1, so res and auxApunte stay fixed for the rest of the orbit.
                        res = CompruebaTrampaMonocapa(apunteTrampa, UsoTrampa.NORMAL)
                        auxApunte = apunteTrampa
                    End If


                    i += 1

                End While

                ' Same last-iteration rule as the multi-layer case, with res.X = -1 meaning no
                ' capture.
                If i = Iteraciones AndAlso CInt(auxOrigenColorUltimaIteracion) > 0 Then
                    If res.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ultimaIte
                    End If
                End If


                If i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return pp.DameColor(i Mod pp.Longitud)

                Else

                    ' Single-trap colouring receives the captured result and the iterate where it
                    ' happened, together with the light value.
                    Return DameColorTrampaMonocapa(res, i, MinResultadoDist, Zactual, Zanterior, DameLuzToleranciaDif(i, MinResultadoDist, MinResultadoDistDx, MinResultadoDistDy, apunteTrampa, apunteTrampaDx, apunteTrampaDy, Zanterior, znm1Dx, znm1Dy, Iteraciones), auxApunte, Iteraciones, al, ultimaIte)
                End If

            End If

            ' Reached only when the trap type is neither MULTIPLE nor SIMPLE; it is the same
            ' three-orbit iteration with no trap test.
            While (i < Iteraciones AndAlso (ComplexPlugin.Norma(Zactual) >= tolerancia OrElse esRetrato))

                If usarFormaDistancia Then
                    MinResultadoDist = Math.Min(MinResultadoDist, CompruebaTrampaMonocapa(apunteTrampa, UsoTrampa.DISTANCIA).X)
                    MinResultadoDistDx = Math.Min(MinResultadoDistDx, CompruebaTrampaMonocapa(apunteTrampaDx, UsoTrampa.DISTANCIA).X)
                    MinResultadoDistDy = Math.Min(MinResultadoDistDy, CompruebaTrampaMonocapa(apunteTrampaDy, UsoTrampa.DISTANCIA).X)
                End If


                '################ diferenciacion ####

                Zanterior = Zactual
                znm1Dx = ZactualDx
                znm1Dy = ZactualDy

                zn = Complex.Pow(apunteTrampa, ind1) - Complex.One
                znm = Complex.Pow(Znuevo, ind1) - Complex.One

                Zactual = ((apunteTrampa - Znuevo) / (zn - znm)) * zn

                Zactual *= cons

                If ComplexPlugin.IsNotValid(Zactual) Then
                    'si la primera iteracion de un punto sale NaN o infinito, no puede salir coloreado en la iteracion nº 2 (que es la que ciertas formulas devuelven como primera iteracion coloreada)
                    Zactual = Complex.Zero
                    Exit While
                End If

                Znuevo = apunteTrampa
                apunteTrampa -= Zactual

                ZnDx = Complex.Pow(apunteTrampaDx, ind1) - Complex.One
                znmDx = Complex.Pow(ZnuevoDx, ind1) - Complex.One
                ZactualDx = ((apunteTrampaDx - ZnuevoDx) / (ZnDx - znmDx)) * ZnDx

                ZactualDx *= cons

                ZnuevoDx = apunteTrampaDx
                apunteTrampaDx -= ZactualDx

                ZnDy = Complex.Pow(apunteTrampaDy, ind1) - Complex.One
                znmDy = Complex.Pow(ZnuevoDy, ind1) - Complex.One
                ZactualDy = ((apunteTrampaDy - ZnuevoDy) / (ZnDy - znmDy)) * ZnDy

                ZactualDy *= cons

                ZnuevoDy = apunteTrampaDy
                apunteTrampaDy -= ZactualDy

                '################## fin ###############

                i += 1

            End While


            ' With no trap there is nothing to place the colour on, so any point that reaches the
            ' limit gets the last-iteration colour when that source is set.
            If i = Iteraciones AndAlso CInt(auxOrigenColorUltimaIteracion) > 0 Then
                Return ultimaIte
            End If


            ' The base colour from the iteration count and the steps is shaded by the light value
            ' from the neighbour orbits.
            Return IluminaColor(DameColorBase(i, Iteraciones, al, MinResultadoDist, Zactual, Zanterior), DameLuzToleranciaDif(i, MinResultadoDist, MinResultadoDistDx, MinResultadoDistDy, apunteTrampa, apunteTrampaDx, apunteTrampaDy, Zanterior, znm1Dx, znm1Dy, Iteraciones))

        Else

            ' Without differentiation lighting only the main orbit is iterated, which saves two
            ' extra Pow evaluations per step for each neighbour.
            If tr = TipoTrampa.MULTIPLE Then

                Dim capturas As New TrampaOrbital.Capturas(-1)

                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(Zactual) >= tolerancia OrElse esRetrato))

                    If usarFormaDistancia Then
                        MinResultadoDist = Math.Min(MinResultadoDist, CompruebaTrampaMonocapa(apunteTrampa, UsoTrampa.DISTANCIA).X)
                    End If


                    Zanterior = Zactual

                    zn = Complex.Pow(apunteTrampa, ind1) - Complex.One
                    znm = Complex.Pow(Znuevo, ind1) - Complex.One

                    Zactual = ((apunteTrampa - Znuevo) / (zn - znm)) * zn

                    Zactual *= cons


                    If ComplexPlugin.IsNotValid(Zactual) Then
                        'si la primera iteracion de un punto sale NaN o infinito, no puede salir coloreado en la iteracion nº 2 (que es la que ciertas formulas devuelven como primera iteracion coloreada)
                        Zactual = Complex.Zero
                        Exit While
                    End If

                    Znuevo = apunteTrampa
                    apunteTrampa -= Zactual


                    CompruebaTrampaMulticapa(apunteTrampa, i, capturas)

                    i += 1

                End While

                If i = Iteraciones AndAlso CInt(auxOrigenColorUltimaIteracion) > 0 Then
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ultimaIte
                    End If
                End If

                If i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return pp.DameColor(i Mod pp.Longitud)

                Else

                    ' A light value of 0 is passed because no neighbour orbits exist in this mode.
                    Return DameColorTrampaMulticapa(capturas, i, MinResultadoDist, Zactual, Zanterior, 0, Iteraciones, al, ultimaIte)

                End If


            ElseIf tr = TipoTrampa.SIMPLE Then

                ' Same first-capture sentinel as in differentiation mode.
                Dim res As New PointF(-1, 0), auxApunte As Complex

                While (i < Iteraciones AndAlso (ComplexPlugin.Norma(Zactual) >= tolerancia OrElse esRetrato))

                    If usarFormaDistancia Then
                        MinResultadoDist = Math.Min(MinResultadoDist, CompruebaTrampaMonocapa(apunteTrampa, UsoTrampa.DISTANCIA).X)
                    End If


                    Zanterior = Zactual

                    zn = Complex.Pow(apunteTrampa, ind1) - Complex.One
                    znm = Complex.Pow(Znuevo, ind1) - Complex.One

                    Zactual = ((apunteTrampa - Znuevo) / (zn - znm)) * zn

                    Zactual *= cons


                    If ComplexPlugin.IsNotValid(Zactual) Then
                        'si la primera iteracion de un punto sale NaN o infinito, no puede salir coloreado en la iteracion nº 2 (que es la que ciertas formulas devuelven como primera iteracion coloreada)
                        Zactual = Complex.Zero
                        Exit While
                    End If

                    Znuevo = apunteTrampa
                    apunteTrampa -= Zactual


                    If res.X = -1 Then
                        res = CompruebaTrampaMonocapa(apunteTrampa, UsoTrampa.NORMAL)
                        auxApunte = apunteTrampa
                    End If


                    i += 1

                End While


                If i = Iteraciones AndAlso CInt(auxOrigenColorUltimaIteracion) > 0 Then
                    If res.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ultimaIte
                    End If
                End If

                If i = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return pp.DameColor(i Mod pp.Longitud)

                Else

                    ' Same single-trap colouring as above, with light 0.
                    Return DameColorTrampaMonocapa(res, i, MinResultadoDist, Zactual, Zanterior, 0, auxApunte, Iteraciones, al, ultimaIte)

                End If

            End If

            ' Plain no-trap iteration without lighting.
            While (i < Iteraciones AndAlso (ComplexPlugin.Norma(Zactual) >= tolerancia OrElse esRetrato))

                If usarFormaDistancia Then
                    MinResultadoDist = Math.Min(MinResultadoDist, CompruebaTrampaMonocapa(apunteTrampa, UsoTrampa.DISTANCIA).X)
                End If


                Zanterior = Zactual

                zn = Complex.Pow(apunteTrampa, ind1) - Complex.One
                znm = Complex.Pow(Znuevo, ind1) - Complex.One

                Zactual = ((apunteTrampa - Znuevo) / (zn - znm)) * zn

                Zactual *= cons


                If ComplexPlugin.IsNotValid(Zactual) Then
                    'si la primera iteracion de un punto sale NaN o infinito, no puede salir coloreado en la iteracion nº 2 (que es la que ciertas formulas devuelven como primera iteracion coloreada)
                    Zactual = Complex.Zero
                    Exit While
                End If

                Znuevo = apunteTrampa
                apunteTrampa -= Zactual

                i += 1

            End While

            ' A point that reaches the limit takes the last-iteration colour when that source is
            ' set; otherwise it falls through to base colouring.
            If i = Iteraciones AndAlso CInt(auxOrigenColorUltimaIteracion) > 0 Then
                Return ultimaIte
            End If

            ' Base colouring is returned without IluminaColor, because there is no light value in
            ' this mode.
            Return DameColorBase(i, Iteraciones, al, MinResultadoDist, Zactual, Zanterior)

        End If

    End Function

End Class
