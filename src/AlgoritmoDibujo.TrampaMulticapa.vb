' Decides, for one orbit point at one iteration, which layers of the orbit-trap setup capture it,
' and records each hit in the Capturas collection. CompruebaTrampaMulticapa walks
' Parametros.TrampaOrbital.Trampas in order. Its position in that walk is the layer index into the
' sector's parallel arrays of margins, segment widths, color spreads and superformula scales. Each
' trap rotates the point about its own offset, measures it against its shape, and turns that
' measure into a position held in a PointF, where an X of -1 means no hit. Hits are added with
' their layer index, and the walk stops at the first layer whose exterior color is fully opaque,
' so the order of the traps decides which layers can be reached.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices

Partial Friend Class AlgoritmoDibujo
    Implements IDisposable

#Region "Trampa Orbital Multicapa"

    ''' <summary>
    ''' Capturas is changed in place through ByRef and is also returned. Iteracion is only passed on
    ''' to each recorded capture. The Coordenadas argument is the value stored with every capture,
    ''' not the rotated copy. Several shapes also measure it directly, without rotation.
    ''' </summary>
    Friend Function CompruebaTrampaMulticapa(ByVal Coordenadas As Numerics.Complex, ByVal Iteracion As Integer, ByRef Capturas As TrampaOrbital.Capturas) As TrampaOrbital.Capturas
        ' X holds the palette position, or the bitmap column for the pattern trap. Y is set only
        ' by the pattern trap, for the bitmap row. X = -1 is the "not captured" sentinel that the
        ' check after the Select relies on.
        Dim ColorPunto As New PointF(-1, 0)
        ' Starts at -1 so that the increment at the top of each pass gives 0 for the first trap,
        ' which matches index 0 of the per-layer arrays.
        Dim IndiceCapa As Integer = -1

        IndiceCapa = -1

        Dim Coord As Numerics.Complex
        Dim ColorTrampa As Integer
        ' Scratch values shared by all shape cases. Each case assigns what it reads before using
        ' it, except Margen, Segmento, Reparto and Escala, which are loaded from the per-layer
        ' arrays at the start of each pass.
        Dim Margen, Magnitud, MagnitudX, MagnitudY, MagnitudAlt, MTramp, Segmento, Reparto As Double
        Dim Tamanyo, Escalado, Desplazamiento, ColorMinimo, Escala As Double

        ' Sector holds the trap list together with values read by layer position, so those
        ' per-layer values must line up with Trampas entry by entry.
        Dim Sector = Parametros.TrampaOrbital
        For Each Trampa As Trampa In Sector.Trampas

            IndiceCapa += 1
            ' Reset for every layer so that a hit from an earlier trap is never carried into the
            ' next trap's test. Trap types that no Case matches leave X at -1, so they never add a
            ' capture.
            ColorPunto.X = -1
            ColorPunto.Y = 0

            ' Margen is the lower bound on the filled star, polygon and capsule results, which are
            ' only accepted at or below 0, so it has to be negative for those shapes to capture
            ' anything.
            Margen = Sector.MargenesMinimos(IndiceCapa)
            ' Reloaded on every pass, which also discards the local overwrite of Segmento made by
            ' the superformula band and the hollow heart on the previous layer.
            Segmento = Sector.Segmentos(IndiceCapa)
            ' Reparto multiplies a distance into a color step. Shapes that use it reach distance ·
            ' Reparto at their edge instead of a fixed top color.
            Reparto = Sector.RepartosColor(IndiceCapa)
            ' Escala is read only by the superformula case, both to scale the outline and to set
            ' the band width.
            Escala = Sector.EscalasEfectivasSF(IndiceCapa)
            ' Top of the color range: the palette length normally, or 255 when colors are split.
            ' Several shapes scale their measure so that the trap edge lands on ColorTrampa - 1.
            ColorTrampa = If(Trampa.ModoColoracion <> Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES, Trampa.Paleta.Longitud, 255)

            ' Rotar la coordenada
            Coord = ComplexPlugin.Rotar(Coordenadas, Trampa.Rotacion * (System.Math.PI / 180), Trampa.Desplazamiento)

            ' Superformulas
            Select Case Trampa.Tipo
                ' The superformula radius at the point's own angle is computed and compared with
                ' the point's distance from the trap centre. Anular = 1 gives a filled shape, and
                ' any other value gives a band inside the outline.
                Case Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA        ' Superfórmula

                    ' The angle is taken around the trap centre on the rotated point. The rotation
                    ' was given in degrees and converted to radians before Rotar was called.
                    Dim Angulo = (Coord - Trampa.Desplazamiento).Phase
                    ' M1 and M2 multiply a quarter of the angle, so with M1 = M2 = 4 each term
                    ' repeats exactly once per full turn.
                    Dim ValorP1 = Trampa.FormulaSF.M1 * Angulo / 4
                    Dim ValorP2 = Trampa.FormulaSF.M2 * Angulo / 4

                    ' Each term is |cos or sin divided by A or B|, raised to N2 or N3. The sum of
                    ' the two terms is then taken to the power 1/N1.
                    Dim ValorA = Math.Pow(Math.Abs(Math.Cos(ValorP1) / Trampa.FormulaSF.A), Trampa.FormulaSF.N2)
                    Dim ValorB = Math.Pow(Math.Abs(Math.Sin(ValorP2) / Trampa.FormulaSF.B), Trampa.FormulaSF.N3)

                    ' This is the reciprocal of the superformula radius, divided again by Escala,
                    ' so the outline radius becomes r · Escala. For example, A = B = 1, M1 = M2
                    ' and N1 = N2 = N3 = 2 give cos² + sin² = 1, so TamanyoSuperFormula is
                    ' 1/Escala and the outline is a circle of radius Escala.
                    Dim TamanyoSuperFormula = Math.Pow(ValorA + ValorB, 1 / Trampa.FormulaSF.N1) / Escala

                    Dim TamanyoEvaluado As New Numerics.Complex
                    ' Builds the outline point at this angle with radius 1 / TamanyoSuperFormula.
                    ' When that value is 0 the point stays at the origin, so MagnitudForma is 0
                    ' and the shape collapses to its centre.
                    If Math.Abs(TamanyoSuperFormula) <> 0 Then TamanyoEvaluado = New Numerics.Complex(Math.Cos(Angulo) / TamanyoSuperFormula, Math.Sin(Angulo) / TamanyoSuperFormula)

                    ' Measured in the same rotated, centred frame as the angle, so the point and
                    ' the outline are compared along the same ray.
                    Dim MagnitudPunto = (Coord - Trampa.Desplazamiento).Magnitude
                    Dim MagnitudForma = TamanyoEvaluado.Magnitude

                    Select Case Trampa.FormulaSF.Anular
                        ' Filled shape: color rises linearly from 1 at the centre to ColorRelleno
                        ' (the same value as ColorTrampa) on the outline. For example,
                        ' ColorRelleno 256, MagnitudForma 2 and MagnitudPunto 1 give Pendiente
                        ' 127.5 and X = 256 - 1 · 127.5 = 128.5.
                        Case 1
                            Dim ColorRelleno As Integer = If(Trampa.ModoColoracion <> Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES, Trampa.Paleta.Longitud, 255)

                            Dim Pendiente = (ColorRelleno - 1) / MagnitudForma
                            If MagnitudPunto <= MagnitudForma Then ColorPunto.X = ColorRelleno - (MagnitudForma - MagnitudPunto) * Pendiente
                        Case Else
                            Dim ColorRelleno As Integer = If(Trampa.ModoColoracion <> Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES, Trampa.Paleta.Longitud, 255)

                            ' Ring: Segmento is replaced for this layer by Escala · Anular, so the
                            ' band widens as Anular grows. For example, Escala 0.5 and Anular 2
                            ' give a band 1.0 wide inside the outline.
                            Segmento = Escala * Trampa.FormulaSF.Anular
                            Dim Pendiente = (ColorRelleno - 1) / Segmento
                            ' Only points within Segmento inside the outline are captured. Color
                            ' runs from 1 at the inner edge (MagnitudForma - Segmento) to
                            ' ColorRelleno at the outline.
                            If MagnitudPunto <= MagnitudForma AndAlso MagnitudPunto >= MagnitudForma - Segmento Then ColorPunto.X = ColorRelleno - (MagnitudForma - MagnitudPunto) * Pendiente
                    End Select

                    ' Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.HORIZONTAL   ' Horizontal (HP)
                    ' Distance from the horizontal line through the trap centre. Within Radio the
                    ' color is distance · Reparto, so a distance of 0.25 with Reparto 400 gives
                    ' 100.
                    Magnitud = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    If Magnitud <= Trampa.Radio Then ColorPunto.X = Magnitud * Reparto

                    ' Vertical
                Case Enumeraciones.AlgoritmoTrampaOrbital.VERTICAL    ' Vertical (VP)
                    ' Same rule as the horizontal trap, measured from the vertical line through
                    ' the centre.
                    Magnitud = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    If Magnitud <= Trampa.Radio Then ColorPunto.X = Magnitud * Reparto

                    ' Cruz
                Case Enumeraciones.AlgoritmoTrampaOrbital.CRUZ      ' Cruz (CP)
                    MagnitudX = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudY = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    ' The cross is the union of both bands. It is colored by the nearer axis, so
                    ' the centre lines take color 0.
                    If MagnitudX <= Trampa.Radio OrElse MagnitudY <= Trampa.Radio Then ColorPunto.X = Math.Min(MagnitudX, MagnitudY) * Reparto

                    ' Mini cruz
                Case Enumeraciones.AlgoritmoTrampaOrbital.MINICRUZ   ' Mini Cruz
                    MagnitudX = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudY = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    ' Arms are Radio/8 thick and Radio long. With Radio 0.8, the point (0.05, 0.6)
                    ' passes the first test (0.05 ≤ 0.1 and 0.6 ≤ 0.8) and takes color 0.05 ·
                    ' Reparto.
                    If (MagnitudX <= Trampa.Radio / 8 AndAlso MagnitudY <= Trampa.Radio) OrElse (MagnitudX <= Trampa.Radio AndAlso MagnitudY <= Trampa.Radio / 8) Then ColorPunto.X = Math.Min(MagnitudX, MagnitudY) * Reparto

                    ' Diagonal A
                Case Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALA     ' Diagonal A
                    ' The diagonal traps read the unrotated Coordenadas, so Trampa.Rotacion does
                    ' not turn them. |x - y| describes the band around the line y = x through the
                    ' centre, and equals √2 times the perpendicular distance.
                    MTramp = Math.Abs((Coordenadas - Trampa.Desplazamiento).Real - (Coordenadas - Trampa.Desplazamiento).Imaginary)
                    If MTramp <= Trampa.Radio Then ColorPunto.X = MTramp * Reparto

                    ' Diagonal B
                Case Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALB     ' Diagonal B
                    ' |x + y| describes the band around y = -x through the centre, with the same
                    ' √2 stretch as the other diagonal.
                    MTramp = Math.Abs((Coordenadas - Trampa.Desplazamiento).Real + (Coordenadas - Trampa.Desplazamiento).Imaginary)
                    If MTramp <= Trampa.Radio Then ColorPunto.X = MTramp * Reparto

                    ' Aspa
                Case Enumeraciones.AlgoritmoTrampaOrbital.ASPA
                    Dim ParteRealCoordenada = Math.Abs((Coordenadas - Trampa.Desplazamiento).Real)
                    Dim ParteImaginariaCoordenada = Math.Abs((Coordenadas - Trampa.Desplazamiento).Imaginary)
                    ' Folding both axes with Abs first turns the single diagonal band into an X,
                    ' because ||x| - |y|| is 0 on either diagonal.
                    MTramp = Math.Abs(ParteRealCoordenada - ParteImaginariaCoordenada)
                    If MTramp <= Trampa.Radio Then ColorPunto.X = MTramp * Reparto

                    ' Mini-aspa
                Case Enumeraciones.AlgoritmoTrampaOrbital.MINIASPA
                    Dim ParteRealCoordenada = Math.Abs((Coordenadas - Trampa.Desplazamiento).Real)
                    Dim ParteImaginariaCoordenada = Math.Abs((Coordenadas - Trampa.Desplazamiento).Imaginary)
                    MTramp = Math.Abs(ParteRealCoordenada - ParteImaginariaCoordenada)
                    ' The mini version narrows the band to Radio/8 and clips each arm to |x|, |y|
                    ' < Radio. This bound is strict, unlike the ≤ used by the other shapes.
                    If MTramp <= Trampa.Radio / 8 AndAlso
                                ParteRealCoordenada < Trampa.Radio AndAlso
                                ParteImaginariaCoordenada < Trampa.Radio Then ColorPunto.X = MTramp * Reparto

                    ' Corazón
                Case Enumeraciones.AlgoritmoTrampaOrbital.CORAZON
                    ' The heart measure is x² + (Tamanyo/Escalado · (y + Desplazamiento) -
                    ' √(Escalado · |x|))². With Radio 1 the constants are Tamanyo 1.075, Escalado
                    ' 0.86, limit ColorMinimo 0.9245 and upward shift 0.2.
                    Tamanyo = Trampa.Radio * 2.15 / 2
                    Escalado = Tamanyo / 1.25
                    ColorMinimo = Tamanyo * Escalado
                    Desplazamiento = Trampa.Radio * 0.4 / 2
                    Dim ValorA = Math.Pow(Coord.Real - Trampa.Desplazamiento.Real, 2)
                    ' Tamanyo/Escalado is fixed at 1.25 for any Radio. At the trap centre this
                    ' gives AltoReal = 1.25 · 0.2 = 0.25, so MTramp is 0.0625.
                    Dim AltoReal = Tamanyo * (Coord.Imaginary - Trampa.Desplazamiento.Imaginary + Desplazamiento) / Escalado

                    Dim ValorB = Math.Pow(AltoReal - Math.Sqrt(Escalado * Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)), 2)
                    MTramp = ValorA + ValorB
                    ' Color grows from 0 where MTramp is 0 to ColorTrampa - 1 at the limit. With
                    ' ColorTrampa 256 the centre gets 0.0625 · 255 / 0.9245 ≈ 17.2. Points at or
                    ' beyond ColorMinimo are not captured.
                    If MTramp < ColorMinimo Then ColorPunto.X = MTramp * (ColorTrampa - 1) / ColorMinimo

                    ' Corazón Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.CORAZONH
                    Tamanyo = Trampa.Radio * 2.15 / 2
                    Escalado = Tamanyo / 1.25
                    ColorMinimo = Tamanyo * Escalado
                    Desplazamiento = Trampa.Radio * 0.4 / 2
                    Dim ValorA = Math.Pow(Coord.Real - Trampa.Desplazamiento.Real, 2)
                    Dim AltoReal = Tamanyo * (Coord.Imaginary - Trampa.Desplazamiento.Imaginary + Desplazamiento) / Escalado

                    Dim ValorB = Math.Pow(AltoReal - Math.Sqrt(Escalado * Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)), 2)
                    MTramp = ValorA + ValorB
                    ' Segmento is overwritten with half the limit, so only MTramp in
                    ' [ColorMinimo/2, ColorMinimo] is captured. Color runs from 0 at the inner
                    ' edge to ColorTrampa - 1 on the outline.
                    Segmento = ColorMinimo / 2
                    If MTramp <= ColorMinimo AndAlso MTramp >= ColorMinimo - Segmento Then ColorPunto.X = (MTramp - Segmento) * (ColorTrampa - 1) / Segmento

                    ' Cardioide
                Case Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDE
                    ' Tamanyo is 0.765 · Radio and the shift is -0.675 · Radio. Like the
                    ' diagonals, the cardioid reads the unrotated Coordenadas, so Trampa.Rotacion
                    ' has no effect on it.
                    Tamanyo = Trampa.Radio * 1.53 / 2
                    Desplazamiento = Tamanyo * -1.35 / 1.53
                    Dim ValorX = Coordenadas.Real - Trampa.Desplazamiento.Real
                    ' The shifted point is turned by π/2 through Rotar before its angle is taken,
                    ' so the polar form below is evaluated in that turned frame.
                    Dim Punto = ComplexPlugin.Rotar(New Numerics.Complex(ValorX, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary + Desplazamiento), Math.PI / 2)

                    Dim ParteRealPunto = Punto.Real
                    Dim ParteImaginariaPunto = Punto.Imaginary
                    Dim Angulo = Math.Atan2(ParteImaginariaPunto, ParteRealPunto)
                    ' Subtracting π negates the cosine. The outline radius Tamanyo · (1 + cos
                    ' Angulo) is therefore 2 · Tamanyo where atan2 gave π, and 0 where it gave 0.
                    Angulo -= Math.PI
                    Dim MagnitudPunto = Math.Sqrt(Math.Pow(ParteRealPunto, 2) + Math.Pow(ParteImaginariaPunto, 2))
                    Dim MagnitudForma = Tamanyo * (1 + Math.Cos(Angulo))
                    ' This is the ratio of the point's distance to the outline radius, with 1 on
                    ' the outline. Where MagnitudForma is 0 the ratio is infinite, or NaN for a
                    ' point exactly at the shifted centre, and neither passes the test below.
                    Dim MiniMagnitud = MagnitudPunto / MagnitudForma

                    ' Color runs from 0 at the centre to ColorTrampa - 1 on the outline, so a
                    ' ratio of 0.5 with ColorTrampa 256 gives 127.5.
                    If MiniMagnitud <= 1 Then ColorPunto.X = MiniMagnitud * (ColorTrampa - 1)

                Case Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDEH    ' Cardioide horizontal
                    Tamanyo = Trampa.Radio * 1.53 / 2
                    Desplazamiento = Tamanyo * -1.35 / 1.53
                    Dim ValorX = Coordenadas.Real - Trampa.Desplazamiento.Real
                    Dim Punto = ComplexPlugin.Rotar(New Numerics.Complex(ValorX, Coordenadas.Imaginary - Trampa.Desplazamiento.Imaginary + Desplazamiento), Math.PI / 2)

                    Dim ParteRealPunto = Punto.Real
                    Dim ParteImaginariaPunto = Punto.Imaginary
                    Dim Angulo = Math.Atan2(ParteImaginariaPunto, ParteRealPunto)
                    Angulo -= Math.PI
                    Dim MagnitudPunto = Math.Sqrt(Math.Pow(ParteRealPunto, 2) + Math.Pow(ParteImaginariaPunto, 2))
                    Dim MagnitudForma = Tamanyo * (1 + Math.Cos(Angulo))
                    ' Here MiniMagnitud is half the outline radius, which is the inner edge of a
                    ' band covering the outer half of the cardioid.
                    Dim MiniMagnitud = Tamanyo * (1 + Math.Cos(Angulo)) / 2

                    If MagnitudPunto <= MagnitudForma AndAlso MagnitudPunto >= MiniMagnitud Then
                        ' Position across the band, scaled from 0 to 1. An outline of 2, an inner
                        ' edge of 1 and a distance of 1.5 give 0.5, so the color is 0.5 ·
                        ' (ColorTrampa - 1).
                        Dim MiniPendiente = (MagnitudPunto - MiniMagnitud) / (MagnitudForma - MiniMagnitud)
                        ColorPunto.X = MiniPendiente * (ColorTrampa - 1)
                    End If

                    ' Estrella 02
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02
                    ' Star traps pass the point, taken relative to the trap centre, to
                    ' FuncionesTrampa.Estrella along with the enum value that picks the shape.
                    ' Results are captured only when they are ≤ 0 and strictly above the layer's
                    ' Margen.
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02)
                    ' Color is ColorTrampa - 1 where MTramp is 0 and moves by |MTramp| · Reparto
                    ' as MTramp goes negative. For example, MTramp -0.1, Reparto -1000 and
                    ' ColorTrampa 256 give 255 - 100 = 155.
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 02 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H)
                    ' The H variants bound MTramp by the layer's Segmento instead of Margen and
                    ' include that limit itself (≥). The color formula is the same.
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 03
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 03 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                ' Each star count repeats the same pair: only the enum passed to Estrella changes.
                ' The Margen or Segmento bound decides which points are kept.
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04    ' Estrella 04
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 04 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 05
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 05 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                ' Thick and Slim differ from the plain five-point star only in the enum passed to
                ' Estrella. The capture test and the color formula are unchanged.
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick    ' Estrella 05 Thick
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 05 Thick Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim    ' Estrella 05 Slim
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 05 Slim Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 06
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 06 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 07
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 07 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 08
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08)
                    ' The strict > Margen here means a result exactly equal to Margen is dropped,
                    ' as with every star.
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 08 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 09
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 09 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 10
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 10 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 11
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 11 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 12
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12)
                    If MTramp <= 0 AndAlso MTramp > Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Estrella 12 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Estrella(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 03
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03
                    ' Polygon traps use FuncionesTrampa.Poligono with the same ≤ 0 test and color
                    ' formula as the stars. The filled variants, however, include Margen itself
                    ' (≥) where the stars use >.
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 03 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H)
                    ' The band variants of the polygons keep results from Segmento up to 0, as the
                    ' star H variants do.
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 05
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 05 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 06
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 06 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 07
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 07 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 08
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 08 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 09
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 09 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 10
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10)
                    ' The enum value alone picks the side count inside Poligono. The bounds and
                    ' coloring do not change with it.
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 10 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 11
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 11 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 12
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Polígono 12 Horizontal
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Poligono(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cuadrado
                Case Enumeraciones.AlgoritmoTrampaOrbital.CUADRADO
                    Dim ParteReal = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    ' Chebyshev distance, the larger of the two axis offsets. This makes the trap
                    ' a square of half-side Radio aligned with the rotated axes.
                    MTramp = Math.Max(ParteReal, Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary))
                    If MTramp <= Trampa.Radio Then ColorPunto.X = MTramp * Reparto

                    ' HiperCubo
                Case Enumeraciones.AlgoritmoTrampaOrbital.HIPERCUBO
                    Dim ParteReal = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MTramp = Math.Max(ParteReal, Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary))
                    ' Keeps only the outer band of width Segmento. With Radio 1 and Segmento 0.2,
                    ' an MTramp of 0.9 lies in [0.8, 1] and gets (0.9 - 0.2) · Reparto = 0.7 ·
                    ' Reparto.
                    If MTramp <= Trampa.Radio AndAlso MTramp >= Trampa.Radio - Segmento Then ColorPunto.X = (MTramp - Segmento) * Reparto

                    ' Rectangulo 0.75
                Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075
                    Magnitud = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudAlt = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    ' The half-width is Radio and the half-height is Tamanyo, here 0.75 · Radio.
                    Tamanyo = Trampa.Radio * 0.75
                    If Magnitud <= Trampa.Radio AndAlso MagnitudAlt <= Tamanyo Then
                        ' Comparing |x|/|y| with the aspect ratio Radio/Tamanyo tells which edge
                        ' the point faces. With Radio 1 and Tamanyo 0.75 the threshold is 1.333,
                        ' so (0.6, 0.3) has ratio 2 and takes 0.6 · Reparto. With |y| = 0 the
                        ' Double division gives infinity and picks this branch, or NaN at the
                        ' exact centre, which falls through to the Else with color 0.
                        If Magnitud / MagnitudAlt >= Trampa.Radio / Tamanyo Then
                            ColorPunto.X = Magnitud * Reparto
                        Else
                            ' The vertical distance is scaled so the top and bottom edges reach
                            ' ColorTrampa - 1, independent of Reparto. For example, (0.3, 0.6)
                            ' gets 0.6 / 0.75 = 0.8 of that range.
                            ColorPunto.X = MagnitudAlt * ((ColorTrampa - 1) / Tamanyo)
                        End If
                    End If

                    ' Rectangulo Phi
                Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHI
                    Magnitud = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudAlt = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    ' The height is Radio divided by Fibonacci.Phi. The edge choice and coloring
                    ' match the 0.75 rectangle.
                    Tamanyo = Trampa.Radio / Fibonacci.Phi
                    If Magnitud <= Trampa.Radio AndAlso MagnitudAlt <= Tamanyo Then
                        If Magnitud / MagnitudAlt >= Trampa.Radio / Tamanyo Then
                            ColorPunto.X = Magnitud * Reparto
                        Else
                            ColorPunto.X = MagnitudAlt * ((ColorTrampa - 1) / Tamanyo)
                        End If
                    End If

                    ' Rectangulo 0.50
                Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050
                    Magnitud = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudAlt = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    ' The half-height is 0.5 · Radio, so the side/top threshold becomes 2.
                    Tamanyo = Trampa.Radio * 0.5
                    If Magnitud <= Trampa.Radio AndAlso MagnitudAlt <= Tamanyo Then
                        If Magnitud / MagnitudAlt >= Trampa.Radio / Tamanyo Then
                            ColorPunto.X = Magnitud * Reparto
                        Else
                            ColorPunto.X = MagnitudAlt * ((ColorTrampa - 1) / Tamanyo)
                        End If
                    End If

                    ' Rectangulo 0.25
                Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025
                    Magnitud = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudAlt = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    ' The half-height is 0.25 · Radio, so the side/top threshold becomes 4.
                    Tamanyo = Trampa.Radio * 0.25
                    If Magnitud <= Trampa.Radio AndAlso MagnitudAlt <= Tamanyo Then
                        If Magnitud / MagnitudAlt >= Trampa.Radio / Tamanyo Then
                            ColorPunto.X = Magnitud * Reparto
                        Else
                            ColorPunto.X = MagnitudAlt * ((ColorTrampa - 1) / Tamanyo)
                        End If
                    End If

                    ' Rectangulo 0.75 hueco
                Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075H
                    Magnitud = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudAlt = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    Tamanyo = Trampa.Radio * 0.75
                    If Magnitud <= Trampa.Radio AndAlso MagnitudAlt <= Tamanyo Then
                        ' Hollow rectangles keep only the outer rim. The side branch also needs
                        ' |x| ≥ Radio/2 and colors by (|x| - Segmento) · Reparto. A point facing a
                        ' side but with |x| < Radio/2 moves on to the height test.
                        If Magnitud / MagnitudAlt >= Trampa.Radio / Tamanyo AndAlso Magnitud >= Trampa.Radio * 0.5 Then
                            ColorPunto.X = (Magnitud - Segmento) * Reparto
                        ElseIf MagnitudAlt >= Tamanyo * 0.5 Then
                            ' The top and bottom rim runs from 0 at Tamanyo/2 to ColorTrampa - 1
                            ' at Tamanyo. With Tamanyo 0.75, |y| = 0.6 gives 0.225 / 0.375 = 0.6
                            ' of that range. Points failing both tests keep X = -1.
                            ColorPunto.X = (MagnitudAlt - Tamanyo * 0.5) * ((ColorTrampa - 1) / (Tamanyo * 0.5))
                        End If
                    End If

                    ' Rectangulo Phi hueco
                Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHIH
                    Magnitud = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudAlt = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    Tamanyo = Trampa.Radio / Fibonacci.Phi
                    If Magnitud <= Trampa.Radio AndAlso MagnitudAlt <= Tamanyo Then
                        If Magnitud / MagnitudAlt >= Trampa.Radio / Tamanyo AndAlso Magnitud >= Trampa.Radio * 0.5 Then
                            ColorPunto.X = (Magnitud - Segmento) * Reparto
                        ElseIf MagnitudAlt >= Tamanyo * 0.5 Then
                            ColorPunto.X = (MagnitudAlt - Tamanyo * 0.5) * ((ColorTrampa - 1) / (Tamanyo * 0.5))
                        End If
                    End If

                    ' Rectangulo 0.50 hueco
                Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050H
                    Magnitud = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudAlt = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    Tamanyo = Trampa.Radio * 0.5
                    If Magnitud <= Trampa.Radio AndAlso MagnitudAlt <= Tamanyo Then
                        If Magnitud / MagnitudAlt >= Trampa.Radio / Tamanyo AndAlso Magnitud >= Trampa.Radio * 0.5 Then
                            ColorPunto.X = (Magnitud - Segmento) * Reparto
                        ElseIf MagnitudAlt >= Tamanyo * 0.5 Then
                            ColorPunto.X = (MagnitudAlt - Tamanyo * 0.5) * ((ColorTrampa - 1) / (Tamanyo * 0.5))
                        End If
                    End If

                    ' Rectangulo 0.25 hueco
                Case Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025H
                    Magnitud = Math.Abs(Coord.Real - Trampa.Desplazamiento.Real)
                    MagnitudAlt = Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary)
                    Tamanyo = Trampa.Radio * 0.25
                    If Magnitud <= Trampa.Radio AndAlso MagnitudAlt <= Tamanyo Then
                        If Magnitud / MagnitudAlt >= Trampa.Radio / Tamanyo AndAlso Magnitud >= Trampa.Radio * 0.5 Then
                            ColorPunto.X = (Magnitud - Segmento) * Reparto
                        ElseIf MagnitudAlt >= Tamanyo * 0.5 Then
                            ColorPunto.X = (MagnitudAlt - Tamanyo * 0.5) * ((ColorTrampa - 1) / (Tamanyo * 0.5))
                        End If
                    End If

                    ' Círculo
                Case Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO      ' Circulo
                    ' Circle and torus use the unrotated Coordenadas. The point is captured when
                    ' its Euclidean distance to the centre is within Radio, with color distance ·
                    ' Reparto.
                    Magnitud = (Coordenadas - Trampa.Desplazamiento).Magnitude
                    If Magnitud <= Trampa.Radio Then ColorPunto.X = Magnitud * Reparto

                    ' Toroide
                Case Enumeraciones.AlgoritmoTrampaOrbital.TOROIDE      ' Toroide
                    Magnitud = (Coordenadas - Trampa.Desplazamiento).Magnitude
                    ' A ring of width Segmento at the outer edge. The color subtracts Segmento
                    ' from the distance, so Radio 1, Segmento 0.3 and distance 0.8 give 0.5 ·
                    ' Reparto.
                    If Magnitud <= Trampa.Radio AndAlso Magnitud >= Trampa.Radio - Segmento Then ColorPunto.X = (Magnitud - Segmento) * Reparto

                    ' Cápsula 1.00
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    ' Capsule traps use FuncionesTrampa.Capsula. As with the polygons, filled
                    ' variants keep results from Margen up to 0, and the color is ColorTrampa - 1
                    ' minus MTramp · Reparto.
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cápsula 1.00 hueca
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H)
                    ' The hollow capsules keep results from Segmento up to 0 instead.
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cápsula 0.75
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cápsula 0.75 hueca
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cápsula 0.50
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cápsula 0.50 hueca
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cápsula 0.25
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cápsula 0.25 hueca
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cápsula 0.00
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000
                    ' The ratio variants differ only in the enum passed to Capsula, which sets the
                    ' shape. The capture bounds are the same as for the other capsules.
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000)
                    If MTramp <= 0 AndAlso MTramp >= Margen Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Cápsula 0.00 hueca
                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H
                    Dim ValorX = Coord.Real - Trampa.Desplazamiento.Real
                    MTramp = FuncionesTrampa.Capsula(New Numerics.Complex(ValorX, Coord.Imaginary - Trampa.Desplazamiento.Imaginary), Trampa.Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H)
                    If MTramp <= 0 AndAlso MTramp >= Segmento Then ColorPunto.X = (ColorTrampa - 1) - MTramp * Reparto

                    ' Patrón
                Case Enumeraciones.AlgoritmoTrampaOrbital.PATRON    ' Patrón
                    ' The bitmap is fitted into the trap: its longer side spans 2 · Radio and the
                    ' shorter side keeps the aspect ratio. A 200×100 bitmap with Radio 1 gets
                    ' half-extents 1 and 0.5.
                    Dim Divisorwidth = If(Trampa.PatronMB.Width >= Trampa.PatronMB.Height, Trampa.Radio, Trampa.PatronMB.Width * Trampa.Radio / Trampa.PatronMB.Height)
                    Dim DivisorAlto = If(Trampa.PatronMB.Width >= Trampa.PatronMB.Height, Trampa.PatronMB.Height * Trampa.Radio / Trampa.PatronMB.Width, Trampa.Radio)

                    If Math.Abs(Coord.Real - Trampa.Desplazamiento.Real) < Divisorwidth AndAlso
                        Math.Abs(Coord.Imaginary - Trampa.Desplazamiento.Imaginary) < DivisorAlto Then
                        ' Pixels per unit along each axis. Using Width - 1 and Height - 1 maps the
                        ' full extent onto the last column and row, giving 199/2 = 99.5 and 99/1 =
                        ' 99 in the example.
                        Dim DivisorParteReal = (Trampa.PatronMB.Width - 1) / (Divisorwidth * 2)
                        Dim DivisorParteImaginaria = (Trampa.PatronMB.Height - 1) / (DivisorAlto * 2)

                        ' Columns grow with the real part, while rows grow as the imaginary part
                        ' falls, because bitmap rows run downward. CInt rounds halves to even, so
                        ' the centre of an unshifted trap maps to CInt(99.5) = 100 and CInt(49.5)
                        ' = 50.
                        Dim ParteRealSustituir = CInt((Divisorwidth + Coord.Real) * DivisorParteReal)
                        Dim ParteImaginariaSustituir = CInt((DivisorAlto - Coord.Imaginary) * DivisorParteImaginaria)

                        ' The trap offset is converted to pixels and applied after rounding, which
                        ' moves the sampled bitmap along with the trap centre.
                        ParteRealSustituir -= CInt(Trampa.Desplazamiento.Real * DivisorParteReal)
                        ParteImaginariaSustituir += CInt(Trampa.Desplazamiento.Imaginary * DivisorParteImaginaria)

                        ' Pixels with alpha below 16 count as transparent and leave the point
                        ' uncaptured. Otherwise the capture carries the pixel's column and row
                        ' instead of a palette position.
                        If Trampa.PatronMB.GetPixel(ParteRealSustituir, ParteImaginariaSustituir).A >= 16 Then
                            ColorPunto.X = ParteRealSustituir
                            ColorPunto.Y = ParteImaginariaSustituir
                        Else
                            ColorPunto.X = -1
                            ColorPunto.Y = 0
                        End If
                    Else
                        ' Points outside the fitted rectangle are not captured.
                        ColorPunto.X = -1
                        ColorPunto.Y = 0
                    End If

            End Select

            ' Añadir color temporal
            If ColorPunto.X <> -1 Then Capturas.Añadir(IndiceCapa, ColorPunto, Iteracion, Coordenadas)

            ' A layer whose exterior color is fully opaque ends the walk, so later traps are never
            ' tested for this point. Layers with a translucent exterior let one point be captured
            ' by several traps in the same call.
            If Trampa.ColorExterior.A = 255 Then Exit For

        Next

        ' Returns the same collection that came in ByRef, with any captures from this call added.
        Return Capturas
    End Function

#End Region

End Class
