<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Each control field below is declared WithEvents, so a Handles clause elsewhere in the
    ''' partial class can bind to it. Assigning a different control to one of these fields moves
    ''' those handlers from the old control to the new one automatically. Friend scope lets any code
    ''' in the same assembly read or change these controls directly.
    ''' </summary>
    Friend WithEvents TXT02P As TextBox
    Friend WithEvents TXT02F As TextBox
    Friend WithEvents TXT02E As TextBox
    Friend WithEvents TXT02D As TextBox
    Friend WithEvents TXT02C As TextBox
    Friend WithEvents TXT02B As TextBox
    Friend WithEvents TXT02A As TextBox
    ''' <summary>
    ''' A TextBox only stores a string. Any numeric value taken from these boxes has to be parsed by
    ''' the code that reads it, and empty or non-numeric text reaches that parse unchanged.
    ''' </summary>
    Friend WithEvents TXT01P As TextBox
    Friend WithEvents TXT01F As TextBox
    Friend WithEvents TXT01E As TextBox
    Friend WithEvents TXT01D As TextBox
    Friend WithEvents TXT01C As TextBox
    Friend WithEvents TXT01B As TextBox
    Friend WithEvents TXT01A As TextBox
    Friend WithEvents TXT00P As TextBox
    Friend WithEvents TXT00F As TextBox
    Friend WithEvents TXT00E As TextBox
    Friend WithEvents TXT00D As TextBox
    Friend WithEvents TXT00C As TextBox
    Friend WithEvents TXT00B As TextBox
    Friend WithEvents TXT00A As TextBox
    ''' <summary>
    ''' Labels usually only display text, but because they are WithEvents a Handles clause can still
    ''' attach to events such as Click.
    ''' </summary>
    Friend WithEvents LBLTP As Label
    Friend WithEvents LBLTF As Label
    Friend WithEvents LBLTE As Label
    Friend WithEvents LBLTD As Label
    Friend WithEvents LBLTC As Label
    Friend WithEvents LBLTB As Label
    Friend WithEvents LBLTA As Label
    Friend WithEvents TXT07P As TextBox
    Friend WithEvents TXT07F As TextBox
    Friend WithEvents TXT07E As TextBox
    Friend WithEvents TXT07D As TextBox
    Friend WithEvents TXT07C As TextBox
    Friend WithEvents TXT07B As TextBox
    Friend WithEvents TXT07A As TextBox
    Friend WithEvents TXT06P As TextBox
    Friend WithEvents TXT06F As TextBox
    Friend WithEvents TXT06E As TextBox
    Friend WithEvents TXT06D As TextBox
    Friend WithEvents TXT06C As TextBox
    Friend WithEvents TXT06B As TextBox
    Friend WithEvents TXT06A As TextBox
    Friend WithEvents TXT05P As TextBox
    Friend WithEvents TXT05F As TextBox
    Friend WithEvents TXT05E As TextBox
    Friend WithEvents TXT05D As TextBox
    Friend WithEvents TXT05C As TextBox
    Friend WithEvents TXT05B As TextBox
    Friend WithEvents TXT05A As TextBox
    Friend WithEvents TXT04P As TextBox
    Friend WithEvents TXT04F As TextBox
    Friend WithEvents TXT04E As TextBox
    Friend WithEvents TXT04D As TextBox
    Friend WithEvents TXT04C As TextBox
    Friend WithEvents TXT04B As TextBox
    Friend WithEvents TXT04A As TextBox
    Friend WithEvents LBLT08 As Label
    Friend WithEvents LBLT07 As Label
    Friend WithEvents LBLT06 As Label
    Friend WithEvents LBLT05 As Label
    Friend WithEvents LBLT04 As Label
    Friend WithEvents LBLT03 As Label
    Friend WithEvents LBLT02 As Label
    Friend WithEvents LBLT01 As Label
    ''' <summary>
    ''' SelectedIndex stays at -1 until an item is chosen or set in code. Code that reads this combo
    ''' has to treat -1 as no selection rather than as an index.
    ''' </summary>
    Friend WithEvents CBSistemaFunciones As ComboBox
    Friend WithEvents LBLSistemaFunciones As Label
    Friend WithEvents LBLSub08 As Label
    Friend WithEvents LBLSub07 As Label
    Friend WithEvents LBLSub06 As Label
    Friend WithEvents LBLSub05 As Label
    Friend WithEvents LBLSub04 As Label
    Friend WithEvents LBLSub03 As Label
    Friend WithEvents LBLSub02 As Label
    Friend WithEvents LBLSub01 As Label
    Friend WithEvents LBLZoom As Label
    ''' <summary>
    ''' This box accepts any text, so a zero, negative or blank zoom value is not stopped here. Any
    ''' range check has to happen where the text is parsed.
    ''' </summary>
    Friend WithEvents TXTZoom As TextBox
    Friend WithEvents LBLZoomX As Label
    Friend WithEvents LBLI14 As Label
    ''' <summary>
    ''' A TabPage shows its child controls only while it is the selected tab. Those controls still
    ''' exist and keep their text while the tab is hidden, so values on unselected tabs can still be
    ''' read.
    ''' </summary>
    Friend WithEvents TPMagnet As TabPage
    Friend WithEvents LBLRadioEscapeMagnet As Label
    Friend WithEvents TXTRadioEscapeMagnet As TextBox
    Friend WithEvents LBLExponenteMagnet As Label
    Friend WithEvents TXTExponenteMagnet As TextBox
    Friend WithEvents LBLI27 As Label
    Friend WithEvents TXTZImaginariaMagnet As TextBox
    Friend WithEvents TXTZRealMagnet As TextBox
    Friend WithEvents LBLZInicialMagnet As Label
    Friend WithEvents LBLI26 As Label
    Friend WithEvents TXTCImaginariaMagnet As TextBox
    Friend WithEvents TXTCRealMagnet As TextBox
    ''' <summary>
    ''' CheckedChanged fires whether Checked changes through a user click or through an assignment
    ''' in code. A handler therefore also runs when the form sets this box itself.
    ''' </summary>
    Friend WithEvents CHKJuliaMagnet As CheckBox
    Friend WithEvents CBTipoMagnet As ComboBox
    Friend WithEvents LBLTipoMagnet As Label
    Friend WithEvents LBLToleranciaMagnet As Label
    Friend WithEvents TXTToleranciaMagnet As TextBox
    Friend WithEvents TPSpider As TabPage
    Friend WithEvents LBLRadioEscapeSpider As Label
    Friend WithEvents TXTRadioEscapeSpider As TextBox
    Friend WithEvents LBLExponenteSpider As Label
    Friend WithEvents TXTExponenteSpider As TextBox
    Friend WithEvents LBLI25 As Label
    Friend WithEvents TXTCImaginariaSpider As TextBox
    Friend WithEvents TXTCRealSpider As TextBox
    Friend WithEvents CHKJuliaSpider As CheckBox
    Friend WithEvents TPManowar As TabPage
    Friend WithEvents LBLRadioEscapeManowar As Label
    Friend WithEvents TXTRadioEscapeManowar As TextBox
    Friend WithEvents LBLExponenteManowar As Label
    Friend WithEvents TXTExponenteManowar As TextBox
    Friend WithEvents LBLI24 As Label
    Friend WithEvents TXTCImaginariaManowar As TextBox
    Friend WithEvents TXTCRealManowar As TextBox
    Friend WithEvents TPAtractor As TabPage
    Friend WithEvents TXTValorB As TextBox
    Friend WithEvents TXTValorA As TextBox
    Friend WithEvents LBLValorB As Label
    Friend WithEvents LBLValorA As Label
    Friend WithEvents LBLValorD As Label
    Friend WithEvents LBLValorC As Label
    Friend WithEvents TXTValorD As TextBox
    Friend WithEvents TXTValorC As TextBox
    ''' <summary>
    ''' Setting SelectedIndex or SelectedItem from code raises SelectedIndexChanged just as a user
    ''' choice does. Handlers on this combo therefore also run while the form fills in its initial
    ''' values.
    ''' </summary>
    Friend WithEvents CBTipoAtractor As ComboBox
    Friend WithEvents LBLTipoAtractor As Label
    Friend WithEvents LBLIteracionesG As Label
    ''' <summary>
    ''' Each of the three iteration boxes keeps its own independent string. Nothing in these
    ''' declarations ties their values together or keeps them in step.
    ''' </summary>
    Friend WithEvents TXTIteracionesG As TextBox
    Friend WithEvents LBLIteracionesR As Label
    Friend WithEvents TXTIteracionesR As TextBox
    Friend WithEvents LBLIteracionesB As Label
    Friend WithEvents TXTIteracionesB As TextBox

    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind to this field. Events on the bar
    ''' it points to need AddHandler, and assigning a different bar here leaves those handlers
    ''' attached to the old one.
    ''' </summary>
    Friend HSBJuliterActivo As HScrollBar
    ''' <summary>
    ''' As fields, these keep their values between calls, so a reader gets whatever the last writer
    ''' stored. auxSender starts as Nothing and the two enum fields start at their zero value.
    ''' </summary>
    Private auxSender As Object
    ''' <summary>
    ''' These enum fields sit beside auxSender as shared scratch state for the whole form instance.
    ''' Handlers that run one after another on the same form overwrite each other's stored values. A
    ''' reader is only correct if the matching write happened immediately before it.
    ''' </summary>
    Private auxComponentes As Enumeraciones.ComponentesParametro
    Private auxParametro As Enumeraciones.Parametros
End Class
