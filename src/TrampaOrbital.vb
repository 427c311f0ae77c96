' Holds a set of orbit traps together with per-trap values precomputed from each trap's shape,
' radius and colouring mode, plus a small structure that accumulates trap captures. The
' constructor that takes traps does several things in turn: it stores them, derives a transparency
' flag and an opaque exterior colour, and stores the trap type. It then fills four arrays (minimum
' margins, colour spreads, segments and superformula scales) that run parallel to Trampas, one
' entry per trap in the same order. The shared Dame* functions compute one value for a single trap
' and can be called on their own, while the Inicializa* methods apply them across Trampas. All
' four arrays stay empty while the trap type is SIN_TRAMPA, and disposing the object disposes each
' contained trap once.
Imports System.Numerics
Imports FFExplorer.FuncionesTrampa

Friend Class TrampaOrbital
    Implements IDisposable

#Region "Enumeraciones y tipos incrustados"

    ''' <summary>
    ''' Collects captures as parallel arrays: entry i of NumerosTrampa, Coordenadas,
    ''' IteracionesCaptura and ZCapturas describes the same capture, and NumeroCapturas mirrors
    ''' their length. Because this is a structure, a copy has its own properties, so Añadir called
    ''' on a copy replaces only that copy's arrays.
    ''' </summary>
    Friend Structure Capturas

#Region "Campos públicos"

        Friend Property NumeroCapturas As Integer
        Friend Property NumerosTrampa As Integer()
        Friend Property Coordenadas As PointF()
        Friend Property IteracionesCaptura As Integer()
        Friend Property ZCapturas As Complex()

#End Region

#Region "Constructores"

        ''' <summary>
        ''' VB array bounds are upper indices, so each array gets Longitud + 1 default slots.
        ''' Longitud 3 yields four entries and NumeroCapturas 4, and Añadir appends after these
        ''' slots rather than filling them.
        ''' </summary>
        Friend Sub New(Longitud As Integer)

            NumerosTrampa = New Integer(Longitud) {}
            Coordenadas = New PointF(Longitud) {}
            IteracionesCaptura = New Integer(Longitud) {}
            ZCapturas = New Complex(Longitud) {}
            NumeroCapturas = NumerosTrampa.Length

        End Sub

#End Region

#Region "Métodos públicos"

        ''' <summary>
        ''' Each ReDim Preserve copies its array into one a slot longer, so every call costs time
        ''' proportional to the current count, and the new value goes in the last index. All four
        ''' arrays must grow together so that indices keep lining up.
        ''' </summary>
        Friend Sub Añadir(NumeroTrampa As Integer, Coordenadas As PointF, Iteracion As Integer, ZCaptura As Complex)

            ReDim Preserve NumerosTrampa(NumerosTrampa.Length)
            NumerosTrampa(NumerosTrampa.Length - 1) = NumeroTrampa

            ' Me. is needed because the Coordenadas parameter hides the property of the same name.
            ReDim Preserve Me.Coordenadas(Me.Coordenadas.Length)
            Me.Coordenadas(Me.Coordenadas.Length - 1) = Coordenadas

            ReDim Preserve IteracionesCaptura(IteracionesCaptura.Length)
            IteracionesCaptura(IteracionesCaptura.Length - 1) = Iteracion

            ReDim Preserve ZCapturas(ZCapturas.Length)
            ZCapturas(ZCapturas.Length - 1) = ZCaptura

            ' Kept in step with the arrays. For example, after New(0) and one Añadir, every array
            ' has two elements and NumeroCapturas is 2.
            NumeroCapturas = NumerosTrampa.Length

        End Sub

#End Region

    End Structure

#End Region

#Region "Campos públicos"

    ''' <summary>
    ''' Traps held by this object; the four derived arrays below are indexed the same way when
    ''' filled.
    ''' </summary>
    Friend Trampas As Trampa()
    ''' <summary>
    ''' True when the lowest opacity among the traps is below 255.
    ''' </summary>
    Friend TieneTransparencia As Boolean
    ''' <summary>
    ''' Exterior colour of the first fully opaque trap, or Transparent when there is none.
    ''' </summary>
    Friend ColorExteriorSuperior As Color
    ''' <summary>
    ''' When this is SIN_TRAMPA, the Inicializa* methods leave every derived array empty.
    ''' </summary>
    Friend TipoDeTrampa As Enumeraciones.TipoTrampa
    ''' <summary>
    ''' These four arrays hold one value per trap from DameMargenMinimo, DameRepartoColor,
    ''' DameSegmento and DameEscalaEfectiva respectively. Each is rebuilt only by its matching
    ''' Inicializa* call, so they no longer match if Trampas or TipoDeTrampa change afterwards.
    ''' </summary>
    Friend MargenesMinimos As Double()
    Friend RepartosColor As Double()
    Friend Segmentos As Double()
    Friend EscalasEfectivasSF As Double()

