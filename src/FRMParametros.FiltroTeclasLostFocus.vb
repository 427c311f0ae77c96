' Filters keystrokes in the form's parameter text boxes and commits their values when a box loses
' focus or the user presses Enter. TXTParametroKeyPress accepts signed decimals with one separator
' and at most 17 fractional digits. TXTParametroEnteroKeyPress accepts unsigned digits only. Both
' take the component and parameter as extra arguments, so the caller supplies them for each box,
' and on Enter each stores the value through its LostFocus routine before calling
' MainFormInstance.FRMActivo.DibujaFractal. The many LostFocus handlers each bind one text box to
' a fixed ComponentesParametro and Parametros pair and forward it to TXTParametroLostFocus.
Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Validates one keystroke for a decimal parameter box by setting e.Handled, where True drops
    ''' the character, and on Enter commits the value and redraws. Componentes and Parametro are
    ''' passed unchanged to TXTParametroLostFocus and AuxTXTParametroLostFocus. KeyPress runs before
    ''' the character reaches Text, so every check below reads the text as it was before this key
    ''' and uses Longitud to reason about the result.
    ''' </summary>
    Private Sub TXTParametroKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs, ByVal Componentes As Enumeraciones.ComponentesParametro, ByVal Parametro As Enumeraciones.Parametros)
        If Not IsNothing(sender) Then
            ' Comparing type names instead of using TypeOf means only a sender whose runtime type
            ' is named TextBox passes; any other sender, including a derived class with another
            ' name, is ignored without error.
            If sender.GetType().Name = GetType(TextBox).Name Then
                Dim TXTParametro As TextBox = CType(sender, TextBox)
                ' Length the text would have if the key were appended, ignoring any selection. For
                ' example, empty text gives 1 and "-" gives 2, which the separator checks below
                ' use to spot an empty box or a lone minus sign.
                Dim Longitud As Integer = Len(TXTParametro.Text & e.KeyChar)
                ' Maximum number of digits allowed after the decimal separator; both the separator
                ' placement test and the fraction-length test for digits measure against it.
                Dim MAXPrecision As Integer = 17
                If e.KeyChar = ControlChars.Cr Then
                    TXTParametroLostFocus(sender, Componentes, Parametro)
                    ' The field's value is stored first so the redraw uses it. The redraw is
                    ' skipped while LimiteZoom is True. The first argument is True only for
                    ' CENTRO, Z_INICIAL and J_JUFUN.
                    If LimiteZoom = False Then MainFormInstance.FRMActivo.DibujaFractal((Parametro = Enumeraciones.Parametros.CENTRO) OrElse (Parametro = Enumeraciones.Parametros.Z_INICIAL) OrElse (Parametro = Enumeraciones.Parametros.J_JUFUN), True, True, Continuar)
                    ' Once the value is committed, a text wider than the box has its caret moved
                    ' to position 0 so that the start of the number is shown rather than its tail.
                    Dim Ancho As Size = TextRenderer.MeasureText(TXTParametro.Text, TXTParametro.Font)
                    If Ancho.Width > TXTParametro.ClientSize.Width Then TXTParametro.Select(0, 0)
                Else
                    ' Comma and period are both rewritten to SeparadorDecimal before any test, so
                    ' either key types the separator in use and the later checks only look for
                    ' that one character.
                    If e.KeyChar = "," OrElse e.KeyChar = "." Then
                        e.KeyChar = SeparadorDecimal
                    End If
                    ' First pass: only digits, the separator, control keys and the minus sign get
                    ' through, and the minus is refused for RADIO_ESCAPE, TOLERANCIA and ZOOM, so
                    ' those three never receive a typed sign. Any other key is dropped and the
                    ' method returns before AuxTXTParametroLostFocus is called.
                    If Char.IsDigit(e.KeyChar) _
                    OrElse e.KeyChar = SeparadorDecimal _
                    OrElse (CStr(e.KeyChar) = "-" _
                             AndAlso Parametro <> Enumeraciones.Parametros.RADIO_ESCAPE _
                             AndAlso Parametro <> Enumeraciones.Parametros.TOLERANCIA _
                             AndAlso Parametro <> Enumeraciones.Parametros.ZOOM _
                    OrElse Char.IsControl(e.KeyChar)) Then
                        e.Handled = False
                    Else
                        e.Handled = True
                        Exit Sub
                    End If
                    ' The separator is refused in an empty box, right after a leading minus, over
                    ' a selection, when one is already present, or where it would leave more than
                    ' MAXPrecision digits after it.
                    If e.KeyChar = SeparadorDecimal Then
                        ' Longitud = 1 means the box is empty, so a number cannot begin with the
                        ' separator, as in ",5".
                        If Longitud = 1 And e.KeyChar = SeparadorDecimal Then
                            e.Handled = True
                            Exit Sub
                        ElseIf InStr(TXTParametro.Text, "-") = 1 And Longitud = 2 Then
                            e.Handled = True
                            Exit Sub
                        ElseIf TXTParametro.SelectedText <> "" And e.KeyChar = SeparadorDecimal Then
                            e.Handled = True
                            Exit Sub
                        ElseIf InStr(TXTParametro.Text, SeparadorDecimal) Then
                            e.Handled = True
                            Exit Sub
                        ElseIf InStr(TXTParametro.Text, "-") = 1 And TXTParametro.SelectionStart = 1 Then
                            e.Handled = True
                            Exit Sub
                        ElseIf TXTParametro.SelectionStart < (Len(TXTParametro.Text) - Maxprecision) Then
                            e.Handled = True
                            Exit Sub
                        Else
                            e.Handled = False
                        End If
                    ElseIf CStr(e.KeyChar) = "-" Then
                        ' A whole-text selection lets the minus replace everything, for example
                        ' typing "-" over "12" leaves "-".
                        If TXTParametro.SelectedText = TXTParametro.Text Then
                            e.Handled = False
                        ElseIf TXTParametro.SelectionStart = 0 And InStr(TXTParametro.Text, "-") = 0 Then
                            e.Handled = False
                        ElseIf Longitud > 1 Then
                            e.Handled = True
                            Exit Sub
                        End If
                    ElseIf Char.IsNumber(e.KeyChar) Then
                        ' Replacing the whole text with a digit is allowed, which also covers an
                        ' empty box, since its SelectedText and Text are both empty.
                        If TXTParametro.SelectedText = TXTParametro.Text Then
                            e.Handled = False
                        ElseIf InStr(TXTParametro.Text, SeparadorDecimal) > 0 _
                        And TXTParametro.SelectionStart >= InStr(TXTParametro.Text, SeparadorDecimal) Then
                            ' Mid from the position after the separator yields the fraction. For
                            ' "1," followed by 17 digits the separator is at 2 and Mid from 3
                            ' returns 17 characters, so with no selection to overwrite the new
                            ' digit is refused.
                            If Len(Mid(TXTParametro.Text, InStr(TXTParametro.Text, SeparadorDecimal) + 1)) = Maxprecision _
                            And TXTParametro.SelectedText = "" Then
                                e.Handled = True
                                Exit Sub
                            Else
                                e.Handled = False
                            End If
                        Else
                            ' With a leading "-", InStr returns 1, so only caret 0, before the
                            ' sign, is refused; with no minus InStr returns 0 and no caret
                            ' position is below it.
                            If TXTParametro.SelectionStart < InStr(TXTParametro.Text, "-") Then
                                e.Handled = True
                                Exit Sub
                            Else
                                e.Handled = False
                            End If
                        End If
                    End If
                    ' Reached for every key not dropped above, including control keys such as
                    ' Backspace; the pending character has not been inserted into Text at this
                    ' point.
                    AuxTXTParametroLostFocus(sender, Componentes, Parametro)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Integer variant for boxes that take whole numbers: only digits and control keys pass, so
    ''' neither a minus sign nor a separator can be typed. On Enter it commits through
    ''' TXTParametroEnteroLostFocus rather than TXTParametroLostFocus.
    ''' </summary>
    Private Sub TXTParametroEnteroKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs, ByVal Componentes As Enumeraciones.ComponentesParametro, ByVal Parametro As Enumeraciones.Parametros)
        If Not IsNothing(sender) Then
            If sender.GetType().Name = GetType(TextBox).Name Then
                Dim TXTParametro As TextBox = CType(sender, TextBox)
                If e.KeyChar = ControlChars.Cr Then
                    TXTParametroEnteroLostFocus(TXTParametro, Componentes, Parametro)
                    ' Unlike the decimal handler, this redraw has no LimiteZoom check and passes
                    ' False as the first argument whatever the parameter.
                    MainFormInstance.FRMActivo.DibujaFractal(False, True, True, Continuar)
                    ' Continuar is passed to DibujaFractal and then reset here; the decimal Enter
                    ' path passes it without resetting it.
                    Continuar = False
                    Dim Ancho As Size = TextRenderer.MeasureText(TXTParametro.Text, TXTParametro.Font)
                    If Ancho.Width > TXTParametro.ClientSize.Width Then TXTParametro.Select(0, 0)
                Else
                    If Char.IsDigit(e.KeyChar) Then
                        e.Handled = False
                    ElseIf Char.IsControl(e.KeyChar) Then
                        e.Handled = False
                        Exit Sub
                    Else
                        ' Rejected characters are not followed by an exit, so they still reach
                        ' AuxTXTParametroLostFocus along with accepted digits.
                        e.Handled = True
                    End If
                    AuxTXTParametroLostFocus(sender, Componentes, Parametro)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Each LostFocus handler below binds one text box to a fixed component and parameter and
    ''' passes them to TXTParametroLostFocus. Real-part boxes use R_COMPLEJO, imaginary-part boxes
    ''' use I_COMPLEJO, and the C boxes of every fractal type write C_JULIA.
    ''' </summary>
    Private Sub TXTCImaginariaFatou_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaFatou.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealFatou_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealFatou.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCImaginariaBShip_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaBShip.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCImaginariaFormula_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaFormula.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCImaginariaSpider_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaSpider.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCImaginariaManowar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaManowar.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCImaginariaLambda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaLambda.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealBShip_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealBShip.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealFormula_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealFormula.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealSpider_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealSpider.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealManowar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealManowar.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealLambda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealLambda.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCImaginariaMagnet_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaMagnet.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealMagnet_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealMagnet.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' X and Y both pass RI_COMPLEJO with CENTRO, so the pair alone does not tell them apart; only
    ''' the sender differs.
    ''' </summary>
    Private Sub TXTCoordenadaCentralX_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCoordenadaCentralX.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.RI_COMPLEJO, Enumeraciones.Parametros.CENTRO)
    End Sub
    Private Sub TXTCoordenadaCentralY_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCoordenadaCentralY.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.RI_COMPLEJO, Enumeraciones.Parametros.CENTRO)
    End Sub
    ''' <summary>
    ''' Zoom uses the real-component slot, and it is one of the parameters for which the key filter
    ''' refuses a minus sign.
    ''' </summary>
    Private Sub TXTZoom_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZoom.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.ZOOM)
    End Sub
    Private Sub TXTCImaginariaPhoenix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaPhoenix.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealPhoenix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealPhoenix.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCImaginariaNova_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaNova.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealNova_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealNova.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCImaginariaMandelbrot_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCImaginariaMandelbrot.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTCRealMandelbrot_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCRealMandelbrot.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    ''' <summary>
    ''' A and B fill the real and imaginary parts of C_JULIA, while C and D below fill the two parts
    ''' of D_DISTORSION.
    ''' </summary>
    Private Sub TXTValorA_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTValorA.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTValorB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTValorB.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)
    End Sub
    Private Sub TXTValorC_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTValorC.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.D_DISTORSION)
    End Sub
    Private Sub TXTValorD_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTValorD.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.D_DISTORSION)
    End Sub
    ''' <summary>
    ''' The Juliter boxes of each fractal type write J_JUFUN, pairing real and imaginary boxes as
    ''' for C_JULIA.
    ''' </summary>
    Private Sub TXTJuliterImaginariaMandelbrot_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterImaginariaMandelbrot.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterRealMandelbrot_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterRealMandelbrot.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterImaginariaPhoenix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterImaginariaPhoenix.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterRealPhoenix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterRealPhoenix.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterImaginariaMagnet_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterImaginariaMagnet.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterRealMagnet_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterRealMagnet.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterImaginariaNova_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterImaginariaNova.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterRealNova_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterRealNova.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterImaginariaBShip_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterImaginariaBShip.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterRealBShip_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterRealBShip.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterImaginariaLambda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterImaginariaLambda.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterRealLambda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterRealLambda.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterImaginariaManowar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterImaginariaManowar.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterRealManowar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterRealManowar.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterImaginariaSpider_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterImaginariaSpider.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterRealSpiderLostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterRealSpider.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterImaginariaFormula_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterImaginariaFormula.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    Private Sub TXTJuliterRealFormula_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTJuliterRealFormula.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)
    End Sub
    ''' <summary>
    ''' The Nova and IRF boxes write R_RELAJACION as a real and imaginary pair.
    ''' </summary>
    Private Sub TXTRRealNova_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTRRealNova.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    Private Sub TXTRImaginariaNova_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTRImaginariaNova.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    Private Sub TXTRRealIRF_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTRRealIRF.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    Private Sub TXTRImaginariaIRF_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTRImaginariaIRF.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    ''' <summary>
    ''' The Z boxes of each fractal type write the real and imaginary parts of Z_INICIAL.
    ''' </summary>
    Private Sub TXTZRealMandelbrot_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZRealMandelbrot.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZImaginariaMandelbrot_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZImaginariaMandelbrot.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZRealFormula_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZRealFormula.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZImaginariaFormula_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZImaginariaFormula.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZRealPhoenix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZRealPhoenix.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZImaginariaPhoenix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZImaginariaPhoenix.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZRealNova_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZRealNova.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZImaginariaNova_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZImaginariaNova.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZRealBShip_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZRealBShip.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZImaginariaBShip_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZImaginariaBShip.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZRealLambda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZRealLambda.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZImaginariaLambda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZImaginariaLambda.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZRealMagnet_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZRealMagnet.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    Private Sub TXTZImaginariaMagnet_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTZImaginariaMagnet.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' This box has no imaginary counterpart bound here and writes only the real part of Z_INICIAL.
    ''' </summary>
    Private Sub TXTXInicial_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTXInicial.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' The Phoenix D boxes write D_DISTORSION, the same parameter as TXTValorC and TXTValorD.
    ''' </summary>
    Private Sub TXTDRealPhoenix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTDRealPhoenix.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.D_DISTORSION)
    End Sub
    Private Sub TXTDImaginariaPhoenix_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTDImaginariaPhoenix.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.D_DISTORSION)
    End Sub
    ''' <summary>
    ''' The two Mandelbox2D radius boxes share R_RELAJACION, one in the real slot and one in the
    ''' imaginary slot, so they are stored as the two parts of one parameter.
    ''' </summary>
    Private Sub TXTRFijoMandelbox2D_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTRFijoMandelbox2D.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    Private Sub TXTRMinimoMandelbox2D_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTRMinimoMandelbox2D.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.R_RELAJACION)
    End Sub
    ''' <summary>
    ''' The Mandelbox2D layer box writes the real part of Z_INICIAL, the same slot as TXTXInicial
    ''' and the real Z boxes.
    ''' </summary>
    Private Sub TXTCapaZMandelbox2D_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTCapaZMandelbox2D.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_INICIAL)
    End Sub
    ''' <summary>
    ''' The exponent boxes use only the real slot of Z_EXPONENTE; no imaginary exponent box is bound
    ''' in these handlers.
    ''' </summary>
    Private Sub TXTExponenteBShip_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTExponenteBShip.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    Private Sub TXTExponenteSpider_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTExponenteSpider.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    Private Sub TXTExponenteManowar_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTExponenteManowar.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
    Private Sub TXTExponenteLambda_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXTExponenteLambda.LostFocus
        TXTParametroLostFocus(sender, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.Z_EXPONENTE)
    End Sub
End Class
