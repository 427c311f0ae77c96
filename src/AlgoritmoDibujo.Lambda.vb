' Two per-pixel color functions for the map z ← c·z·(1 − z^exponente) read their settings from
' Parametros, rotate the pixel point and may invert or mirror it. They then iterate until escape,
' trap exit, an invalid value or the iteration limit, and pass the count, trap data and final
' orbit value to the class's coloring helpers. LAMBDAM uses the pixel as the multiplier and starts
' the orbit at Parametros.ZInicial; LAMBDAJ uses the pixel as the starting value and
' Parametros.ConstanteC as the multiplier. Each has six branches: differentiation lighting or not,
' times multiple, simple or no orbit trap. With differentiation, two extra orbits for the pixels
' one step right and one step down run alongside the main one, and DameLuzRadioEscapeDif derives a
' light value from all three.
Imports System.Drawing.Imaging
Imports System.Numerics
Imports FFExplorer.PaletaColor
Imports FFExplorer.Enumeraciones

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Función de dibujo sin puntos críticos. Sirven para cualquier plano y fórmula bi o trigonométrica"
    'c*Z*(1-Z^exponente). No tiene en cuenta puntos críticos
    'Devuelve el color del pixel. Antes de llamarla debe calcularse Punto y Salto
    Friend Function LAMBDAM(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        ' All settings are read into locals once, before iterating; the loops below refer only to
        ' these locals, the aux fields and the trap helpers.
        Dim plano = Parametros.Plano
        Dim colorUltimaIteracion = Parametros.ColorUltimaIteracion
        Dim iteracionJ = Parametros.IteracionJ
        Dim constanteJ = Parametros.ConstanteJ
        Dim coloracionJ = Parametros.ColoracionJ
        Dim tieneTransparencia = Parametros.TrampaOrbital.TieneTransparencia
        Dim exponente = Parametros.ExponenteDeZ
        Dim radioEscapeCuadrado = Parametros.auxRadioEscape2
        Dim usarFormaDistancia = Parametros.auxUsarFormaDistancia
        Dim usarFormaEscape = Parametros.auxUsarFormaEscape
        Dim colorAlgoritmo = Parametros.Coloracion
        ' Phase-portrait coloring turns every loop condition below into a plain iteration-limit
        ' test. The escape tests are ignored, so the orbit runs until iteraciones or until an
        ' invalid value stops it.
        Dim esRetratoFase = (colorAlgoritmo = AlgoritmoColoracion.RETRATO_FASE)
        Dim iteraciones = Parametros.Iteraciones
        Dim paleta = Parametros.PaletaPrincipal
        Dim rotacion = Parametros.Rotacion
        ' In this function the variable named constanteC is the orbit being iterated, starting at
        ' Parametros.ZInicial, while the transformed pixel point ZPunto acts as the multiplier.
        Dim constanteC = Parametros.ZInicial
        Dim modoIluminacion = Parametros.ModoIluminacion
        Dim tipoDeTrampa = Parametros.TrampaOrbital.TipoDeTrampa

        ' Counts completed steps. It reaches iteraciones only when the loop runs out; an escape or
        ' an invalid value leaves it lower.
        Dim idIteracion As Integer = 0
        ' Starting trap value and upper bound: the distance form only ever lowers it with
        ' Math.Min. With a 256-entry palette it starts at 255, so trap distances above 255 leave
        ' it at 255.
        Dim ImaginarioActual As Double = paleta.Longitud - 1
        ' Rotation comes before the plane transform, so INVERSO and MIRROR act on the already
        ' rotated point.
        Dim ZPunto = ComplexPlugin.Rotar(Punto, rotacion)
        ' Holds the orbit value from before the latest step, in the differentiation branches. The
        ' latest value is the one that failed the loop test, so the escape form recolors from this
        ' one after the loop.
        Dim ZAnterior As Complex = Complex.Zero

        ' NORMAL leaves the point as it is; INVERSO uses 1/z and MIRROR uses 1/z + z, so a point
        ' at 2 becomes 0.5 or 2.5. Complex.Reciprocal returns zero for a zero input, so the origin
        ' stays at zero in both modes.
        Select Case plano
            Case TipoPlano.NORMAL
            Case TipoPlano.INVERSO : ZPunto = Complex.Reciprocal(ZPunto)
            Case TipoPlano.MIRROR : ZPunto = Complex.Reciprocal(ZPunto) + ZPunto
        End Select

        ' Differentiation lighting needs the neighboring pixels' orbits as well, so this branch
        ' iterates three orbits side by side. The Else branch iterates only the main orbit and
        ' passes 0 as the light value.
        If modoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
            ' The neighbor orbits start from the same initial value as the main orbit; only their
            ' multipliers, taken from the shifted pixel points, differ.
            Dim ZPuntoAnc = constanteC
            Dim ZPuntoAbj = constanteC
            Dim ZPuntoAncAnterior As Complex = Complex.Zero
            Dim ZPuntoAbjAnterior As Complex = Complex.Zero

            'Primera imagen desplazada 1 pixel a la derecha
            Dim ZPuntoAncDer = ComplexPlugin.Rotar(Punto + CType(SaltoX, Complex), rotacion)
            'Segunda imagen desplazada 1 pixel abajo
            Dim ZPuntoAbjDer = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), rotacion)

            ' The neighbor multipliers get the same plane transform as the main point, so the
            ' three orbits stay comparable for the lighting step.
            Select Case plano
                Case TipoPlano.NORMAL
                Case TipoPlano.INVERSO
                    ZPuntoAncDer = Complex.Reciprocal(ZPuntoAncDer)
                    ZPuntoAbjDer = Complex.Reciprocal(ZPuntoAbjDer)
                Case TipoPlano.MIRROR
                    ZPuntoAncDer = Complex.Reciprocal(ZPuntoAncDer) + ZPuntoAncDer
                    ZPuntoAbjDer = Complex.Reciprocal(ZPuntoAbjDer) + ZPuntoAbjDer
            End Select

            ' Trap values for the right and lower neighbors, tracked like ImaginarioActual and
            ' starting from the same palette bound.
            Dim ImaginarioDerActual As Double = ImaginarioActual
            Dim ImaginarioAbjActual As Double = ImaginarioActual
            ' Assigned only in the MULTIPLE branch below, which is also the only place it is read.
            Dim capturas As TrampaOrbital.Capturas

            If tipoDeTrampa = TipoTrampa.MULTIPLE Then
                ' Collects the multi-layer trap captures. A NumeroCapturas of 0 after the loop
                ' means the orbit was never captured, which the last-iteration test relies on.
                capturas = New TrampaOrbital.Capturas(-1)

                ' AndAlso binds tighter than OrElse. The loop goes on while under the limit and
                ' one of these holds: the escape form is off and Norma of the orbit stays within
                ' auxRadioEscape2; the escape form is on and the escape trap returns X above -1;
                ' or phase-portrait coloring is on. Only the main orbit is tested.
                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(constanteC) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(constanteC, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    ' Saved before the step, so after the loop it holds the last value that passed
                    ' the loop test.
                    ZAnterior = constanteC
                    ' One step with the pixel as multiplier. With multiplier 2, value 0.5 and
                    ' exponent 1 this gives 2·0.5·(1−0.5) = 0.5, a fixed point. A value of 1 with
                    ' exponent 1 maps to 0 and then stays 0, since zero is fixed for any
                    ' multiplier.
                    constanteC = ZPunto * constanteC * (Complex.One - Complex.Pow(constanteC, exponente))
                    ' On an invalid result every orbit and previous value is zeroed and the loop
                    ' exits before the count is incremented. idIteracion therefore stays below
                    ' iteraciones, the last-iteration color is skipped, and the helpers below see
                    ' zeros.
                    If ComplexPlugin.IsNotValid(constanteC) = True Then
                        constanteC = Complex.Zero : ZPuntoAnc = Complex.Zero : ZPuntoAbj = Complex.Zero : ZAnterior = Complex.Zero : ZPuntoAncAnterior = Complex.Zero : ZPuntoAbjAnterior = Complex.Zero
                        Exit Do
                    End If

                    ' The neighbors' values from before their step, kept for the escape-form
                    ' recoloring after the loop, as ZAnterior is for the main orbit.
                    ZPuntoAncAnterior = ZPuntoAnc : ZPuntoAbjAnterior = ZPuntoAbj

                    ' The neighbor orbits are not tested for escape; they run exactly as many
                    ' steps as the main orbit, even if they would have escaped earlier.
                    ZPuntoAnc = ZPuntoAncDer * ZPuntoAnc * (Complex.One - Complex.Pow(ZPuntoAnc, exponente))
                    ZPuntoAbj = ZPuntoAbjDer * ZPuntoAbj * (Complex.One - Complex.Pow(ZPuntoAbj, exponente))

                    ' Queried on every step with the current index, so captures accumulate in
                    ' capturas across the whole orbit, starting at index 0 for the first computed
                    ' value.
                    CompruebaTrampaMulticapa(constanteC, idIteracion, capturas)

                    If usarFormaDistancia Then
                        ' With the distance form on, each of the three orbits keeps its smallest
                        ' trap value over all its steps.
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(constanteC, UsoTrampa.DISTANCIA).X)
                        ImaginarioDerActual = Math.Min(ImaginarioDerActual, CompruebaTrampaMonocapa(ZPuntoAnc, UsoTrampa.DISTANCIA).X)
                        ImaginarioAbjActual = Math.Min(ImaginarioAbjActual, CompruebaTrampaMonocapa(ZPuntoAbj, UsoTrampa.DISTANCIA).X)
                    End If

                    ' Incremented after the trap checks, so the checks above see the index of the
                    ' step just computed, starting from 0.
                    idIteracion += 1
                    ' When the count reaches iteracionJ, all three multipliers become constanteJ,
                    ' so later steps use a fixed constant for every pixel. The test comes after
                    ' the increment, so an iteracionJ of 0 or below never matches.
                    If idIteracion = iteracionJ Then ZPunto = constanteJ : ZPuntoAncDer = constanteJ : ZPuntoAbjDer = constanteJ
                Loop

                'Ver si la última iteracion está atrapada
                If (idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) Then
                    'Hay una última iteración, o de color, o trampa semitransparente
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        ' Reached only when the limit was hit and a last-iteration color source is
                        ' set. The pixel takes colorUltimaIteracion if no capture happened or if
                        ' the position setting is SOBRE_TRAMPA.
                        Return colorUltimaIteracion
                    End If
                End If

                ' At the limit with SOBRE_TRAMPA, this runs only when
                ' auxOrigenColorUltimaIteracion converts to 0, because the block above has already
                ' returned otherwise. The palette entry comes from the full count: 1000 iterations
                ' with 256 entries picks entry 1000 Mod 256 = 232.
                If idIteracion = iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paleta.DameColor(idIteracion Mod paleta.Longitud)
                End If

                ' Subtracting iteracionJ makes the coloring count only the steps after the switch
                ' to constanteJ; with iteracionJ 50 and 80 steps, the count used is 30. The
                ' palette lookup above still uses the full count.
                If coloracionJ = EstadosColoracionJ.ACTIVADO AndAlso idIteracion > iteracionJ Then idIteracion -= iteracionJ

                If usarFormaEscape Then
                    ' The escape form overwrites the accumulated trap values with the escape-trap
                    ' result at the last point that passed the test, one for each of the three
                    ' orbits.
                    ImaginarioActual = CompruebaTrampaMonocapa(ZAnterior, UsoTrampa.ESCAPE).X
                    ImaginarioDerActual = CompruebaTrampaMonocapa(ZPuntoAncAnterior, UsoTrampa.ESCAPE).X
                    ImaginarioAbjActual = CompruebaTrampaMonocapa(ZPuntoAbjAnterior, UsoTrampa.ESCAPE).X
                End If

                ' DameLuzRadioEscapeDif turns the three trap values and the three final orbit
                ' values into the light value for the multi-layer coloring.
                Return DameColorTrampaMulticapa(capturas, idIteracion, ImaginarioActual, constanteC, Nothing,
                            DameLuzRadioEscapeDif(idIteracion, ImaginarioActual, ImaginarioDerActual, ImaginarioAbjActual, constanteC, ZPuntoAnc, ZPuntoAbj, iteraciones),
                            iteraciones, colorAlgoritmo, colorUltimaIteracion)


            ElseIf tipoDeTrampa = TipoTrampa.SIMPLE Then
                ' X = -1 marks that the simple trap has not captured the orbit yet. The trap is
                ' queried on each step only until it returns another X, so only the first capture
                ' is kept.
                Dim Coordenada As PointF = New PointF(-1, 0)
                ' Follows the orbit while it is uncaptured and freezes at the value where the
                ' capture happened. If the loop never runs, it keeps the Complex default of zero.
                Dim ValorImaginarioCoord As Complex

                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(constanteC) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(constanteC, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    ZAnterior = constanteC
                    constanteC = ZPunto * constanteC * (Complex.One - Complex.Pow(constanteC, exponente))
                    If ComplexPlugin.IsNotValid(constanteC) = True Then
                        constanteC = Complex.Zero : ZPuntoAnc = Complex.Zero : ZPuntoAbj = Complex.Zero : ZAnterior = Complex.Zero : ZPuntoAncAnterior = Complex.Zero : ZPuntoAbjAnterior = Complex.Zero
                        Exit Do
                    End If

                    ZPuntoAncAnterior = ZPuntoAnc : ZPuntoAbjAnterior = ZPuntoAbj
                    ZPuntoAnc = ZPuntoAncDer * ZPuntoAnc * (Complex.One - Complex.Pow(ZPuntoAnc, exponente))
                    ZPuntoAbj = ZPuntoAbjDer * ZPuntoAbj * (Complex.One - Complex.Pow(ZPuntoAbj, exponente))

                    If Coordenada.X = -1 Then
                        ' The first query uses the first computed value, not the starting value.
                        Coordenada = CompruebaTrampaMonocapa(constanteC, UsoTrampa.NORMAL)
                        ValorImaginarioCoord = constanteC
                    End If

                    If usarFormaDistancia Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(constanteC, UsoTrampa.DISTANCIA).X)
                        ImaginarioDerActual = Math.Min(ImaginarioDerActual, CompruebaTrampaMonocapa(ZPuntoAnc, UsoTrampa.DISTANCIA).X)
                        ImaginarioAbjActual = Math.Min(ImaginarioAbjActual, CompruebaTrampaMonocapa(ZPuntoAbj, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                    If idIteracion = iteracionJ Then ZPunto = constanteJ : ZPuntoAncDer = constanteJ : ZPuntoAbjDer = constanteJ
                Loop

                'Ver si la última iteracion está atrapada
                If (idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) Then
                    'Hay una última iteración, o de color, o trampa semitransparente
                    If Coordenada.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        ' Here "not captured" means Coordenada.X is still -1.
                        Return colorUltimaIteracion
                    End If
                End If

                If idIteracion = iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paleta.DameColor(idIteracion Mod paleta.Longitud)
                Else
                    ' The offset and the escape-form recoloring happen only on this path, after
                    ' the palette lookup has been ruled out.
                    If coloracionJ = EstadosColoracionJ.ACTIVADO AndAlso idIteracion > iteracionJ Then idIteracion -= iteracionJ

                    If usarFormaEscape Then
                        ImaginarioActual = CompruebaTrampaMonocapa(ZAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioDerActual = CompruebaTrampaMonocapa(ZPuntoAncAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioAbjActual = CompruebaTrampaMonocapa(ZPuntoAbjAnterior, UsoTrampa.ESCAPE).X
                    End If
                End If

                ' Unlike the multi-layer helper, the simple-trap helper also gets the capture
                ' coordinate and the orbit value at capture.
                Return DameColorTrampaMonocapa(Coordenada, idIteracion, ImaginarioActual, constanteC, Nothing, DameLuzRadioEscapeDif(idIteracion, ImaginarioActual, ImaginarioDerActual, ImaginarioAbjActual, constanteC, ZPuntoAnc, ZPuntoAbj, iteraciones),
                    ValorImaginarioCoord, iteraciones, colorAlgoritmo, colorUltimaIteracion)

            Else
                'Colorear sin trampa alguna
                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(constanteC) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(constanteC, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    ' The main orbit is saved before each step, as in the trap branches.
                    ZAnterior = constanteC
                    constanteC = ZPunto * constanteC * (Complex.One - Complex.Pow(constanteC, exponente))
                    If ComplexPlugin.IsNotValid(constanteC) = True Then
                        ' Zeroing the neighbors too keeps the light computation from using values
                        ' past the invalid step.
                        constanteC = Complex.Zero : ZPuntoAnc = Complex.Zero : ZPuntoAbj = Complex.Zero : ZAnterior = Complex.Zero : ZPuntoAncAnterior = Complex.Zero : ZPuntoAbjAnterior = Complex.Zero
                        Exit Do
                    End If

                    ZPuntoAncAnterior = ZPuntoAnc : ZPuntoAbjAnterior = ZPuntoAbj
                    ZPuntoAnc = ZPuntoAncDer * ZPuntoAnc * (Complex.One - Complex.Pow(ZPuntoAnc, exponente))
                    ZPuntoAbj = ZPuntoAbjDer * ZPuntoAbj * (Complex.One - Complex.Pow(ZPuntoAbj, exponente))

                    If usarFormaDistancia Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(constanteC, UsoTrampa.DISTANCIA).X)
                        ImaginarioDerActual = Math.Min(ImaginarioDerActual, CompruebaTrampaMonocapa(ZPuntoAnc, UsoTrampa.DISTANCIA).X)
                        ImaginarioAbjActual = Math.Min(ImaginarioAbjActual, CompruebaTrampaMonocapa(ZPuntoAbj, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                    ' All three multipliers switch to constanteJ here as well.
                    If idIteracion = iteracionJ Then ZPunto = constanteJ : ZPuntoAncDer = constanteJ : ZPuntoAbjDer = constanteJ
                Loop

                'Ver si la última iteracion está atrapada
                If (idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) Then
                    ' Without a trap there is no SOBRE_TRAMPA case: reaching the limit with a
                    ' nonzero last-iteration source always returns that color.
                    Return colorUltimaIteracion
                Else
                    If coloracionJ = EstadosColoracionJ.ACTIVADO AndAlso idIteracion > iteracionJ Then idIteracion -= iteracionJ

                    If usarFormaEscape Then
                        ImaginarioActual = CompruebaTrampaMonocapa(ZAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioDerActual = CompruebaTrampaMonocapa(ZPuntoAncAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioAbjActual = CompruebaTrampaMonocapa(ZPuntoAbjAnterior, UsoTrampa.ESCAPE).X
                    End If

                    ' The base color from count, trap value and final orbit value is shaded
                    ' afterwards with the differentiation light.
                    Return IluminaColor(DameColorBase(idIteracion, iteraciones, colorAlgoritmo, ImaginarioActual, constanteC, Nothing),
                        DameLuzRadioEscapeDif(idIteracion, ImaginarioActual, ImaginarioDerActual, ImaginarioAbjActual, constanteC, ZPuntoAnc, ZPuntoAbj, iteraciones))
                End If
            End If

        Else
            ' Without differentiation only the main orbit is iterated and no previous value is
            ' kept. The escape form is not re-evaluated after the loop, and the trap helpers get 0
            ' as the light value.
            If tipoDeTrampa = TipoTrampa.MULTIPLE Then
                Dim capturas As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)
                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(constanteC) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(constanteC, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    constanteC = ZPunto * constanteC * (Complex.One - Complex.Pow(constanteC, exponente))
                    If ComplexPlugin.IsNotValid(constanteC) = True Then
                        ' Only the main orbit needs resetting here; as above, the count stays
                        ' below iteraciones.
                        constanteC = Complex.Zero
                        Exit Do
                    End If

                    CompruebaTrampaMulticapa(constanteC, idIteracion, capturas)

                    If usarFormaDistancia Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(constanteC, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                    ' Only the single multiplier switches to constanteJ in this branch.
                    If idIteracion = iteracionJ Then ZPunto = constanteJ
                Loop

                If idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0 Then
                    ' Same rule as the differentiation branch: uncaptured or SOBRE_TRAMPA orbits
                    ' at the limit take the last-iteration color.
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorUltimaIteracion
                    End If
                End If

                If idIteracion = iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paleta.DameColor(idIteracion Mod paleta.Longitud)
                End If

                If coloracionJ = EstadosColoracionJ.ACTIVADO AndAlso idIteracion > iteracionJ Then idIteracion -= iteracionJ

                ' The 0 in the light position means the multi-layer coloring gets no
                ' differentiation lighting.
                Return DameColorTrampaMulticapa(capturas, idIteracion, ImaginarioActual, constanteC, Nothing, 0, iteraciones, colorAlgoritmo, colorUltimaIteracion)

            ElseIf tipoDeTrampa = TipoTrampa.SIMPLE Then
                Dim Coordenada As PointF = New PointF(-1, 0)
                Dim ValorImaginarioCoord As Complex

                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(constanteC) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(constanteC, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    constanteC = ZPunto * constanteC * (Complex.One - Complex.Pow(constanteC, exponente))
                    If ComplexPlugin.IsNotValid(constanteC) = True Then
                        constanteC = Complex.Zero
                        Exit Do
                    End If

                    If Coordenada.X = -1 Then
                        ' Queried only while uncaptured; from the first capture on, Coordenada and
                        ' ValorImaginarioCoord stay fixed.
                        Coordenada = CompruebaTrampaMonocapa(constanteC, UsoTrampa.NORMAL)
                        ValorImaginarioCoord = constanteC
                    End If

                    If usarFormaDistancia Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(constanteC, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                    If idIteracion = iteracionJ Then ZPunto = constanteJ
                Loop

                'Ver si la última iteracion está atrapada
                If (idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) Then
                    'Hay una última iteración, o de color, o trampa semitransparente
                    If Coordenada.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorUltimaIteracion
                    End If
                End If

                If idIteracion = iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ' As in the other trap branches, reached at the limit only when the
                    ' last-iteration source converts to 0.
                    Return paleta.DameColor(idIteracion Mod paleta.Longitud)
                End If

                If coloracionJ = EstadosColoracionJ.ACTIVADO AndAlso idIteracion > iteracionJ Then idIteracion -= iteracionJ

                ' The orbit value at capture is passed alongside the coordinate, with 0 as the
                ' light value.
                Return DameColorTrampaMonocapa(Coordenada, idIteracion, ImaginarioActual, constanteC, Nothing, 0, ValorImaginarioCoord, iteraciones, colorAlgoritmo, colorUltimaIteracion)

            Else
                'Colorear sin trampa alguna
                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(constanteC) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(constanteC, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    ' Same map and invalid-value handling as the trap branches, with only the
                    ' distance form tracked.
                    constanteC = ZPunto * constanteC * (Complex.One - Complex.Pow(constanteC, exponente))
                    If ComplexPlugin.IsNotValid(constanteC) = True Then
                        constanteC = Complex.Zero
                        Exit Do
                    End If

                    If usarFormaDistancia Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(constanteC, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                    If idIteracion = iteracionJ Then ZPunto = constanteJ
                Loop

                'Ver si la última iteracion está atrapada
                If (idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) Then
                    Return colorUltimaIteracion
                Else
                    If coloracionJ = EstadosColoracionJ.ACTIVADO AndAlso idIteracion > iteracionJ Then idIteracion -= iteracionJ

                    ' Returned without IluminaColor, since no light value is computed on this
                    ' path.
                    Return DameColorBase(idIteracion, iteraciones, colorAlgoritmo, ImaginarioActual, constanteC, Nothing)
                End If
            End If
        End If
    End Function

    'c*z*(1-z^exponente). No tiene en cuenta puntos críticos
    Friend Function LAMBDAJ(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color
        ' Same settings as LAMBDAM, except there is no iteracionJ switch or coloring offset: the
        ' multiplier stays Parametros.ConstanteC for the whole orbit.
        Dim plano = Parametros.Plano
        Dim colorUltimaIteracion = Parametros.ColorUltimaIteracion
        Dim tieneTransparencia = Parametros.TrampaOrbital.TieneTransparencia
        Dim exponente = Parametros.ExponenteDeZ
        Dim radioEscapeCuadrado = Parametros.auxRadioEscape2
        Dim usarFormaDistancia = Parametros.auxUsarFormaDistancia
        Dim usarFormaEscape = Parametros.auxUsarFormaEscape
        Dim colorAlgoritmo = Parametros.Coloracion
        Dim esRetratoFase = (colorAlgoritmo = AlgoritmoColoracion.RETRATO_FASE)
        Dim iteraciones = Parametros.Iteraciones
        Dim paleta = Parametros.PaletaPrincipal
        Dim rotacion = Parametros.Rotacion
        Dim modoIluminacion = Parametros.ModoIluminacion
        Dim tipoDeTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        ' Here constanteC really is the fixed multiplier, and ZPunto is the orbit, starting at the
        ' rotated and transformed pixel.
        Dim constanteC = Parametros.ConstanteC

        Dim idIteracion As Integer = 0
        Dim ImaginarioActual As Double = paleta.Longitud - 1
        Dim ZPunto = ComplexPlugin.Rotar(Punto, rotacion)
        Dim ZAnterior As Complex = Complex.Zero

        ' Same plane transforms as LAMBDAM, applied to the starting value instead of the
        ' multiplier.
        If plano = TipoPlano.INVERSO Then
            ZPunto = Complex.Reciprocal(ZPunto)
        ElseIf plano = TipoPlano.MIRROR Then
            ZPunto = Complex.Reciprocal(ZPunto) + ZPunto
        End If

        If (modoIluminacion = TipoIluminacionBase.DIFERENCIACION) Then
            ' The neighbor orbits start at the points one SaltoX to the right and one SaltoY down.
            ' SaltoX is added to the real part and SaltoY to the imaginary part before rotation,
            ' so the offsets turn with the view.
            Dim ZPuntoAnc = ComplexPlugin.Rotar(Punto + CType(SaltoX, Complex), rotacion)
            Dim ZPuntoAbj = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), rotacion)
            Dim ZPuntoAncAnterior As Complex = Complex.Zero
            Dim ZPuntoAbjAnterior As Complex = Complex.Zero

            ' The neighbors get the same plane transform as the main point, so the three start
            ' values stay consistent.
            If plano = TipoPlano.INVERSO Then
                ZPuntoAnc = Complex.Reciprocal(ZPuntoAnc)
                ZPuntoAbj = Complex.Reciprocal(ZPuntoAbj)
            ElseIf plano = TipoPlano.MIRROR Then
                ZPuntoAnc = Complex.Reciprocal(ZPuntoAnc) + ZPuntoAnc
                ZPuntoAbj = Complex.Reciprocal(ZPuntoAbj) + ZPuntoAbj
            End If

            Dim ImaginarioDerActual As Double = ImaginarioActual
            Dim ImaginarioAbjActual As Double = ImaginarioActual
            Dim capturas As TrampaOrbital.Capturas

            'Con diferenciación en algoritmos multicapas
            If (tipoDeTrampa = TipoTrampa.MULTIPLE) Then
                capturas = New TrampaOrbital.Capturas(-1)

                'Supongo que la condición de escape tiene menos carga de trabajo
                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(ZPunto) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(ZPunto, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    ' Keeps the last value that passed the loop test, for the escape-form
                    ' recoloring after the loop.
                    ZAnterior = ZPunto
                    ' With multiplier 2 and exponent 1, a pixel at 0.5 stays at 0.5 on every step,
                    ' and a pixel at 1 goes to 0 and stays there.
                    ZPunto = constanteC * ZPunto * (Complex.One - Complex.Pow(ZPunto, exponente))
                    ' Reset and exit as in LAMBDAM, leaving the count below iteraciones, so the
                    ' last-iteration color is skipped.
                    If ComplexPlugin.IsNotValid(ZPunto) = True Then
                        ZPunto = Complex.Zero : ZPuntoAnc = Complex.Zero : ZPuntoAbj = Complex.Zero : ZAnterior = Complex.Zero : ZPuntoAncAnterior = Complex.Zero : ZPuntoAbjAnterior = Complex.Zero
                        Exit Do
                    End If

                    ZPuntoAncAnterior = ZPuntoAnc : ZPuntoAbjAnterior = ZPuntoAbj
                    ' All three orbits share constanteC; they differ only in their starting
                    ' points, which is what the lighting compares.
                    ZPuntoAnc = constanteC * ZPuntoAnc * (Complex.One - Complex.Pow(ZPuntoAnc, exponente))
                    ZPuntoAbj = constanteC * ZPuntoAbj * (Complex.One - Complex.Pow(ZPuntoAbj, exponente))

                    CompruebaTrampaMulticapa(ZPunto, idIteracion, capturas)

                    If usarFormaDistancia Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(ZPunto, UsoTrampa.DISTANCIA).X)
                        ImaginarioDerActual = Math.Min(ImaginarioDerActual, CompruebaTrampaMonocapa(ZPuntoAnc, UsoTrampa.DISTANCIA).X)
                        ImaginarioAbjActual = Math.Min(ImaginarioAbjActual, CompruebaTrampaMonocapa(ZPuntoAbj, UsoTrampa.DISTANCIA).X)
                    End If

                    ' There is no constanteJ switch in this function, so the count goes straight
                    ' to the coloring without an offset.
                    idIteracion += 1
                Loop

                ' Same last-iteration rule as LAMBDAM: uncaptured or SOBRE_TRAMPA orbits at the
                ' limit take colorUltimaIteracion when a source is set.
                If idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0 Then
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorUltimaIteracion
                    End If
                End If

                If idIteracion = iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ' Reached with SOBRE_TRAMPA at the limit only when the last-iteration source
                    ' converts to 0; the entry is the count modulo the palette length.
                    Return paleta.DameColor(idIteracion Mod paleta.Longitud)
                Else
                    If usarFormaEscape Then
                        ' The escape-form values replace the minimum distances only on the
                        ' non-palette path, using the values from before the final step.
                        ImaginarioActual = CompruebaTrampaMonocapa(ZAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioDerActual = CompruebaTrampaMonocapa(ZPuntoAncAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioAbjActual = CompruebaTrampaMonocapa(ZPuntoAbjAnterior, UsoTrampa.ESCAPE).X
                    End If

                    Return DameColorTrampaMulticapa(capturas, idIteracion, ImaginarioActual, ZPunto, Nothing,
                            DameLuzRadioEscapeDif(idIteracion, ImaginarioActual, ImaginarioDerActual, ImaginarioAbjActual, ZPunto, ZPuntoAnc, ZPuntoAbj, iteraciones),
                            iteraciones, colorAlgoritmo, colorUltimaIteracion)
                End If
                'En algoritmos monocapas todo es diferente
                '1 sola iteración y casting en la captura
            ElseIf tipoDeTrampa = TipoTrampa.SIMPLE Then
                ' Same first-capture sentinel as LAMBDAM: -1 until the simple trap returns another
                ' X.
                Dim Coordenada As PointF = New PointF(-1, 0)
                Dim ValorImaginarioCoord As Complex

                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(ZPunto) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(ZPunto, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    ZAnterior = ZPunto
                    ZPunto = constanteC * ZPunto * (Complex.One - Complex.Pow(ZPunto, exponente))
                    If ComplexPlugin.IsNotValid(ZPunto) = True Then
                        ZPunto = Complex.Zero : ZPuntoAnc = Complex.Zero : ZPuntoAbj = Complex.Zero : ZAnterior = Complex.Zero : ZPuntoAncAnterior = Complex.Zero : ZPuntoAbjAnterior = Complex.Zero
                        Exit Do
                    End If

                    ZPuntoAncAnterior = ZPuntoAnc : ZPuntoAbjAnterior = ZPuntoAbj
                    ZPuntoAnc = constanteC * ZPuntoAnc * (Complex.One - Complex.Pow(ZPuntoAnc, exponente))
                    ZPuntoAbj = constanteC * ZPuntoAbj * (Complex.One - Complex.Pow(ZPuntoAbj, exponente))

                    If (Coordenada.X = -1) Then 'La primera vez
                        Coordenada = CompruebaTrampaMonocapa(ZPunto, UsoTrampa.NORMAL)
                        ValorImaginarioCoord = ZPunto
                    End If

                    If (usarFormaDistancia) Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(ZPunto, UsoTrampa.DISTANCIA).X)
                        ImaginarioDerActual = Math.Min(ImaginarioDerActual, CompruebaTrampaMonocapa(ZPuntoAnc, UsoTrampa.DISTANCIA).X)
                        ImaginarioAbjActual = Math.Min(ImaginarioAbjActual, CompruebaTrampaMonocapa(ZPuntoAbj, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                Loop

                If idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0 Then
                    If Coordenada.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorUltimaIteracion
                    End If
                End If

                If idIteracion = iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ' As in the multi-layer branch, this lookup uses the full count, modulo the
                    ' palette length.
                    Return paleta.DameColor(idIteracion Mod paleta.Longitud)
                Else
                    'picked up color out of trap

                    If (usarFormaEscape) Then
                        ' The escape trap is re-evaluated at the last values that passed the loop
                        ' test.
                        ImaginarioActual = CompruebaTrampaMonocapa(ZAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioDerActual = CompruebaTrampaMonocapa(ZPuntoAncAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioAbjActual = CompruebaTrampaMonocapa(ZPuntoAbjAnterior, UsoTrampa.ESCAPE).X
                    End If
                End If

                ' The simple-trap helper gets the capture coordinate, the orbit value at capture,
                ' and the light from the three orbits.
                Return DameColorTrampaMonocapa(Coordenada, idIteracion, ImaginarioActual, ZPunto, Nothing, DameLuzRadioEscapeDif(idIteracion, ImaginarioActual, ImaginarioDerActual, ImaginarioAbjActual, ZPunto, ZPuntoAnc, ZPuntoAbj, iteraciones),
                    ValorImaginarioCoord, iteraciones, colorAlgoritmo, colorUltimaIteracion)
            Else
                ' No trap: only the count, the trap value and the final orbit values feed the
                ' color and the light.
                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(ZPunto) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(ZPunto, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    ZAnterior = ZPunto
                    ZPunto = constanteC * ZPunto * (Complex.One - Complex.Pow(ZPunto, exponente))
                    If ComplexPlugin.IsNotValid(ZPunto) = True Then
                        ZPunto = Complex.Zero : ZPuntoAnc = Complex.Zero : ZPuntoAbj = Complex.Zero : ZAnterior = Complex.Zero : ZPuntoAncAnterior = Complex.Zero : ZPuntoAbjAnterior = Complex.Zero
                        Exit Do
                    End If

                    ZPuntoAncAnterior = ZPuntoAnc : ZPuntoAbjAnterior = ZPuntoAbj
                    ZPuntoAnc = constanteC * ZPuntoAnc * (Complex.One - Complex.Pow(ZPuntoAnc, exponente))
                    ZPuntoAbj = constanteC * ZPuntoAbj * (Complex.One - Complex.Pow(ZPuntoAbj, exponente))

                    If usarFormaDistancia Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(ZPunto, UsoTrampa.DISTANCIA).X)
                        ImaginarioDerActual = Math.Min(ImaginarioDerActual, CompruebaTrampaMonocapa(ZPuntoAnc, UsoTrampa.DISTANCIA).X)
                        ImaginarioAbjActual = Math.Min(ImaginarioAbjActual, CompruebaTrampaMonocapa(ZPuntoAbj, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                Loop

                If idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0 Then
                    ' Without a trap, reaching the limit with a nonzero source always gives the
                    ' last-iteration color.
                    Return colorUltimaIteracion
                Else
                    If usarFormaEscape Then
                        ImaginarioActual = CompruebaTrampaMonocapa(ZAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioDerActual = CompruebaTrampaMonocapa(ZPuntoAncAnterior, UsoTrampa.ESCAPE).X
                        ImaginarioAbjActual = CompruebaTrampaMonocapa(ZPuntoAbjAnterior, UsoTrampa.ESCAPE).X
                    End If

                    ' The base color is shaded with the light from the three orbits, as in
                    ' LAMBDAM.
                    Return IluminaColor(DameColorBase(idIteracion, iteraciones, colorAlgoritmo, ImaginarioActual, ZPunto, Nothing),
                        DameLuzRadioEscapeDif(idIteracion, ImaginarioActual, ImaginarioDerActual, ImaginarioAbjActual, ZPunto, ZPuntoAnc, ZPuntoAbj, iteraciones))
                End If
            End If
        Else
            ' Without differentiation only the main orbit is iterated. The escape form is not
            ' re-evaluated after the loop, and the light value passed on is 0.
            If (tipoDeTrampa = TipoTrampa.MULTIPLE) Then
                'En algoritmos multicapas también.
                Dim capturas As TrampaOrbital.Capturas = New TrampaOrbital.Capturas(-1)

                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(ZPunto) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(ZPunto, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    ZPunto = constanteC * ZPunto * (Complex.One - Complex.Pow(ZPunto, exponente))
                    If ComplexPlugin.IsNotValid(ZPunto) = True Then
                        ' Only the orbit is reset; the count stays below iteraciones.
                        ZPunto = Complex.Zero
                        Exit Do
                    End If

                    ' Captures accumulate over all steps with the index of each step, starting at
                    ' 0.
                    CompruebaTrampaMulticapa(ZPunto, idIteracion, capturas)

                    If usarFormaDistancia Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(ZPunto, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                Loop

                If idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0 Then
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorUltimaIteracion
                    End If
                End If

                If idIteracion = iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ' At the limit with SOBRE_TRAMPA and a source converting to 0, the color is
                    ' the count modulo the palette length.
                    Return paleta.DameColor(idIteracion Mod paleta.Longitud)
                Else
                    ' The 0 in the light position means no differentiation lighting.
                    Return DameColorTrampaMulticapa(capturas, idIteracion, ImaginarioActual, ZPunto, Nothing, 0, iteraciones, colorAlgoritmo, colorUltimaIteracion)
                End If
                'En algoritmos monocapas todo es diferente
                '1 sola iteración y casting en la captura
            ElseIf (tipoDeTrampa = TipoTrampa.SIMPLE) Then
                Dim Coordenada As PointF = New PointF(-1, 0)
                Dim ValorImaginarioCoord As Complex

                Do While (idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(ZPunto) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(ZPunto, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase)))

                    ' A pixel at 0 stays at 0 under this map, so it never changes from its start.
                    ZPunto = constanteC * ZPunto * (Complex.One - Complex.Pow(ZPunto, exponente))
                    If ComplexPlugin.IsNotValid(ZPunto) = True Then
                        ZPunto = Complex.Zero
                        Exit Do
                    End If

                    If Coordenada.X = -1 Then 'La primera vez
                        ' Queried only while uncaptured; the first capture fixes Coordenada and
                        ' ValorImaginarioCoord.
                        Coordenada = CompruebaTrampaMonocapa(ZPunto, UsoTrampa.NORMAL)
                        ValorImaginarioCoord = ZPunto
                    End If

                    If usarFormaDistancia Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(ZPunto, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                Loop

                If idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0 Then
                    If Coordenada.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return colorUltimaIteracion
                    End If
                End If

                If idIteracion = iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return paleta.DameColor(idIteracion Mod paleta.Longitud)
                Else
                    ' The simple-trap helper gets the capture data with 0 as the light value.
                    Return DameColorTrampaMonocapa(Coordenada, idIteracion, ImaginarioActual, ZPunto, Nothing, 0, ValorImaginarioCoord, iteraciones, colorAlgoritmo, colorUltimaIteracion)
                End If
            Else
                ' Same loop test as the other branches, only without the outer parentheses;
                ' AndAlso still binds before OrElse.
                Do While idIteracion < iteraciones AndAlso (
                    usarFormaEscape = False AndAlso ComplexPlugin.Norma(ZPunto) <= radioEscapeCuadrado OrElse
                    (usarFormaEscape AndAlso CompruebaTrampaMonocapa(ZPunto, UsoTrampa.ESCAPE).X > -1 OrElse
                    esRetratoFase))

                    ZPunto = constanteC * ZPunto * (Complex.One - Complex.Pow(ZPunto, exponente))
                    If ComplexPlugin.IsNotValid(ZPunto) = True Then
                        ZPunto = Complex.Zero
                        Exit Do
                    End If

                    If (usarFormaDistancia) Then
                        ImaginarioActual = Math.Min(ImaginarioActual, CompruebaTrampaMonocapa(ZPunto, UsoTrampa.DISTANCIA).X)
                    End If

                    idIteracion += 1
                Loop

                ' Reaching the limit with a nonzero last-iteration source gives
                ' colorUltimaIteracion, as there is no trap to check.
                If (idIteracion = iteraciones AndAlso CByte(auxOrigenColorUltimaIteracion) > 0) Then
                    Return colorUltimaIteracion
                Else
                    ' Plain base color from count, trap value and final orbit value, with no
                    ' lighting applied.
                    Return DameColorBase(idIteracion, iteraciones, colorAlgoritmo, ImaginarioActual, ZPunto, Nothing)
                End If
            End If
        End If
    End Function

#End Region
End Class
