Partial Class FRMEdicion
    Inherits System.Windows.Forms.Form

    Friend WithEvents RBEstrella As System.Windows.Forms.RadioButton
    Friend WithEvents RBEje As System.Windows.Forms.RadioButton
    Friend WithEvents RBMapa As System.Windows.Forms.RadioButton
    Friend WithEvents CHKActivarColorExterior As System.Windows.Forms.CheckBox
    Friend WithEvents CBPaletas As System.Windows.Forms.ComboBox
    Friend WithEvents LBLPaletaTrampa As System.Windows.Forms.Label
    Friend WithEvents CHKVerRotacionActual As System.Windows.Forms.CheckBox
    Friend WithEvents BTNResetearValores As System.Windows.Forms.Button
    Friend WithEvents LBLValorDesplazamientoTrampa As System.Windows.Forms.Label
    Friend WithEvents LBLDesplazamientoPaleta As System.Windows.Forms.Label
    Friend WithEvents LBLValorDesplazamientoPaleta As System.Windows.Forms.Label
    Friend WithEvents LBLTamañoTrampaDec As System.Windows.Forms.Label
    Friend WithEvents LBLRotacionDec As System.Windows.Forms.Label
    Friend WithEvents PBordeVistaPreviaPaleta As System.Windows.Forms.Panel
    Friend WithEvents PBordeVistaPreviaTrampa As System.Windows.Forms.Panel
    Friend WithEvents PBordeVistaPreviaRotacion As System.Windows.Forms.Panel
    Friend WithEvents RBMandelbrot As System.Windows.Forms.RadioButton
    Friend WithEvents CHKDecimal As System.Windows.Forms.CheckBox
    Friend WithEvents LBLControlDecimal As System.Windows.Forms.Label
    Friend WithEvents LBLValorOpacidadTrampa As System.Windows.Forms.Label
    Friend WithEvents LBLOpacidadTrampa As System.Windows.Forms.Label
    Friend WithEvents HSBOpacidadTrampa As System.Windows.Forms.HScrollBar
    Friend WithEvents PInfoTrampaPatron As System.Windows.Forms.Panel
    Friend WithEvents LBLDesplazamientoTrampaDec As System.Windows.Forms.Label
    Friend WithEvents RBPatron As System.Windows.Forms.RadioButton
    Friend WithEvents RBSimple As System.Windows.Forms.RadioButton
    Friend WithEvents RBNinguna As System.Windows.Forms.RadioButton
    Friend WithEvents TPColoracion As System.Windows.Forms.TabPage
    Friend WithEvents RBEscape As System.Windows.Forms.RadioButton
    Friend WithEvents PBVistaPreviaColoracion As System.Windows.Forms.PictureBox
    Friend WithEvents CHKVerColoracionActual As System.Windows.Forms.CheckBox
    Friend WithEvents RBDistancia As System.Windows.Forms.RadioButton
    Friend WithEvents BTNAplicarColoracion As System.Windows.Forms.Button
    Friend WithEvents PBordeVistaPreviaColoracion As System.Windows.Forms.Panel
    Friend WithEvents PPaletaColoracion As System.Windows.Forms.Panel
    Friend WithEvents TemporizadorColoracion As System.Windows.Forms.Timer
    Friend WithEvents RBAngulo As System.Windows.Forms.RadioButton
    Friend WithEvents CBTipoPaletaPrincipal As System.Windows.Forms.ComboBox
    Friend WithEvents CBTipoPaletaTrampa As System.Windows.Forms.ComboBox
    Friend WithEvents PLineaPaletaTrampa As System.Windows.Forms.Panel
    Friend WithEvents PLineaPaletaPrincipal As System.Windows.Forms.Panel
    Friend WithEvents TemporizadorMovimientoClick As System.Windows.Forms.Timer
End Class
