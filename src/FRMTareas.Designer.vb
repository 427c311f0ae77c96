<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FRMTareas
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GBDecimal As System.Windows.Forms.GroupBox
    Friend WithEvents TBDecimal As System.Windows.Forms.TrackBar
    Friend WithEvents LBLDecimal As System.Windows.Forms.Label
    Friend WithEvents BTNResetearValores As System.Windows.Forms.Button
    Friend WithEvents BTNIniciar As System.Windows.Forms.Button
    Friend WithEvents LBLControlDecimal As System.Windows.Forms.Label
    Friend WithEvents CHKDecimal As System.Windows.Forms.CheckBox
    Friend WithEvents RBIncrementoXY As System.Windows.Forms.RadioButton
    Friend WithEvents RBIncrementoC As System.Windows.Forms.RadioButton
    Friend WithEvents RBIncrementoR As System.Windows.Forms.RadioButton
    Friend WithEvents CHKSeleccionarTodo As System.Windows.Forms.CheckBox
    Friend WithEvents RBTareasComunes As System.Windows.Forms.RadioButton
    Friend WithEvents RBTrampa As System.Windows.Forms.RadioButton
    Friend WithEvents PIncrementoD As System.Windows.Forms.Panel
    Friend WithEvents PIncrementoR As System.Windows.Forms.Panel
    Friend WithEvents LBLIncrementoIRDec As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoRRDec As System.Windows.Forms.Label
    Friend WithEvents PIncrementoZ As System.Windows.Forms.Panel
    Friend WithEvents LBLIncrementoIZDec As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoRZDec As System.Windows.Forms.Label
    Friend WithEvents PIncrementoXY As System.Windows.Forms.Panel
    Friend WithEvents LBLIncrementoYDec As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoXDec As System.Windows.Forms.Label
    Friend WithEvents PIncrementoC As System.Windows.Forms.Panel
    Friend WithEvents LBLIncrementoICDec As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoRCDec As System.Windows.Forms.Label
    Friend WithEvents PTareasComunes As System.Windows.Forms.Panel
    Friend WithEvents LBLIncrementarRotacionDec As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoIDDec As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoRDDec As System.Windows.Forms.Label
    Friend WithEvents PTrampa As System.Windows.Forms.Panel
    Friend WithEvents LBLIncrementoTYDec As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoTXDec As System.Windows.Forms.Label
    Friend WithEvents LBLTamañoTrampaDec As System.Windows.Forms.Label
    Friend WithEvents PIntIncrementoC As System.Windows.Forms.Panel
    Friend WithEvents CHKIncrementoC As System.Windows.Forms.CheckBox
    Friend WithEvents LBLIncrementoIC As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoRC As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLIncrementoRC As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoIC As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLConstanteC As System.Windows.Forms.Label
    Friend WithEvents PIntIncrementoXY As System.Windows.Forms.Panel
    Friend WithEvents LBLCentroXY As System.Windows.Forms.Label
    Friend WithEvents CHKIncrementoXY As System.Windows.Forms.CheckBox
    Friend WithEvents LBLIncrementoY As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoX As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLIncrementoX As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoY As System.Windows.Forms.HScrollBar
    Friend WithEvents PIntIncrementoZ As System.Windows.Forms.Panel
    Friend WithEvents LBZInicial As System.Windows.Forms.Label
    Friend WithEvents CHKIncrementoZ As System.Windows.Forms.CheckBox
    Friend WithEvents LBLIncrementoIZ As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoRZ As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLIncrementoRZ As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoIZ As System.Windows.Forms.HScrollBar
    Friend WithEvents RBIncrementoZ As System.Windows.Forms.RadioButton
    Friend WithEvents PIntIncrementoD As System.Windows.Forms.Panel
    Friend WithEvents LBLDistorsionD As System.Windows.Forms.Label
    Friend WithEvents CHKIncrementoD As System.Windows.Forms.CheckBox
    Friend WithEvents LBLIncrementoID As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoRD As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoID As System.Windows.Forms.HScrollBar
    Friend WithEvents HSBIncrementoRD As System.Windows.Forms.HScrollBar
    Friend WithEvents PIntIncrementoR As System.Windows.Forms.Panel
    Friend WithEvents LBLRelajacionR As System.Windows.Forms.Label
    Friend WithEvents CHKIncrementoR As System.Windows.Forms.CheckBox
    Friend WithEvents LBLIncrementoIR As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoRR As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoIR As System.Windows.Forms.HScrollBar
    Friend WithEvents HSBIncrementoRR As System.Windows.Forms.HScrollBar
    Friend WithEvents RBIncrementoD As System.Windows.Forms.RadioButton
    Friend WithEvents PIntTareasComunes As System.Windows.Forms.Panel
    Friend WithEvents LBLComunes As System.Windows.Forms.Label
    Friend WithEvents CHKDesplazarPaleta As System.Windows.Forms.CheckBox
    Friend WithEvents CHKIncrementarGrados As System.Windows.Forms.CheckBox
    Friend WithEvents CHKZoom As System.Windows.Forms.CheckBox
    Friend WithEvents CHKIterar As System.Windows.Forms.CheckBox
    Friend WithEvents HSBDesplazarPaleta As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLDesplazarPaleta As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementarRotacion As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLIncrementarRotacion As System.Windows.Forms.Label
    Friend WithEvents HSBZoom As System.Windows.Forms.HScrollBar
    Friend WithEvents HSBIterar As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLZoom As System.Windows.Forms.Label
    Friend WithEvents LBLIterar As System.Windows.Forms.Label
    Friend WithEvents PInfo As System.Windows.Forms.Panel
    Friend WithEvents TXTAclaracion As System.Windows.Forms.TextBox
    Friend WithEvents RBIncrementoExponente As System.Windows.Forms.RadioButton
    Friend WithEvents PIncrementoExponente As System.Windows.Forms.Panel
    Friend WithEvents PIntIncrementoExponente As System.Windows.Forms.Panel
    Friend WithEvents LBLExponente As System.Windows.Forms.Label
    Friend WithEvents CHKIncrementoExponente As System.Windows.Forms.CheckBox
    Friend WithEvents HSBIncrementoExponente As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLIncrementoExponente As System.Windows.Forms.Label
    Friend WithEvents LBLIncrementoExponenteDec As System.Windows.Forms.Label
    Friend WithEvents PIntTrampa As System.Windows.Forms.Panel
    Friend WithEvents CHKDesplazarPaletaTrampa As System.Windows.Forms.CheckBox
    Friend WithEvents HSBDesplazarPaletaTrampa As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLDesplazarPaletaTrampa As System.Windows.Forms.Label
    Friend WithEvents HSBRotacionTrampa As System.Windows.Forms.HScrollBar
    Friend WithEvents CHKRotacionTrampa As System.Windows.Forms.CheckBox
    Friend WithEvents LBLRotacionTrampa As System.Windows.Forms.Label
    Friend WithEvents LBLTrampaOrbital As System.Windows.Forms.Label
    Friend WithEvents CHKDesplazarTrampa As System.Windows.Forms.CheckBox
    Friend WithEvents CHKTamañoTrampa As System.Windows.Forms.CheckBox
    Friend WithEvents CHKOpacidadTrampa As System.Windows.Forms.CheckBox
    Friend WithEvents LBLOpacidadTrampa As System.Windows.Forms.Label
    Friend WithEvents HSBOpacidadTrampa As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLIncrementoTY As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoTX As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLIncrementoTX As System.Windows.Forms.Label
    Friend WithEvents HSBIncrementoTY As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLTamañoTrampa As System.Windows.Forms.Label
    Friend WithEvents HSBTamañoTrampa As System.Windows.Forms.HScrollBar
    Friend WithEvents PJuliter As System.Windows.Forms.Panel
    Friend WithEvents PIntJuliter As System.Windows.Forms.Panel
    Friend WithEvents LBLJuliter As System.Windows.Forms.Label
    Friend WithEvents CHKIncrementoJuliter As System.Windows.Forms.CheckBox
    Friend WithEvents HSBIncrementoJuliter As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLIncrementoJuliter As System.Windows.Forms.Label
    Friend WithEvents RBJuliter As RadioButton

    Friend Deteniendo As Boolean
    Private LimiteInteger As Integer = Integer.MaxValue
    Private LimiteRE As Integer = 2
    Private PosicionadorComunes As Integer = 100
    Private PosicionadorRotacionTrampa As Integer = 100
    Private PosicionadorTrampa As Integer = 1000000
    Private PosicionadorResto As Integer = 100000000
    Private DecimalRotacion As Byte = 1
    Private DecimalExponente As Byte = 1
    Private DecimalTrampa As Byte = 1
    Private DecimalRestoZ As Byte = 3
    Private DecimalRestoXY As Byte = 3
    Private DecimalRestoC As Byte = 3
    Private DecimalRestoR As Byte = 3
    Private DecimalRestoD As Byte = 3
    Private TTAlpha As New System.Windows.Forms.ToolTip
    Private Mensaje01 As New DLGInformacionEnlace

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
