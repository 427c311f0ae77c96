' Menu handlers on the main MDI form that forward menu clicks to the canvases, the linear fractal
' designer, the maze designer, the cellular automaton form and the editing and palette panels.
' Most handlers set menu state first, then call a public method or event handler on the target
' form with Nothing or a synthetic MouseEventArgs, so menu actions follow the same code path as
' clicks on those forms. The fractal burst draws four distinct algorithm names at random and opens
' one canvas for each. The colouring handlers save two view checkboxes, force them to Checked,
' apply the change, then restore the saved states. Canvas menu handlers act on FRMActivo, the
' canvas recorded as active when the menu is used.
Option Strict On
Option Explicit On

Imports System.IO
Imports FFExplorer.Comun
Imports FFExplorer.Enumeraciones

Partial Class MDIPrincipal
    Inherits Form

#Region "EVENTOS DEL MENÚ DE AUTÓMATAS CELULARES"

    ''' <summary>
    ''' Leaves only the multi-state entry checked among the three mode items, then switches the
    ''' automaton to MULTIESTADO_2 with random initial cells.
    ''' </summary>
    Private Sub SubmenuAutomatasCambiarModoJuegoMultiestado2_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarModoJuegoMultiestado2.Click
        SubmenuAutomatasCambiarModoJuegoVida.Checked = False
        SubmenuAutomatasCambiarModoJuegoRegla.Checked = False
        SubmenuAutomatasCambiarModoJuegoMultiestado.Checked = True
        FRMAutomataCelular.CambiaModo(ModoAutomata.MULTIESTADO_2, InicializacionAutomataCelular.ALEATORIO)
    End Sub

#End Region

#Region "EVENTOS DEL MENÚ DE RÁFAGA DE FRACTALES"

    ''' <summary>
    ''' Draws four distinct algorithm names at random from a filtered subset, then opens one MDI
    ''' canvas per name in the order drawn.
    ''' </summary>
    Private Sub SubmenuNuevaRafaga_Click(sender As Object, e As EventArgs) Handles SubmenuNuevaRafaga.Click


        ' Stays disabled until all four canvases are shown. This blocks re-entry through the
        ' DoEvents calls in both loops.
        SubmenuNuevaRafaga.Enabled = False

        ' Works with member names rather than values, so the duplicate check and
        ' FRMArchivo.CargaInicial both take strings.
        Dim miembros As String() = [Enum].GetNames(GetType(AlgoritmoFractal))
        Dim seleccion As String() = {}
        Dim algoritmo As AlgoritmoFractal

        ' The loop only ends after four distinct qualifying names have been found, so
        ' AlgoritmoFractal must have at least four members that pass both filters.
        While seleccion.Length < 4

            ' Rnd() returns a value in [0, 1), which is scaled and then rounded by CInt. With 10
            ' members, Rnd()*9 falls in [0, 9), so the index is 0 to 9. Index 0 covers only [0,
            ' 0.5) and index 9 only [8.5, 9), so the first and last members come up about half as
            ' often as the others.
            Dim indice = CInt(Rnd() * (miembros.Length - 1))
            ' Turns the drawn name back into its enum value so the Consultas family checks can
            ' test it.
            algoritmo = CType([Enum].Parse(GetType(AlgoritmoFractal), miembros(indice)), AlgoritmoFractal)

            ' FÓRMULAS
            If (Not Consultas.EsFamiliaFormula(algoritmo)) Then

                ' JULIAS, FATOU, MANDELBOX Y ATRACTORES
                If (Consultas.EsModoJulia(algoritmo) OrElse Consultas.EsFamiliaFatou(algoritmo) OrElse Consultas.EsFamiliaMandelbox2D(algoritmo) OrElse algoritmo = AlgoritmoFractal.SIMONE_ATTRACTOR) Then

                    ' Descartar duplicados
                    If Array.IndexOf(Of String)(seleccion, miembros(indice)) = -1 Then
                        ' ReDim takes an upper bound, so passing the current length adds one slot.
                        ' For example, a length of 2 becomes 3, and the new name goes into index 2
                        ' on the next line.
                        ReDim Preserve seleccion(seleccion.Length)
                        seleccion(seleccion.Length - 1) = miembros(indice)
                    End If

                End If

            End If

            ' DoEvents keeps the window responsive while drawing. The menu item was disabled
            ' first, so pumped messages cannot start a second burst inside this one.
            Application.DoEvents()
        End While

        ' Every canvas in the burst gets the same default size, read once before the loop.
        Dim TamañoLienzo As Size = DameTamañoPorDefecto()
        For Each nombreAlgoritmo As String In seleccion
            ' Each name gets a new FRMLienzo as an MDI child of this form, with its width and
            ' height set before loading.
            Dim FRMFractal2 As New FRMLienzo With {
                .MdiParent = Me, .Ancho = TamañoLienzo.Width, .Alto = TamañoLienzo.Height
            }
            ' Loads the algorithm's initial parameters into the canvas before it is shown.
            FRMArchivo.CargaInicial(FRMFractal2, nombreAlgoritmo)
            FRMActivo = FRMFractal2 ' Mono activa el lienzo cuando Load, con su primer cálculo, ha vuelto
            FRMFractal2.Show()
            ' Lets each canvas process its Load and first paint before the next canvas is created.
            Application.DoEvents()
        Next nombreAlgoritmo

        ' Re-enabled only after all four canvases exist, matching the disable at the start.
        SubmenuNuevaRafaga.Enabled = True

    End Sub

