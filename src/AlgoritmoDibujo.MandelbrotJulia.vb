Imports System.Drawing.Imaging
Imports System.Numerics
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports FFExplorer.TrampaOrbital

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable
#Region "Funciones de dibujo"
    ''' <summary>
    ''' Colours one Mandelbrot pixel. Punto is the plane coordinate, and SaltoX and SaltoY are the
    ''' pixel steps used only for relief lighting. Z starts at ZInicial, and the rotated,
    ''' plane-mapped Punto is added on each step until iteration IteracionJ. After that, ConstanteJ
    ''' is added instead. Every branch ends at FINAL with COLOR set.
    ''' </summary>
    Friend Function MANDELBROT(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        Dim Plano As TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion

        ' i is the step count after which the added point becomes J. Because the check runs after
        ' n += 1, i = 0 never triggers the switch, and neither does any i above Iteraciones.
        Dim i As Integer = Parametros.IteracionJ
        Dim J As Complex = Parametros.ConstanteJ
        Dim ColoracionJ As EstadosColoracionJ = Parametros.ColoracionJ
        Dim n As Integer = 0 'contador iteraciones
        Dim TieneTransparenciaTrampa As Boolean = Parametros.TrampaOrbital.TieneTransparencia

        Dim expz As Double = Parametros.ExponenteDeZ
        Dim RE2 As Double = Parametros.auxRadioEscape2
        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim UsarFormaEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim Coloracion As AlgoritmoColoracion = Parametros.Coloracion
        Dim RetratoFase As Boolean = Coloracion = AlgoritmoColoracion.RETRATO_FASE
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim ROT As Double = Parametros.Rotacion

        Dim Z As Complex = Parametros.ZInicial
        Dim PreZ As Complex
        Dim POSTZ As Complex
        Dim ModoIluminacion As TipoIluminacionBase = Parametros.ModoIluminacion

        Dim tTrampa As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        ' Starting value for the shape measure, one below the palette length; a 256-entry palette
        ' gives 255. With a distance shape it only decreases, through Math.Min. With an escape
        ' shape, the relief branches overwrite it after the loop.
        Dim ValorRE2 As Double = Paleta.Longitud - 1
        Dim aux_Trampas As PointF
        Dim COLOR As Color

        'Rotamos el punto de entrada (Z0)
        Dim PuntoRotado As Complex = Rotar(Punto, ROT)
        ' INVERSO maps p to 1/p, so 2 becomes 0.5. MIRROR maps p to p + 1/p, so 2 becomes 2.5 and
        ' 0.5 also becomes 2.5. This is why both halves of the mirror mapping look alike.
        If Plano = TipoPlano.INVERSO Then 'En función del plano 
            PuntoRotado = Complex.Reciprocal(PuntoRotado)
        ElseIf Plano = TipoPlano.MIRROR Then
            PuntoRotado += Complex.Reciprocal(PuntoRotado)
        End If

        ' Relief mode runs two extra orbits, one pixel to the right and one pixel up.
        ' DameLuzRadioEscapeDif compares them with the main orbit to get a light value. The
        ' non-relief branches pass 0.0 as the light instead.
        If ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then 'coloración con relieve óptimo con 3 puntos
            ' In the Mandelbrot set the neighbours differ only in the added point, so all three
            ' orbits start from the same Z.
            Dim UltimoZnX As Complex = Z 'último punto de cada posición relativa
            Dim UltimoZnY As Complex = Z
            Dim PreUltimoZnX As Complex
            Dim PreUltimoZnY As Complex
            ' The offset is applied before rotation and plane mapping, so the neighbours receive
            ' the same transform as the main point and stay one pixel apart on screen.
            Dim PuntoX As Complex = Rotar(Punto + SaltoX, ROT) 'Rotamos los puntos de cada posición relativa 
            Dim PuntoY As Complex = Rotar(Punto + New Complex(0, SaltoY), ROT)
            If Plano = TipoPlano.INVERSO Then 'En función del tipo de plano rotamos cada punto
                PuntoX = Complex.Reciprocal(PuntoX)
                PuntoY = Complex.Reciprocal(PuntoY)
            ElseIf Plano = TipoPlano.MIRROR Then
                PuntoX += Complex.Reciprocal(PuntoX)
                PuntoY += Complex.Reciprocal(PuntoY)
            End If
            Dim DistanciaX As Double = ValorRE2
            Dim DistanciaY As Double = ValorRE2
            If tTrampa = TipoTrampa.MULTIPLE Then 'En el modo TRAMPA MÚLTIPLE activa: 
                Dim Captura As New Capturas(-1)
                ' RetratoFase overrides the escape test, so phase portraits always run the full
                ' Iteraciones unless Z becomes invalid. With an escape shape, a result of -1 means
                ' the shape was left; otherwise the squared norm is compared with RE2.
                While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1, Norma(Z) <= RE2) OrElse RetratoFase)
                    ' POSTZ keeps the last Z that passed the loop test, so the escape-shape value
                    ' after the loop is measured inside the shape and not on the escaped point.
                    POSTZ = Z 'z del la iteración actual
                    Z = Complex.Pow(Z, expz) + PuntoRotado 'Calculamos la siguiente iteración
                    ' Only the main orbit is checked for validity. When it fails, all three orbits
                    ' are zeroed together so the light calculation gets finite, consistent values.
                    ' The loop exits with n below Iteraciones, so the pixel is coloured as
                    ' escaped.
                    If IsNotValid(Z) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                        Z = 0 'le asignamos un número válido para continuar el cálculo
                        UltimoZnX = 0
                        UltimoZnY = 0
                        POSTZ = 0
                        PreUltimoZnX = 0
                        PreUltimoZnY = 0
                        Exit While
                    End If
                    ' Saved before stepping, so PreUltimoZnX and PreUltimoZnY stay one step
                    ' behind, just like POSTZ for the main orbit.
                    PreUltimoZnX = UltimoZnX 'Z de la iteración actual con el incremento de la posición X'
                    PreUltimoZnY = UltimoZnY 'Z de la iteración actual con el incremento de la posición Y'
                    UltimoZnX = Complex.Pow(UltimoZnX, expz) + PuntoX 'Calculamos la siguiente iteración para las nuevas Z
                    UltimoZnY = Complex.Pow(UltimoZnY, expz) + PuntoY
                    ' Multiple traps record every capture together with its iteration n, which is
                    ' why this call comes before n += 1.
                    CompruebaTrampaMulticapa(Z, n, Captura)
                    If UsarFormaDistancia Then
                        ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                        DistanciaX = Math.Min(DistanciaX, CompruebaTrampaMonocapa(UltimoZnX, UsoTrampa.DISTANCIA).X)
                        DistanciaY = Math.Min(DistanciaY, CompruebaTrampaMonocapa(UltimoZnY, UsoTrampa.DISTANCIA).X)
                    End If
                    n += 1
                    ' The neighbours also switch to J, so after the switch all three orbits
                    ' iterate the same map and only their current values differ.
                    If n = i Then 'A partir de la iteración donde cambia
                        PuntoRotado = J 'sustituimos los puntos por la constante J
                        PuntoX = J
                        PuntoY = J
                    End If
                End While


                'Evaluamos el estado de la última iteración y coloreamos el punto
                If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    ' A point that never escaped gets the last-iteration colour if no trap caught
                    ' it, or if SOBRE_TRAMPA says it should cover trapped points too.
                    If Captura.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then COLOR = ColorUltimaIteracion : GoTo FINAL
                End If

                If n = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    COLOR = Paleta.DameColor(n Mod Paleta.Longitud)
                Else
                    ' With J colouring, only the steps after the switch count. For example, i = 10
                    ' and escape at n = 25 colours as 15.
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso n > i Then n -= i
                    If UsarFormaEscape Then
                        ' The escape-shape values are taken from the points one step before
                        ' escape, the same step for all three orbits, so the light compares like
                        ' with like.
                        ValorRE2 = CompruebaTrampaMonocapa(POSTZ, UsoTrampa.ESCAPE).X
                        DistanciaX = CompruebaTrampaMonocapa(PreUltimoZnX, UsoTrampa.ESCAPE).X
                        DistanciaY = CompruebaTrampaMonocapa(PreUltimoZnY, UsoTrampa.ESCAPE).X
                    End If
                    COLOR = DameColorTrampaMulticapa(Captura, n, ValorRE2, Z, Nothing, DameLuzRadioEscapeDif(n, ValorRE2, DistanciaX, DistanciaY, Z, UltimoZnX, UltimoZnY, Iteraciones),
                                                 Iteraciones, Coloracion, ColorUltimaIteracion)
                End If

            ElseIf tTrampa = TipoTrampa.SIMPLE Then 'En el modo TRAMPA SIMPLE activa
                aux_Trampas = New PointF(-1, 0)
                While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1, Norma(Z) <= RE2) OrElse RetratoFase)
                    POSTZ = Z 'z del la iteración actual
                    Z = Complex.Pow(Z, expz) + PuntoRotado 'Calculamos la siguiente iteración
                    If IsNotValid(Z) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                        Z = 0 'le asignamos un número válido para continuar el cálculo
                        UltimoZnX = 0
                        UltimoZnY = 0
                        POSTZ = 0
                        PreUltimoZnX = 0
                        PreUltimoZnY = 0
                        Exit While
                    End If
                    PreUltimoZnX = UltimoZnX 'Z de la iteración actual con el incremento de la posición X'
                    PreUltimoZnY = UltimoZnY 'Z de la iteración actual con el incremento de la posición Y'
                    UltimoZnX = Complex.Pow(UltimoZnX, expz) + PuntoX 'Calculamos la siguiente iteración para las nuevas Z
                    UltimoZnY = Complex.Pow(UltimoZnY, expz) + PuntoY
                    ' X = -1 is the "not yet trapped" sentinel. Only the first capture is kept;
                    ' later trap hits are ignored.
                    If aux_Trampas.X = -1 Then 'Si todavía no ha sido atrapado
                        aux_Trampas = CompruebaTrampaMonocapa(Z, UsoTrampa.NORMAL)
                        ' PreZ tracks Z until the first capture and then freezes on the captured
                        ' point. If nothing is ever captured, it holds the last Z that was
                        ' checked.
                        PreZ = Z
                    End If
                    If UsarFormaDistancia Then
                        ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                        DistanciaX = Math.Min(DistanciaX, CompruebaTrampaMonocapa(UltimoZnX, UsoTrampa.DISTANCIA).X)
                        DistanciaY = Math.Min(DistanciaY, CompruebaTrampaMonocapa(UltimoZnY, UsoTrampa.DISTANCIA).X)
                    End If
                    n += 1
                    If n = i Then 'A partir de la iteración donde cambia
                        PuntoRotado = J 'sustituimos los puntos por la constante J
                        PuntoX = J
                        PuntoY = J
                    End If
                End While
                'Evaluamos el estado de la última iteración y coloreamos el punto
                If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    ' Same rule as the multiple-trap branch, with the X = -1 sentinel standing for
                    ' "no capture".
                    If aux_Trampas.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        COLOR = ColorUltimaIteracion : GoTo FINAL
                    End If
                End If

                If n = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    COLOR = Paleta.DameColor(n Mod Paleta.Longitud)
                    GoTo FINAL
                Else
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso n > i Then n -= i
                    If UsarFormaEscape Then
                        ValorRE2 = CompruebaTrampaMonocapa(POSTZ, UsoTrampa.ESCAPE).X
                        DistanciaX = CompruebaTrampaMonocapa(PreUltimoZnX, UsoTrampa.ESCAPE).X
                        DistanciaY = CompruebaTrampaMonocapa(PreUltimoZnY, UsoTrampa.ESCAPE).X
                    End If
                    COLOR = DameColorTrampaMonocapa(aux_Trampas, n, ValorRE2, Z, Nothing, DameLuzRadioEscapeDif(n, ValorRE2, DistanciaX, DistanciaY, Z,
                                                                         UltimoZnX, UltimoZnY, Iteraciones),
                                                 PreZ, Iteraciones, Coloracion,
                                                 ColorUltimaIteracion)
                    GoTo FINAL
                End If
            Else
                ' Relief without traps: the base colour is lit by the same neighbour-difference
                ' light.
                While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1, Norma(Z) <= RE2) OrElse RetratoFase)
                    POSTZ = Z 'z del la iteración actual
                    Z = Complex.Pow(Z, expz) + PuntoRotado 'Calculamos la siguiente iteración
                    If IsNotValid(Z) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                        Z = 0 'le asignamos un número válido para continuar el cálculo
                        UltimoZnX = 0
                        UltimoZnY = 0
                        POSTZ = 0
                        PreUltimoZnX = 0
                        PreUltimoZnY = 0
                        Exit While
                    End If
                    PreUltimoZnX = UltimoZnX 'Z de la iteración actual con el incremento de la posición X'
                    PreUltimoZnY = UltimoZnY 'Z de la iteración actual con el incremento de la posición Y'
                    UltimoZnX = Complex.Pow(UltimoZnX, expz) + PuntoX 'Calculamos la siguiente iteración para las nuevas Z
                    UltimoZnY = Complex.Pow(UltimoZnY, expz) + PuntoY
                    If UsarFormaDistancia Then
                        ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                        DistanciaX = Math.Min(DistanciaX, CompruebaTrampaMonocapa(UltimoZnX, UsoTrampa.DISTANCIA).X)
                        DistanciaY = Math.Min(DistanciaY, CompruebaTrampaMonocapa(UltimoZnY, UsoTrampa.DISTANCIA).X)
                    End If
                    n += 1
                    If n = i Then 'A partir de la iteración donde cambia
                        PuntoRotado = J 'sustituimos los puntos por la constante J
                        PuntoX = J
                        PuntoY = J
                    End If
                End While

                'Evaluamos el estado de la última iteración para colorear el píxel
                If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    ' Without traps there is no position rule: every non-escaping point takes the
                    ' last-iteration colour whenever that option is above 0.
                    COLOR = ColorUltimaIteracion
                Else
                    If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso n > i Then n -= i

                    If UsarFormaEscape Then
                        ValorRE2 = CompruebaTrampaMonocapa(POSTZ, UsoTrampa.ESCAPE).X
                        DistanciaX = CompruebaTrampaMonocapa(PreUltimoZnX, UsoTrampa.ESCAPE).X
                        DistanciaY = CompruebaTrampaMonocapa(PreUltimoZnY, UsoTrampa.ESCAPE).X
                    End If
                    ' The palette colour is computed first and then shaded by the relief light.
                    COLOR = IluminaColor(DameColorBase(n, Iteraciones, Coloracion, ValorRE2, Z, Nothing),
                                     DameLuzRadioEscapeDif(n, ValorRE2, DistanciaX, DistanciaY, Z, UltimoZnX, UltimoZnY, Iteraciones))
                End If
            End If
        ElseIf tTrampa = TipoTrampa.MULTIPLE Then 'En el modo TRAMPA MÚLTIPLE activa
            ' Without relief, only the main orbit runs, and POSTZ is not tracked.
            Dim Captura As New Capturas(-1)
            While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1, Norma(Z) <= RE2) OrElse RetratoFase)
                Z = Complex.Pow(Z, expz) + PuntoRotado 'Calculamos la siguiente iteración
                If IsNotValid(Z) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                    Z = 0 'le asignamos un número válido para continuar el cálculo
                    Exit While
                End If
                CompruebaTrampaMulticapa(Z, n, Captura)
                If UsarFormaDistancia Then
                    ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                End If
                n += 1
                If n = i Then 'A partir de la iteración donde cambia
                    PuntoRotado = J 'sustituimos el punto por la constante J
                End If
            End While


            'Evaluamos el estado de la última iteración y coloreamos el punto
            If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                ' A non-escaping point with no capture, or with SOBRE_TRAMPA set, takes the
                ' last-iteration colour.
                If Captura.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then COLOR = ColorUltimaIteracion : GoTo FINAL
            End If

            If n = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                COLOR = Paleta.DameColor(n Mod Paleta.Longitud)
            Else
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso n > i Then n -= i
                ' ValorRE2 is passed as the loop left it: the distance minimum, or Longitud - 1
                ' when no distance shape is used. A light of 0.0 means no relief.
                COLOR = DameColorTrampaMulticapa(Captura, n, ValorRE2, Z, Nothing, 0.0, Iteraciones, Coloracion, ColorUltimaIteracion)
            End If

        ElseIf tTrampa = TipoTrampa.SIMPLE Then 'En el modo TRAMPA SIMPLE activa
            ' X = -1 marks "not trapped"; only the first capture and its PreZ are kept.
            aux_Trampas = New PointF(-1, 0)
            While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1, Norma(Z) <= RE2) OrElse RetratoFase)
                Z = Complex.Pow(Z, expz) + PuntoRotado 'Calculamos la siguiente iteración
                If IsNotValid(Z) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                    Z = 0 'le asignamos un número válido para continuar el cálculo
                    Exit While
                End If
                If aux_Trampas.X = -1 Then 'Si todavía no ha sido atrapado
                    aux_Trampas = CompruebaTrampaMonocapa(Z, UsoTrampa.NORMAL)
                    PreZ = Z
                End If
                If UsarFormaDistancia Then
                    ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                End If
                n += 1
                If n = i Then 'A partir de la iteración donde cambia
                    PuntoRotado = J 'sustituimos el punto por la constante J
                End If
            End While
            'Evaluamos el estado de la última iteración y coloreamos el punto
            If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                If aux_Trampas.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    COLOR = ColorUltimaIteracion : GoTo FINAL
                End If
            End If

            If n = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                COLOR = Paleta.DameColor(n Mod Paleta.Longitud)
                GoTo FINAL
            Else
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso n > i Then n -= i
                COLOR = DameColorTrampaMonocapa(aux_Trampas, n, ValorRE2, Z,
                                                Nothing, 0.0,
                                                 PreZ, Iteraciones, Coloracion, ColorUltimaIteracion)
                GoTo FINAL
            End If
        Else
            'Aquí obligamos a calcular puntos no calculables para reducir diferencias significativas entre renders
            While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(Z, UsoTrampa.ESCAPE).X > -1, Norma(Z) <= RE2) OrElse RetratoFase)
                ' The escape test itself runs in the While condition, before each step.
                Z = Complex.Pow(Z, expz) + PuntoRotado 'Calculamos la siguiente iteración
                If IsNotValid(Z) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                    Z = 0 'le asignamos un número válido para continuar el cálculo
                    Exit While
                End If
                If UsarFormaDistancia Then
                    ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(Z, UsoTrampa.DISTANCIA).X)
                End If
                n += 1
                If n = i Then 'A partir de la iteración donde cambia
                    PuntoRotado = J 'sustituimos el punto por la constante J
                End If
            End While

            'Evaluamos el estado de la última iteración para colorear el píxel
            If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                ' Same rule as the relief branch without traps.
                COLOR = ColorUltimaIteracion
            Else
                If ColoracionJ = EstadosColoracionJ.ACTIVADO AndAlso n > i Then n -= i
                ' With no traps and no relief, only the iteration count, the shape value and the
                ' final Z decide the colour.
                COLOR = DameColorBase(n, Iteraciones, Coloracion, ValorRE2, Z, Nothing)
            End If
        End If
