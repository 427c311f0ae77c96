' Menu handlers of the MDI main window that forward commands to child designer forms: background,
' line and trail colours, grid and drawing toggles, opening or closing designer windows,
' escape-time colouring and image saving. Most handlers pass a menu item's Checked state or a
' fixed Color to a property or method on FRMFractalesLineales, FRMAutomataCelular, FRMEdicion or
' FRMArchivo, and some then request a new preview or a recalculation. Several drive child forms by
' calling their event handlers directly with synthetic arguments, such as a right- or
' middle-button MouseEventArgs at 0,0 for PBLineal, or Nothing for sender and e, so those handlers
' are reached without a real event. The window-opening handlers do nothing while
' SplashScreenInstance is visible, except the three checkable designer items, which also run when
' called with a Nothing sender. Saving an image picks the first visible, active form in a fixed
' order and falls back to FRMArchivo.
Partial Friend Class MDIPrincipal
    Inherits System.Windows.Forms.Form


#Region "FRACTALES LINEALES"

    ''' <summary>
    ''' Each background item passes a fixed Color and then regenerates the preview only while the
    ''' grid is hidden; with the grid shown, no preview call is made here.
    ''' </summary>
    Private Sub SubmenuLinealesColorearFondoDeNegro_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeNegro.Click
        Call FRMFractalesLineales.CambiarColorFondo(Color.Black)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    ''' <summary>
    ''' Same pattern as the black item; only the Color differs.
    ''' </summary>
    Private Sub SubmenuLinealesColorearFondoDeGris_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeGris.Click
        Call FRMFractalesLineales.CambiarColorFondo(Color.Gray)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    Private Sub SubmenuLinealesColorearFondoDeBlanco_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeBlanco.Click
        Call FRMFractalesLineales.CambiarColorFondo(Color.White)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    Private Sub SubmenuLinealesColorearFondoDeRojo_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeRojo.Click
        Call FRMFractalesLineales.CambiarColorFondo(Color.Red)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    Private Sub SubmenuLinealesColorearFondoDeVerde_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeVerde.Click
        ' The "green" item uses Color.Lime (pure 0,255,0) rather than Color.Green; the line and
        ' trail menus below do the same.
        Call FRMFractalesLineales.CambiarColorFondo(Color.Lime)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    Private Sub SubmenuLinealesColorearFondoDeAzul_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeAzul.Click
        Call FRMFractalesLineales.CambiarColorFondo(Color.Blue)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    Private Sub SubmenuLinealesColorearFondoDeCian_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeCian.Click
        Call FRMFractalesLineales.CambiarColorFondo(Color.Cyan)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    Private Sub SubmenuLinealesColorearFondoDeMagenta_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeMagenta.Click
        Call FRMFractalesLineales.CambiarColorFondo(Color.Magenta)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    Private Sub SubmenuLinealesColorearFondoDeAmarillo_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeAmarillo.Click
        Call FRMFractalesLineales.CambiarColorFondo(Color.Yellow)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    ''' <summary>
    ''' The custom item passes Nothing instead of a named colour, so CambiarColorFondo decides what
    ''' a custom colour means; the preview rule is the same as for the fixed colours.
    ''' </summary>
    Private Sub SubmenuLinealesColorearFondoDePersonalizado_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDePersonalizado.Click
        Call FRMFractalesLineales.CambiarColorFondo(Nothing)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

    Private Sub SubmenuLinealesMostrarCuadricula_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesMostrarCuadricula.Click
        ' Acts only while the linear-fractal designer menu is visible, so the toggle does nothing
        ' when that designer is not the one in use.
        If MenuDiseñadorLineales.Visible Then
            ' The menu item's own Checked state is the source of truth; it is copied into the form
            ' and the preview is redrawn so the grid appears or disappears at once.
            FRMFractalesLineales.MostrarCuadricula = SubmenuLinealesMostrarCuadricula.Checked
            FRMFractalesLineales.DameVistaPrevia()
        End If
    End Sub

    ''' <summary>
    ''' Snapping to the grid only changes a setting on the form; nothing is redrawn, so it affects
    ''' later editing rather than the current image.
    ''' </summary>
    Private Sub SubmenuLinealesAjustarCuadricula_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesAjustarCuadricula.Click
        If MenuDiseñadorLineales.Visible Then
            FRMFractalesLineales.AjustarACuadricula = SubmenuLinealesAjustarCuadricula.Checked
        End If
    End Sub

    Private Sub SubmenuLinealesDibujarIteraciones_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesDibujarIteraciones.Click
        If MenuDiseñadorLineales.Visible Then
            FRMFractalesLineales.DibujarTodasLasIteraciones = SubmenuLinealesDibujarIteraciones.Checked
            ' Colouring lines from the palette is offered only while every iteration is drawn;
            ' unchecking the iterations option greys that item out.
            SubmenuLinealesColorearLineaDePaleta.Enabled = SubmenuLinealesDibujarIteraciones.Checked
            ' Sends the same synthetic right-button press at 0,0 that the Calcular item uses, so
            ' the new drawing mode is applied to the image straight away.
            Call FRMFractalesLineales.PBLineal_MouseDown(Nothing, New MouseEventArgs(Windows.Forms.MouseButtons.Right, 0, 0, 0, 0))
        End If
    End Sub

    Private Sub SubmenuLinealesInvertir_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesInvertir.Click
        If MenuDiseñadorLineales.Visible Then
            ' Like the iterations toggle, inverting copies the check state and then re-runs the
            ' calculation through the right-button press.
            FRMFractalesLineales.Invertir = SubmenuLinealesInvertir.Checked
            Call FRMFractalesLineales.PBLineal_MouseDown(Nothing, New MouseEventArgs(Windows.Forms.MouseButtons.Right, 0, 0, 0, 0))
        End If
    End Sub

    Private Sub SubmenuLinealesInterrumpirCalculo_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesInterrumpirCalculo.Click
        ' Only raises a flag on the form, with no visibility check; the running calculation must
        ' poll Interrumpir for this to take effect.
        FRMFractalesLineales.Interrumpir = True
    End Sub

    Private Sub SubmenuLinealesCalcular_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCalcular.Click
        ' The shortcut text is built from one resource template by replacing "###": with "0"
        ' before the calculation starts and with "5" after the call returns.
        SubmenuLinealesCalcular.ShortcutKeyDisplayString = Replace(Recursos.GetString("MDIPrincipal_SubmenuLinealesCalcular_ShortcutKeyDisplayString", CIRecursos), "###", "0")
        ' Calculation is started by feeding PBLineal_MouseDown a right-button MouseEventArgs with
        ' a Nothing sender, so that handler is the single entry point for recalculating.
        Call FRMFractalesLineales.PBLineal_MouseDown(Nothing, New MouseEventArgs(Windows.Forms.MouseButtons.Right, 0, 0, 0, 0))
        SubmenuLinealesCalcular.ShortcutKeyDisplayString = Replace(Recursos.GetString("MDIPrincipal_SubmenuLinealesCalcular_ShortcutKeyDisplayString", CIRecursos), "###", "5")
    End Sub

    Private Sub SubmenuLinealesLimpiar_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesLimpiar.Click
        ' A middle-button press on PBLineal is the clearing action; the item then disables itself,
        ' and re-enabling it is left to other code.
        Call FRMFractalesLineales.PBLineal_MouseDown(Nothing, New MouseEventArgs(Windows.Forms.MouseButtons.Middle, 0, 0, 0, 0))
        SubmenuLinealesLimpiar.Enabled = False
    End Sub

    ''' <summary>
    ''' Line colour items only call CambiarColorLinea; unlike the background items they request no
    ''' preview here.
    ''' </summary>
    Private Sub SubmenuLinealesColorearLineaDeNegro_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDeNegro.Click
        Call FRMFractalesLineales.CambiarColorLinea(Color.Black)
    End Sub

    Private Sub SubmenuLinealesColorearLineaDeGris_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDeGris.Click
        Call FRMFractalesLineales.CambiarColorLinea(Color.Gray)
    End Sub

    Private Sub SubmenuLinealesColorearLineaDeBlanco_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDeBlanco.Click
        Call FRMFractalesLineales.CambiarColorLinea(Color.White)
    End Sub

    Private Sub SubmenuLinealesColorearLineaDeRojo_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDeRojo.Click
        Call FRMFractalesLineales.CambiarColorLinea(Color.Red)
    End Sub

    Private Sub SubmenuLinealesColorearLineaDeVerde_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDeVerde.Click
        Call FRMFractalesLineales.CambiarColorLinea(Color.Lime)
    End Sub

    Private Sub SubmenuLinealesColorearLineaDeAzul_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDeAzul.Click
        Call FRMFractalesLineales.CambiarColorLinea(Color.Blue)
    End Sub

    Private Sub SubmenuLinealesColorearLineaDeCian_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDeCian.Click
        Call FRMFractalesLineales.CambiarColorLinea(Color.Cyan)
    End Sub

    Private Sub SubmenuLinealesColorearLineaDeMagenta_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDeMagenta.Click
        Call FRMFractalesLineales.CambiarColorLinea(Color.Magenta)
    End Sub

    Private Sub SubmenuLinealesColorearLineaDeAmarillo_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDeAmarillo.Click
        Call FRMFractalesLineales.CambiarColorLinea(Color.Yellow)
    End Sub

    ''' <summary>
    ''' As with the background, the custom line item passes Nothing and leaves its meaning to
    ''' CambiarColorLinea.
    ''' </summary>
    Private Sub SubmenuLinealesColorearLineaDePersonalizado_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearLineaDePersonalizado.Click
        Call FRMFractalesLineales.CambiarColorLinea(Nothing)
    End Sub

#End Region

#Region "AUTÓMATAS"

    ''' <summary>
    ''' Trail colour items forward a fixed Color to the cellular-automaton form; no redraw is
    ''' requested here.
    ''' </summary>
    Private Sub SubmenuautomatasColorearEstelaDeNegro_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeNegro.Click
        Call FRMAutomataCelular.CambiarColorEstela(Color.Black)
    End Sub

    Private Sub SubmenuautomatasColorearEstelaDeGris_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeGris.Click
        Call FRMAutomataCelular.CambiarColorEstela(Color.Gray)
    End Sub

    Private Sub SubmenuautomatasColorearEstelaDeBlanco_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeBlanco.Click
        Call FRMAutomataCelular.CambiarColorEstela(Color.White)
    End Sub

    Private Sub SubmenuautomatasColorearEstelaDeRojo_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeRojo.Click
        Call FRMAutomataCelular.CambiarColorEstela(Color.Red)
    End Sub

    Private Sub SubmenuautomatasColorearEstelaDeVerde_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeVerde.Click
        Call FRMAutomataCelular.CambiarColorEstela(Color.Lime)
    End Sub

    Private Sub SubmenuautomatasColorearEstelaDeAzul_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeAzul.Click
        Call FRMAutomataCelular.CambiarColorEstela(Color.Blue)
    End Sub

    Private Sub SubmenuautomatasColorearEstelaDeCian_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeCian.Click
        Call FRMAutomataCelular.CambiarColorEstela(Color.Cyan)
    End Sub

    Private Sub SubmenuautomatasColorearEstelaDeMagenta_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeMagenta.Click
        Call FRMAutomataCelular.CambiarColorEstela(Color.Magenta)
    End Sub

    Private Sub SubmenuautomatasColorearEstelaDeAmarillo_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeAmarillo.Click
        Call FRMAutomataCelular.CambiarColorEstela(Color.Yellow)
    End Sub

    Private Sub SubmenuautomatasColorearEstelaDePersonalizado_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDePersonalizado.Click
        ' The custom trail item passes Nothing, the same convention as the fractal colour menus.
        Call FRMAutomataCelular.CambiarColorEstela(Nothing)
    End Sub

    Private Sub SubmenuAutomatasColorearEstelaDeNinguno_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearEstelaDeNinguno.Click
        ' "None" is expressed as Color.Transparent, not Nothing, so CambiarColorEstela receives a
        ' real colour with zero alpha rather than the custom-colour marker.
        Call FRMAutomataCelular.CambiarColorEstela(Color.Transparent)
    End Sub

#End Region

#Region "FRACTALES EUCLIDES"

    ''' <summary>
    ''' Opening is blocked while the splash screen is visible.
    ''' </summary>
    Private Sub SubmenuVerDiseñadorSierpinski_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorSierpinski.Click
        If Not SplashScreenInstance.Visible Then
            ' The shared opener runs when the form is hidden, or visible with a ControlBox; a
            ' visible form without a ControlBox is only brought forward instead of being passed to
            ' SubmenuVerFormulario_Click again.
            If Not FRMSierpinski.Visible Or (FRMSierpinski.Visible And FRMSierpinski.ControlBox) Then
                ' The original sender is passed on, along with the form and False.
                Call SubmenuVerFormulario_Click(sender, FRMSierpinski, False)
            Else
                ' Reached only when the form is visible without a ControlBox; it is focused and,
                ' if minimised, restored to Normal so the user can see it.
                If FRMSierpinski.Visible Then
                    FRMSierpinski.Focus()
                    If FRMSierpinski.WindowState = FormWindowState.Minimized Then FRMSierpinski.WindowState = FormWindowState.Normal
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same open-or-focus logic as the Sierpinski item, applied to FRMPitagoras.
    ''' </summary>
    Private Sub SubmenuVerDiseñadorPitagoras_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorPitagoras.Click
        If Not SplashScreenInstance.Visible Then
            If Not FRMPitagoras.Visible Or (FRMPitagoras.Visible And FRMPitagoras.ControlBox) Then
                Call SubmenuVerFormulario_Click(sender, FRMPitagoras, False)
            Else
                If FRMPitagoras.Visible Then
                    FRMPitagoras.Focus()
                    If FRMPitagoras.WindowState = FormWindowState.Minimized Then FRMPitagoras.WindowState = FormWindowState.Normal
                End If
            End If
        End If
    End Sub

    Private Sub SubmenuVerDiseñadorCopos_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorCopos.Click
        If Not SplashScreenInstance.Visible Then
            If Not FRMCopos.Visible Or (FRMCopos.Visible And FRMCopos.ControlBox) Then
                ' Unlike the Sierpinski and Pitagoras items, this passes the menu item itself as
                ' sender, so SubmenuVerFormulario_Click always receives that item whoever raised
                ' the click.
                Call SubmenuVerFormulario_Click(SubmenuVerDiseñadorCopos, FRMCopos, False)
            Else
                If FRMCopos.Visible Then
                    FRMCopos.Focus()
                    If FRMCopos.WindowState = FormWindowState.Minimized Then FRMCopos.WindowState = FormWindowState.Normal
                End If
            End If
        End If
    End Sub

#End Region

#Region "OTROS FRACTALES"

    Private Sub SubmenuVerDiseñadorRedesBoids_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorRedesBoids.Click
        If Not SplashScreenInstance.Visible Then
            If Not FRMBoids.Visible Or (FRMBoids.Visible And FRMBoids.ControlBox) Then
                ' Also passes its own menu item rather than sender, as the Copos handler does.
                Call SubmenuVerFormulario_Click(SubmenuVerDiseñadorRedesBoids, FRMBoids, False)
            Else
                If FRMBoids.Visible Then
                    FRMBoids.Focus()
                    If FRMBoids.WindowState = FormWindowState.Minimized Then FRMBoids.WindowState = FormWindowState.Normal
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Friend, so other code can toggle the designer; calling it with a Nothing sender bypasses the
    ''' splash-screen check through OrElse.
    ''' </summary>
    Friend Sub SubmenuVerDiseñadorFractalesLineales_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorFractalesLineales.Click
        If Not SplashScreenInstance.Visible OrElse IsNothing(sender) Then

            ' The check mark is flipped only from Checked or Unchecked; in Indeterminate it is
            ' left alone, and because ToolStripMenuItem.Checked is True for Indeterminate, that
            ' state always takes the opening branch.
            If Not SubmenuVerDiseñadorFractalesLineales.CheckState = CheckState.Indeterminate Then
                SubmenuVerDiseñadorFractalesLineales.Checked = Not SubmenuVerDiseñadorFractalesLineales.Checked
            End If

            If SubmenuVerDiseñadorFractalesLineales.Checked Then
                ' The previously active child is minimised if maximised and the main window is
                ' maximised, so the designer opens maximised inside a maximised parent.
                If FRMActivo.WindowState = FormWindowState.Maximized Then FRMActivo.WindowState = FormWindowState.Minimized
                If WindowState <> FormWindowState.Maximized Then WindowState = FormWindowState.Maximized

                ' The designer is made an MDI child of this window before it is maximised and
                ' shown.
                FRMFractalesLineales.MdiParent = Me
                If FRMFractalesLineales.WindowState <> FormWindowState.Maximized Then FRMFractalesLineales.WindowState = FormWindowState.Maximized
                If FRMFractalesLineales.Visible Then
                    FRMFractalesLineales.Focus()
                Else
                    ' When the designer is not yet visible, focus moves to Espacio first and the
                    ' form is then shown; an already visible designer is just focused.
                    Espacio.Focus()
                    FRMFractalesLineales.Show()
                End If

            Else
                ' Unchecking closes the designer after setting its WindowState back to Normal.
                FRMFractalesLineales.WindowState = FormWindowState.Normal
                FRMFractalesLineales.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same toggle logic as the linear-fractal designer, applied to FRMLaberintos, including the
    ''' Nothing-sender bypass of the splash check and the Indeterminate rule.
    ''' </summary>
    Private Sub SubmenuVerDiseñadorLaberintos_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorLaberintos.Click
        If Not SplashScreenInstance.Visible OrElse IsNothing(sender) Then

            If Not SubmenuVerDiseñadorLaberintos.CheckState = CheckState.Indeterminate Then
                SubmenuVerDiseñadorLaberintos.Checked = Not SubmenuVerDiseñadorLaberintos.Checked
            End If

            If SubmenuVerDiseñadorLaberintos.Checked Then
                If FRMActivo.WindowState = FormWindowState.Maximized Then FRMActivo.WindowState = FormWindowState.Minimized
                If WindowState <> FormWindowState.Maximized Then WindowState = FormWindowState.Maximized

                FRMLaberintos.MdiParent = Me
                If FRMLaberintos.WindowState <> FormWindowState.Maximized Then FRMLaberintos.WindowState = FormWindowState.Maximized
                If FRMLaberintos.Visible Then
                    FRMLaberintos.Focus()
                Else
                    Espacio.Focus()
                    FRMLaberintos.Show()
                End If

            Else
                FRMLaberintos.WindowState = FormWindowState.Normal
                FRMLaberintos.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same toggle logic again for FRMAutomataCelular.
    ''' </summary>
    Private Sub SubmenuVerDiseñadorAutomatasCelulares_Click(sender As Object, e As EventArgs) Handles SubmenuVerDiseñadorAutomatasCelulares.Click
        If Not SplashScreenInstance.Visible OrElse IsNothing(sender) Then

            If Not SubmenuVerDiseñadorAutomatasCelulares.CheckState = CheckState.Indeterminate Then
                SubmenuVerDiseñadorAutomatasCelulares.Checked = Not SubmenuVerDiseñadorAutomatasCelulares.Checked
            End If

            If SubmenuVerDiseñadorAutomatasCelulares.Checked Then
                If FRMActivo.WindowState = FormWindowState.Maximized Then FRMActivo.WindowState = FormWindowState.Minimized
                If WindowState <> FormWindowState.Maximized Then WindowState = FormWindowState.Maximized

                FRMAutomataCelular.MdiParent = Me
                If FRMAutomataCelular.WindowState <> FormWindowState.Maximized Then FRMAutomataCelular.WindowState = FormWindowState.Maximized
                If FRMAutomataCelular.Visible Then
                    FRMAutomataCelular.Focus()
                Else
                    Espacio.Focus()
                    FRMAutomataCelular.Show()
                End If

            Else
                FRMAutomataCelular.WindowState = FormWindowState.Normal
                FRMAutomataCelular.Close()
            End If
        End If
    End Sub

