''' <summary>
''' Computes signed distances from a complex point to regular polygons, stars and capsules, each
''' sized by Tamaño and picked by an AlgoritmoTrampaOrbital value. Results are negative inside the
''' shape and positive outside. Each function reads its per-kind numbers from ConstantesTrampa in a
''' Select Case, then shifts the point vertically. It then folds the point by symmetry into one
''' sector or half-plane, so a single edge or circle test serves the whole outline. The plain and H
''' variants of each kind share the same settings, and the functions keep no state, so they can be
''' called in any order.
''' </summary>
Friend Module FuncionesTrampa

    ''' <summary>
    ''' Returns the signed distance from Punto to a regular polygon. Triangle example with Tamaño 2:
    ''' the apothem is 1.16, and the origin maps to the side point (1.16, 0). That gives a vector of
    ''' length 1.16 with sign -1, so the result is -1.16.
    ''' </summary>
    Friend Function Poligono(ByVal Punto As Numerics.Complex,
                             ByVal Tamaño As Double,
                             ByVal Tipo As Enumeraciones.AlgoritmoTrampaOrbital) As Double 'always return positive or negative

        Dim Radio, Posicionador, Numero_de_Lados, Tamaño_Interno_de_Lado, Angulo_de_Lado, Mitad_de_Lado As Double
        Dim SentidoEsquina As Numerics.Complex
        ' Tipo must be one of the POLIGONO values listed. Otherwise Radio and Numero_de_Lados stay
        ' 0, the shift becomes 0 / 0 = NaN, and the result is NaN.
        Select Case Tipo
            Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03,
                         Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H : Radio = ConstantesTrampa.DimensionadorPoligono03 : Posicionador = ConstantesTrampa.PosicionadorPoligono03 : Numero_de_Lados = 3
            Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05,
                         Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H : Radio = ConstantesTrampa.DimensionadorPoligono05 : Posicionador = ConstantesTrampa.PosicionadorPoligono05 : Numero_de_Lados = 5
            Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06,
                         Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H : Radio = ConstantesTrampa.DimensionadorPoligono06 : Posicionador = ConstantesTrampa.PosicionadorPoligono06 : Numero_de_Lados = 6
            Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07,
                         Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H : Radio = ConstantesTrampa.DimensionadorPoligono07 : Posicionador = ConstantesTrampa.PosicionadorPoligono07 : Numero_de_Lados = 7
            Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08,
                         Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H : Radio = ConstantesTrampa.DimensionadorPoligono08 : Posicionador = ConstantesTrampa.PosicionadorPoligono08 : Numero_de_Lados = 8
            Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09,
                         Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H : Radio = ConstantesTrampa.DimensionadorPoligono09 : Posicionador = ConstantesTrampa.PosicionadorPoligono09 : Numero_de_Lados = 9
            Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10,
                         Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H : Radio = ConstantesTrampa.DimensionadorPoligono10 : Posicionador = ConstantesTrampa.PosicionadorPoligono10 : Numero_de_Lados = 10
            Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11,
                         Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H : Radio = ConstantesTrampa.DimensionadorPoligono11 : Posicionador = ConstantesTrampa.PosicionadorPoligono11 : Numero_de_Lados = 11
            Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12,
                         Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H : Radio = ConstantesTrampa.DimensionadorPoligono12 : Posicionador = ConstantesTrampa.PosicionadorPoligono12 : Numero_de_Lados = 12
        End Select

        ' This is the apothem, the distance from the centre to the midpoint of each side.
        Tamaño_Interno_de_Lado = Tamaño * Radio / 2
        ' This equals Tamaño * Posicionador / 2, written through Radio so that it scales with the
        ' apothem.
        Dim Posicionador_Aplicable As Double = Tamaño_Interno_de_Lado * Posicionador / Radio
        Punto = New Numerics.Complex(Punto.Real, Punto.Imaginary + Posicionador_Aplicable)

        ' The angle one side spans as seen from the centre.
        Angulo_de_Lado = 2 * Math.PI / Numero_de_Lados
        ' Mitad_de_Lado is half of one side. Hexagon example: 1.74 * tan(30°) ≈ 1.005.
        Mitad_de_Lado = Tamaño_Interno_de_Lado * Math.Tan(0.5 * Angulo_de_Lado)

        ' swap x and y to get the orientation of vector Punto
        Punto = New Numerics.Complex(-Punto.Imaginary, -Punto.Real)

        ' get the composite reflection angle to the vector direction
        Dim Angulo_Compuesto As Double = Angulo_de_Lado * Math.Floor((Math.Atan2(Punto.Imaginary, Punto.Real) + 0.5 * Angulo_de_Lado) / Angulo_de_Lado)
        ' Angulo_Compuesto rounds the point's angle to the nearest multiple of Angulo_de_Lado.
        ' Hexagon example: an angle of 1.2 rad gives floor((1.2 + 0.524) / 1.047) = 1, so the
        ' sector centred at 1.047 rad is chosen. SentidoEsquina is the unit vector along that
        ' sector's centre.
        SentidoEsquina = New Numerics.Complex(Math.Cos(Angulo_Compuesto), Math.Sin(Angulo_Compuesto))

        ' Rotates Punto by minus Angulo_Compuesto, which is multiplication by the conjugate of
        ' SentidoEsquina. This brings the point into the sector centred on the positive real axis,
        ' within half a side angle of zero.
        Punto = New Numerics.Complex(SentidoEsquina.Real * Punto.Real + SentidoEsquina.Imaginary * Punto.Imaginary,
                                     -SentidoEsquina.Imaginary * Punto.Real + SentidoEsquina.Real * Punto.Imaginary)

        ' this could be done in just one cordinate, but would not be efficient
        Dim CurrentVector As Numerics.Complex = New Numerics.Complex(Punto.Real, Punto.Imaginary) - New Numerics.Complex(Tamaño_Interno_de_Lado, Clamp(Punto.Imaginary, -Mitad_de_Lado, Mitad_de_Lado))
        ' The nearest point on that side is (apothem, y clamped to ±Mitad_de_Lado). The length of
        ' the gap gives the distance, and the sign of x minus the apothem makes it negative
        ' inside. When x equals the apothem exactly, Math.Sign yields 0, so the result is 0.
        Return (CurrentVector.Magnitude * Math.Sign(Punto.Real - Tamaño_Interno_de_Lado))

    End Function

    ''' <summary>
    ''' Returns the signed distance to a star of Numero_de_Picos tips that reach Radio_Puntas,
    ''' negative inside. Ratio_de_Profundidad divides the folded angle, so a larger value squeezes
    ''' each sector into a narrower wedge around the tip axis. The five-point Thick variant uses 10
    ''' and the Slim variant uses 2.5.
    ''' </summary>
    Friend Function Estrella(ByVal Punto As Numerics.Complex,
                             ByVal Tamaño As Double,
                             ByVal Tipo As Enumeraciones.AlgoritmoTrampaOrbital) As Double

        Dim Numero_de_Picos, Ratio_de_Profundidad, Radio_Interior, Endurecedor, Rotacion, Radio_Puntas As Double
        ' Tipo must be one of the ESTRELLA values listed. Otherwise Radio_Interior stays 0, the
        ' shift becomes 0 / 0 = NaN, and the result is NaN.
        Select Case Tipo
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H : Numero_de_Picos = 2 : Ratio_de_Profundidad = 2 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella02
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H : Numero_de_Picos = 3 : Ratio_de_Profundidad = 3 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella03
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H : Numero_de_Picos = 4 : Ratio_de_Profundidad = 4 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella04
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H : Numero_de_Picos = 5 : Ratio_de_Profundidad = 5 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella05
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick : Numero_de_Picos = 5 : Ratio_de_Profundidad = 10 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella05Thick
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim : Numero_de_Picos = 5 : Ratio_de_Profundidad = 2.5 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella05Slim
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H : Numero_de_Picos = 6 : Ratio_de_Profundidad = 6 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella06
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H : Numero_de_Picos = 7 : Ratio_de_Profundidad = 7 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella07
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H : Numero_de_Picos = 8 : Ratio_de_Profundidad = 8 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella08
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H : Numero_de_Picos = 9 : Ratio_de_Profundidad = 9 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella09
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H : Numero_de_Picos = 10 : Ratio_de_Profundidad = 10 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella10
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H : Numero_de_Picos = 11 : Ratio_de_Profundidad = 11 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella11
            Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12,
                         Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H : Numero_de_Picos = 12 : Ratio_de_Profundidad = 12 : Radio_Interior = ConstantesTrampa.DimensionadorEstrella_General : Endurecedor = ConstantesTrampa.PosicionadorEstrella_General : Rotacion = ConstantesTrampa.RotacionEstrella12
        End Select

        ' The tip radius; Tamaño 2 gives 2 * 0.65 / 2 = 0.65.
        Radio_Puntas = Tamaño * Radio_Interior / 2
        ' Endurecedor is 0 for every star, so this shift is 0.
        Dim Posicionador_Aplicable As Double = Radio_Puntas * Endurecedor / Radio_Interior
        Punto = New Numerics.Complex(Punto.Real, Punto.Imaginary + Posicionador_Aplicable)

        ' Rotacion is in degrees and is converted to radians for Rotar.
        Punto = Rotar(Punto, Rotacion * (Math.PI / 180))

        ' Multiplying the angle by Numero_de_Picos makes all the tips land on the same angle, and
        ' adding π/2 aligns a tip with the fold.
        Dim Angulo As Double = Math.Atan2(Punto.Imaginary, Punto.Real) * Numero_de_Picos + 0.5 * Math.PI
        ' Wraps Angulo into [0, 2π) using Floor, which also handles the negative angles returned
        ' by Atan2.
        Angulo = Angulo - Math.PI * 2 * Math.Floor((Angulo) / (Math.PI * 2))
        ' Angulo now lies in [-π, π). Five-point example: a point on the positive real axis gives
        ' 0 * 5 + π/2 = 1.571, then 1.571 - π = -1.571. Dividing by Ratio_de_Profundidad 5 then
        ' gives -0.314.
        Angulo -= Math.PI

        ' remap to fundamental domain - inner edge
        Angulo /= Ratio_de_Profundidad

        ' back to cartesian coordinates
        Punto = Punto.Magnitude * New Numerics.Complex(Math.Sin(Angulo), Math.Cos(Angulo))

        ' distance to line from cartesian coordinates on first row
        Const Rx As Double = 0.951056516295
        ' (Rx, Ry) has length 1, since 0.9045 + 0.0955 ≈ 1. Projecting onto it therefore measures
        ' a distance along one fixed direction.
        Const Ry As Double = 0.309016994375
        Dim Sentido As New Numerics.Complex(Rx, Ry)
        ' Math.Abs mirrors x so that one edge serves both halves of the wedge. The point is then
        ' offset by Radio_Puntas along x and projected onto Sentido through ProductoEscalar.
        Return ProductoEscalar(New Numerics.Complex(Math.Abs(Punto.Real) - Radio_Puntas, Punto.Imaginary), Sentido)

    End Function

    ''' <summary>
    ''' Returns the signed distance to a capsule, negative inside. It is built from a circle of
    ''' radius Tamaño / 2, a circle of radius Tamaño * d / 2 placed Tamaño * (3 - d) / 2 above it,
    ''' and the lines tangent to both. Here d is 1, 0.75, 0.5, 0.25 or 0, depending on the kind.
    ''' </summary>
    Friend Function Capsula(ByVal Punto As Numerics.Complex,
                            ByVal Tamaño As Double,
                            ByVal Tipo As Enumeraciones.AlgoritmoTrampaOrbital) As Double

        Dim Dimensionador_ExternoRectangulo, Dimensionador_InternoCirculo, Dimensionador_Rectangulo,
            Tamaño_ExternoRectangulo, Tamaño_InternoCirculo, Tamaño_Rectangulo, Posicionador As Double
        ' Tipo values outside this list leave Dimensionador_InternoCirculo at 0, so they draw like
        ' CAPSULA000.
        Select Case Tipo
            Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100,
                         Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H : Dimensionador_InternoCirculo = 1
            Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075,
                         Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H : Dimensionador_InternoCirculo = 0.75
            Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050,
                         Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H : Dimensionador_InternoCirculo = 0.5
            Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025,
                         Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H : Dimensionador_InternoCirculo = 0.25
            Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000,
                         Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H : Dimensionador_InternoCirculo = 0
        End Select
        Dimensionador_ExternoRectangulo = 1
        ' Bottom radius plus centre gap plus top radius is Tamaño/2 + Tamaño(3-d)/2 + Tamaño·d/2 =
        ' 2·Tamaño for every d, so all capsules span the same height.
        Dimensionador_Rectangulo = 3 - Dimensionador_InternoCirculo
        Posicionador = ConstantesTrampa.PosicionadorCapsula_General

        Tamaño_ExternoRectangulo = Tamaño * Dimensionador_ExternoRectangulo / 2
        Tamaño_InternoCirculo = Tamaño * Dimensionador_InternoCirculo / 2
        Tamaño_Rectangulo = Tamaño * Dimensionador_Rectangulo / 2

        ' Math.Abs mirrors x because the shape is symmetric about the vertical axis; the point is
        ' then shifted up by Tamaño / 2.
        Punto = New Numerics.Complex(Math.Abs(Punto.Real), Punto.Imaginary + Tamaño * Posicionador / 2)

        ' RR is the sine of the tangent lines' tilt from vertical, and RY is its cosine. Example
        ' with Tamaño 2 and d 0.5: RR = (1 - 0.5) / 2.5 = 0.2 and RY ≈ 0.980. For d between 0 and
        ' 1, RR stays within [0, 1/3], so the square root is real. Tamaño 0 gives 0 / 0 and a NaN
        ' result.
        Dim RR As Double = (Tamaño_ExternoRectangulo - Tamaño_InternoCirculo) / Tamaño_Rectangulo
        Dim RY As Double = Math.Sqrt(1 - Math.Pow(RR, 2))

        Dim Sentido As New Numerics.Complex(-RR, RY)
        ' M is the position of Punto along the tangent line, and it decides which part of the
        ' outline is nearest.
        Dim M As Double = ProductoEscalar(Punto, Sentido)

        If (M < 0) Then
            ' Before the bottom tangent point, the result is the distance to the bottom circle.
            Return (Punto.Magnitude - Tamaño_ExternoRectangulo)
        ElseIf (M > RY * Tamaño_Rectangulo) Then
            ' Past the top tangent point, the result is the distance to the top circle centred at
            ' (0, Tamaño_Rectangulo).
            Return ((Punto - New Numerics.Complex(0, Tamaño_Rectangulo)).Magnitude - Tamaño_InternoCirculo)
        Else
            ' Between the two tangent points, the result is the projection onto the side line's
            ' normal minus the bottom radius.
            Sentido = New Numerics.Complex(RY, RR)
            Return (ProductoEscalar(Punto, Sentido) - Tamaño_ExternoRectangulo)
        End If

    End Function

End Module