#End Region

#Region "Constructor por defecto"

    ''' <summary>
    ''' Produces an inactive state: one default trap, type SIN_TRAMPA and empty derived arrays, so
    ''' Trampas(0) exists even with no traps supplied.
    ''' </summary>
    Friend Sub New()
        Trampas = {New Trampa()}
        TieneTransparencia = False
        ColorExteriorSuperior = Color.Transparent
        TipoDeTrampa = Enumeraciones.TipoTrampa.SIN_TRAMPA
        MargenesMinimos = {}
        RepartosColor = {}
        Segmentos = {}
        EscalasEfectivasSF = {}
    End Sub

#End Region

#Region "Constructor a partir de trampas"

    Friend Sub New(Trampas As Trampa(), TipoDeTrampa As Enumeraciones.TipoTrampa)

        Dim Opacidad As Integer

        ' Starts from the same defaults as the parameterless constructor before overwriting them
        ' with the given traps.
        Me.Trampas = {New Trampa()}
        TieneTransparencia = False
        ColorExteriorSuperior = Color.Transparent
        Me.TipoDeTrampa = Enumeraciones.TipoTrampa.SIN_TRAMPA
        MargenesMinimos = {}
        RepartosColor = {}
        Segmentos = {}
        EscalasEfectivasSF = {}

        ' The caller's array reference is stored as it is, so later changes to its elements show
        ' through Trampas.
        Me.Trampas = Trampas

        ' TieneTransparencia becomes true as soon as any trap falls below full opacity 255; a
        ' minimum of 254 is enough to set it.
        Opacidad = Trampa.DameOpacidadMinimaDeTrampa(Trampas)
        TieneTransparencia = Opacidad < 255

        ColorExteriorSuperior = DameColorExteriorSuperiorDeTrampa(Trampas)

        ' The type must be assigned before the Inicializa* calls, since each of them checks
        ' TipoDeTrampa and would otherwise see SIN_TRAMPA and leave its array empty.
        Me.TipoDeTrampa = TipoDeTrampa

        InicializaMargenesMinimos()
        InicializaRepartosColor()
        ' DameRepartoColor calls DameMargenMinimo and DameSegmento directly instead of reading the
        ' arrays, so the order of these four calls does not change the results.
        InicializaSegmentos()
        InicializaEscalasEfectivasSF()

    End Sub

#End Region