#End Region

#Region "COLOREADO"

    ''' <summary>
    ''' Applies escape-time colouring through FRMEdicion's own controls, then restores the two
    ''' display checkboxes to their previous states.
    ''' </summary>
    Private Sub SubmenuColoracionTiempoDeEscape_Click(sender As Object, e As EventArgs) Handles SubmenuColoracionTiempoDeEscape.Click
        Dim VerPaleta = FRMEdicion.CHKVerPaletaActual.CheckState
        ' If the box is already Checked, setting it again would not raise CheckStateChanged, so
        ' the handler is called directly; otherwise setting Checked raises the event itself.
        Select Case VerPaleta
            Case CheckState.Checked
                FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerPaletaActual.Focus()
                FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
        End Select

        ' Same approach for the colouration checkbox, so both views are refreshed before colouring
        ' is applied.
        Dim VerColoracion = FRMEdicion.CHKVerColoracionActual.CheckState
        Select Case VerColoracion
            Case CheckState.Checked
                FRMEdicion.CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerColoracionActual.Focus()
                FRMEdicion.CHKVerColoracionActual.CheckState = CheckState.Checked
        End Select

        ' Escape-time mode is selected on the radio button and applied by calling the Apply
        ' button's click handler with Nothing arguments.
        FRMEdicion.RBEscape.Focus()
        FRMEdicion.RBEscape.Checked = True
        FRMEdicion.BTNAplicarColoracion_Click(Nothing, Nothing)

        ' The saved states are written back. For example, a box that started Unchecked goes
        ' Unchecked, then Checked, then Unchecked, raising CheckStateChanged on both changes.
        FRMEdicion.CHKVerPaletaActual.CheckState = VerPaleta
        FRMEdicion.CHKVerColoracionActual.CheckState = VerColoracion
    End Sub

