Partial Class FRMParametros
    Inherits System.Windows.Forms.Form

    Friend WithEvents LBLRadioEscapeBShip As Label
    Friend WithEvents TXTRadioEscapeBShip As TextBox
    Friend WithEvents LBLToleranciaIRF As Label
    Friend WithEvents TXTToleranciaIRF As TextBox
    Friend WithEvents LBLToleranciaNova As Label
    Friend WithEvents TXTToleranciaNova As TextBox
    Friend WithEvents LBLRadioEscapeFatou As Label
    Friend WithEvents TXTRadioEscapeFatou As TextBox
    Friend WithEvents LBLRadioEscapeCollatz As Label
    Friend WithEvents TXTRadioEscapeCollatz As TextBox
    Friend WithEvents LBLRadioEscapeMandelbox2D As Label
    Friend WithEvents TXTRadioEscapeMandelbox2D As TextBox
    Friend WithEvents LBLRadioEscapeBuddhabrot As Label
    Friend WithEvents TXTRadioEscapeBuddhabrot As TextBox
    Friend WithEvents LBLEscalaMandelbox2D As Label
    Friend WithEvents TXTEscalaMandelbox2D As TextBox
    Friend WithEvents CBMetodoMB2D As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents LBLCapaZMandelbox2D As Label
    Friend WithEvents TXTCapaZMandelbox2D As TextBox
    Friend WithEvents HSBCapaZMandelbox2D As HScrollBar
    Friend WithEvents PLineaVMandelbox2D As Panel
    Friend WithEvents PLineaHMandelbox2D As Panel
    Friend WithEvents LBLAlertaCapaZMandelbox2D As Label
    Friend WithEvents PInfoMandelbox2D As Panel
    Friend WithEvents TemporizadorParametrosPendientes As Timer
    Friend WithEvents LBLLetrasSecuencia As Label
    Friend WithEvents TPIFS As TabPage
    Friend WithEvents PTransformaciones As Panel
    Friend WithEvents TXT03P As TextBox
    Friend WithEvents TXT03F As TextBox
    Friend WithEvents TXT03E As TextBox
    Friend WithEvents TXT03D As TextBox
    Friend WithEvents TXT03C As TextBox
    Friend WithEvents TXT03B As TextBox
    Friend WithEvents TXT03A As TextBox
End Class
