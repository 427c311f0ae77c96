' Event handlers for the coloring, trap and palette options of the edit form. Changes to these
' options go through the TraspasandoEstado flag: while it is set, handlers skip side effects such
' as restarting timers, redrawing previews or marking the "view current" check boxes
' Indeterminate. Gamma changes are debounced by TemporizadorGamma, whose tick writes the value
' into the active canvas form's parameters, records a history step and rebuilds its displayed
' bitmap. The trap-related list boxes grow on hover and go back to the heights recorded in the
' Shown event when the pointer leaves. Double-clicks on the previews open DLGSelector after
' setting the kind of element it should list.
#Region "Librerias"
Imports FFExplorer.Enumeraciones
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Numerics
Imports FFExplorer.AuxiliaresGraficos
Imports System.Threading
Imports FFExplorer.EscapeTrap

#End Region

Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

#Region "Variables"

#Region "Miniatura Trampa"
    'Controles vista previa paleta

#End Region

#End Region

    ''' <summary>
    ''' Ends a left-button drag or click-and-hold on the color strip preview. The pending offset,
    ''' edge flags and apply flag are cleared, and the stored cursor position goes back to the
    ''' screen centre. If InterrumpirSelector is set, it is only cleared and no offset is committed.
    ''' </summary>
    Private Sub PBVistaPreviaTiraColor_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaTiraColor.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then
            DesplazamientoPendiente = New Point(0, 0)
            TocadoBordeDerecho = False
            TocadoBordeIzquierdo = False

            PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)
            AplicarDesplazamientoPendiente = False

            If InterrumpirSelector Then
                InterrumpirSelector = False
            Else
                ' And and Or evaluate both sides here. The shift is committed when the call came
                ' from the "AccesoDirecto" shortcut or no click-and-hold movement is running, a
                ' strip bitmap exists, a palette is selected and X1P differs from X2P. Committing
                ' adds the shift to the running trap palette offset and redraws the trap. In every
                ' other case the preview goes back to the unshifted MBTiraColor bitmap.
                If ((sender.ToString = "AccesoDirecto" Or Not MovimientoClick) AndAlso Not IsNothing(MBTiraColor) AndAlso LBPaletas.SelectedIndex > -1) And Not X1P = X2P Then
                    DesplazamientoPaletaTrampa += NuevoDesplazamientoPaletaTrampa
                    PaletaTrampa.Desplazamiento = DesplazamientoPaletaTrampa
                    DibujaTrampaOrbital()
                Else
                    PBVistaPreviaTiraColor.Image = MBTiraColor
                End If

                ' Only real mouse events reset the click-and-hold state: the timer stops, its
                ' interval returns to 500 ms, the direction flags clear and the accumulated shift
                ' is zeroed. A shortcut call keeps NuevoDesplazamientoPaletaTrampa, so repeated
                ' shortcut calls add the same shift again.
                If sender.ToString <> "AccesoDirecto" Then
                    MovimientoClick = False
                    TemporizadorMovimientoClick.Tag = ""
                    TemporizadorMovimientoClick.Stop()
                    TemporizadorMovimientoClick.Interval = 500
                    MovimientoIzquierda = False
                    MovimientoDerecha = False
                    NuevoDesplazamientoPaletaTrampa = 0
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' A change to coloring smoothing no longer matches what is shown, so "view current coloring"
    ''' becomes Indeterminate. The preview timer is restarted so that quick toggles give a single
    ''' redraw. The escape-shape options are refreshed even during a state transfer, because
    ''' smoothing decides whether they may be enabled.
    ''' </summary>
    Private Sub CHKSuavizadoColoracion_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKSuavizadoColoracion.CheckStateChanged
        If Not TraspasandoEstado Then
            If CHKVerColoracionActual.Checked Then CHKVerColoracionActual.CheckState = CheckState.Indeterminate
            TemporizadorColoracion.Stop()
            TemporizadorColoracion.Start()
        End If
        ActualizaEstadoFormaEscape()
    End Sub

    ''' <summary>
    ''' Same debounce as for coloring smoothing, applied to the trap preview and its "view current"
    ''' box.
    ''' </summary>
    Private Sub CHKSuavizadoTrampa_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKSuavizadoTrampa.CheckStateChanged
        If Not TraspasandoEstado Then
            If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate
            TemporizadorTrampa.Stop()
            TemporizadorTrampa.Start()
        End If
    End Sub

    ''' <summary>
    ''' Switches the last-iteration button between the "custom color" and "palette color" modes. Tag
    ''' caches which icon is showing ("S", "C" or "N"), so the background image is only replaced
    ''' when the mode really changes. A Nothing Tag skips the icon change entirely.
    ''' </summary>
    Private Sub CHKUltimaIteracionPaleta_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKUltimaIteracionPaleta.CheckStateChanged
        If Not TraspasandoEstado Then
            If CHKVerPaletaActual.Checked Then CHKVerPaletaActual.CheckState = CheckState.Indeterminate
        End If

        If CHKUltimaIteracionPaleta.Enabled Then
            CHKUltimaIteracionPaleta.FlatAppearance.BorderSize = 0

            If CHKUltimaIteracionPaleta.Checked Then
                TTUltimaIteracionPaleta.SetToolTip(CHKUltimaIteracionPaleta, Recursos.GetString("FRMEdicion_UltimaIteracion_Personalizado", CIRecursos))
                If Not IsNothing(CHKUltimaIteracionPaleta.Tag) AndAlso CHKUltimaIteracionPaleta.Tag.ToString <> "S" Then
                    CHKUltimaIteracionPaleta.BackgroundImage = MainFormInstance.SubmenuImportarPaletasColor.Image
                    CHKUltimaIteracionPaleta.Tag = "S"
                End If
            ElseIf Not CHKUltimaIteracionPaleta.Checked Then
                TTUltimaIteracionPaleta.SetToolTip(CHKUltimaIteracionPaleta, Recursos.GetString("FRMEdicion_UltimaIteracion_Paleta", CIRecursos))
                If Not IsNothing(CHKUltimaIteracionPaleta.Tag) AndAlso CHKUltimaIteracionPaleta.Tag.ToString <> "C" Then
                    CHKUltimaIteracionPaleta.BackgroundImage = MainFormInstance.SubmenuColorearUltimaIteracion.Image
                    CHKUltimaIteracionPaleta.Tag = "C"
                End If
            End If

            ' The follow-up work below runs only when the check box itself raised the event. Calls
            ' from elsewhere pass Nothing as sender and stop here. The palette selection handler
            ' is re-run, and last-iteration coloring is forced on unless state is being
            ' transferred.
            If Not IsNothing(sender) AndAlso Object.Equals(sender, CHKUltimaIteracionPaleta) Then
                LBPaletas_SelectedIndexChanged(Nothing, Nothing)
                If Not TraspasandoEstado Then CHKColorearUltimaIteracion.Checked = True
                ' Unchecked mode shows the color chosen in the dialog. Checked mode with coloring
                ' on copies the external palette's first color into both the dialog and the
                ' swatch, so the two stay equal.
                If Not CHKUltimaIteracionPaleta.Checked Then
                    PColorUltimaIteracion.BackColor = CDColorUltimaIteracion.Color
                ElseIf CHKColorearUltimaIteracion.Checked Then
                    CDColorUltimaIteracion.Color = PrimerColorPaletaExterna
                    PColorUltimaIteracion.BackColor = PrimerColorPaletaExterna
                End If
            End If
        Else
            ' When the button is disabled it gets a visible border and no icon, and Tag "N" makes
            ' the next enabled pass set an icon again.
            CHKUltimaIteracionPaleta.FlatAppearance.BorderSize = 1
            CHKUltimaIteracionPaleta.BackgroundImage = Nothing
            CHKUltimaIteracionPaleta.Tag = "N"
        End If
    End Sub

