' Declares the state of a Windows Forms window: the designer component container, parameter and
' preview-bitmap holders, tooltips, progress and interruption flags, a background worker with a
' cancellation source, and sphere and shadow position and rotation values, plus construction and
' disposal.
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports System.Threading

Imports FFExplorer._3D
Imports FFExplorer.Enumeraciones
Imports FFExplorer.Feedback
Imports FFExplorer.StringB
Imports FFExplorer.Datos

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class FRMRiemann
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Disposed only on an explicit dispose (disposing True), not during finalization.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    'INTERFAZ DE LA RUTINA

    'SECCIÓN CONFIGURABLE DE LA RUTINA
    Private _Parametros As ParametrosAlgoritmo
    Private auxMBVistaPrevia As Bitmap

    'INICIALIZACIÓN DE LA RUTINA
    Private TTAclaracionVistas As ToolTip = New ToolTip
    Private TTSeleccionaTodo As ToolTip = New ToolTip

    'VARIABLES DE LA RUTINA
    Private Datos As String = ""
    Private NuevosDatos As String = ""
    Private Calculando As Boolean
    Private Interrumpir As Boolean
    Private Deteniendo As Boolean
    Private ValorDelCienPorCien As Integer = 5
    Private ContadorPorcentajeGeneral As Integer = 0
    Private NombrePropuestoImagenes As String
    Private NombrePropuestoSecuencia As String
    ''' <summary>
    ''' Starts as an empty array rather than Nothing, so its Length reads 0 before any faces are
    ''' stored.
    ''' </summary>
    Private MBCarasEsfera() As Bitmap = {}
    Private AbrirAlTerminar As Boolean = False
    Private Parametros As String = ""
    Private Mensaje01 As DLGInformacionEnlace = New DLGInformacionEnlace
    Private Opacidad As Byte = 255
    ''' <summary>
    ''' The bound is an upper index, so this holds NumeroHilos entries; with 4 threads, indices 0
    ''' through 3.
    ''' </summary>
    Private ProgresoSubprocesos(NumeroHilos - 1) As Integer
    Private PosicionInterrupcion As Integer

    Private BGW As BackgroundWorker = New BackgroundWorker
    Private FinBGW As Boolean = True
    Private ControlProcesos As CancellationTokenSource
    Private MBEsfera As Bitmap
    Private Tipo As TipoEsfera
    Private PosicionEsfera As Rotacion3D
    Private RotacionEsfera As Rotacion3D
    Private PosicionSombra As Rotacion3D
    Private RotacionSombra As Rotacion3D
    ''' <summary>
    ''' Read once when the form is created, so later toggles of that menu item do not change an
    ''' existing form.
    ''' </summary>
    Friend Paralelo As Boolean = MainFormInstance.SubmenuActivarCalculoParaleloPorDefecto.Checked

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
