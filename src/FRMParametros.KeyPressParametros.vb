Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each KeyPress handler in this file forwards its sender and event arguments unchanged to a
    ''' shared routine, adding only two values: which component of a value the box holds
    ''' (R_COMPLEJO, I_COMPLEJO or RI_COMPLEJO) and which parameter it belongs to. All per-key logic
    ''' therefore lives in that routine. This box pairs I_COMPLEJO with C_JULIA, the same pair every
    ''' imaginary C box below uses.
    ''' </summary>
    Private Sub TXTCImaginariaPhoenix_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCImaginariaPhoenix.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    ''' <summary>
    ''' Both centre boxes pass RI_COMPLEJO rather than a single real or imaginary component. They
    ''' are the only handlers in this file that do so.
    ''' </summary>
    Private Sub TXTCoordenadaCentralX_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCoordenadaCentralX.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.RI_COMPLEJO, Enumeraciones.Parametros.CENTRO)
    End Sub

    ''' <summary>
    ''' The arguments are identical to those of the X centre box, so the shared routine can tell the
    ''' two centre coordinates apart only through the sender it receives.
    ''' </summary>
    Private Sub TXTCoordenadaCentralY_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCoordenadaCentralY.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.RI_COMPLEJO, Enumeraciones.Parametros.CENTRO)
    End Sub

    ''' <summary>
    ''' This is the only box tied to ZOOM. Like every single-number box in this file, it passes
    ''' R_COMPLEJO as its component, so the value is routed as a real part with no imaginary
    ''' partner.
    ''' </summary>
    Private Sub TXTZoom_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZoom.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.ZOOM)
    End Sub

    ''' <summary>
    ''' The real part of C for BShip goes with R_COMPLEJO and C_JULIA. The Formula, Spider, Manowar,
    ''' Lambda, Magnet and Fatou real C boxes pass exactly the same pair, so these handlers differ
    ''' only in the control that raises the event.
    ''' </summary>
    Private Sub TXTCRealBShip_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCRealBShip.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    ''' <summary>
    ''' This has the same arguments as the BShip real C box. Adding a new formula's real C box only
    ''' needs another handler of this shape.
    ''' </summary>
    Private Sub TXTCRealFormula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCRealFormula.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCRealSpider_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCRealSpider.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCRealManowar_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCRealManowar.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCRealLambda_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCRealLambda.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    ''' <summary>
    ''' The imaginary part of C pairs I_COMPLEJO with C_JULIA. Each formula with a real C box here
    ''' also has a matching imaginary one using this pair.
    ''' </summary>
    Private Sub TXTCImaginariaBShip_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCImaginariaBShip.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaFormula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCImaginariaFormula.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaSpider_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCImaginariaSpider.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaManowar_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCImaginariaManowar.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaLambda_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCImaginariaLambda.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    ''' <summary>
    ''' The Magnet C boxes follow the same real and imaginary split as the other formulas' C boxes.
    ''' </summary>
    Private Sub TXTCRealMagnet_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCRealMagnet.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaMagnet_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCImaginariaMagnet.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    ''' <summary>
    ''' The Fatou C boxes also use C_JULIA, with R_COMPLEJO for the real part and I_COMPLEJO for the
    ''' imaginary part further down.
    ''' </summary>
    Private Sub TXTCRealFatou_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCRealFatou.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    Private Sub TXTCImaginariaFatou_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCImaginariaFatou.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub

    ''' <summary>
    ''' The Nova relaxation value is split across two boxes. This one passes R_COMPLEJO with
    ''' R_RELAJACION, and the next passes I_COMPLEJO with the same parameter.
    ''' </summary>
    Private Sub TXTRRealNova_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRRealNova.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub

    Private Sub TXTRImaginariaNova_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRImaginariaNova.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub

    ''' <summary>
    ''' The IRF relaxation boxes repeat the Nova pattern exactly: real component here, imaginary
    ''' component in the following handler.
    ''' </summary>
    Private Sub TXTRRealIRF_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRRealIRF.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub

    Private Sub TXTRImaginariaIRF_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRImaginariaIRF.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub

    ''' <summary>
    ''' The starting-value boxes all pass Z_INICIAL, with R_COMPLEJO for the real part and
    ''' I_COMPLEJO for the imaginary part. The Mandelbrot, Formula, Phoenix, Nova, BShip, Lambda and
    ''' Magnet pairs differ only in sender.
    ''' </summary>
    Private Sub TXTZRealMandelbrot_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZRealMandelbrot.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZImaginariaMandelbrot_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZImaginariaMandelbrot.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    ''' <summary>
    ''' The Formula starting-value pair uses the same two component and parameter combinations as
    ''' the Mandelbrot pair above.
    ''' </summary>
    Private Sub TXTZRealFormula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZRealFormula.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZImaginariaFormula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZImaginariaFormula.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZRealPhoenix_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZRealPhoenix.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZImaginariaPhoenix_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZImaginariaPhoenix.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    ''' <summary>
    ''' The Nova starting value follows the same real and imaginary Z_INICIAL split as the other
    ''' formulas.
    ''' </summary>
    Private Sub TXTZRealNova_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZRealNova.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZImaginariaNova_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZImaginariaNova.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZRealBShip_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZRealBShip.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZImaginariaBShip_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZImaginariaBShip.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZRealLambda_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZRealLambda.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZImaginariaLambda_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZImaginariaLambda.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZRealMagnet_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZRealMagnet.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    Private Sub TXTZImaginariaMagnet_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTZImaginariaMagnet.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    ''' <summary>
    ''' TXTXInicial passes the same R_COMPLEJO and Z_INICIAL pair as the real starting-value boxes,
    ''' so for the shared routine it is indistinguishable from them except by sender.
    ''' </summary>
    Private Sub TXTXInicial_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTXInicial.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    ''' <summary>
    ''' Phoenix is the only formula here with D_DISTORSION boxes. This real part is paired with the
    ''' imaginary part in the next handler.
    ''' </summary>
    Private Sub TXTDRealPhoenix_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTDRealPhoenix.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.D_DISTORSION)
    End Sub

    Private Sub TXTDImaginariaPhoenix_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTDImaginariaPhoenix.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.D_DISTORSION)
    End Sub

    ''' <summary>
    ''' The two Mandelbox2D radius boxes share R_RELAJACION. The fixed radius passes R_COMPLEJO and
    ''' the minimum radius passes I_COMPLEJO, so they reach the shared routine as the real and
    ''' imaginary parts of one parameter, like the Nova and IRF relaxation boxes.
    ''' </summary>
    Private Sub TXTRFijoMandelbox2D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRFijoMandelbox2D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub

    Private Sub TXTRMinimoMandelbox2D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRMinimoMandelbox2D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub

    ''' <summary>
    ''' The Mandelbox2D CapaZ box uses R_COMPLEJO with Z_INICIAL, the same pair as the real
    ''' starting-value boxes.
    ''' </summary>
    Private Sub TXTCapaZMandelbox2D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTCapaZMandelbox2D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    ''' <summary>
    ''' Every exponent box passes R_COMPLEJO with Z_EXPONENTE. No handler in this file pairs
    ''' Z_EXPONENTE with I_COMPLEJO, so only one exponent component is routed through here.
    ''' </summary>
    Private Sub TXTExponenteBShip_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteBShip.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteSpider_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteSpider.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteManowar_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteManowar.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteLambda_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteLambda.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteMagnet_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteMagnet.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    ''' <summary>
    ''' The Collatz exponent uses the same pair as the other formulas' exponent boxes.
    ''' </summary>
    Private Sub TXTExponenteCollatz_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteCollatz.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteFatou_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteFatou.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteIRF_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteIRF.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteMandelbrot_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteMandelbrot.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    ''' <summary>
    ''' This box goes to TXTParametroEnteroKeyPress, the integer variant, instead of
    ''' TXTParametroKeyPress. It passes R_COMPLEJO with TOLERANCIA.
    ''' </summary>
    Private Sub TXTIteracionesR_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTIteracionesR.KeyPress
        TXTParametroEnteroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.TOLERANCIA)
    End Sub

    Private Sub TXTExponenteNova_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponenteNova.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponentePhoenix_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTExponentePhoenix.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    ''' <summary>
    ''' Every escape-radius box passes R_COMPLEJO with RADIO_ESCAPE. The Mandelbrot, Phoenix, BShip,
    ''' Spider, Manowar, Lambda, Magnet, Formula, Fatou, Collatz, Mandelbox2D and Buddhabrot boxes
    ''' differ only by sender.
    ''' </summary>
    Private Sub TXTRadioEscapeMandelbrot_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeMandelbrot.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapePhoenix_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapePhoenix.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeBShip_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeBShip.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeSpider_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeSpider.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeManowar_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeManowar.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeLambda_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeLambda.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeMagnet_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeMagnet.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeFormula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeFormula.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    ''' <summary>
    ''' The tolerance boxes for Magnet, IRF, Nova and Formula pass R_COMPLEJO with TOLERANCIA
    ''' through the non-integer routine.
    ''' </summary>
    Private Sub TXTToleranciaMagnet_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTToleranciaMagnet.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.TOLERANCIA)
    End Sub

    Private Sub TXTToleranciaIRF_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTToleranciaIRF.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.TOLERANCIA)
    End Sub

    Private Sub TXTToleranciaNova_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTToleranciaNova.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.TOLERANCIA)
    End Sub

    Private Sub TXTToleranciaFormula_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTToleranciaFormula.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.TOLERANCIA)
    End Sub

    ''' <summary>
    ''' The Fatou escape radius uses the same pair as the other escape-radius boxes. The tolerance
    ''' boxes above sit between the two groups in declaration order only, which has no effect on how
    ''' the events are wired.
    ''' </summary>
    Private Sub TXTRadioEscapeFatou_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeFatou.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeCollatz_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeCollatz.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    ''' <summary>
    ''' The Mandelbox2D scale box passes Z_EXPONENTE, the parameter the exponent boxes use, with
    ''' R_COMPLEJO as its component.
    ''' </summary>
    Private Sub TXTEscalaMandelbox2D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTEscalaMandelbox2D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTRadioEscapeMandelbox2D_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeMandelbox2D.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    ''' <summary>
    ''' The Buddhabrot escape-radius box uses the same R_COMPLEJO and RADIO_ESCAPE pair as every
    ''' other escape-radius box.
    ''' </summary>
    Private Sub TXTRadioEscapeBuddhabrot_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTRadioEscapeBuddhabrot.KeyPress
        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    ''' <summary>
    ''' TXTIteraciones and TXTIteracionesR are the only boxes in this file that use
    ''' TXTParametroEnteroKeyPress. This one passes R_COMPLEJO with ITERACIONES.
    ''' </summary>
    Private Sub TXTIteraciones_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TXTIteraciones.KeyPress
        TXTParametroEnteroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.ITERACIONES)
    End Sub

End Class
