' Computes the colour of one pixel by iterating a root-finding step on z^n − 1, where each step is
' scaled by ConstanteR and shifted by a constant taken from the pixel. The pixel is first rotated
' and, if the plane type asks for it, mapped through 1/c or 1/c + c. The orbit then runs until its
' step falls below the tolerance or the iteration limit is reached. The result is coloured from
' the iteration count, the last two steps and optional orbit-trap data. In differentiation
' lighting mode, two neighbour orbits offset by one pixel step in x and in y are iterated in
' lockstep, and their differences feed the light term.
Imports System.Numerics
Imports System.Math

#Disable Warning IDE1006 ' Estilos de nombres
#Disable Warning IDE0044 ' Agregar modificador de solo lectura
#Disable Warning IDE0090 ' Se puede simplificar la creación del nuevo [System.Numerics.Complex]
#Disable Warning IDE0017 ' Simplificar la creación de objetos
#Disable Warning BC42016 ' Conversión de 'Double' en 'UInt64'.
#Disable Warning BC42016 ' Conversión de 'Double' en 'Integer'.
#Disable Warning BC42016 ' Conversión de 'Boolean' en 'Double'.
Partial Friend Class AlgoritmoDibujo

    Implements IDisposable

    ''' <summary>
    ''' Returns the colour for complex point Punto, with SaltoX and SaltoY as the pixel spacing used
    ''' only by the differentiation lighting branch. The method has six loop variants: lighting on
    ''' or off, crossed with multiple, single or no orbit trap. All six share the same step formula,
    ''' stop rule, Julia switch and iteration-count adjustment, so any change to one of them has to
    ''' be repeated in the other five.
    ''' </summary>
    Friend Function NOVAMSC(Punto As Complex, SaltoX As Double, SaltoY As Double) As Color

        Dim Plano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim IteracionJ = Parametros.IteracionJ
        Dim ConstanteJ = Parametros.ConstanteJ
        Dim ColoracionJ = Parametros.ColoracionJ
        Dim Transparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim auxUsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim ExponenteDeZ = Parametros.ExponenteDeZ
        Dim Coloracion = Parametros.Coloracion
        ' When phase-portrait colouring is selected, the tolerance test is bypassed in every loop,
        ' so the orbit always runs to Iteraciones unless a step becomes invalid.
        Dim RetratoFase As Boolean = (Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
        Dim Iteraciones = Parametros.Iteraciones
        Dim PaletaPrincipal = Parametros.PaletaPrincipal
        Dim Rotacion = Parametros.Rotacion
        ' ZInicial is reassigned in the loops as the running orbit value. That changes only this
        ' local copy.
        Dim ZInicial = Parametros.ZInicial
        Dim ModoIluminacion = Parametros.ModoIluminacion
        Dim Tolerancia = Parametros.Tolerancia
        Dim Trampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ConstanteR = Parametros.ConstanteR

        Dim Iteración = 0

        ' The running minimum trap distance starts at the last palette index. For example, with a
        ' 256-entry palette it starts at 255, so trap distances above 255 never lower it.
        Dim DistanciaMinima As Double = PaletaPrincipal.Longitud - 1

        Dim Punto_Rotado As Complex

        ' Rotation is applied before the plane mapping, so INVERSO and MIRROR act on the rotated
        ' point.
        Punto_Rotado = ComplexPlugin.Rotar(Punto, Rotacion)

        Dim z_anterior As Complex
        ' The step starts at 1, so the first pass of any loop runs whenever the norm of 1 is at
        ' least Tolerancia, or whenever phase-portrait colouring is on. If no step is ever taken,
        ' this 1 is what the colouring receives.
        Dim deltaz_anterior As Complex = New Complex(1, 0)
        Dim Nam1, Nam2, Nam3 As Complex

        ' z_anterior holds the step from the previous pass, not a previous z value. Starting it at
        ' 1 gives the colouring a defined value even when only one step is taken.
        z_anterior = New Complex(1, 0)

        ' Example: for a rotated point of 2, INVERSO gives 0.5 and MIRROR gives 2 + 0.5 = 2.5. Any
        ' other plane type leaves the point unchanged.
        If Plano = Enumeraciones.TipoPlano.INVERSO Then

            Punto_Rotado = Complex.Reciprocal(Punto_Rotado)

        ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then

            Punto_Rotado = Complex.Reciprocal(Punto_Rotado) + Punto_Rotado

        End If

        ' Differentiation lighting iterates two extra orbits for the neighbouring pixels. Their
        ' final values, minimum distances and previous steps let DameLuzToleranciaDif work from
        ' differences between adjacent orbits.
        If ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

            Dim z0x As Complex = ZInicial
            Dim z0y As Complex = ZInicial
            ' Adding the Double SaltoX moves the point along the real axis, while the Complex(0,
            ' SaltoY) moves it along the imaginary axis. Both neighbours are offset before
            ' rotation, exactly like the main point.
            Dim Punto_Rotadox As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion)
            Dim Punto_Rotadoy As Complex = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)

            ' The neighbours get the same plane mapping as the main point, so all three orbits use
            ' the same transform of the plane.
            If Plano = Enumeraciones.TipoPlano.INVERSO Then

                Punto_Rotadox = Complex.Reciprocal(Punto_Rotadox)

                Punto_Rotadoy = Complex.Reciprocal(Punto_Rotadoy)

            ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then

                Punto_Rotadox = Complex.Reciprocal(Punto_Rotadox) + Punto_Rotadox

                Punto_Rotadoy = Complex.Reciprocal(Punto_Rotadoy) + Punto_Rotadoy

            End If

            Dim dzx As Complex = New Complex(1, 0)
            Dim dzy As Complex = New Complex(1, 0)
            Dim Nam1x, Nam1y, Nam2x, Nam2y, Nam3x, Nam3y As Complex
            Dim z_anteriorx As Complex = New Complex(1, 0)
            Dim z_anteriory As Complex = New Complex(1, 0)

            ' Each neighbour keeps its own minimum trap distance, seeded with the same
            ' palette-based start as the main orbit.
            Dim DistanciaMinimax = DistanciaMinima
            Dim DistanciaMinimay = DistanciaMinima

            ' In the multiple-trap variant, every step of the main orbit is offered to
            ' CompruebaTrampaMulticapa. Only the main orbit feeds the captures; the neighbour
            ' orbits feed only their distance minima.
            If Trampa = Enumeraciones.TipoTrampa.MULTIPLE Then

                Dim Capturas As New TrampaOrbital.Capturas(-1)

                ' The stop test uses only the main orbit's step. The neighbour orbits always take
                ' exactly as many steps as the main orbit, whatever their own steps do.
                While Iteración < Iteraciones AndAlso (ComplexPlugin.Norma(deltaz_anterior) >= Tolerancia OrElse RetratoFase)

                    z_anterior = deltaz_anterior
                    z_anteriorx = dzx
                    z_anteriory = dzy

                    ' Nam1, Nam2 and Nam3 are f(z) = z^n − 1 and its first and second derivatives,
                    ' n·z^(n−1) and n(n−1)·z^(n−2).
                    Nam1 = (Complex.Pow(ZInicial, ExponenteDeZ) - Complex.One)
                    Nam2 = (Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3 = (Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    ' The step is f·f′ / (f′² − f·f″), scaled by ConstanteR, plus the pixel
                    ' constant. Example: with n = 3, z = 1, R = 1 and c = 0, f = 0, so the step is
                    ' exactly 0 and the loop stops on the next test.
                    deltaz_anterior = Nam1 * Nam2 / (Complex.Pow(Nam2, 2) - Nam1 * Nam3) * ConstanteR + Punto_Rotado

                    ' If the step is not valid, it is zeroed and the loop exits before z is
                    ' updated. Iteración then stays below Iteraciones, so the last-iteration
                    ' colour branches are skipped.
                    If ComplexPlugin.IsNotValid(deltaz_anterior) = True Then

                        deltaz_anterior = Complex.Zero

                        Exit While

                    End If

                    ' z moves by subtracting the whole step, including the added constant.
                    ZInicial = ZInicial - deltaz_anterior

                    ' The x neighbour takes the same step computation as the main orbit, using its
                    ' own z, its own point and its own previous-step variable.
                    Nam1x = (Complex.Pow(z0x, ExponenteDeZ) - Complex.One)
                    Nam2x = (Complex.Pow(z0x, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3x = (Complex.Pow(z0x, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    dzx = Nam1x * Nam2x / (Complex.Pow(Nam2x, 2) - Nam1x * Nam3x) * ConstanteR + Punto_Rotadox

                    z0x = z0x - dzx

                    Nam1y = (Complex.Pow(z0y, ExponenteDeZ) - Complex.One)
                    Nam2y = (Complex.Pow(z0y, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3y = (Complex.Pow(z0y, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    dzy = Nam1y * Nam2y / (Complex.Pow(Nam2y, 2) - Nam1y * Nam3y) * ConstanteR + Punto_Rotadoy

                    z0y = z0y - dzy

                    ' The capture check receives the zero-based index of the step just taken,
                    ' because Iteración is incremented afterwards.
                    CompruebaTrampaMulticapa(ZInicial, Iteración, Capturas)

                    If auxUsarFormaDistancia = True Then

                        ' Only the X component of the distance-mode trap result is used. The three
                        ' minima are updated together so that their differences stay comparable.
                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimax = Min(DistanciaMinimax, CompruebaTrampaMonocapa(z0x, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimay = Min(DistanciaMinimay, CompruebaTrampaMonocapa(z0y, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    ' Because the Julia check follows the increment, IteracionJ = 3 lets steps one
                    ' to three use the pixel constant and makes every later step use ConstanteJ.
                    ' An IteracionJ of 0, or one above Iteraciones, never triggers the switch.
                    Iteración += 1

                    If Iteración = IteracionJ Then

                        ' The neighbour points are replaced too, so after the switch the neighbour
                        ' orbits differ from the main orbit only through their z values.
                        Punto_Rotado = ConstanteJ
                        Punto_Rotadox = ConstanteJ
                        Punto_Rotadoy = ConstanteJ

                    End If

                End While

                ' The last-iteration colour applies only when the limit was reached, that colour
                ' source is enabled, and either nothing was captured or the colour is set to go
                ' over the trap.
                If Iteración = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then

                    Return ColorUltimaIteracion

                ElseIf Iteración = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    ' This branch is reached only when the limit was hit and the colour source is
                    ' not enabled. Example: 500 iterations with a 256-colour palette gives index
                    ' 500 Mod 256 = 244.
                    Return PaletaPrincipal.DameColor(Iteración Mod PaletaPrincipal.Longitud)

                Else

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Iteración > IteracionJ Then

                        ' With Julia colouring, only the steps taken after the switch are counted.
                        ' Example: 10 steps with IteracionJ = 3 colours as 7.
                        Iteración = Iteración - IteracionJ

                    End If

                    ' The light term is computed from the final state of all three orbits and
                    ' passed in as an argument, so the trap colouring receives it already
                    ' combined.
                    Return DameColorTrampaMulticapa(Capturas,
                                            Iteración, DistanciaMinima, deltaz_anterior, z_anterior, DameLuzToleranciaDif(Iteración,
                                                                                                            DistanciaMinima,
                                                                                                            DistanciaMinimax,
                                                                                                            DistanciaMinimay,
                                                                                                            ZInicial,
                                                                                                            z0x,
                                                                                                            z0y,
                                                                                                            z_anterior,
                                                                                                            z_anteriorx, z_anteriory, Iteraciones),
                                            Iteraciones, Coloracion, ColorUltimaIteracion)

                End If

            ElseIf Trampa = Enumeraciones.TipoTrampa.SIMPLE Then

                ' An X value of −1 marks that nothing has been captured yet. Once the single trap
                ' reports any other X, the capture and its z are frozen.
                Dim CapturaUnica As New PointF(-1, 0)
                ' Punto_Rotado2 ends up holding z at the capturing step. If nothing is captured,
                ' it holds the last z that was checked. If no step was taken, it keeps its default
                ' value.
                Dim Punto_Rotado2 As Complex

                ' This loop has the same body as the multiple-trap loop above. Only the capture
                ' bookkeeping differs.
                Do While Iteración < Iteraciones AndAlso (ComplexPlugin.Norma(deltaz_anterior) >= Tolerancia OrElse RetratoFase)

                    z_anterior = deltaz_anterior
                    z_anteriorx = dzx
                    z_anteriory = dzy

                    Nam1 = (Complex.Pow(ZInicial, ExponenteDeZ) - Complex.One)
                    Nam2 = (Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3 = (Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    deltaz_anterior = Nam1 * Nam2 / (Complex.Pow(Nam2, 2) - Nam1 * Nam3) * ConstanteR + Punto_Rotado

                    If ComplexPlugin.IsNotValid(deltaz_anterior) = True Then

                        deltaz_anterior = Complex.Zero

                        Exit Do

                    End If

                    ZInicial = ZInicial - deltaz_anterior

                    Nam1x = (Complex.Pow(z0x, ExponenteDeZ) - Complex.One)
                    Nam2x = (Complex.Pow(z0x, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3x = (Complex.Pow(z0x, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    dzx = Nam1x * Nam2x / (Complex.Pow(Nam2x, 2) - Nam1x * Nam3x) * ConstanteR + Punto_Rotadox

                    z0x = z0x - dzx

                    Nam1y = (Complex.Pow(z0y, ExponenteDeZ) - Complex.One)
                    Nam2y = (Complex.Pow(z0y, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3y = (Complex.Pow(z0y, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    dzy = Nam1y * Nam2y / (Complex.Pow(Nam2y, 2) - Nam1y * Nam3y) * ConstanteR + Punto_Rotadoy

                    z0y = z0y - dzy

                    ' The trap is tested in NORMAL mode only until the first capture. Later steps
                    ' skip the test but still update the distance minima.
                    If CapturaUnica.X = -1 Then

                        CapturaUnica = CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.NORMAL)

                        Punto_Rotado2 = ZInicial

                    End If

                    If auxUsarFormaDistancia = True Then

                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimax = Min(DistanciaMinimax, CompruebaTrampaMonocapa(z0x, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimay = Min(DistanciaMinimay, CompruebaTrampaMonocapa(z0y, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    Iteración += 1

                    If Iteración = IteracionJ Then

                        Punto_Rotado = ConstanteJ
                        Punto_Rotadox = ConstanteJ
                        Punto_Rotadoy = ConstanteJ

                    End If

                Loop

                ' Here "no capture" is tested through the −1 sentinel, but the decision has the
                ' same shape as in the multiple-trap variant.
                If Iteración = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (CapturaUnica.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then

                    Return ColorUltimaIteracion

                ElseIf Iteración = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return PaletaPrincipal.DameColor(Iteración Mod PaletaPrincipal.Longitud)

                Else

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Iteración > IteracionJ Then

                        Iteración = Iteración - IteracionJ

                    End If

                    ' Besides the capture and the light term, the z at the capture is passed so
                    ' the trap colouring can use where the orbit was caught.
                    Return DameColorTrampaMonocapa(
                                           CapturaUnica,
                                           Iteración,
                                           DistanciaMinima,
                                           deltaz_anterior,
                                           z_anterior,
                                           DameLuzToleranciaDif(Iteración,
                                                           DistanciaMinima,
                                                           DistanciaMinimax,
                                                           DistanciaMinimay,
                                                           ZInicial,
                                                           z0x,
                                                           z0y,
                                                           z_anterior,
                                                           z_anteriorx, z_anteriory, Iteraciones),
                                           Punto_Rotado2,
                                           Iteraciones,
                                           Coloracion, ColorUltimaIteracion)

                End If

            Else

                ' Without an orbit trap, only the distance minima and the iteration data reach the
                ' colouring.
                Do While Iteración < Iteraciones AndAlso (ComplexPlugin.Norma(deltaz_anterior) >= Tolerancia OrElse RetratoFase)

                    z_anterior = deltaz_anterior
                    z_anteriorx = dzx
                    z_anteriory = dzy

                    Nam1 = (Complex.Pow(ZInicial, ExponenteDeZ) - Complex.One)
                    Nam2 = (Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3 = (Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    deltaz_anterior = Nam1 * Nam2 / (Complex.Pow(Nam2, 2) - Nam1 * Nam3) * ConstanteR + Punto_Rotado

                    If ComplexPlugin.IsNotValid(deltaz_anterior) = True Then

                        deltaz_anterior = Complex.Zero

                        Exit Do

                    End If

                    ZInicial = ZInicial - deltaz_anterior

                    Nam1x = (Complex.Pow(z0x, ExponenteDeZ) - Complex.One)
                    Nam2x = (Complex.Pow(z0x, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3x = (Complex.Pow(z0x, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    dzx = Nam1x * Nam2x / (Complex.Pow(Nam2x, 2) - Nam1x * Nam3x) * ConstanteR + Punto_Rotadox

                    z0x = z0x - dzx

                    Nam1y = (Complex.Pow(z0y, ExponenteDeZ) - Complex.One)
                    Nam2y = (Complex.Pow(z0y, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3y = (Complex.Pow(z0y, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    dzy = Nam1y * Nam2y / (Complex.Pow(Nam2y, 2) - Nam1y * Nam3y) * ConstanteR + Punto_Rotadoy

                    z0y = z0y - dzy

                    If auxUsarFormaDistancia = True Then

                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimax = Min(DistanciaMinimax, CompruebaTrampaMonocapa(z0x, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DistanciaMinimay = Min(DistanciaMinimay, CompruebaTrampaMonocapa(z0y, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    Iteración += 1

                    If Iteración = IteracionJ Then

                        Punto_Rotado = ConstanteJ
                        Punto_Rotadox = ConstanteJ
                        Punto_Rotadoy = ConstanteJ

                    End If

                Loop

                ' Without a trap there is no capture condition: reaching the limit with the colour
                ' source enabled is enough to return the last-iteration colour.
                If Iteración = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                    Return ColorUltimaIteracion

                Else

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Iteración > IteracionJ Then

                        Iteración = Iteración - IteracionJ

                    End If

                    ' The base colour is computed first and then lit by the difference-based light
                    ' term.
                    Return IluminaColor(DameColorBase(Iteración, Iteraciones, Coloracion, DistanciaMinima, deltaz_anterior, z_anterior), DameLuzToleranciaDif(Iteración,
                                                                                                            DistanciaMinima,
                                                                                                            DistanciaMinimax,
                                                                                                            DistanciaMinimay,
                                                                                                            ZInicial,
                                                                                                            z0x,
                                                                                                            z0y,
                                                                                                            z_anterior,
                                                                                                            z_anteriorx, z_anteriory, Iteraciones))

                End If

            End If

        Else

            ' Without differentiation lighting, only the main orbit is iterated. The trap variants
            ' below mirror the lighting branch without the neighbour orbits.
            If Trampa = Enumeraciones.TipoTrampa.MULTIPLE Then

                Dim Capturas As New TrampaOrbital.Capturas(-1)

                ' The stop rule and the step formula are the same as in the lighting branch.
                While Iteración < Iteraciones AndAlso (ComplexPlugin.Norma(deltaz_anterior) >= Tolerancia OrElse RetratoFase)

                    z_anterior = deltaz_anterior

                    Nam1 = (Complex.Pow(ZInicial, ExponenteDeZ) - Complex.One)
                    Nam2 = (Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3 = (Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    deltaz_anterior = Nam1 * Nam2 / (Complex.Pow(Nam2, 2) - Nam1 * Nam3) * ConstanteR + Punto_Rotado

                    If ComplexPlugin.IsNotValid(deltaz_anterior) = True Then

                        deltaz_anterior = Complex.Zero

                        Exit While

                    End If

                    ZInicial = ZInicial - deltaz_anterior

                    ' Captures are recorded against the zero-based index of the step, as in the
                    ' lighting branch.
                    CompruebaTrampaMulticapa(ZInicial, Iteración, Capturas)

                    If auxUsarFormaDistancia = True Then

                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    Iteración += 1

                    ' The Julia switch replaces only the main point here, since no neighbours
                    ' exist.
                    If Iteración = IteracionJ Then

                        Punto_Rotado = ConstanteJ

                    End If

                End While

                ' The decision order matches the lighting variant: limit reached with the colour
                ' source enabled, then limit reached with the colour set over the trap, otherwise
                ' the trap colouring.
                If Iteración = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (Capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then

                    Return ColorUltimaIteracion

                ElseIf Iteración = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return PaletaPrincipal.DameColor(Iteración Mod PaletaPrincipal.Longitud)

                Else

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Iteración > IteracionJ Then

                        Iteración = Iteración - IteracionJ

                    End If

                    ' A light value of 0 is passed because no neighbour orbits were computed.
                    Return DameColorTrampaMulticapa(Capturas,
                                            Iteración, DistanciaMinima, deltaz_anterior, z_anterior, 0,
                                            Iteraciones, Coloracion, ColorUltimaIteracion)

                End If

            ElseIf Trampa = Enumeraciones.TipoTrampa.SIMPLE Then

                Dim CapturaUnica As New PointF(-1, 0)
                Dim Punto_Rotado2 As Complex

                ' This variant uses single-trap bookkeeping on the main orbit only, with the same
                ' sentinel and freeze rule as the lighting branch.
                Do While Iteración < Iteraciones AndAlso (ComplexPlugin.Norma(deltaz_anterior) >= Tolerancia OrElse RetratoFase)

                    z_anterior = deltaz_anterior

                    Nam1 = (Complex.Pow(ZInicial, ExponenteDeZ) - Complex.One)
                    Nam2 = (Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3 = (Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    deltaz_anterior = Nam1 * Nam2 / (Complex.Pow(Nam2, 2) - Nam1 * Nam3) * ConstanteR + Punto_Rotado

                    If ComplexPlugin.IsNotValid(deltaz_anterior) = True Then

                        deltaz_anterior = Complex.Zero

                        Exit Do

                    End If

                    ZInicial = ZInicial - deltaz_anterior

                    ' Once X is no longer −1, this test is skipped on every later step, so the
                    ' first capture wins.
                    If CapturaUnica.X = -1 Then

                        CapturaUnica = CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.NORMAL)

                        Punto_Rotado2 = ZInicial

                    End If

                    If auxUsarFormaDistancia = True Then

                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    Iteración += 1

                    If Iteración = IteracionJ Then

                        Punto_Rotado = ConstanteJ

                    End If

                Loop

                ' A never-captured orbit that reaches the limit gets the last-iteration colour
                ' when the colour source is enabled.
                If Iteración = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 AndAlso (CapturaUnica.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then

                    Return ColorUltimaIteracion

                ElseIf Iteración = Iteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then

                    Return PaletaPrincipal.DameColor(Iteración Mod PaletaPrincipal.Longitud)

                Else

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Iteración > IteracionJ Then

                        Iteración = Iteración - IteracionJ

                    End If

                    ' A light value of 0 takes the place of the difference-based light, and the
                    ' capture z is passed as in the lighting variant.
                    Return DameColorTrampaMonocapa(
                                          CapturaUnica,
                                          Iteración,
                                          DistanciaMinima,
                                          deltaz_anterior,
                                          z_anterior, 0,
                                          Punto_Rotado2,
                                          Iteraciones,
                                          Coloracion, ColorUltimaIteracion)

                End If

            Else

                ' This is the plainest path: it has no trap, no lighting and only the minimum
                ' distance tracked, but the same stop rule and Julia switch.
                Do While Iteración < Iteraciones AndAlso (ComplexPlugin.Norma(deltaz_anterior) >= Tolerancia OrElse RetratoFase)

                    z_anterior = deltaz_anterior

                    Nam1 = (Complex.Pow(ZInicial, ExponenteDeZ) - Complex.One)
                    Nam2 = (Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ)
                    Nam3 = (Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1)))

                    deltaz_anterior = Nam1 * Nam2 / (Complex.Pow(Nam2, 2) - Nam1 * Nam3) * ConstanteR + Punto_Rotado

                    If ComplexPlugin.IsNotValid(deltaz_anterior) = True Then

                        deltaz_anterior = Complex.Zero

                        Exit Do

                    End If

                    ZInicial = ZInicial - deltaz_anterior

                    If auxUsarFormaDistancia = True Then

                        DistanciaMinima = Min(DistanciaMinima, CompruebaTrampaMonocapa(ZInicial, Enumeraciones.UsoTrampa.DISTANCIA).X)

                    End If

                    Iteración += 1

                    If Iteración = IteracionJ Then

                        Punto_Rotado = ConstanteJ

                    End If

                Loop

                ' If the colour source is disabled, points that reach the limit fall through to
                ' the base colouring with the full iteration count.
                If Iteración = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then

                    Return ColorUltimaIteracion

                Else

                    If ColoracionJ = Enumeraciones.EstadosColoracionJ.ACTIVADO AndAlso Iteración > IteracionJ Then

                        Iteración = Iteración - IteracionJ

                    End If

                    ' The base colour is returned without any lighting step, unlike the lit
                    ' no-trap path.
                    Return DameColorBase(Iteración, Iteraciones, Coloracion, DistanciaMinima, deltaz_anterior, z_anterior)

                End If

            End If

        End If

    End Function

End Class
#Enable Warning BC42016
#Enable Warning BC42016
#Enable Warning BC42016
#Enable Warning IDE0017
#Enable Warning IDE0090
#Enable Warning IDE0044
#Enable Warning IDE1006
