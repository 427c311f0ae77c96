' Holds the editing form's shared state and its construction and teardown. The fields cover
' movement and border flags, three palettes, radius and precision settings, two coordinate
' windows, tooltips and item-width arrays. Some fields are computed from fields declared above
' them, and some take their starting values from FRMLienzo._Parametros when the form is built. The
' constructor builds the designer controls, and Dispose releases the bitmaps, pens and components
' the form owns.
Imports FFExplorer.Tipos.Valor
Imports System.Numerics

Partial Friend Class FRMEdicion
    Inherits Form

    Private AnchoEstandar As Integer = 310, MovimientoArriba As Boolean = False,
            MovimientoAbajo As Boolean = False, MovimientoIzquierda As Boolean = False,
            MovimientoDerecha As Boolean = False, MovimientoClick As Boolean = False,
            DesplazamientoPendiente As New Point,
            AplicarDesplazamientoPendiente As Boolean = False,
            TocadoBordeDerecho As Boolean = False, TocadoBordeIzquierdo As Boolean = False,
            TocadoBordeSuperior As Boolean = False, TocadoBordeInferior As Boolean = False,
            PosicionCursor As New Point
    ''' <summary>
    ''' Lists every divisor of 360 in ascending order, 24 entries in all. It must be declared before
    ''' IndiceAnguloReferencia, because field initializers run in textual order.
    ''' </summary>
    Friend Divisores360 As Integer() = {1, 2, 3, 4, 5, 6, 8, 9, 10, 12, 15, 18, 20, 24, 30, 36, 40, 45, 60, 72, 90, 120, 180, 360}
    Private TextoTecleado As String = ""


    ''' <summary>
    ''' PaletaTrampa differs from the other two palettes only in its last argument, 0 instead of -1.
    ''' </summary>
    Private PaletaTrampa As New PaletaColor.Paleta(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), Nothing, 0, Nothing, 0)
    Friend PaletaPrincipal As New PaletaColor.Paleta(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), Nothing, 0, Nothing, -1)
    Friend PaletaColoracion As New PaletaColor.Paleta(Comun.Recursos.GetString("General_STRPorDefecto", Comun.CIGuardar), Nothing, 0, Nothing, -1)
    Private RadioNinguna As Double = 0.000001,
            RadioTrampasInfinitas As Double = 0.04,
            RadioTrampasPequeñas As Double = 0.3,
            RadioTrampasMedianas As Double = 0.4, RadioTrampasGrandes As Double = 0.5,
            RadioPatron As Double = 0.5, RadioSuperFormula As Double = 1,
            auxOpacidadTrampaOrbital As Double = 204, auxRotacionTrampaOrbital As Double = 0,
            auxAnguloReferenciaTrampaOrbital As Double = -1

    Private DecimalTrampa As Byte = 3, DecimalColoracion As Byte = 3, DecimalRotacion As Byte = 1

    ''' <summary>
    ''' The step width is computed once, at construction. With precision 1 it is (2 ^ 1) * 4 = 8
    ''' pixels, and precision 2 would give 16. The `^` operator yields a Double, which is converted
    ''' to Integer on assignment. Changing a precision later does not update its step width.
    ''' </summary>
    Private PrecisionPaleta As Byte = 1, PixelesSaltoPaleta As Integer = (2 ^ PrecisionPaleta) * 4,
            PrecisionColoracion As Byte = 1, PixelesSaltoColoracion As Integer = (2 ^ PrecisionColoracion) * 4

    Private LapizBlancoDiscontinuoPersonalizadoLargo As New Pen(Color.White),
            LapizBlancoDiscontinuoPersonalizadoCorto As New Pen(Color.White),
            LapizAzulDiscontinuoPersonalizado As New Pen(Color.LightBlue), CorreccionPosicionCirculo As New Point(1, -1)

    ''' <summary>
    ''' Two independent coordinate windows, each starting at -2 to 2 on both axes.
    ''' </summary>
    Private DXMinT As Double = -2, DXMaxT As Double = 2,
    DYMinT As Double = -2, DYMaxT As Double = 2,
            DXMinC As Double = -2, DXMaxC As Double = 2,
            DYMinC As Double = -2, DYMaxC As Double = 2

    ''' <summary>
    ''' Read once when the form is constructed, so later changes to FRMLienzo._Parametros are not
    ''' reflected here.
    ''' </summary>
    Friend AnguloReferencia As Integer = FRMLienzo._Parametros.AnguloReferencia
    ''' <summary>
    ''' Holds the position of the reference angle in Divisores360. It is -1 when the angle is not
    ''' one of the listed divisors, for example 7.
    ''' </summary>
    Private IndiceAnguloReferencia As Integer = Array.IndexOf(Divisores360, AnguloReferencia)

    ''' <summary>
    ''' Like AnguloReferencia, these numbers are copied from FRMLienzo._Parametros at construction
    ''' time.
    ''' </summary>
    Private DistanciaInicial As Double = FRMLienzo._Parametros.DistanciaInicial,
            DistanciaRotacion As Double = FRMLienzo._Parametros.DistanciaRotacion

    Private Mensaje03 As New DLGInformacionEnlace, Mensaje04 As New DLGInformacionEnlace,
            Mensaje05 As New DLGInformacionEnlace

    Private TTLBTrampas As New ToolTip, TTLBPaletas As New ToolTip, TTLBPatrones As New ToolTip,
            TTLBSuperFormulas As New ToolTip, TTSepararColores As New ToolTip,
            TTUltimaIteracionPaleta As New ToolTip, TTAlpha As New ToolTip,
            TTSelectorPaleta As New ToolTip, TTSelectorTrampa As New ToolTip,
            TTSelectorForma As New ToolTip

    Private AnchoItemsLBTrampas As Integer() = {}, AnchoItemsLBFormas As Integer() = {},
            AnchoItemsLBPaletas As Integer() = {}, AnchoItemsLBPatrones As Integer() = {},
            AnchoItemsLBSuperFormulas As Integer() = {}, AnchoItemsCBFormulasEscape As Integer() = {},
            AlturaOriginalLBTrampas As Integer = 95, AlturaOriginalLBSuperFormulas As Integer = 66,
            AlturaOriginalLBPatrones As Integer = 95

    Friend CargandoElementos As Boolean = False
    Private AnchoItemsLBFormulas As Integer() = {}
    Private SemaforoDesRehaciendo As Boolean = False
#Disable Warning IDE0052 'Quitar miembros privados no leídos
    Private AnchoItemsCBFormasEscape As Integer() = {}
#Enable Warning IDE0052 'Quitar miembros privados no leídos
    Private RBFormaEscapeChecked As Boolean = False, RBSuperFormaEscapeChecked As Boolean = False

    ''' <summary>
    ''' All field initializers above have already run by the time InitializeComponent creates the
    ''' designer controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        ' The bitmaps, pens and components are released only on an explicit Dispose, not from the
        ' finalizer path.
        If disposing Then
            ' Each object is checked for Nothing first, because any of these fields may never have
            ' been assigned when the form closes.
            If MBPaleta IsNot Nothing Then
                MBPaleta.Dispose()
            End If
            If MBPaletaCopia IsNot Nothing Then
                MBPaletaCopia.Dispose()
            End If
            If MBTrampa IsNot Nothing Then
                MBTrampa.Dispose()
            End If
            If MBTrampaCopia IsNot Nothing Then
                MBTrampaCopia.Dispose()
            End If
            If LapizBlancoDiscontinuoPersonalizadoLargo IsNot Nothing Then
                LapizBlancoDiscontinuoPersonalizadoLargo.Dispose()
            End If
            If LapizBlancoDiscontinuoPersonalizadoCorto IsNot Nothing Then
                LapizBlancoDiscontinuoPersonalizadoCorto.Dispose()
            End If
            If LapizAzulDiscontinuoPersonalizado IsNot Nothing Then
                LapizAzulDiscontinuoPersonalizado.Dispose()
            End If
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        ' The base class is called whether or not disposing is set, so the form's own resources
        ' are released on both paths.
        MyBase.Dispose(disposing)
    End Sub

End Class