#End Region

#Region "EVENTOS DEL MENÚ DE LIENZOS"

    ''' <summary>
    ''' Hides the canvas context menu before acting, so the menu is not left open over the window
    ''' whose state changes.
    ''' </summary>
    Private Sub SubmenuLienzoMinimizar_Click(sender As Object, e As EventArgs) Handles SubmenuLienzoMinimizar.Click
        MenuLienzo.Visible = False
        FRMActivo.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Returns the active canvas to its normal window state after hiding the canvas menu.
    ''' </summary>
    Private Sub SubmenuLienzoRestaurar_Click(sender As Object, e As EventArgs) Handles SubmenuLienzoRestaurar.Click
        MenuLienzo.Visible = False
        FRMActivo.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Closes whichever form FRMActivo refers to when the click arrives.
    ''' </summary>
    Private Sub SubmenuLienzoCerrar_Click(sender As Object, e As EventArgs) Handles SubmenuLienzoCerrar.Click
        MenuLienzo.Visible = False
        FRMActivo.Close()
    End Sub

#End Region

#Region "EVENTOS DEL MENÚ DE DISEÑADOR DE FRACTALES LINEALES"

    ''' <summary>
    ''' All three designer window items are hidden together, then the designer is minimised.
    ''' </summary>
    Private Sub SubmenuLinealesMinimizar_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesMinimizar.Click
        SubmenuLinealesMinimizar.Visible = False
        SubmenuLinealesRestaurar.Visible = False
        SubmenuLinealesCerrar.Visible = False
        FRMFractalesLineales.WindowState = FormWindowState.Minimized
    End Sub

    ''' <summary>
    ''' Same hiding of the three items as the minimise handler, then the designer is set back to its
    ''' normal state.
    ''' </summary>
    Private Sub SubmenuLinealesRestaurar_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesRestaurar.Click
        SubmenuLinealesMinimizar.Visible = False
        SubmenuLinealesRestaurar.Visible = False
        SubmenuLinealesCerrar.Visible = False
        FRMFractalesLineales.WindowState = FormWindowState.Normal
    End Sub

    Private Sub SubmenuLinealesCerrar_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesCerrar.Click
        ' Closing goes through the view-menu toggle for the designer, with no sender or arguments,
        ' so showing and closing share one path.
        SubmenuVerDiseñadorFractalesLineales_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "EVENTOS DEL MENÚ DE DISEÑADOR DE LABERINTOS"

    ''' <summary>
    ''' Mirrors the linear designer handlers for the maze designer: all three window items are
    ''' hidden, then the window state changes.
    ''' </summary>
    Private Sub SubmenuLaberintosMinimizar_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintosMinimizar.Click
        SubmenuLaberintosMinimizar.Visible = False
        SubmenuLaberintosRestaurar.Visible = False
        SubmenuLaberintosCerrar.Visible = False
        FRMLaberintos.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub SubmenuLaberintosRestaurar_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintosRestaurar.Click
        SubmenuLaberintosMinimizar.Visible = False
        SubmenuLaberintosRestaurar.Visible = False
        SubmenuLaberintosCerrar.Visible = False
        FRMLaberintos.WindowState = FormWindowState.Normal
    End Sub

    Private Sub SubmenuLaberintosCerrar_Click(sender As Object, e As EventArgs) Handles SubmenuLaberintosCerrar.Click
        ' Closing reuses the maze designer's view-menu handler, called with Nothing for both
        ' arguments.
        SubmenuVerDiseñadorLaberintos_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "EVENTOS DEL MENÚ DE DISEÑADOR DE AUTÓMATAS CELULARES"

    ''' <summary>
    ''' The same three-item hiding pattern, applied to the cellular automaton form before it is
    ''' minimised.
    ''' </summary>
    Private Sub SubmenuAutomatasMinimizar_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasMinimizar.Click
        SubmenuAutomatasMinimizar.Visible = False
        SubmenuAutomatasRestaurar.Visible = False
        SubmenuAutomatasCerrar.Visible = False
        FRMAutomataCelular.WindowState = FormWindowState.Minimized
    End Sub

    Private Sub SubmenuAutomatasRestaurar_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasRestaurar.Click
        SubmenuAutomatasMinimizar.Visible = False
        SubmenuAutomatasRestaurar.Visible = False
        SubmenuAutomatasCerrar.Visible = False
        FRMAutomataCelular.WindowState = FormWindowState.Normal
    End Sub

    Private Sub SubmenuAutomatasCerrar_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCerrar.Click
        ' Closing reuses the automaton view-menu handler, as the other designers do.
        SubmenuVerDiseñadorAutomatasCelulares_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "EVENTOS INDIVIDUALES COMPARTIDOS ENTRE LIENZOS"

    ''' <summary>
    ''' The three rotation items differ only in the angle in degrees passed to the shared rotation
    ''' routine: 90, 180 or 270.
    ''' </summary>
    Private Sub SubmenuRotarVentana090Grados_Click(sender As Object, e As EventArgs) Handles SubmenuRotarVentana090Grados.Click
        SubmenuRotarVentanaGrados_Click(90)
    End Sub

    Private Sub SubmenuRotarVentana180Grados_Click(sender As Object, e As EventArgs) Handles SubmenuRotarVentana180Grados.Click
        SubmenuRotarVentanaGrados_Click(180)
    End Sub

    Private Sub SubmenuRotarVentana270Grados_Click(sender As Object, e As EventArgs) Handles SubmenuRotarVentana270Grados.Click
        SubmenuRotarVentanaGrados_Click(270)
    End Sub

    ''' <summary>
    ''' Toggles the menu check first, then stores the new value under the "/CS" switch, so the
    ''' stored setting always matches the visible check.
    ''' </summary>
    Private Sub SubmenuActivarColoracionSuavePorDefecto_Click(sender As Object, e As EventArgs) Handles SubmenuActivarColoracionSuavePorDefecto.Click
        SubmenuActivarColoracionSuavePorDefecto.Checked = Not SubmenuActivarColoracionSuavePorDefecto.Checked
        DLGConfiguracion.RegistrarParametro(SubmenuActivarColoracionSuavePorDefecto.Checked, "/CS")
    End Sub

    ''' <summary>
    ''' Same toggle-then-store order as the smooth-colouring default, using the "/CI" switch.
    ''' </summary>
    Private Sub SubmenuActivarColoracionIluminadaPorDefecto_Click(sender As Object, e As EventArgs) Handles SubmenuActivarColoracionIluminadaPorDefecto.Click
        SubmenuActivarColoracionIluminadaPorDefecto.Checked = Not SubmenuActivarColoracionIluminadaPorDefecto.Checked
        DLGConfiguracion.RegistrarParametro(SubmenuActivarColoracionIluminadaPorDefecto.Checked, "/CI")
    End Sub

    Private Sub SubmenuSuavizarColoracion_Click(sender As Object, e As EventArgs) Handles SubmenuSuavizarColoracion.Click

        ' The toggle happens before the panel work, so the value copied to the hidden checkbox
        ' below is the new state.
        SubmenuSuavizarColoracion.Checked = Not SubmenuSuavizarColoracion.Checked

        ' Parche para actualizar el panel al utilizar checkbox invisibles
        Dim estadoCheckSuavizarVerPaletaActual = FRMEdicion.CHKVerPaletaActual.CheckState

        ' The view checkbox is saved first and restored at the end. If it is already Checked,
        ' assigning Checked again raises no CheckStateChanged, so the handler is called directly.
        ' Any other state, including Indeterminate, is set to Checked so the event fires by
        ' itself.
        Select Case estadoCheckSuavizarVerPaletaActual
            Case CheckState.Checked
                FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerPaletaActual.Focus()
                FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
        End Select

        ' The colouring view checkbox gets the same save-and-force treatment as the palette view
        ' checkbox.
        Dim estadoCheckSuavizarVerColoracionActual = FRMEdicion.CHKVerColoracionActual.CheckState

        Select Case estadoCheckSuavizarVerColoracionActual
            Case CheckState.Checked
                FRMEdicion.CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerColoracionActual.Focus()
                FRMEdicion.CHKVerColoracionActual.CheckState = CheckState.Checked
        End Select

        ' Each hidden checkbox is given focus before its value is assigned, the same order used in
        ' every handler here.
        FRMEdicion.CHKSuavizadoColoracion.Focus()
        ' The hidden checkbox takes the new menu state, toggled at the start, before the apply call
        ' reads it.
        FRMEdicion.CHKSuavizadoColoracion.Checked = SubmenuSuavizarColoracion.Checked
        ' The apply call reads CHKSuavizadoColoracion, so it must come after the assignment above.
        FRMEdicion.BTNAplicarColoracion_Click(Nothing, Nothing) ' Importante debido a la doble importación

        ' Restores both view checkboxes to the states saved at the start. A saved state other than
        ' Checked raises CheckStateChanged again as it is written back.
        FRMEdicion.CHKVerPaletaActual.CheckState = estadoCheckSuavizarVerPaletaActual
        FRMEdicion.CHKVerColoracionActual.CheckState = estadoCheckSuavizarVerColoracionActual

    End Sub

    Private Sub SubmenuIluminarColoracion_Click(sender As Object, e As EventArgs) Handles SubmenuIluminarColoracion.Click

        ' Same sequence as the smoothing handler, but for the lit colouring. The toggled menu
        ' value is copied into CHKIluminadoColoracion before the apply call.
        SubmenuIluminarColoracion.Checked = Not SubmenuIluminarColoracion.Checked

        ' Parche para actualizar el panel al utilizar checkbox invisibles
        Dim estadoCheckIluminarVerPaletaActual = FRMEdicion.CHKVerPaletaActual.CheckState

        Select Case estadoCheckIluminarVerPaletaActual
            Case CheckState.Checked
                FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerPaletaActual.Focus()
                FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
        End Select

        Dim estadoCheckIluminarVerColoracionActual = FRMEdicion.CHKVerColoracionActual.CheckState

        Select Case estadoCheckIluminarVerColoracionActual
            Case CheckState.Checked
                FRMEdicion.CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerColoracionActual.Focus()
                FRMEdicion.CHKVerColoracionActual.CheckState = CheckState.Checked
        End Select

        FRMEdicion.CHKIluminadoColoracion.Focus()
        ' The hidden checkbox copies the menu state that was toggled at the start of this handler.
        FRMEdicion.CHKIluminadoColoracion.Checked = SubmenuIluminarColoracion.Checked
        FRMEdicion.BTNAplicarColoracion_Click(Nothing, Nothing) ' Importante debido a la doble importación

        FRMEdicion.CHKVerPaletaActual.CheckState = estadoCheckIluminarVerPaletaActual
        FRMEdicion.CHKVerColoracionActual.CheckState = estadoCheckIluminarVerColoracionActual

    End Sub

    ''' <summary>
    ''' Unlike the colouring handlers, this one does not toggle its own Checked. It copies whatever
    ''' the menu item holds and applies the palette rather than the colouring.
    ''' </summary>
    Private Sub SubmenuDibujarUltimaIteracionSobreTrampa_Click(sender As Object, e As EventArgs) Handles SubmenuDibujarUltimaIteracionSobreTrampa.Click

        ' Parche para actualizar el panel al utilizar checkbox invisibles
        Dim estadoCheckVerPaletaActual = FRMEdicion.CHKVerPaletaActual.CheckState

        ' Forces the edit panel's palette view in the same way as the colouring handlers, before
        ' the palette is applied.
        Select Case estadoCheckVerPaletaActual
            Case CheckState.Checked
                FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerPaletaActual.Focus()
                FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
        End Select

        Dim estadoCheckVerColoracionActual = FRMEdicion.CHKVerColoracionActual.CheckState

        Select Case estadoCheckVerColoracionActual
            Case CheckState.Checked
                FRMEdicion.CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerColoracionActual.Focus()
                FRMEdicion.CHKVerColoracionActual.CheckState = CheckState.Checked
        End Select

        ' Saved before the editability check, so the restore at the end has a value to write even
        ' when the panel is not forced.
        Dim estadoCheckVerPaletaActualPrincipal = FRMPaletas.CHKVerPaletaActualPrincipal.CheckState

        ' The main palette panel is forced visible only when the active canvas's main palette is
        ' editable, but its saved state is written back at the end in every case.
        If (Consultas.EsPaletaEditable(FRMActivo._Parametros.PaletaPrincipal.Nombre)) Then

            Select Case estadoCheckVerPaletaActualPrincipal
                Case CheckState.Checked
                    FRMPaletas.CHKVerPaletaActualPrincipal_CheckStateChanged(Nothing, Nothing)
                Case Else
                    FRMPaletas.CHKVerPaletaActualPrincipal.Focus()
                    FRMPaletas.CHKVerPaletaActualPrincipal.CheckState = CheckState.Checked
            End Select

        End If

        ' The hidden checkbox copies whatever the menu item holds, since this handler never
        ' toggles it.
        FRMEdicion.CHKDibujarUltimaIteracionSobreTrampa.Focus()
        FRMEdicion.CHKDibujarUltimaIteracionSobreTrampa.Checked = SubmenuDibujarUltimaIteracionSobreTrampa.Checked
        ' Unlike the colouring handlers, the menu item is passed as sender instead of Nothing, so
        ' BTNAplicarPaleta_Click can tell this call apart from a real button press.
        FRMEdicion.BTNAplicarPaleta_Click(SubmenuDibujarUltimaIteracionSobreTrampa, Nothing) ' Importante debido a la doble importación

        ' Writes back all three saved view states, including the main palette panel even when it
        ' was never forced.
        FRMEdicion.CHKVerPaletaActual.CheckState = estadoCheckVerPaletaActual
        FRMEdicion.CHKVerColoracionActual.CheckState = estadoCheckVerColoracionActual
        FRMPaletas.CHKVerPaletaActualPrincipal.CheckState = estadoCheckVerPaletaActualPrincipal


    End Sub

    Private Sub SubmenuAplicarColoracionJuliter_Click(sender As Object, e As EventArgs) Handles SubmenuAplicarColoracionJuliter.Click

        ' Toggles the Juliter menu check, then follows the same save, force, apply and restore
        ' sequence as the other colouring handlers.
        SubmenuAplicarColoracionJuliter.Checked = Not SubmenuAplicarColoracionJuliter.Checked
        Dim estadoCheckVerPaletaActual = FRMEdicion.CHKVerPaletaActual.CheckState

        Select Case estadoCheckVerPaletaActual
            Case CheckState.Checked
                FRMEdicion.CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerPaletaActual.Focus()
                FRMEdicion.CHKVerPaletaActual.CheckState = CheckState.Checked
        End Select

        Dim estadoCheckVerColoracionActual = FRMEdicion.CHKVerColoracionActual.CheckState

        Select Case estadoCheckVerColoracionActual
            Case CheckState.Checked
                FRMEdicion.CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)
            Case Else
                FRMEdicion.CHKVerColoracionActual.Focus()
                FRMEdicion.CHKVerColoracionActual.CheckState = CheckState.Checked
        End Select

        FRMEdicion.CHKColoracionJuliter.Focus()
        ' The apply call reads the new value from CHKColoracionJuliter, so this assignment must
        ' come before it.
        FRMEdicion.CHKColoracionJuliter.Checked = SubmenuAplicarColoracionJuliter.Checked
        FRMEdicion.BTNAplicarColoracion_Click(Nothing, Nothing)

        ' Restores the two view checkboxes that were forced to Checked above.
        FRMEdicion.CHKVerPaletaActual.CheckState = estadoCheckVerPaletaActual
        FRMEdicion.CHKVerColoracionActual.CheckState = estadoCheckVerColoracionActual

    End Sub

