' Forwards edits from this form's parameter text boxes to shared helper routines. Each call is
' tagged with a component (R_COMPLEJO, or A through F and P of a transformation) and a parameter
' slot, so one helper serves many boxes and tells them apart by sender. In the complex-plane
' group, the per-fractal exponent boxes and the Mandelbox2D scale box target Z_EXPONENTE, the
' escape-radius boxes target RADIO_ESCAPE, and the tolerance boxes and the R iterations box target
' TOLERANCIA. Transformations 00, 01 and 02 each route six coefficient boxes A to F through the
' general helpers and a P box through the integer variants, with KeyDown calling
' AuxTXTParametroLostFocus so the focus-loss handling also runs while typing. The R iterations box
' also refreshes the G and B iteration boxes from the active form's Tolerancia.
Partial Class FRMParametros
    Inherits System.Windows.Forms.Form

#Region "| (R) RegionComplejo |"

    ''' <summary>
    ''' Every exponent box in this region passes the same R_COMPLEJO component and Z_EXPONENTE slot,
    ''' whatever fractal it belongs to. The helper can only tell them apart through sender, so a new
    ''' fractal's exponent box needs just another handler of this shape.
    ''' </summary>
    Private Sub TXTExponenteMagnet_LostFocus(sender As Object, e As EventArgs) Handles TXTExponenteMagnet.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.Z_EXPONENTE)
    End Sub

    ''' <summary>
    ''' The Collatz exponent goes to the same Z_EXPONENTE slot as the Magnet one above, so both are
    ''' handled identically.
    ''' </summary>
    Private Sub TXTExponenteCollatz_LostFocus(sender As Object, e As EventArgs) Handles TXTExponenteCollatz.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteFatou_LostFocus(sender As Object, e As EventArgs) Handles TXTExponenteFatou.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteIRF_LostFocus(sender As Object, e As EventArgs) Handles TXTExponenteIRF.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponenteMandelbrot_LostFocus(sender As Object, e As EventArgs) Handles TXTExponenteMandelbrot.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.Z_EXPONENTE)
    End Sub

    ''' <summary>
    ''' This is the only box in the region that uses the integer helper and then writes to other
    ''' controls. It shares the TOLERANCIA slot with the tolerance boxes further down.
    ''' </summary>
    Private Sub TXTIteracionesR_LostFocus(sender As Object, e As EventArgs) Handles TXTIteracionesR.LostFocus
        ' This call stays first because the next two lines read Tolerancia from the active form.
        ' If the call stores the new entry, G and B follow it; moved below them, G and B would be
        ' derived from the previous value.
        TXTParametroEnteroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.TOLERANCIA)
        ' G gets a fifth of Tolerancia: with Tolerancia at 1000, G shows 200 and B shows 40. The /
        ' operator yields a Double, so a value that does not divide evenly (1003 gives 200.6) is
        ' passed to FormateaNumero with the arguments 0 and False for display.
        TXTIteracionesG.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.
                                   Tolerancia / 5, 0, False)
        ' B gets a twenty-fifth of Tolerancia, which is a fifth of G's value; for example, 500
        ' gives G 100 and B 20. Both boxes are overwritten on every focus loss of the R box, so
        ' any typed G or B values are replaced.
        TXTIteracionesB.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.
                                   Tolerancia / 25, 0, False)
    End Sub

    ''' <summary>
    ''' Like the other exponent handlers, the Nova box uses the general helper, not the integer one,
    ''' so it does not go through the integer path that the R iterations box uses.
    ''' </summary>
    Private Sub TXTExponenteNova_LostFocus(sender As Object, e As EventArgs) Handles TXTExponenteNova.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTExponentePhoenix_LostFocus(sender As Object, e As EventArgs) Handles TXTExponentePhoenix.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.Z_EXPONENTE)
    End Sub

    '   RADIO DE ESCAPE

    Private Sub TXTRadioEscapeMandelbrot_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeMandelbrot.LostFocus
        ' The escape-radius boxes for every fractal type pass RADIO_ESCAPE with R_COMPLEJO. They
        ' are handled identically and differ only by sender.
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapePhoenix_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapePhoenix.LostFocus
        ' The Phoenix escape radius shares the RADIO_ESCAPE slot with Mandelbrot's, just as its
        ' exponent shares Z_EXPONENTE.
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeBShip_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeBShip.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeSpider_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeSpider.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeManowar_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeManowar.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeLambda_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeLambda.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeMagnet_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeMagnet.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeFormula_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeFormula.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    '   TOLERANCIA

    Private Sub TXTToleranciaMagnet_LostFocus(sender As Object, e As EventArgs) Handles TXTToleranciaMagnet.LostFocus
        ' The tolerance boxes use the TOLERANCIA slot, the same one the R iterations box passes.
        ' Unlike that box, they go through the general, non-integer helper and do not refresh G or
        ' B.
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.TOLERANCIA)
    End Sub

    Private Sub TXTToleranciaIRF_LostFocus(sender As Object, e As EventArgs) Handles TXTToleranciaIRF.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.TOLERANCIA)
    End Sub

    Private Sub TXTToleranciaNova_LostFocus(sender As Object, e As EventArgs) Handles TXTToleranciaNova.LostFocus
        ' The Nova tolerance is handled the same way as Magnet's and IRF's.
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.TOLERANCIA)
    End Sub

    Private Sub TXTToleranciaFormula_LostFocus(sender As Object, e As EventArgs) Handles TXTToleranciaFormula.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.TOLERANCIA)
    End Sub

    Private Sub TXTRadioEscapeFatou_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeFatou.LostFocus
        ' The Fatou and Collatz escape-radius handlers sit among the tolerance handlers but use
        ' RADIO_ESCAPE, like the other escape-radius boxes.
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeCollatz_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeCollatz.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTEscalaMandelbox2D_LostFocus(sender As Object, e As EventArgs) Handles TXTEscalaMandelbox2D.LostFocus
        ' The Mandelbox2D scale box is sent with the Z_EXPONENTE slot, so whatever the helper does
        ' for exponents it also does for this scale value.
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.Z_EXPONENTE)
    End Sub

    Private Sub TXTRadioEscapeMandelbox2D_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeMandelbox2D.LostFocus
        ' The Mandelbox2D escape radius is handled like every other RADIO_ESCAPE box.
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

    Private Sub TXTRadioEscapeBuddhabrot_LostFocus(sender As Object, e As EventArgs) Handles TXTRadioEscapeBuddhabrot.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.R_COMPLEJO, Parametros.RADIO_ESCAPE)
    End Sub

#End Region

#Region "| (A B C D E F P) RegionTransformacion00 |"

    ''' <summary>
    ''' Within a transformation, boxes A to F differ only in the component constant, while the slot
    ''' TRANSFORMACION_00 selects which transformation they belong to.
    ''' </summary>
    Private Sub TXT00A_LostFocus(sender As Object, e As EventArgs) Handles TXT00A.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.A_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00B_LostFocus(sender As Object, e As EventArgs) Handles TXT00B.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.B_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00C_LostFocus(sender As Object, e As EventArgs) Handles TXT00C.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.C_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00D_LostFocus(sender As Object, e As EventArgs) Handles TXT00D.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.D_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00E_LostFocus(sender As Object, e As EventArgs) Handles TXT00E.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.E_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00F_LostFocus(sender As Object, e As EventArgs) Handles TXT00F.LostFocus
        ' F is the last of the coefficients that use the general helper on focus loss.
        TXTParametroLostFocus(sender, ComponentesParametro.F_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00P_LostFocus(sender As Object, e As EventArgs) Handles TXT00P.LostFocus
        ' P is the only transformation field sent through the integer focus-loss helper, matching
        ' the integer key-press helper its KeyPress handler uses.
        TXTParametroEnteroLostFocus(sender, ComponentesParametro.P_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00A_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT00A.KeyDown
        ' Runs on every key-down, including navigation and modifier keys, because this handler
        ' filters none. KeyDown fires before KeyPress for the same keystroke, so the text the
        ' helper sees does not yet contain the character being typed.
        AuxTXTParametroLostFocus(sender, ComponentesParametro.A_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00B_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT00B.KeyDown
        ' Same unfiltered key-down forwarding as A, with the B component.
        AuxTXTParametroLostFocus(sender, ComponentesParametro.B_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00C_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT00C.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.C_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00D_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT00D.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.D_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00E_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT00E.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.E_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00F_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT00F.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.F_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00P_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT00P.KeyDown
        ' Backspace is skipped so that deleting digits of P does not run the helper on each
        ' deletion. KeyData includes modifier flags, so only a bare Backspace is skipped;
        ' Shift+Backspace still reaches the helper.
        If e.KeyData <> Keys.Back Then
            AuxTXTParametroLostFocus(sender, ComponentesParametro.P_TRANSFORMACION, Parametros.TRANSFORMACION_00)
        End If
    End Sub

    Private Sub TXT00A_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT00A.KeyPress
        ' Passes e on so the key-press helper can inspect, and possibly handle, the typed
        ' character.
        TXTParametroKeyPress(sender, e, ComponentesParametro.A_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00B_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT00B.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.B_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00C_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT00C.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.C_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00D_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT00D.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.D_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00E_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT00E.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.E_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00F_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT00F.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.F_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

    Private Sub TXT00P_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT00P.KeyPress
        ' The empty-string concatenation leaves just the backspace character, so this test is true
        ' for every key except Backspace.
        If CStr(e.KeyChar) <> "" & vbBack & "" Then
            ' Any key other than Backspace sets the pending-parameters timer interval to 100 ms
            ' before the keystroke reaches the integer helper. After a Backspace, the interval
            ' keeps whatever value it had.
            TemporizadorParametrosPendientes.Interval = 100
        End If

        ' Unlike this box's KeyDown handler, this one also runs for Backspace, so the integer
        ' helper still sees deletions at the key-press stage.
        TXTParametroEnteroKeyPress(sender, e, ComponentesParametro.P_TRANSFORMACION, Parametros.TRANSFORMACION_00)
    End Sub

#End Region

#Region "| (A B C D E F P) RegionTransformacion01 |"

    ''' <summary>
    ''' Transformation 01 is wired exactly like 00, with only the slot changed to TRANSFORMACION_01.
    ''' A change to the pattern of one set must be repeated in the others to keep them consistent.
    ''' </summary>
    Private Sub TXT01A_LostFocus(sender As Object, e As EventArgs) Handles TXT01A.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.A_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01B_LostFocus(sender As Object, e As EventArgs) Handles TXT01B.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.B_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01C_LostFocus(sender As Object, e As EventArgs) Handles TXT01C.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.C_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01D_LostFocus(sender As Object, e As EventArgs) Handles TXT01D.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.D_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01E_LostFocus(sender As Object, e As EventArgs) Handles TXT01E.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.E_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01F_LostFocus(sender As Object, e As EventArgs) Handles TXT01F.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.F_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01P_LostFocus(sender As Object, e As EventArgs) Handles TXT01P.LostFocus
        ' As in transformation 00, P is the only field of this set that uses the integer
        ' focus-loss helper.
        TXTParametroEnteroLostFocus(sender, ComponentesParametro.P_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01A_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT01A.KeyDown
        ' Forwards every key-down without filtering, before KeyPress adds the character to the
        ' text.
        AuxTXTParametroLostFocus(sender, ComponentesParametro.A_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01B_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT01B.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.B_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01C_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT01C.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.C_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01D_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT01D.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.D_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01E_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT01E.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.E_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01F_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT01F.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.F_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01P_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT01P.KeyDown
        ' Same bare-Backspace exclusion as transformation 00's P box; modified Backspace
        ' combinations still call the helper.
        If e.KeyData <> Keys.Back Then
            AuxTXTParametroLostFocus(sender, ComponentesParametro.P_TRANSFORMACION, Parametros.TRANSFORMACION_01)
        End If
    End Sub

    Private Sub TXT01A_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT01A.KeyPress
        ' The typed character is forwarded with e so the helper can act on it for coefficient A of
        ' transformation 01.
        TXTParametroKeyPress(sender, e, ComponentesParametro.A_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01B_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT01B.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.B_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01C_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT01C.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.C_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01D_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT01D.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.D_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01E_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT01E.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.E_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01F_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT01F.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.F_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

    Private Sub TXT01P_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT01P.KeyPress
        ' Same backspace test as in transformation 00: any other key sets the pending timer
        ' interval to 100 ms first.
        If CStr(e.KeyChar) <> "" & vbBack & "" Then
            TemporizadorParametrosPendientes.Interval = 100
        End If
        ' Reached for every key, Backspace included, after the interval update above.
        TXTParametroEnteroKeyPress(sender, e, ComponentesParametro.P_TRANSFORMACION, Parametros.TRANSFORMACION_01)
    End Sub

#End Region

#Region "| (A B C D E F P) RegionTransformacion02 |"

    ''' <summary>
    ''' Transformation 02 uses TRANSFORMACION_02 with the same component constants, A to F and P, as
    ''' the other two sets.
    ''' </summary>
    Private Sub TXT02A_LostFocus(sender As Object, e As EventArgs) Handles TXT02A.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.A_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02B_LostFocus(sender As Object, e As EventArgs) Handles TXT02B.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.B_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02C_LostFocus(sender As Object, e As EventArgs) Handles TXT02C.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.C_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02D_LostFocus(sender As Object, e As EventArgs) Handles TXT02D.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.D_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02E_LostFocus(sender As Object, e As EventArgs) Handles TXT02E.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.E_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02F_LostFocus(sender As Object, e As EventArgs) Handles TXT02F.LostFocus
        TXTParametroLostFocus(sender, ComponentesParametro.F_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02P_LostFocus(sender As Object, e As EventArgs) Handles TXT02P.LostFocus
        ' The integer focus-loss helper handles P here as well.
        TXTParametroEnteroLostFocus(sender, ComponentesParametro.P_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02A_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT02A.KeyDown
        ' Key-down forwarding for this set follows the other two, passing the A component with the
        ' TRANSFORMACION_02 slot.
        AuxTXTParametroLostFocus(sender, ComponentesParametro.A_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02B_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT02B.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.B_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02C_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT02C.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.C_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02D_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT02D.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.D_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02E_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT02E.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.E_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02F_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT02F.KeyDown
        AuxTXTParametroLostFocus(sender, ComponentesParametro.F_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02P_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles _
        TXT02P.KeyDown
        ' Only a bare Backspace is excluded, so deleting digits does not trigger the helper while
        ' other keys do.
        If e.KeyData <> Keys.Back Then
            AuxTXTParametroLostFocus(sender, ComponentesParametro.P_TRANSFORMACION, Parametros.TRANSFORMACION_02)
        End If
    End Sub

    Private Sub TXT02A_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT02A.KeyPress
        ' Hands the typed character to the general key-press helper with the TRANSFORMACION_02
        ' slot.
        TXTParametroKeyPress(sender, e, ComponentesParametro.A_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02B_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT02B.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.B_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02C_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT02C.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.C_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02D_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT02D.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.D_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02E_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT02E.KeyPress
        TXTParametroKeyPress(sender, e, ComponentesParametro.E_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

    Private Sub TXT02F_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles _
        TXT02F.KeyPress
        ' Like A to E, the F key-press handler forwards e unchanged; only the component constant
        ' differs.
        TXTParametroKeyPress(sender, e, ComponentesParametro.F_TRANSFORMACION, Parametros.TRANSFORMACION_02)
    End Sub

#End Region

End Class
