Partial Class FRMParametros
    Inherits System.Windows.Forms.Form

    Friend WithEvents CHKJuliaManowar As System.Windows.Forms.CheckBox
    Friend WithEvents TPLambda As System.Windows.Forms.TabPage
    Friend WithEvents LBLRadioEscapeLambda As System.Windows.Forms.Label
    Friend WithEvents TXTRadioEscapeLambda As System.Windows.Forms.TextBox
    Friend WithEvents LBLExponenteLambda As System.Windows.Forms.Label
    Friend WithEvents TXTExponenteLambda As System.Windows.Forms.TextBox
    Friend WithEvents LBLI29 As System.Windows.Forms.Label
    Friend WithEvents TXTCImaginariaLambda As System.Windows.Forms.TextBox
    Friend WithEvents TXTCRealLambda As System.Windows.Forms.TextBox
    Friend WithEvents CHKJuliaLambda As System.Windows.Forms.CheckBox
    Friend WithEvents LBLI30 As System.Windows.Forms.Label
    Friend WithEvents TXTZImaginariaLambda As System.Windows.Forms.TextBox
    Friend WithEvents TXTZRealLambda As System.Windows.Forms.TextBox
    Friend WithEvents LBLZInicialLambda As System.Windows.Forms.Label
    Friend WithEvents HSBIteracionJuliterMandelbrot As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLJuliterMandelbrot As System.Windows.Forms.Label
    Friend WithEvents LBLI15 As System.Windows.Forms.Label
    Friend WithEvents TXTJuliterImaginariaMandelbrot As System.Windows.Forms.TextBox
    Friend WithEvents TXTJuliterRealMandelbrot As System.Windows.Forms.TextBox
    Friend WithEvents PLineaV2Mandelbrot As System.Windows.Forms.Panel
    Friend WithEvents PLineaV1Mandelbrot As System.Windows.Forms.Panel
    Friend WithEvents HSBIteracionJuliterBShip As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLJuliterBShip As System.Windows.Forms.Label
    Friend WithEvents LBLI16 As System.Windows.Forms.Label
    Friend WithEvents TXTJuliterImaginariaBShip As System.Windows.Forms.TextBox
    Friend WithEvents TXTJuliterRealBShip As System.Windows.Forms.TextBox
    Friend WithEvents PLineaV2BShip As System.Windows.Forms.Panel
    Friend WithEvents PLineaV1BShip As System.Windows.Forms.Panel
    Friend WithEvents HSBIteracionJuliterLambda As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLJuliterLambda As System.Windows.Forms.Label
    Friend WithEvents LBLI17 As System.Windows.Forms.Label
    Friend WithEvents TXTJuliterImaginariaLambda As System.Windows.Forms.TextBox
    Friend WithEvents TXTJuliterRealLambda As System.Windows.Forms.TextBox
    Friend WithEvents PLineaV2Lambda As System.Windows.Forms.Panel
    Friend WithEvents PLineaV1Lambda As System.Windows.Forms.Panel
    Friend WithEvents HSBIteracionJuliterSpider As System.Windows.Forms.HScrollBar
    Friend WithEvents LBLJuliterSpider As System.Windows.Forms.Label
    Friend WithEvents LBLI18 As System.Windows.Forms.Label
    Friend WithEvents TXTJuliterImaginariaSpider As System.Windows.Forms.TextBox
    Friend WithEvents TXTJuliterRealSpider As System.Windows.Forms.TextBox
    Friend WithEvents PLineaV2Spider As System.Windows.Forms.Panel
End Class
