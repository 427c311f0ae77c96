''' <summary>
''' Holds fixed tuning numbers read by the shape functions of FuncionesTrampa. Each Dimensionador
''' scales a shape's size, each Posicionador sets a vertical shift, and each RotacionEstrella sets a
''' star's turn in degrees. They are compile-time constants, so changing one needs a rebuild and
''' changes every trap of that kind.
''' </summary>
Friend Module ConstantesTrampa

    Friend Const PosicionadorCorazon As Double = 0.4
    Friend Const RelacionCorazon As Double = 1.25
    Friend Const Dimensionador1Corazon As Double = 2.15
    Friend Const PosicionadorCardioide As Double = -1.35
    Friend Const DimensionadorCardioide As Double = 1.53
    Friend Const MargenMaximoCardioide As Double = 21.89815712999993

    Friend Const MargenMaximoEstrella_General As Double = 0
    ''' <summary>
    ''' Estrella uses this as Radio_Interior, so the tip radius is Tamaño * 0.65 / 2; Tamaño 2 puts
    ''' the tips at 0.65. Estrella also divides by it, so it must stay nonzero.
    ''' </summary>
    Friend Const DimensionadorEstrella_General As Double = 0.65
    ''' <summary>
    ''' Estrella multiplies its shift by this value, so 0 leaves every star unshifted.
    ''' </summary>
    Friend Const PosicionadorEstrella_General As Double = 0
    ''' <summary>
    ''' Given in degrees; Estrella converts it to radians before turning the point.
    ''' </summary>
    Friend Const RotacionEstrella02 As Double = 45
    Friend Const RotacionEstrella03 As Double = 60
    Friend Const RotacionEstrella04 As Double = 67.5
    Friend Const RotacionEstrella05 As Double = 0
    Friend Const RotacionEstrella05Thick As Double = 0
    Friend Const RotacionEstrella05Slim As Double = 0
    Friend Const RotacionEstrella06 As Double = 15
    Friend Const RotacionEstrella07 As Double = 25.7
    Friend Const RotacionEstrella08 As Double = 33.8
    Friend Const RotacionEstrella09 As Double = 0
    Friend Const RotacionEstrella10 As Double = 9
    Friend Const RotacionEstrella11 As Double = 16.4
    Friend Const RotacionEstrella12 As Double = -7.53

    Friend Const MargenMaximoPoligono03 As Double = 0
    ''' <summary>
    ''' Poligono sets the apothem to Tamaño * Dimensionador / 2 and also divides by this value, so
    ''' each Dimensionador must stay nonzero. With Tamaño 2, the triangle's sides lie 1.16 from its
    ''' centre.
    ''' </summary>
    Friend Const DimensionadorPoligono03 As Double = 1.16
    ''' <summary>
    ''' Every polygon Posicionador is 0, so Poligono never moves the point vertically.
    ''' </summary>
    Friend Const PosicionadorPoligono03 As Double = 0
    Friend Const MargenMaximoPoligono05 As Double = 0
    Friend Const DimensionadorPoligono05 As Double = 1.71
    Friend Const PosicionadorPoligono05 As Double = 0
    Friend Const MargenMaximoPoligono06 As Double = 0
    Friend Const DimensionadorPoligono06 As Double = 1.74
    Friend Const PosicionadorPoligono06 As Double = 0
    Friend Const MargenMaximoPoligono07 As Double = 0
    Friend Const DimensionadorPoligono07 As Double = 1.85
    Friend Const PosicionadorPoligono07 As Double = 0
    Friend Const MargenMaximoPoligono08 As Double = 0
    Friend Const DimensionadorPoligono08 As Double = 2
    Friend Const PosicionadorPoligono08 As Double = 0
    Friend Const MargenMaximoPoligono09 As Double = 0
    Friend Const DimensionadorPoligono09 As Double = 1.91
    Friend Const PosicionadorPoligono09 As Double = 0
    Friend Const MargenMaximoPoligono10 As Double = 0
    Friend Const DimensionadorPoligono10 As Double = 1.91
    Friend Const PosicionadorPoligono10 As Double = 0
    Friend Const MargenMaximoPoligono11 As Double = 0
    Friend Const DimensionadorPoligono11 As Double = 1.95
    Friend Const PosicionadorPoligono11 As Double = 0
    Friend Const MargenMaximoPoligono12 As Double = 0
    Friend Const DimensionadorPoligono12 As Double = 2
    Friend Const PosicionadorPoligono12 As Double = 0

    ''' <summary>
    ''' Capsula shifts the point up by Tamaño * this / 2. With 1, the lower circle sits Tamaño / 2
    ''' below the origin.
    ''' </summary>
    Friend Const PosicionadorCapsula_General As Double = 1
    Friend Const MargenMaximoCapsula As Double = 0

End Module