#End Region

#Region "ARCHIVO"

    ''' <summary>
    ''' The first matching branch wins, so the order decides which form saves when several are
    ''' visible. Riemann, Pitagoras, Diagrama and Copos are compared with ActiveControl, the rest
    ''' with ActiveMdiChild, and the form-specific branches also require that form's save button to
    ''' be enabled.
    ''' </summary>
    Private Sub SubmenuGuardarImagen_Click(sender As Object, e As EventArgs) Handles SubmenuGuardarImagen.Click
        If FRMRiemann.Visible AndAlso Equals(ActiveControl, FRMRiemann) AndAlso FRMRiemann.BTNGuardar.Enabled Then
            Call FRMRiemann.BTNGuardar_Click(sender, Nothing)
        ElseIf FRMCaleidoscopio.Visible AndAlso Equals(ActiveMdiChild, FRMCaleidoscopio) AndAlso FRMCaleidoscopio.BTNGuardarCaleidoscopio.Enabled Then
            Call FRMCaleidoscopio.BTNGuardarCaleidoscopio_Click(sender, Nothing)
        ElseIf FRMAgregado.Visible AndAlso Equals(ActiveMdiChild, FRMAgregado) AndAlso FRMAgregado.BTNGuardarAgregado.Enabled Then
            Call FRMAgregado.BTNGuardarAgregado_Click(sender, Nothing)
        ElseIf FRMMapaJulias.Visible AndAlso Equals(ActiveMdiChild, FRMMapaJulias) AndAlso FRMMapaJulias.BTNGuardarImagen.Enabled Then
            Call FRMMapaJulias.BTNGuardarImagen_Click(sender, Nothing)
        ElseIf FRMRuido.Visible AndAlso Equals(ActiveMdiChild, FRMRuido) AndAlso FRMRuido.BTNGuardarRuido.Enabled Then
            Call FRMRuido.BTNGuardarRuido_Click(sender, Nothing)
        ElseIf FRMSierpinski.Visible AndAlso Equals(ActiveMdiChild, FRMSierpinski) AndAlso FRMSierpinski.BTNGuardarImagen.Enabled Then
            Call FRMSierpinski.BTNGuardarImagen_Click(sender, Nothing)
        ElseIf FRMPitagoras.Visible AndAlso Equals(ActiveControl, FRMPitagoras) AndAlso FRMPitagoras.BTNGuardarImagen.Enabled Then
            Call FRMPitagoras.BTNGuardarImagen_Click(sender, Nothing)
        ElseIf FRMDiagrama.Visible AndAlso Equals(ActiveControl, FRMDiagrama) AndAlso FRMDiagrama.BTNGuardarImagen.Enabled Then
            Call FRMDiagrama.BTNGuardarImagen_Click(sender, Nothing)
        ElseIf FRMCopos.Visible AndAlso Equals(ActiveControl, FRMCopos) AndAlso FRMCopos.BTNGuardarImagen.Enabled Then
            Call FRMCopos.BTNGuardarImagen_Click(sender, Nothing)
        ElseIf FRMFractalesLineales.Visible AndAlso Equals(ActiveMdiChild, FRMFractalesLineales) Then
            Call SubmenuLinealesGuardarImagen_6_CFP_Click(Nothing, Nothing)
        ElseIf FRMAutomataCelular.Visible AndAlso Equals(ActiveMdiChild, FRMAutomataCelular) Then
            Call SubmenuAutomatasGuardarImagen_Click(Nothing, Nothing)
        ElseIf FRMLaberintos.Visible AndAlso Equals(ActiveMdiChild, FRMLaberintos) Then
            Call SubmenuLaberintosGuardarImagen_Click(Nothing, Nothing)
        ElseIf FRMActivo.Visible AndAlso Not FRMActivo.Disposing Then
            With FRMArchivo
                .TamañoSello = Enumeraciones.TamañosDeSello.CERO
                .BTNGuardarImagen_Click(Nothing, Nothing)
            End With
        End If
    End Sub

    ''' <summary>
    ''' Always saves through FRMArchivo, whatever form is active, again with the stamp size CERO.
    ''' </summary>
    Private Sub SubmenuGuardarImagenYExportar_Click(sender As Object, e As EventArgs) Handles SubmenuGuardarImagenYExportar.Click
        FRMArchivo.TamañoSello = Enumeraciones.TamañosDeSello.CERO
        ' Passing this menu item as sender, rather than Nothing as the plain-save fallback does,
        ' lets BTNGuardarImagen_Click tell the two menu commands apart.
        FRMArchivo.BTNGuardarImagen_Click(SubmenuGuardarImagenYExportar, Nothing)
    End Sub

#End Region

End Class
