' Forwards KeyDown events from the form's parameter text boxes to two shared helpers,
' AuxTXTParametroLostFocus and, for a single box, TXTParametroEnteroLostFocus. Each handler passes
' its own control as sender plus two enumeration values: a ComponentesParametro choice
' (R_COMPLEJO, I_COMPLEJO or RI_COMPLEJO) and a Parametros choice naming the fractal parameter
' that the box feeds. No handler reads the KeyEventArgs, so any key that reaches a box, including
' arrows, Enter and auto-repeat, runs the helper. The handlers keep no state and need no call
' order beyond the event firing.
Imports System.Numerics
Imports System.Runtime.Serialization.Formatters.Binary
Imports FFExplorer.LibreriaClases
Imports FFExplorer.LibreriaClases.Enumeraciones
Imports FFExplorer.LibreriaClases.BaseCodificacionFFE
Imports FFExplorer.LibreriaClases.RutinasComunes
Imports FFExplorer.LibreriaClases.CalculoRecursivoFractal
Imports FFExplorer.LibreriaClases.CalculoComplejo


Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form


#Region "Métodos de eventos de los controles"


    ''' <summary>
    ''' The Handles clause is what binds this method to the control's KeyDown event, so renaming the
    ''' text box means updating the clause too or the method silently stops running. The arguments
    ''' are named, which keeps the calls independent of the helper's parameter order but ties every
    ''' handler here to the helper's parameter names sender, componente and parametro. Lambda's C
    ''' real box sends R_COMPLEJO with C_JULIA, the same pair that the Magnet, Phoenix, Nova and
    ''' Mandelbrot C real boxes send. The helper can tell these formulas apart only through sender.
    ''' </summary>
    Private Sub TXTCRealLambda_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCRealLambda.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' Throughout the C_JULIA group, boxes whose names contain Imaginaria send I_COMPLEJO and boxes
    ''' whose names contain Real send R_COMPLEJO. A maintainer adding a new formula's C boxes should
    ''' keep that pairing so the helper receives the component that matches the box.
    ''' </summary>
    Private Sub TXTCImaginariaMagnet_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCImaginariaMagnet.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' Magnet's real C part. It differs from the Lambda handler above only in the sender it passes.
    ''' </summary>
    Private Sub TXTCRealMagnet_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCRealMagnet.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' Both coordinate boxes send RI_COMPLEJO with CENTRO rather than splitting into R_COMPLEJO and
    ''' I_COMPLEJO as the other complex pairs do. The X and Y calls are therefore identical except
    ''' for sender, so anything that separates the horizontal from the vertical coordinate has to
    ''' come from the control that fired.
    ''' </summary>
    Private Sub TXTCoordenadaCentralX_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCoordenadaCentralX.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.RI_COMPLEJO, parametro:=Enumeraciones.Parametros.CENTRO)
    End Sub
    ''' <summary>
    ''' Same arguments as the X handler. Changing the component for one coordinate but not the other
    ''' would make the pair handled differently.
    ''' </summary>
    Private Sub TXTCoordenadaCentralY_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCoordenadaCentralY.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.RI_COMPLEJO, parametro:=Enumeraciones.Parametros.CENTRO)
    End Sub
    ''' <summary>
    ''' Zoom is a single value sent as R_COMPLEJO with ZOOM. Because KeyDown is raised before a
    ''' typed character is inserted into a TextBox, the helper sees the text as it was before the
    ''' key. Typing 2, 5, 0 into an empty box produces three calls whose sender text reads empty,
    ''' then "2", then "25". The full "250" reaches the helper only on a later key such as Enter or
    ''' an arrow.
    ''' </summary>
    Private Sub TXTZoom_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZoom.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.ZOOM)
    End Sub
    ''' <summary>
    ''' Phoenix's imaginary C part follows the same Imaginaria to I_COMPLEJO pairing as Magnet.
    ''' </summary>
    Private Sub TXTCImaginariaPhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCImaginariaPhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' Phoenix's real C part. The call matches every other C real box apart from sender.
    ''' </summary>
    Private Sub TXTCRealPhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCRealPhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' Nova's C pair follows the same pattern. Its relaxation and initial value boxes appear in the
    ''' R_RELAJACION and Z_INICIAL groups further down.
    ''' </summary>
    Private Sub TXTCImaginariaNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCImaginariaNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' Nova's real C part, sent as R_COMPLEJO with C_JULIA.
    ''' </summary>
    Private Sub TXTCRealNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCRealNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' Mandelbrot's imaginary C part. A key here produces exactly the arguments (I_COMPLEJO,
    ''' C_JULIA) that TXTValorB sends below.
    ''' </summary>
    Private Sub TXTCImaginariaMandelbrot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCImaginariaMandelbrot.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' Mandelbrot's real C part, with the same pair as TXTValorA below.
    ''' </summary>
    Private Sub TXTCRealMandelbrot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCRealMandelbrot.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' The generic value boxes reuse existing parameter slots instead of having their own
    ''' Parametros values. A and B map to the real and imaginary parts of C_JULIA. C and D map to
    ''' the real and imaginary parts of D_DISTORSION.
    ''' </summary>
    Private Sub TXTValorA_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTValorA.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' B is the imaginary partner of A, so a key here yields (I_COMPLEJO, C_JULIA).
    ''' </summary>
    Private Sub TXTValorB_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTValorB.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' C starts the D_DISTORSION pair as its real component. TXTDRealPhoenix sends the same pair
    ''' further down.
    ''' </summary>
    Private Sub TXTValorC_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTValorC.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.D_DISTORSION)
    End Sub
    ''' <summary>
    ''' D completes the D_DISTORSION pair as its imaginary component, matching
    ''' TXTDImaginariaPhoenix.
    ''' </summary>
    Private Sub TXTValorD_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTValorD.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.D_DISTORSION)
    End Sub

    ''' <summary>
    ''' The Juliter boxes all send J_JUFUN. Each formula has one imaginary and one real box, and
    ''' here the imaginary handler is listed before the real one. The formulas covered are
    ''' Mandelbrot, Phoenix, Magnet, Nova, BShip, Lambda, Spider, Manowar and Formula.
    ''' </summary>
    Private Sub TXTJuliterImaginariaMandelbrot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterImaginariaMandelbrot.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Mandelbrot's real Juliter part, sent as R_COMPLEJO with J_JUFUN.
    ''' </summary>
    Private Sub TXTJuliterRealMandelbrot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterRealMandelbrot.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Phoenix's imaginary Juliter part, with the same arguments as the Mandelbrot imaginary box
    ''' apart from sender.
    ''' </summary>
    Private Sub TXTJuliterImaginariaPhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterImaginariaPhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Phoenix's real Juliter part.
    ''' </summary>
    Private Sub TXTJuliterRealPhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterRealPhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Magnet's imaginary Juliter part.
    ''' </summary>
    Private Sub TXTJuliterImaginariaMagnet_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterImaginariaMagnet.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Magnet's real Juliter part.
    ''' </summary>
    Private Sub TXTJuliterRealMagnet_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterRealMagnet.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Nova's imaginary Juliter part.
    ''' </summary>
    Private Sub TXTJuliterImaginariaNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterImaginariaNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Nova's real Juliter part.
    ''' </summary>
    Private Sub TXTJuliterRealNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterRealNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' BShip's imaginary Juliter part. BShip has no C_JULIA boxes among these handlers, only
    ''' Juliter, initial value, exponent and escape radius boxes.
    ''' </summary>
    Private Sub TXTJuliterImaginariaBShip_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterImaginariaBShip.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' BShip's real Juliter part.
    ''' </summary>
    Private Sub TXTJuliterRealBShip_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterRealBShip.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Lambda's imaginary Juliter part.
    ''' </summary>
    Private Sub TXTJuliterImaginariaLambda_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterImaginariaLambda.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Lambda's real Juliter part.
    ''' </summary>
    Private Sub TXTJuliterRealLambda_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterRealLambda.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Spider's imaginary Juliter part. Spider's other boxes here are its exponent and escape
    ''' radius.
    ''' </summary>
    Private Sub TXTJuliterImaginariaSpider_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterImaginariaSpider.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Spider's real Juliter part.
    ''' </summary>
    Private Sub TXTJuliterRealSpider_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterRealSpider.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Manowar's imaginary Juliter part.
    ''' </summary>
    Private Sub TXTJuliterImaginariaManowar_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterImaginariaManowar.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Manowar's real Juliter part.
    ''' </summary>
    Private Sub TXTJuliterRealManowar_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterRealManowar.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Formula's imaginary Juliter part.
    ''' </summary>
    Private Sub TXTJuliterImaginariaFormula_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterImaginariaFormula.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' Formula's real Juliter part. This ends the J_JUFUN group.
    ''' </summary>
    Private Sub TXTJuliterRealFormula_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTJuliterRealFormula.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.J_JUFUN)
    End Sub

    ''' <summary>
    ''' The R_RELAJACION pairs for Nova and IRF list the real box first, unlike the Juliter group.
    ''' Each box still sends the component its name indicates.
    ''' </summary>
    Private Sub TXTRRealNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRRealNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    ''' <summary>
    ''' Nova's imaginary relaxation part.
    ''' </summary>
    Private Sub TXTRImaginariaNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRImaginariaNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    ''' <summary>
    ''' IRF's real relaxation part. IRF also has exponent and tolerance boxes below.
    ''' </summary>
    Private Sub TXTRRealIRF_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRRealIRF.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    ''' <summary>
    ''' IRF's imaginary relaxation part.
    ''' </summary>
    Private Sub TXTRImaginariaIRF_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRImaginariaIRF.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.R_RELAJACION)
    End Sub

    ''' <summary>
    ''' The Z_INICIAL group covers Mandelbrot, Formula, Phoenix, Nova, BShip, Lambda and Magnet,
    ''' each with a real then an imaginary box. TXTXInicial and TXTCapaZMandelbox2D also send this
    ''' parameter as a real part only.
    ''' </summary>
    Private Sub TXTZRealMandelbrot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZRealMandelbrot.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Mandelbrot's imaginary initial value.
    ''' </summary>
    Private Sub TXTZImaginariaMandelbrot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZImaginariaMandelbrot.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Formula's real initial value.
    ''' </summary>
    Private Sub TXTZRealFormula_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZRealFormula.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Formula's imaginary initial value.
    ''' </summary>
    Private Sub TXTZImaginariaFormula_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZImaginariaFormula.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Phoenix's real initial value.
    ''' </summary>
    Private Sub TXTZRealPhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZRealPhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Phoenix's imaginary initial value.
    ''' </summary>
    Private Sub TXTZImaginariaPhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZImaginariaPhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Nova's real initial value.
    ''' </summary>
    Private Sub TXTZRealNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZRealNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Nova's imaginary initial value.
    ''' </summary>
    Private Sub TXTZImaginariaNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZImaginariaNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' BShip's real initial value.
    ''' </summary>
    Private Sub TXTZRealBShip_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZRealBShip.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' BShip's imaginary initial value.
    ''' </summary>
    Private Sub TXTZImaginariaBShip_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZImaginariaBShip.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Lambda's real initial value.
    ''' </summary>
    Private Sub TXTZRealLambda_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZRealLambda.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Lambda's imaginary initial value.
    ''' </summary>
    Private Sub TXTZImaginariaLambda_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZImaginariaLambda.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Magnet's real initial value.
    ''' </summary>
    Private Sub TXTZRealMagnet_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZRealMagnet.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' Magnet's imaginary initial value, which closes the paired Z_INICIAL boxes.
    ''' </summary>
    Private Sub TXTZImaginariaMagnet_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTZImaginariaMagnet.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' TXTXInicial sends R_COMPLEJO with Z_INICIAL, and no handler here sends the matching
    ''' I_COMPLEJO for it. Its arguments match every real initial value box above apart from sender.
    ''' </summary>
    Private Sub TXTXInicial_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTXInicial.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub

    ''' <summary>
    ''' Phoenix's distortion pair shares D_DISTORSION with TXTValorC and TXTValorD. A key in
    ''' TXTDRealPhoenix and a key in TXTValorC give identical component and parameter arguments.
    ''' </summary>
    Private Sub TXTDRealPhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTDRealPhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.D_DISTORSION)
    End Sub
    ''' <summary>
    ''' Phoenix's imaginary distortion part, matching TXTValorD.
    ''' </summary>
    Private Sub TXTDImaginariaPhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTDImaginariaPhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.D_DISTORSION)
    End Sub

    ''' <summary>
    ''' Mandelbox2D spreads its values over existing slots. RFijo is the real part of R_RELAJACION
    ''' and RMinimo is its imaginary part. CapaZ is the real part of Z_INICIAL, and below, Escala
    ''' maps to Z_EXPONENTE and its escape radius to RADIO_ESCAPE.
    ''' </summary>
    Private Sub TXTRFijoMandelbox2D_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRFijoMandelbox2D.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    ''' <summary>
    ''' RMinimo occupies the I_COMPLEJO slot of R_RELAJACION, pairing it with RFijo above.
    ''' </summary>
    Private Sub TXTRMinimoMandelbox2D_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRMinimoMandelbox2D.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.I_COMPLEJO, parametro:=Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    ''' <summary>
    ''' CapaZ sends the same arguments as TXTXInicial, (R_COMPLEJO, Z_INICIAL).
    ''' </summary>
    Private Sub TXTCapaZMandelbox2D_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTCapaZMandelbox2D.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_INICIAL)
    End Sub


    ''' <summary>
    ''' Every exponent box sends R_COMPLEJO with Z_EXPONENTE, so none of these handlers passes an
    ''' imaginary exponent part. The formulas covered are BShip, Spider, Manowar, Lambda, Magnet,
    ''' Collatz, Fatou, IRF, Mandelbrot, Nova and Phoenix.
    ''' </summary>
    Private Sub TXTExponenteBShip_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteBShip.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' Spider's exponent.
    ''' </summary>
    Private Sub TXTExponenteSpider_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteSpider.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' Manowar's exponent.
    ''' </summary>
    Private Sub TXTExponenteManowar_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteManowar.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' Lambda's exponent.
    ''' </summary>
    Private Sub TXTExponenteLambda_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteLambda.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' Magnet's exponent.
    ''' </summary>
    Private Sub TXTExponenteMagnet_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteMagnet.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' Collatz's exponent. Collatz's only other box here is its escape radius.
    ''' </summary>
    Private Sub TXTExponenteCollatz_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteCollatz.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' Fatou's exponent. Fatou's only other box here is its escape radius.
    ''' </summary>
    Private Sub TXTExponenteFatou_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteFatou.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' IRF's exponent.
    ''' </summary>
    Private Sub TXTExponenteIRF_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteIRF.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' Mandelbrot's exponent.
    ''' </summary>
    Private Sub TXTExponenteMandelbrot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteMandelbrot.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' This is the only handler that calls TXTParametroEnteroLostFocus instead of
    ''' AuxTXTParametroLostFocus. It passes R_COMPLEJO with TOLERANCIA, the same pair the tolerance
    ''' boxes below send to the other helper. Both helpers must keep accepting the named parameters
    ''' sender, componente and parametro for this call to compile.
    ''' </summary>
    Private Sub TXTIteracionesR_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTIteracionesR.KeyDown
        TXTParametroEnteroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.TOLERANCIA)
    End Sub

    ''' <summary>
    ''' Nova's exponent, continuing the Z_EXPONENTE group after the TXTIteracionesR handler.
    ''' </summary>
    Private Sub TXTExponenteNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponenteNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' Phoenix's exponent, the last Z_EXPONENTE box apart from Mandelbox2D's Escala.
    ''' </summary>
    Private Sub TXTExponentePhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTExponentePhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub

    ''' <summary>
    ''' Every escape radius box sends R_COMPLEJO with RADIO_ESCAPE, one real value per formula. The
    ''' later ones for Fatou, Collatz, Mandelbox2D and Buddhabrot follow the same form.
    ''' </summary>
    Private Sub TXTRadioEscapeMandelbrot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeMandelbrot.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub
    ''' <summary>
    ''' Phoenix's escape radius.
    ''' </summary>
    Private Sub TXTRadioEscapePhoenix_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapePhoenix.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub
    ''' <summary>
    ''' BShip's escape radius.
    ''' </summary>
    Private Sub TXTRadioEscapeBShip_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeBShip.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub
    ''' <summary>
    ''' Spider's escape radius.
    ''' </summary>
    Private Sub TXTRadioEscapeSpider_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeSpider.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub
    ''' <summary>
    ''' Manowar's escape radius.
    ''' </summary>
    Private Sub TXTRadioEscapeManowar_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeManowar.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub
    ''' <summary>
    ''' Lambda's escape radius.
    ''' </summary>
    Private Sub TXTRadioEscapeLambda_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeLambda.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub
    ''' <summary>
    ''' Magnet's escape radius.
    ''' </summary>
    Private Sub TXTRadioEscapeMagnet_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeMagnet.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    ''' <summary>
    ''' The tolerance boxes go through AuxTXTParametroLostFocus with R_COMPLEJO and TOLERANCIA.
    ''' TXTIteracionesR sends the same pair but to the integer-named helper.
    ''' </summary>
    Private Sub TXTToleranciaIRF_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTToleranciaIRF.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.TOLERANCIA)
    End Sub
    ''' <summary>
    ''' Nova's tolerance.
    ''' </summary>
    Private Sub TXTToleranciaNova_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTToleranciaNova.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.TOLERANCIA)
    End Sub

    ''' <summary>
    ''' Formula's tolerance, the last box sent to AuxTXTParametroLostFocus with TOLERANCIA.
    ''' </summary>
    Private Sub TXTToleranciaFormula_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTToleranciaFormula.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.TOLERANCIA)
    End Sub

    ''' <summary>
    ''' Fatou's escape radius.
    ''' </summary>
    Private Sub TXTRadioEscapeFatou_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeFatou.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub
    ''' <summary>
    ''' Collatz's escape radius.
    ''' </summary>
    Private Sub TXTRadioEscapeCollatz_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeCollatz.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    ''' <summary>
    ''' Mandelbox2D's Escala goes to the Z_EXPONENTE slot as a real part, with the same arguments as
    ''' every exponent box.
    ''' </summary>
    Private Sub TXTEscalaMandelbox2D_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTEscalaMandelbox2D.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    ''' <summary>
    ''' Mandelbox2D's escape radius.
    ''' </summary>
    Private Sub TXTRadioEscapeMandelbox2D_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeMandelbox2D.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub

    ''' <summary>
    ''' Buddhabrot's escape radius is its only box among these handlers.
    ''' </summary>
    Private Sub TXTRadioEscapeBuddhabrot_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTRadioEscapeBuddhabrot.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.RADIO_ESCAPE)
    End Sub
    ''' <summary>
    ''' The iteration count goes through AuxTXTParametroLostFocus with R_COMPLEJO and ITERACIONES,
    ''' not through TXTParametroEnteroLostFocus. Like every handler here, it runs on each key that
    ''' reaches the box, so the helper may receive a partial or empty count while the user is still
    ''' typing.
    ''' </summary>
    Private Sub TXTIteraciones_KeyDown(sender As System.Object, e As System.Windows.Forms.KeyEventArgs) Handles TXTIteraciones.KeyDown
        AuxTXTParametroLostFocus(sender:=sender, componente:=Enumeraciones.ComponentesParametro.R_COMPLEJO, parametro:=Enumeraciones.Parametros.ITERACIONES)
    End Sub

#End Region


End Class
