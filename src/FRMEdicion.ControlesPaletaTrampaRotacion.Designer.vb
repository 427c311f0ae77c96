Partial Class FRMEdicion
    Inherits System.Windows.Forms.Form

    Friend WithEvents PBVistaPreviaPaleta As System.Windows.Forms.PictureBox
    Friend WithEvents PBVistaPreviaTrampa As System.Windows.Forms.PictureBox
    Friend WithEvents PBVistaPreviaRotacion As System.Windows.Forms.PictureBox
    Friend WithEvents GBEdicionGeneral As System.Windows.Forms.GroupBox
    Friend WithEvents BTNAlejarPunto As System.Windows.Forms.Button
    Friend WithEvents BTNEncajarFractal As System.Windows.Forms.Button
    Friend WithEvents BTNCopiarLienzo As System.Windows.Forms.Button
    Friend WithEvents TCEdicion As System.Windows.Forms.TabControl
    Friend WithEvents TPPaletas As System.Windows.Forms.TabPage
    Friend WithEvents TPRotacion As System.Windows.Forms.TabPage
    Friend WithEvents LBLValorNumeroDeColores As System.Windows.Forms.Label
    Friend WithEvents LBLNumeroDeColores As System.Windows.Forms.Label
    Friend WithEvents CHKVerPaletaActual As System.Windows.Forms.CheckBox
    Friend WithEvents LBPaletas As System.Windows.Forms.ListBox
    Friend WithEvents BTNAplicarPaleta As System.Windows.Forms.Button
    Friend WithEvents BTNRehacer As System.Windows.Forms.Button
    Friend WithEvents BTNDeshacer As System.Windows.Forms.Button
    Friend WithEvents TemporizadorBusqueda As System.Windows.Forms.Timer
    Friend WithEvents TPTrampa As System.Windows.Forms.TabPage
    Friend WithEvents LBTrampas As System.Windows.Forms.ListBox
    Friend WithEvents BTNAplicarTrampa As System.Windows.Forms.Button
    Friend WithEvents CHKVerTrampaActual As System.Windows.Forms.CheckBox
    Friend WithEvents HSBTamañoTrampa As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLTamañoTrampa As System.Windows.Forms.Label
    Friend WithEvents LBLValorTamañoTrampa As System.Windows.Forms.Label
    Friend WithEvents LBLColorExterior As System.Windows.Forms.Label
    Friend WithEvents CDColorExterior As System.Windows.Forms.ColorDialog
    Friend WithEvents PColorExterior As System.Windows.Forms.Panel
    Friend WithEvents TemporizadorTrampa As System.Windows.Forms.Timer
    Friend WithEvents GBDecimal As System.Windows.Forms.GroupBox
    Friend WithEvents TBDecimal As System.Windows.Forms.TrackBar
    Friend WithEvents LBLDecimal As System.Windows.Forms.Label
    Friend WithEvents LBPatrones As System.Windows.Forms.ListBox
    Friend WithEvents TemporizadorRotacion As System.Windows.Forms.Timer
    Friend WithEvents LBLValorRotacion As System.Windows.Forms.Label
    Friend WithEvents BTNAplicarRotacion As System.Windows.Forms.Button
    Friend WithEvents LBLRotacion As System.Windows.Forms.Label
End Class