#End Region

#Region "EVENTOS INDIVIDUALES PARA DISEÑADOR DE FRACTALES LINEALES"

    ''' <summary>
    ''' The seven save-image items call GuardarImagenFinal with different arguments. Only _2 and _5
    ''' pass the designer's ColorFondo, and the rest pass Color.Transparent. The second flag is True
    ''' in _3, _4 and _6. The third flag is True in every item except _4. The fourth flag is True in
    ''' _1, _4, _5 and _6.
    ''' </summary>
    Private Sub SubmenuLinealesGuardarImagen_0_F_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesGuardarImagen_0_F.Click
        FRMFractalesLineales.GuardarImagenFinal(Color.Transparent, False, True, False)
    End Sub

    Private Sub SubmenuLinealesGuardarImagen_1_FP_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesGuardarImagen_1_FP.Click
        FRMFractalesLineales.GuardarImagenFinal(Color.Transparent, False, True, True)
    End Sub

    Private Sub SubmenuLinealesGuardarImagen_2_FF_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesGuardarImagen_2_FF.Click
        ' Passes the designer's current background colour instead of Color.Transparent.
        FRMFractalesLineales.GuardarImagenFinal(FRMFractalesLineales.ColorFondo, False, True, False)
    End Sub

    Private Sub SubmenuLinealesGuardarImagen_3_CF_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesGuardarImagen_3_CF.Click
        FRMFractalesLineales.GuardarImagenFinal(Color.Transparent, True, True, False)
    End Sub

    Private Sub SubmenuLinealesGuardarImagen_4_CP_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesGuardarImagen_4_CP.Click
        ' The only save option whose third flag is False.
        FRMFractalesLineales.GuardarImagenFinal(Color.Transparent, True, False, True)
    End Sub

    Private Sub SubmenuLinealesGuardarImagen_5_FFP_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesGuardarImagen_5_FFP.Click
        ' Background colour with both the third and fourth flags set.
        FRMFractalesLineales.GuardarImagenFinal(FRMFractalesLineales.ColorFondo, False, True, True)
    End Sub

    Private Sub SubmenuLinealesGuardarImagen_6_CFP_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesGuardarImagen_6_CFP.Click
        ' Every flag is set, with a transparent colour.
        FRMFractalesLineales.GuardarImagenFinal(Color.Transparent, True, True, True)
    End Sub

    Private Sub SubmenuLinealesEliminarPunto_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesEliminarPunto.Click
        ' The last screen point becomes the touched one, so the simulated double-click below acts
        ' on it. With no points the index is -1.
        FRMFractalesLineales.UltimoPuntoTocado = FRMFractalesLineales.PuntosPantalla.Length - 1
        ' With three or more points, the drawing timer is restarted with a 5000 duration. With
        ' fewer, the title is set to the edit-mode text instead. The count is read before the
        ' simulated double-click below runs.
        If Not FRMFractalesLineales.PuntosPantalla.Length < 3 Then
            FRMFractalesLineales.DuracionTemporizador = 5000
            FRMFractalesLineales.TemporizadorDibujo.Enabled = True
        Else
            FRMFractalesLineales.Text = Comun.Recursos.GetString("FRMFractalesLineales_ModoEdicion", CIRecursos)
        End If
        ' Simulates a left double-click at (0, 0). Deletion relies on the designer's double-click
        ' handler and the touched-point index set above, not on the click position.
        FRMFractalesLineales.PBLineal_MouseDoubleClick(Nothing, New MouseEventArgs(MouseButtons.Left, 0, 0, 0, 0))

    End Sub

    Private Sub SubmenuLinealesAñadirPunto_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesAñadirPunto.Click
        ' Simulates a left mouse-down at the centre of the drawing area, so the new point starts
        ' there. For example, a width of 801 gives 400.5, which CInt rounds to even, giving 400.
        FRMFractalesLineales.PBLineal_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Left, 0, CInt(FRMFractalesLineales.Tamaño.Width / 2), CInt(FRMFractalesLineales.Tamaño.Height / 2), 0))
        ' Checked after the point is added, so the count includes the new point.
        If Not FRMFractalesLineales.PuntosPantalla.Length < 3 Then
            FRMFractalesLineales.DuracionTemporizador = 5000
            FRMFractalesLineales.TemporizadorDibujo.Enabled = True
        Else
            FRMFractalesLineales.Text = Comun.Recursos.GetString("FRMFractalesLineales_ModoEdicion", CIRecursos)
        End If
    End Sub

