Partial Class FRMParametros
    Inherits System.Windows.Forms.Form

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FRMParametros))
        Me.GBConfiguracion = New System.Windows.Forms.GroupBox()
        Me.LBLZoom = New System.Windows.Forms.Label()
        Me.TXTZoom = New System.Windows.Forms.TextBox()
        Me.PInfoIteraciones = New System.Windows.Forms.Panel()
        Me.LBLCentro = New System.Windows.Forms.Label()
        Me.TXTCoordenadaCentralY = New System.Windows.Forms.TextBox()
        Me.TXTCoordenadaCentralX = New System.Windows.Forms.TextBox()
        Me.LBLIteraciones = New System.Windows.Forms.Label()
        Me.TXTIteraciones = New System.Windows.Forms.TextBox()
        Me.LBLZoomX = New System.Windows.Forms.Label()
        Me.LBLI14 = New System.Windows.Forms.Label()
        Me.TCFractales = New System.Windows.Forms.TabControl()
        Me.TPMandelbrot = New System.Windows.Forms.TabPage()
        Me.LBLPlanoMandelbrot = New System.Windows.Forms.Label()
        Me.CBPlanoMandelbrot = New System.Windows.Forms.ComboBox()
        Me.CHKJuliterMandelbrot = New System.Windows.Forms.CheckBox()
        Me.HSBIteracionJuliterMandelbrot = New System.Windows.Forms.HScrollBar()
        Me.LBLJuliterMandelbrot = New System.Windows.Forms.Label()
        Me.LBLI15 = New System.Windows.Forms.Label()
        Me.TXTJuliterImaginariaMandelbrot = New System.Windows.Forms.TextBox()
        Me.TXTJuliterRealMandelbrot = New System.Windows.Forms.TextBox()
        Me.LBLRadioEscapeMandelbrot = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeMandelbrot = New System.Windows.Forms.TextBox()
        Me.LBLExponenteMandelbrot = New System.Windows.Forms.Label()
        Me.TXTExponenteMandelbrot = New System.Windows.Forms.TextBox()
        Me.LBLI10 = New System.Windows.Forms.Label()
        Me.TXTZImaginariaMandelbrot = New System.Windows.Forms.TextBox()
        Me.TXTZRealMandelbrot = New System.Windows.Forms.TextBox()
        Me.LBLZInicialMandelbrot = New System.Windows.Forms.Label()
        Me.LBLI01 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaMandelbrot = New System.Windows.Forms.TextBox()
        Me.TXTCRealMandelbrot = New System.Windows.Forms.TextBox()
        Me.CHKJuliaSet = New System.Windows.Forms.CheckBox()
        Me.PLineaV2Mandelbrot = New System.Windows.Forms.Panel()
        Me.PLineaV1Mandelbrot = New System.Windows.Forms.Panel()
        Me.TPPhoenix = New System.Windows.Forms.TabPage()
        Me.LBLPlanoPhoenix = New System.Windows.Forms.Label()
        Me.CBPlanoPhoenix = New System.Windows.Forms.ComboBox()
        Me.CHKJuliterPhoenix = New System.Windows.Forms.CheckBox()
        Me.HSBIteracionJuliterPhoenix = New System.Windows.Forms.HScrollBar()
        Me.LBLJuliterPhoenix = New System.Windows.Forms.Label()
        Me.LBLI20 = New System.Windows.Forms.Label()
        Me.TXTJuliterImaginariaPhoenix = New System.Windows.Forms.TextBox()
        Me.TXTJuliterRealPhoenix = New System.Windows.Forms.TextBox()
        Me.PLineaV2Phoenix = New System.Windows.Forms.Panel()
        Me.PLineaV1Phoenix = New System.Windows.Forms.Panel()
        Me.LBLRadioEscapePhoenix = New System.Windows.Forms.Label()
        Me.TXTRadioEscapePhoenix = New System.Windows.Forms.TextBox()
        Me.LBLExponentePhoenix = New System.Windows.Forms.Label()
        Me.TXTExponentePhoenix = New System.Windows.Forms.TextBox()
        Me.LBLI11 = New System.Windows.Forms.Label()
        Me.TXTZImaginariaPhoenix = New System.Windows.Forms.TextBox()
        Me.TXTZRealPhoenix = New System.Windows.Forms.TextBox()
        Me.LBLZInicialPhoenix = New System.Windows.Forms.Label()
        Me.TXTDImaginariaPhoenix = New System.Windows.Forms.TextBox()
        Me.TXTDRealPhoenix = New System.Windows.Forms.TextBox()
        Me.LBLDistorsion = New System.Windows.Forms.Label()
        Me.LBLI03 = New System.Windows.Forms.Label()
        Me.LBLI02 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaPhoenix = New System.Windows.Forms.TextBox()
        Me.TXTCRealPhoenix = New System.Windows.Forms.TextBox()
        Me.CHKJuliaPhoenix = New System.Windows.Forms.CheckBox()
        Me.TPBurningShip = New System.Windows.Forms.TabPage()
        Me.LBLPlanoBShip = New System.Windows.Forms.Label()
        Me.CBPlanoBShip = New System.Windows.Forms.ComboBox()
        Me.CHKJuliterBShip = New System.Windows.Forms.CheckBox()
        Me.HSBIteracionJuliterBShip = New System.Windows.Forms.HScrollBar()
        Me.LBLJuliterBShip = New System.Windows.Forms.Label()
        Me.LBLI16 = New System.Windows.Forms.Label()
        Me.TXTJuliterImaginariaBShip = New System.Windows.Forms.TextBox()
        Me.TXTJuliterRealBShip = New System.Windows.Forms.TextBox()
        Me.PLineaV2BShip = New System.Windows.Forms.Panel()
        Me.PLineaV1BShip = New System.Windows.Forms.Panel()
        Me.LBLRadioEscapeBShip = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeBShip = New System.Windows.Forms.TextBox()
        Me.LBLExponenteBShip = New System.Windows.Forms.Label()
        Me.TXTExponenteBShip = New System.Windows.Forms.TextBox()
        Me.LBLI13 = New System.Windows.Forms.Label()
        Me.TXTZImaginariaBShip = New System.Windows.Forms.TextBox()
        Me.TXTZRealBShip = New System.Windows.Forms.TextBox()
        Me.LBLZInicialBShip = New System.Windows.Forms.Label()
        Me.LBLI12 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaBShip = New System.Windows.Forms.TextBox()
        Me.TXTCRealBShip = New System.Windows.Forms.TextBox()
        Me.CHKJuliaBShip = New System.Windows.Forms.CheckBox()
        Me.TPLambda = New System.Windows.Forms.TabPage()
        Me.LBLPlanoLambda = New System.Windows.Forms.Label()
        Me.CBPlanoLambda = New System.Windows.Forms.ComboBox()
        Me.CHKJuliterLambda = New System.Windows.Forms.CheckBox()
        Me.HSBIteracionJuliterLambda = New System.Windows.Forms.HScrollBar()
        Me.LBLJuliterLambda = New System.Windows.Forms.Label()
        Me.LBLI17 = New System.Windows.Forms.Label()
        Me.TXTJuliterImaginariaLambda = New System.Windows.Forms.TextBox()
        Me.TXTJuliterRealLambda = New System.Windows.Forms.TextBox()
        Me.PLineaV2Lambda = New System.Windows.Forms.Panel()
        Me.PLineaV1Lambda = New System.Windows.Forms.Panel()
        Me.LBLI30 = New System.Windows.Forms.Label()
        Me.TXTZImaginariaLambda = New System.Windows.Forms.TextBox()
        Me.TXTZRealLambda = New System.Windows.Forms.TextBox()
        Me.LBLZInicialLambda = New System.Windows.Forms.Label()
        Me.LBLRadioEscapeLambda = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeLambda = New System.Windows.Forms.TextBox()
        Me.LBLExponenteLambda = New System.Windows.Forms.Label()
        Me.TXTExponenteLambda = New System.Windows.Forms.TextBox()
        Me.LBLI29 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaLambda = New System.Windows.Forms.TextBox()
        Me.TXTCRealLambda = New System.Windows.Forms.TextBox()
        Me.CHKJuliaLambda = New System.Windows.Forms.CheckBox()
        Me.TPMagnet = New System.Windows.Forms.TabPage()
        Me.LBLPlanoMagnet = New System.Windows.Forms.Label()
        Me.CBPlanoMagnet = New System.Windows.Forms.ComboBox()
        Me.CHKJuliterMagnet = New System.Windows.Forms.CheckBox()
        Me.HSBIteracionJuliterMagnet = New System.Windows.Forms.HScrollBar()
        Me.LBLJuliterMagnet = New System.Windows.Forms.Label()
        Me.LBLI21 = New System.Windows.Forms.Label()
        Me.TXTJuliterImaginariaMagnet = New System.Windows.Forms.TextBox()
        Me.TXTJuliterRealMagnet = New System.Windows.Forms.TextBox()
        Me.PLineaV2Magnet = New System.Windows.Forms.Panel()
        Me.PLineaV1Magnet = New System.Windows.Forms.Panel()
        Me.LBLToleranciaMagnet = New System.Windows.Forms.Label()
        Me.TXTToleranciaMagnet = New System.Windows.Forms.TextBox()
        Me.CBTipoMagnet = New System.Windows.Forms.ComboBox()
        Me.LBLTipoMagnet = New System.Windows.Forms.Label()
        Me.LBLRadioEscapeMagnet = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeMagnet = New System.Windows.Forms.TextBox()
        Me.LBLExponenteMagnet = New System.Windows.Forms.Label()
        Me.TXTExponenteMagnet = New System.Windows.Forms.TextBox()
        Me.LBLI27 = New System.Windows.Forms.Label()
        Me.TXTZImaginariaMagnet = New System.Windows.Forms.TextBox()
        Me.TXTZRealMagnet = New System.Windows.Forms.TextBox()
        Me.LBLZInicialMagnet = New System.Windows.Forms.Label()
        Me.LBLI26 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaMagnet = New System.Windows.Forms.TextBox()
        Me.TXTCRealMagnet = New System.Windows.Forms.TextBox()
        Me.CHKJuliaMagnet = New System.Windows.Forms.CheckBox()
        Me.TPSpider = New System.Windows.Forms.TabPage()
        Me.LBLPlanoSpider = New System.Windows.Forms.Label()
        Me.CBPlanoSpider = New System.Windows.Forms.ComboBox()
        Me.CHKJuliterSpider = New System.Windows.Forms.CheckBox()
        Me.HSBIteracionJuliterSpider = New System.Windows.Forms.HScrollBar()
        Me.LBLJuliterSpider = New System.Windows.Forms.Label()
        Me.LBLI18 = New System.Windows.Forms.Label()
        Me.TXTJuliterImaginariaSpider = New System.Windows.Forms.TextBox()
        Me.TXTJuliterRealSpider = New System.Windows.Forms.TextBox()
        Me.PLineaV2Spider = New System.Windows.Forms.Panel()
        Me.PLineaV1Spider = New System.Windows.Forms.Panel()
        Me.LBLRadioEscapeSpider = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeSpider = New System.Windows.Forms.TextBox()
        Me.LBLExponenteSpider = New System.Windows.Forms.Label()
        Me.TXTExponenteSpider = New System.Windows.Forms.TextBox()
        Me.LBLI25 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaSpider = New System.Windows.Forms.TextBox()
        Me.TXTCRealSpider = New System.Windows.Forms.TextBox()
        Me.CHKJuliaSpider = New System.Windows.Forms.CheckBox()
        Me.TPManowar = New System.Windows.Forms.TabPage()
        Me.LBLPlanoManowar = New System.Windows.Forms.Label()
        Me.CBPlanoManowar = New System.Windows.Forms.ComboBox()
        Me.CHKJuliterManowar = New System.Windows.Forms.CheckBox()
        Me.HSBIteracionJuliterManowar = New System.Windows.Forms.HScrollBar()
        Me.LBLJuliterManowar = New System.Windows.Forms.Label()
        Me.LBLI19 = New System.Windows.Forms.Label()
        Me.TXTJuliterImaginariaManowar = New System.Windows.Forms.TextBox()
        Me.TXTJuliterRealManowar = New System.Windows.Forms.TextBox()
        Me.PLineaV2Manowar = New System.Windows.Forms.Panel()
        Me.PLineaV1Manowar = New System.Windows.Forms.Panel()
        Me.LBLRadioEscapeManowar = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeManowar = New System.Windows.Forms.TextBox()
        Me.LBLExponenteManowar = New System.Windows.Forms.Label()
        Me.TXTExponenteManowar = New System.Windows.Forms.TextBox()
        Me.LBLI24 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaManowar = New System.Windows.Forms.TextBox()
        Me.TXTCRealManowar = New System.Windows.Forms.TextBox()
        Me.CHKJuliaManowar = New System.Windows.Forms.CheckBox()
        Me.TPNova = New System.Windows.Forms.TabPage()
        Me.LBLPlanoNova = New System.Windows.Forms.Label()
        Me.CBPlanoNova = New System.Windows.Forms.ComboBox()
        Me.CHKJuliterNova = New System.Windows.Forms.CheckBox()
        Me.HSBIteracionJuliterNova = New System.Windows.Forms.HScrollBar()
        Me.LBLJuliterNova = New System.Windows.Forms.Label()
        Me.LBLI22 = New System.Windows.Forms.Label()
        Me.TXTJuliterImaginariaNova = New System.Windows.Forms.TextBox()
        Me.TXTJuliterRealNova = New System.Windows.Forms.TextBox()
        Me.PLineaV2Nova = New System.Windows.Forms.Panel()
        Me.PLineaV1Nova = New System.Windows.Forms.Panel()
        Me.LBLToleranciaNova = New System.Windows.Forms.Label()
        Me.TXTToleranciaNova = New System.Windows.Forms.TextBox()
        Me.LBLExponenteNova = New System.Windows.Forms.Label()
        Me.TXTExponenteNova = New System.Windows.Forms.TextBox()
        Me.CBMetodoIRF = New System.Windows.Forms.ComboBox()
        Me.LBLI07 = New System.Windows.Forms.Label()
        Me.LBLMetodoIRF = New System.Windows.Forms.Label()
        Me.TXTRImaginariaNova = New System.Windows.Forms.TextBox()
        Me.TXTRRealNova = New System.Windows.Forms.TextBox()
        Me.LBLRelajacion01 = New System.Windows.Forms.Label()
        Me.LBLI05 = New System.Windows.Forms.Label()
        Me.TXTZImaginariaNova = New System.Windows.Forms.TextBox()
        Me.TXTZRealNova = New System.Windows.Forms.TextBox()
        Me.LBLZInicialNova = New System.Windows.Forms.Label()
        Me.LBLI04 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaNova = New System.Windows.Forms.TextBox()
        Me.TXTCRealNova = New System.Windows.Forms.TextBox()
        Me.CHKJuliaNova = New System.Windows.Forms.CheckBox()
        Me.TPIRF = New System.Windows.Forms.TabPage()
        Me.LBLPlanoIRF = New System.Windows.Forms.Label()
        Me.CBPlanoIRF = New System.Windows.Forms.ComboBox()
        Me.LBLToleranciaIRF = New System.Windows.Forms.Label()
        Me.TXTToleranciaIRF = New System.Windows.Forms.TextBox()
        Me.LBLMetodo = New System.Windows.Forms.Label()
        Me.LBLExponenteIRF = New System.Windows.Forms.Label()
        Me.TXTExponenteIRF = New System.Windows.Forms.TextBox()
        Me.LBIRF = New System.Windows.Forms.ListBox()
        Me.LBLI08 = New System.Windows.Forms.Label()
        Me.TXTRImaginariaIRF = New System.Windows.Forms.TextBox()
        Me.TXTRRealIRF = New System.Windows.Forms.TextBox()
        Me.LBLRelajacion02 = New System.Windows.Forms.Label()
        Me.TPFatou = New System.Windows.Forms.TabPage()
        Me.LBLPlanoFatou = New System.Windows.Forms.Label()
        Me.CBPlanoFatou = New System.Windows.Forms.ComboBox()
        Me.LBLRadioEscapeFatou = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeFatou = New System.Windows.Forms.TextBox()
        Me.LBLExponenteFatou = New System.Windows.Forms.Label()
        Me.TXTExponenteFatou = New System.Windows.Forms.TextBox()
        Me.LBLFatou = New System.Windows.Forms.Label()
        Me.LBLI06 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaFatou = New System.Windows.Forms.TextBox()
        Me.TXTCRealFatou = New System.Windows.Forms.TextBox()
        Me.TPCollatz = New System.Windows.Forms.TabPage()
        Me.LBLPlanoCollatz = New System.Windows.Forms.Label()
        Me.CBPlanoCollatz = New System.Windows.Forms.ComboBox()
        Me.LBLRadioEscapeCollatz = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeCollatz = New System.Windows.Forms.TextBox()
        Me.LBLExponenteCollatz = New System.Windows.Forms.Label()
        Me.TXTExponenteCollatz = New System.Windows.Forms.TextBox()
        Me.TPMandelbox2D = New System.Windows.Forms.TabPage()
        Me.PInfoMandelbox2D = New System.Windows.Forms.Panel()
        Me.HSBCapaZMandelbox2D = New System.Windows.Forms.HScrollBar()
        Me.LBLCapaZMandelbox2D = New System.Windows.Forms.Label()
        Me.TXTCapaZMandelbox2D = New System.Windows.Forms.TextBox()
        Me.CBMetodoMB2D = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LBLEscalaMandelbox2D = New System.Windows.Forms.Label()
        Me.TXTEscalaMandelbox2D = New System.Windows.Forms.TextBox()
        Me.LBLRadioEscapeMandelbox2D = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeMandelbox2D = New System.Windows.Forms.TextBox()
        Me.CHKXRayMandelbox2D = New System.Windows.Forms.CheckBox()
        Me.LBLRadioMinimoMandelbox2D = New System.Windows.Forms.Label()
        Me.TXTRMinimoMandelbox2D = New System.Windows.Forms.TextBox()
        Me.TXTRFijoMandelbox2D = New System.Windows.Forms.TextBox()
        Me.LBLRadioFijoMandelbox2D = New System.Windows.Forms.Label()
        Me.PLineaVMandelbox2D = New System.Windows.Forms.Panel()
        Me.PLineaHMandelbox2D = New System.Windows.Forms.Panel()
        Me.LBLAlertaCapaZMandelbox2D = New System.Windows.Forms.Label()
        Me.TPBifurcacion = New System.Windows.Forms.TabPage()
        Me.LBBifurcacion = New System.Windows.Forms.ListBox()
        Me.PLyapunov = New System.Windows.Forms.Panel()
        Me.LBLLetrasSecuencia = New System.Windows.Forms.Label()
        Me.LBLXInicial = New System.Windows.Forms.Label()
        Me.LBLSecuenciaLyapunov = New System.Windows.Forms.Label()
        Me.TXTXInicial = New System.Windows.Forms.TextBox()
        Me.BTNAplicarLyapunov = New System.Windows.Forms.Button()
        Me.SecuenciaLyapunovCHK15 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK14 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK13 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK12 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK11 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK10 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK09 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK08 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK07 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK06 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK05 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK04 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK03 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK02 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK01 = New System.Windows.Forms.CheckBox()
        Me.SecuenciaLyapunovCHK00 = New System.Windows.Forms.CheckBox()
        Me.TBLongitudSecuenciaLyapunov = New System.Windows.Forms.TrackBar()
        Me.CHKLyapunov = New System.Windows.Forms.CheckBox()
        Me.TPIFS = New System.Windows.Forms.TabPage()
        Me.LBLSistemaFunciones = New System.Windows.Forms.Label()
        Me.CBSistemaFunciones = New System.Windows.Forms.ComboBox()
        Me.PTransformaciones = New System.Windows.Forms.Panel()
        Me.LBLSub08 = New System.Windows.Forms.Label()
        Me.LBLSub07 = New System.Windows.Forms.Label()
        Me.LBLSub06 = New System.Windows.Forms.Label()
        Me.LBLSub05 = New System.Windows.Forms.Label()
        Me.LBLSub04 = New System.Windows.Forms.Label()
        Me.LBLSub03 = New System.Windows.Forms.Label()
        Me.LBLSub02 = New System.Windows.Forms.Label()
        Me.LBLSub01 = New System.Windows.Forms.Label()
        Me.TXT01P = New System.Windows.Forms.TextBox()
        Me.TXT01F = New System.Windows.Forms.TextBox()
        Me.TXT01E = New System.Windows.Forms.TextBox()
        Me.TXT01D = New System.Windows.Forms.TextBox()
        Me.TXT01C = New System.Windows.Forms.TextBox()
        Me.TXT01B = New System.Windows.Forms.TextBox()
        Me.TXT01A = New System.Windows.Forms.TextBox()
        Me.TXT00P = New System.Windows.Forms.TextBox()
        Me.TXT00F = New System.Windows.Forms.TextBox()
        Me.TXT00E = New System.Windows.Forms.TextBox()
        Me.TXT00D = New System.Windows.Forms.TextBox()
        Me.TXT00C = New System.Windows.Forms.TextBox()
        Me.TXT00B = New System.Windows.Forms.TextBox()
        Me.TXT00A = New System.Windows.Forms.TextBox()
        Me.TXT07P = New System.Windows.Forms.TextBox()
        Me.TXT07F = New System.Windows.Forms.TextBox()
        Me.TXT07E = New System.Windows.Forms.TextBox()
        Me.TXT07D = New System.Windows.Forms.TextBox()
        Me.TXT07C = New System.Windows.Forms.TextBox()
        Me.TXT07B = New System.Windows.Forms.TextBox()
        Me.TXT07A = New System.Windows.Forms.TextBox()
        Me.TXT06P = New System.Windows.Forms.TextBox()
        Me.TXT06F = New System.Windows.Forms.TextBox()
        Me.TXT06E = New System.Windows.Forms.TextBox()
        Me.TXT06D = New System.Windows.Forms.TextBox()
        Me.TXT06C = New System.Windows.Forms.TextBox()
        Me.TXT06B = New System.Windows.Forms.TextBox()
        Me.TXT06A = New System.Windows.Forms.TextBox()
        Me.TXT05P = New System.Windows.Forms.TextBox()
        Me.TXT05F = New System.Windows.Forms.TextBox()
        Me.TXT05E = New System.Windows.Forms.TextBox()
        Me.TXT05D = New System.Windows.Forms.TextBox()
        Me.TXT05C = New System.Windows.Forms.TextBox()
        Me.TXT05B = New System.Windows.Forms.TextBox()
        Me.TXT05A = New System.Windows.Forms.TextBox()
        Me.TXT04P = New System.Windows.Forms.TextBox()
        Me.TXT04F = New System.Windows.Forms.TextBox()
        Me.TXT04E = New System.Windows.Forms.TextBox()
        Me.TXT04D = New System.Windows.Forms.TextBox()
        Me.TXT04C = New System.Windows.Forms.TextBox()
        Me.TXT04B = New System.Windows.Forms.TextBox()
        Me.TXT04A = New System.Windows.Forms.TextBox()
        Me.TXT03P = New System.Windows.Forms.TextBox()
        Me.TXT03F = New System.Windows.Forms.TextBox()
        Me.TXT03E = New System.Windows.Forms.TextBox()
        Me.TXT03D = New System.Windows.Forms.TextBox()
        Me.TXT03C = New System.Windows.Forms.TextBox()
        Me.TXT03B = New System.Windows.Forms.TextBox()
        Me.TXT03A = New System.Windows.Forms.TextBox()
        Me.TXT02P = New System.Windows.Forms.TextBox()
        Me.TXT02F = New System.Windows.Forms.TextBox()
        Me.TXT02E = New System.Windows.Forms.TextBox()
        Me.TXT02D = New System.Windows.Forms.TextBox()
        Me.TXT02C = New System.Windows.Forms.TextBox()
        Me.TXT02B = New System.Windows.Forms.TextBox()
        Me.TXT02A = New System.Windows.Forms.TextBox()
        Me.LBLT08 = New System.Windows.Forms.Label()
        Me.LBLT07 = New System.Windows.Forms.Label()
        Me.LBLT06 = New System.Windows.Forms.Label()
        Me.LBLT05 = New System.Windows.Forms.Label()
        Me.LBLT04 = New System.Windows.Forms.Label()
        Me.LBLT03 = New System.Windows.Forms.Label()
        Me.LBLT02 = New System.Windows.Forms.Label()
        Me.LBLT01 = New System.Windows.Forms.Label()
        Me.LBLTP = New System.Windows.Forms.Label()
        Me.LBLTF = New System.Windows.Forms.Label()
        Me.LBLTE = New System.Windows.Forms.Label()
        Me.LBLTD = New System.Windows.Forms.Label()
        Me.LBLTC = New System.Windows.Forms.Label()
        Me.LBLTB = New System.Windows.Forms.Label()
        Me.LBLTA = New System.Windows.Forms.Label()
        Me.TPBuddhabrot = New System.Windows.Forms.TabPage()
        Me.LBLIteracionesB = New System.Windows.Forms.Label()
        Me.TXTIteracionesB = New System.Windows.Forms.TextBox()
        Me.LBLIteracionesG = New System.Windows.Forms.Label()
        Me.TXTIteracionesG = New System.Windows.Forms.TextBox()
        Me.LBLIteracionesR = New System.Windows.Forms.Label()
        Me.TXTIteracionesR = New System.Windows.Forms.TextBox()
        Me.LBLHomogeneo = New System.Windows.Forms.Label()
        Me.CHKHomogeneo = New System.Windows.Forms.CheckBox()
        Me.LBLRadioEscapeBuddhabrot = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeBuddhabrot = New System.Windows.Forms.TextBox()
        Me.CHKInvertirBuddhabrot = New System.Windows.Forms.CheckBox()
        Me.TPAtractor = New System.Windows.Forms.TabPage()
        Me.CBTipoAtractor = New System.Windows.Forms.ComboBox()
        Me.LBLTipoAtractor = New System.Windows.Forms.Label()
        Me.LBLValorD = New System.Windows.Forms.Label()
        Me.LBLValorC = New System.Windows.Forms.Label()
        Me.TXTValorD = New System.Windows.Forms.TextBox()
        Me.TXTValorC = New System.Windows.Forms.TextBox()
        Me.LBLValorB = New System.Windows.Forms.Label()
        Me.LBLValorA = New System.Windows.Forms.Label()
        Me.TXTValorB = New System.Windows.Forms.TextBox()
        Me.TXTValorA = New System.Windows.Forms.TextBox()
        Me.TPFormula = New System.Windows.Forms.TabPage()
        Me.LBLPlanoFormula = New System.Windows.Forms.Label()
        Me.LBFormulas = New System.Windows.Forms.ListBox()
        Me.LBLI31 = New System.Windows.Forms.Label()
        Me.TXTCImaginariaFormula = New System.Windows.Forms.TextBox()
        Me.TXTCRealFormula = New System.Windows.Forms.TextBox()
        Me.CHKJuliaFormula = New System.Windows.Forms.CheckBox()
        Me.CHKJuliterFormula = New System.Windows.Forms.CheckBox()
        Me.HSBIteracionJuliterFormula = New System.Windows.Forms.HScrollBar()
        Me.LBLJuliterFormula = New System.Windows.Forms.Label()
        Me.LBLI28 = New System.Windows.Forms.Label()
        Me.TXTJuliterImaginariaFormula = New System.Windows.Forms.TextBox()
        Me.TXTJuliterRealFormula = New System.Windows.Forms.TextBox()
        Me.PLineaV2Formula = New System.Windows.Forms.Panel()
        Me.PLineaV1Formula = New System.Windows.Forms.Panel()
        Me.LBLFormula = New System.Windows.Forms.Label()
        Me.LBLToleranciaFormula = New System.Windows.Forms.Label()
        Me.TXTToleranciaFormula = New System.Windows.Forms.TextBox()
        Me.LBLRadioEscapeFormula = New System.Windows.Forms.Label()
        Me.TXTRadioEscapeFormula = New System.Windows.Forms.TextBox()
        Me.LBLI23 = New System.Windows.Forms.Label()
        Me.TXTZImaginariaFormula = New System.Windows.Forms.TextBox()
        Me.TXTZRealFormula = New System.Windows.Forms.TextBox()
        Me.LBLZInicialFormula = New System.Windows.Forms.Label()
        Me.CBPlanoFormula = New System.Windows.Forms.ComboBox()
        Me.BTNAplicar = New System.Windows.Forms.Button()
        Me.BTNVerFormula = New System.Windows.Forms.Button()
        Me.TemporizadorParametrosPendientes = New System.Windows.Forms.Timer(Me.components)
        Me.BTNRestablecer = New System.Windows.Forms.Button()
        Me.GBConfiguracion.SuspendLayout()
        Me.TCFractales.SuspendLayout()
        Me.TPMandelbrot.SuspendLayout()
        Me.TPPhoenix.SuspendLayout()
        Me.TPBurningShip.SuspendLayout()
        Me.TPLambda.SuspendLayout()
        Me.TPMagnet.SuspendLayout()
        Me.TPSpider.SuspendLayout()
        Me.TPManowar.SuspendLayout()
        Me.TPNova.SuspendLayout()
        Me.TPIRF.SuspendLayout()
        Me.TPFatou.SuspendLayout()
        Me.TPCollatz.SuspendLayout()
        Me.TPMandelbox2D.SuspendLayout()
        Me.TPBifurcacion.SuspendLayout()
        Me.PLyapunov.SuspendLayout()
        CType(Me.TBLongitudSecuenciaLyapunov, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TPIFS.SuspendLayout()
        Me.PTransformaciones.SuspendLayout()
        Me.TPBuddhabrot.SuspendLayout()
        Me.TPAtractor.SuspendLayout()
        Me.TPFormula.SuspendLayout()
        Me.SuspendLayout()
        '
        'GBConfiguracion
        '
        Me.GBConfiguracion.Controls.Add(Me.LBLZoom)
        Me.GBConfiguracion.Controls.Add(Me.TXTZoom)
        Me.GBConfiguracion.Controls.Add(Me.PInfoIteraciones)
        Me.GBConfiguracion.Controls.Add(Me.LBLCentro)
        Me.GBConfiguracion.Controls.Add(Me.TXTCoordenadaCentralY)
        Me.GBConfiguracion.Controls.Add(Me.TXTCoordenadaCentralX)
        Me.GBConfiguracion.Controls.Add(Me.LBLIteraciones)
        Me.GBConfiguracion.Controls.Add(Me.TXTIteraciones)
        Me.GBConfiguracion.Controls.Add(Me.LBLZoomX)
        Me.GBConfiguracion.Controls.Add(Me.LBLI14)
        resources.ApplyResources(Me.GBConfiguracion, "GBConfiguracion")
        Me.GBConfiguracion.Name = "GBConfiguracion"
        Me.GBConfiguracion.TabStop = False
        '
        'LBLZoom
        '
        resources.ApplyResources(Me.LBLZoom, "LBLZoom")
        Me.LBLZoom.Name = "LBLZoom"
        '
        'TXTZoom
        '
        resources.ApplyResources(Me.TXTZoom, "TXTZoom")
        Me.TXTZoom.Name = "TXTZoom"
        '
        'PInfoIteraciones
        '
        resources.ApplyResources(Me.PInfoIteraciones, "PInfoIteraciones")
        Me.PInfoIteraciones.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfoIteraciones.Name = "PInfoIteraciones"
        '
        'LBLCentro
        '
        resources.ApplyResources(Me.LBLCentro, "LBLCentro")
        Me.LBLCentro.Name = "LBLCentro"
        '
        'TXTCoordenadaCentralY
        '
        resources.ApplyResources(Me.TXTCoordenadaCentralY, "TXTCoordenadaCentralY")
        Me.TXTCoordenadaCentralY.Name = "TXTCoordenadaCentralY"
        '
        'TXTCoordenadaCentralX
        '
        resources.ApplyResources(Me.TXTCoordenadaCentralX, "TXTCoordenadaCentralX")
        Me.TXTCoordenadaCentralX.Name = "TXTCoordenadaCentralX"
        '
        'LBLIteraciones
        '
        resources.ApplyResources(Me.LBLIteraciones, "LBLIteraciones")
        Me.LBLIteraciones.Name = "LBLIteraciones"
        '
        'TXTIteraciones
        '
        resources.ApplyResources(Me.TXTIteraciones, "TXTIteraciones")
        Me.TXTIteraciones.Name = "TXTIteraciones"
        '
        'LBLZoomX
        '
        resources.ApplyResources(Me.LBLZoomX, "LBLZoomX")
        Me.LBLZoomX.Name = "LBLZoomX"
        '
        'LBLI14
        '
        resources.ApplyResources(Me.LBLI14, "LBLI14")
        Me.LBLI14.Name = "LBLI14"
        '
        'TCFractales
        '
        Me.TCFractales.Controls.Add(Me.TPMandelbrot)
        Me.TCFractales.Controls.Add(Me.TPPhoenix)
        Me.TCFractales.Controls.Add(Me.TPBurningShip)
        Me.TCFractales.Controls.Add(Me.TPLambda)
        Me.TCFractales.Controls.Add(Me.TPMagnet)
        Me.TCFractales.Controls.Add(Me.TPSpider)
        Me.TCFractales.Controls.Add(Me.TPManowar)
        Me.TCFractales.Controls.Add(Me.TPNova)
        Me.TCFractales.Controls.Add(Me.TPIRF)
        Me.TCFractales.Controls.Add(Me.TPFatou)
        Me.TCFractales.Controls.Add(Me.TPCollatz)
        Me.TCFractales.Controls.Add(Me.TPMandelbox2D)
        Me.TCFractales.Controls.Add(Me.TPBifurcacion)
        Me.TCFractales.Controls.Add(Me.TPIFS)
        Me.TCFractales.Controls.Add(Me.TPBuddhabrot)
        Me.TCFractales.Controls.Add(Me.TPAtractor)
        Me.TCFractales.Controls.Add(Me.TPFormula)
        resources.ApplyResources(Me.TCFractales, "TCFractales")
        Me.TCFractales.Name = "TCFractales"
        Me.TCFractales.SelectedIndex = 0
        '
        'TPMandelbrot
        '
        Me.TPMandelbrot.Controls.Add(Me.LBLPlanoMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.CBPlanoMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.CHKJuliterMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.HSBIteracionJuliterMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.LBLJuliterMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.LBLI15)
        Me.TPMandelbrot.Controls.Add(Me.TXTJuliterImaginariaMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.TXTJuliterRealMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.LBLRadioEscapeMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.TXTRadioEscapeMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.LBLExponenteMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.TXTExponenteMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.LBLI10)
        Me.TPMandelbrot.Controls.Add(Me.TXTZImaginariaMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.TXTZRealMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.LBLZInicialMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.LBLI01)
        Me.TPMandelbrot.Controls.Add(Me.TXTCImaginariaMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.TXTCRealMandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.CHKJuliaSet)
        Me.TPMandelbrot.Controls.Add(Me.PLineaV2Mandelbrot)
        Me.TPMandelbrot.Controls.Add(Me.PLineaV1Mandelbrot)
        resources.ApplyResources(Me.TPMandelbrot, "TPMandelbrot")
        Me.TPMandelbrot.Name = "TPMandelbrot"
        Me.TPMandelbrot.UseVisualStyleBackColor = True
        '
        'LBLPlanoMandelbrot
        '
        resources.ApplyResources(Me.LBLPlanoMandelbrot, "LBLPlanoMandelbrot")
        Me.LBLPlanoMandelbrot.Name = "LBLPlanoMandelbrot"
        '
        'CBPlanoMandelbrot
        '
        Me.CBPlanoMandelbrot.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoMandelbrot.FormattingEnabled = True
        Me.CBPlanoMandelbrot.Items.AddRange(New Object() {resources.GetString("CBPlanoMandelbrot.Items"), resources.GetString("CBPlanoMandelbrot.Items1"), resources.GetString("CBPlanoMandelbrot.Items2")})
        resources.ApplyResources(Me.CBPlanoMandelbrot, "CBPlanoMandelbrot")
        Me.CBPlanoMandelbrot.Name = "CBPlanoMandelbrot"
        '
        'CHKJuliterMandelbrot
        '
        resources.ApplyResources(Me.CHKJuliterMandelbrot, "CHKJuliterMandelbrot")
        Me.CHKJuliterMandelbrot.Name = "CHKJuliterMandelbrot"
        Me.CHKJuliterMandelbrot.UseVisualStyleBackColor = True
        '
        'HSBIteracionJuliterMandelbrot
        '
        resources.ApplyResources(Me.HSBIteracionJuliterMandelbrot, "HSBIteracionJuliterMandelbrot")
        Me.HSBIteracionJuliterMandelbrot.Maximum = 256
        Me.HSBIteracionJuliterMandelbrot.Minimum = 1
        Me.HSBIteracionJuliterMandelbrot.Name = "HSBIteracionJuliterMandelbrot"
        Me.HSBIteracionJuliterMandelbrot.Value = 256
        '
        'LBLJuliterMandelbrot
        '
        resources.ApplyResources(Me.LBLJuliterMandelbrot, "LBLJuliterMandelbrot")
        Me.LBLJuliterMandelbrot.Name = "LBLJuliterMandelbrot"
        '
        'LBLI15
        '
        resources.ApplyResources(Me.LBLI15, "LBLI15")
        Me.LBLI15.Name = "LBLI15"
        '
        'TXTJuliterImaginariaMandelbrot
        '
        resources.ApplyResources(Me.TXTJuliterImaginariaMandelbrot, "TXTJuliterImaginariaMandelbrot")
        Me.TXTJuliterImaginariaMandelbrot.Name = "TXTJuliterImaginariaMandelbrot"
        '
        'TXTJuliterRealMandelbrot
        '
        resources.ApplyResources(Me.TXTJuliterRealMandelbrot, "TXTJuliterRealMandelbrot")
        Me.TXTJuliterRealMandelbrot.Name = "TXTJuliterRealMandelbrot"
        '
        'LBLRadioEscapeMandelbrot
        '
        resources.ApplyResources(Me.LBLRadioEscapeMandelbrot, "LBLRadioEscapeMandelbrot")
        Me.LBLRadioEscapeMandelbrot.Name = "LBLRadioEscapeMandelbrot"
        '
        'TXTRadioEscapeMandelbrot
        '
        resources.ApplyResources(Me.TXTRadioEscapeMandelbrot, "TXTRadioEscapeMandelbrot")
        Me.TXTRadioEscapeMandelbrot.Name = "TXTRadioEscapeMandelbrot"
        '
        'LBLExponenteMandelbrot
        '
        resources.ApplyResources(Me.LBLExponenteMandelbrot, "LBLExponenteMandelbrot")
        Me.LBLExponenteMandelbrot.Name = "LBLExponenteMandelbrot"
        '
        'TXTExponenteMandelbrot
        '
        resources.ApplyResources(Me.TXTExponenteMandelbrot, "TXTExponenteMandelbrot")
        Me.TXTExponenteMandelbrot.Name = "TXTExponenteMandelbrot"
        '
        'LBLI10
        '
        resources.ApplyResources(Me.LBLI10, "LBLI10")
        Me.LBLI10.Name = "LBLI10"
        '
        'TXTZImaginariaMandelbrot
        '
        resources.ApplyResources(Me.TXTZImaginariaMandelbrot, "TXTZImaginariaMandelbrot")
        Me.TXTZImaginariaMandelbrot.Name = "TXTZImaginariaMandelbrot"
        '
        'TXTZRealMandelbrot
        '
        resources.ApplyResources(Me.TXTZRealMandelbrot, "TXTZRealMandelbrot")
        Me.TXTZRealMandelbrot.Name = "TXTZRealMandelbrot"
        '
        'LBLZInicialMandelbrot
        '
        resources.ApplyResources(Me.LBLZInicialMandelbrot, "LBLZInicialMandelbrot")
        Me.LBLZInicialMandelbrot.Name = "LBLZInicialMandelbrot"
        '
        'LBLI01
        '
        resources.ApplyResources(Me.LBLI01, "LBLI01")
        Me.LBLI01.Name = "LBLI01"
        '
        'TXTCImaginariaMandelbrot
        '
        resources.ApplyResources(Me.TXTCImaginariaMandelbrot, "TXTCImaginariaMandelbrot")
        Me.TXTCImaginariaMandelbrot.Name = "TXTCImaginariaMandelbrot"
        '
        'TXTCRealMandelbrot
        '
        resources.ApplyResources(Me.TXTCRealMandelbrot, "TXTCRealMandelbrot")
        Me.TXTCRealMandelbrot.Name = "TXTCRealMandelbrot"
        '
        'CHKJuliaSet
        '
        resources.ApplyResources(Me.CHKJuliaSet, "CHKJuliaSet")
        Me.CHKJuliaSet.Name = "CHKJuliaSet"
        Me.CHKJuliaSet.UseVisualStyleBackColor = True
        '
        'PLineaV2Mandelbrot
        '
        resources.ApplyResources(Me.PLineaV2Mandelbrot, "PLineaV2Mandelbrot")
        Me.PLineaV2Mandelbrot.Name = "PLineaV2Mandelbrot"
        '
        'PLineaV1Mandelbrot
        '
        resources.ApplyResources(Me.PLineaV1Mandelbrot, "PLineaV1Mandelbrot")
        Me.PLineaV1Mandelbrot.Name = "PLineaV1Mandelbrot"
        '
        'TPPhoenix
        '
        Me.TPPhoenix.Controls.Add(Me.LBLPlanoPhoenix)
        Me.TPPhoenix.Controls.Add(Me.CBPlanoPhoenix)
        Me.TPPhoenix.Controls.Add(Me.CHKJuliterPhoenix)
        Me.TPPhoenix.Controls.Add(Me.HSBIteracionJuliterPhoenix)
        Me.TPPhoenix.Controls.Add(Me.LBLJuliterPhoenix)
        Me.TPPhoenix.Controls.Add(Me.LBLI20)
        Me.TPPhoenix.Controls.Add(Me.TXTJuliterImaginariaPhoenix)
        Me.TPPhoenix.Controls.Add(Me.TXTJuliterRealPhoenix)
        Me.TPPhoenix.Controls.Add(Me.PLineaV2Phoenix)
        Me.TPPhoenix.Controls.Add(Me.PLineaV1Phoenix)
        Me.TPPhoenix.Controls.Add(Me.LBLRadioEscapePhoenix)
        Me.TPPhoenix.Controls.Add(Me.TXTRadioEscapePhoenix)
        Me.TPPhoenix.Controls.Add(Me.LBLExponentePhoenix)
        Me.TPPhoenix.Controls.Add(Me.TXTExponentePhoenix)
        Me.TPPhoenix.Controls.Add(Me.LBLI11)
        Me.TPPhoenix.Controls.Add(Me.TXTZImaginariaPhoenix)
        Me.TPPhoenix.Controls.Add(Me.TXTZRealPhoenix)
        Me.TPPhoenix.Controls.Add(Me.LBLZInicialPhoenix)
        Me.TPPhoenix.Controls.Add(Me.TXTDImaginariaPhoenix)
        Me.TPPhoenix.Controls.Add(Me.TXTDRealPhoenix)
        Me.TPPhoenix.Controls.Add(Me.LBLDistorsion)
        Me.TPPhoenix.Controls.Add(Me.LBLI03)
        Me.TPPhoenix.Controls.Add(Me.LBLI02)
        Me.TPPhoenix.Controls.Add(Me.TXTCImaginariaPhoenix)
        Me.TPPhoenix.Controls.Add(Me.TXTCRealPhoenix)
        Me.TPPhoenix.Controls.Add(Me.CHKJuliaPhoenix)
        resources.ApplyResources(Me.TPPhoenix, "TPPhoenix")
        Me.TPPhoenix.Name = "TPPhoenix"
        Me.TPPhoenix.UseVisualStyleBackColor = True
        '
        'LBLPlanoPhoenix
        '
        resources.ApplyResources(Me.LBLPlanoPhoenix, "LBLPlanoPhoenix")
        Me.LBLPlanoPhoenix.Name = "LBLPlanoPhoenix"
        '
        'CBPlanoPhoenix
        '
        Me.CBPlanoPhoenix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoPhoenix.FormattingEnabled = True
        Me.CBPlanoPhoenix.Items.AddRange(New Object() {resources.GetString("CBPlanoPhoenix.Items"), resources.GetString("CBPlanoPhoenix.Items1"), resources.GetString("CBPlanoPhoenix.Items2")})
        resources.ApplyResources(Me.CBPlanoPhoenix, "CBPlanoPhoenix")
        Me.CBPlanoPhoenix.Name = "CBPlanoPhoenix"
        '
        'CHKJuliterPhoenix
        '
        resources.ApplyResources(Me.CHKJuliterPhoenix, "CHKJuliterPhoenix")
        Me.CHKJuliterPhoenix.Name = "CHKJuliterPhoenix"
        Me.CHKJuliterPhoenix.UseVisualStyleBackColor = True
        '
        'HSBIteracionJuliterPhoenix
        '
        resources.ApplyResources(Me.HSBIteracionJuliterPhoenix, "HSBIteracionJuliterPhoenix")
        Me.HSBIteracionJuliterPhoenix.Maximum = 256
        Me.HSBIteracionJuliterPhoenix.Minimum = 1
        Me.HSBIteracionJuliterPhoenix.Name = "HSBIteracionJuliterPhoenix"
        Me.HSBIteracionJuliterPhoenix.Value = 256
        '
        'LBLJuliterPhoenix
        '
        resources.ApplyResources(Me.LBLJuliterPhoenix, "LBLJuliterPhoenix")
        Me.LBLJuliterPhoenix.Name = "LBLJuliterPhoenix"
        '
        'LBLI20
        '
        resources.ApplyResources(Me.LBLI20, "LBLI20")
        Me.LBLI20.Name = "LBLI20"
        '
        'TXTJuliterImaginariaPhoenix
        '
        resources.ApplyResources(Me.TXTJuliterImaginariaPhoenix, "TXTJuliterImaginariaPhoenix")
        Me.TXTJuliterImaginariaPhoenix.Name = "TXTJuliterImaginariaPhoenix"
        '
        'TXTJuliterRealPhoenix
        '
        resources.ApplyResources(Me.TXTJuliterRealPhoenix, "TXTJuliterRealPhoenix")
        Me.TXTJuliterRealPhoenix.Name = "TXTJuliterRealPhoenix"
        '
        'PLineaV2Phoenix
        '
        resources.ApplyResources(Me.PLineaV2Phoenix, "PLineaV2Phoenix")
        Me.PLineaV2Phoenix.Name = "PLineaV2Phoenix"
        '
        'PLineaV1Phoenix
        '
        resources.ApplyResources(Me.PLineaV1Phoenix, "PLineaV1Phoenix")
        Me.PLineaV1Phoenix.Name = "PLineaV1Phoenix"
        '
        'LBLRadioEscapePhoenix
        '
        resources.ApplyResources(Me.LBLRadioEscapePhoenix, "LBLRadioEscapePhoenix")
        Me.LBLRadioEscapePhoenix.Name = "LBLRadioEscapePhoenix"
        '
        'TXTRadioEscapePhoenix
        '
        resources.ApplyResources(Me.TXTRadioEscapePhoenix, "TXTRadioEscapePhoenix")
        Me.TXTRadioEscapePhoenix.Name = "TXTRadioEscapePhoenix"
        '
        'LBLExponentePhoenix
        '
        resources.ApplyResources(Me.LBLExponentePhoenix, "LBLExponentePhoenix")
        Me.LBLExponentePhoenix.Name = "LBLExponentePhoenix"
        '
        'TXTExponentePhoenix
        '
        resources.ApplyResources(Me.TXTExponentePhoenix, "TXTExponentePhoenix")
        Me.TXTExponentePhoenix.Name = "TXTExponentePhoenix"
        '
        'LBLI11
        '
        resources.ApplyResources(Me.LBLI11, "LBLI11")
        Me.LBLI11.Name = "LBLI11"
        '
        'TXTZImaginariaPhoenix
        '
        resources.ApplyResources(Me.TXTZImaginariaPhoenix, "TXTZImaginariaPhoenix")
        Me.TXTZImaginariaPhoenix.Name = "TXTZImaginariaPhoenix"
        '
        'TXTZRealPhoenix
        '
        resources.ApplyResources(Me.TXTZRealPhoenix, "TXTZRealPhoenix")
        Me.TXTZRealPhoenix.Name = "TXTZRealPhoenix"
        '
        'LBLZInicialPhoenix
        '
        resources.ApplyResources(Me.LBLZInicialPhoenix, "LBLZInicialPhoenix")
        Me.LBLZInicialPhoenix.Name = "LBLZInicialPhoenix"
        '
        'TXTDImaginariaPhoenix
        '
        resources.ApplyResources(Me.TXTDImaginariaPhoenix, "TXTDImaginariaPhoenix")
        Me.TXTDImaginariaPhoenix.Name = "TXTDImaginariaPhoenix"
        '
        'TXTDRealPhoenix
        '
        resources.ApplyResources(Me.TXTDRealPhoenix, "TXTDRealPhoenix")
        Me.TXTDRealPhoenix.Name = "TXTDRealPhoenix"
        '
        'LBLDistorsion
        '
        resources.ApplyResources(Me.LBLDistorsion, "LBLDistorsion")
        Me.LBLDistorsion.Name = "LBLDistorsion"
        '
        'LBLI03
        '
        resources.ApplyResources(Me.LBLI03, "LBLI03")
        Me.LBLI03.Name = "LBLI03"
        '
        'LBLI02
        '
        resources.ApplyResources(Me.LBLI02, "LBLI02")
        Me.LBLI02.Name = "LBLI02"
        '
        'TXTCImaginariaPhoenix
        '
        resources.ApplyResources(Me.TXTCImaginariaPhoenix, "TXTCImaginariaPhoenix")
        Me.TXTCImaginariaPhoenix.Name = "TXTCImaginariaPhoenix"
        '
        'TXTCRealPhoenix
        '
        resources.ApplyResources(Me.TXTCRealPhoenix, "TXTCRealPhoenix")
        Me.TXTCRealPhoenix.Name = "TXTCRealPhoenix"
        '
        'CHKJuliaPhoenix
        '
        resources.ApplyResources(Me.CHKJuliaPhoenix, "CHKJuliaPhoenix")
        Me.CHKJuliaPhoenix.Checked = True
        Me.CHKJuliaPhoenix.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CHKJuliaPhoenix.Name = "CHKJuliaPhoenix"
        Me.CHKJuliaPhoenix.UseVisualStyleBackColor = True
        '
        'TPBurningShip
        '
        Me.TPBurningShip.Controls.Add(Me.LBLPlanoBShip)
        Me.TPBurningShip.Controls.Add(Me.CBPlanoBShip)
        Me.TPBurningShip.Controls.Add(Me.CHKJuliterBShip)
        Me.TPBurningShip.Controls.Add(Me.HSBIteracionJuliterBShip)
        Me.TPBurningShip.Controls.Add(Me.LBLJuliterBShip)
        Me.TPBurningShip.Controls.Add(Me.LBLI16)
        Me.TPBurningShip.Controls.Add(Me.TXTJuliterImaginariaBShip)
        Me.TPBurningShip.Controls.Add(Me.TXTJuliterRealBShip)
        Me.TPBurningShip.Controls.Add(Me.PLineaV2BShip)
        Me.TPBurningShip.Controls.Add(Me.PLineaV1BShip)
        Me.TPBurningShip.Controls.Add(Me.LBLRadioEscapeBShip)
        Me.TPBurningShip.Controls.Add(Me.TXTRadioEscapeBShip)
        Me.TPBurningShip.Controls.Add(Me.LBLExponenteBShip)
        Me.TPBurningShip.Controls.Add(Me.TXTExponenteBShip)
        Me.TPBurningShip.Controls.Add(Me.LBLI13)
        Me.TPBurningShip.Controls.Add(Me.TXTZImaginariaBShip)
        Me.TPBurningShip.Controls.Add(Me.TXTZRealBShip)
        Me.TPBurningShip.Controls.Add(Me.LBLZInicialBShip)
        Me.TPBurningShip.Controls.Add(Me.LBLI12)
        Me.TPBurningShip.Controls.Add(Me.TXTCImaginariaBShip)
        Me.TPBurningShip.Controls.Add(Me.TXTCRealBShip)
        Me.TPBurningShip.Controls.Add(Me.CHKJuliaBShip)
        resources.ApplyResources(Me.TPBurningShip, "TPBurningShip")
        Me.TPBurningShip.Name = "TPBurningShip"
        Me.TPBurningShip.UseVisualStyleBackColor = True
        '
        'LBLPlanoBShip
        '
        resources.ApplyResources(Me.LBLPlanoBShip, "LBLPlanoBShip")
        Me.LBLPlanoBShip.Name = "LBLPlanoBShip"
        '
        'CBPlanoBShip
        '
        Me.CBPlanoBShip.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoBShip.FormattingEnabled = True
        Me.CBPlanoBShip.Items.AddRange(New Object() {resources.GetString("CBPlanoBShip.Items"), resources.GetString("CBPlanoBShip.Items1"), resources.GetString("CBPlanoBShip.Items2")})
        resources.ApplyResources(Me.CBPlanoBShip, "CBPlanoBShip")
        Me.CBPlanoBShip.Name = "CBPlanoBShip"
        '
        'CHKJuliterBShip
        '
        resources.ApplyResources(Me.CHKJuliterBShip, "CHKJuliterBShip")
        Me.CHKJuliterBShip.Name = "CHKJuliterBShip"
        Me.CHKJuliterBShip.UseVisualStyleBackColor = True
        '
        'HSBIteracionJuliterBShip
        '
        resources.ApplyResources(Me.HSBIteracionJuliterBShip, "HSBIteracionJuliterBShip")
        Me.HSBIteracionJuliterBShip.Maximum = 256
        Me.HSBIteracionJuliterBShip.Minimum = 1
        Me.HSBIteracionJuliterBShip.Name = "HSBIteracionJuliterBShip"
        Me.HSBIteracionJuliterBShip.Value = 256
        '
        'LBLJuliterBShip
        '
        resources.ApplyResources(Me.LBLJuliterBShip, "LBLJuliterBShip")
        Me.LBLJuliterBShip.Name = "LBLJuliterBShip"
        '
        'LBLI16
        '
        resources.ApplyResources(Me.LBLI16, "LBLI16")
        Me.LBLI16.Name = "LBLI16"
        '
        'TXTJuliterImaginariaBShip
        '
        resources.ApplyResources(Me.TXTJuliterImaginariaBShip, "TXTJuliterImaginariaBShip")
        Me.TXTJuliterImaginariaBShip.Name = "TXTJuliterImaginariaBShip"
        '
        'TXTJuliterRealBShip
        '
        resources.ApplyResources(Me.TXTJuliterRealBShip, "TXTJuliterRealBShip")
        Me.TXTJuliterRealBShip.Name = "TXTJuliterRealBShip"
        '
        'PLineaV2BShip
        '
        resources.ApplyResources(Me.PLineaV2BShip, "PLineaV2BShip")
        Me.PLineaV2BShip.Name = "PLineaV2BShip"
        '
        'PLineaV1BShip
        '
        resources.ApplyResources(Me.PLineaV1BShip, "PLineaV1BShip")
        Me.PLineaV1BShip.Name = "PLineaV1BShip"
        '
        'LBLRadioEscapeBShip
        '
        resources.ApplyResources(Me.LBLRadioEscapeBShip, "LBLRadioEscapeBShip")
        Me.LBLRadioEscapeBShip.Name = "LBLRadioEscapeBShip"
        '
        'TXTRadioEscapeBShip
        '
        resources.ApplyResources(Me.TXTRadioEscapeBShip, "TXTRadioEscapeBShip")
        Me.TXTRadioEscapeBShip.Name = "TXTRadioEscapeBShip"
        '
        'LBLExponenteBShip
        '
        resources.ApplyResources(Me.LBLExponenteBShip, "LBLExponenteBShip")
        Me.LBLExponenteBShip.Name = "LBLExponenteBShip"
        '
        'TXTExponenteBShip
        '
        resources.ApplyResources(Me.TXTExponenteBShip, "TXTExponenteBShip")
        Me.TXTExponenteBShip.Name = "TXTExponenteBShip"
        '
        'LBLI13
        '
        resources.ApplyResources(Me.LBLI13, "LBLI13")
        Me.LBLI13.Name = "LBLI13"
        '
        'TXTZImaginariaBShip
        '
        resources.ApplyResources(Me.TXTZImaginariaBShip, "TXTZImaginariaBShip")
        Me.TXTZImaginariaBShip.Name = "TXTZImaginariaBShip"
        '
        'TXTZRealBShip
        '
        resources.ApplyResources(Me.TXTZRealBShip, "TXTZRealBShip")
        Me.TXTZRealBShip.Name = "TXTZRealBShip"
        '
        'LBLZInicialBShip
        '
        resources.ApplyResources(Me.LBLZInicialBShip, "LBLZInicialBShip")
        Me.LBLZInicialBShip.Name = "LBLZInicialBShip"
        '
        'LBLI12
        '
        resources.ApplyResources(Me.LBLI12, "LBLI12")
        Me.LBLI12.Name = "LBLI12"
        '
        'TXTCImaginariaBShip
        '
        resources.ApplyResources(Me.TXTCImaginariaBShip, "TXTCImaginariaBShip")
        Me.TXTCImaginariaBShip.Name = "TXTCImaginariaBShip"
        '
        'TXTCRealBShip
        '
        resources.ApplyResources(Me.TXTCRealBShip, "TXTCRealBShip")
        Me.TXTCRealBShip.Name = "TXTCRealBShip"
        '
        'CHKJuliaBShip
        '
        resources.ApplyResources(Me.CHKJuliaBShip, "CHKJuliaBShip")
        Me.CHKJuliaBShip.Name = "CHKJuliaBShip"
        Me.CHKJuliaBShip.UseVisualStyleBackColor = True
        '
        'TPLambda
        '
        Me.TPLambda.Controls.Add(Me.LBLPlanoLambda)
        Me.TPLambda.Controls.Add(Me.CBPlanoLambda)
        Me.TPLambda.Controls.Add(Me.CHKJuliterLambda)
        Me.TPLambda.Controls.Add(Me.HSBIteracionJuliterLambda)
        Me.TPLambda.Controls.Add(Me.LBLJuliterLambda)
        Me.TPLambda.Controls.Add(Me.LBLI17)
        Me.TPLambda.Controls.Add(Me.TXTJuliterImaginariaLambda)
        Me.TPLambda.Controls.Add(Me.TXTJuliterRealLambda)
        Me.TPLambda.Controls.Add(Me.PLineaV2Lambda)
        Me.TPLambda.Controls.Add(Me.PLineaV1Lambda)
        Me.TPLambda.Controls.Add(Me.LBLI30)
        Me.TPLambda.Controls.Add(Me.TXTZImaginariaLambda)
        Me.TPLambda.Controls.Add(Me.TXTZRealLambda)
        Me.TPLambda.Controls.Add(Me.LBLZInicialLambda)
        Me.TPLambda.Controls.Add(Me.LBLRadioEscapeLambda)
        Me.TPLambda.Controls.Add(Me.TXTRadioEscapeLambda)
        Me.TPLambda.Controls.Add(Me.LBLExponenteLambda)
        Me.TPLambda.Controls.Add(Me.TXTExponenteLambda)
        Me.TPLambda.Controls.Add(Me.LBLI29)
        Me.TPLambda.Controls.Add(Me.TXTCImaginariaLambda)
        Me.TPLambda.Controls.Add(Me.TXTCRealLambda)
        Me.TPLambda.Controls.Add(Me.CHKJuliaLambda)
        resources.ApplyResources(Me.TPLambda, "TPLambda")
        Me.TPLambda.Name = "TPLambda"
        Me.TPLambda.UseVisualStyleBackColor = True
        '
        'LBLPlanoLambda
        '
        resources.ApplyResources(Me.LBLPlanoLambda, "LBLPlanoLambda")
        Me.LBLPlanoLambda.Name = "LBLPlanoLambda"
        '
        'CBPlanoLambda
        '
        Me.CBPlanoLambda.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoLambda.FormattingEnabled = True
        Me.CBPlanoLambda.Items.AddRange(New Object() {resources.GetString("CBPlanoLambda.Items"), resources.GetString("CBPlanoLambda.Items1"), resources.GetString("CBPlanoLambda.Items2")})
        resources.ApplyResources(Me.CBPlanoLambda, "CBPlanoLambda")
        Me.CBPlanoLambda.Name = "CBPlanoLambda"
        '
        'CHKJuliterLambda
        '
        resources.ApplyResources(Me.CHKJuliterLambda, "CHKJuliterLambda")
        Me.CHKJuliterLambda.Name = "CHKJuliterLambda"
        Me.CHKJuliterLambda.UseVisualStyleBackColor = True
        '
        'HSBIteracionJuliterLambda
        '
        resources.ApplyResources(Me.HSBIteracionJuliterLambda, "HSBIteracionJuliterLambda")
        Me.HSBIteracionJuliterLambda.Maximum = 256
        Me.HSBIteracionJuliterLambda.Minimum = 1
        Me.HSBIteracionJuliterLambda.Name = "HSBIteracionJuliterLambda"
        Me.HSBIteracionJuliterLambda.Value = 256
        '
        'LBLJuliterLambda
        '
        resources.ApplyResources(Me.LBLJuliterLambda, "LBLJuliterLambda")
        Me.LBLJuliterLambda.Name = "LBLJuliterLambda"
        '
        'LBLI17
        '
        resources.ApplyResources(Me.LBLI17, "LBLI17")
        Me.LBLI17.Name = "LBLI17"
        '
        'TXTJuliterImaginariaLambda
        '
        resources.ApplyResources(Me.TXTJuliterImaginariaLambda, "TXTJuliterImaginariaLambda")
        Me.TXTJuliterImaginariaLambda.Name = "TXTJuliterImaginariaLambda"
        '
        'TXTJuliterRealLambda
        '
        resources.ApplyResources(Me.TXTJuliterRealLambda, "TXTJuliterRealLambda")
        Me.TXTJuliterRealLambda.Name = "TXTJuliterRealLambda"
        '
        'PLineaV2Lambda
        '
        resources.ApplyResources(Me.PLineaV2Lambda, "PLineaV2Lambda")
        Me.PLineaV2Lambda.Name = "PLineaV2Lambda"
        '
        'PLineaV1Lambda
        '
        resources.ApplyResources(Me.PLineaV1Lambda, "PLineaV1Lambda")
        Me.PLineaV1Lambda.Name = "PLineaV1Lambda"
        '
        'LBLI30
        '
        resources.ApplyResources(Me.LBLI30, "LBLI30")
        Me.LBLI30.Name = "LBLI30"
        '
        'TXTZImaginariaLambda
        '
        resources.ApplyResources(Me.TXTZImaginariaLambda, "TXTZImaginariaLambda")
        Me.TXTZImaginariaLambda.Name = "TXTZImaginariaLambda"
        '
        'TXTZRealLambda
        '
        resources.ApplyResources(Me.TXTZRealLambda, "TXTZRealLambda")
        Me.TXTZRealLambda.Name = "TXTZRealLambda"
        '
        'LBLZInicialLambda
        '
        resources.ApplyResources(Me.LBLZInicialLambda, "LBLZInicialLambda")
        Me.LBLZInicialLambda.Name = "LBLZInicialLambda"
        '
        'LBLRadioEscapeLambda
        '
        resources.ApplyResources(Me.LBLRadioEscapeLambda, "LBLRadioEscapeLambda")
        Me.LBLRadioEscapeLambda.Name = "LBLRadioEscapeLambda"
        '
        'TXTRadioEscapeLambda
        '
        resources.ApplyResources(Me.TXTRadioEscapeLambda, "TXTRadioEscapeLambda")
        Me.TXTRadioEscapeLambda.Name = "TXTRadioEscapeLambda"
        '
        'LBLExponenteLambda
        '
        resources.ApplyResources(Me.LBLExponenteLambda, "LBLExponenteLambda")
        Me.LBLExponenteLambda.Name = "LBLExponenteLambda"
        '
        'TXTExponenteLambda
        '
        resources.ApplyResources(Me.TXTExponenteLambda, "TXTExponenteLambda")
        Me.TXTExponenteLambda.Name = "TXTExponenteLambda"
        '
        'LBLI29
        '
        resources.ApplyResources(Me.LBLI29, "LBLI29")
        Me.LBLI29.Name = "LBLI29"
        '
        'TXTCImaginariaLambda
        '
        resources.ApplyResources(Me.TXTCImaginariaLambda, "TXTCImaginariaLambda")
        Me.TXTCImaginariaLambda.Name = "TXTCImaginariaLambda"
        '
        'TXTCRealLambda
        '
        resources.ApplyResources(Me.TXTCRealLambda, "TXTCRealLambda")
        Me.TXTCRealLambda.Name = "TXTCRealLambda"
        '
        'CHKJuliaLambda
        '
        resources.ApplyResources(Me.CHKJuliaLambda, "CHKJuliaLambda")
        Me.CHKJuliaLambda.Name = "CHKJuliaLambda"
        Me.CHKJuliaLambda.UseVisualStyleBackColor = True
        '
        'TPMagnet
        '
        Me.TPMagnet.Controls.Add(Me.LBLPlanoMagnet)
        Me.TPMagnet.Controls.Add(Me.CBPlanoMagnet)
        Me.TPMagnet.Controls.Add(Me.CHKJuliterMagnet)
        Me.TPMagnet.Controls.Add(Me.HSBIteracionJuliterMagnet)
        Me.TPMagnet.Controls.Add(Me.LBLJuliterMagnet)
        Me.TPMagnet.Controls.Add(Me.LBLI21)
        Me.TPMagnet.Controls.Add(Me.TXTJuliterImaginariaMagnet)
        Me.TPMagnet.Controls.Add(Me.TXTJuliterRealMagnet)
        Me.TPMagnet.Controls.Add(Me.PLineaV2Magnet)
        Me.TPMagnet.Controls.Add(Me.PLineaV1Magnet)
        Me.TPMagnet.Controls.Add(Me.LBLToleranciaMagnet)
        Me.TPMagnet.Controls.Add(Me.TXTToleranciaMagnet)
        Me.TPMagnet.Controls.Add(Me.CBTipoMagnet)
        Me.TPMagnet.Controls.Add(Me.LBLTipoMagnet)
        Me.TPMagnet.Controls.Add(Me.LBLRadioEscapeMagnet)
        Me.TPMagnet.Controls.Add(Me.TXTRadioEscapeMagnet)
        Me.TPMagnet.Controls.Add(Me.LBLExponenteMagnet)
        Me.TPMagnet.Controls.Add(Me.TXTExponenteMagnet)
        Me.TPMagnet.Controls.Add(Me.LBLI27)
        Me.TPMagnet.Controls.Add(Me.TXTZImaginariaMagnet)
        Me.TPMagnet.Controls.Add(Me.TXTZRealMagnet)
        Me.TPMagnet.Controls.Add(Me.LBLZInicialMagnet)
        Me.TPMagnet.Controls.Add(Me.LBLI26)
        Me.TPMagnet.Controls.Add(Me.TXTCImaginariaMagnet)
        Me.TPMagnet.Controls.Add(Me.TXTCRealMagnet)
        Me.TPMagnet.Controls.Add(Me.CHKJuliaMagnet)
        resources.ApplyResources(Me.TPMagnet, "TPMagnet")
        Me.TPMagnet.Name = "TPMagnet"
        Me.TPMagnet.UseVisualStyleBackColor = True
        '
        'LBLPlanoMagnet
        '
        resources.ApplyResources(Me.LBLPlanoMagnet, "LBLPlanoMagnet")
        Me.LBLPlanoMagnet.Name = "LBLPlanoMagnet"
        '
        'CBPlanoMagnet
        '
        Me.CBPlanoMagnet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoMagnet.FormattingEnabled = True
        Me.CBPlanoMagnet.Items.AddRange(New Object() {resources.GetString("CBPlanoMagnet.Items"), resources.GetString("CBPlanoMagnet.Items1"), resources.GetString("CBPlanoMagnet.Items2")})
        resources.ApplyResources(Me.CBPlanoMagnet, "CBPlanoMagnet")
        Me.CBPlanoMagnet.Name = "CBPlanoMagnet"
        '
        'CHKJuliterMagnet
        '
        resources.ApplyResources(Me.CHKJuliterMagnet, "CHKJuliterMagnet")
        Me.CHKJuliterMagnet.Name = "CHKJuliterMagnet"
        Me.CHKJuliterMagnet.UseVisualStyleBackColor = True
        '
        'HSBIteracionJuliterMagnet
        '
        resources.ApplyResources(Me.HSBIteracionJuliterMagnet, "HSBIteracionJuliterMagnet")
        Me.HSBIteracionJuliterMagnet.Maximum = 256
        Me.HSBIteracionJuliterMagnet.Minimum = 1
        Me.HSBIteracionJuliterMagnet.Name = "HSBIteracionJuliterMagnet"
        Me.HSBIteracionJuliterMagnet.Value = 256
        '
        'LBLJuliterMagnet
        '
        resources.ApplyResources(Me.LBLJuliterMagnet, "LBLJuliterMagnet")
        Me.LBLJuliterMagnet.Name = "LBLJuliterMagnet"
        '
        'LBLI21
        '
        resources.ApplyResources(Me.LBLI21, "LBLI21")
        Me.LBLI21.Name = "LBLI21"
        '
        'TXTJuliterImaginariaMagnet
        '
        resources.ApplyResources(Me.TXTJuliterImaginariaMagnet, "TXTJuliterImaginariaMagnet")
        Me.TXTJuliterImaginariaMagnet.Name = "TXTJuliterImaginariaMagnet"
        '
        'TXTJuliterRealMagnet
        '
        resources.ApplyResources(Me.TXTJuliterRealMagnet, "TXTJuliterRealMagnet")
        Me.TXTJuliterRealMagnet.Name = "TXTJuliterRealMagnet"
        '
        'PLineaV2Magnet
        '
        resources.ApplyResources(Me.PLineaV2Magnet, "PLineaV2Magnet")
        Me.PLineaV2Magnet.Name = "PLineaV2Magnet"
        '
        'PLineaV1Magnet
        '
        resources.ApplyResources(Me.PLineaV1Magnet, "PLineaV1Magnet")
        Me.PLineaV1Magnet.Name = "PLineaV1Magnet"
        '
        'LBLToleranciaMagnet
        '
        resources.ApplyResources(Me.LBLToleranciaMagnet, "LBLToleranciaMagnet")
        Me.LBLToleranciaMagnet.Name = "LBLToleranciaMagnet"
        '
        'TXTToleranciaMagnet
        '
        resources.ApplyResources(Me.TXTToleranciaMagnet, "TXTToleranciaMagnet")
        Me.TXTToleranciaMagnet.Name = "TXTToleranciaMagnet"
        '
        'CBTipoMagnet
        '
        Me.CBTipoMagnet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoMagnet.FormattingEnabled = True
        Me.CBTipoMagnet.Items.AddRange(New Object() {resources.GetString("CBTipoMagnet.Items"), resources.GetString("CBTipoMagnet.Items1")})
        resources.ApplyResources(Me.CBTipoMagnet, "CBTipoMagnet")
        Me.CBTipoMagnet.Name = "CBTipoMagnet"
        '
        'LBLTipoMagnet
        '
        resources.ApplyResources(Me.LBLTipoMagnet, "LBLTipoMagnet")
        Me.LBLTipoMagnet.Name = "LBLTipoMagnet"
        '
        'LBLRadioEscapeMagnet
        '
        resources.ApplyResources(Me.LBLRadioEscapeMagnet, "LBLRadioEscapeMagnet")
        Me.LBLRadioEscapeMagnet.Name = "LBLRadioEscapeMagnet"
        '
        'TXTRadioEscapeMagnet
        '
        resources.ApplyResources(Me.TXTRadioEscapeMagnet, "TXTRadioEscapeMagnet")
        Me.TXTRadioEscapeMagnet.Name = "TXTRadioEscapeMagnet"
        '
        'LBLExponenteMagnet
        '
        resources.ApplyResources(Me.LBLExponenteMagnet, "LBLExponenteMagnet")
        Me.LBLExponenteMagnet.Name = "LBLExponenteMagnet"
        '
        'TXTExponenteMagnet
        '
        resources.ApplyResources(Me.TXTExponenteMagnet, "TXTExponenteMagnet")
        Me.TXTExponenteMagnet.Name = "TXTExponenteMagnet"
        '
        'LBLI27
        '
        resources.ApplyResources(Me.LBLI27, "LBLI27")
        Me.LBLI27.Name = "LBLI27"
        '
        'TXTZImaginariaMagnet
        '
        resources.ApplyResources(Me.TXTZImaginariaMagnet, "TXTZImaginariaMagnet")
        Me.TXTZImaginariaMagnet.Name = "TXTZImaginariaMagnet"
        '
        'TXTZRealMagnet
        '
        resources.ApplyResources(Me.TXTZRealMagnet, "TXTZRealMagnet")
        Me.TXTZRealMagnet.Name = "TXTZRealMagnet"
        '
        'LBLZInicialMagnet
        '
        resources.ApplyResources(Me.LBLZInicialMagnet, "LBLZInicialMagnet")
        Me.LBLZInicialMagnet.Name = "LBLZInicialMagnet"
        '
        'LBLI26
        '
        resources.ApplyResources(Me.LBLI26, "LBLI26")
        Me.LBLI26.Name = "LBLI26"
        '
        'TXTCImaginariaMagnet
        '
        resources.ApplyResources(Me.TXTCImaginariaMagnet, "TXTCImaginariaMagnet")
        Me.TXTCImaginariaMagnet.Name = "TXTCImaginariaMagnet"
        '
        'TXTCRealMagnet
        '
        resources.ApplyResources(Me.TXTCRealMagnet, "TXTCRealMagnet")
        Me.TXTCRealMagnet.Name = "TXTCRealMagnet"
        '
        'CHKJuliaMagnet
        '
        resources.ApplyResources(Me.CHKJuliaMagnet, "CHKJuliaMagnet")
        Me.CHKJuliaMagnet.Name = "CHKJuliaMagnet"
        Me.CHKJuliaMagnet.UseVisualStyleBackColor = True
        '
        'TPSpider
        '
        Me.TPSpider.Controls.Add(Me.LBLPlanoSpider)
        Me.TPSpider.Controls.Add(Me.CBPlanoSpider)
        Me.TPSpider.Controls.Add(Me.CHKJuliterSpider)
        Me.TPSpider.Controls.Add(Me.HSBIteracionJuliterSpider)
        Me.TPSpider.Controls.Add(Me.LBLJuliterSpider)
        Me.TPSpider.Controls.Add(Me.LBLI18)
        Me.TPSpider.Controls.Add(Me.TXTJuliterImaginariaSpider)
        Me.TPSpider.Controls.Add(Me.TXTJuliterRealSpider)
        Me.TPSpider.Controls.Add(Me.PLineaV2Spider)
        Me.TPSpider.Controls.Add(Me.PLineaV1Spider)
        Me.TPSpider.Controls.Add(Me.LBLRadioEscapeSpider)
        Me.TPSpider.Controls.Add(Me.TXTRadioEscapeSpider)
        Me.TPSpider.Controls.Add(Me.LBLExponenteSpider)
        Me.TPSpider.Controls.Add(Me.TXTExponenteSpider)
        Me.TPSpider.Controls.Add(Me.LBLI25)
        Me.TPSpider.Controls.Add(Me.TXTCImaginariaSpider)
        Me.TPSpider.Controls.Add(Me.TXTCRealSpider)
        Me.TPSpider.Controls.Add(Me.CHKJuliaSpider)
        resources.ApplyResources(Me.TPSpider, "TPSpider")
        Me.TPSpider.Name = "TPSpider"
        Me.TPSpider.UseVisualStyleBackColor = True
        '
        'LBLPlanoSpider
        '
        resources.ApplyResources(Me.LBLPlanoSpider, "LBLPlanoSpider")
        Me.LBLPlanoSpider.Name = "LBLPlanoSpider"
        '
        'CBPlanoSpider
        '
        Me.CBPlanoSpider.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoSpider.FormattingEnabled = True
        Me.CBPlanoSpider.Items.AddRange(New Object() {resources.GetString("CBPlanoSpider.Items"), resources.GetString("CBPlanoSpider.Items1"), resources.GetString("CBPlanoSpider.Items2")})
        resources.ApplyResources(Me.CBPlanoSpider, "CBPlanoSpider")
        Me.CBPlanoSpider.Name = "CBPlanoSpider"
        '
        'CHKJuliterSpider
        '
        resources.ApplyResources(Me.CHKJuliterSpider, "CHKJuliterSpider")
        Me.CHKJuliterSpider.Name = "CHKJuliterSpider"
        Me.CHKJuliterSpider.UseVisualStyleBackColor = True
        '
        'HSBIteracionJuliterSpider
        '
        resources.ApplyResources(Me.HSBIteracionJuliterSpider, "HSBIteracionJuliterSpider")
        Me.HSBIteracionJuliterSpider.Maximum = 256
        Me.HSBIteracionJuliterSpider.Minimum = 1
        Me.HSBIteracionJuliterSpider.Name = "HSBIteracionJuliterSpider"
        Me.HSBIteracionJuliterSpider.Value = 256
        '
        'LBLJuliterSpider
        '
        resources.ApplyResources(Me.LBLJuliterSpider, "LBLJuliterSpider")
        Me.LBLJuliterSpider.Name = "LBLJuliterSpider"
        '
        'LBLI18
        '
        resources.ApplyResources(Me.LBLI18, "LBLI18")
        Me.LBLI18.Name = "LBLI18"
        '
        'TXTJuliterImaginariaSpider
        '
        resources.ApplyResources(Me.TXTJuliterImaginariaSpider, "TXTJuliterImaginariaSpider")
        Me.TXTJuliterImaginariaSpider.Name = "TXTJuliterImaginariaSpider"
        '
        'TXTJuliterRealSpider
        '
        resources.ApplyResources(Me.TXTJuliterRealSpider, "TXTJuliterRealSpider")
        Me.TXTJuliterRealSpider.Name = "TXTJuliterRealSpider"
        '
        'PLineaV2Spider
        '
        resources.ApplyResources(Me.PLineaV2Spider, "PLineaV2Spider")
        Me.PLineaV2Spider.Name = "PLineaV2Spider"
        '
        'PLineaV1Spider
        '
        resources.ApplyResources(Me.PLineaV1Spider, "PLineaV1Spider")
        Me.PLineaV1Spider.Name = "PLineaV1Spider"
        '
        'LBLRadioEscapeSpider
        '
        resources.ApplyResources(Me.LBLRadioEscapeSpider, "LBLRadioEscapeSpider")
        Me.LBLRadioEscapeSpider.Name = "LBLRadioEscapeSpider"
        '
        'TXTRadioEscapeSpider
        '
        resources.ApplyResources(Me.TXTRadioEscapeSpider, "TXTRadioEscapeSpider")
        Me.TXTRadioEscapeSpider.Name = "TXTRadioEscapeSpider"
        '
        'LBLExponenteSpider
        '
        resources.ApplyResources(Me.LBLExponenteSpider, "LBLExponenteSpider")
        Me.LBLExponenteSpider.Name = "LBLExponenteSpider"
        '
        'TXTExponenteSpider
        '
        resources.ApplyResources(Me.TXTExponenteSpider, "TXTExponenteSpider")
        Me.TXTExponenteSpider.Name = "TXTExponenteSpider"
        '
        'LBLI25
        '
        resources.ApplyResources(Me.LBLI25, "LBLI25")
        Me.LBLI25.Name = "LBLI25"
        '
        'TXTCImaginariaSpider
        '
        resources.ApplyResources(Me.TXTCImaginariaSpider, "TXTCImaginariaSpider")
        Me.TXTCImaginariaSpider.Name = "TXTCImaginariaSpider"
        '
        'TXTCRealSpider
        '
        resources.ApplyResources(Me.TXTCRealSpider, "TXTCRealSpider")
        Me.TXTCRealSpider.Name = "TXTCRealSpider"
        '
        'CHKJuliaSpider
        '
        resources.ApplyResources(Me.CHKJuliaSpider, "CHKJuliaSpider")
        Me.CHKJuliaSpider.Name = "CHKJuliaSpider"
        Me.CHKJuliaSpider.UseVisualStyleBackColor = True
        '
        'TPManowar
        '
        Me.TPManowar.Controls.Add(Me.LBLPlanoManowar)
        Me.TPManowar.Controls.Add(Me.CBPlanoManowar)
        Me.TPManowar.Controls.Add(Me.CHKJuliterManowar)
        Me.TPManowar.Controls.Add(Me.HSBIteracionJuliterManowar)
        Me.TPManowar.Controls.Add(Me.LBLJuliterManowar)
        Me.TPManowar.Controls.Add(Me.LBLI19)
        Me.TPManowar.Controls.Add(Me.TXTJuliterImaginariaManowar)
        Me.TPManowar.Controls.Add(Me.TXTJuliterRealManowar)
        Me.TPManowar.Controls.Add(Me.PLineaV2Manowar)
        Me.TPManowar.Controls.Add(Me.PLineaV1Manowar)
        Me.TPManowar.Controls.Add(Me.LBLRadioEscapeManowar)
        Me.TPManowar.Controls.Add(Me.TXTRadioEscapeManowar)
        Me.TPManowar.Controls.Add(Me.LBLExponenteManowar)
        Me.TPManowar.Controls.Add(Me.TXTExponenteManowar)
        Me.TPManowar.Controls.Add(Me.LBLI24)
        Me.TPManowar.Controls.Add(Me.TXTCImaginariaManowar)
        Me.TPManowar.Controls.Add(Me.TXTCRealManowar)
        Me.TPManowar.Controls.Add(Me.CHKJuliaManowar)
        resources.ApplyResources(Me.TPManowar, "TPManowar")
        Me.TPManowar.Name = "TPManowar"
        Me.TPManowar.UseVisualStyleBackColor = True
        '
        'LBLPlanoManowar
        '
        resources.ApplyResources(Me.LBLPlanoManowar, "LBLPlanoManowar")
        Me.LBLPlanoManowar.Name = "LBLPlanoManowar"
        '
        'CBPlanoManowar
        '
        Me.CBPlanoManowar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoManowar.FormattingEnabled = True
        Me.CBPlanoManowar.Items.AddRange(New Object() {resources.GetString("CBPlanoManowar.Items"), resources.GetString("CBPlanoManowar.Items1"), resources.GetString("CBPlanoManowar.Items2")})
        resources.ApplyResources(Me.CBPlanoManowar, "CBPlanoManowar")
        Me.CBPlanoManowar.Name = "CBPlanoManowar"
        '
        'CHKJuliterManowar
        '
        resources.ApplyResources(Me.CHKJuliterManowar, "CHKJuliterManowar")
        Me.CHKJuliterManowar.Name = "CHKJuliterManowar"
        Me.CHKJuliterManowar.UseVisualStyleBackColor = True
        '
        'HSBIteracionJuliterManowar
        '
        resources.ApplyResources(Me.HSBIteracionJuliterManowar, "HSBIteracionJuliterManowar")
        Me.HSBIteracionJuliterManowar.Maximum = 256
        Me.HSBIteracionJuliterManowar.Minimum = 1
        Me.HSBIteracionJuliterManowar.Name = "HSBIteracionJuliterManowar"
        Me.HSBIteracionJuliterManowar.Value = 256
        '
        'LBLJuliterManowar
        '
        resources.ApplyResources(Me.LBLJuliterManowar, "LBLJuliterManowar")
        Me.LBLJuliterManowar.Name = "LBLJuliterManowar"
        '
        'LBLI19
        '
        resources.ApplyResources(Me.LBLI19, "LBLI19")
        Me.LBLI19.Name = "LBLI19"
        '
        'TXTJuliterImaginariaManowar
        '
        resources.ApplyResources(Me.TXTJuliterImaginariaManowar, "TXTJuliterImaginariaManowar")
        Me.TXTJuliterImaginariaManowar.Name = "TXTJuliterImaginariaManowar"
        '
        'TXTJuliterRealManowar
        '
        resources.ApplyResources(Me.TXTJuliterRealManowar, "TXTJuliterRealManowar")
        Me.TXTJuliterRealManowar.Name = "TXTJuliterRealManowar"
        '
        'PLineaV2Manowar
        '
        resources.ApplyResources(Me.PLineaV2Manowar, "PLineaV2Manowar")
        Me.PLineaV2Manowar.Name = "PLineaV2Manowar"
        '
        'PLineaV1Manowar
        '
        resources.ApplyResources(Me.PLineaV1Manowar, "PLineaV1Manowar")
        Me.PLineaV1Manowar.Name = "PLineaV1Manowar"
        '
        'LBLRadioEscapeManowar
        '
        resources.ApplyResources(Me.LBLRadioEscapeManowar, "LBLRadioEscapeManowar")
        Me.LBLRadioEscapeManowar.Name = "LBLRadioEscapeManowar"
        '
        'TXTRadioEscapeManowar
        '
        resources.ApplyResources(Me.TXTRadioEscapeManowar, "TXTRadioEscapeManowar")
        Me.TXTRadioEscapeManowar.Name = "TXTRadioEscapeManowar"
        '
        'LBLExponenteManowar
        '
        resources.ApplyResources(Me.LBLExponenteManowar, "LBLExponenteManowar")
        Me.LBLExponenteManowar.Name = "LBLExponenteManowar"
        '
        'TXTExponenteManowar
        '
        resources.ApplyResources(Me.TXTExponenteManowar, "TXTExponenteManowar")
        Me.TXTExponenteManowar.Name = "TXTExponenteManowar"
        '
        'LBLI24
        '
        resources.ApplyResources(Me.LBLI24, "LBLI24")
        Me.LBLI24.Name = "LBLI24"
        '
        'TXTCImaginariaManowar
        '
        resources.ApplyResources(Me.TXTCImaginariaManowar, "TXTCImaginariaManowar")
        Me.TXTCImaginariaManowar.Name = "TXTCImaginariaManowar"
        '
        'TXTCRealManowar
        '
        resources.ApplyResources(Me.TXTCRealManowar, "TXTCRealManowar")
        Me.TXTCRealManowar.Name = "TXTCRealManowar"
        '
        'CHKJuliaManowar
        '
        resources.ApplyResources(Me.CHKJuliaManowar, "CHKJuliaManowar")
        Me.CHKJuliaManowar.Name = "CHKJuliaManowar"
        Me.CHKJuliaManowar.UseVisualStyleBackColor = True
        '
        'TPNova
        '
        Me.TPNova.Controls.Add(Me.LBLPlanoNova)
        Me.TPNova.Controls.Add(Me.CBPlanoNova)
        Me.TPNova.Controls.Add(Me.CHKJuliterNova)
        Me.TPNova.Controls.Add(Me.HSBIteracionJuliterNova)
        Me.TPNova.Controls.Add(Me.LBLJuliterNova)
        Me.TPNova.Controls.Add(Me.LBLI22)
        Me.TPNova.Controls.Add(Me.TXTJuliterImaginariaNova)
        Me.TPNova.Controls.Add(Me.TXTJuliterRealNova)
        Me.TPNova.Controls.Add(Me.PLineaV2Nova)
        Me.TPNova.Controls.Add(Me.PLineaV1Nova)
        Me.TPNova.Controls.Add(Me.LBLToleranciaNova)
        Me.TPNova.Controls.Add(Me.TXTToleranciaNova)
        Me.TPNova.Controls.Add(Me.LBLExponenteNova)
        Me.TPNova.Controls.Add(Me.TXTExponenteNova)
        Me.TPNova.Controls.Add(Me.CBMetodoIRF)
        Me.TPNova.Controls.Add(Me.LBLI07)
        Me.TPNova.Controls.Add(Me.LBLMetodoIRF)
        Me.TPNova.Controls.Add(Me.TXTRImaginariaNova)
        Me.TPNova.Controls.Add(Me.TXTRRealNova)
        Me.TPNova.Controls.Add(Me.LBLRelajacion01)
        Me.TPNova.Controls.Add(Me.LBLI05)
        Me.TPNova.Controls.Add(Me.TXTZImaginariaNova)
        Me.TPNova.Controls.Add(Me.TXTZRealNova)
        Me.TPNova.Controls.Add(Me.LBLZInicialNova)
        Me.TPNova.Controls.Add(Me.LBLI04)
        Me.TPNova.Controls.Add(Me.TXTCImaginariaNova)
        Me.TPNova.Controls.Add(Me.TXTCRealNova)
        Me.TPNova.Controls.Add(Me.CHKJuliaNova)
        resources.ApplyResources(Me.TPNova, "TPNova")
        Me.TPNova.Name = "TPNova"
        Me.TPNova.UseVisualStyleBackColor = True
        '
        'LBLPlanoNova
        '
        resources.ApplyResources(Me.LBLPlanoNova, "LBLPlanoNova")
        Me.LBLPlanoNova.Name = "LBLPlanoNova"
        '
        'CBPlanoNova
        '
        Me.CBPlanoNova.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoNova.FormattingEnabled = True
        Me.CBPlanoNova.Items.AddRange(New Object() {resources.GetString("CBPlanoNova.Items"), resources.GetString("CBPlanoNova.Items1"), resources.GetString("CBPlanoNova.Items2")})
        resources.ApplyResources(Me.CBPlanoNova, "CBPlanoNova")
        Me.CBPlanoNova.Name = "CBPlanoNova"
        '
        'CHKJuliterNova
        '
        resources.ApplyResources(Me.CHKJuliterNova, "CHKJuliterNova")
        Me.CHKJuliterNova.Name = "CHKJuliterNova"
        Me.CHKJuliterNova.UseVisualStyleBackColor = True
        '
        'HSBIteracionJuliterNova
        '
        resources.ApplyResources(Me.HSBIteracionJuliterNova, "HSBIteracionJuliterNova")
        Me.HSBIteracionJuliterNova.Maximum = 256
        Me.HSBIteracionJuliterNova.Minimum = 1
        Me.HSBIteracionJuliterNova.Name = "HSBIteracionJuliterNova"
        Me.HSBIteracionJuliterNova.Value = 256
        '
        'LBLJuliterNova
        '
        resources.ApplyResources(Me.LBLJuliterNova, "LBLJuliterNova")
        Me.LBLJuliterNova.Name = "LBLJuliterNova"
        '
        'LBLI22
        '
        resources.ApplyResources(Me.LBLI22, "LBLI22")
        Me.LBLI22.Name = "LBLI22"
        '
        'TXTJuliterImaginariaNova
        '
        resources.ApplyResources(Me.TXTJuliterImaginariaNova, "TXTJuliterImaginariaNova")
        Me.TXTJuliterImaginariaNova.Name = "TXTJuliterImaginariaNova"
        '
        'TXTJuliterRealNova
        '
        resources.ApplyResources(Me.TXTJuliterRealNova, "TXTJuliterRealNova")
        Me.TXTJuliterRealNova.Name = "TXTJuliterRealNova"
        '
        'PLineaV2Nova
        '
        resources.ApplyResources(Me.PLineaV2Nova, "PLineaV2Nova")
        Me.PLineaV2Nova.Name = "PLineaV2Nova"
        '
        'PLineaV1Nova
        '
        resources.ApplyResources(Me.PLineaV1Nova, "PLineaV1Nova")
        Me.PLineaV1Nova.Name = "PLineaV1Nova"
        '
        'LBLToleranciaNova
        '
        resources.ApplyResources(Me.LBLToleranciaNova, "LBLToleranciaNova")
        Me.LBLToleranciaNova.Name = "LBLToleranciaNova"
        '
        'TXTToleranciaNova
        '
        resources.ApplyResources(Me.TXTToleranciaNova, "TXTToleranciaNova")
        Me.TXTToleranciaNova.Name = "TXTToleranciaNova"
        '
        'LBLExponenteNova
        '
        resources.ApplyResources(Me.LBLExponenteNova, "LBLExponenteNova")
        Me.LBLExponenteNova.Name = "LBLExponenteNova"
        '
        'TXTExponenteNova
        '
        resources.ApplyResources(Me.TXTExponenteNova, "TXTExponenteNova")
        Me.TXTExponenteNova.Name = "TXTExponenteNova"
        '
        'CBMetodoIRF
        '
        Me.CBMetodoIRF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBMetodoIRF.FormattingEnabled = True
        Me.CBMetodoIRF.Items.AddRange(New Object() {resources.GetString("CBMetodoIRF.Items"), resources.GetString("CBMetodoIRF.Items1"), resources.GetString("CBMetodoIRF.Items2"), resources.GetString("CBMetodoIRF.Items3"), resources.GetString("CBMetodoIRF.Items4"), resources.GetString("CBMetodoIRF.Items5")})
        resources.ApplyResources(Me.CBMetodoIRF, "CBMetodoIRF")
        Me.CBMetodoIRF.Name = "CBMetodoIRF"
        '
        'LBLI07
        '
        resources.ApplyResources(Me.LBLI07, "LBLI07")
        Me.LBLI07.Name = "LBLI07"
        '
        'LBLMetodoIRF
        '
        resources.ApplyResources(Me.LBLMetodoIRF, "LBLMetodoIRF")
        Me.LBLMetodoIRF.Name = "LBLMetodoIRF"
        '
        'TXTRImaginariaNova
        '
        resources.ApplyResources(Me.TXTRImaginariaNova, "TXTRImaginariaNova")
        Me.TXTRImaginariaNova.Name = "TXTRImaginariaNova"
        '
        'TXTRRealNova
        '
        resources.ApplyResources(Me.TXTRRealNova, "TXTRRealNova")
        Me.TXTRRealNova.Name = "TXTRRealNova"
        '
        'LBLRelajacion01
        '
        resources.ApplyResources(Me.LBLRelajacion01, "LBLRelajacion01")
        Me.LBLRelajacion01.Name = "LBLRelajacion01"
        '
        'LBLI05
        '
        resources.ApplyResources(Me.LBLI05, "LBLI05")
        Me.LBLI05.Name = "LBLI05"
        '
        'TXTZImaginariaNova
        '
        resources.ApplyResources(Me.TXTZImaginariaNova, "TXTZImaginariaNova")
        Me.TXTZImaginariaNova.Name = "TXTZImaginariaNova"
        '
        'TXTZRealNova
        '
        resources.ApplyResources(Me.TXTZRealNova, "TXTZRealNova")
        Me.TXTZRealNova.Name = "TXTZRealNova"
        '
        'LBLZInicialNova
        '
        resources.ApplyResources(Me.LBLZInicialNova, "LBLZInicialNova")
        Me.LBLZInicialNova.Name = "LBLZInicialNova"
        '
        'LBLI04
        '
        resources.ApplyResources(Me.LBLI04, "LBLI04")
        Me.LBLI04.Name = "LBLI04"
        '
        'TXTCImaginariaNova
        '
        resources.ApplyResources(Me.TXTCImaginariaNova, "TXTCImaginariaNova")
        Me.TXTCImaginariaNova.Name = "TXTCImaginariaNova"
        '
        'TXTCRealNova
        '
        resources.ApplyResources(Me.TXTCRealNova, "TXTCRealNova")
        Me.TXTCRealNova.Name = "TXTCRealNova"
        '
        'CHKJuliaNova
        '
        resources.ApplyResources(Me.CHKJuliaNova, "CHKJuliaNova")
        Me.CHKJuliaNova.Name = "CHKJuliaNova"
        Me.CHKJuliaNova.UseVisualStyleBackColor = True
        '
        'TPIRF
        '
        Me.TPIRF.Controls.Add(Me.LBLPlanoIRF)
        Me.TPIRF.Controls.Add(Me.CBPlanoIRF)
        Me.TPIRF.Controls.Add(Me.LBLToleranciaIRF)
        Me.TPIRF.Controls.Add(Me.TXTToleranciaIRF)
        Me.TPIRF.Controls.Add(Me.LBLMetodo)
        Me.TPIRF.Controls.Add(Me.LBLExponenteIRF)
        Me.TPIRF.Controls.Add(Me.TXTExponenteIRF)
        Me.TPIRF.Controls.Add(Me.LBIRF)
        Me.TPIRF.Controls.Add(Me.LBLI08)
        Me.TPIRF.Controls.Add(Me.TXTRImaginariaIRF)
        Me.TPIRF.Controls.Add(Me.TXTRRealIRF)
        Me.TPIRF.Controls.Add(Me.LBLRelajacion02)
        resources.ApplyResources(Me.TPIRF, "TPIRF")
        Me.TPIRF.Name = "TPIRF"
        Me.TPIRF.UseVisualStyleBackColor = True
        '
        'LBLPlanoIRF
        '
        resources.ApplyResources(Me.LBLPlanoIRF, "LBLPlanoIRF")
        Me.LBLPlanoIRF.Name = "LBLPlanoIRF"
        '
        'CBPlanoIRF
        '
        Me.CBPlanoIRF.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoIRF.FormattingEnabled = True
        Me.CBPlanoIRF.Items.AddRange(New Object() {resources.GetString("CBPlanoIRF.Items"), resources.GetString("CBPlanoIRF.Items1"), resources.GetString("CBPlanoIRF.Items2")})
        resources.ApplyResources(Me.CBPlanoIRF, "CBPlanoIRF")
        Me.CBPlanoIRF.Name = "CBPlanoIRF"
        '
        'LBLToleranciaIRF
        '
        resources.ApplyResources(Me.LBLToleranciaIRF, "LBLToleranciaIRF")
        Me.LBLToleranciaIRF.Name = "LBLToleranciaIRF"
        '
        'TXTToleranciaIRF
        '
        resources.ApplyResources(Me.TXTToleranciaIRF, "TXTToleranciaIRF")
        Me.TXTToleranciaIRF.Name = "TXTToleranciaIRF"
        '
        'LBLMetodo
        '
        resources.ApplyResources(Me.LBLMetodo, "LBLMetodo")
        Me.LBLMetodo.Name = "LBLMetodo"
        '
        'LBLExponenteIRF
        '
        resources.ApplyResources(Me.LBLExponenteIRF, "LBLExponenteIRF")
        Me.LBLExponenteIRF.Name = "LBLExponenteIRF"
        '
        'TXTExponenteIRF
        '
        resources.ApplyResources(Me.TXTExponenteIRF, "TXTExponenteIRF")
        Me.TXTExponenteIRF.Name = "TXTExponenteIRF"
        '
        'LBIRF
        '
        Me.LBIRF.FormattingEnabled = True
        resources.ApplyResources(Me.LBIRF, "LBIRF")
        Me.LBIRF.Items.AddRange(New Object() {resources.GetString("LBIRF.Items"), resources.GetString("LBIRF.Items1"), resources.GetString("LBIRF.Items2"), resources.GetString("LBIRF.Items3"), resources.GetString("LBIRF.Items4"), resources.GetString("LBIRF.Items5"), resources.GetString("LBIRF.Items6"), resources.GetString("LBIRF.Items7"), resources.GetString("LBIRF.Items8"), resources.GetString("LBIRF.Items9"), resources.GetString("LBIRF.Items10")})
        Me.LBIRF.Name = "LBIRF"
        '
        'LBLI08
        '
        resources.ApplyResources(Me.LBLI08, "LBLI08")
        Me.LBLI08.Name = "LBLI08"
        '
        'TXTRImaginariaIRF
        '
        resources.ApplyResources(Me.TXTRImaginariaIRF, "TXTRImaginariaIRF")
        Me.TXTRImaginariaIRF.Name = "TXTRImaginariaIRF"
        '
        'TXTRRealIRF
        '
        resources.ApplyResources(Me.TXTRRealIRF, "TXTRRealIRF")
        Me.TXTRRealIRF.Name = "TXTRRealIRF"
        '
        'LBLRelajacion02
        '
        resources.ApplyResources(Me.LBLRelajacion02, "LBLRelajacion02")
        Me.LBLRelajacion02.Name = "LBLRelajacion02"
        '
        'TPFatou
        '
        Me.TPFatou.Controls.Add(Me.LBLPlanoFatou)
        Me.TPFatou.Controls.Add(Me.CBPlanoFatou)
        Me.TPFatou.Controls.Add(Me.LBLRadioEscapeFatou)
        Me.TPFatou.Controls.Add(Me.TXTRadioEscapeFatou)
        Me.TPFatou.Controls.Add(Me.LBLExponenteFatou)
        Me.TPFatou.Controls.Add(Me.TXTExponenteFatou)
        Me.TPFatou.Controls.Add(Me.LBLFatou)
        Me.TPFatou.Controls.Add(Me.LBLI06)
        Me.TPFatou.Controls.Add(Me.TXTCImaginariaFatou)
        Me.TPFatou.Controls.Add(Me.TXTCRealFatou)
        resources.ApplyResources(Me.TPFatou, "TPFatou")
        Me.TPFatou.Name = "TPFatou"
        Me.TPFatou.UseVisualStyleBackColor = True
        '
        'LBLPlanoFatou
        '
        resources.ApplyResources(Me.LBLPlanoFatou, "LBLPlanoFatou")
        Me.LBLPlanoFatou.Name = "LBLPlanoFatou"
        '
        'CBPlanoFatou
        '
        Me.CBPlanoFatou.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoFatou.FormattingEnabled = True
        Me.CBPlanoFatou.Items.AddRange(New Object() {resources.GetString("CBPlanoFatou.Items"), resources.GetString("CBPlanoFatou.Items1"), resources.GetString("CBPlanoFatou.Items2")})
        resources.ApplyResources(Me.CBPlanoFatou, "CBPlanoFatou")
        Me.CBPlanoFatou.Name = "CBPlanoFatou"
        '
        'LBLRadioEscapeFatou
        '
        resources.ApplyResources(Me.LBLRadioEscapeFatou, "LBLRadioEscapeFatou")
        Me.LBLRadioEscapeFatou.Name = "LBLRadioEscapeFatou"
        '
        'TXTRadioEscapeFatou
        '
        resources.ApplyResources(Me.TXTRadioEscapeFatou, "TXTRadioEscapeFatou")
        Me.TXTRadioEscapeFatou.Name = "TXTRadioEscapeFatou"
        '
        'LBLExponenteFatou
        '
        resources.ApplyResources(Me.LBLExponenteFatou, "LBLExponenteFatou")
        Me.LBLExponenteFatou.Name = "LBLExponenteFatou"
        '
        'TXTExponenteFatou
        '
        resources.ApplyResources(Me.TXTExponenteFatou, "TXTExponenteFatou")
        Me.TXTExponenteFatou.Name = "TXTExponenteFatou"
        '
        'LBLFatou
        '
        resources.ApplyResources(Me.LBLFatou, "LBLFatou")
        Me.LBLFatou.Name = "LBLFatou"
        '
        'LBLI06
        '
        resources.ApplyResources(Me.LBLI06, "LBLI06")
        Me.LBLI06.Name = "LBLI06"
        '
        'TXTCImaginariaFatou
        '
        resources.ApplyResources(Me.TXTCImaginariaFatou, "TXTCImaginariaFatou")
        Me.TXTCImaginariaFatou.Name = "TXTCImaginariaFatou"
        '
        'TXTCRealFatou
        '
        resources.ApplyResources(Me.TXTCRealFatou, "TXTCRealFatou")
        Me.TXTCRealFatou.Name = "TXTCRealFatou"
        '
        'TPCollatz
        '
        Me.TPCollatz.Controls.Add(Me.LBLPlanoCollatz)
        Me.TPCollatz.Controls.Add(Me.CBPlanoCollatz)
        Me.TPCollatz.Controls.Add(Me.LBLRadioEscapeCollatz)
        Me.TPCollatz.Controls.Add(Me.TXTRadioEscapeCollatz)
        Me.TPCollatz.Controls.Add(Me.LBLExponenteCollatz)
        Me.TPCollatz.Controls.Add(Me.TXTExponenteCollatz)
        resources.ApplyResources(Me.TPCollatz, "TPCollatz")
        Me.TPCollatz.Name = "TPCollatz"
        Me.TPCollatz.UseVisualStyleBackColor = True
        '
        'LBLPlanoCollatz
        '
        resources.ApplyResources(Me.LBLPlanoCollatz, "LBLPlanoCollatz")
        Me.LBLPlanoCollatz.Name = "LBLPlanoCollatz"
        '
        'CBPlanoCollatz
        '
        Me.CBPlanoCollatz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoCollatz.FormattingEnabled = True
        Me.CBPlanoCollatz.Items.AddRange(New Object() {resources.GetString("CBPlanoCollatz.Items"), resources.GetString("CBPlanoCollatz.Items1"), resources.GetString("CBPlanoCollatz.Items2")})
        resources.ApplyResources(Me.CBPlanoCollatz, "CBPlanoCollatz")
        Me.CBPlanoCollatz.Name = "CBPlanoCollatz"
        '
        'LBLRadioEscapeCollatz
        '
        resources.ApplyResources(Me.LBLRadioEscapeCollatz, "LBLRadioEscapeCollatz")
        Me.LBLRadioEscapeCollatz.Name = "LBLRadioEscapeCollatz"
        '
        'TXTRadioEscapeCollatz
        '
        resources.ApplyResources(Me.TXTRadioEscapeCollatz, "TXTRadioEscapeCollatz")
        Me.TXTRadioEscapeCollatz.Name = "TXTRadioEscapeCollatz"
        '
        'LBLExponenteCollatz
        '
        resources.ApplyResources(Me.LBLExponenteCollatz, "LBLExponenteCollatz")
        Me.LBLExponenteCollatz.Name = "LBLExponenteCollatz"
        '
        'TXTExponenteCollatz
        '
        resources.ApplyResources(Me.TXTExponenteCollatz, "TXTExponenteCollatz")
        Me.TXTExponenteCollatz.Name = "TXTExponenteCollatz"
        '
        'TPMandelbox2D
        '
        Me.TPMandelbox2D.Controls.Add(Me.PInfoMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.HSBCapaZMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.LBLCapaZMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.TXTCapaZMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.CBMetodoMB2D)
        Me.TPMandelbox2D.Controls.Add(Me.Label1)
        Me.TPMandelbox2D.Controls.Add(Me.LBLEscalaMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.TXTEscalaMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.LBLRadioEscapeMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.TXTRadioEscapeMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.CHKXRayMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.LBLRadioMinimoMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.TXTRMinimoMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.TXTRFijoMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.LBLRadioFijoMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.PLineaVMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.PLineaHMandelbox2D)
        Me.TPMandelbox2D.Controls.Add(Me.LBLAlertaCapaZMandelbox2D)
        resources.ApplyResources(Me.TPMandelbox2D, "TPMandelbox2D")
        Me.TPMandelbox2D.Name = "TPMandelbox2D"
        Me.TPMandelbox2D.UseVisualStyleBackColor = True
        '
        'PInfoMandelbox2D
        '
        resources.ApplyResources(Me.PInfoMandelbox2D, "PInfoMandelbox2D")
        Me.PInfoMandelbox2D.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PInfoMandelbox2D.Name = "PInfoMandelbox2D"
        '
        'HSBCapaZMandelbox2D
        '
        resources.ApplyResources(Me.HSBCapaZMandelbox2D, "HSBCapaZMandelbox2D")
        Me.HSBCapaZMandelbox2D.Minimum = -100
        Me.HSBCapaZMandelbox2D.Name = "HSBCapaZMandelbox2D"
        '
        'LBLCapaZMandelbox2D
        '
        resources.ApplyResources(Me.LBLCapaZMandelbox2D, "LBLCapaZMandelbox2D")
        Me.LBLCapaZMandelbox2D.Name = "LBLCapaZMandelbox2D"
        '
        'TXTCapaZMandelbox2D
        '
        resources.ApplyResources(Me.TXTCapaZMandelbox2D, "TXTCapaZMandelbox2D")
        Me.TXTCapaZMandelbox2D.Name = "TXTCapaZMandelbox2D"
        '
        'CBMetodoMB2D
        '
        Me.CBMetodoMB2D.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBMetodoMB2D.FormattingEnabled = True
        resources.ApplyResources(Me.CBMetodoMB2D, "CBMetodoMB2D")
        Me.CBMetodoMB2D.Items.AddRange(New Object() {resources.GetString("CBMetodoMB2D.Items"), resources.GetString("CBMetodoMB2D.Items1"), resources.GetString("CBMetodoMB2D.Items2")})
        Me.CBMetodoMB2D.Name = "CBMetodoMB2D"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'LBLEscalaMandelbox2D
        '
        resources.ApplyResources(Me.LBLEscalaMandelbox2D, "LBLEscalaMandelbox2D")
        Me.LBLEscalaMandelbox2D.Name = "LBLEscalaMandelbox2D"
        '
        'TXTEscalaMandelbox2D
        '
        resources.ApplyResources(Me.TXTEscalaMandelbox2D, "TXTEscalaMandelbox2D")
        Me.TXTEscalaMandelbox2D.Name = "TXTEscalaMandelbox2D"
        '
        'LBLRadioEscapeMandelbox2D
        '
        resources.ApplyResources(Me.LBLRadioEscapeMandelbox2D, "LBLRadioEscapeMandelbox2D")
        Me.LBLRadioEscapeMandelbox2D.Name = "LBLRadioEscapeMandelbox2D"
        '
        'TXTRadioEscapeMandelbox2D
        '
        resources.ApplyResources(Me.TXTRadioEscapeMandelbox2D, "TXTRadioEscapeMandelbox2D")
        Me.TXTRadioEscapeMandelbox2D.Name = "TXTRadioEscapeMandelbox2D"
        '
        'CHKXRayMandelbox2D
        '
        resources.ApplyResources(Me.CHKXRayMandelbox2D, "CHKXRayMandelbox2D")
        Me.CHKXRayMandelbox2D.Name = "CHKXRayMandelbox2D"
        Me.CHKXRayMandelbox2D.UseVisualStyleBackColor = True
        '
        'LBLRadioMinimoMandelbox2D
        '
        resources.ApplyResources(Me.LBLRadioMinimoMandelbox2D, "LBLRadioMinimoMandelbox2D")
        Me.LBLRadioMinimoMandelbox2D.Name = "LBLRadioMinimoMandelbox2D"
        '
        'TXTRMinimoMandelbox2D
        '
        resources.ApplyResources(Me.TXTRMinimoMandelbox2D, "TXTRMinimoMandelbox2D")
        Me.TXTRMinimoMandelbox2D.Name = "TXTRMinimoMandelbox2D"
        '
        'TXTRFijoMandelbox2D
        '
        resources.ApplyResources(Me.TXTRFijoMandelbox2D, "TXTRFijoMandelbox2D")
        Me.TXTRFijoMandelbox2D.Name = "TXTRFijoMandelbox2D"
        '
        'LBLRadioFijoMandelbox2D
        '
        resources.ApplyResources(Me.LBLRadioFijoMandelbox2D, "LBLRadioFijoMandelbox2D")
        Me.LBLRadioFijoMandelbox2D.Name = "LBLRadioFijoMandelbox2D"
        '
        'PLineaVMandelbox2D
        '
        resources.ApplyResources(Me.PLineaVMandelbox2D, "PLineaVMandelbox2D")
        Me.PLineaVMandelbox2D.Name = "PLineaVMandelbox2D"
        '
        'PLineaHMandelbox2D
        '
        resources.ApplyResources(Me.PLineaHMandelbox2D, "PLineaHMandelbox2D")
        Me.PLineaHMandelbox2D.Name = "PLineaHMandelbox2D"
        '
        'LBLAlertaCapaZMandelbox2D
        '
        resources.ApplyResources(Me.LBLAlertaCapaZMandelbox2D, "LBLAlertaCapaZMandelbox2D")
        Me.LBLAlertaCapaZMandelbox2D.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LBLAlertaCapaZMandelbox2D.ForeColor = System.Drawing.Color.OrangeRed
        Me.LBLAlertaCapaZMandelbox2D.Name = "LBLAlertaCapaZMandelbox2D"
        '
        'TPBifurcacion
        '
        Me.TPBifurcacion.Controls.Add(Me.LBBifurcacion)
        Me.TPBifurcacion.Controls.Add(Me.PLyapunov)
        Me.TPBifurcacion.Controls.Add(Me.CHKLyapunov)
        resources.ApplyResources(Me.TPBifurcacion, "TPBifurcacion")
        Me.TPBifurcacion.Name = "TPBifurcacion"
        Me.TPBifurcacion.UseVisualStyleBackColor = True
        '
        'LBBifurcacion
        '
        Me.LBBifurcacion.FormattingEnabled = True
        resources.ApplyResources(Me.LBBifurcacion, "LBBifurcacion")
        Me.LBBifurcacion.Items.AddRange(New Object() {resources.GetString("LBBifurcacion.Items"), resources.GetString("LBBifurcacion.Items1")})
        Me.LBBifurcacion.Name = "LBBifurcacion"
        '
        'PLyapunov
        '
        Me.PLyapunov.Controls.Add(Me.LBLLetrasSecuencia)
        Me.PLyapunov.Controls.Add(Me.LBLXInicial)
        Me.PLyapunov.Controls.Add(Me.LBLSecuenciaLyapunov)
        Me.PLyapunov.Controls.Add(Me.TXTXInicial)
        Me.PLyapunov.Controls.Add(Me.BTNAplicarLyapunov)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK15)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK14)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK13)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK12)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK11)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK10)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK09)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK08)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK07)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK06)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK05)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK04)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK03)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK02)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK01)
        Me.PLyapunov.Controls.Add(Me.SecuenciaLyapunovCHK00)
        Me.PLyapunov.Controls.Add(Me.TBLongitudSecuenciaLyapunov)
        resources.ApplyResources(Me.PLyapunov, "PLyapunov")
        Me.PLyapunov.Name = "PLyapunov"
        '
        'LBLLetrasSecuencia
        '
        resources.ApplyResources(Me.LBLLetrasSecuencia, "LBLLetrasSecuencia")
        Me.LBLLetrasSecuencia.Name = "LBLLetrasSecuencia"
        '
        'LBLXInicial
        '
        resources.ApplyResources(Me.LBLXInicial, "LBLXInicial")
        Me.LBLXInicial.Name = "LBLXInicial"
        '
        'LBLSecuenciaLyapunov
        '
        resources.ApplyResources(Me.LBLSecuenciaLyapunov, "LBLSecuenciaLyapunov")
        Me.LBLSecuenciaLyapunov.Name = "LBLSecuenciaLyapunov"
        '
        'TXTXInicial
        '
        resources.ApplyResources(Me.TXTXInicial, "TXTXInicial")
        Me.TXTXInicial.Name = "TXTXInicial"
        '
        'BTNAplicarLyapunov
        '
        resources.ApplyResources(Me.BTNAplicarLyapunov, "BTNAplicarLyapunov")
        Me.BTNAplicarLyapunov.Name = "BTNAplicarLyapunov"
        Me.BTNAplicarLyapunov.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK15
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK15, "SecuenciaLyapunovCHK15")
        Me.SecuenciaLyapunovCHK15.Name = "SecuenciaLyapunovCHK15"
        Me.SecuenciaLyapunovCHK15.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK14
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK14, "SecuenciaLyapunovCHK14")
        Me.SecuenciaLyapunovCHK14.Name = "SecuenciaLyapunovCHK14"
        Me.SecuenciaLyapunovCHK14.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK13
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK13, "SecuenciaLyapunovCHK13")
        Me.SecuenciaLyapunovCHK13.Name = "SecuenciaLyapunovCHK13"
        Me.SecuenciaLyapunovCHK13.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK12
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK12, "SecuenciaLyapunovCHK12")
        Me.SecuenciaLyapunovCHK12.Name = "SecuenciaLyapunovCHK12"
        Me.SecuenciaLyapunovCHK12.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK11
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK11, "SecuenciaLyapunovCHK11")
        Me.SecuenciaLyapunovCHK11.Name = "SecuenciaLyapunovCHK11"
        Me.SecuenciaLyapunovCHK11.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK10
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK10, "SecuenciaLyapunovCHK10")
        Me.SecuenciaLyapunovCHK10.Name = "SecuenciaLyapunovCHK10"
        Me.SecuenciaLyapunovCHK10.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK09
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK09, "SecuenciaLyapunovCHK09")
        Me.SecuenciaLyapunovCHK09.Name = "SecuenciaLyapunovCHK09"
        Me.SecuenciaLyapunovCHK09.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK08
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK08, "SecuenciaLyapunovCHK08")
        Me.SecuenciaLyapunovCHK08.Name = "SecuenciaLyapunovCHK08"
        Me.SecuenciaLyapunovCHK08.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK07
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK07, "SecuenciaLyapunovCHK07")
        Me.SecuenciaLyapunovCHK07.Name = "SecuenciaLyapunovCHK07"
        Me.SecuenciaLyapunovCHK07.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK06
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK06, "SecuenciaLyapunovCHK06")
        Me.SecuenciaLyapunovCHK06.Name = "SecuenciaLyapunovCHK06"
        Me.SecuenciaLyapunovCHK06.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK05
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK05, "SecuenciaLyapunovCHK05")
        Me.SecuenciaLyapunovCHK05.Name = "SecuenciaLyapunovCHK05"
        Me.SecuenciaLyapunovCHK05.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK04
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK04, "SecuenciaLyapunovCHK04")
        Me.SecuenciaLyapunovCHK04.Name = "SecuenciaLyapunovCHK04"
        Me.SecuenciaLyapunovCHK04.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK03
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK03, "SecuenciaLyapunovCHK03")
        Me.SecuenciaLyapunovCHK03.Name = "SecuenciaLyapunovCHK03"
        Me.SecuenciaLyapunovCHK03.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK02
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK02, "SecuenciaLyapunovCHK02")
        Me.SecuenciaLyapunovCHK02.Name = "SecuenciaLyapunovCHK02"
        Me.SecuenciaLyapunovCHK02.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK01
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK01, "SecuenciaLyapunovCHK01")
        Me.SecuenciaLyapunovCHK01.Name = "SecuenciaLyapunovCHK01"
        Me.SecuenciaLyapunovCHK01.UseVisualStyleBackColor = True
        '
        'SecuenciaLyapunovCHK00
        '
        resources.ApplyResources(Me.SecuenciaLyapunovCHK00, "SecuenciaLyapunovCHK00")
        Me.SecuenciaLyapunovCHK00.Name = "SecuenciaLyapunovCHK00"
        Me.SecuenciaLyapunovCHK00.UseVisualStyleBackColor = True
        '
        'TBLongitudSecuenciaLyapunov
        '
        Me.TBLongitudSecuenciaLyapunov.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.TBLongitudSecuenciaLyapunov, "TBLongitudSecuenciaLyapunov")
        Me.TBLongitudSecuenciaLyapunov.Maximum = 15
        Me.TBLongitudSecuenciaLyapunov.Minimum = 1
        Me.TBLongitudSecuenciaLyapunov.Name = "TBLongitudSecuenciaLyapunov"
        Me.TBLongitudSecuenciaLyapunov.TickStyle = System.Windows.Forms.TickStyle.None
        Me.TBLongitudSecuenciaLyapunov.Value = 15
        '
        'CHKLyapunov
        '
        resources.ApplyResources(Me.CHKLyapunov, "CHKLyapunov")
        Me.CHKLyapunov.Name = "CHKLyapunov"
        Me.CHKLyapunov.UseVisualStyleBackColor = True
        '
        'TPIFS
        '
        Me.TPIFS.Controls.Add(Me.LBLSistemaFunciones)
        Me.TPIFS.Controls.Add(Me.CBSistemaFunciones)
        Me.TPIFS.Controls.Add(Me.PTransformaciones)
        Me.TPIFS.Controls.Add(Me.LBLTP)
        Me.TPIFS.Controls.Add(Me.LBLTF)
        Me.TPIFS.Controls.Add(Me.LBLTE)
        Me.TPIFS.Controls.Add(Me.LBLTD)
        Me.TPIFS.Controls.Add(Me.LBLTC)
        Me.TPIFS.Controls.Add(Me.LBLTB)
        Me.TPIFS.Controls.Add(Me.LBLTA)
        resources.ApplyResources(Me.TPIFS, "TPIFS")
        Me.TPIFS.Name = "TPIFS"
        Me.TPIFS.UseVisualStyleBackColor = True
        '
        'LBLSistemaFunciones
        '
        resources.ApplyResources(Me.LBLSistemaFunciones, "LBLSistemaFunciones")
        Me.LBLSistemaFunciones.Name = "LBLSistemaFunciones"
        '
        'CBSistemaFunciones
        '
        Me.CBSistemaFunciones.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBSistemaFunciones.FormattingEnabled = True
        resources.ApplyResources(Me.CBSistemaFunciones, "CBSistemaFunciones")
        Me.CBSistemaFunciones.Items.AddRange(New Object() {resources.GetString("CBSistemaFunciones.Items"), resources.GetString("CBSistemaFunciones.Items1"), resources.GetString("CBSistemaFunciones.Items2"), resources.GetString("CBSistemaFunciones.Items3"), resources.GetString("CBSistemaFunciones.Items4"), resources.GetString("CBSistemaFunciones.Items5"), resources.GetString("CBSistemaFunciones.Items6"), resources.GetString("CBSistemaFunciones.Items7"), resources.GetString("CBSistemaFunciones.Items8"), resources.GetString("CBSistemaFunciones.Items9"), resources.GetString("CBSistemaFunciones.Items10"), resources.GetString("CBSistemaFunciones.Items11"), resources.GetString("CBSistemaFunciones.Items12"), resources.GetString("CBSistemaFunciones.Items13"), resources.GetString("CBSistemaFunciones.Items14"), resources.GetString("CBSistemaFunciones.Items15"), resources.GetString("CBSistemaFunciones.Items16"), resources.GetString("CBSistemaFunciones.Items17"), resources.GetString("CBSistemaFunciones.Items18"), resources.GetString("CBSistemaFunciones.Items19"), resources.GetString("CBSistemaFunciones.Items20"), resources.GetString("CBSistemaFunciones.Items21"), resources.GetString("CBSistemaFunciones.Items22"), resources.GetString("CBSistemaFunciones.Items23"), resources.GetString("CBSistemaFunciones.Items24"), resources.GetString("CBSistemaFunciones.Items25"), resources.GetString("CBSistemaFunciones.Items26"), resources.GetString("CBSistemaFunciones.Items27"), resources.GetString("CBSistemaFunciones.Items28"), resources.GetString("CBSistemaFunciones.Items29"), resources.GetString("CBSistemaFunciones.Items30"), resources.GetString("CBSistemaFunciones.Items31"), resources.GetString("CBSistemaFunciones.Items32"), resources.GetString("CBSistemaFunciones.Items33"), resources.GetString("CBSistemaFunciones.Items34"), resources.GetString("CBSistemaFunciones.Items35")})
        Me.CBSistemaFunciones.Name = "CBSistemaFunciones"
        '
        'PTransformaciones
        '
        resources.ApplyResources(Me.PTransformaciones, "PTransformaciones")
        Me.PTransformaciones.Controls.Add(Me.LBLSub08)
        Me.PTransformaciones.Controls.Add(Me.LBLSub07)
        Me.PTransformaciones.Controls.Add(Me.LBLSub06)
        Me.PTransformaciones.Controls.Add(Me.LBLSub05)
        Me.PTransformaciones.Controls.Add(Me.LBLSub04)
        Me.PTransformaciones.Controls.Add(Me.LBLSub03)
        Me.PTransformaciones.Controls.Add(Me.LBLSub02)
        Me.PTransformaciones.Controls.Add(Me.LBLSub01)
        Me.PTransformaciones.Controls.Add(Me.TXT01P)
        Me.PTransformaciones.Controls.Add(Me.TXT01F)
        Me.PTransformaciones.Controls.Add(Me.TXT01E)
        Me.PTransformaciones.Controls.Add(Me.TXT01D)
        Me.PTransformaciones.Controls.Add(Me.TXT01C)
        Me.PTransformaciones.Controls.Add(Me.TXT01B)
        Me.PTransformaciones.Controls.Add(Me.TXT01A)
        Me.PTransformaciones.Controls.Add(Me.TXT00P)
        Me.PTransformaciones.Controls.Add(Me.TXT00F)
        Me.PTransformaciones.Controls.Add(Me.TXT00E)
        Me.PTransformaciones.Controls.Add(Me.TXT00D)
        Me.PTransformaciones.Controls.Add(Me.TXT00C)
        Me.PTransformaciones.Controls.Add(Me.TXT00B)
        Me.PTransformaciones.Controls.Add(Me.TXT00A)
        Me.PTransformaciones.Controls.Add(Me.TXT07P)
        Me.PTransformaciones.Controls.Add(Me.TXT07F)
        Me.PTransformaciones.Controls.Add(Me.TXT07E)
        Me.PTransformaciones.Controls.Add(Me.TXT07D)
        Me.PTransformaciones.Controls.Add(Me.TXT07C)
        Me.PTransformaciones.Controls.Add(Me.TXT07B)
        Me.PTransformaciones.Controls.Add(Me.TXT07A)
        Me.PTransformaciones.Controls.Add(Me.TXT06P)
        Me.PTransformaciones.Controls.Add(Me.TXT06F)
        Me.PTransformaciones.Controls.Add(Me.TXT06E)
        Me.PTransformaciones.Controls.Add(Me.TXT06D)
        Me.PTransformaciones.Controls.Add(Me.TXT06C)
        Me.PTransformaciones.Controls.Add(Me.TXT06B)
        Me.PTransformaciones.Controls.Add(Me.TXT06A)
        Me.PTransformaciones.Controls.Add(Me.TXT05P)
        Me.PTransformaciones.Controls.Add(Me.TXT05F)
        Me.PTransformaciones.Controls.Add(Me.TXT05E)
        Me.PTransformaciones.Controls.Add(Me.TXT05D)
        Me.PTransformaciones.Controls.Add(Me.TXT05C)
        Me.PTransformaciones.Controls.Add(Me.TXT05B)
        Me.PTransformaciones.Controls.Add(Me.TXT05A)
        Me.PTransformaciones.Controls.Add(Me.TXT04P)
        Me.PTransformaciones.Controls.Add(Me.TXT04F)
        Me.PTransformaciones.Controls.Add(Me.TXT04E)
        Me.PTransformaciones.Controls.Add(Me.TXT04D)
        Me.PTransformaciones.Controls.Add(Me.TXT04C)
        Me.PTransformaciones.Controls.Add(Me.TXT04B)
        Me.PTransformaciones.Controls.Add(Me.TXT04A)
        Me.PTransformaciones.Controls.Add(Me.TXT03P)
        Me.PTransformaciones.Controls.Add(Me.TXT03F)
        Me.PTransformaciones.Controls.Add(Me.TXT03E)
        Me.PTransformaciones.Controls.Add(Me.TXT03D)
        Me.PTransformaciones.Controls.Add(Me.TXT03C)
        Me.PTransformaciones.Controls.Add(Me.TXT03B)
        Me.PTransformaciones.Controls.Add(Me.TXT03A)
        Me.PTransformaciones.Controls.Add(Me.TXT02P)
        Me.PTransformaciones.Controls.Add(Me.TXT02F)
        Me.PTransformaciones.Controls.Add(Me.TXT02E)
        Me.PTransformaciones.Controls.Add(Me.TXT02D)
        Me.PTransformaciones.Controls.Add(Me.TXT02C)
        Me.PTransformaciones.Controls.Add(Me.TXT02B)
        Me.PTransformaciones.Controls.Add(Me.TXT02A)
        Me.PTransformaciones.Controls.Add(Me.LBLT08)
        Me.PTransformaciones.Controls.Add(Me.LBLT07)
        Me.PTransformaciones.Controls.Add(Me.LBLT06)
        Me.PTransformaciones.Controls.Add(Me.LBLT05)
        Me.PTransformaciones.Controls.Add(Me.LBLT04)
        Me.PTransformaciones.Controls.Add(Me.LBLT03)
        Me.PTransformaciones.Controls.Add(Me.LBLT02)
        Me.PTransformaciones.Controls.Add(Me.LBLT01)
        Me.PTransformaciones.Name = "PTransformaciones"
        '
        'LBLSub08
        '
        resources.ApplyResources(Me.LBLSub08, "LBLSub08")
        Me.LBLSub08.Name = "LBLSub08"
        '
        'LBLSub07
        '
        resources.ApplyResources(Me.LBLSub07, "LBLSub07")
        Me.LBLSub07.Name = "LBLSub07"
        '
        'LBLSub06
        '
        resources.ApplyResources(Me.LBLSub06, "LBLSub06")
        Me.LBLSub06.Name = "LBLSub06"
        '
        'LBLSub05
        '
        resources.ApplyResources(Me.LBLSub05, "LBLSub05")
        Me.LBLSub05.Name = "LBLSub05"
        '
        'LBLSub04
        '
        resources.ApplyResources(Me.LBLSub04, "LBLSub04")
        Me.LBLSub04.Name = "LBLSub04"
        '
        'LBLSub03
        '
        resources.ApplyResources(Me.LBLSub03, "LBLSub03")
        Me.LBLSub03.Name = "LBLSub03"
        '
        'LBLSub02
        '
        resources.ApplyResources(Me.LBLSub02, "LBLSub02")
        Me.LBLSub02.Name = "LBLSub02"
        '
        'LBLSub01
        '
        resources.ApplyResources(Me.LBLSub01, "LBLSub01")
        Me.LBLSub01.Name = "LBLSub01"
        '
        'TXT01P
        '
        resources.ApplyResources(Me.TXT01P, "TXT01P")
        Me.TXT01P.Name = "TXT01P"
        '
        'TXT01F
        '
        resources.ApplyResources(Me.TXT01F, "TXT01F")
        Me.TXT01F.Name = "TXT01F"
        '
        'TXT01E
        '
        resources.ApplyResources(Me.TXT01E, "TXT01E")
        Me.TXT01E.Name = "TXT01E"
        '
        'TXT01D
        '
        resources.ApplyResources(Me.TXT01D, "TXT01D")
        Me.TXT01D.Name = "TXT01D"
        '
        'TXT01C
        '
        resources.ApplyResources(Me.TXT01C, "TXT01C")
        Me.TXT01C.Name = "TXT01C"
        '
        'TXT01B
        '
        resources.ApplyResources(Me.TXT01B, "TXT01B")
        Me.TXT01B.Name = "TXT01B"
        '
        'TXT01A
        '
        resources.ApplyResources(Me.TXT01A, "TXT01A")
        Me.TXT01A.Name = "TXT01A"
        '
        'TXT00P
        '
        resources.ApplyResources(Me.TXT00P, "TXT00P")
        Me.TXT00P.Name = "TXT00P"
        '
        'TXT00F
        '
        resources.ApplyResources(Me.TXT00F, "TXT00F")
        Me.TXT00F.Name = "TXT00F"
        '
        'TXT00E
        '
        resources.ApplyResources(Me.TXT00E, "TXT00E")
        Me.TXT00E.Name = "TXT00E"
        '
        'TXT00D
        '
        resources.ApplyResources(Me.TXT00D, "TXT00D")
        Me.TXT00D.Name = "TXT00D"
        '
        'TXT00C
        '
        resources.ApplyResources(Me.TXT00C, "TXT00C")
        Me.TXT00C.Name = "TXT00C"
        '
        'TXT00B
        '
        resources.ApplyResources(Me.TXT00B, "TXT00B")
        Me.TXT00B.Name = "TXT00B"
        '
        'TXT00A
        '
        resources.ApplyResources(Me.TXT00A, "TXT00A")
        Me.TXT00A.Name = "TXT00A"
        '
        'TXT07P
        '
        resources.ApplyResources(Me.TXT07P, "TXT07P")
        Me.TXT07P.Name = "TXT07P"
        '
        'TXT07F
        '
        resources.ApplyResources(Me.TXT07F, "TXT07F")
        Me.TXT07F.Name = "TXT07F"
        '
        'TXT07E
        '
        resources.ApplyResources(Me.TXT07E, "TXT07E")
        Me.TXT07E.Name = "TXT07E"
        '
        'TXT07D
        '
        resources.ApplyResources(Me.TXT07D, "TXT07D")
        Me.TXT07D.Name = "TXT07D"
        '
        'TXT07C
        '
        resources.ApplyResources(Me.TXT07C, "TXT07C")
        Me.TXT07C.Name = "TXT07C"
        '
        'TXT07B
        '
        resources.ApplyResources(Me.TXT07B, "TXT07B")
        Me.TXT07B.Name = "TXT07B"
        '
        'TXT07A
        '
        resources.ApplyResources(Me.TXT07A, "TXT07A")
        Me.TXT07A.Name = "TXT07A"
        '
        'TXT06P
        '
        resources.ApplyResources(Me.TXT06P, "TXT06P")
        Me.TXT06P.Name = "TXT06P"
        '
        'TXT06F
        '
        resources.ApplyResources(Me.TXT06F, "TXT06F")
        Me.TXT06F.Name = "TXT06F"
        '
        'TXT06E
        '
        resources.ApplyResources(Me.TXT06E, "TXT06E")
        Me.TXT06E.Name = "TXT06E"
        '
        'TXT06D
        '
        resources.ApplyResources(Me.TXT06D, "TXT06D")
        Me.TXT06D.Name = "TXT06D"
        '
        'TXT06C
        '
        resources.ApplyResources(Me.TXT06C, "TXT06C")
        Me.TXT06C.Name = "TXT06C"
        '
        'TXT06B
        '
        resources.ApplyResources(Me.TXT06B, "TXT06B")
        Me.TXT06B.Name = "TXT06B"
        '
        'TXT06A
        '
        resources.ApplyResources(Me.TXT06A, "TXT06A")
        Me.TXT06A.Name = "TXT06A"
        '
        'TXT05P
        '
        resources.ApplyResources(Me.TXT05P, "TXT05P")
        Me.TXT05P.Name = "TXT05P"
        '
        'TXT05F
        '
        resources.ApplyResources(Me.TXT05F, "TXT05F")
        Me.TXT05F.Name = "TXT05F"
        '
        'TXT05E
        '
        resources.ApplyResources(Me.TXT05E, "TXT05E")
        Me.TXT05E.Name = "TXT05E"
        '
        'TXT05D
        '
        resources.ApplyResources(Me.TXT05D, "TXT05D")
        Me.TXT05D.Name = "TXT05D"
        '
        'TXT05C
        '
        resources.ApplyResources(Me.TXT05C, "TXT05C")
        Me.TXT05C.Name = "TXT05C"
        '
        'TXT05B
        '
        resources.ApplyResources(Me.TXT05B, "TXT05B")
        Me.TXT05B.Name = "TXT05B"
        '
        'TXT05A
        '
        resources.ApplyResources(Me.TXT05A, "TXT05A")
        Me.TXT05A.Name = "TXT05A"
        '
        'TXT04P
        '
        resources.ApplyResources(Me.TXT04P, "TXT04P")
        Me.TXT04P.Name = "TXT04P"
        '
        'TXT04F
        '
        resources.ApplyResources(Me.TXT04F, "TXT04F")
        Me.TXT04F.Name = "TXT04F"
        '
        'TXT04E
        '
        resources.ApplyResources(Me.TXT04E, "TXT04E")
        Me.TXT04E.Name = "TXT04E"
        '
        'TXT04D
        '
        resources.ApplyResources(Me.TXT04D, "TXT04D")
        Me.TXT04D.Name = "TXT04D"
        '
        'TXT04C
        '
        resources.ApplyResources(Me.TXT04C, "TXT04C")
        Me.TXT04C.Name = "TXT04C"
        '
        'TXT04B
        '
        resources.ApplyResources(Me.TXT04B, "TXT04B")
        Me.TXT04B.Name = "TXT04B"
        '
        'TXT04A
        '
        resources.ApplyResources(Me.TXT04A, "TXT04A")
        Me.TXT04A.Name = "TXT04A"
        '
        'TXT03P
        '
        resources.ApplyResources(Me.TXT03P, "TXT03P")
        Me.TXT03P.Name = "TXT03P"
        '
        'TXT03F
        '
        resources.ApplyResources(Me.TXT03F, "TXT03F")
        Me.TXT03F.Name = "TXT03F"
        '
        'TXT03E
        '
        resources.ApplyResources(Me.TXT03E, "TXT03E")
        Me.TXT03E.Name = "TXT03E"
        '
        'TXT03D
        '
        resources.ApplyResources(Me.TXT03D, "TXT03D")
        Me.TXT03D.Name = "TXT03D"
        '
        'TXT03C
        '
        resources.ApplyResources(Me.TXT03C, "TXT03C")
        Me.TXT03C.Name = "TXT03C"
        '
        'TXT03B
        '
        resources.ApplyResources(Me.TXT03B, "TXT03B")
        Me.TXT03B.Name = "TXT03B"
        '
        'TXT03A
        '
        resources.ApplyResources(Me.TXT03A, "TXT03A")
        Me.TXT03A.Name = "TXT03A"
        '
        'TXT02P
        '
        resources.ApplyResources(Me.TXT02P, "TXT02P")
        Me.TXT02P.Name = "TXT02P"
        '
        'TXT02F
        '
        resources.ApplyResources(Me.TXT02F, "TXT02F")
        Me.TXT02F.Name = "TXT02F"
        '
        'TXT02E
        '
        resources.ApplyResources(Me.TXT02E, "TXT02E")
        Me.TXT02E.Name = "TXT02E"
        '
        'TXT02D
        '
        resources.ApplyResources(Me.TXT02D, "TXT02D")
        Me.TXT02D.Name = "TXT02D"
        '
        'TXT02C
        '
        resources.ApplyResources(Me.TXT02C, "TXT02C")
        Me.TXT02C.Name = "TXT02C"
        '
        'TXT02B
        '
        resources.ApplyResources(Me.TXT02B, "TXT02B")
        Me.TXT02B.Name = "TXT02B"
        '
        'TXT02A
        '
        resources.ApplyResources(Me.TXT02A, "TXT02A")
        Me.TXT02A.Name = "TXT02A"
        '
        'LBLT08
        '
        resources.ApplyResources(Me.LBLT08, "LBLT08")
        Me.LBLT08.Name = "LBLT08"
        '
        'LBLT07
        '
        resources.ApplyResources(Me.LBLT07, "LBLT07")
        Me.LBLT07.Name = "LBLT07"
        '
        'LBLT06
        '
        resources.ApplyResources(Me.LBLT06, "LBLT06")
        Me.LBLT06.Name = "LBLT06"
        '
        'LBLT05
        '
        resources.ApplyResources(Me.LBLT05, "LBLT05")
        Me.LBLT05.Name = "LBLT05"
        '
        'LBLT04
        '
        resources.ApplyResources(Me.LBLT04, "LBLT04")
        Me.LBLT04.Name = "LBLT04"
        '
        'LBLT03
        '
        resources.ApplyResources(Me.LBLT03, "LBLT03")
        Me.LBLT03.Name = "LBLT03"
        '
        'LBLT02
        '
        resources.ApplyResources(Me.LBLT02, "LBLT02")
        Me.LBLT02.Name = "LBLT02"
        '
        'LBLT01
        '
        resources.ApplyResources(Me.LBLT01, "LBLT01")
        Me.LBLT01.Name = "LBLT01"
        '
        'LBLTP
        '
        resources.ApplyResources(Me.LBLTP, "LBLTP")
        Me.LBLTP.Name = "LBLTP"
        '
        'LBLTF
        '
        resources.ApplyResources(Me.LBLTF, "LBLTF")
        Me.LBLTF.Name = "LBLTF"
        '
        'LBLTE
        '
        resources.ApplyResources(Me.LBLTE, "LBLTE")
        Me.LBLTE.Name = "LBLTE"
        '
        'LBLTD
        '
        resources.ApplyResources(Me.LBLTD, "LBLTD")
        Me.LBLTD.Name = "LBLTD"
        '
        'LBLTC
        '
        resources.ApplyResources(Me.LBLTC, "LBLTC")
        Me.LBLTC.Name = "LBLTC"
        '
        'LBLTB
        '
        resources.ApplyResources(Me.LBLTB, "LBLTB")
        Me.LBLTB.Name = "LBLTB"
        '
        'LBLTA
        '
        resources.ApplyResources(Me.LBLTA, "LBLTA")
        Me.LBLTA.Name = "LBLTA"
        '
        'TPBuddhabrot
        '
        Me.TPBuddhabrot.Controls.Add(Me.LBLIteracionesB)
        Me.TPBuddhabrot.Controls.Add(Me.TXTIteracionesB)
        Me.TPBuddhabrot.Controls.Add(Me.LBLIteracionesG)
        Me.TPBuddhabrot.Controls.Add(Me.TXTIteracionesG)
        Me.TPBuddhabrot.Controls.Add(Me.LBLIteracionesR)
        Me.TPBuddhabrot.Controls.Add(Me.TXTIteracionesR)
        Me.TPBuddhabrot.Controls.Add(Me.LBLHomogeneo)
        Me.TPBuddhabrot.Controls.Add(Me.CHKHomogeneo)
        Me.TPBuddhabrot.Controls.Add(Me.LBLRadioEscapeBuddhabrot)
        Me.TPBuddhabrot.Controls.Add(Me.TXTRadioEscapeBuddhabrot)
        Me.TPBuddhabrot.Controls.Add(Me.CHKInvertirBuddhabrot)
        resources.ApplyResources(Me.TPBuddhabrot, "TPBuddhabrot")
        Me.TPBuddhabrot.Name = "TPBuddhabrot"
        Me.TPBuddhabrot.UseVisualStyleBackColor = True
        '
        'LBLIteracionesB
        '
        resources.ApplyResources(Me.LBLIteracionesB, "LBLIteracionesB")
        Me.LBLIteracionesB.Name = "LBLIteracionesB"
        '
        'TXTIteracionesB
        '
        resources.ApplyResources(Me.TXTIteracionesB, "TXTIteracionesB")
        Me.TXTIteracionesB.Name = "TXTIteracionesB"
        '
        'LBLIteracionesG
        '
        resources.ApplyResources(Me.LBLIteracionesG, "LBLIteracionesG")
        Me.LBLIteracionesG.Name = "LBLIteracionesG"
        '
        'TXTIteracionesG
        '
        resources.ApplyResources(Me.TXTIteracionesG, "TXTIteracionesG")
        Me.TXTIteracionesG.Name = "TXTIteracionesG"
        '
        'LBLIteracionesR
        '
        resources.ApplyResources(Me.LBLIteracionesR, "LBLIteracionesR")
        Me.LBLIteracionesR.Name = "LBLIteracionesR"
        '
        'TXTIteracionesR
        '
        resources.ApplyResources(Me.TXTIteracionesR, "TXTIteracionesR")
        Me.TXTIteracionesR.Name = "TXTIteracionesR"
        '
        'LBLHomogeneo
        '
        resources.ApplyResources(Me.LBLHomogeneo, "LBLHomogeneo")
        Me.LBLHomogeneo.Name = "LBLHomogeneo"
        '
        'CHKHomogeneo
        '
        resources.ApplyResources(Me.CHKHomogeneo, "CHKHomogeneo")
        Me.CHKHomogeneo.Name = "CHKHomogeneo"
        Me.CHKHomogeneo.UseVisualStyleBackColor = True
        '
        'LBLRadioEscapeBuddhabrot
        '
        resources.ApplyResources(Me.LBLRadioEscapeBuddhabrot, "LBLRadioEscapeBuddhabrot")
        Me.LBLRadioEscapeBuddhabrot.Name = "LBLRadioEscapeBuddhabrot"
        '
        'TXTRadioEscapeBuddhabrot
        '
        resources.ApplyResources(Me.TXTRadioEscapeBuddhabrot, "TXTRadioEscapeBuddhabrot")
        Me.TXTRadioEscapeBuddhabrot.Name = "TXTRadioEscapeBuddhabrot"
        '
        'CHKInvertirBuddhabrot
        '
        resources.ApplyResources(Me.CHKInvertirBuddhabrot, "CHKInvertirBuddhabrot")
        Me.CHKInvertirBuddhabrot.Name = "CHKInvertirBuddhabrot"
        Me.CHKInvertirBuddhabrot.UseVisualStyleBackColor = True
        '
        'TPAtractor
        '
        Me.TPAtractor.Controls.Add(Me.CBTipoAtractor)
        Me.TPAtractor.Controls.Add(Me.LBLTipoAtractor)
        Me.TPAtractor.Controls.Add(Me.LBLValorD)
        Me.TPAtractor.Controls.Add(Me.LBLValorC)
        Me.TPAtractor.Controls.Add(Me.TXTValorD)
        Me.TPAtractor.Controls.Add(Me.TXTValorC)
        Me.TPAtractor.Controls.Add(Me.LBLValorB)
        Me.TPAtractor.Controls.Add(Me.LBLValorA)
        Me.TPAtractor.Controls.Add(Me.TXTValorB)
        Me.TPAtractor.Controls.Add(Me.TXTValorA)
        resources.ApplyResources(Me.TPAtractor, "TPAtractor")
        Me.TPAtractor.Name = "TPAtractor"
        Me.TPAtractor.UseVisualStyleBackColor = True
        '
        'CBTipoAtractor
        '
        Me.CBTipoAtractor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBTipoAtractor.FormattingEnabled = True
        Me.CBTipoAtractor.Items.AddRange(New Object() {resources.GetString("CBTipoAtractor.Items"), resources.GetString("CBTipoAtractor.Items1")})
        resources.ApplyResources(Me.CBTipoAtractor, "CBTipoAtractor")
        Me.CBTipoAtractor.Name = "CBTipoAtractor"
        '
        'LBLTipoAtractor
        '
        resources.ApplyResources(Me.LBLTipoAtractor, "LBLTipoAtractor")
        Me.LBLTipoAtractor.Name = "LBLTipoAtractor"
        '
        'LBLValorD
        '
        resources.ApplyResources(Me.LBLValorD, "LBLValorD")
        Me.LBLValorD.Name = "LBLValorD"
        '
        'LBLValorC
        '
        resources.ApplyResources(Me.LBLValorC, "LBLValorC")
        Me.LBLValorC.Name = "LBLValorC"
        '
        'TXTValorD
        '
        resources.ApplyResources(Me.TXTValorD, "TXTValorD")
        Me.TXTValorD.Name = "TXTValorD"
        '
        'TXTValorC
        '
        resources.ApplyResources(Me.TXTValorC, "TXTValorC")
        Me.TXTValorC.Name = "TXTValorC"
        '
        'LBLValorB
        '
        resources.ApplyResources(Me.LBLValorB, "LBLValorB")
        Me.LBLValorB.Name = "LBLValorB"
        '
        'LBLValorA
        '
        resources.ApplyResources(Me.LBLValorA, "LBLValorA")
        Me.LBLValorA.Name = "LBLValorA"
        '
        'TXTValorB
        '
        resources.ApplyResources(Me.TXTValorB, "TXTValorB")
        Me.TXTValorB.Name = "TXTValorB"
        '
        'TXTValorA
        '
        resources.ApplyResources(Me.TXTValorA, "TXTValorA")
        Me.TXTValorA.Name = "TXTValorA"
        '
        'TPFormula
        '
        Me.TPFormula.Controls.Add(Me.LBLPlanoFormula)
        Me.TPFormula.Controls.Add(Me.LBFormulas)
        Me.TPFormula.Controls.Add(Me.LBLI31)
        Me.TPFormula.Controls.Add(Me.TXTCImaginariaFormula)
        Me.TPFormula.Controls.Add(Me.TXTCRealFormula)
        Me.TPFormula.Controls.Add(Me.CHKJuliaFormula)
        Me.TPFormula.Controls.Add(Me.CHKJuliterFormula)
        Me.TPFormula.Controls.Add(Me.HSBIteracionJuliterFormula)
        Me.TPFormula.Controls.Add(Me.LBLJuliterFormula)
        Me.TPFormula.Controls.Add(Me.LBLI28)
        Me.TPFormula.Controls.Add(Me.TXTJuliterImaginariaFormula)
        Me.TPFormula.Controls.Add(Me.TXTJuliterRealFormula)
        Me.TPFormula.Controls.Add(Me.PLineaV2Formula)
        Me.TPFormula.Controls.Add(Me.PLineaV1Formula)
        Me.TPFormula.Controls.Add(Me.LBLFormula)
        Me.TPFormula.Controls.Add(Me.LBLToleranciaFormula)
        Me.TPFormula.Controls.Add(Me.TXTToleranciaFormula)
        Me.TPFormula.Controls.Add(Me.LBLRadioEscapeFormula)
        Me.TPFormula.Controls.Add(Me.TXTRadioEscapeFormula)
        Me.TPFormula.Controls.Add(Me.LBLI23)
        Me.TPFormula.Controls.Add(Me.TXTZImaginariaFormula)
        Me.TPFormula.Controls.Add(Me.TXTZRealFormula)
        Me.TPFormula.Controls.Add(Me.LBLZInicialFormula)
        Me.TPFormula.Controls.Add(Me.CBPlanoFormula)
        resources.ApplyResources(Me.TPFormula, "TPFormula")
        Me.TPFormula.Name = "TPFormula"
        Me.TPFormula.UseVisualStyleBackColor = True
        '
        'LBLPlanoFormula
        '
        resources.ApplyResources(Me.LBLPlanoFormula, "LBLPlanoFormula")
        Me.LBLPlanoFormula.Name = "LBLPlanoFormula"
        '
        'LBFormulas
        '
        Me.LBFormulas.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.LBFormulas.FormattingEnabled = True
        resources.ApplyResources(Me.LBFormulas, "LBFormulas")
        Me.LBFormulas.Name = "LBFormulas"
        '
        'LBLI31
        '
        resources.ApplyResources(Me.LBLI31, "LBLI31")
        Me.LBLI31.Name = "LBLI31"
        '
        'TXTCImaginariaFormula
        '
        resources.ApplyResources(Me.TXTCImaginariaFormula, "TXTCImaginariaFormula")
        Me.TXTCImaginariaFormula.Name = "TXTCImaginariaFormula"
        '
        'TXTCRealFormula
        '
        resources.ApplyResources(Me.TXTCRealFormula, "TXTCRealFormula")
        Me.TXTCRealFormula.Name = "TXTCRealFormula"
        '
        'CHKJuliaFormula
        '
        resources.ApplyResources(Me.CHKJuliaFormula, "CHKJuliaFormula")
        Me.CHKJuliaFormula.Name = "CHKJuliaFormula"
        Me.CHKJuliaFormula.UseVisualStyleBackColor = True
        '
        'CHKJuliterFormula
        '
        resources.ApplyResources(Me.CHKJuliterFormula, "CHKJuliterFormula")
        Me.CHKJuliterFormula.Name = "CHKJuliterFormula"
        Me.CHKJuliterFormula.UseVisualStyleBackColor = True
        '
        'HSBIteracionJuliterFormula
        '
        resources.ApplyResources(Me.HSBIteracionJuliterFormula, "HSBIteracionJuliterFormula")
        Me.HSBIteracionJuliterFormula.Maximum = 256
        Me.HSBIteracionJuliterFormula.Minimum = 1
        Me.HSBIteracionJuliterFormula.Name = "HSBIteracionJuliterFormula"
        Me.HSBIteracionJuliterFormula.Value = 256
        '
        'LBLJuliterFormula
        '
        resources.ApplyResources(Me.LBLJuliterFormula, "LBLJuliterFormula")
        Me.LBLJuliterFormula.Name = "LBLJuliterFormula"
        '
        'LBLI28
        '
        resources.ApplyResources(Me.LBLI28, "LBLI28")
        Me.LBLI28.Name = "LBLI28"
        '
        'TXTJuliterImaginariaFormula
        '
        resources.ApplyResources(Me.TXTJuliterImaginariaFormula, "TXTJuliterImaginariaFormula")
        Me.TXTJuliterImaginariaFormula.Name = "TXTJuliterImaginariaFormula"
        '
        'TXTJuliterRealFormula
        '
        resources.ApplyResources(Me.TXTJuliterRealFormula, "TXTJuliterRealFormula")
        Me.TXTJuliterRealFormula.Name = "TXTJuliterRealFormula"
        '
        'PLineaV2Formula
        '
        resources.ApplyResources(Me.PLineaV2Formula, "PLineaV2Formula")
        Me.PLineaV2Formula.Name = "PLineaV2Formula"
        '
        'PLineaV1Formula
        '
        resources.ApplyResources(Me.PLineaV1Formula, "PLineaV1Formula")
        Me.PLineaV1Formula.Name = "PLineaV1Formula"
        '
        'LBLFormula
        '
        resources.ApplyResources(Me.LBLFormula, "LBLFormula")
        Me.LBLFormula.Name = "LBLFormula"
        '
        'LBLToleranciaFormula
        '
        resources.ApplyResources(Me.LBLToleranciaFormula, "LBLToleranciaFormula")
        Me.LBLToleranciaFormula.Name = "LBLToleranciaFormula"
        '
        'TXTToleranciaFormula
        '
        resources.ApplyResources(Me.TXTToleranciaFormula, "TXTToleranciaFormula")
        Me.TXTToleranciaFormula.Name = "TXTToleranciaFormula"
        '
        'LBLRadioEscapeFormula
        '
        resources.ApplyResources(Me.LBLRadioEscapeFormula, "LBLRadioEscapeFormula")
        Me.LBLRadioEscapeFormula.Name = "LBLRadioEscapeFormula"
        '
        'TXTRadioEscapeFormula
        '
        resources.ApplyResources(Me.TXTRadioEscapeFormula, "TXTRadioEscapeFormula")
        Me.TXTRadioEscapeFormula.Name = "TXTRadioEscapeFormula"
        '
        'LBLI23
        '
        resources.ApplyResources(Me.LBLI23, "LBLI23")
        Me.LBLI23.Name = "LBLI23"
        '
        'TXTZImaginariaFormula
        '
        resources.ApplyResources(Me.TXTZImaginariaFormula, "TXTZImaginariaFormula")
        Me.TXTZImaginariaFormula.Name = "TXTZImaginariaFormula"
        '
        'TXTZRealFormula
        '
        resources.ApplyResources(Me.TXTZRealFormula, "TXTZRealFormula")
        Me.TXTZRealFormula.Name = "TXTZRealFormula"
        '
        'LBLZInicialFormula
        '
        resources.ApplyResources(Me.LBLZInicialFormula, "LBLZInicialFormula")
        Me.LBLZInicialFormula.Name = "LBLZInicialFormula"
        '
        'CBPlanoFormula
        '
        Me.CBPlanoFormula.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBPlanoFormula.FormattingEnabled = True
        Me.CBPlanoFormula.Items.AddRange(New Object() {resources.GetString("CBPlanoFormula.Items"), resources.GetString("CBPlanoFormula.Items1"), resources.GetString("CBPlanoFormula.Items2")})
        resources.ApplyResources(Me.CBPlanoFormula, "CBPlanoFormula")
        Me.CBPlanoFormula.Name = "CBPlanoFormula"
        '
        'BTNAplicar
        '
        resources.ApplyResources(Me.BTNAplicar, "BTNAplicar")
        Me.BTNAplicar.Name = "BTNAplicar"
        Me.BTNAplicar.UseVisualStyleBackColor = True
        '
        'BTNVerFormula
        '
        resources.ApplyResources(Me.BTNVerFormula, "BTNVerFormula")
        Me.BTNVerFormula.Name = "BTNVerFormula"
        Me.BTNVerFormula.UseVisualStyleBackColor = True
        '
        'TemporizadorParametrosPendientes
        '
        Me.TemporizadorParametrosPendientes.Interval = 3000
        '
        'BTNRestablecer
        '
        resources.ApplyResources(Me.BTNRestablecer, "BTNRestablecer")
        Me.BTNRestablecer.Name = "BTNRestablecer"
        Me.BTNRestablecer.UseVisualStyleBackColor = True
        '
        'FRMParametros
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.BTNRestablecer)
        Me.Controls.Add(Me.BTNVerFormula)
        Me.Controls.Add(Me.BTNAplicar)
        Me.Controls.Add(Me.TCFractales)
        Me.Controls.Add(Me.GBConfiguracion)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "FRMParametros"
        Me.GBConfiguracion.ResumeLayout(False)
        Me.GBConfiguracion.PerformLayout()
        Me.TCFractales.ResumeLayout(False)
        Me.TPMandelbrot.ResumeLayout(False)
        Me.TPMandelbrot.PerformLayout()
        Me.TPPhoenix.ResumeLayout(False)
        Me.TPPhoenix.PerformLayout()
        Me.TPBurningShip.ResumeLayout(False)
        Me.TPBurningShip.PerformLayout()
        Me.TPLambda.ResumeLayout(False)
        Me.TPLambda.PerformLayout()
        Me.TPMagnet.ResumeLayout(False)
        Me.TPMagnet.PerformLayout()
        Me.TPSpider.ResumeLayout(False)
        Me.TPSpider.PerformLayout()
        Me.TPManowar.ResumeLayout(False)
        Me.TPManowar.PerformLayout()
        Me.TPNova.ResumeLayout(False)
        Me.TPNova.PerformLayout()
        Me.TPIRF.ResumeLayout(False)
        Me.TPIRF.PerformLayout()
        Me.TPFatou.ResumeLayout(False)
        Me.TPFatou.PerformLayout()
        Me.TPCollatz.ResumeLayout(False)
        Me.TPCollatz.PerformLayout()
        Me.TPMandelbox2D.ResumeLayout(False)
        Me.TPMandelbox2D.PerformLayout()
        Me.TPBifurcacion.ResumeLayout(False)
        Me.TPBifurcacion.PerformLayout()
        Me.PLyapunov.ResumeLayout(False)
        Me.PLyapunov.PerformLayout()
        CType(Me.TBLongitudSecuenciaLyapunov, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TPIFS.ResumeLayout(False)
        Me.TPIFS.PerformLayout()
        Me.PTransformaciones.ResumeLayout(False)
        Me.PTransformaciones.PerformLayout()
        Me.TPBuddhabrot.ResumeLayout(False)
        Me.TPBuddhabrot.PerformLayout()
        Me.TPAtractor.ResumeLayout(False)
        Me.TPAtractor.PerformLayout()
        Me.TPFormula.ResumeLayout(False)
        Me.TPFormula.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