#Region "Botones"
    ''' <summary>
    ''' The label shows Value / PosicionadorGamma, with one decimal for each zero of a power-of-ten
    ''' positioner. For example, a positioner of 100 and a value of 150 request 1.5 with 2 decimals.
    ''' The label is right-aligned against the slider's left edge. Restarting the timer delays the
    ''' expensive re-render until the slider settles.
    ''' </summary>
    Private Sub HSBGamma_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBGamma.ValueChanged
        LBLValorGamma.Text = FormateaNumero(HSBGamma.Value / PosicionadorGamma, PosicionadorGamma.ToString.Length - 1, False)
        LBLValorGamma.Left = HSBGamma.Left - LBLValorGamma.Width

        If Not TraspasandoEstado Then
            TemporizadorGamma.Stop()
            TemporizadorGamma.Start()
        End If
    End Sub

    ''' <summary>
    ''' One-shot handler: the timer is stopped at the end. Nothing is applied when the active canvas
    ''' has no MBCalculo bitmap.
    ''' </summary>
    Private Sub TemporizadorGamma_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TemporizadorGamma.Tick
        If Not IsNothing(MainFormInstance.FRMActivo.MBCalculo) Then
            Dim ValorGamma As Single = HSBGamma.Value / PosicionadorGamma

            MainFormInstance.FRMActivo._Parametros.CorreccionGamma = ValorGamma

            ' The undo-position entry is read before ActualizaHistorial, so the new history step
            ' is recorded against the state that existed before the gamma change.
            Dim HI As HistorialCambiosJSON = MainFormInstance.FRMActivo.DameHistorialActivo()
            Dim PosicionOrigen As HistorialCambiosJSON.Objetos = HI.ObjetosHistorial(HI.PosicionDeshacer)

            MainFormInstance.FRMActivo._Parametros.CorreccionGamma = ValorGamma
            ' The serialized configured parameters become the last applied set, so they include
            ' the new gamma.
            MainFormInstance.FRMActivo.UltimosParametrosAplicadosJSON = FRMExportarParametros.DameParametrosJSON(TipoParametros.CONFIGURADOS, MainFormInstance.FRMActivo, False, "", "", "")
            MainFormInstance.FRMActivo.ActualizaHistorial(False, PosicionOrigen)

            ' Only the old Graphics is released: the old MBLienzo can still be shown by other
            ' panels (File, Export parameters) until they refresh.
            Dim GraficoAnterior As Graphics = MainFormInstance.FRMActivo.GRMBLienzo

            ' Gamma is applied to a clone of MBCalculo, so the unadjusted bitmap stays the source.
            ' Repeated changes do not compound. The result keeps AjustarGamma's 32-bit ARGB: Mono's
            ' picture box does not show a 24-bit bitmap.
            MainFormInstance.FRMActivo.MBLienzo = AjustarGamma(MainFormInstance.FRMActivo.MBCalculo.Clone, ValorGamma, MainFormInstance.FRMActivo.Interrupcion)

            ' A new Graphics is bound to the new bitmap before the old one is disposed, so
            ' GRMBLienzo never refers to a disposed object.
            MainFormInstance.FRMActivo.GRMBLienzo = Graphics.FromImage(MainFormInstance.FRMActivo.MBLienzo)
            MainFormInstance.FRMActivo.PBLienzo.Image = MainFormInstance.FRMActivo.MBLienzo

            If Not IsNothing(GraficoAnterior) Then GraficoAnterior.Dispose()

            ' Open Julia and Juliter viewers are reconfigured in ACTUALIZADO mode so they follow
            ' the new canvas.
            If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMLienzoVisorJulias) Then MainFormInstance.FRMLienzoVisorJulias.ConfiguraFormulario_VisorJulia(ModoConfiguracionFormularios.ACTUALIZADO)

            If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMLienzoVisorJuliter) Then MainFormInstance.FRMLienzoVisorJuliter.ConfiguraFormulario_VisorJuliter(ModoConfiguracionFormularios.ACTUALIZADO)
        End If
        TemporizadorGamma.Stop()
    End Sub

    ''' <summary>
    ''' Opens the superformula editor on the trap preview's formula. A formula text containing "*"
    ''' is passed as an empty string to CargarSuperFormula, while Formula still receives FormulaSF.
    ''' </summary>
    Private Sub BTNSuperFormula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSuperFormula.Click
        FRMSuperFormula.Formula = TrampaVistaPrevia.FormulaSF

        Dim FormulaCargar As String = TrampaVistaPrevia.Formula

        If FormulaCargar.Contains("*") Then FormulaCargar = ""
        FRMSuperFormula.CargarSuperFormula(FormulaCargar)

        MainFormInstance.SubmenuVerEditorSuperFormula_Click(MainFormInstance.SubmenuVerEditorSuperFormula, Nothing)
    End Sub

    ''' <summary>
    ''' Toggles between a shape list and a superformula list for the distance coloring. If "view
    ''' current coloring" is on but there is no usable canvas, or the configured coloring differs
    ''' from the canvas parameters, it is unchecked.
    ''' </summary>
    Private Sub CHKFormula_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKFormula.CheckedChanged
        If Not TraspasandoEstado AndAlso CHKVerColoracionActual.Checked Then
            If Not MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) OrElse DameColoracionConfigurada() <> MainFormInstance.FRMActivo._Parametros.Coloracion Then
                CHKVerColoracionActual.Checked = False
            End If
        End If

        If CHKFormula.Checked Then
            If Not TraspasandoEstado Then
                ' With no formula selected, the first one is selected. Otherwise the selected text
                ' is translated into DistanciaFormula. This is skipped during a state transfer so
                ' loaded values are not overwritten.
                If LBFormulas.SelectedIndex = -1 Then
                    LBFormulas.SelectedIndex = 0
                Else
                    DistanciaFormula = TraduceCadena(LBFormulas.SelectedItem.ToString)
                End If
            End If
            DistanciaForma = AlgoritmoTrampaOrbital.SUPERFORMULA

            LBFormas.Visible = False
            LBFormulas.Visible = True

            BTNFormula.Visible = True
        Else
            ' The shape path selects the first shape when none is selected, and does so even
            ' during a state transfer. Otherwise it maps the selected name to its shape key.
            If LBFormas.SelectedIndex = -1 Then
                LBFormas.SelectedIndex = 0
            Else
                DistanciaForma = DameClaveTipoTrampaNombre(LBFormas.SelectedItem.ToString)
            End If

            LBFormas.Visible = True
            LBFormulas.Visible = False

            BTNFormula.Visible = False
        End If

        If Not TraspasandoEstado Then DibujaColoracion()
    End Sub

    ''' <summary>
    ''' Like BTNSuperFormula_Click, but takes the formula from the current DistanciaFormula, with
    ''' the same "*" rule.
    ''' </summary>
    Private Sub BTNFormula_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNFormula.Click
        FRMSuperFormula.Formula = Trampa.DameSuperFormula(DistanciaFormula)

        Dim FormulaCargar As String = DistanciaFormula

        If FormulaCargar.Contains("*") Then FormulaCargar = ""
        FRMSuperFormula.CargarSuperFormula(FormulaCargar)

        MainFormInstance.SubmenuVerEditorSuperFormula_Click(MainFormInstance.SubmenuVerEditorSuperFormula, Nothing)
    End Sub

    ''' <summary>
    ''' Expands the list only when its items overflow it: the item count times the first item's
    ''' height is compared with the client height. For example, 20 items of 15 px give 300 px, more
    ''' than 120 px. The list then stretches down to the bottom of BTNAplicarTrampa. The original
    ''' height is restored on leave.
    ''' </summary>
    Private Sub LBTrampas_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBTrampas.MouseHover
        If ExpandirListados Then
            If LBTrampas.Items.Count * LBTrampas.GetItemHeight(0) > LBTrampas.ClientSize.Height Then
                LBTrampas.Height = (BTNAplicarTrampa.Location.Y + BTNAplicarTrampa.Height) - LBTrampas.Location.Y
            End If
        End If
    End Sub

    Private Sub LBSuperFormulas_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBSuperFormulas.MouseHover
        If ExpandirListados Then
            If LBSuperFormulas.Items.Count * LBSuperFormulas.ItemHeight > LBSuperFormulas.ClientSize.Height Then
                LBSuperFormulas.Height = (BTNAplicarTrampa.Location.Y + BTNAplicarTrampa.Height) - LBSuperFormulas.Location.Y
            End If
        End If
    End Sub

    Private Sub LBPatrones_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBPatrones.MouseHover
        If ExpandirListados Then
            If LBPatrones.Items.Count * LBPatrones.ItemHeight > LBPatrones.ClientSize.Height Then
                LBPatrones.Height = (BTNAplicarTrampa.Location.Y + BTNAplicarTrampa.Height) - LBPatrones.Location.Y
            End If
        End If
    End Sub

    ''' <summary>
    ''' The heights at Shown time are the baseline that every restore method returns to. A layout
    ''' change after Shown is not captured.
    ''' </summary>
    Private Sub FRMEdicion_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        AlturaOriginalLBTrampas = LBTrampas.Height
        AlturaOriginalLBSuperFormulas = LBSuperFormulas.Height
        AlturaOriginalLBPatrones = LBPatrones.Height
    End Sub

    ''' <summary>
    ''' Restores the height, then scrolls the selection into view. Indice is item count minus
    ''' visible rows, the largest possible TopIndex. For example, 30 items and 8 visible rows give
    ''' 22. If TopIndex is 5 and item 12 is selected, TopIndex becomes 12. Nothing moves when the
    ''' list already sits at 22 or already starts at the selection.
    ''' </summary>
    Private Sub RestauraAlturaLBTrampas()
        TTLBTrampas.Hide(LBTrampas)
        LBTrampas.Height = AlturaOriginalLBTrampas

        Dim Indice As Integer = LBTrampas.Items.Count - CInt(Int(LBTrampas.ClientSize.Height / LBTrampas.GetItemHeight(0)))
        Dim UltimoItem As Integer = Indice

        If LBTrampas.SelectedIndex > -1 AndAlso LBTrampas.Items.Count > Indice AndAlso LBTrampas.TopIndex <> UltimoItem AndAlso LBTrampas.TopIndex <> LBTrampas.SelectedIndex Then
            LBTrampas.TopIndex = LBTrampas.SelectedIndex
        End If
    End Sub

    Private Sub RestauraAlturaLBSuperFormulas()
        TTLBSuperFormulas.Hide(LBSuperFormulas)
        LBSuperFormulas.Height = AlturaOriginalLBSuperFormulas

        ' Here Indice is the number of visible rows and UltimoItem the last possible TopIndex. For
        ' example, 8 rows and 30 items give 22. The Count > Indice test limits scrolling to lists
        ' that overflow.
        Dim Indice As Integer = CInt(Int(LBSuperFormulas.ClientSize.Height / LBSuperFormulas.ItemHeight))
        Dim UltimoItem As Integer = LBSuperFormulas.Items.Count - Indice

        If LBSuperFormulas.SelectedIndex > -1 AndAlso LBSuperFormulas.Items.Count > Indice AndAlso LBSuperFormulas.TopIndex <> UltimoItem AndAlso LBSuperFormulas.TopIndex <> LBSuperFormulas.SelectedIndex Then
            LBSuperFormulas.TopIndex = LBSuperFormulas.SelectedIndex
        End If
    End Sub

    Private Sub RestauraAlturaLBPatrones()
        TTLBPatrones.Hide(LBPatrones)
        LBPatrones.Height = AlturaOriginalLBPatrones

        Dim Indice As Integer = CInt(Int(LBPatrones.ClientSize.Height / LBPatrones.ItemHeight))
        Dim UltimoItem As Integer = LBPatrones.Items.Count - Indice

        If LBPatrones.SelectedIndex > -1 AndAlso LBPatrones.Items.Count > Indice AndAlso LBPatrones.TopIndex <> UltimoItem AndAlso LBPatrones.TopIndex <> LBPatrones.SelectedIndex Then
            LBPatrones.TopIndex = LBPatrones.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' The test rectangle uses the control's full Bounds width and its client height. The list
    ''' shrinks back only when the pointer is really outside that area, not merely because
    ''' MouseLeave fired.
    ''' </summary>
    Private Sub LBTrampas_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBTrampas.MouseLeave
        Dim Rectangulo As Rectangle = New Rectangle
        Rectangulo.Location = LBTrampas.ClientRectangle.Location
        Rectangulo.Width = LBTrampas.Bounds.Width
        Rectangulo.Height = LBTrampas.ClientRectangle.Size.Height

        If ExpandirListados AndAlso Not Rectangulo.Contains(LBTrampas.PointToClient(Cursor.Position)) Then
            RestauraAlturaLBTrampas()
        End If
    End Sub

    ''' <summary>
    ''' Hovering anywhere on the trap tab page collapses all three expanded lists.
    ''' </summary>
    Private Sub TPTrampa_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles TPTrampa.MouseHover
        If ExpandirListados Then
            RestauraAlturaLBTrampas()
            RestauraAlturaLBPatrones()
            RestauraAlturaLBSuperFormulas()
        End If
    End Sub

    ''' <summary>
    ''' Mouse movement restores the lists as well, because a hover event can be missed while the
    ''' pointer keeps moving.
    ''' </summary>
    Private Sub TPTrampa_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TPTrampa.MouseMove
        If ExpandirListados Then
            RestauraAlturaLBTrampas()
            RestauraAlturaLBPatrones()
            RestauraAlturaLBSuperFormulas()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the form hides the open tooltips and collapses the lists, so nothing stays expanded
    ''' outside the pointer's reach.
    ''' </summary>
    Private Sub FRMEdicion_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave
        TTLBTrampas.Hide(LBFormas)
        TTLBPaletas.Hide(LBPaletas)
        TTAlpha.Hide(HSBOpacidadTrampa)

        If ExpandirListados Then
            RestauraAlturaLBTrampas()
            RestauraAlturaLBPatrones()
            RestauraAlturaLBSuperFormulas()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The base palette selector opens only when the cursor over the preview is not the default one
    ''' and the click lies inside the extended inner rectangle. A wait cursor covers the modal
    ''' dialog's loading.
    ''' </summary>
    Private Sub PBVistaPreviaPaleta_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaPaleta.DoubleClick
        If Not PBVistaPreviaPaleta.Cursor = Cursors.Default AndAlso RectanguloInteriorExtendido.Contains(PBVistaPreviaPaleta.PointToClient(Cursor.Position)) Then
            DLGSelector.TipoElemento = TipoElementosSelector.PALETA_BASE
            Me.Cursor = Cursors.WaitCursor
            DLGSelector.ShowDialog()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' The trap selector is not offered when no trap mode is chosen (RBNinguna), or when the click
    ''' falls outside the preview's inner rectangle.
    ''' </summary>
    Private Sub PBVistaPreviaTrampa_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaTrampa.DoubleClick
        If RectanguloInterior.Contains(PBVistaPreviaTrampa.PointToClient(Cursor.Position)) AndAlso Not RBNinguna.Checked Then
            DLGSelector.TipoElemento = TipoElementosSelector.TRAMPA
            Me.Cursor = Cursors.WaitCursor
            DLGSelector.ShowDialog()
            Me.Cursor = Cursors.Default
        End If

    End Sub

    ''' <summary>
    ''' The trap palette selector follows the same rule, using the strip's own inner rectangle.
    ''' </summary>
    Private Sub PBVistaPreviaTiraColor_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaTiraColor.DoubleClick
        If RectanguloInteriorTira.Contains(PBVistaPreviaTiraColor.PointToClient(Cursor.Position)) AndAlso Not RBNinguna.Checked Then
            DLGSelector.TipoElemento = TipoElementosSelector.PALETA_TRAMPA
            Me.Cursor = Cursors.WaitCursor
            DLGSelector.ShowDialog()
            Me.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Distance mode opens the shape selector only for clicks inside the inner rectangle. Escape
    ''' mode opens the escape selector for any position, but only when shape or superformula escape
    ''' is chosen. A distance-mode click outside the rectangle falls through to the escape test.
    ''' </summary>
    Private Sub PBVistaPreviaColoracion_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVistaPreviaColoracion.DoubleClick
        If RectanguloInterior.Contains(PBVistaPreviaColoracion.PointToClient(Cursor.Position)) AndAlso RBDistancia.Checked Then
            DLGSelector.TipoElemento = TipoElementosSelector.FORMA
            Me.Cursor = Cursors.WaitCursor
            DLGSelector.ShowDialog()
            Me.Cursor = Cursors.Default
        ElseIf RBEscape.Checked Then
            If RBFormaEscape.Checked OrElse RBSuperFormaEscape.Checked Then
                DLGSelector.TipoElemento = TipoElementosSelector.ESCAPE
                Me.Cursor = Cursors.WaitCursor
                DLGSelector.ShowDialog()
                Me.Cursor = Cursors.Default
            End If
        End If
    End Sub

    Private Sub CHKRetrato_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKRetrato.CheckStateChanged
        If Not TraspasandoEstado AndAlso CHKVerColoracionActual.Checked Then CHKVerColoracionActual.CheckState = CheckState.Indeterminate
    End Sub

    ''' <summary>
    ''' Lighting controls are enabled only while lighting is on. The value handlers are called
    ''' directly so their labels are shown or hidden to match.
    ''' </summary>
    Private Sub CHKIluminadoColoracion_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKIluminadoColoracion.CheckStateChanged
        If Not TraspasandoEstado AndAlso CHKVerColoracionActual.Checked Then CHKVerColoracionActual.CheckState = CheckState.Indeterminate

        HSBAnguloLuz.Enabled = CHKIluminadoColoracion.Checked
        HSBAlturaLuz.Enabled = CHKIluminadoColoracion.Checked

        HSBAnguloLuz_ValueChanged(Nothing, Nothing)
        HSBAlturaLuz_ValueChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Smoothing and escape shapes exclude each other, so smoothing disables the shape options.
    ''' Without smoothing, the options are enabled when the active algorithm replaces the bailout,
    ''' or has an escape radius and is not in the 2D Mandelbox family. This path only enables them
    ''' and never disables them.
    ''' </summary>
    Private Sub ActualizaEstadoFormaEscape()
        If CHKSuavizadoColoracion.Checked Then
            DesactivaFormaEscape()
        Else
            Dim BailoutReplace As Boolean = False
            Dim VariablesAlgoritmo As String = Nothing
            Dim ClaveClase As String = Nothing
            Dim FormulaAlgoritmo As String = Nothing
            MainFormInstance.FRMActivo._Parametros.DameDatosAlgoritmo(BailoutReplace, VariablesAlgoritmo, ClaveClase, FormulaAlgoritmo)

            If BailoutReplace OrElse (Consultas.EsAlgoritmoConRadioDeEscape(MainFormInstance.FRMActivo._Parametros.Algoritmo) AndAlso Not Consultas.EsFamiliaMandelbox2D(MainFormInstance.FRMActivo._Parametros.Algoritmo)) Then
                RBFormaEscape.Enabled = True
                RBSuperFormaEscape.Enabled = True
            End If
        End If
    End Sub

    Private Sub CHKColoracionJuliter_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKColoracionJuliter.CheckStateChanged
        If Not TraspasandoEstado AndAlso CHKVerColoracionActual.Checked Then CHKVerColoracionActual.CheckState = CheckState.Indeterminate
    End Sub

    Private Sub CHKDibujarUltimaIteracionSobreTrampa_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHKDibujarUltimaIteracionSobreTrampa.CheckedChanged
        If Not TraspasandoEstado AndAlso CHKVerPaletaActual.Checked Then CHKVerPaletaActual.CheckState = CheckState.Indeterminate
    End Sub

    ''' <summary>
    ''' Values at or below 0 show "0 º". The top reachable value of a scroll bar, Maximum −
    ''' (LargeChange − 1), shows "360 º". For example, Maximum 3609 with LargeChange 10 has its top
    ''' at 3600. Other values show Value / PosicionadorAnguloLuz.
    ''' </summary>
    Private Sub HSBAnguloLuz_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBAnguloLuz.ValueChanged
        If HSBAnguloLuz.Enabled Then
            If Not TraspasandoEstado AndAlso CHKVerColoracionActual.Checked Then CHKVerColoracionActual.CheckState = CheckState.Indeterminate

            If HSBAnguloLuz.Value > 0 And HSBAnguloLuz.Value < HSBAnguloLuz.Maximum - (HSBAnguloLuz.LargeChange - 1) Then
                LBLValorAnguloLuz.Text = FormateaNumero(HSBAnguloLuz.Value / PosicionadorAnguloLuz, PosicionadorAnguloLuz.ToString.Length - 1, False) + " º"
            ElseIf HSBAnguloLuz.Value = HSBAnguloLuz.Maximum - (HSBAnguloLuz.LargeChange - 1) Then
                LBLValorAnguloLuz.Text = "360 º"
            Else
                LBLValorAnguloLuz.Text = "0 º"
            End If
            LBLValorAnguloLuz.Left = HSBAnguloLuz.Left - LBLValorAnguloLuz.Width
        End If

        LBLValorAnguloLuz.Visible = HSBAnguloLuz.Enabled
        LBLAnguloLuz.Enabled = HSBAnguloLuz.Enabled
    End Sub

    ''' <summary>
    ''' Values at or below PosicionadorAlturaLuz show "1", and the top reachable value shows "8".
    ''' Values between them show Value / PosicionadorAlturaLuz. The label is hidden while the slider
    ''' is disabled.
    ''' </summary>
    Private Sub HSBAlturaLuz_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBAlturaLuz.ValueChanged
        If HSBAlturaLuz.Enabled Then
            If Not TraspasandoEstado AndAlso CHKVerColoracionActual.Checked Then CHKVerColoracionActual.CheckState = CheckState.Indeterminate

            If HSBAlturaLuz.Value > PosicionadorAlturaLuz And HSBAlturaLuz.Value < HSBAlturaLuz.Maximum - (HSBAlturaLuz.LargeChange - 1) Then
                LBLValorAlturaLuz.Text = FormateaNumero(HSBAlturaLuz.Value / PosicionadorAlturaLuz, PosicionadorAlturaLuz.ToString.Length - 1, False)
            ElseIf HSBAlturaLuz.Value = HSBAlturaLuz.Maximum - (HSBAlturaLuz.LargeChange - 1) Then
                LBLValorAlturaLuz.Text = "8"
            Else
                LBLValorAlturaLuz.Text = "1"
            End If
            LBLValorAlturaLuz.Left = HSBAlturaLuz.Left - LBLValorAlturaLuz.Width
        End If

        LBLValorAlturaLuz.Visible = HSBAlturaLuz.Enabled
        LBLAlturaLuz.Enabled = HSBAlturaLuz.Enabled
    End Sub

End Class