#Region "Devuelven el margen mínimo de una trampa"

    ''' <summary>
    ''' Maps each star, polygon and capsule shape, plain or H, to its plain algorithm and returns
    ''' what Estrella, Poligono or Capsula gives at a fixed reference point for the trap's Radio.
    ''' Every other type yields 0. The H variants therefore share the margin of their plain
    ''' counterpart, and DameRepartoColor and DameSegmento build on this value.
    ''' </summary>
    Public Shared Function DameMargenMinimo(Trampa As Trampa) As Double

        Dim MargenMinimo As Double

        With Trampa

            Select Case .Tipo

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H

                    ' Stars are all evaluated at the origin.
                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H

                    MargenMinimo = Estrella(Complex.Zero, .Radio, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12)

                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H

                    ' Every PosicionadorPoligono is 0, so the centre's imaginary part is zero for any
                    ' Radio, and every polygon is measured from the origin. The capsules below instead
                    ' use a centre at (0, -Radio / 2).
                    MargenMinimo = Poligono(New Complex(0, -(.Radio * ConstantesTrampa.DimensionadorPoligono03 / 2 * ConstantesTrampa.PosicionadorPoligono03 / ConstantesTrampa.DimensionadorPoligono03)), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03)

                ' The Dimensionador appears in both numerator and denominator, so, apart from
                ' rounding, the centre's imaginary part works out to -Radio *
                ' PosicionadorPoligono05 / 2 whatever that Dimensionador is, as long as it is not
                ' zero.
                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H

                    MargenMinimo = Poligono(New Complex(0, -(.Radio * ConstantesTrampa.DimensionadorPoligono05 / 2 * ConstantesTrampa.PosicionadorPoligono05 / ConstantesTrampa.DimensionadorPoligono05)), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05)

                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H

                    MargenMinimo = Poligono(New Complex(0, -(.Radio * ConstantesTrampa.DimensionadorPoligono06 / 2 * ConstantesTrampa.PosicionadorPoligono06 / ConstantesTrampa.DimensionadorPoligono06)), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06)

                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H

                    MargenMinimo = Poligono(New Complex(0, -(.Radio * ConstantesTrampa.DimensionadorPoligono07 / 2 * ConstantesTrampa.PosicionadorPoligono07 / ConstantesTrampa.DimensionadorPoligono07)), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07)

                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H

                    MargenMinimo = Poligono(New Complex(0, -(.Radio * ConstantesTrampa.DimensionadorPoligono08 / 2 * ConstantesTrampa.PosicionadorPoligono08 / ConstantesTrampa.DimensionadorPoligono08)), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08)

                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H

                    MargenMinimo = Poligono(New Complex(0, -(.Radio * ConstantesTrampa.DimensionadorPoligono09 / 2 * ConstantesTrampa.PosicionadorPoligono09 / ConstantesTrampa.DimensionadorPoligono09)), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09)

                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H

                    MargenMinimo = Poligono(New Complex(0, -(.Radio * ConstantesTrampa.DimensionadorPoligono10 / 2 * ConstantesTrampa.PosicionadorPoligono10 / ConstantesTrampa.DimensionadorPoligono10)), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10)

                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H

                    MargenMinimo = Poligono(New Complex(0, -(.Radio * ConstantesTrampa.DimensionadorPoligono11 / 2 * ConstantesTrampa.PosicionadorPoligono11 / ConstantesTrampa.DimensionadorPoligono11)), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11)

                Case Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H

                    MargenMinimo = Poligono(New Complex(0, -(.Radio * ConstantesTrampa.DimensionadorPoligono12 / 2 * ConstantesTrampa.PosicionadorPoligono12 / ConstantesTrampa.DimensionadorPoligono12)), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12)

                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H

                    ' All capsule widths share one centre formula; only the algorithm passed to
                    ' Capsula tells them apart.
                    MargenMinimo = Capsula(New Complex(0, -.Radio * ConstantesTrampa.PosicionadorCapsula_General / 2), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100)

                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H

                    MargenMinimo = Capsula(New Complex(0, -.Radio * ConstantesTrampa.PosicionadorCapsula_General / 2), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075)

                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H

                    MargenMinimo = Capsula(New Complex(0, -.Radio * ConstantesTrampa.PosicionadorCapsula_General / 2), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050)

                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H

                    MargenMinimo = Capsula(New Complex(0, -.Radio * ConstantesTrampa.PosicionadorCapsula_General / 2), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025)

                Case Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H

                    MargenMinimo = Capsula(New Complex(0, -.Radio * ConstantesTrampa.PosicionadorCapsula_General / 2), .Radio, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000)

                Case Else

                    ' Any type not listed above, such as CIRCULO or SUPERFORMULA, gets 0.
                    MargenMinimo = 0

            End Select

        End With

        Return MargenMinimo

    End Function

#End Region

