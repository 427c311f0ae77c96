Partial Class FRMParametros
    Inherits System.Windows.Forms.Form

    Friend WithEvents GBConfiguracion As System.Windows.Forms.GroupBox
    Friend WithEvents LBLIteraciones As System.Windows.Forms.Label
    Friend WithEvents TXTIteraciones As System.Windows.Forms.TextBox
    Friend WithEvents TCFractales As System.Windows.Forms.TabControl
    Friend WithEvents TPMandelbrot As System.Windows.Forms.TabPage
    Friend WithEvents TPIRF As System.Windows.Forms.TabPage
    Friend WithEvents LBLI01 As System.Windows.Forms.Label
    Friend WithEvents TXTCImaginariaMandelbrot As System.Windows.Forms.TextBox
    Friend WithEvents TXTCRealMandelbrot As System.Windows.Forms.TextBox
    Friend WithEvents CHKJuliaSet As System.Windows.Forms.CheckBox
    Friend WithEvents TPNova As System.Windows.Forms.TabPage
    Friend WithEvents LBLI04 As System.Windows.Forms.Label
    Friend WithEvents TXTCImaginariaNova As System.Windows.Forms.TextBox
    Friend WithEvents TXTCRealNova As System.Windows.Forms.TextBox
    Friend WithEvents CHKJuliaNova As System.Windows.Forms.CheckBox
    Friend WithEvents LBLI05 As System.Windows.Forms.Label
    Friend WithEvents TXTZImaginariaNova As System.Windows.Forms.TextBox
    Friend WithEvents TXTZRealNova As System.Windows.Forms.TextBox
    Friend WithEvents LBLZInicialNova As System.Windows.Forms.Label
    Friend WithEvents TXTRImaginariaNova As System.Windows.Forms.TextBox
    Friend WithEvents TXTRRealNova As System.Windows.Forms.TextBox
    Friend WithEvents LBLRelajacion01 As System.Windows.Forms.Label
    Friend WithEvents LBLCentro As System.Windows.Forms.Label
    Friend WithEvents TXTCoordenadaCentralY As System.Windows.Forms.TextBox
    Friend WithEvents TXTCoordenadaCentralX As System.Windows.Forms.TextBox
    Friend WithEvents TPPhoenix As System.Windows.Forms.TabPage
    Friend WithEvents TXTDImaginariaPhoenix As System.Windows.Forms.TextBox
    Friend WithEvents TXTDRealPhoenix As System.Windows.Forms.TextBox
    Friend WithEvents LBLDistorsion As System.Windows.Forms.Label
    Friend WithEvents LBLI03 As System.Windows.Forms.Label
    Friend WithEvents LBLI02 As System.Windows.Forms.Label
    Friend WithEvents TXTCImaginariaPhoenix As System.Windows.Forms.TextBox
    Friend WithEvents TXTCRealPhoenix As System.Windows.Forms.TextBox
    Friend WithEvents CHKJuliaPhoenix As System.Windows.Forms.CheckBox
    Friend WithEvents LBLMetodoIRF As System.Windows.Forms.Label
    Friend WithEvents LBLI07 As System.Windows.Forms.Label
    Friend WithEvents LBLI08 As System.Windows.Forms.Label
    Friend WithEvents TXTRImaginariaIRF As System.Windows.Forms.TextBox
    Friend WithEvents TXTRRealIRF As System.Windows.Forms.TextBox
    Friend WithEvents LBLRelajacion02 As System.Windows.Forms.Label
End Class
