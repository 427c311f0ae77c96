' Computes the color of one pixel for a Nova-style fractal. Each step subtracts from the orbit
' value a Newton step on z^n − 1 with a second-derivative correction, scaled by ConstanteR and
' offset by the pixel's transformed coordinate. Every orbit starts from the shared ZInicial.
' NOVAMHO copies its settings from Parametros into locals and transforms the point by rotation and
' plane mode. It then runs one of six copies of the same loop, chosen by whether differentiation
' lighting is on and whether the orbit trap is multiple, simple or absent. The count, last steps,
' trap results and minimum trap distance feed the shared coloring helpers, and every path returns
' through the label Salir.
Imports System.Numerics
Imports System.Numerics.Complex

Partial Class AlgoritmoDibujo
    Implements IDisposable

    'Variables creadas para utilizar en los métodos de coloración, que de utilizarse parámetros por llamada calculaban coordenadas constantemente, evitando así la repetición

#Region "Julia"

    ''' <summary>
    ''' Returns the color for Punto. SaltoX and SaltoY are read only when ModoIluminacion is
    ''' DIFERENCIACION, as the offsets to the two neighbouring samples used for lighting. All other
    ''' settings come from Parametros and are copied into locals once per call.
    ''' </summary>
    Friend Function NOVAMHO(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color

        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion

        Dim Plano As TipoPlano = Parametros.Plano

        Dim Iteraciones As Integer = Parametros.Iteraciones

        Dim Rotacion As Double = Parametros.Rotacion
        Dim Tolerancia As Double = Parametros.Tolerancia

        Dim ConstanteR As Complex = Parametros.ConstanteR
        Dim ZInicial As Complex = Parametros.ZInicial

        Dim IteracionJ As Integer = Parametros.IteracionJ
        Dim ConstanteJ As Complex = Parametros.ConstanteJ
        Dim ColoracionJ As EstadosColoracionJ = Parametros.ColoracionJ
        Dim UsarTrampa As Boolean = Parametros.TrampaOrbital.TieneTransparencia

        Dim UsarFormDist As Boolean = Parametros.auxUsarFormaDistancia

        Dim FuncionCoeficiente As Boolean = False

        Dim TipoTrampa As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ExponenteDeZ As Double = Parametros.ExponenteDeZ
        Dim Coloracion As AlgoritmoColoracion = Parametros.Coloracion
        ' With phase-portrait coloring the tolerance test in every loop is bypassed. Such points
        ' run until Iteraciones is reached or a step is rejected, never stopping on convergence.
        Dim RetratoFase As Boolean = (Coloracion = AlgoritmoColoracion.RETRATO_FASE)

        Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim ModoIluminacion As TipoIluminacionBase = Parametros.ModoIluminacion

        Dim ContadorIteraciones As Integer = 0


        ' Starting minimum for the trap distance, which is the palette length minus one. For a
        ' palette of 256 colors it starts at 255 and is only lowered by distances found while
        ' UsarFormDist is set.
        Dim DistanciaCoincidenteTrampaM1 As Double = CType(PaletaPrincipal.Longitud - 1, Double)


        ' The pixel does not seed the orbit. It becomes the constant ValorZ added at every step,
        ' while the orbit itself always begins at ZInicial.
        Dim ValorZ As Complex = Rotar(Punto, Rotacion)


        ' Derivada holds the most recent step, not a true derivative. Its starting value (1,0)
        ' makes the first loop test compare Tolerancia against the Norma of 1 rather than of zero.
        Dim Derivada As Complex = New Complex(1, 0)


        Dim ProductoDerivadas As Complex
        Dim DerivadaPrima As Complex
        Dim DerivadaPrimaPrima As Complex

        ' Holds the step from the previous pass. It is refreshed at the top of each pass, so after
        ' the loop it is the step before the last one, and the coloring helpers get both.
        Dim ProductoDerivadas0 As Complex = New Complex(1, 0)

        ' The plane mode changes only the added constant. With z = 2, the inverse plane gives 1/z
        ' = 0.5 and the mirror plane gives 1/z + z = 2.5.
        If Plano = TipoPlano.INVERSO Then
            ValorZ = Reciprocal(ValorZ)

        ElseIf Plano = TipoPlano.MIRROR Then
            ValorZ = Reciprocal(ValorZ) + ValorZ

        End If
        '_____________________________________________________________________________________________________________
        'Segunda derivada == Iluminación por difereciación
        Dim ColoracionObtenida As Color
        ' Differentiation lighting iterates two neighbouring orbits alongside the main one. Their
        ' end states and trap distances are compared against the main orbit by
        ' DameLuzToleranciaDif.
        If ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then
            Dim ValorZa As Complex = ZInicial
            Dim ValorZb As Complex = ZInicial

            ' The neighbours are offset by one SaltoX along the real axis and one SaltoY along the
            ' imaginary axis. They are rotated and plane-transformed exactly like the main point,
            ' so only the offset separates them.
            Dim ValorZ1 As Complex = Rotar(Punto + New Complex(SaltoX, 0), Rotacion)
            Dim ValorZ2 As Complex = Rotar(Punto + New Complex(0, SaltoY), Rotacion)

            If Plano = TipoPlano.INVERSO Then
                ValorZ1 = Reciprocal(ValorZ1)
                ValorZ2 = Reciprocal(ValorZ2)

            ElseIf Plano = TipoPlano.MIRROR Then
                ValorZ1 = Reciprocal(ValorZ1) + ValorZ1
                ValorZ2 = Reciprocal(ValorZ2) + ValorZ2

            End If

            ' Derivada1 and Derivada2 are the neighbours' current steps. OtraDerivada1 and
            ' OtraDerivada2 keep their values from the previous pass, matching ProductoDerivadas0
            ' for the main orbit.
            Dim Derivada1 As New Complex(1, 0)
            Dim Derivada2 As New Complex(1, 0)
            '_____________________________________________________________________________________________________________
            'Valores para derivada prima (orbita)
            Dim OtraDerivadaPrima1 As Complex
            Dim OtraDerivadaPrima2 As Complex
            Dim OtraDerivadaPrimaPrima1 As Complex
            Dim OtraDerivadaPrimaPrima2 As Complex
            Dim OtraSegundaDerivada1 As Complex
            Dim OtraSegundaDerivada2 As Complex
            Dim OtraDerivada1 As Complex = New Complex(1, 0)
            '_____________________________________________________________________________________________________________
            Dim OtraDerivada2 As Complex = New Complex(1, 0)
            ' Minimum trap distances for the two neighbour orbits. They start from the same
            ' palette-based value as the main orbit.
            Dim V1 As Double = DistanciaCoincidenteTrampaM1
            Dim V2 As Double = DistanciaCoincidenteTrampaM1
            If TipoTrampa = TipoTrampa.MULTIPLE Then
                '_______________________________________________________________________________________
                Dim capturas As New TrampaOrbital.Capturas(-1)
                ' Only the main orbit's step decides when to stop. The neighbour orbits run
                ' exactly as many passes and are never tested for convergence or validity on their
                ' own.
                Do While ContadorIteraciones < Iteraciones AndAlso (Norma(Derivada) >= Tolerancia OrElse RetratoFase)

                    ' Save the previous steps before this pass overwrites them; the lighting needs
                    ' them after the loop.
                    ProductoDerivadas0 = Derivada

                    OtraDerivada1 = Derivada1
                    OtraDerivada2 = Derivada2

                    ProductoDerivadas = Complex.Pow(ZInicial, ExponenteDeZ) - 1
                    DerivadaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaPrimaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    ' The step is p/p' scaled by (1 + p·q/(2·p'²)), times ConstanteR, plus ValorZ.
                    ' Here p = z^n − 1, p' = n·z^(n−1) and q is as computed above. For n = 2 and z
                    ' = 2: p = 3, p' = 4, q = 2, so the step is 0.75 · (1 + 6/32) = 0.890625
                    ' times ConstanteR, plus ValorZ.
                    Derivada = ProductoDerivadas / DerivadaPrima * (1 + ProductoDerivadas * DerivadaPrimaPrima / (2 * Complex.Pow(DerivadaPrima, 2))) * ConstanteR + ValorZ
                    ' When IsNotValid rejects the step, it is replaced by zero and the loop ends
                    ' before ZInicial moves or the counter is incremented. The coloring then sees
                    ' a zero last step and the count reached so far.
                    If IsNotValid(Derivada) Then
                        Derivada = New Complex(0, 0)
                        Exit Do
                    End If


                    ' The orbit moves by subtracting the whole step, the offset ValorZ included.
                    ZInicial = ZInicial - Derivada

                    ' Neighbour A repeats the main formula with its own orbit value and its own
                    ' constant ValorZ1.
                    OtraDerivadaPrima1 = Complex.Pow(ValorZa, ExponenteDeZ) - 1
                    OtraDerivadaPrimaPrima1 = Complex.Pow(ValorZa, ExponenteDeZ - 1) * ExponenteDeZ
                    OtraSegundaDerivada1 = Complex.Pow(ValorZa, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada1 = OtraDerivadaPrima1 / OtraDerivadaPrimaPrima1 * (1 + OtraDerivadaPrima1 * OtraSegundaDerivada1 / (2 * Complex.Pow(OtraDerivadaPrimaPrima1, 2))) * ConstanteR + ValorZ1

                    ValorZa = ValorZa - Derivada1

                    OtraDerivadaPrima2 = Complex.Pow(ValorZb, ExponenteDeZ) - 1
                    OtraDerivadaPrimaPrima2 = Complex.Pow(ValorZb, ExponenteDeZ - 1) * ExponenteDeZ
                    OtraSegundaDerivada2 = Complex.Pow(ValorZb, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada2 = OtraDerivadaPrima2 / OtraDerivadaPrimaPrima2 * (1 + OtraDerivadaPrima2 * OtraSegundaDerivada2 / (2 * Complex.Pow(OtraDerivadaPrimaPrima2, 2))) * ConstanteR + ValorZ2

                    ValorZb = ValorZb - Derivada2

                    ' The trap is tested with the counter before it is incremented, so the first
                    ' pass reports iteration 0.
                    CompruebaTrampaMulticapa(ZInicial, ContadorIteraciones, capturas)

                    ' The X of the point returned in distance mode is treated as a distance. Only
                    ' the smallest value over the orbit is kept, for the main orbit and each
                    ' neighbour.
                    If UsarFormDist Then

                        DistanciaCoincidenteTrampaM1 = Math.Min(DistanciaCoincidenteTrampaM1, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)

                        V1 = Math.Min(V1, CompruebaTrampaMonocapa(ValorZa, UsoTrampa.DISTANCIA).X)
                        V2 = Math.Min(V2, CompruebaTrampaMonocapa(ValorZb, UsoTrampa.DISTANCIA).X)

                    End If

                    ContadorIteraciones += 1
                    ' From iteration IteracionJ on, every orbit adds ConstanteJ instead of its
                    ' pixel value, switching the rest of the run to a Julia-style iteration. An
                    ' IteracionJ of zero, or one beyond Iteraciones, never matches because the
                    ' counter is at least 1 here.
                    If ContadorIteraciones = IteracionJ Then
                        ValorZ = ConstanteJ
                        ValorZ1 = ConstanteJ
                        ValorZ2 = ConstanteJ

                    End If

                Loop

                ' A point that used up every iteration gets the fixed last-iteration color when
                ' that option is on. This applies only if the trap caught nothing, or if that
                ' color is meant to be drawn over the trap.
                If ContadorIteraciones = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        ColoracionObtenida = ColorUltimaIteracion
                        GoTo Salir
                    End If

                End If
                ' Reached only when the previous test did not exit. The color comes from the
                ' palette by wrapping the count: 500 iterations with a 256-color palette gives
                ' index 244.
                If ContadorIteraciones = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColoracionObtenida = PaletaPrincipal.DameColor(ContadorIteraciones Mod PaletaPrincipal.Longitud)
                    GoTo Salir
                End If
                ' With Julia coloring active, only the iterations after the switch are counted. A
                ' count of 120 with IteracionJ = 50 colors as 70.
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso ContadorIteraciones > IteracionJ Then
                    ContadorIteraciones -= IteracionJ
                End If

                ' The lighting value is computed first from the main and neighbour orbits. It is
                ' then handed to the multi-layer trap coloring along with the captures, count,
                ' distance and last two steps.
                ColoracionObtenida = DameColorTrampaMulticapa(capturas, ContadorIteraciones, DistanciaCoincidenteTrampaM1, Derivada, ProductoDerivadas0, DameLuzToleranciaDif(ContadorIteraciones, DistanciaCoincidenteTrampaM1, V1, V2, ZInicial, ValorZa, ValorZb, ProductoDerivadas0, OtraDerivada1, OtraDerivada2, Iteraciones), Iteraciones, Coloracion, ColorUltimaIteracion)

            ElseIf TipoTrampa = TipoTrampa.SIMPLE Then

                ' An X of −1 marks that the simple trap has not caught the orbit yet.
                Dim PunteroAlgoritmo As New PointF(-1.0F, 0.0F)

                Dim zCoordenada As Complex
                Do While ContadorIteraciones < Iteraciones AndAlso (Norma(Derivada) >= Tolerancia OrElse RetratoFase)

                    ProductoDerivadas0 = Derivada

                    OtraDerivada1 = Derivada1
                    OtraDerivada2 = Derivada2

                    ProductoDerivadas = Complex.Pow(ZInicial, ExponenteDeZ) - 1
                    DerivadaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaPrimaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = ProductoDerivadas / DerivadaPrima * (1 + ProductoDerivadas * DerivadaPrimaPrima / (2 * Complex.Pow(DerivadaPrima, 2))) * ConstanteR + ValorZ
                    If IsNotValid(Derivada) Then
                        Derivada = New Complex(0, 0)
                        Exit Do
                    End If


                    ZInicial = ZInicial - Derivada

                    OtraDerivadaPrima1 = Complex.Pow(ValorZa, ExponenteDeZ) - 1
                    OtraDerivadaPrimaPrima1 = Complex.Pow(ValorZa, ExponenteDeZ - 1) * ExponenteDeZ
                    OtraSegundaDerivada1 = Complex.Pow(ValorZa, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada1 = OtraDerivadaPrima1 / OtraDerivadaPrimaPrima1 * (1 + OtraDerivadaPrima1 * OtraSegundaDerivada1 / (2 * Complex.Pow(OtraDerivadaPrimaPrima1, 2))) * ConstanteR + ValorZ1

                    ValorZa = ValorZa - Derivada1

                    OtraDerivadaPrima2 = Complex.Pow(ValorZb, ExponenteDeZ) - 1
                    OtraDerivadaPrimaPrima2 = Complex.Pow(ValorZb, ExponenteDeZ - 1) * ExponenteDeZ
                    OtraSegundaDerivada2 = Complex.Pow(ValorZb, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada2 = OtraDerivadaPrima2 / OtraDerivadaPrimaPrima2 * (1 + OtraDerivadaPrima2 * OtraSegundaDerivada2 / (2 * Complex.Pow(OtraDerivadaPrimaPrima2, 2))) * ConstanteR + ValorZ2

                    ValorZb = ValorZb - Derivada2

                    ' The trap is checked on each pass until it returns an X other than −1.
                    ' zCoordenada keeps the orbit value at that pass, or at the last pass checked
                    ' if nothing is caught.
                    If PunteroAlgoritmo.X = -1.0F Then
                        PunteroAlgoritmo = CompruebaTrampaMonocapa(ZInicial, UsoTrampa.NORMAL)
                        zCoordenada = ZInicial

                    End If

                    If UsarFormDist Then
                        DistanciaCoincidenteTrampaM1 = Math.Min(DistanciaCoincidenteTrampaM1, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)

                        V1 = Math.Min(V1, CompruebaTrampaMonocapa(ValorZa, UsoTrampa.DISTANCIA).X)
                        V2 = Math.Min(V2, CompruebaTrampaMonocapa(ValorZb, UsoTrampa.DISTANCIA).X)

                    End If

                    ContadorIteraciones += 1
                    If ContadorIteraciones = IteracionJ Then
                        ValorZ = ConstanteJ
                        ValorZ1 = ConstanteJ
                        ValorZ2 = ConstanteJ

                    End If

                Loop



                ' Here, no capture means the pointer still holds its starting X of −1.
                If ContadorIteraciones = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    If PunteroAlgoritmo.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        ColoracionObtenida = ColorUltimaIteracion
                        GoTo Salir
                    End If

                End If
                If ContadorIteraciones = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColoracionObtenida = PaletaPrincipal.DameColor(ContadorIteraciones Mod PaletaPrincipal.Longitud)
                    GoTo Salir
                End If
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso ContadorIteraciones > IteracionJ Then
                    ContadorIteraciones -= IteracionJ
                End If

                ' Passes the first capture and the orbit value where it happened, together with
                ' the lighting from the neighbour orbits.
                ColoracionObtenida = DameColorTrampaMonocapa(PunteroAlgoritmo, ContadorIteraciones, DistanciaCoincidenteTrampaM1, Derivada, ProductoDerivadas0, DameLuzToleranciaDif(ContadorIteraciones, DistanciaCoincidenteTrampaM1, V1, V2, ZInicial, ValorZa, ValorZb, ProductoDerivadas0, OtraDerivada1, OtraDerivada2, Iteraciones), zCoordenada, Iteraciones, Coloracion, ColorUltimaIteracion)
            Else
                ' Without a trap, only the distance minimum is tracked beside the three orbits.
                Do While ContadorIteraciones < Iteraciones AndAlso (Norma(Derivada) >= Tolerancia OrElse RetratoFase)

                    ProductoDerivadas0 = Derivada

                    OtraDerivada1 = Derivada1
                    OtraDerivada2 = Derivada2

                    ProductoDerivadas = Complex.Pow(ZInicial, ExponenteDeZ) - 1
                    DerivadaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaPrimaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = ProductoDerivadas / DerivadaPrima * (1 + ProductoDerivadas * DerivadaPrimaPrima / (2 * Complex.Pow(DerivadaPrima, 2))) * ConstanteR + ValorZ
                    If IsNotValid(Derivada) Then
                        Derivada = New Complex(0, 0)
                        Exit Do
                    End If


                    ZInicial = ZInicial - Derivada

                    OtraDerivadaPrima1 = Complex.Pow(ValorZa, ExponenteDeZ) - 1
                    OtraDerivadaPrimaPrima1 = Complex.Pow(ValorZa, ExponenteDeZ - 1) * ExponenteDeZ
                    OtraSegundaDerivada1 = Complex.Pow(ValorZa, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada1 = OtraDerivadaPrima1 / OtraDerivadaPrimaPrima1 * (1 + OtraDerivadaPrima1 * OtraSegundaDerivada1 / (2 * Complex.Pow(OtraDerivadaPrimaPrima1, 2))) * ConstanteR + ValorZ1

                    ValorZa = ValorZa - Derivada1

                    OtraDerivadaPrima2 = Complex.Pow(ValorZb, ExponenteDeZ) - 1
                    OtraDerivadaPrimaPrima2 = Complex.Pow(ValorZb, ExponenteDeZ - 1) * ExponenteDeZ
                    OtraSegundaDerivada2 = Complex.Pow(ValorZb, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada2 = OtraDerivadaPrima2 / OtraDerivadaPrimaPrima2 * (1 + OtraDerivadaPrima2 * OtraSegundaDerivada2 / (2 * Complex.Pow(OtraDerivadaPrimaPrima2, 2))) * ConstanteR + ValorZ2

                    ValorZb = ValorZb - Derivada2
                    If UsarFormDist Then

                        DistanciaCoincidenteTrampaM1 = Math.Min(DistanciaCoincidenteTrampaM1, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)

                        V1 = Math.Min(V1, CompruebaTrampaMonocapa(ValorZa, UsoTrampa.DISTANCIA).X)
                        V2 = Math.Min(V2, CompruebaTrampaMonocapa(ValorZb, UsoTrampa.DISTANCIA).X)

                    End If

                    ContadorIteraciones += 1
                    If ContadorIteraciones = IteracionJ Then
                        ValorZ = ConstanteJ
                        ValorZ1 = ConstanteJ
                        ValorZ2 = ConstanteJ

                    End If

                Loop

                ' Without a trap there is nothing to capture. Reaching the limit with the
                ' last-iteration option on always gives that color, whatever the position setting.
                If ContadorIteraciones = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    ColoracionObtenida = ColorUltimaIteracion
                    GoTo Salir
                End If
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso ContadorIteraciones > IteracionJ Then
                    ContadorIteraciones -= IteracionJ
                End If

                ' The base color from count, distance and last steps is then shaded by the
                ' differentiation lighting value.
                ColoracionObtenida = IluminaColor(DameColorBase(ContadorIteraciones, Iteraciones, Coloracion, DistanciaCoincidenteTrampaM1, Derivada, ProductoDerivadas0), DameLuzToleranciaDif(ContadorIteraciones, DistanciaCoincidenteTrampaM1, V1, V2, ZInicial, ValorZa, ValorZb, ProductoDerivadas0, OtraDerivada1, OtraDerivada2, Iteraciones))

            End If

        Else

            'Primeros cálculos del bucle para que no tenga que comprobar siempre la diferenciación en cada iteración
            '____________________________________________________________________________________________________________
            If TipoTrampa = TipoTrampa.MULTIPLE Then
                ' Without differentiation lighting only the main orbit is iterated. Each branch
                ' otherwise mirrors its counterpart above.
                Dim capturas As New TrampaOrbital.Capturas(-1)

                ' Same stop rule and step formula as the lit loops, applied only to the main
                ' orbit.
                Do While ContadorIteraciones < Iteraciones AndAlso (Norma(Derivada) >= Tolerancia OrElse RetratoFase)

                    ProductoDerivadas0 = Derivada

                    ProductoDerivadas = Complex.Pow(ZInicial, ExponenteDeZ) - 1
                    DerivadaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaPrimaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = ProductoDerivadas / DerivadaPrima * (1 + ProductoDerivadas * DerivadaPrimaPrima / (2 * Complex.Pow(DerivadaPrima, 2))) * ConstanteR + ValorZ

                    If IsNotValid(Derivada) Then
                        Derivada = New Complex(0, 0)
                        Exit Do
                    End If

                    ZInicial = ZInicial - Derivada

                    CompruebaTrampaMulticapa(ZInicial, ContadorIteraciones, capturas)

                    If UsarFormDist Then

                        DistanciaCoincidenteTrampaM1 = Math.Min(DistanciaCoincidenteTrampaM1, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)

                    End If

                    ContadorIteraciones += 1
                    If ContadorIteraciones = IteracionJ Then
                        ValorZ = ConstanteJ
                    End If

                Loop

                If ContadorIteraciones = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    If capturas.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        ColoracionObtenida = ColorUltimaIteracion
                        GoTo Salir
                    End If

                End If
                If ContadorIteraciones = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColoracionObtenida = PaletaPrincipal.DameColor(ContadorIteraciones Mod PaletaPrincipal.Longitud)
                    GoTo Salir
                End If
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso ContadorIteraciones > IteracionJ Then
                    ContadorIteraciones -= IteracionJ
                End If

                ' A lighting value of 0 is passed because no neighbour orbits were computed.
                ColoracionObtenida = DameColorTrampaMulticapa(capturas, ContadorIteraciones, DistanciaCoincidenteTrampaM1, Derivada, ProductoDerivadas0, 0, Iteraciones, Coloracion, ColorUltimaIteracion)

            ElseIf TipoTrampa = TipoTrampa.SIMPLE Then

                ' Same −1 sentinel for the simple trap as in the lit branch.
                Dim capturasXY As New PointF(-1.0F, 0.0F)

                Dim zCoordenada As Complex

                Do While ContadorIteraciones < Iteraciones AndAlso (Norma(Derivada) >= Tolerancia OrElse RetratoFase)

                    ProductoDerivadas0 = Derivada

                    ProductoDerivadas = Complex.Pow(ZInicial, ExponenteDeZ) - 1
                    DerivadaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaPrimaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = ProductoDerivadas / DerivadaPrima * (1 + ProductoDerivadas * DerivadaPrimaPrima / (2 * Complex.Pow(DerivadaPrima, 2))) * ConstanteR + ValorZ

                    If IsNotValid(Derivada) Then
                        Derivada = New Complex(0, 0)
                        Exit Do
                    End If

                    ZInicial = ZInicial - Derivada

                    ' Once a capture is recorded the trap is not queried again, so later passes
                    ' cost only the step and the optional distance check.
                    If capturasXY.X = -1.0F Then

                        capturasXY = CompruebaTrampaMonocapa(ZInicial, UsoTrampa.NORMAL)
                        zCoordenada = ZInicial

                    End If

                    If UsarFormDist Then

                        DistanciaCoincidenteTrampaM1 = Math.Min(DistanciaCoincidenteTrampaM1, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)

                    End If

                    ContadorIteraciones += 1
                    If ContadorIteraciones = IteracionJ Then
                        ValorZ = ConstanteJ
                    End If

                Loop

                If ContadorIteraciones = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then

                    If capturasXY.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        ColoracionObtenida = ColorUltimaIteracion
                        GoTo Salir
                    End If

                End If
                If ContadorIteraciones = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColoracionObtenida = PaletaPrincipal.DameColor(ContadorIteraciones Mod PaletaPrincipal.Longitud)
                    GoTo Salir
                End If
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso ContadorIteraciones > IteracionJ Then
                    ContadorIteraciones -= IteracionJ
                End If

                ' Uses the first capture, its orbit value and a lighting value of 0.
                ColoracionObtenida = DameColorTrampaMonocapa(capturasXY, ContadorIteraciones, DistanciaCoincidenteTrampaM1, Derivada, ProductoDerivadas0, 0, zCoordenada, Iteraciones, Coloracion, ColorUltimaIteracion)

            Else

                ' Plainest path: no trap, no lighting, only the count, the distance minimum and
                ' the last two steps.
                Do While ContadorIteraciones < Iteraciones AndAlso (Norma(Derivada) >= Tolerancia OrElse RetratoFase)

                    ProductoDerivadas0 = Derivada

                    ProductoDerivadas = Complex.Pow(ZInicial, ExponenteDeZ) - 1
                    DerivadaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 1) * ExponenteDeZ
                    DerivadaPrimaPrima = Complex.Pow(ZInicial, ExponenteDeZ - 2) * (ExponenteDeZ * (ExponenteDeZ - 1))

                    Derivada = ProductoDerivadas / DerivadaPrima * (1 + ProductoDerivadas * DerivadaPrimaPrima / (2 * Complex.Pow(DerivadaPrima, 2))) * ConstanteR + ValorZ

                    If IsNotValid(Derivada) Then
                        Derivada = New Complex(0, 0)
                        Exit Do
                    End If

                    ZInicial = ZInicial - Derivada

                    If UsarFormDist Then

                        DistanciaCoincidenteTrampaM1 = Math.Min(DistanciaCoincidenteTrampaM1, CompruebaTrampaMonocapa(ZInicial, UsoTrampa.DISTANCIA).X)

                    End If

                    ContadorIteraciones += 1
                    If ContadorIteraciones = IteracionJ Then
                        ValorZ = ConstanteJ
                    End If

                Loop

                If ContadorIteraciones = Iteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    ColoracionObtenida = ColorUltimaIteracion
                    GoTo Salir
                End If
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso ContadorIteraciones > IteracionJ Then
                    ContadorIteraciones -= IteracionJ
                End If

                ' Returned unlit, since this branch has no neighbour samples to derive lighting
                ' from.
                ColoracionObtenida = DameColorBase(ContadorIteraciones, Iteraciones, Coloracion, DistanciaCoincidenteTrampaM1, Derivada, ProductoDerivadas0)
            End If
        End If
' Single exit for every branch, including the early last-iteration and palette cases that jump
' here.
Salir:

        Return ColoracionObtenida

    End Function

#End Region

End Class
