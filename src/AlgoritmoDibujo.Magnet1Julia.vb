' Computes the colour of one pixel for a magnet-style iteration in which the pixel's own point
' seeds the orbit and ConstanteC stays fixed, each step applying z = ((z^2 + C - 1) / (2z + C -
' 2))^Exponente. MAGNET1J reads every setting once, maps the point through rotation and an
' optional plane transform, then runs one of six loops chosen by lighting mode (differentiation or
' not) and orbit-trap type (multiple, simple or none). Each loop stops on the iteration limit, on
' failing the escape test, on coming within Tolerancia of the fixed point 1, or on an invalid
' value. The final orbit value goes to the shared colouring helpers of the partial class
' AlgoritmoDibujo, shifted by -1 so that they measure the offset from that fixed point.
Imports System.Drawing.Imaging
Imports System.Numerics
Imports System.Drawing

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "ALGORITMOS"

    '*************************
    'CON Z^2 + C
    '*************************
    Friend Function MAGNET1J(ByVal Punto As Complex, ByVal SaltoX As Double, ByVal SaltoY As Double) As Color

        ' Every setting is copied from Parametros into a local once per call, so the loops below
        ' never read Parametros again.
        Dim Plano As Enumeraciones.TipoPlano = Parametros.Plano
        Dim ColorUltimaIteracion As Color = Parametros.ColorUltimaIteracion
        Dim TieneTransparencia As Boolean = Parametros.TrampaOrbital.TieneTransparencia
        Dim Exponente As Double = Parametros.ExponenteDeZ, RadioEscape2 As Double = Parametros.auxRadioEscape2
        Dim UsarFormaDistancia As Boolean = Parametros.auxUsarFormaDistancia, UsarFormaEscape As Boolean = Parametros.auxUsarFormaEscape
        ' RetratoFase is true only for the phase-portrait colouring; inside every loop condition
        ' it makes the escape part always pass.
        Dim Coloracion As Enumeraciones.AlgoritmoColoracion = Parametros.Coloracion, RetratoFase As Boolean = (Coloracion = Enumeraciones.AlgoritmoColoracion.RETRATO_FASE)
        ' With MaxIteraciones = 0 no loop runs and ItCalculadas already equals the limit, so the
        ' pixel takes the limit paths after the loop.
        Dim MaxIteraciones As Integer = Parametros.Iteraciones
        ' LONGITUD_PALETA_PRINCIPAL is the last valid palette index, e.g. a 256-colour palette
        ' gives 255.
        Dim PaletaPrincipal As PaletaColor.Paleta = Parametros.PaletaPrincipal, LONGITUD_PALETA_PRINCIPAL = PaletaPrincipal.Longitud - 1
        Dim Rotacion As Double = Parametros.Rotacion, ModoIluminacion As Enumeraciones.TipoIluminacionBase = Parametros.ModoIluminacion
        Dim Tolerancia As Double = Parametros.Tolerancia
        Dim TipoDeTrampas As Enumeraciones.TipoTrampa = Parametros.TrampaOrbital.TipoDeTrampa
        Dim ConstanteC As Complex = Parametros.ConstanteC, Pixel As Complex, DifPixel As Complex
        Dim PosZX As Complex, DifPosZX As Complex
        Dim ColorResultante As Color
        Dim ItCalculadas As Integer = 0
        ' The distance measure starts at that last index and, with the distance form, only shrinks
        ' through Math.Min, so an orbit whose trap distances never fall below 255 keeps 255.
        Dim OperacionesRadioEscape As Double = LONGITUD_PALETA_PRINCIPAL

        ' Rotation is applied before the plane transform, so INVERSO and MIRROR act on the rotated
        ' point.
        Pixel = ComplexPlugin.Rotar(Punto, Rotacion)
        DifPixel = Complex.Zero

        ' Example: a rotated point 2 becomes 0.5 under INVERSO and 0.5 + 2 = 2.5 under MIRROR.
        If Plano = Enumeraciones.TipoPlano.INVERSO Then
            Pixel = Complex.Reciprocal(Pixel)
        ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then
            Pixel = Complex.Reciprocal(Pixel) + Pixel
        End If

        ' For differentiation lighting, two neighbour orbits started one step away in x and in y
        ' are iterated in lockstep with the main orbit, and the three results feed
        ' DameLuzRadioEscapeDif.
        If ModoIluminacion = Enumeraciones.TipoIluminacionBase.DIFERENCIACION Then

            ' Adding the Double SaltoX to a Complex shifts only the real part, while the y
            ' neighbour needs an explicit imaginary Complex; both offsets are applied before
            ' rotation, like the main point.
            Dim PixelSaltoX As Complex = ComplexPlugin.Rotar(Punto + SaltoX, Rotacion), PixelSaltoY As Complex = Complex.Zero
            Dim DifPixelSaltoX As Complex = Complex.Zero, DifPixelSaltoY As Complex = Complex.Zero, DifOperacionesRadioEscapeX As Double, DifOperacionesRadioEscapeY As Double

            PixelSaltoY = ComplexPlugin.Rotar(Punto + New Complex(0, SaltoY), Rotacion)

            ' The neighbours get the same plane transform as the main point, so all three orbits
            ' start in the same plane.
            If Plano = Enumeraciones.TipoPlano.INVERSO Then

                PixelSaltoX = Complex.Reciprocal(PixelSaltoX)
                PixelSaltoY = Complex.Reciprocal(PixelSaltoY)

            ElseIf Plano = Enumeraciones.TipoPlano.MIRROR Then

                PixelSaltoX = Complex.Reciprocal(PixelSaltoX) + PixelSaltoX
                PixelSaltoY = Complex.Reciprocal(PixelSaltoY) + PixelSaltoY

            End If

            ' Each neighbour keeps its own running minimum, starting from the same palette-index
            ' ceiling as the main orbit.
            DifOperacionesRadioEscapeX = OperacionesRadioEscape
            DifOperacionesRadioEscapeY = OperacionesRadioEscape

            If TipoDeTrampas = Enumeraciones.TipoTrampa.MULTIPLE Then

                ' Captures are collected over the whole orbit; NumeroCapturas = 0 afterwards means
                ' no trap was hit.
                Dim DistMultiTrampa As New TrampaOrbital.Capturas(-1)

                ' AndAlso binds tighter than OrElse, so the escape part reads (no escape shape and
                ' Norma <= RadioEscape2) or (escape shape and trap X > -1) or RetratoFase; the
                ' orbit must also stay at least Tolerancia from 1, which the map fixes because (1
                ' + C - 1) / (2 + C - 2) = C / C = 1 for nonzero C. Only the main orbit is tested;
                ' the neighbours just follow.
                While ItCalculadas < MaxIteraciones AndAlso
                    ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Pixel) <= RadioEscape2 OrElse
                    (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Pixel, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoFase)) AndAlso
                    ComplexPlugin.Norma(Pixel - Complex.One) >= Tolerancia)

                    ' DifPixel keeps the value from before this step, so after the loop it holds
                    ' the last point that passed the loop test.
                    DifPixel = Pixel

                    'ORBITA DEL PIXEL
                    Pixel = (Complex.Pow(Pixel, 2) + ConstanteC - Complex.One) / (2 * Pixel + ConstanteC - 2)
                    ' The power is applied to the whole quotient; with Exponente = 2 this is the
                    ' squared magnet form.
                    Pixel = Complex.Pow(Pixel, Exponente)

                    ' An invalid result is replaced by zero and ends the orbit before the count is
                    ' incremented, so the failed step is neither counted nor seen by the traps.
                    ' The neighbours and all previous values are reset as well, so the relief never
                    ' mixes valid and invalid points.
                    If ComplexPlugin.IsNotValid(Pixel) Then
                        Pixel = Complex.Zero
                        PixelSaltoX = Complex.Zero
                        PixelSaltoY = Complex.Zero

                        DifPixel = Complex.Zero
                        DifPixelSaltoX = Complex.Zero
                        DifPixelSaltoY = Complex.Zero
                        Exit While
                    End If

                    ' The neighbours' previous values are saved for the same reason as DifPixel,
                    ' so their escape measure can be taken at the matching step.
                    DifPixelSaltoX = PixelSaltoX
                    DifPixelSaltoY = PixelSaltoY
                    'ÓRBITA DE SALTONORMAL X
                    PixelSaltoX = (Complex.Pow(PixelSaltoX, 2) + ConstanteC - Complex.One) / (2 * PixelSaltoX + ConstanteC - 2)
                    PixelSaltoX = Complex.Pow(PixelSaltoX, Exponente)
                    'ÓRBITA DE SALTONORMAL Y
                    PixelSaltoY = (Complex.Pow(PixelSaltoY, 2) + ConstanteC - Complex.One) / (2 * PixelSaltoY + ConstanteC - 2)
                    PixelSaltoY = Complex.Pow(PixelSaltoY, Exponente)

                    ' Traps are tested on Pixel - 1, the offset from the fixed point, and receive
                    ' the count before it is incremented, so the first step is recorded as
                    ' iteration 0.
                    CompruebaTrampaMulticapa(Pixel - Complex.One, ItCalculadas, DistMultiTrampa)

                    If UsarFormaDistancia Then
                        ' With the distance form, each of the three orbits keeps its own smallest
                        ' trap distance, so the lighting can compare how the minimum changes
                        ' across neighbouring pixels.
                        OperacionesRadioEscape = Math.Min(OperacionesRadioEscape, CompruebaTrampaMonocapa(Pixel - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DifOperacionesRadioEscapeX = Math.Min(DifOperacionesRadioEscapeX, CompruebaTrampaMonocapa(PixelSaltoX - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DifOperacionesRadioEscapeY = Math.Min(DifOperacionesRadioEscapeY, CompruebaTrampaMonocapa(PixelSaltoY - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ItCalculadas += 1
                End While

                ' At the limit, the last-iteration colour is used only when the option is on and
                ' either nothing was captured or the setting puts it over traps; a captured orbit
                ' otherwise keeps its trap colour even at the limit.
                If ItCalculadas = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    If (DistMultiTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        ColorResultante = ColorUltimaIteracion
                        GoTo Salir
                    End If
                End If

                If ItCalculadas = MaxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ' The palette index wraps by its length, e.g. 500 iterations with 256 colours
                    ' gives index 244.
                    ColorResultante = PaletaPrincipal.DameColor(ItCalculadas Mod PaletaPrincipal.Longitud)
                Else

                    ' Shifting all three orbits by -1 makes the colouring and lighting see the
                    ' same offset from 1 that the traps saw during the loop.
                    Pixel -= Complex.One
                    PixelSaltoX -= Complex.One
                    PixelSaltoY -= Complex.One

                    If UsarFormaEscape Then
                        ' With the escape form, the measure is recomputed from the previous
                        ' points, the last ones the loop still accepted, rather than from the
                        ' final points, which may already lie outside the shape.
                        OperacionesRadioEscape = CompruebaTrampaMonocapa(DifPixel, Enumeraciones.UsoTrampa.ESCAPE).X
                        DifOperacionesRadioEscapeX = CompruebaTrampaMonocapa(DifPixelSaltoX, Enumeraciones.UsoTrampa.ESCAPE).X
                        DifOperacionesRadioEscapeY = CompruebaTrampaMonocapa(DifPixelSaltoY, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If

                    ' The lighting term from the three orbits is computed first and passed into
                    ' the trap colouring, which blends it with the capture data.
                    ColorResultante = DameColorTrampaMulticapa(DistMultiTrampa, ItCalculadas, OperacionesRadioEscape, Pixel, Complex.Zero, DameLuzRadioEscapeDif(ItCalculadas, OperacionesRadioEscape, DifOperacionesRadioEscapeX, DifOperacionesRadioEscapeY, Pixel, PixelSaltoX, PixelSaltoY, MaxIteraciones), MaxIteraciones, Coloracion, ColorUltimaIteracion)
                End If

            ElseIf TipoDeTrampas = Enumeraciones.TipoTrampa.SIMPLE Then

                ' X = -1 marks "no capture yet"; once a check returns any other X, the test below
                ' stops running, so only the first capture is kept.
                Dim DistModoTrampaSimple As New PointF(-1, 0)

                While ItCalculadas < MaxIteraciones AndAlso
                    ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Pixel) <= RadioEscape2 OrElse
                    (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Pixel, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoFase)) AndAlso
                    ComplexPlugin.Norma(Pixel - Complex.One) >= Tolerancia)

                    DifPixel = Pixel

                    'ORBITA DEL PIXEL
                    Pixel = (Complex.Pow(Pixel, 2) + ConstanteC - Complex.One) / (2 * Pixel + ConstanteC - 2)
                    Pixel = Complex.Pow(Pixel, Exponente)

                    If ComplexPlugin.IsNotValid(Pixel) Then
                        Pixel = Complex.Zero
                        PixelSaltoX = Complex.Zero
                        PixelSaltoY = Complex.Zero

                        DifPixel = Complex.Zero
                        DifPixelSaltoX = Complex.Zero
                        DifPixelSaltoY = Complex.Zero
                        Exit While
                    End If

                    DifPixelSaltoX = PixelSaltoX
                    DifPixelSaltoY = PixelSaltoY
                    'ÓRBITA DE SALTONORMAL X
                    PixelSaltoX = (Complex.Pow(PixelSaltoX, 2) + ConstanteC - Complex.One) / (2 * PixelSaltoX + ConstanteC - 2)
                    PixelSaltoX = Complex.Pow(PixelSaltoX, Exponente)
                    'ÓRBITA DE SALTONORMAL Y
                    PixelSaltoY = (Complex.Pow(PixelSaltoY, 2) + ConstanteC - Complex.One) / (2 * PixelSaltoY + ConstanteC - 2)
                    PixelSaltoY = Complex.Pow(PixelSaltoY, Exponente)

                    ' PosZX is rewritten on each step until a capture, so it ends as the shifted
                    ' point of the first capture, or the last point when none occurs.
                    If DistModoTrampaSimple.X = -1 Then
                        PosZX = Pixel - Complex.One
                        DistModoTrampaSimple = CompruebaTrampaMonocapa(PosZX, Enumeraciones.UsoTrampa.NORMAL)
                    End If

                    If UsarFormaDistancia Then
                        OperacionesRadioEscape = Math.Min(OperacionesRadioEscape, CompruebaTrampaMonocapa(Pixel - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DifOperacionesRadioEscapeX = Math.Min(DifOperacionesRadioEscapeX, CompruebaTrampaMonocapa(PixelSaltoX - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DifOperacionesRadioEscapeY = Math.Min(DifOperacionesRadioEscapeY, CompruebaTrampaMonocapa(PixelSaltoY - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ItCalculadas += 1
                End While

                If ItCalculadas = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    ' An orbit that reached the limit with no capture, or with the setting placing
                    ' it over traps, takes the last-iteration colour and skips all trap colouring.
                    If (DistModoTrampaSimple.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        ColorResultante = ColorUltimaIteracion
                        GoTo Salir
                    End If
                End If

                If ItCalculadas = MaxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ' Same wrap-around as the multiple-trap case, e.g. 500 mod 256 = 244.
                    ColorResultante = PaletaPrincipal.DameColor(ItCalculadas Mod PaletaPrincipal.Longitud)
                Else

                    Pixel -= Complex.One
                    PixelSaltoX -= Complex.One
                    PixelSaltoY -= Complex.One

                    If UsarFormaEscape Then
                        OperacionesRadioEscape = CompruebaTrampaMonocapa(DifPixel, Enumeraciones.UsoTrampa.ESCAPE).X
                        DifOperacionesRadioEscapeX = CompruebaTrampaMonocapa(DifPixelSaltoX, Enumeraciones.UsoTrampa.ESCAPE).X
                        DifOperacionesRadioEscapeY = CompruebaTrampaMonocapa(DifPixelSaltoY, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If

                    ' PosZX is passed along with the shifted final point, so the colouring can use
                    ' both where the trap caught the orbit and where it ended.
                    ColorResultante = DameColorTrampaMonocapa(DistModoTrampaSimple, ItCalculadas, OperacionesRadioEscape, Pixel, Complex.Zero, DameLuzRadioEscapeDif(ItCalculadas, OperacionesRadioEscape, DifOperacionesRadioEscapeX, DifOperacionesRadioEscapeY, Pixel, PixelSaltoX, PixelSaltoY, MaxIteraciones), PosZX, MaxIteraciones, Coloracion, ColorUltimaIteracion)
                End If

            Else

                ' Without traps the loop matches the other two except for the trap calls; the
                ' escape-shape and distance forms still apply.
                While ItCalculadas < MaxIteraciones AndAlso
                    ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Pixel) <= RadioEscape2 OrElse
                    (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Pixel, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoFase)) AndAlso
                    ComplexPlugin.Norma(Pixel - Complex.One) >= Tolerancia)

                    DifPixel = Pixel

                    'ORBITA DEL PIXEL
                    Pixel = (Complex.Pow(Pixel, 2) + ConstanteC - Complex.One) / (2 * Pixel + ConstanteC - 2)
                    Pixel = Complex.Pow(Pixel, Exponente)

                    If ComplexPlugin.IsNotValid(Pixel) Then
                        Pixel = Complex.Zero
                        PixelSaltoX = Complex.Zero
                        PixelSaltoY = Complex.Zero

                        DifPixel = Complex.Zero
                        DifPixelSaltoX = Complex.Zero
                        DifPixelSaltoY = Complex.Zero
                        Exit While
                    End If

                    DifPixelSaltoX = PixelSaltoX
                    DifPixelSaltoY = PixelSaltoY
                    'ÓRBITA DE SALTONORMAL X
                    PixelSaltoX = (Complex.Pow(PixelSaltoX, 2) + ConstanteC - Complex.One) / (2 * PixelSaltoX + ConstanteC - 2)
                    PixelSaltoX = Complex.Pow(PixelSaltoX, Exponente)
                    'ÓRBITA DE SALTONORMAL Y
                    PixelSaltoY = (Complex.Pow(PixelSaltoY, 2) + ConstanteC - Complex.One) / (2 * PixelSaltoY + ConstanteC - 2)
                    PixelSaltoY = Complex.Pow(PixelSaltoY, Exponente)

                    If UsarFormaDistancia Then
                        OperacionesRadioEscape = Math.Min(OperacionesRadioEscape, CompruebaTrampaMonocapa(Pixel - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DifOperacionesRadioEscapeX = Math.Min(DifOperacionesRadioEscapeX, CompruebaTrampaMonocapa(PixelSaltoX - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                        DifOperacionesRadioEscapeY = Math.Min(DifOperacionesRadioEscapeY, CompruebaTrampaMonocapa(PixelSaltoY - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ItCalculadas += 1
                End While

                ' Without traps there is no capture to check, so any orbit that reaches the limit
                ' takes the last-iteration colour whenever the option is on.
                If ItCalculadas = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    ColorResultante = ColorUltimaIteracion
                Else
                    Pixel -= Complex.One
                    PixelSaltoX -= Complex.One
                    PixelSaltoY -= Complex.One

                    If UsarFormaEscape Then
                        OperacionesRadioEscape = CompruebaTrampaMonocapa(DifPixel, Enumeraciones.UsoTrampa.ESCAPE).X
                        DifOperacionesRadioEscapeX = CompruebaTrampaMonocapa(DifPixelSaltoX, Enumeraciones.UsoTrampa.ESCAPE).X
                        DifOperacionesRadioEscapeY = CompruebaTrampaMonocapa(DifPixelSaltoY, Enumeraciones.UsoTrampa.ESCAPE).X
                    End If

                    ' The base colour from count, measure and final point is computed first, then
                    ' shaded by the differentiation lighting.
                    ColorResultante = IluminaColor(DameColorBase(ItCalculadas, MaxIteraciones, Coloracion, OperacionesRadioEscape, Pixel, Complex.Zero), DameLuzRadioEscapeDif(ItCalculadas, OperacionesRadioEscape, DifOperacionesRadioEscapeX, DifOperacionesRadioEscapeY, Pixel, PixelSaltoX, PixelSaltoY, MaxIteraciones))
                End If

            End If

        Else

            ' Without differentiation only the main orbit is iterated, and a lighting value of 0
            ' is passed to the colouring.
            If TipoDeTrampas = Enumeraciones.TipoTrampa.MULTIPLE Then

                Dim DistMultiTrampa As New TrampaOrbital.Capturas(-1)

                While ItCalculadas < MaxIteraciones AndAlso
                    ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Pixel) <= RadioEscape2 OrElse
                    (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Pixel, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoFase)) AndAlso
                    ComplexPlugin.Norma(Pixel - Complex.One) >= Tolerancia)

                    'ORBITA DEL PIXEL
                    Pixel = (Complex.Pow(Pixel, 2) + ConstanteC - Complex.One) / (2 * Pixel + ConstanteC - 2)
                    Pixel = Complex.Pow(Pixel, Exponente)

                    If ComplexPlugin.IsNotValid(Pixel) Then
                        ' Only the main value needs resetting here because there are no neighbour
                        ' orbits; the zero becomes -1 after the shift passed to colouring.
                        Pixel = Complex.Zero
                        Exit While
                    End If

                    ' Traps again see the offset from 1 and the count from before the increment.
                    CompruebaTrampaMulticapa(Pixel - Complex.One, ItCalculadas, DistMultiTrampa)

                    If UsarFormaDistancia Then
                        OperacionesRadioEscape = Math.Min(OperacionesRadioEscape, CompruebaTrampaMonocapa(Pixel - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ItCalculadas += 1
                End While

                If ItCalculadas = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    ' Same rule as the differentiation branch: no captures, or the setting over
                    ' traps, means the last-iteration colour.
                    If (DistMultiTrampa.NumeroCapturas = 0 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        ColorResultante = ColorUltimaIteracion
                        GoTo Salir
                    End If
                End If

                If ItCalculadas = MaxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultante = PaletaPrincipal.DameColor(ItCalculadas Mod PaletaPrincipal.Longitud)
                Else
                    ' The shift by -1 is applied in the argument instead of in place, because
                    ' Pixel is not used again afterwards.
                    ColorResultante = DameColorTrampaMulticapa(DistMultiTrampa, ItCalculadas, OperacionesRadioEscape, Pixel - Complex.One, Complex.Zero, 0, MaxIteraciones, Coloracion, ColorUltimaIteracion)
                End If

            ElseIf TipoDeTrampas = Enumeraciones.TipoTrampa.SIMPLE Then

                ' ZTrampaSimple plays the role of PosZX: the shifted point at the first capture,
                ' or the last point if none.
                Dim DistModoTrampaSimple As New PointF(-1, 0), ZTrampaSimple As Complex

                While ItCalculadas < MaxIteraciones AndAlso
                    ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Pixel) <= RadioEscape2 OrElse
                    (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Pixel, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoFase)) AndAlso
                    ComplexPlugin.Norma(Pixel - Complex.One) >= Tolerancia)

                    'ORBITA DEL PIXEL
                    Pixel = (Complex.Pow(Pixel, 2) + ConstanteC - Complex.One) / (2 * Pixel + ConstanteC - 2)
                    Pixel = Complex.Pow(Pixel, Exponente)

                    If ComplexPlugin.IsNotValid(Pixel) Then
                        Pixel = Complex.Zero
                        Exit While
                    End If

                    ' The capture test runs only while X is still -1, so later trap hits are
                    ' ignored.
                    If DistModoTrampaSimple.X = -1 Then
                        ZTrampaSimple = Pixel - Complex.One
                        DistModoTrampaSimple = CompruebaTrampaMonocapa(ZTrampaSimple, Enumeraciones.UsoTrampa.NORMAL)
                    End If

                    If UsarFormaDistancia Then
                        OperacionesRadioEscape = Math.Min(OperacionesRadioEscape, CompruebaTrampaMonocapa(Pixel - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ItCalculadas += 1
                End While

                ' At the limit with the option on, an uncaptured orbit or the over-trap setting
                ' gives the last-iteration colour.
                If ItCalculadas = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    If (DistModoTrampaSimple.X = -1 OrElse auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA) Then
                        ColorResultante = ColorUltimaIteracion
                        GoTo Salir
                    End If
                End If

                If ItCalculadas = MaxIteraciones AndAlso auxPosicionUltimaIteracion = Enumeraciones.PosicionUltimaIteracion.SOBRE_TRAMPA Then
                    ColorResultante = PaletaPrincipal.DameColor(ItCalculadas Mod PaletaPrincipal.Longitud)
                Else
                    ' The simple-trap colouring gets the first capture, the count, the distance
                    ' measure, the shifted final point and the capture point, with no lighting.
                    ColorResultante = DameColorTrampaMonocapa(DistModoTrampaSimple, ItCalculadas, OperacionesRadioEscape, Pixel - Complex.One, Complex.Zero, 0, ZTrampaSimple, MaxIteraciones, Coloracion, ColorUltimaIteracion)
                End If

            Else

                ' Plain loop: no traps and no lighting, only the escape test, the convergence test
                ' and the optional distance minimum.
                While ItCalculadas < MaxIteraciones AndAlso
                    ((Not UsarFormaEscape AndAlso ComplexPlugin.Norma(Pixel) <= RadioEscape2 OrElse
                    (UsarFormaEscape AndAlso CompruebaTrampaMonocapa(Pixel, Enumeraciones.UsoTrampa.ESCAPE).X > -1 OrElse RetratoFase)) AndAlso
                    ComplexPlugin.Norma(Pixel - Complex.One) >= Tolerancia)

                    'ORBITA DEL PIXEL
                    Pixel = (Complex.Pow(Pixel, 2) + ConstanteC - Complex.One) / (2 * Pixel + ConstanteC - 2)
                    Pixel = Complex.Pow(Pixel, Exponente)

                    If ComplexPlugin.IsNotValid(Pixel) Then
                        Pixel = Complex.Zero
                        Exit While
                    End If

                    If UsarFormaDistancia Then
                        ' The distance minimum is still kept without traps, because DameColorBase
                        ' receives it as the measure.
                        OperacionesRadioEscape = Math.Min(OperacionesRadioEscape, CompruebaTrampaMonocapa(Pixel - Complex.One, Enumeraciones.UsoTrampa.DISTANCIA).X)
                    End If

                    ItCalculadas += 1
                End While

                ' Any orbit that reaches the limit takes the last-iteration colour when the option
                ' is on; otherwise the base colouring decides.
                If ItCalculadas = MaxIteraciones AndAlso auxOrigenColorUltimaIteracion Then
                    ColorResultante = ColorUltimaIteracion
                Else
                    ' The base colour uses the count, the maximum, the colouring mode, the
                    ' distance measure and the final point shifted by -1.
                    ColorResultante = DameColorBase(ItCalculadas, MaxIteraciones, Coloracion, OperacionesRadioEscape, Pixel - Complex.One, Complex.Zero)
                End If

            End If
        End If

' Every early GoTo lands here, and every branch assigns ColorResultante before reaching this
' label.
Salir:
        Return ColorResultante

    End Function

#End Region

End Class
