' Partial form class that declares the form's child controls, drawing surfaces and numeric state.
' It defines no methods, so everything here only takes effect through code in the class's other
' partial parts. Each bitmap field is declared beside a second bitmap whose name ends in Copia. A
' Graphics field is named after each of those copies. Option Explicit On makes every variable in
' this file need a declaration before use.
Option Explicit On

Imports System.ComponentModel
Imports System.Numerics
Imports System.Threading
Imports FFExplorer.PaletaColor
Imports FFExplorer.Enumeraciones

<Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers bind to these controls through Handles clauses. Assigning a new
    ''' control to one of these fields moves those handlers from the old control to the new one.
    ''' </summary>
    Friend WithEvents LBLValorDistanciaRotacion As Label
    Friend WithEvents LBLValorDistanciaInicial As Label
    Friend WithEvents BTNFormula As Button
    Friend WithEvents CHKFormula As CheckBox
    Friend WithEvents LBLDistanciaDesplazamientoDec As Label
    Friend WithEvents LBLDistanciaRotacion As Label
    Friend WithEvents HSBDistanciaRotacion As HScrollBar
    Friend WithEvents LBLDistanciaInicial As Label
    Friend WithEvents HSBDistanciaInicial As HScrollBar
    Friend WithEvents LBLValorDesplazamientoColoracion As Label
    Friend WithEvents LBLDesplazamientoColoracionDec As Label
    Friend WithEvents LBFormulas As ListBox
    Friend WithEvents LBFormas As ListBox
    Friend WithEvents PControlesColoracionEscape As Panel
    Friend WithEvents CBFormasEscape As ComboBox
    Friend WithEvents CBSuperFormasEscape As ComboBox
    Friend WithEvents RBFormaEscape As RadioButton
    Friend WithEvents RBSuperFormaEscape As RadioButton
    Friend WithEvents LBLValorEscapeRotacion As Label
    Friend WithEvents LBLEscapeRotacion As Label
    Friend WithEvents HSBEscapeRotacion As HScrollBar
    Friend WithEvents PInfoEscape As Panel

    'CONSTANTES
    Private Const MargenVisor As Integer = 16
    ''' <summary>
    ''' Rectangle is a structure, so each of these fields starts at location 0,0 with zero width and
    ''' height until it is assigned.
    ''' </summary>
    Private RectanguloSueriorIzquierdo As Rectangle
    Private RectanguloSuerior As Rectangle
    Private RectanguloSueriorDerecho As Rectangle
    Private RectanguloDerecho As Rectangle
    Private RectanguloDerechoExtendido As Rectangle
    Private RectanguloDerechoTira As Rectangle
    Private RectanguloInferiorDerecho As Rectangle
    Private RectanguloInferior As Rectangle
    Private RectanguloInferiorIzquierdo As Rectangle
    Private RectanguloIzquierdo As Rectangle
    Private RectanguloIzquierdoExtendido As Rectangle
    Private RectanguloIzquierdoTira As Rectangle
    Private RectanguloInterior As Rectangle
    Private RectanguloInteriorExtendido As Rectangle
    Private RectanguloInteriorTira As Rectangle
    'VARIABLES AUXILIARES
    Private Reseteando As Boolean
    ''' <summary>
    ''' The Integer and Double fields start at zero, the Color field starts as Color.Empty and
    ''' Reseteando starts as False. Nothing in this part assigns them other values.
    ''' </summary>
    Private DesplazamientoPaletaTrampa As Integer
    Private NuevoDesplazamientoPaletaTrampa As Integer
    Private PrimerColorPaletaExterna As Color
    Private NuevoDesplazamientoPaletaPrincipal As Integer
    Private RadioTrampa As Double
    'PDRSCORRECCION
    Private Const PosicionadorRadio As Integer = 1000000
    Private Const PosicionadorRotacionTrampa As Integer = 100
    Private Const PosicionadorAnguloLuz As Integer = 100
    Private Const PosicionadorAlturaLuz As Integer = 10
    Private Const PosicionadorRotacionForma As Integer = 100
    Private Const PosicionadorColoracion As Integer = 1000000
    Private Const PosicionadorGamma As Integer = 100
    ''' <summary>
    ''' The trailing As applies to every name in the list, so all ten are Integer and start at 0.
    ''' </summary>
    Private X1C, Y1C, X2C, Y2C, X1T, Y1T, X2T, Y2T, X1R, X2R As Integer
    ''' <summary>
    ''' In a shared declaration, the As clause gives every listed name the same type. Both bitmaps
    ''' start as Nothing, so using either one before it is assigned throws a NullReferenceException.
    ''' </summary>
    Private MBTrampa, MBTrampaCopia As Bitmap
    ''' <summary>
    ''' This Graphics field also starts as Nothing until another part of the class creates it.
    ''' </summary>
    Private GraficosMBTrampaCopia As Graphics
    Private MBPaleta, MBPaletaCopia As Bitmap
    Private GraficosMBPaletaCopia As Graphics
    Private MBTiraColor, MBTiraColorCopia As Bitmap
    Private GraficosMBTiraColorCopia As Graphics
    Private MBColoracion, MBColoracionCopia As Bitmap
    Private GraficosMBColoracionCopia As Graphics
    Private MBRotacion, MBRotacionCopia As Bitmap
    Private GraficosMBRotacionCopia As Graphics
    Private InterrumpirSelector As Boolean
    Private IncrementoIndiceAnguloReferencia As Double
    ''' <summary>
    ''' An enumeration field starts at whichever member has the underlying value 0.
    ''' </summary>
    Private DistanciaForma As Enumeraciones.AlgoritmoTrampaOrbital
    ''' <summary>
    ''' A String field starts as Nothing, not as a zero-length string.
    ''' </summary>
    Private DistanciaFormula As String
    Private DistanciaCentroX As Double
    Private DistanciaCentroY As Double
    Private NuevoDesplazamientoXDeColoracion As Double
    Private NuevoDesplazamientoYDeColoracion As Double
    Private DesplazamientoXTrampa, DesplazamientoYTrampa As Double
    Private NuevoDesplazamientoXTrampa, NuevoDesplazamientoYTrampa As Double
    Private DesplazamientoRotacion As Double
    Private NuevoDesplazamientoRotacion As Double
    Private RotacionActualVistaPrevia As Double

    'DIÁLOGOS DE AVISO

    'INFOTOOL

    'VISTA PREVIA DE TRAMPAS
    Private TrampaVistaPrevia As Trampa

    'ANCHOS Y ALTOS ILOGTAL DE LISTBOX


End Class