FINAL:
        Return COLOR
    End Function
    ''' <summary>
    ''' Colours one Julia pixel. The rotated, plane-mapped Punto is the starting Z, and ConstanteC
    ''' is added on every step, with no switch to another constant. PuntoRotado itself carries the
    ''' orbit.
    ''' </summary>
    Friend Function JULIA(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color
        Dim Plano As TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion

        ' Here J is ConstanteC and stays fixed, so the Julia branches never adjust n by an
        ' IteracionJ count.
        Dim J As Complex = Parametros.ConstanteC
        Dim n As Integer = 0 'contador iteraciones
        Dim TieneTransparenciaTrampa As Boolean = Parametros.TrampaOrbital.TieneTransparencia

        Dim expz As Double = Parametros.ExponenteDeZ
        Dim RE2 As Double = Parametros.auxRadioEscape2
        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia
        Dim UsarFormaEscape As Boolean = Parametros.auxUsarFormaEscape
        Dim Coloracion As AlgoritmoColoracion = Parametros.Coloracion
        Dim RetratoFase As Boolean = Coloracion = AlgoritmoColoracion.RETRATO_FASE
        Dim Iteraciones As Integer = Parametros.Iteraciones
        Dim Paleta As PaletaColor.Paleta = Parametros.PaletaPrincipal
        Dim ROT As Double = Parametros.Rotacion

        Dim ModoIluminacion As TipoIluminacionBase = Parametros.ModoIluminacion

        Dim tTrampa As TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        ' Same starting value as in MANDELBROT: palette length minus one.
        Dim ValorRE2 As Double = Paleta.Longitud - 1
        Dim aux_Trampas As PointF
        Dim COLOR As Color

        'Rotamos el punto de entrada (Z0)
        Dim PuntoRotado As Complex = Rotar(Punto, ROT)
        Dim PreZ As Complex
        Dim POSTZ As Complex
        ' The same point mapping as in MANDELBROT. Here it sets Z0 rather than the added constant.
        If Plano = TipoPlano.INVERSO Then 'En función del plano 
            PuntoRotado = Complex.Reciprocal(PuntoRotado)
        ElseIf Plano = TipoPlano.MIRROR Then
            PuntoRotado += Complex.Reciprocal(PuntoRotado)
        End If

        If ModoIluminacion = TipoIluminacionBase.DIFERENCIACION Then 'coloración con relieve óptimo con 3 puntos
            ' In the Julia set the neighbours differ in their starting Z, so they begin at the
            ' offset pixel, rotated and mapped like the main point, and then add the same J.
            Dim UltimoZnX As Complex = Rotar(Punto + SaltoX, ROT) 'Rotamos los puntos de cada posición relativa 
            Dim UltimoZnY As Complex = Rotar(Punto + New Complex(0, SaltoY), ROT)
            Dim PreUltimoZnX As Complex
            Dim PreUltimoZnY As Complex
            If Plano = TipoPlano.INVERSO Then 'En función del tipo de plano rotamos cada punto
                UltimoZnX = Complex.Reciprocal(UltimoZnX)
                UltimoZnY = Complex.Reciprocal(UltimoZnY)
            ElseIf Plano = TipoPlano.MIRROR Then
                UltimoZnX += Complex.Reciprocal(UltimoZnX)
                UltimoZnY += Complex.Reciprocal(UltimoZnY)
            End If
            Dim DistanciaX As Double = ValorRE2
            Dim DistanciaY As Double = ValorRE2
            If tTrampa = TipoTrampa.MULTIPLE Then 'En el modo TRAMPA MÚLTIPLE activa: 
                Dim Captura As New Capturas(-1)
                While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.ESCAPE).X > -1, Norma(PuntoRotado) <= RE2) OrElse RetratoFase)
                    ' POSTZ holds the last value that passed the loop test, for the escape-shape
                    ' measurement after the loop.
                    POSTZ = PuntoRotado 'z del la iteración actual
                    PuntoRotado = Complex.Pow(PuntoRotado, expz) + J 'Calculamos la siguiente iteración
                    If IsNotValid(PuntoRotado) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                        ' Nothing gives the default Complex, which is zero, matching the
                        ' neighbours reset on the next lines.
                        PuntoRotado = Nothing
                        UltimoZnX = 0
                        UltimoZnY = 0
                        POSTZ = 0
                        PreUltimoZnX = 0
                        PreUltimoZnY = 0
                        Exit While
                    End If
                    ' These stay one step behind the neighbour orbits, in step with POSTZ.
                    PreUltimoZnX = UltimoZnX 'Z de la iteración actual con el incremento de la posición X'
                    PreUltimoZnY = UltimoZnY 'Z de la iteración actual con el incremento de la posición Y'
                    UltimoZnX = Complex.Pow(UltimoZnX, expz) + J 'Calculamos la siguiente iteración para las nuevas Z
                    UltimoZnY = Complex.Pow(UltimoZnY, expz) + J
                    ' Captures are recorded with the current n before it is incremented.
                    CompruebaTrampaMulticapa(PuntoRotado, n, Captura)
                    If UsarFormaDistancia Then
                        ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X)
                        DistanciaX = Math.Min(DistanciaX, CompruebaTrampaMonocapa(UltimoZnX, UsoTrampa.DISTANCIA).X)
                        DistanciaY = Math.Min(DistanciaY, CompruebaTrampaMonocapa(UltimoZnY, UsoTrampa.DISTANCIA).X)
                    End If
                    n += 1
                End While

                'Evaluamos el estado de la última iteración y coloreamos el punto
                If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    ' Non-escaping points that were never caught, or any point when SOBRE_TRAMPA
                    ' is set, take the last-iteration colour.
                    If Captura.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then COLOR = ColorUltimaIteracion : GoTo FINAL
                End If

                ' Reachable with n = Iteraciones only when auxOrigenColorUltimaIteracion is 0 or
                ' less.
                If n = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    COLOR = Paleta.DameColor(n Mod Paleta.Longitud)
                Else
                    ' The escape-shape values come from one step before escape, for all three
                    ' orbits alike.
                    If UsarFormaEscape Then
                        ValorRE2 = CompruebaTrampaMonocapa(POSTZ, UsoTrampa.ESCAPE).X
                        DistanciaX = CompruebaTrampaMonocapa(PreUltimoZnX, UsoTrampa.ESCAPE).X
                        DistanciaY = CompruebaTrampaMonocapa(PreUltimoZnY, UsoTrampa.ESCAPE).X
                    End If
                    COLOR = DameColorTrampaMulticapa(Captura, n, ValorRE2, PuntoRotado, Nothing, DameLuzRadioEscapeDif(n, ValorRE2, DistanciaX, DistanciaY, PuntoRotado, UltimoZnX, UltimoZnY, Iteraciones),
                                                     Iteraciones, Coloracion, ColorUltimaIteracion)
                End If

            ElseIf tTrampa = TipoTrampa.SIMPLE Then 'En el modo TRAMPA SIMPLE activa
                aux_Trampas = New PointF(-1, 0)
                While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.ESCAPE).X > -1, Norma(PuntoRotado) <= RE2) OrElse RetratoFase)
                    POSTZ = PuntoRotado 'z del la iteración actual
                    PuntoRotado = Complex.Pow(PuntoRotado, expz) + J 'Calculamos la siguiente iteración
                    If IsNotValid(PuntoRotado) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                        PuntoRotado = Nothing
                        UltimoZnX = 0
                        UltimoZnY = 0
                        POSTZ = 0
                        PreUltimoZnX = 0
                        PreUltimoZnY = 0
                        Exit While
                    End If
                    PreUltimoZnX = UltimoZnX 'Z de la iteración actual con el incremento de la posición X'
                    PreUltimoZnY = UltimoZnY 'Z de la iteración actual con el incremento de la posición Y'
                    UltimoZnX = Complex.Pow(UltimoZnX, expz) + J 'Calculamos la siguiente iteración para las nuevas Z
                    UltimoZnY = Complex.Pow(UltimoZnY, expz) + J
                    ' X = -1 means not yet trapped; PreZ freezes on the first captured point.
                    If aux_Trampas.X = -1 Then 'Si todavía no ha sido atrapado
                        aux_Trampas = CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.NORMAL)
                        PreZ = PuntoRotado
                    End If
                    If UsarFormaDistancia Then
                        ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X)
                        DistanciaX = Math.Min(DistanciaX, CompruebaTrampaMonocapa(UltimoZnX, UsoTrampa.DISTANCIA).X)
                        DistanciaY = Math.Min(DistanciaY, CompruebaTrampaMonocapa(UltimoZnY, UsoTrampa.DISTANCIA).X)
                    End If
                    n += 1
                End While

                'Evaluamos el estado de la última iteración y coloreamos el punto
                If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    If aux_Trampas.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                        COLOR = ColorUltimaIteracion : GoTo FINAL
                    End If
                End If

                ' The palette index wraps as n Mod Paleta.Longitud.
                If n = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    COLOR = Paleta.DameColor(n Mod Paleta.Longitud)
                    GoTo FINAL
                Else
                    If UsarFormaEscape Then
                        ValorRE2 = CompruebaTrampaMonocapa(POSTZ, UsoTrampa.ESCAPE).X
                        DistanciaX = CompruebaTrampaMonocapa(PreUltimoZnX, UsoTrampa.ESCAPE).X
                        DistanciaY = CompruebaTrampaMonocapa(PreUltimoZnY, UsoTrampa.ESCAPE).X
                    End If
                    COLOR = DameColorTrampaMonocapa(aux_Trampas, n, ValorRE2, PuntoRotado, Nothing, DameLuzRadioEscapeDif(n, ValorRE2, DistanciaX, DistanciaY, PuntoRotado,
                                                                         UltimoZnX, UltimoZnY, Iteraciones),
                                                     PreZ, Iteraciones, Coloracion, ColorUltimaIteracion)
                    GoTo FINAL
                End If
            Else
                ' Relief without traps: the neighbour orbits iterate alongside the main one, but
                ' only the main orbit is checked for validity.
                While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.ESCAPE).X > -1, Norma(PuntoRotado) <= RE2) OrElse RetratoFase)
                    POSTZ = PuntoRotado 'z del la iteración actual
                    PuntoRotado = Complex.Pow(PuntoRotado, expz) + J 'Calculamos la siguiente iteración
                    If IsNotValid(PuntoRotado) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                        PuntoRotado = Nothing
                        UltimoZnX = 0
                        UltimoZnY = 0
                        POSTZ = 0
                        PreUltimoZnX = 0
                        PreUltimoZnY = 0
                        Exit While
                    End If
                    PreUltimoZnX = UltimoZnX 'Z de la iteración actual con el incremento de la posición X'
                    PreUltimoZnY = UltimoZnY 'Z de la iteración actual con el incremento de la posición Y'
                    UltimoZnX = Complex.Pow(UltimoZnX, expz) + J 'Calculamos la siguiente iteración para las nuevas Z
                    UltimoZnY = Complex.Pow(UltimoZnY, expz) + J
                    If UsarFormaDistancia Then
                        ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X)
                        DistanciaX = Math.Min(DistanciaX, CompruebaTrampaMonocapa(UltimoZnX, UsoTrampa.DISTANCIA).X)
                        DistanciaY = Math.Min(DistanciaY, CompruebaTrampaMonocapa(UltimoZnY, UsoTrampa.DISTANCIA).X)
                    End If
                    n += 1
                End While

                'Evaluamos el estado de la última iteración para colorear el píxel
                If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                    ' Without traps every non-escaping point takes the last-iteration colour when
                    ' that option is above 0.
                    COLOR = ColorUltimaIteracion
                Else
                    If UsarFormaEscape Then
                        ValorRE2 = CompruebaTrampaMonocapa(POSTZ, UsoTrampa.ESCAPE).X
                        DistanciaX = CompruebaTrampaMonocapa(PreUltimoZnX, UsoTrampa.ESCAPE).X
                        DistanciaY = CompruebaTrampaMonocapa(PreUltimoZnY, UsoTrampa.ESCAPE).X
                    End If
                    ' The base colour is shaded by the neighbour-difference light.
                    COLOR = IluminaColor(DameColorBase(n, Iteraciones, Coloracion, ValorRE2, PuntoRotado, Nothing),
                                         DameLuzRadioEscapeDif(n, ValorRE2, DistanciaX, DistanciaY, PuntoRotado, UltimoZnX, UltimoZnY, Iteraciones))
                End If
            End If
        ElseIf tTrampa = TipoTrampa.MULTIPLE Then 'En el modo TRAMPA MÚLTIPLE activa
            ' Without relief, only the main orbit runs and no pre-escape value is kept.
            Dim Captura As New Capturas(-1)
            While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.ESCAPE).X > -1, Norma(PuntoRotado) <= RE2) OrElse RetratoFase)
                PuntoRotado = Complex.Pow(PuntoRotado, expz) + J 'Calculamos la siguiente iteración
                If IsNotValid(PuntoRotado) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                    ' A failed orbit is zeroed and exits below Iteraciones, so it is coloured as
                    ' escaped.
                    PuntoRotado = Nothing
                    Exit While
                End If
                CompruebaTrampaMulticapa(PuntoRotado, n, Captura)
                If UsarFormaDistancia Then
                    ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X)
                End If
                n += 1
            End While


            'Evaluamos el estado de la última iteración y coloreamos el punto
            If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                ' The capture count decides whether the last-iteration colour applies.
                If Captura.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then COLOR = ColorUltimaIteracion : GoTo FINAL
            End If

            If n = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                COLOR = Paleta.DameColor(n Mod Paleta.Longitud)
            Else
                ' A light of 0.0 means no relief. ValorRE2 is the distance minimum or the initial
                ' Longitud - 1.
                COLOR = DameColorTrampaMulticapa(Captura, n, ValorRE2, PuntoRotado, Nothing, 0.0, Iteraciones, Coloracion, ColorUltimaIteracion)
            End If

        ElseIf tTrampa = TipoTrampa.SIMPLE Then 'En el modo TRAMPA SIMPLE activa
            aux_Trampas = New PointF(-1, 0)
            While n < Iteraciones AndAlso (If(UsarFormaEscape,
                                            CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.ESCAPE).X > -1, Norma(PuntoRotado) <= RE2) OrElse RetratoFase)
                PuntoRotado = Complex.Pow(PuntoRotado, expz) + J 'Calculamos la siguiente iteración
                If IsNotValid(PuntoRotado) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                    PuntoRotado = Nothing
                    Exit While
                End If
                ' Only the first trap hit is kept, with PreZ frozen on that point.
                If aux_Trampas.X = -1 Then 'Si todavía no ha sido atrapado
                    aux_Trampas = CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.NORMAL)
                    PreZ = PuntoRotado
                End If
                If UsarFormaDistancia Then
                    ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X)
                End If
                n += 1
            End While
            'Evaluamos el estado de la última iteración y coloreamos el punto
            If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                If aux_Trampas.X = -1 OrElse auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    COLOR = ColorUltimaIteracion : GoTo FINAL
                End If
            End If

            If n = Iteraciones AndAlso auxPosicionUltimaIteracion = PosicionUltimaIteracion.SOBRE_TRAMPA Then
                COLOR = Paleta.DameColor(n Mod Paleta.Longitud)
                GoTo FINAL
            Else
                ' The colour depends on the first capture, its point PreZ and the final Z.
                COLOR = DameColorTrampaMonocapa(aux_Trampas,
                                                n,
                                                ValorRE2,
                                                PuntoRotado,
                                                Nothing,
                                                0.0,
                                                 PreZ,
                                                 Iteraciones,
                                                 Coloracion,
                                                ColorUltimaIteracion)
                GoTo FINAL
            End If
        Else
            'Aquí obligamos a calcular puntos no calculables para homogenizar entre renders
            While n < Iteraciones AndAlso (If(UsarFormaEscape, CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.ESCAPE).X > -1, Norma(PuntoRotado) <= RE2) OrElse RetratoFase)
                ' The escape test itself runs in the While condition, before each step.
                PuntoRotado = Complex.Pow(PuntoRotado, expz) + J 'Calculamos la siguiente iteración
                If IsNotValid(PuntoRotado) Then 'Si Z es NaN (nula, distinta a 0) o F (no se puede representar por tipo Double)
                    PuntoRotado = Nothing
                    Exit While
                End If
                If UsarFormaDistancia Then
                    ValorRE2 = Math.Min(ValorRE2, CompruebaTrampaMonocapa(PuntoRotado, UsoTrampa.DISTANCIA).X)
                End If
                n += 1
            End While

            'Evaluamos el estado de la última iteración para colorear el píxel
            If n = Iteraciones AndAlso auxOrigenColorUltimaIteracion > 0 Then
                ' Without traps there is no position rule for non-escaping points.
                COLOR = ColorUltimaIteracion
            Else
                ' With no traps and no relief, only the iteration count, the shape value and the
                ' final Z decide the colour.
                COLOR = DameColorBase(n, Iteraciones, Coloracion, ValorRE2, PuntoRotado, Nothing)
            End If
        End If
FINAL:
        Return COLOR
    End Function
#End Region

End Class
