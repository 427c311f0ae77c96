' Colors one point of a Nova-type fractal whose step is Halley's root-finding step for z^n − 1,
' where n is ExponenteDeZ. NOVAMH rotates the point and optionally moves it to the inverse or
' mirror plane. It then iterates ZInicial until the step's norm drops below Tolerancia or the
' Iteraciones budget runs out, and turns the count, the last two steps and any orbit-trap data
' into a Color. The work is split into six loops with the same update: differentiation lighting or
' not, crossed with multiple, simple or no trap. Under differentiation lighting, two neighbour
' orbits run in lockstep with the main one so DameLuzToleranciaDif can compare them, and in every
' loop IteracionJ switches the added point to ConstanteJ partway through the orbit.
Partial Friend Class AlgoritmoDibujo
    Implements IDisposable
#Region "NOVA (Multibrot-Multicorn) MH"
    'MODIFICADORES DE HALLEY: (Actuan sobre las derivadas 1ª, 2ª y 3ª)

    Friend Function NOVAMH(ByVal Punto As Numerics.Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        '--------------Parámetros específicos delalgoritmo--------------
        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        ' Settings are copied from Parametros into locals once, so each loop below reads only
        ' these locals and the auxiliary class fields, never Parametros again.
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim IteracionJ As Integer = Parametros.IteracionJ
        Dim ConstanteJ As Numerics.Complex = Parametros.ConstanteJ
        Dim ColoracionJ As Enumeraciones.EstadosColoracionJ = Parametros.ColoracionJ
        Dim TieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim auxUsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ
        Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion
        ' Alfa is true only for RETRATO_FASE coloring. Because it is ORed into each loop
        ' condition, phase-portrait pixels ignore the tolerance test and only stop on the
        ' iteration budget or on an invalid step.
        Dim Alfa As Boolean
        If Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE Then
            Alfa = True
        Else
            Alfa = False
        End If
        '--------------Parámetros generales de los algoritmos--------------
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim Rotacion As Double = Parametros.Rotacion
        Dim ZInicial As Numerics.Complex = Parametros.ZInicial
        Dim IluminacionBase As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim Tolerancia As Double = Parametros.Tolerancia
        Dim TipoTrampa As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        'Variables auxiliares:
        Dim constante As Numerics.Complex = Parametros.ConstanteR
        ' itCountX counts accepted steps. It is incremented after the step is applied, so a step
        ' rejected as NaN or infinite leaves the count unchanged.
        Dim itCountX As Integer = 0
        ' The trap distance starts at the last palette index and is only ever lowered with
        ' Math.Min, so it never exceeds Longitud − 1. With a 256-color palette it starts at 255
        ' and stays there when the distance form is off.
        Dim distanciaTrampa As Double = PaletaPrincipal.Longitud - 1
        ' The rotation is applied before the plane transform, so INVERSO and MIRROR act on the
        ' already rotated point.
        Dim NuevoPunto As Numerics.Complex = ComplexPlugin.Rotar(Punto, Rotacion)
        ' modulo holds the latest step. Starting it at 1 makes the first loop test compare
        ' Tolerancia with the norm of 1 rather than of zero, so at least one step runs unless
        ' Tolerancia exceeds that norm. moduloAnterior starts at the same value for pixels that
        ' exit before it is overwritten.
        Dim modulo As New Numerics.Complex(1, 0)
        ' For the current z, z2, z3 and z4 hold f, f′ and f″ of f(z) = z^n − 1.
        Dim z2, z3, z4 As Numerics.Complex
        Dim moduloAnterior As New Numerics.Complex(1, 0)
        ' INVERSO swaps the point for its reciprocal, so 2i becomes −0.5i. MIRROR adds the
        ' reciprocal to the point, so 2 becomes 2.5.
        If Plano = Enumeraciones.TipoPlano.INVERSO Then
            NuevoPunto = Numerics.Complex.Reciprocal(NuevoPunto)
        ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
            NuevoPunto = Numerics.Complex.Reciprocal(NuevoPunto) + NuevoPunto
        End If
        ' Differentiation lighting needs two extra orbits started from points one pixel step away,
        ' so this branch runs three orbits per pixel instead of one.
        If IluminacionBase = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then '*******PARA El MODO ILUMINACIÓN POR DIFERENCIACIÓN (Añadido en la 12)*******
            Dim ZX, ZY As Numerics.Complex
            ' Both neighbour orbits start from the same ZInicial as the main orbit, so the only
            ' difference between the three is the point added at each step.
            ZX = ZInicial
            ZY = ZInicial
            ' The neighbours are offset before rotating, so the offsets are in screen directions.
            ' NX is the point moved along the real axis by SaltoX and drives ZX; NY is moved along
            ' the imaginary axis by SaltoY and drives ZY.
            Dim NX As Numerics.Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            Dim NY As Numerics.Complex = ComplexPlugin.Rotar(Punto + New Numerics.Complex(0, SaltoY), Rotacion)
            ' The neighbours get the same plane transform as NuevoPunto, so all three points live
            ' in the same plane before iterating.
            If Plano = Enumeraciones.TipoPlano.INVERSO Then
                NX = Numerics.Complex.Reciprocal(NX)
                NY = Numerics.Complex.Reciprocal(NY)
            ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
                NX = Numerics.Complex.Reciprocal(NX) + NX
                NY = Numerics.Complex.Reciprocal(NY) + NY
            End If
            'Para el cálculo de diferenciacion (Variables auxiliares):
            Dim moduloX As New Numerics.Complex(1, 0)
            Dim moduloY As New Numerics.Complex(1, 0)
            Dim z2X, z2Y, z3X, z3Y, z4X, z4Y As Numerics.Complex
            Dim moduloAnteriorX As New Numerics.Complex(1, 0)
            Dim moduloAnteriorY As New Numerics.Complex(1, 0)
            ' distanciaTrampaX follows the ZX orbit and distanciaTrampaY follows the ZY orbit;
            ' all three start from the same bound.
            Dim distanciaTrampaX As Double = distanciaTrampa, distanciaTrampaY As Double = distanciaTrampa

            ' In the multiple-trap mode a Capturas object collects every trap hit along the main
            ' orbit, and DameColorTrampaMulticapa later blends them.
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                '****************************************************************************
                '******PARA EL MODO DE TRAMPA MULTIPLE POR DIFERENCIACION********************
                '****************************************************************************
                Dim caps As New TrampaOrbital.Capturas(-1)
                ' Only the main orbit's step decides when the loop ends. The neighbour orbits
                ' simply take the same number of steps.
                Do While itCountX < Iteraciones AndAlso (ComplexPlugin.Norma(modulo) >= Tolerancia OrElse Alfa)
                    'Optimizacion: Antes del calculo de cada iteración almaceno el valor de iteracion actual
                    moduloAnterior = modulo
                    moduloAnteriorX = moduloX
                    moduloAnteriorY = moduloY
                    '---------------------------------------------------
                    z2 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ) - Numerics.Complex.One
                    ' f′ = n·z^(n−1), so with n = 3 and z = 2 this gives 3·4 = 12.
                    z3 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    ' f″ = n(n−1)·z^(n−2), so with n = 3 and z = 2 this gives 6·2 = 12.
                    z4 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    ' Halley step 2ff′ / (2f′² − ff″). With the numbers above: 2·7·12 = 168 over
                    ' 2·144 − 7·12 = 204, which is about 0.8235.
                    modulo = z2 * z3 * 2 / (Numerics.Complex.Pow(z3, 2) * 2 - z2 * z4)
                    ' On a NaN or infinite step, modulo is zeroed and the loop exits before
                    ' ZInicial or itCountX change. Coloring then sees a zero last step, the last
                    ' good ZInicial, and a count below the budget unless the budget was already
                    ' used up.
                    If ComplexPlugin.IsNotValid(modulo) Then
                        modulo = Numerics.Complex.Zero
                        Exit Do '<--Esto es para evitar valores fuera de rango, es decir, valores NAN y INFINITIVO
                    End If
                    ' The Halley step is scaled by ConstanteR and the current point is added. With
                    ' ConstanteR = 1 and a point of 0, the z = 2 example moves to about 2 − 0.8235
                    ' = 1.1765.
                    modulo = modulo * constante + NuevoPunto
                    ZInicial = ZInicial - modulo
                    '******************************
                    '**CÁLCULO DE DIFERENCIACION**
                    '******************************
                    z2X = Numerics.Complex.Pow(ZX, ExponenteDeZ) - Numerics.Complex.One
                    z3X = Numerics.Complex.Pow(ZX, ExponenteDeZ - 1) * ExponenteDeZ
                    z4X = Numerics.Complex.Pow(ZX, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    moduloX = z2X * z3X * 2 / (Numerics.Complex.Pow(z3X, 2) * 2 - z2X * z4X)
                    moduloX = moduloX * constante + NX
                    ZX = ZX - moduloX
                    ' The Y neighbour repeats the same update on ZY with NY as its added point.
                    z2Y = Numerics.Complex.Pow(ZY, ExponenteDeZ) - Numerics.Complex.One
                    z3Y = Numerics.Complex.Pow(ZY, ExponenteDeZ - 1) * ExponenteDeZ
                    z4Y = Numerics.Complex.Pow(ZY, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    moduloY = z2Y * z3Y * 2 / (Numerics.Complex.Pow(z3Y, 2) * 2 - z2Y * z4Y)
                    moduloY = moduloY * constante + NY
                    ZY = ZY - moduloY
                    ' itCountX is passed before its increment, so the trap code receives the
                    ' zero-based index of the step that produced this ZInicial.
                    CompruebaTrampaMulticapa(ZInicial, itCountX, caps)
                    ' Each orbit keeps its own minimum trap distance from the X part of the
                    ' DISTANCIA result. The three minima are what the lighting compares.
                    If auxUsarFormaDistancia Then
                        distanciaTrampa = Math.Min(distanciaTrampa, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        distanciaTrampaX = Math.Min(distanciaTrampaX, CompruebaTrampaMonocapa(ZX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        distanciaTrampaY = Math.Min(distanciaTrampaY, CompruebaTrampaMonocapa(ZY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    ' The switch is tested after the increment. With IteracionJ = 20, steps 1 to
                    ' 20 add the pixel's point and later steps add ConstanteJ. A value of 0, or
                    ' one at or above Iteraciones, has no effect on any step.
                    itCountX += 1
                    If itCountX = IteracionJ Then
                        ' The neighbour points switch at the same step, so after IteracionJ all
                        ' three orbits add the same constant and differ only by where they had
                        ' reached.
                        NuevoPunto = ConstanteJ
                        NX = ConstanteJ
                        NY = ConstanteJ
                    End If
                Loop
                ' A pixel that used the whole budget gets the flat ColorUltimaIteracion when that
                ' color is enabled and either nothing was captured or the last-iteration color is
                ' placed over the trap.
                If itCountX = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If caps.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                ' Reached only when the flat color did not apply. The palette is indexed by the
                ' count modulo its length, so 500 iterations on a 256-color palette gives index
                ' 244.
                If itCountX = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaPrincipal.DameColor(itCountX Mod PaletaPrincipal.Longitud)
                Else
                    ' With J coloring on, counts past IteracionJ are measured from the switch. For
                    ' example, IteracionJ = 30 and a stop after 45 steps colors the pixel as 15,
                    ' while counts at or below 30 are kept.
                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso itCountX > IteracionJ Then
                        itCountX = itCountX - IteracionJ
                    End If
                    ' The lighting value is computed from all three orbits and their final trap
                    ' distances, then passed into the multi-capture coloring together with the
                    ' last two main steps.
                    Return DameColorTrampaMulticapa(caps, itCountX, distanciaTrampa, modulo, moduloAnterior, DameLuzToleranciaDif(itCountX, distanciaTrampa, distanciaTrampaX, distanciaTrampaY, ZInicial, ZX, ZY, moduloAnterior, moduloAnteriorX, moduloAnteriorY, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)
                End If
            ElseIf TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then  '******PARA El MODO TRAMPA SIMPLE ó SIN TRAMPA: POR DIFERENCIACIÓN ILUM.POR DIF.MODO (Añadido en la 12)*******
                '**********************************************
                '******PARA EL MODO TRAMPA SIMPLE POR DIFERENCIACION
                '**********************************************
                Dim resultadoTrampaSimple As New PointF(-1, 0), resultadoTrampaSimpleX As Numerics.Complex
                ' In the simple-trap mode only the first trap hit of the main orbit is used.
                ' resultadoTrampaSimple.X = −1 marks that no hit has happened yet.
                Do While itCountX < Iteraciones AndAlso (ComplexPlugin.Norma(modulo) >= Tolerancia OrElse Alfa)
                    'Optimizacion: Antes del calculo de cada iteración almaceno el valor de iteracion actual
                    moduloAnterior = modulo
                    moduloAnteriorX = moduloX
                    moduloAnteriorY = moduloY
                    '---------------------------------------------------
                    z2 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ) - Numerics.Complex.One
                    z3 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    z4 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    modulo = z2 * z3 * 2 / (Numerics.Complex.Pow(z3, 2) * 2 - z2 * z4)
                    If ComplexPlugin.IsNotValid(modulo) Then
                        modulo = Numerics.Complex.Zero
                        Exit Do '<--Esto es para evitar valores fuera de rango, es decir, valores NAN y INFINITIVO
                    End If
                    modulo = modulo * constante + NuevoPunto
                    ZInicial = ZInicial - modulo
                    '******************************
                    '**CÁLCULO DE DIFERENCIACION**
                    '******************************
                    z2X = Numerics.Complex.Pow(ZX, ExponenteDeZ) - Numerics.Complex.One
                    z3X = Numerics.Complex.Pow(ZX, ExponenteDeZ - 1) * ExponenteDeZ
                    z4X = Numerics.Complex.Pow(ZX, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    moduloX = z2X * z3X * 2 / (Numerics.Complex.Pow(z3X, 2) * 2 - z2X * z4X)
                    moduloX = moduloX * constante + NX
                    ZX = ZX - moduloX
                    z2Y = Numerics.Complex.Pow(ZY, ExponenteDeZ) - Numerics.Complex.One
                    z3Y = Numerics.Complex.Pow(ZY, ExponenteDeZ - 1) * ExponenteDeZ
                    z4Y = Numerics.Complex.Pow(ZY, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    moduloY = z2Y * z3Y * 2 / (Numerics.Complex.Pow(z3Y, 2) * 2 - z2Y * z4Y)
                    moduloY = moduloY * constante + NY
                    ZY = ZY - moduloY
                    ' The trap is tested only until the first hit. After that the stored result
                    ' and the orbit value at that step stay fixed for coloring.
                    If resultadoTrampaSimple.X = -1 Then
                        resultadoTrampaSimple = CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.NORMAL)
                        resultadoTrampaSimpleX = ZInicial
                    End If
                    If auxUsarFormaDistancia Then
                        distanciaTrampa = Math.Min(distanciaTrampa, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        distanciaTrampaX = Math.Min(distanciaTrampaX, CompruebaTrampaMonocapa(ZX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        distanciaTrampaY = Math.Min(distanciaTrampaY, CompruebaTrampaMonocapa(ZY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    itCountX += 1
                    If itCountX = IteracionJ Then
                        NuevoPunto = ConstanteJ
                        NX = ConstanteJ
                        NY = ConstanteJ
                    End If
                Loop
                ' The test is the same as in the multiple mode, except that "nothing captured"
                ' means the −1 marker survived the whole orbit.
                If itCountX = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If resultadoTrampaSimple.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                If itCountX = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaPrincipal.DameColor(itCountX Mod PaletaPrincipal.Longitud)
                Else
                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso itCountX > IteracionJ Then
                        itCountX = itCountX - IteracionJ
                    End If
                    ' The z value from the capture step goes to DameColorTrampaMonocapa along with
                    ' the capture result and the differentiation lighting.
                    Return DameColorTrampaMonocapa(resultadoTrampaSimple, itCountX, distanciaTrampa, modulo, moduloAnterior, DameLuzToleranciaDif(itCountX, distanciaTrampa, distanciaTrampaX, distanciaTrampaY, ZInicial, ZX, ZY, moduloAnterior, moduloAnteriorX, moduloAnteriorY, Iteraciones), resultadoTrampaSimpleX, Iteraciones, Coloracion, ColorUltimaIteracion)
                End If
            Else '******PARA EL MODO TRAMPA SIN TRAMPA POR DIFERENCIACION ILUM.POR DIF.********
                ' With no trap, only the trap distances (when the distance form is on) and the
                ' three orbits' steps shape the color.
                Do While itCountX < Iteraciones AndAlso (ComplexPlugin.Norma(modulo) >= Tolerancia OrElse Alfa)
                    'Optimizacion: Antes del calculo de cada iteración almaceno el valor de iteracion actual
                    moduloAnterior = modulo
                    moduloAnteriorX = moduloX
                    moduloAnteriorY = moduloY
                    '---------------------------------------------------
                    z2 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ) - Numerics.Complex.One
                    z3 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    z4 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    modulo = z2 * z3 * 2 / (Numerics.Complex.Pow(z3, 2) * 2 - z2 * z4)
                    If ComplexPlugin.IsNotValid(modulo) Then
                        modulo = Numerics.Complex.Zero
                        Exit Do '<--Esto es para evitar valores fuera de rango, es decir, valores NAN y INFINITIVO
                    End If
                    modulo = modulo * constante + NuevoPunto
                    ZInicial = ZInicial - modulo
                    '******************************
                    '**CÁLCULO DE DIFERENCIACION**
                    '******************************
                    z2X = Numerics.Complex.Pow(ZX, ExponenteDeZ) - Numerics.Complex.One
                    z3X = Numerics.Complex.Pow(ZX, ExponenteDeZ - 1) * ExponenteDeZ
                    z4X = Numerics.Complex.Pow(ZX, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    moduloX = z2X * z3X * 2 / (Numerics.Complex.Pow(z3X, 2) * 2 - z2X * z4X)
                    moduloX = moduloX * constante + NX
                    ZX = ZX - moduloX
                    z2Y = Numerics.Complex.Pow(ZY, ExponenteDeZ) - Numerics.Complex.One
                    z3Y = Numerics.Complex.Pow(ZY, ExponenteDeZ - 1) * ExponenteDeZ
                    z4Y = Numerics.Complex.Pow(ZY, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    moduloY = z2Y * z3Y * 2 / (Numerics.Complex.Pow(z3Y, 2) * 2 - z2Y * z4Y)
                    moduloY = moduloY * constante + NY
                    ZY = ZY - moduloY
                    If auxUsarFormaDistancia Then
                        distanciaTrampa = Math.Min(distanciaTrampa, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        distanciaTrampaX = Math.Min(distanciaTrampaX, CompruebaTrampaMonocapa(ZX, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        distanciaTrampaY = Math.Min(distanciaTrampaY, CompruebaTrampaMonocapa(ZY, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If
                    itCountX += 1
                    If itCountX = IteracionJ Then
                        NuevoPunto = ConstanteJ
                        NX = ConstanteJ
                        NY = ConstanteJ
                    End If
                Loop
                ' With no trap there is no placement choice, so a full-budget pixel returns the
                ' flat color whenever it is enabled.
                If itCountX = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    Return ColorUltimaIteracion
                Else
                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso itCountX > IteracionJ Then
                        itCountX = itCountX - IteracionJ
                    End If
                    ' The base color from the count and last two steps is lit by the value
                    ' DameLuzToleranciaDif derives from the three orbits.
                    Return IluminaColor(DameColorBase(itCountX, Iteraciones, Coloracion, distanciaTrampa, modulo, moduloAnterior), DameLuzToleranciaDif(itCountX, distanciaTrampa, distanciaTrampaX, distanciaTrampaY, ZInicial, ZX, ZY, moduloAnterior, moduloAnteriorX, moduloAnteriorY, Iteraciones))
                End If
            End If
        Else '*******PARA EL RESTO DE MODOS ILUMINACIÓN EXCEPTO EL POR DIFERENCIACION*******
            ' Without differentiation lighting only the main orbit is iterated, and 0 is passed
            ' wherever the lighting value would go.
            If TipoTrampa = Enumeraciones.TipoTrampa.MULTIPLE Then
                '****************************************************************************
                '******PARA EL MODO DE TRAMPA MULTIPLE No POR DIFERENCIACION*****************
                '****************************************************************************
                Dim caps As New TrampaOrbital.Capturas(-1)
                ' Same loop test as the lit branches: stop on tolerance unless Alfa is set, or
                ' when the budget is used up.
                Do While itCountX < Iteraciones AndAlso (ComplexPlugin.Norma(modulo) >= Tolerancia OrElse Alfa)
                    moduloAnterior = modulo
                    z2 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ) - Numerics.Complex.One
                    z3 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    z4 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                    modulo = z2 * z3 * 2 / (Numerics.Complex.Pow(z3, 2) * 2 - z2 * z4)
                    If ComplexPlugin.IsNotValid(modulo) Then
                        modulo = Numerics.Complex.Zero
                        Exit Do '<--Esto es para evitar valores fuera de rango, es decir, valores NAN y INFINITIVO
                    End If
                    modulo = modulo * constante + NuevoPunto
                    ZInicial = ZInicial - modulo
                    ' Captures are recorded with the zero-based index of the step that produced
                    ' ZInicial.
                    CompruebaTrampaMulticapa(ZInicial, itCountX, caps)
                    ' Only the main orbit's trap distance is tracked here, since no neighbour
                    ' orbits exist in this branch.
                    If auxUsarFormaDistancia Then distanciaTrampa = Math.Min(distanciaTrampa, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    itCountX += 1
                    ' Only NuevoPunto switches to ConstanteJ, as there are no neighbour points to
                    ' keep in step.
                    If itCountX = IteracionJ Then
                        NuevoPunto = ConstanteJ
                    End If
                Loop
                If itCountX = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If caps.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return ColorUltimaIteracion
                    End If
                End If
                If itCountX = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    Return PaletaPrincipal.DameColor(itCountX Mod PaletaPrincipal.Longitud)
                Else
                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso itCountX > IteracionJ Then
                        itCountX = itCountX - IteracionJ
                    End If
                    ' Zero is passed as the lighting value because no neighbour orbits were run.
                    Return DameColorTrampaMulticapa(caps, itCountX, distanciaTrampa, modulo, moduloAnterior, 0, Iteraciones, Coloracion, ColorUltimaIteracion)
                End If
            Else '******PARA EL MODO TRAMPA SIMPLE O SIN TRAMPA SIN DIFERENCIACION********
                If TipoTrampa = Enumeraciones.TipoTrampa.SIMPLE Then
                    ' X = −1 is the marker for no hit yet, and resultadoTrampaSimpleX will hold
                    ' ZInicial from the capture step.
                    Dim resultadoTrampaSimple As New PointF(-1, 0), resultadoTrampaSimpleX As Numerics.Complex
                    Do While itCountX < Iteraciones AndAlso (ComplexPlugin.Norma(modulo) >= Tolerancia OrElse Alfa)
                        moduloAnterior = modulo
                        z2 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ) - Numerics.Complex.One
                        z3 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                        z4 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                        modulo = z2 * z3 * 2 / (Numerics.Complex.Pow(z3, 2) * 2 - z2 * z4)
                        If ComplexPlugin.IsNotValid(modulo) Then
                            modulo = Numerics.Complex.Zero
                            Exit Do ' <--Esto es para evitar valores fuera de rango, es decir, valores NAN y INFINITIVO
                        End If
                        modulo = modulo * constante + NuevoPunto
                        ZInicial = ZInicial - modulo
                        ' Once a hit changes X away from −1, no further trap checks run, so later
                        ' visits cannot replace the first capture.
                        If resultadoTrampaSimple.X = -1 Then
                            resultadoTrampaSimple = CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.NORMAL)
                            resultadoTrampaSimpleX = ZInicial
                        End If
                        If auxUsarFormaDistancia Then distanciaTrampa = Math.Min(distanciaTrampa, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        itCountX += 1
                        If itCountX = IteracionJ Then
                            NuevoPunto = ConstanteJ
                        End If
                    Loop
                    If itCountX = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        ' A full-budget pixel that never hit the trap, or whose last-iteration
                        ' color goes over the trap, gets the flat color when that color is
                        ' enabled.
                        If resultadoTrampaSimple.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                            Return ColorUltimaIteracion
                        End If
                    End If
                    If itCountX = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        Return PaletaPrincipal.DameColor(itCountX Mod PaletaPrincipal.Longitud)
                    Else
                        If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso itCountX > IteracionJ Then
                            itCountX = itCountX - IteracionJ
                        End If
                        ' Zero lighting is passed as in the multiple-trap branch without
                        ' differentiation.
                        Return DameColorTrampaMonocapa(resultadoTrampaSimple, itCountX, distanciaTrampa, modulo, moduloAnterior, 0, resultadoTrampaSimpleX, Iteraciones, Coloracion, ColorUltimaIteracion)
                    End If
                Else '******PARA EL MODO SIN TRAMPA SIN DIFERENCIACION*****************
                    ' This is the plainest loop: the Halley update, an optional trap distance, and
                    ' the ConstanteJ switch.
                    Do While itCountX < Iteraciones AndAlso (ComplexPlugin.Norma(modulo) >= Tolerancia OrElse Alfa)
                        moduloAnterior = modulo
                        z2 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ) - Numerics.Complex.One
                        z3 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                        z4 = Numerics.Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))
                        modulo = z2 * z3 * 2 / (Numerics.Complex.Pow(z3, 2) * 2 - z2 * z4)
                        If ComplexPlugin.IsNotValid(modulo) Then
                            modulo = Numerics.Complex.Zero
                            Exit Do '<--Esto es para evitar valores fuera de rango, es decir, valores NAN y INFINITIVO
                        End If
                        modulo = modulo * constante + NuevoPunto
                        ZInicial = ZInicial - modulo
                        If auxUsarFormaDistancia Then distanciaTrampa = Math.Min(distanciaTrampa, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        itCountX += 1
                        ' This switch follows the same rule as the other loops, checked after the
                        ' increment so IteracionJ counts completed steps.
                        If itCountX = IteracionJ Then NuevoPunto = ConstanteJ
                    Loop
                    ' Without a trap, full-budget pixels take the flat color whenever it is
                    ' enabled, and all other pixels get the base coloring.
                    If itCountX = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                        Return ColorUltimaIteracion
                    Else
                        If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso itCountX > IteracionJ Then
                            itCountX = itCountX - IteracionJ
                        End If
                        ' The result is returned without any lighting, so the color depends only
                        ' on the adjusted count, the trap distance and the last two steps.
                        Return DameColorBase(itCountX, Iteraciones, Coloracion, distanciaTrampa, modulo, moduloAnterior)
                    End If
                End If
            End If
        End If
    End Function

#End Region
End Class
