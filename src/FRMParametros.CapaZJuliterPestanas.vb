' Keeps the parameters form's tab controls in sync with the active fractal's parameters and with
' other windows. A shared flag, TraspasandoEstado, is raised while values are pushed into controls
' from code, so the change handlers skip writing those values back. CapaMaxima and CapaMinima are
' set by the Mandelbox2D limit routine and read by the layer scroll bar handler, so the limits
' must be computed before the bar is moved. Changing tabs reloads the parameters stored at the
' current undo position for that fractal type. Key presses in the complex-parameter text boxes all
' go to one shared handler, tagged with the component and the parameter they edit.
Partial Friend Class FRMParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Enables or disables the seven text boxes of one transformation row: columns A to F plus P,
    ''' chosen by Indice from 0 to 7. Any other index matches no Case and changes nothing.
    ''' </summary>
    Private Sub HabilitaControlesTransformacion(ByVal Indice As Integer, ByVal Habilitado As Boolean)

        Select Case Indice
            Case 0
                TXT00A.Enabled = Habilitado
                TXT00B.Enabled = Habilitado
                TXT00C.Enabled = Habilitado
                TXT00D.Enabled = Habilitado
                TXT00E.Enabled = Habilitado
                TXT00F.Enabled = Habilitado
                TXT00P.Enabled = Habilitado
            Case 1
                TXT01A.Enabled = Habilitado
                TXT01B.Enabled = Habilitado
                TXT01C.Enabled = Habilitado
                TXT01D.Enabled = Habilitado
                TXT01E.Enabled = Habilitado
                TXT01F.Enabled = Habilitado
                TXT01P.Enabled = Habilitado
            Case 2
                TXT02A.Enabled = Habilitado
                TXT02B.Enabled = Habilitado
                TXT02C.Enabled = Habilitado
                TXT02D.Enabled = Habilitado
                TXT02E.Enabled = Habilitado
                TXT02F.Enabled = Habilitado
                TXT02P.Enabled = Habilitado
            Case 3
                TXT03A.Enabled = Habilitado
                TXT03B.Enabled = Habilitado
                TXT03C.Enabled = Habilitado
                TXT03D.Enabled = Habilitado
                TXT03E.Enabled = Habilitado
                TXT03F.Enabled = Habilitado
                TXT03P.Enabled = Habilitado
            Case 4
                TXT04A.Enabled = Habilitado
                TXT04B.Enabled = Habilitado
                TXT04C.Enabled = Habilitado
                TXT04D.Enabled = Habilitado
                TXT04E.Enabled = Habilitado
                TXT04F.Enabled = Habilitado
                TXT04P.Enabled = Habilitado
            Case 5
                TXT05A.Enabled = Habilitado
                TXT05B.Enabled = Habilitado
                TXT05C.Enabled = Habilitado
                TXT05D.Enabled = Habilitado
                TXT05E.Enabled = Habilitado
                TXT05F.Enabled = Habilitado
                TXT05P.Enabled = Habilitado
            Case 6
                TXT06A.Enabled = Habilitado
                TXT06B.Enabled = Habilitado
                TXT06C.Enabled = Habilitado
                TXT06D.Enabled = Habilitado
                TXT06E.Enabled = Habilitado
                TXT06F.Enabled = Habilitado
                TXT06P.Enabled = Habilitado
            Case 7
                TXT07A.Enabled = Habilitado
                TXT07B.Enabled = Habilitado
                TXT07C.Enabled = Habilitado
                TXT07D.Enabled = Habilitado
                TXT07E.Enabled = Habilitado
                TXT07F.Enabled = Habilitado
                TXT07P.Enabled = Habilitado
        End Select

    End Sub

    ''' <summary>
    ''' Computes the allowed range of the Mandelbox2D Z layer from the scale and re-checks the typed
    ''' layer value against it. For Escala 3 the limit is 2*(3+1)/(3-1) = 4, giving the range -4..4.
    ''' For Escala 2 the range is -6..6. A negative scale gives a fixed ±2. Scales from 0 to 1 give
    ''' 0, which also avoids dividing by zero at Escala = 1.
    ''' </summary>
    Friend Sub EstableceLimitesCapaMandelbox2D(ByVal Escala As Double)

        If Escala > 1 Then
            CapaMaxima = (2 * (Escala + 1) / (Escala - 1))
            CapaMinima = -CapaMaxima
        ElseIf Escala < 0 Then
            CapaMaxima = 2
            CapaMinima = -CapaMaxima
        Else
            CapaMaxima = 0
            CapaMinima = 0
        End If

        ' Text that is not a number gets normal styling and hides the alert, and the scroll bar is
        ' left where it was.
        If ConvertibleADouble(TXTCapaZMandelbox2D.Text, CIMostrar) Then
            If CapaMaxima <> 0 Then
                ' A value above the range pins the bar to its Maximum and flags the text in bold
                ' orange-red with the alert label shown. The typed text itself is kept.
                If StringToDouble(TXTCapaZMandelbox2D.Text, CIMostrar) > CapaMaxima Then
                    ' Setting Value raises HSBCapaZMandelbox2D_ValueChanged; both KeyUp callers
                    ' raise TraspasandoEstado first so that handler does not overwrite ZInicial
                    ' and the text.
                    HSBCapaZMandelbox2D.Value = HSBCapaZMandelbox2D.Maximum
                    TXTCapaZMandelbox2D.Font = New System.Drawing.Font(TXTCapaZMandelbox2D.Font, System.Drawing.FontStyle.Bold)
                    TXTCapaZMandelbox2D.ForeColor = System.Drawing.Color.OrangeRed
                    LBLAlertaCapaZMandelbox2D.Visible = True
                    Return
                ElseIf StringToDouble(TXTCapaZMandelbox2D.Text, CIMostrar) < CapaMinima Then
                    HSBCapaZMandelbox2D.Value = HSBCapaZMandelbox2D.Minimum
                    TXTCapaZMandelbox2D.Font = New System.Drawing.Font(TXTCapaZMandelbox2D.Font, System.Drawing.FontStyle.Bold)
                    TXTCapaZMandelbox2D.ForeColor = System.Drawing.Color.OrangeRed
                    LBLAlertaCapaZMandelbox2D.Visible = True
                    Return
                Else
                    ' Maps the value to the bar as a percentage of CapaMaxima. With CapaMaxima 4
                    ' and text 2, the bar gets 2*100/4 = 50, and text -4 gives -100.
                    HSBCapaZMandelbox2D.Value = CInt(StringToDouble(TXTCapaZMandelbox2D.Text, CIMostrar) * 100 / CapaMaxima)
                    TXTCapaZMandelbox2D.Font = New System.Drawing.Font(TXTCapaZMandelbox2D.Font, System.Drawing.FontStyle.Regular)
                    TXTCapaZMandelbox2D.ForeColor = System.Drawing.Color.Black
                    LBLAlertaCapaZMandelbox2D.Visible = False
                    Return
                End If
            Else
                ' With a zero range, the bar rests at 0 and any nonzero value is flagged, because
                ' no layer other than 0 is inside the range.
                HSBCapaZMandelbox2D.Value = 0
                If StringToDouble(TXTCapaZMandelbox2D.Text, CIMostrar) <> 0 Then
                    TXTCapaZMandelbox2D.Font = New System.Drawing.Font(TXTCapaZMandelbox2D.Font, System.Drawing.FontStyle.Bold)
                    TXTCapaZMandelbox2D.ForeColor = System.Drawing.Color.OrangeRed
                    LBLAlertaCapaZMandelbox2D.Visible = True
                Else
                    TXTCapaZMandelbox2D.Font = New System.Drawing.Font(TXTCapaZMandelbox2D.Font, System.Drawing.FontStyle.Regular)
                    TXTCapaZMandelbox2D.ForeColor = System.Drawing.Color.Black
                    LBLAlertaCapaZMandelbox2D.Visible = False
                End If
            End If
        Else
            TXTCapaZMandelbox2D.Font = New System.Drawing.Font(TXTCapaZMandelbox2D.Font, System.Drawing.FontStyle.Regular)
            TXTCapaZMandelbox2D.ForeColor = System.Drawing.Color.Black
            LBLAlertaCapaZMandelbox2D.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Recomputes the layer limits each time a key is released in the scale box, but only when the
    ''' text parses as a number. The flag's earlier value is saved and restored, so a call made
    ''' while a transfer is already running leaves it raised.
    ''' </summary>
    Private Sub TXTEscalaMandelbox2D_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXTEscalaMandelbox2D.KeyUp

        Dim HuboTraspaso As Boolean = TraspasandoEstado

        ' The sender is checked by comparing type names, so only an object whose runtime type is
        ' named TextBox is handled.
        If Not IsNothing(sender) AndAlso sender.GetType().Name = GetType(System.Windows.Forms.TextBox).Name Then

            Dim ObjetoTXT As System.Windows.Forms.TextBox

            ObjetoTXT = CType(sender, System.Windows.Forms.TextBox)

            TraspasandoEstado = True

            If ConvertibleADouble(ObjetoTXT.Text, CIMostrar) Then
                EstableceLimitesCapaMandelbox2D(StringToDouble(ObjetoTXT.Text, CIMostrar))
            End If

            TraspasandoEstado = HuboTraspaso

        End If

    End Sub

    ''' <summary>
    ''' Re-checks the layer value after each key release, using ExponenteDeZ of the active form's
    ''' parameters as the scale. The flag is held up so moving the bar does not write back into
    ''' ZInicial.
    ''' </summary>
    Private Sub TXTCapaZMandelbox2D_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXTCapaZMandelbox2D.KeyUp

        Dim HuboTraspaso As Boolean = TraspasandoEstado
        TraspasandoEstado = True
        EstableceLimitesCapaMandelbox2D(MainFormInstance.FRMActivo._Parametros.ExponenteDeZ)
        TraspasandoEstado = HuboTraspaso

    End Sub

    ''' <summary>
    ''' Runs only on user moves of the bar. It turns the bar position back into a layer, for example
    ''' CapaMaxima 4 and Value 50 give ZInicial = 4*50/100 = 2 with imaginary part 0. It then writes
    ''' that value to the text box with 17 digits, clears any alert and refreshes the inconsistency
    ''' indicators.
    ''' </summary>
    Private Sub HSBCapaZMandelbox2D_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBCapaZMandelbox2D.ValueChanged

        If TraspasandoEstado = False Then

            MainFormInstance.FRMActivo._Parametros.ZInicial = New System.Numerics.Complex((CapaMaxima * HSBCapaZMandelbox2D.Value / 100), 0)

            TXTCapaZMandelbox2D.Text = FormateaNumero(MainFormInstance.FRMActivo._Parametros.ZInicial.Real, 17, True)
            TXTCapaZMandelbox2D.Font = New System.Drawing.Font(TXTCapaZMandelbox2D.Font, System.Drawing.FontStyle.Regular)
            TXTCapaZMandelbox2D.ForeColor = System.Drawing.Color.Black
            LBLAlertaCapaZMandelbox2D.Visible = False

            ' Focus goes back to the layer text box, so the next key press is handled by its KeyUp
            ' handler.
            TXTCapaZMandelbox2D.Focus()
            ConfiguraIndicadoresIncoherencia()

        End If

    End Sub

    ''' <summary>
    ''' Each fractal tab's Juliter bar first runs the shared handler, then relabels itself. The
    ''' label shows "Juliter: n" with the bar value while that tab's Juliter check box is ticked,
    ''' and just "Juliter:" otherwise.
    ''' </summary>
    Private Sub HSBIteracionJuliterMandelbrot_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBIteracionJuliterMandelbrot.ValueChanged

        HSBIteracionJuliter_ValueChanged(sender, e)

        LBLJuliterMandelbrot.Text = ("Juliter" & If(CHKJuliterMandelbrot.Checked, ": " & HSBIteracionJuliterMandelbrot.Value, ":"))

    End Sub

    ''' <summary>
    ''' Follows the same pattern as the Mandelbrot Juliter bar, with Phoenix's own check box
    ''' deciding whether the number is shown.
    ''' </summary>
    Private Sub HSBIteracionJuliterPhoenix_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBIteracionJuliterPhoenix.ValueChanged

        HSBIteracionJuliter_ValueChanged(sender, e)

        LBLJuliterPhoenix.Text = ("Juliter" & If(CHKJuliterPhoenix.Checked, ": " & HSBIteracionJuliterPhoenix.Value, ":"))

    End Sub

    Private Sub HSBIteracionJuliterMagnet_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBIteracionJuliterMagnet.ValueChanged

        HSBIteracionJuliter_ValueChanged(sender, e)

        LBLJuliterMagnet.Text = ("Juliter" & If(CHKJuliterMagnet.Checked, ": " & HSBIteracionJuliterMagnet.Value, ":"))

    End Sub

    Private Sub HSBIteracionJuliterNova_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBIteracionJuliterNova.ValueChanged

        HSBIteracionJuliter_ValueChanged(sender, e)

        LBLJuliterNova.Text = ("Juliter" & If(CHKJuliterNova.Checked, ": " & HSBIteracionJuliterNova.Value, ":"))

    End Sub

    Private Sub HSBIteracionJuliterBShip_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBIteracionJuliterBShip.ValueChanged

        HSBIteracionJuliter_ValueChanged(sender, e)

        LBLJuliterBShip.Text = ("Juliter" & If(CHKJuliterBShip.Checked, ": " & HSBIteracionJuliterBShip.Value, ":"))

    End Sub

    Private Sub HSBIteracionJuliterLambda_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBIteracionJuliterLambda.ValueChanged

        HSBIteracionJuliter_ValueChanged(sender, e)

        LBLJuliterLambda.Text = ("Juliter" & If(CHKJuliterLambda.Checked, ": " & HSBIteracionJuliterLambda.Value, ":"))

    End Sub

    Private Sub HSBIteracionJuliterSpider_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBIteracionJuliterSpider.ValueChanged

        HSBIteracionJuliter_ValueChanged(sender, e)

        LBLJuliterSpider.Text = ("Juliter" & If(CHKJuliterSpider.Checked, ": " & HSBIteracionJuliterSpider.Value, ":"))

    End Sub

    Private Sub HSBIteracionJuliterManowar_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBIteracionJuliterManowar.ValueChanged

        HSBIteracionJuliter_ValueChanged(sender, e)

        LBLJuliterManowar.Text = ("Juliter" & If(CHKJuliterManowar.Checked, ": " & HSBIteracionJuliterManowar.Value, ":"))

    End Sub

    ''' <summary>
    ''' Follows the same pattern for the Formula tab; the label is refreshed even while
    ''' TraspasandoEstado makes the shared handler skip its work.
    ''' </summary>
    Private Sub HSBIteracionJuliterFormula_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBIteracionJuliterFormula.ValueChanged

        HSBIteracionJuliter_ValueChanged(sender, e)

        LBLJuliterFormula.Text = ("Juliter" & If(CHKJuliterFormula.Checked, ": " & HSBIteracionJuliterFormula.Value, ":"))

    End Sub

    ''' <summary>
    ''' Shared by every Juliter bar: it stores the bar value as IteracionJ and mirrors the bar onto
    ''' the Juliter viewer if that window is available. The whole body is skipped during a transfer
    ''' or when the sender is not an HScrollBar by type name.
    ''' </summary>
    Private Sub HSBIteracionJuliter_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If TraspasandoEstado = False AndAlso Not IsNothing(sender) AndAlso sender.GetType().Name = GetType(System.Windows.Forms.HScrollBar).Name Then

            Dim ObjetoHSB As System.Windows.Forms.HScrollBar

            ObjetoHSB = CType(sender, System.Windows.Forms.HScrollBar)

            MainFormInstance.FRMActivo._Parametros.IteracionJ = ObjetoHSB.Value

            If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMLienzoVisorJuliter) Then

                ' Raises the flag while the viewer's bar is written, so handlers that check it
                ' treat the change as a transfer rather than user input. The previous value is
                ' then restored.
                Dim HuboTraspaso As Boolean = TraspasandoEstado

                TraspasandoEstado = True

                ' Maximum is copied before Value because a scroll bar rejects a Value above its
                ' current Maximum. Reversing the order would fail whenever this bar's value
                ' exceeds the viewer's old maximum.
                MainFormInstance.FRMLienzoVisorJuliter.HSBIteracionJuliter.Maximum = ObjetoHSB.Maximum
                MainFormInstance.FRMLienzoVisorJuliter.HSBIteracionJuliter.Value = ObjetoHSB.Value

                TraspasandoEstado = HuboTraspaso

            End If

            ConfiguraIndicadoresIncoherencia()

        End If

    End Sub

    ''' <summary>
    ''' Switching tabs loads the parameters saved at the current undo position of that fractal
    ''' type's own history. Each tab is tied to one history, and a tab not listed in the Select Case
    ''' loads nothing. The tab gets focus even during a transfer, but loading happens only when the
    ''' user changes tabs.
    ''' </summary>
    Private Sub TCFractales_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TCFractales.SelectedIndexChanged

        TCFractales.SelectedTab.Focus()

        If TraspasandoEstado = False Then

            ' A wait cursor is shown while the parameters load, and the default cursor is restored
            ' after the Select Case.
            Cursor = Cursors.WaitCursor

            ' Interrupcion of the active form is reset to 0 before the new parameters are loaded.
            MainFormInstance.FRMActivo.Interrupcion = 0

            Select Case TCFractales.SelectedTab.Name

                Case TPMandelbrot.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerMJ.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPPhoenix.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerPH.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPIRF.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerIRF.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPNova.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerNV.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPCollatz.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerCO.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPFatou.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerFA.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPBurningShip.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerBS.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPSpider.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerSP.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPManowar.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerMN.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPLambda.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerLM.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPMagnet.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerMG.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPBifurcacion.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerBIF.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPBuddhabrot.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerBUD.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPAtractor.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerATR.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPMandelbox2D.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerBOX.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPIFS.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerIFS.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

                Case TPFormula.Name

                    FRMArchivo.CargarParametros(MainFormInstance.FRMActivo.HistorialDeshacerF.PosicionDeshacer, Enumeraciones.OrigenCargaParametros.HISTORIAL)

            End Select

            Cursor = Cursors.Default

        End If

    End Sub

    ''' <summary>
    ''' Closing by the user only hides the form and unticks its menu item, so the form and its
    ''' control values survive for the next time it is shown. Closes for any other reason, such as
    ''' the application shutting down, are not cancelled.
    ''' </summary>
    Private Sub FRMParametros_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        If e.CloseReason = CloseReason.UserClosing Then

            MainFormInstance.SubmenuVerParametros.Checked = False

            Hide()

            e.Cancel = True

        End If

    End Sub

    ''' <summary>
    ''' While the form is shown but not active, its menu item is set to the indeterminate state. A
    ''' form that has been hidden, and so is unticked, keeps its unticked state.
    ''' </summary>
    Private Sub FRMParametros_Deactivate(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        If MainFormInstance.SubmenuVerParametros.Checked Then
            MainFormInstance.SubmenuVerParametros.CheckState = System.Windows.Forms.CheckState.Indeterminate
        End If

    End Sub

    ''' <summary>
    ''' Getting focus again returns the menu item to fully checked, undoing the indeterminate state
    ''' set on deactivation.
    ''' </summary>
    Private Sub FRMParametros_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        MainFormInstance.SubmenuVerParametros.CheckState = System.Windows.Forms.CheckState.Checked

    End Sub

    ''' <summary>
    ''' Key presses in the complex text boxes all go to TXTParametroKeyPress. Each box passes
    ''' whether it holds the real or imaginary part and which parameter it belongs to, here the
    ''' C_JULIA constant of the Mandelbrot tab.
    ''' </summary>
    Private Sub TXTCRealMandelbrot_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTCRealMandelbrot.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)

    End Sub

    Private Sub TXTCImaginariaMandelbrot_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTCImaginariaMandelbrot.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)

    End Sub

    ''' <summary>
    ''' TXTValorA and TXTValorB are routed as the real and imaginary parts of C_JULIA, the same
    ''' pairing as the Mandelbrot C boxes.
    ''' </summary>
    Private Sub TXTValorA_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorA.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)

    End Sub

    Private Sub TXTValorB_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorB.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)

    End Sub

    ''' <summary>
    ''' TXTValorC and TXTValorD form the real and imaginary parts of the D_DISTORSION parameter.
    ''' </summary>
    Private Sub TXTValorC_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorC.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.D_DISTORSION)

    End Sub

    Private Sub TXTValorD_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTValorD.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.D_DISTORSION)

    End Sub

    ''' <summary>
    ''' Every tab's Juliter real and imaginary boxes are tagged J_JUFUN, so the shared handler
    ''' treats them alike whichever fractal tab they sit on.
    ''' </summary>
    Private Sub TXTJuliterRealMandelbrot_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterRealMandelbrot.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterImaginariaMandelbrot_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterImaginariaMandelbrot.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterRealPhoenix_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterRealPhoenix.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterImaginariaPhoenix_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterImaginariaPhoenix.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterRealMagnet_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterRealMagnet.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterImaginariaMagnet_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterImaginariaMagnet.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterRealNova_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterRealNova.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterImaginariaNova_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterImaginariaNova.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterRealBShip_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterRealBShip.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterImaginariaBShip_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterImaginariaBShip.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterRealLambda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterRealLambda.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterImaginariaLambda_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterImaginariaLambda.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterRealManowar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterRealManowar.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterImaginariaManowar_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterImaginariaManowar.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterRealSpider_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterRealSpider.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterImaginariaSpider_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterImaginariaSpider.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterRealFormula_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterRealFormula.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    Private Sub TXTJuliterImaginariaFormula_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTJuliterImaginariaFormula.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.J_JUFUN)

    End Sub

    ''' <summary>
    ''' The Nova C boxes are routed as C_JULIA, the same as the Mandelbrot ones.
    ''' </summary>
    Private Sub TXTCRealNova_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTCRealNova.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)

    End Sub

    Private Sub TXTCImaginariaNova_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTCImaginariaNova.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.I_COMPLEJO, Enumeraciones.Parametros.C_JULIA)

    End Sub


    ''' <summary>
    ''' The Phoenix real C box is also routed as the real part of C_JULIA.
    ''' </summary>
    Private Sub TXTCRealPhoenix_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TXTCRealPhoenix.KeyPress

        TXTParametroKeyPress(sender, e, Enumeraciones.ComponentesParametro.R_COMPLEJO, Enumeraciones.Parametros.C_JULIA)

    End Sub

End Class