#End Region

#Region "EVENTOS INDIVIDUALES PARA AUTÓMATAS CELULARES"

    ''' <summary>
    ''' Opens the user parameters folder through the shell, with UseShellExecute, so the system file
    ''' browser shows it. If the folder does not exist, nothing happens.
    ''' </summary>
    Private Sub SubmenuAbrirParametros_Click(sender As Object, e As EventArgs) Handles SubmenuAbrirParametros.Click
        Try
            Dim di As New DirectoryInfo(Rutas.CarpetaParametrosUsuario)

            If (di.Exists) Then

                Dim Info_Proceso As New ProcessStartInfo() With {
                    .FileName = di.FullName,
                    .UseShellExecute = True
                }

                Process.Start(Info_Proceso)

            End If

        Catch ex As Exception When Err.Number <> 0
            ' The message comes from Err.Description, which VB fills from the caught exception.
            ' The filter lets an exception through only while Err.Number is non-zero.
            MsgBox(Err.Description, MsgBoxStyle.Exclamation, Recursos.GetString("General_Atencion", CIRecursos))

        End Try
    End Sub

    Private Sub SubmenuAutomatasDetener_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasDetener.Click
        ' Only sets the stop flag on the automaton form and swaps which of Stop and Start is
        ' enabled. The running form is expected to read the flag.
        FRMAutomataCelular.Detenido = True
        SubmenuAutomatasDetener.Enabled = False
        SubmenuAutomatasIniciar.Enabled = True
    End Sub

    Private Sub SubmenuAutomatasIniciar_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasIniciar.Click
        ' Starting is driven through the grid's mouse-down handler with a synthetic right-button
        ' press at (0, 0) and Nothing as the third argument.
        FRMAutomataCelular.PBCuadricula_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Right, 0, 0, 0, 0), Nothing)
    End Sub

    Private Sub SubmenuAutomatasLimpiar_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasLimpiar.Click
        ' Clearing uses the same grid handler with a synthetic middle-button press.
        FRMAutomataCelular.PBCuadricula_MouseDown(Nothing, New MouseEventArgs(MouseButtons.Middle, 0, 0, 0, 0), Nothing)
    End Sub

    ''' <summary>
    ''' Each background colour item passes one fixed colour to CambiarColorFondo.
    ''' </summary>
    Private Sub SubmenuAutomatasColorearFondoDeNegro_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDeNegro.Click
        FRMAutomataCelular.CambiarColorFondo(Color.Black)
    End Sub

    Private Sub SubmenuAutomatasColorearFondoDeGris_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDeGris.Click
        FRMAutomataCelular.CambiarColorFondo(Color.Gray)
    End Sub

    Private Sub SubmenuAutomatasColorearFondoDeBlanco_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDeBlanco.Click
        FRMAutomataCelular.CambiarColorFondo(Color.White)
    End Sub

    Private Sub SubmenuAutomatasColorearFondoDeRojo_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDeRojo.Click
        FRMAutomataCelular.CambiarColorFondo(Color.Red)
    End Sub

    Private Sub SubmenuAutomatasColorearFondoDeVerde_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDeVerde.Click
        ' Color.Lime is full-intensity green (0, 255, 0), unlike Color.Green, which is (0, 128,
        ' 0).
        FRMAutomataCelular.CambiarColorFondo(Color.Lime)
    End Sub

    Private Sub SubmenuAutomatasColorearFondoDeAzul_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDeAzul.Click
        FRMAutomataCelular.CambiarColorFondo(Color.Blue)
    End Sub

    Private Sub SubmenuAutomatasColorearFondoDeCian_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDeCian.Click
        FRMAutomataCelular.CambiarColorFondo(Color.Cyan)
    End Sub

    Private Sub SubmenuAutomatasColorearFondoDeMagenta_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDeMagenta.Click
        FRMAutomataCelular.CambiarColorFondo(Color.Magenta)
    End Sub

    Private Sub SubmenuAutomatasColorearFondoDeAmarillo_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDeAmarillo.Click
        FRMAutomataCelular.CambiarColorFondo(Color.Yellow)
    End Sub

    Private Sub SubmenuAutomatasColorearFondoDePersonalizado_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearFondoDePersonalizado.Click
        ' Nothing, instead of a colour, selects the custom option. The grid and the cell
        ' colour handlers use the same convention.
        FRMAutomataCelular.CambiarColorFondo(Nothing)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeTransparente_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeTransparente.Click
        ' Color.Transparent is offered for the grid lines but not for the background or the cells.
        FRMAutomataCelular.CambiarColorCuadricula(Color.Transparent)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeNegro_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeNegro.Click
        FRMAutomataCelular.CambiarColorCuadricula(Color.Black)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeGris_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeGris.Click
        FRMAutomataCelular.CambiarColorCuadricula(Color.Gray)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeBlanco_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeBlanco.Click
        FRMAutomataCelular.CambiarColorCuadricula(Color.White)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeRojo_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeRojo.Click
        FRMAutomataCelular.CambiarColorCuadricula(Color.Red)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeVerde_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeVerde.Click
        ' Uses Color.Lime for green, as the background and cell items also do.
        FRMAutomataCelular.CambiarColorCuadricula(Color.Lime)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeAzul_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeAzul.Click
        FRMAutomataCelular.CambiarColorCuadricula(Color.Blue)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeCian_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeCian.Click
        FRMAutomataCelular.CambiarColorCuadricula(Color.Cyan)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeMagenta_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeMagenta.Click
        FRMAutomataCelular.CambiarColorCuadricula(Color.Magenta)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDeAmarillo_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDeAmarillo.Click
        FRMAutomataCelular.CambiarColorCuadricula(Color.Yellow)
    End Sub

    Private Sub SubmenuAutomatasColorearCuadriculaDePersonalizado_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCuadriculaDePersonalizado.Click
        ' Nothing selects the custom grid colour, following the convention noted for the
        ' background.
        FRMAutomataCelular.CambiarColorCuadricula(Nothing)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDeNegro_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDeNegro.Click
        ' Cell colour items follow the same one-colour-per-item pattern, with no transparent
        ' option.
        FRMAutomataCelular.CambiarColorCelula(Color.Black)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDeGris_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDeGris.Click
        FRMAutomataCelular.CambiarColorCelula(Color.Gray)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDeBlanco_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDeBlanco.Click
        FRMAutomataCelular.CambiarColorCelula(Color.White)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDeRojo_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDeRojo.Click
        FRMAutomataCelular.CambiarColorCelula(Color.Red)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDeVerde_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDeVerde.Click
        FRMAutomataCelular.CambiarColorCelula(Color.Lime)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDeAzul_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDeAzul.Click
        FRMAutomataCelular.CambiarColorCelula(Color.Blue)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDeCian_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDeCian.Click
        FRMAutomataCelular.CambiarColorCelula(Color.Cyan)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDeMagenta_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDeMagenta.Click
        FRMAutomataCelular.CambiarColorCelula(Color.Magenta)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDeAmarillo_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDeAmarillo.Click
        FRMAutomataCelular.CambiarColorCelula(Color.Yellow)
    End Sub

    Private Sub SubmenuAutomatasColorearCelulaDePersonalizado_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasColorearCelulaDePersonalizado.Click
        ' Nothing selects the custom cell colour.
        FRMAutomataCelular.CambiarColorCelula(Nothing)
    End Sub

    Private Sub SubmenuAutomatasCambiarDimensionesCelula_04_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarDimensionesCelula_04.Click
        ' The four size items pass 4, 8, 16 or 32 unchanged to CambiarTamañoCelula.
        FRMAutomataCelular.CambiarTamañoCelula(4)
    End Sub

    Private Sub SubmenuAutomatasCambiarDimensionesCelula_08_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarDimensionesCelula_08.Click
        FRMAutomataCelular.CambiarTamañoCelula(8)
    End Sub

    Private Sub SubmenuAutomatasCambiarDimensionesCelula_16_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarDimensionesCelula_16.Click
        FRMAutomataCelular.CambiarTamañoCelula(16)
    End Sub

    Private Sub SubmenuAutomatasCambiarDimensionesCelula_32_Click(sender As Object, e As EventArgs) Handles SubmenuAutomatasCambiarDimensionesCelula_32.Click
        FRMAutomataCelular.CambiarTamañoCelula(32)
    End Sub

#End Region

#Region "EVENTOS INDIVIDUALES PARA LIENZOS"

    Private Sub SubmenuLinealesColorearFondoDeTransparente_Click(sender As Object, e As EventArgs) Handles SubmenuLinealesColorearFondoDeTransparente.Click
        ' After the background turns transparent, the preview is redrawn only while the grid is
        ' hidden.
        FRMFractalesLineales.CambiarColorFondo(Color.Transparent)
        If Not FRMFractalesLineales.MostrarCuadricula Then FRMFractalesLineales.DameVistaPrevia()
    End Sub

#End Region


End Class