#Region "Métodos de inicialización"

    ''' <summary>
    ''' Rebuilt from scratch on every call, with one entry per trap in Trampas order, by growing the
    ''' array one slot at a time.
    ''' </summary>
    Friend Sub InicializaMargenesMinimos()

        MargenesMinimos = {}
        If TipoDeTrampa <> Enumeraciones.TipoTrampa.SIN_TRAMPA Then
            For Each Trampa In Trampas
                ReDim Preserve MargenesMinimos(MargenesMinimos.Length)
                MargenesMinimos(MargenesMinimos.Length - 1) = DameMargenMinimo(Trampa)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Divides the number of colour steps, NumColores - 1, by a length tied to the trap shape. With
    ''' a 256-entry palette and a CUADRADO of Radio 2, the result is 255 / 2 = 127.5. Any type not
    ''' listed gives 0.
    ''' </summary>
    Public Shared Function DameRepartoColor(Trampa As Trampa) As Double

        Dim Reparto As Double
        Dim NumColores As Integer

        ' In SEPARARCOLORES mode the count is fixed at 255 and the palette length is ignored, so
        ' the numerator is always 254.
        If Trampa.ModoColoracion = Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES Then
            NumColores = 255
        Else
            NumColores = Trampa.Paleta.Longitud
        End If

        With Trampa

            Select Case .Tipo

                Case Enumeraciones.AlgoritmoTrampaOrbital.HORIZONTAL, Enumeraciones.AlgoritmoTrampaOrbital.VERTICAL, Enumeraciones.AlgoritmoTrampaOrbital.CRUZ, _
                     Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALA, Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALB, Enumeraciones.AlgoritmoTrampaOrbital.ASPA, _
                     Enumeraciones.AlgoritmoTrampaOrbital.CUADRADO, Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO, _
                     Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHI, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025

                    Reparto = (NumColores - 1) / .Radio

                Case Enumeraciones.AlgoritmoTrampaOrbital.MINICRUZ, Enumeraciones.AlgoritmoTrampaOrbital.MINIASPA

                    ' The length here is one eighth of Radio, so with a 256-entry palette and
                    ' Radio 2 the result is 255 / 0.25 = 1020.
                    Reparto = (NumColores - 1) / (.Radio / 8)

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05, _
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08, _
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12, _
                     Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08, _
                     Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12, _
                     Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000

                    ' Plain stars, polygons and capsules use the full minimum margin as the
                    ' length.
                    Reparto = (NumColores - 1) / DameMargenMinimo(Trampa)

                Case Enumeraciones.AlgoritmoTrampaOrbital.CORAZONH, _
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H, _
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim, _
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H, _
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H, _
                     Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H, _
                     Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H, _
                     Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H, _
                     Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H

                    DameMargenMinimo(Trampa)

                    ' H variants use half the margin, which for the stars, polygons and capsules
                    ' equals what DameSegmento returns. This doubles the spread compared with the
                    ' plain shape of the same Radio.
                    Reparto = (NumColores - 1) / (DameMargenMinimo(Trampa) / 2)

                Case Enumeraciones.AlgoritmoTrampaOrbital.HIPERCUBO, Enumeraciones.AlgoritmoTrampaOrbital.TOROIDE, _
                     Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075H, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHIH, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050H, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025H

                    ' DameSegmento gives Radio / 2 for these types, so the result is 2 *
                    ' (NumColores - 1) / Radio; for 256 colours and Radio 4 that is 255 / 2 =
                    ' 127.5.
                    Reparto = (NumColores - 1) / DameSegmento(Trampa)

                Case Else

                    Reparto = 0

            End Select

        End With

        Return Reparto

    End Function

    ''' <summary>
    ''' Only SUPERFORMULA traps get a non-zero scale, which is the formula's own Escala multiplied
    ''' by Radio; for example, Escala 1.5 and Radio 2 give 3.
    ''' </summary>
    Public Shared Function DameEscalaEfectiva(Trampa As Trampa) As Double

        Dim Escala As Double

        If Trampa.Tipo = Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA Then

            With Trampa

                Escala = .FormulaSF.Escala * .Radio

            End With

        Else

            Escala = 0

        End If

        Return Escala

    End Function

    ''' <summary>
    ''' Same pattern as InicializaMargenesMinimos: the array is cleared first, then gets one
    ''' DameRepartoColor value per trap in order.
    ''' </summary>
    Friend Sub InicializaRepartosColor()

        RepartosColor = {}
        If TipoDeTrampa <> Enumeraciones.TipoTrampa.SIN_TRAMPA Then
            For Each Trampa In Trampas
                ReDim Preserve RepartosColor(RepartosColor.Length)
                RepartosColor(RepartosColor.Length - 1) = DameRepartoColor(Trampa)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Entries are 0 for each trap that is not SUPERFORMULA, so indices still match Trampas even in
    ''' a mixed set.
    ''' </summary>
    Friend Sub InicializaEscalasEfectivasSF()

        EscalasEfectivasSF = {}
        If TipoDeTrampa <> Enumeraciones.TipoTrampa.SIN_TRAMPA Then
            For Each Trampa In Trampas
                ReDim Preserve EscalasEfectivasSF(EscalasEfectivasSF.Length)
                EscalasEfectivasSF(EscalasEfectivasSF.Length - 1) = DameEscalaEfectiva(Trampa)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns half of a reference length. That is Radio / 2 for the hypercube, torus and H
    ''' rectangle types, and half the minimum margin for the H stars, polygons and capsules.
    ''' Anything else, including the plain shapes, gets 0.
    ''' </summary>
    Public Shared Function DameSegmento(Trampa As Trampa) As Double

        Dim Segmento As Double

        With Trampa

            Select Case .Tipo

                Case Enumeraciones.AlgoritmoTrampaOrbital.HIPERCUBO, Enumeraciones.AlgoritmoTrampaOrbital.TOROIDE,
                     Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075H, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHIH, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050H, Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025H
                    Segmento = .Radio / 2

                Case Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H,
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H,
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim,
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H,
                     Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H, Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H,
                     Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H,
                     Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H, Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H,
                     Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H, Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H
                    Segmento = DameMargenMinimo(Trampa) / 2

                Case Else
                    Segmento = 0
            End Select
        End With

        Return Segmento

    End Function

    ''' <summary>
    ''' Filled like the other derived arrays, and for the same reason it must run after TipoDeTrampa
    ''' is set.
    ''' </summary>
    Friend Sub InicializaSegmentos()

        Segmentos = {}
        If TipoDeTrampa <> Enumeraciones.TipoTrampa.SIN_TRAMPA Then
            For Each Trampa In Trampas
                ReDim Preserve Segmentos(Segmentos.Length)
                Segmentos(Segmentos.Length - 1) = DameSegmento(Trampa)
            Next
        End If

    End Sub

