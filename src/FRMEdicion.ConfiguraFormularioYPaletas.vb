' Keeps the editing form's palette, coloring, orbit-trap and rotation controls in step with the
' active fractal canvas, and writes the chosen palette and last-iteration coloring into that
' canvas's parameters. ConfiguraFormulario is the single place that enables or disables the
' controls for a mode. It reads MainFormInstance.FRMActivo and its _Parametros, and holds
' TraspasandoEstado True while it runs. BTNAplicarPaleta_Click turns the check boxes and the
' palette list into new values, stores them in _Parametros, and redraws only when something
' actually changed. The list and combo key handlers share TextoTecleado and TemporizadorBusqueda
' for type-ahead search, and route Enter to the apply buttons.
Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets Enabled, and where relevant BackColor and text, on the edit controls for the requested
    ''' mode. Whenever no canvas is available, ACTUALIZADO, PROCESANDO and CALCULANDO all end in a
    ''' recursive DESHABILITADO call.
    ''' </summary>
    Friend Sub ConfiguraFormulario(Modo As Enumeraciones.ModoConfiguracionFormularios)

        ' Reset to False at the end. A nested DESHABILITADO call clears it before the outer call
        ' returns, but the outer call does no further work after that.
        TraspasandoEstado = True

        ' An Indeterminate state on any of the four view boxes becomes Checked before their
        ' CheckStateChanged handlers are invoked below.
        If CHKVerPaletaActual.CheckState = CheckState.Indeterminate Then
            CHKVerPaletaActual.CheckState = CheckState.Checked
        End If

        If CHKVerColoracionActual.CheckState = CheckState.Indeterminate Then
            CHKVerColoracionActual.CheckState = CheckState.Checked
        End If

        If CHKVerTrampaActual.CheckState = CheckState.Indeterminate Then
            CHKVerTrampaActual.CheckState = CheckState.Checked
        End If

        If CHKVerRotacionActual.CheckState = CheckState.Indeterminate Then
            CHKVerRotacionActual.CheckState = CheckState.Checked
        End If

        ' While elements are still loading, any requested mode is replaced by DESHABILITADO, so no
        ' apply action is offered part-way through a load.
        If CargandoElementos Then
            Modo = Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO
        End If

        Select Case Modo
            ' Both modes share this branch. Any difference between them comes from
            ' FRMLienzoProcesandose, read further down.
            Case Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO, Enumeraciones.ModoConfiguracionFormularios.PROCESANDO

                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then

                    ' The handlers are called directly with Nothing sender and args, so each view
                    ' box re-applies its current state without a user click.
                    CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
                    CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)
                    CHKVerTrampaActual_CheckStateChanged(Nothing, Nothing)
                    CHKVerRotacionActual_CheckStateChanged(Nothing, Nothing)

                    GBEdicionGeneral.Enabled = True

                    CHKVerPaletaActual.Enabled = True
                    PonerBackColorChk(CHKVerPaletaActual)

                    CHKVerColoracionActual.Enabled = True
                    PonerBackColorChk(CHKVerColoracionActual)

                    CHKVerTrampaActual.Enabled = True
                    PonerBackColorChk(CHKVerTrampaActual)

                    CHKVerRotacionActual.Enabled = True
                    PonerBackColorChk(CHKVerRotacionActual)

                    Dim Algoritmo As Enumeraciones.AlgoritmoFractal = MainFormInstance.FRMActivo._Parametros.Algoritmo

                    Dim EsAlgoritmoEspecial As Boolean = Consultas.EsAlgoritmoEspecial(Algoritmo)
                    Dim LienzoProcesandose = MainFormInstance.FRMLienzoProcesandose
                    Consultas.EsComponenteLyapunov(Algoritmo)
                    Consultas.EsFamiliaBuddhabrot(Algoritmo)

                    ' Coloring can be applied only to non-special algorithms or Lyapunov
                    ' components, and only when the canvas is idle. Mandelbox2D and bifurcation
                    ' families also need RBEscape. For example, a Mandelbox2D algorithm with
                    ' RBAngulo selected leaves the button disabled.
                    If Not EsAlgoritmoEspecial OrElse Consultas.EsComponenteLyapunov(Algoritmo) Then
                        If Not LienzoProcesandose Then
                            If (Consultas.EsFamiliaMandelbox2D(Algoritmo) OrElse Consultas.EsFamiliaBifurcacion(Algoritmo)) AndAlso Not RBEscape.Checked Then
                                BTNAplicarColoracion.Enabled = False
                            Else
                                BTNAplicarColoracion.Enabled = True
                            End If
                        Else
                            BTNAplicarColoracion.Enabled = False
                        End If
                    Else
                        BTNAplicarColoracion.Enabled = False
                    End If

                    ' Requires a selected palette, an idle canvas and a non-Buddhabrot algorithm.
                    ' AndAlso binds tighter than OrElse, so the last clause passes ordinary
                    ' algorithms outright. Special algorithms and algorithms with integrated
                    ' coloring pass only when the selected entry is the localized default palette.
                    ' SelectedItem is read only after SelectedIndex > -1 has already held.
                    BTNAplicarPaleta.Enabled = LBPaletas.Enabled AndAlso LBPaletas.SelectedIndex > -1 AndAlso Not LienzoProcesandose AndAlso Not Consultas.EsFamiliaBuddhabrot(Algoritmo) AndAlso If((Not EsAlgoritmoEspecial AndAlso Not Consultas.TieneColoracionIntegrada(Algoritmo)) OrElse (EsAlgoritmoEspecial OrElse Consultas.TieneColoracionIntegrada(Algoritmo)) AndAlso LBPaletas.SelectedItem.ToString() = Recursos.GetString("General_STRPorDefecto", CIRecursos), True, False)

                    ' Special algorithms cannot draw the last iteration over the trap, and the
                    ' label switches to the special-coloring resource text.
                    If EsAlgoritmoEspecial Then
                        CHKDibujarUltimaIteracionSobreTrampa.Enabled = False
                        LBLDibujarUltimaIteracionSobreTrampa.Enabled = False
                        LBLColorearUltimaIteracion.Text = Recursos.GetString("FRMEdicion_ColorearEspecial", CIRecursos) & ":"
                    Else
                        ' Over-trap drawing is offered only when an actual trap type is set and
                        ' the canvas is not processing.
                        CHKDibujarUltimaIteracionSobreTrampa.Enabled = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> Enumeraciones.TipoTrampa.SIN_TRAMPA AndAlso Not LienzoProcesandose
                        LBLDibujarUltimaIteracionSobreTrampa.Enabled = CHKDibujarUltimaIteracionSobreTrampa.Enabled
                        LBLColorearUltimaIteracion.Text = Recursos.GetString("FRMEdicion_ColorearIteracion", CIRecursos) & ":"
                    End If

                    ' CHKMultiple overrides the canvas and algorithm checks. Even then, the trap
                    ' button needs the none or pattern option, or a palette selected in CBPaletas.
                    If (MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) AndAlso Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso Not LienzoProcesandose AndAlso Not EsAlgoritmoEspecial AndAlso Not Consultas.EsFamiliaMandelbox2D(Algoritmo)) OrElse CHKMultiple.Checked Then
                        BTNAplicarTrampa.Enabled = RBNinguna.Checked Or RBPatron.Checked OrElse (CBPaletas.Enabled AndAlso CBPaletas.SelectedIndex > -1)
                    Else
                        BTNAplicarTrampa.Enabled = False
                    End If

                    BTNAplicarRotacion.Enabled = Consultas.EsAlgoritmoConRotacion(Algoritmo) AndAlso Not LienzoProcesandose

                    LBLDecimal.Enabled = TBDecimal.Enabled

                    ' CInt rounds the scaled gamma to the nearest integer, with ties going to
                    ' even. The result must lie within the scroll bar's Minimum..Maximum, or
                    ' setting Value throws ArgumentOutOfRangeException.
                    HSBGamma.Value = CInt(MainFormInstance.FRMActivo._Parametros.CorreccionGamma * PosicionadorGamma)

                    ' An idle canvas gets the last-iteration, zoom-out, fit, gamma and history
                    ' controls. A processing canvas has all of them locked.
                    If Not LienzoProcesandose Then
                        CHKColorearUltimaIteracion.Enabled = True
                        LBLColorearUltimaIteracion.Enabled = True
                        PColorUltimaIteracion.Enabled = True
                        BTNAlejarPunto.Enabled = True
                        BTNEncajarFractal.Enabled = True
                        Dim Historial = MainFormInstance.FRMActivo.DameHistorialActivo
                        ' Undo is unavailable at the start of the active history, and redo at its
                        ' end.
                        BTNDeshacer.Enabled = Not Historial.Inicio
                        BTNRehacer.Enabled = Not Historial.Final
                        LBLGamma.Enabled = True
                        LBLValorGamma.Enabled = True
                        HSBGamma.Enabled = True
                    Else
                        CHKColorearUltimaIteracion.Enabled = False
                        LBLColorearUltimaIteracion.Enabled = False
                        PColorUltimaIteracion.Enabled = False
                        BTNDeshacer.Enabled = False
                        BTNRehacer.Enabled = False
                        BTNAlejarPunto.Enabled = False
                        BTNEncajarFractal.Enabled = False
                        LBLGamma.Enabled = False
                        LBLValorGamma.Enabled = False
                        HSBGamma.Enabled = False
                    End If
                Else
                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If

            ' During calculation the view boxes stay usable. Every apply action is locked, except
            ' trap application when CHKMultiple is checked.
            Case Enumeraciones.ModoConfiguracionFormularios.CALCULANDO

                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then

                    CHKVerPaletaActual_CheckStateChanged(Nothing, Nothing)
                    CHKVerColoracionActual_CheckStateChanged(Nothing, Nothing)
                    CHKVerTrampaActual_CheckStateChanged(Nothing, Nothing)
                    CHKVerRotacionActual_CheckStateChanged(Nothing, Nothing)

                    CHKVerPaletaActual.Enabled = True
                    PonerBackColorChk(CHKVerPaletaActual)

                    CHKVerColoracionActual.Enabled = True
                    PonerBackColorChk(CHKVerColoracionActual)

                    CHKVerTrampaActual.Enabled = True
                    PonerBackColorChk(CHKVerTrampaActual)

                    CHKVerRotacionActual.Enabled = True
                    PonerBackColorChk(CHKVerRotacionActual)

                    BTNAlejarPunto.Enabled = False
                    BTNEncajarFractal.Enabled = False
                    BTNAplicarRotacion.Enabled = False
                    BTNAplicarPaleta.Enabled = False
                    BTNAplicarColoracion.Enabled = False
                    BTNAplicarTrampa.Enabled = CHKMultiple.Checked
                    BTNDeshacer.Enabled = False
                    BTNRehacer.Enabled = False

                    ' The tab handler is re-run only once the window handle exists, so it is
                    ' skipped when this is called before the form is created.
                    If IsHandleCreated Then
                        TCEdicion_SelectedIndexChanged(Nothing, Nothing)
                    End If

                    LBLDecimal.Enabled = TBDecimal.Enabled

                    CHKColorearUltimaIteracion.Enabled = False
                    LBLColorearUltimaIteracion.Enabled = False
                    PColorUltimaIteracion.Enabled = False
                    CHKDibujarUltimaIteracionSobreTrampa.Enabled = False
                    LBLDibujarUltimaIteracionSobreTrampa.Enabled = False
                    LBLGamma.Enabled = False
                    LBLValorGamma.Enabled = False
                    HSBGamma.Enabled = False
                Else
                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)
                End If

            ' Clears the view boxes and their highlight, locks every apply button except the
            ' multiple-trap case, and hides the rotation preview.
            Case Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO

                GBEdicionGeneral.Enabled = False

                CHKVerPaletaActual.Enabled = False
                CHKVerPaletaActual.BackColor = Color.Transparent
                CHKVerColoracionActual.Enabled = False
                CHKVerColoracionActual.BackColor = Color.Transparent
                CHKVerTrampaActual.Enabled = False
                CHKVerTrampaActual.BackColor = Color.Transparent
                CHKVerRotacionActual.Enabled = False
                CHKVerRotacionActual.BackColor = Color.Transparent

                CHKDibujarUltimaIteracionSobreTrampa.Checked = False

                BTNAplicarPaleta.Enabled = False
                BTNAplicarColoracion.Enabled = False
                BTNAplicarTrampa.Enabled = CHKMultiple.Checked
                BTNAplicarRotacion.Enabled = False
                CHKDibujarUltimaIteracionSobreTrampa.Enabled = False
                LBLDibujarUltimaIteracionSobreTrampa.Enabled = False
                MostrarRotacion(DesplazamientoRotacion, False)
                CHKVerPaletaActual.Checked = False
                CHKVerColoracionActual.Checked = False
                CHKVerTrampaActual.Checked = False
                CHKVerRotacionActual.Checked = False

                ' If none of the three coloring radio buttons is selected, the palette list
                ' handler is re-run, escape coloring becomes the default, and the palette/coloring
                ' panel is rebuilt.
                If Not RBEscape.Checked AndAlso Not RBAngulo.Checked AndAlso Not RBDistancia.Checked Then

                    LBPaletas_SelectedIndexChanged(Nothing, Nothing)
                    RBEscape.Checked = True

                    ActualizaPanelPaletaColoracion()

                End If
        End Select

        TraspasandoEstado = False

    End Sub

    ''' <summary>
    ''' Also reached from LBPaletas double-click and Enter. The sender decides, at the end, whether
    ''' a redraw happens.
    ''' </summary>
    Friend Sub BTNAplicarPaleta_Click(sender As Object, e As EventArgs) Handles BTNAplicarPaleta.Click
        Dim ModoColoracionUltimaIteracion = MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion
        Dim ColorUltimaIteracion As Color = MainFormInstance.FRMActivo._Parametros.ColorUltimaIteracion
        Dim LongitudPaletaPrevia As Integer
        Dim ParametrosActualizados As Boolean
        Dim PaletaActualizada As Boolean

        ' Select Case True takes the first case that holds, so order matters. With last-iteration
        ' coloring and CHKUltimaIteracionPaleta checked and over-trap unchecked, PALETA wins even
        ' though PERSONALIZADA would also match. The six cases together cover every combination of
        ' the three boxes.
        Select Case True
            Case Not CHKColorearUltimaIteracion.Checked AndAlso Not CHKDibujarUltimaIteracionSobreTrampa.Checked
                Dim Algoritmo As Enumeraciones.AlgoritmoFractal = MainFormInstance.FRMActivo._Parametros.Algoritmo
                ModoColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.POR_DEFECTO

                ' Without custom last-iteration coloring, algorithms with a special palette take
                ' that palette's color. Any other algorithm keeps the color already stored.
                If Consultas.TienePaletaEspecial(Algoritmo) Then ColorUltimaIteracion = PaletaColor.DameColorPaletaEspecial(Algoritmo)
            Case Not CHKColorearUltimaIteracion.Checked AndAlso CHKDibujarUltimaIteracionSobreTrampa.Checked
                ModoColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.POR_DEFECTO_SOBRE_TRAMPA
            Case CHKColorearUltimaIteracion.Checked AndAlso CHKUltimaIteracionPaleta.Checked AndAlso Not CHKDibujarUltimaIteracionSobreTrampa.Checked
                ModoColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PALETA
                ColorUltimaIteracion = CDColorUltimaIteracion.Color
            Case CHKColorearUltimaIteracion.Checked AndAlso CHKUltimaIteracionPaleta.Checked AndAlso CHKDibujarUltimaIteracionSobreTrampa.Checked
                ColorUltimaIteracion = CDColorUltimaIteracion.Color
                ModoColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PALETA_SOBRE_TRAMPA
            Case CHKColorearUltimaIteracion.Checked AndAlso Not CHKDibujarUltimaIteracionSobreTrampa.Checked
                ModoColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA
                ColorUltimaIteracion = CDColorUltimaIteracion.Color
            Case CHKColorearUltimaIteracion.Checked AndAlso CHKDibujarUltimaIteracionSobreTrampa.Checked
                ColorUltimaIteracion = CDColorUltimaIteracion.Color
                ModoColoracionUltimaIteracion = Enumeraciones.ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA
        End Select
        ' The palette length is captured before any palette is replaced. That lets distance-based
        ' coloring detect a length change later.
        LongitudPaletaPrevia = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud
        ParametrosActualizados = False

        ' Stores the new mode and color only if the mode changed, or if coloring is on and the
        ' color differs. A color change alone is ignored while coloring is off.
        If ModoColoracionUltimaIteracion <> MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion OrElse (CHKColorearUltimaIteracion.Checked AndAlso ColorUltimaIteracion <> MainFormInstance.FRMActivo._Parametros.ColorUltimaIteracion) Then
            MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion
            MainFormInstance.FRMActivo._Parametros.ColorUltimaIteracion = ColorUltimaIteracion

            ParametrosActualizados = True

            ' Within that same update, the form's PaletaPrincipal and its offset are also stored,
            ' but only if they differ from the stored palette.
            If Not PaletaColor.Equals(PaletaPrincipal, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal) Then

                MainFormInstance.FRMActivo._Parametros.PaletaPrincipal = PaletaPrincipal
                MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Desplazamiento = DesplazamientoPaletaPrincipal

                ' Distance-shape and distance-formula coloring depend on palette length, so
                ' InicializaFormaDistancia runs again only when the length changed, for example
                ' from 256 to 512 entries.
                If MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA OrElse MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA Then
                    If LongitudPaletaPrevia <> MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud Then
                        MainFormInstance.FRMActivo._Parametros.InicializaFormaDistancia()
                    End If
                End If
            End If
        End If

        PaletaActualizada = False

        ' Nothing when no entry is selected, which avoids reading SelectedItem on an empty
        ' selection.
        Dim NombrePaleta = If(LBPaletas.SelectedIndex > -1, LBPaletas.SelectedItem.ToString, Nothing)
        ' The five localized random-palette entries are not looked up by name. Instead, the form's
        ' PaletaPrincipal field supplies the palette, with the current offset applied.
        If NombrePaleta = Recursos.GetString("General_PaletaAleatoriaRGB", CIRecursos) OrElse NombrePaleta = Recursos.GetString("General_PaletaAleatoriaR", CIRecursos) OrElse NombrePaleta = Recursos.GetString("General_PaletaAleatoriaG", CIRecursos) OrElse NombrePaleta = Recursos.GetString("General_PaletaAleatoriaB", CIRecursos) OrElse NombrePaleta = Recursos.GetString("General_PaletaAleatoriaBYN", CIRecursos) Then
            Dim PaletaAleatoria = PaletaPrincipal
            PaletaAleatoria.Desplazamiento = DesplazamientoPaletaPrincipal

            If Not PaletaColor.Equals(PaletaAleatoria, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal) Then

                MainFormInstance.FRMActivo._Parametros.PaletaPrincipal = PaletaAleatoria

                If MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA OrElse MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA Then
                    If LongitudPaletaPrevia <> MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud Then
                        MainFormInstance.FRMActivo._Parametros.InicializaFormaDistancia()
                    End If
                End If

                PaletaActualizada = True
            End If
        Else
            ' Reloads by name when the stored palette is volatile, has a different name after
            ' TraduceCadena, or has a different offset. The Equals check below still prevents
            ' storing an identical palette.
            If LBPaletas.SelectedIndex > -1 AndAlso (Consultas.EsPaletaVolatil(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre) OrElse TraduceCadena(LBPaletas.SelectedItem.ToString) <> MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre OrElse MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Desplazamiento <> DesplazamientoPaletaPrincipal) Then
                ' The name is passed through TraduceCadena before lookup, matching the comparison
                ' on the previous line.
                Dim PaletaSeleccionada = PaletaColor.DamePaleta(TraduceCadena(LBPaletas.SelectedItem.ToString), MainFormInstance.FRMActivo._Parametros.Algoritmo, True, -1, Nothing)

                PaletaSeleccionada.Desplazamiento = DesplazamientoPaletaPrincipal

                If Not PaletaColor.Equals(PaletaSeleccionada, MainFormInstance.FRMActivo._Parametros.PaletaPrincipal) Then

                    MainFormInstance.FRMActivo._Parametros.PaletaPrincipal = PaletaSeleccionada

                    If MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMA OrElse MainFormInstance.FRMActivo._Parametros.Coloracion = Enumeraciones.AlgoritmoColoracion.DISTANCIA_FORMULA Then
                        If LongitudPaletaPrevia <> MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud Then
                            MainFormInstance.FRMActivo._Parametros.InicializaFormaDistancia()
                        End If
                    End If

                    PaletaActualizada = True
                End If
            End If
        End If

        ' A Nothing sender updates the parameters without redrawing. So does the coloring button,
        ' which is excluded on the next line.
        If Not IsNothing(sender) Then
            ' The check compares type and control names rather than references. Any sender that is
            ' not a Button, or is a Button other than BTNAplicarColoracion, passes.
            If sender.GetType.Name <> GetType(Button).Name OrElse CType(sender, Button).Name <> BTNAplicarColoracion.Name Then
                ' Si existe/n paleta/s y cambios en el algoritmo y en los fractales activos redibujamos el fractal:
                If MainFormInstance.FRMActivo.Interrupcion <> 0 OrElse ParametrosActualizados OrElse PaletaActualizada Then
                    MainFormInstance.FRMActivo.DibujaFractal(False, True, True, False)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Double-click applies only when the button is enabled, so the rules set in
    ''' ConfiguraFormulario also govern this path.
    ''' </summary>
    Private Sub LBPaletas_DoubleClick(sender As Object, e As EventArgs) Handles LBPaletas.DoubleClick
        If BTNAplicarPaleta.Enabled Then BTNAplicarPaleta_Click(sender, e)
    End Sub

    Private Sub LBPaletas_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles LBPaletas.KeyDown
        ' The list tooltip is hidden on every key, before any handling.
        TTLBPaletas.Hide(LBPaletas)

        ' Enter applies the selected palette under the same enabled-button rule as a click.
        If e.KeyCode = Keys.Enter And BTNAplicarPaleta.Enabled Then
            BTNAplicarPaleta_Click(sender, e)
        End If
    End Sub

    ''' <summary>
    ''' Type-ahead search over the palette list, building on TextoTecleado across keystrokes.
    ''' </summary>
    Private Sub LBPaletas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles LBPaletas.KeyPress
        TTLBPaletas.Hide(LBPaletas)

        ' Marking the key handled stops the ListBox's built-in single-character jump, so only the
        ' search below moves the selection.
        e.Handled = True

        ' Space is ignored and leaves both the typed text and the timer untouched.
        If e.KeyChar <> " "c Then

            ' The timer is stopped while the text grows and started again afterward, so its
            ' interval counts from the last key pressed.
            TemporizadorBusqueda.Stop()

            TextoTecleado = TextoTecleado & e.KeyChar

            ' Seleccionar la entrada buscada, si está en la lista.
            Dim Prefijo As String = ""
            ' Entries are matched with a prefix that depends on the palette type combo. Index 0
            ' searches for "* " followed by the typed text, and index 2 for a leading double
            ' quote. For example, typing "fu" at index 0 looks for "* fu".
            Select Case CBTipoPaletaPrincipal.SelectedIndex
                Case 0
                    Prefijo = "* "
                Case 2
                    Prefijo = """"
            End Select
            ' FindString does a case-insensitive prefix match and returns -1 on no match. With no
            ' match, the current selection is left unchanged.
            If LBPaletas.FindString(Prefijo & TextoTecleado) <> -1 Then
                LBPaletas.SelectedIndex = LBPaletas.FindString(Prefijo & TextoTecleado)
            End If

            TemporizadorBusqueda.Start()

        End If

    End Sub

    ''' <summary>
    ''' Enter applies the trap when that button is enabled, and focus then returns to the combo box.
    ''' </summary>
    Private Sub CBPaletas_KeyDown(sender As Object, e As KeyEventArgs) Handles CBPaletas.KeyDown
        If e.KeyCode = Keys.Enter And BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
        CBPaletas.Focus()
    End Sub

    ''' <summary>
    ''' Same type-ahead as the palette list, using CBTipoPaletaTrampa for the prefix and the same
    ''' shared TextoTecleado and timer.
    ''' </summary>
    Private Sub CBPaletas_KeyPress(sender As Object, e As KeyPressEventArgs) Handles CBPaletas.KeyPress
        e.Handled = True

        If e.KeyChar <> " "c Then

            TemporizadorBusqueda.Stop()

            TextoTecleado = TextoTecleado & e.KeyChar

            ' Seleccionar la entrada buscada, si está en la lista.
            Dim Prefijo As String = ""
            ' Uses the same prefix rule as the main list: index 0 adds "* ", index 2 adds a double
            ' quote, and other indexes add nothing.
            Select Case CBTipoPaletaTrampa.SelectedIndex
                Case 0
                    Prefijo = "* "
                Case 2
                    Prefijo = """"
            End Select
            If CBPaletas.FindString(Prefijo & TextoTecleado) <> -1 Then
                CBPaletas.SelectedIndex = CBPaletas.FindString(Prefijo & TextoTecleado)
            End If

            TemporizadorBusqueda.Start()

        End If
    End Sub


End Class
