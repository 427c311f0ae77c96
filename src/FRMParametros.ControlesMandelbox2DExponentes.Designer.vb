Partial Class FRMParametros
    Inherits System.Windows.Forms.Form

    Friend WithEvents SecuenciaLyapunovCHK02 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK01 As CheckBox
    Friend WithEvents SecuenciaLyapunovCHK00 As CheckBox
    Friend WithEvents TBLongitudSecuenciaLyapunov As TrackBar
    Friend WithEvents LBIRF As ListBox
    Friend WithEvents LBBifurcacion As ListBox
    Friend WithEvents PInfoIteraciones As Panel
    Friend WithEvents TPMandelbox2D As TabPage
    Friend WithEvents TXTRMinimoMandelbox2D As TextBox
    Friend WithEvents TXTRFijoMandelbox2D As TextBox
    Friend WithEvents LBLRadioFijoMandelbox2D As Label
    Friend WithEvents LBLRadioMinimoMandelbox2D As Label
    Friend WithEvents CHKXRayMandelbox2D As CheckBox
    Friend WithEvents BTNAplicar As Button
    Friend WithEvents TPCollatz As TabPage
    Friend WithEvents TPFatou As TabPage
    Friend WithEvents LBLI06 As Label
    Friend WithEvents TXTCImaginariaFatou As TextBox
    Friend WithEvents TXTCRealFatou As TextBox
    Friend WithEvents LBLFatou As Label
    Friend WithEvents BTNVerFormula As Button
    Friend WithEvents LBLExponenteMandelbrot As Label
    Friend WithEvents TXTExponenteMandelbrot As TextBox
    Friend WithEvents LBLExponentePhoenix As Label
    Friend WithEvents TXTExponentePhoenix As TextBox
    Friend WithEvents LBLExponenteBShip As Label
    Friend WithEvents TXTExponenteBShip As TextBox
    Friend WithEvents LBLMetodo As Label
    Friend WithEvents LBLExponenteIRF As Label
    Friend WithEvents TXTExponenteIRF As TextBox
    Friend WithEvents LBLExponenteNova As Label
    Friend WithEvents TXTExponenteNova As TextBox
    Friend WithEvents LBLExponenteFatou As Label
    Friend WithEvents TXTExponenteFatou As TextBox
    Friend WithEvents LBLExponenteCollatz As Label
    Friend WithEvents TXTExponenteCollatz As TextBox
    Friend WithEvents LBLRadioEscapeMandelbrot As Label
    Friend WithEvents TXTRadioEscapeMandelbrot As TextBox
    Friend WithEvents LBLRadioEscapePhoenix As Label
    Friend WithEvents TXTRadioEscapePhoenix As TextBox
End Class
