' Main window form state: this partial class holds fields that other code in the assembly reads
' and changes through Friend access, such as loaded palettes, formulas, parameter records and the
' active canvas form. The constructor only runs InitializeComponent, and Dispose releases the
' component container before the base form.
Imports FFExplorer.Enumeraciones

Partial Class MDIPrincipal
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Private TTOpciones As New ToolTip
    Private TTInfoAlgoritmos As New ToolTip

    Friend ProcesosActivos As New ControlProcesos
    Private Iniciando As Boolean = True

    ''' <summary>
    ''' Arrays start empty rather than Nothing, so length checks and loops work before any data is
    ''' loaded.
    ''' </summary>
    Private ParametrosValidados() As Integer = {}
    Private UltimoEstadoVentana As FormWindowState = FormWindowState.Normal
    Friend AnteriorEstadoVentana As FormWindowState = FormWindowState.Normal
    Friend FRMActivo As New FRMLienzo
    Friend RegistroParametros() As ParametrosPortables = {}
    Friend HistorialRecuperar As New HistorialCambiosJSON(TiposHistorial.RECUPERAR, 30)

    Friend Hibernaciones() As String = {}
    Friend Formulas() As FormulaPortable = {}
    Friend SuperFormulas() As SuperFormulaPortable = {}

    Friend PaletasIntegradas As String() = {}
    Friend PaletasExternas As String() = {}
    Friend PaletasPersonalizadas As String() = {}
    Friend Patrones As String() = {}

    Friend DibujarMax As Boolean = True

    ''' <summary>
    ''' The command-line arguments are read once, when the form is created, with surrounding spaces
    ''' removed.
    ''' </summary>
    Friend ComandoInicio As String = Trim(Command())

    Friend Firma() As String = {}

    Friend ClaveEsteganograficaActual() As String = {}
    Friend ClavesEsteganograficas()() As String = {}

    Friend TeclasMetodoAbreviadoGeneradorDeAltaResolucion As Keys = Keys.None

    Friend Imagenes As New GestorImagenes

    ''' <summary>
    ''' These delegates are created once, so any code that needs an EventHandler for menu item hover
    ''' or leave can reuse them.
    ''' </summary>
    Friend ManejadorEventoToolStripMenuItem_Hover As EventHandler = AddressOf EjecutaEventoToolStripMenuItemHover
    Friend ManejadorEventoToolStripMenuItem_Leave As EventHandler = AddressOf EjecutaEventoToolStripMenuItemLeave

    Private OrigenMaximizar As OrigenAccionVentana = OrigenAccionVentana.Ninguno
    Private DobleClicDetectado As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on an explicit dispose, and only when the container
        ' exists.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