#End Region

#Region "Método para calcular el color exterior superior de una trampa orbital"

    ''' <summary>
    ''' Scans the traps in array order and returns the first exterior colour with alpha 255, so the
    ''' order decides which of several opaque colours wins. Semi-transparent colours are skipped,
    ''' and an empty array, or one with no opaque colour, gives Color.Transparent. It reads no
    ''' instance state.
    ''' </summary>
    Private Function DameColorExteriorSuperiorDeTrampa(Trampas As Trampa()) As Color

        For Each Trampa In Trampas
            With Trampa.ColorExterior
                If .A = 255 Then
                    Return Trampa.ColorExterior
                End If
            End With
        Next

        Return Color.Transparent

    End Function

#End Region

#Region "Método para clonar las trampas que contiene"

    ''' <summary>
    ''' Indexes Trampas directly, so an index outside 0 to Trampas.Length - 1 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Friend Function DameTrampaAsignada(Indice As Integer) As Trampa
        Return Trampas(Indice)
    End Function

    ''' <summary>
    ''' Returns the ClonaTrampa results in the same order. An empty Trampas yields a single new
    ''' default trap instead, so the result always has at least one element.
    ''' </summary>
    Friend Function ClonaTrampas() As Trampa()

        Dim ArrTrampas As Trampa()

        If Trampas.Length = 0 Then
            ClonaTrampas = {New Trampa()}
        Else
            ArrTrampas = {}

            For Each Trampa In Trampas
                ReDim Preserve ArrTrampas(ArrTrampas.Length)
                ArrTrampas(ArrTrampas.Length - 1) = Trampa.ClonaTrampa()
            Next

            ClonaTrampas = ArrTrampas
        End If

    End Function

#End Region

#Region "Implementación de IDisposable"

    ''' <summary>
    ''' Guards Dispose(Boolean) so that the traps are disposed at most once, even if Dispose is
    ''' called repeatedly.
    ''' </summary>
    Private disposedValue As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        ' No cambie este código. Coloque el código de limpieza en el método 'Dispose(disposing As Boolean)'.
        Dispose(disposing:=True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The traps are disposed only when disposing is True; with False, just the flag is set.
    ''' Because disposedValue is set after the loop, an exception from one trap's Dispose leaves the
    ''' flag False, and a later call starts the loop over.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not disposedValue Then
            If disposing Then
                For Each Trampa In Trampas
                    Trampa.Dispose()
                Next
            End If
            disposedValue = True
        End If
    End Sub
#End Region

End Class
