Partial Class FRMParametros
    Inherits System.Windows.Forms.Form

    Friend WithEvents TPBurningShip As TabPage
    Friend WithEvents LBLI12 As Label
    Friend WithEvents TXTCImaginariaBShip As TextBox
    Friend WithEvents TXTCRealBShip As TextBox
    Friend WithEvents CHKJuliaBShip As CheckBox
    Friend WithEvents LBLI10 As Label
    Friend WithEvents TXTZImaginariaMandelbrot As TextBox
    Friend WithEvents TXTZRealMandelbrot As TextBox
    Friend WithEvents LBLZInicialMandelbrot As Label
    Friend WithEvents LBLI11 As Label
    Friend WithEvents TXTZImaginariaPhoenix As TextBox
    Friend WithEvents TXTZRealPhoenix As TextBox
    Friend WithEvents LBLZInicialPhoenix As Label
    Friend WithEvents LBLI13 As Label
    Friend WithEvents TXTZImaginariaBShip As TextBox
    Friend WithEvents TXTZRealBShip As TextBox
    Friend WithEvents LBLZInicialBShip As Label
    Friend WithEvents CBMetodoIRF As ComboBox
    Friend WithEvents TPBifurcacion As TabPage
    Friend WithEvents TPBuddhabrot As TabPage
    Friend WithEvents CHKInvertirBuddhabrot As CheckBox
    Friend WithEvents CHKLyapunov As CheckBox
    Friend WithEvents PLyapunov As Panel
    Friend WithEvents LBLXInicial As Label
    Friend WithEvents LBLSecuenciaLyapunov As Label
    Friend WithEvents TXTXInicial As TextBox
    Friend WithEvents BTNAplicarLyapunov As Button
    Friend WithEvents SecuenciaLyapunovCHK15 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK14 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK13 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK12 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK11 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK10 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK09 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK08 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK07 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK06 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK05 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK04 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK03 As CheckBox
End Class
