Partial Class FRMParametros
    Inherits System.Windows.Forms.Form

    Friend WithEvents PLineaV1Spider As System.Windows.Forms.Panel
    Friend WithEvents HSBIteracionJuliterManowar As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLJuliterManowar As System.Windows.Forms.Label
    Friend WithEvents LBLI19 As System.Windows.Forms.Label
    Friend WithEvents TXTJuliterImaginariaManowar As System.Windows.Forms.TextBox
    Friend WithEvents TXTJuliterRealManowar As System.Windows.Forms.TextBox
    Friend WithEvents PLineaV2Manowar As System.Windows.Forms.Panel
    Friend WithEvents PLineaV1Manowar As System.Windows.Forms.Panel
    Friend WithEvents HSBIteracionJuliterPhoenix As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLJuliterPhoenix As System.Windows.Forms.Label
    Friend WithEvents LBLI20 As System.Windows.Forms.Label
    Friend WithEvents TXTJuliterImaginariaPhoenix As System.Windows.Forms.TextBox
    Friend WithEvents TXTJuliterRealPhoenix As System.Windows.Forms.TextBox
    Friend WithEvents PLineaV2Phoenix As System.Windows.Forms.Panel
    Friend WithEvents PLineaV1Phoenix As System.Windows.Forms.Panel
    Friend WithEvents HSBIteracionJuliterMagnet As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLJuliterMagnet As System.Windows.Forms.Label
    Friend WithEvents LBLI21 As System.Windows.Forms.Label
    Friend WithEvents TXTJuliterImaginariaMagnet As System.Windows.Forms.TextBox
    Friend WithEvents TXTJuliterRealMagnet As System.Windows.Forms.TextBox
    Friend WithEvents PLineaV2Magnet As System.Windows.Forms.Panel
    Friend WithEvents PLineaV1Magnet As System.Windows.Forms.Panel
    Friend WithEvents HSBIteracionJuliterNova As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLJuliterNova As System.Windows.Forms.Label
    Friend WithEvents LBLI22 As System.Windows.Forms.Label
    Friend WithEvents TXTJuliterImaginariaNova As System.Windows.Forms.TextBox
    Friend WithEvents TXTJuliterRealNova As System.Windows.Forms.TextBox
    Friend WithEvents PLineaV2Nova As System.Windows.Forms.Panel
    Friend WithEvents PLineaV1Nova As System.Windows.Forms.Panel
    Friend WithEvents CHKJuliterMandelbrot As System.Windows.Forms.CheckBox
    Friend WithEvents CHKJuliterPhoenix As System.Windows.Forms.CheckBox
    Friend WithEvents CHKJuliterBShip As System.Windows.Forms.CheckBox
    Friend WithEvents CHKJuliterLambda As System.Windows.Forms.CheckBox
    Friend WithEvents CHKJuliterMagnet As System.Windows.Forms.CheckBox
    Friend WithEvents CHKJuliterSpider As System.Windows.Forms.CheckBox
    Friend WithEvents CHKJuliterManowar As System.Windows.Forms.CheckBox
    Friend WithEvents CHKJuliterNova As System.Windows.Forms.CheckBox
    Friend WithEvents TPFormula As System.Windows.Forms.TabPage
    Friend WithEvents LBLToleranciaFormula As System.Windows.Forms.Label
    Friend WithEvents TXTToleranciaFormula As System.Windows.Forms.TextBox
    Friend WithEvents LBLRadioEscapeFormula As System.Windows.Forms.Label
    Friend WithEvents TXTRadioEscapeFormula As System.Windows.Forms.TextBox
End Class
