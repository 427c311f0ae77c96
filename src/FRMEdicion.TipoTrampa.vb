' Handles the editing form's choice of distance formula, pattern file and orbit trap kind, and
' keeps sliders, value labels, palettes and preview timers in step with that choice. The four trap
' radio handlers each show one list and set the apply button's text. They then select an item in
' that list or call its selection handler directly. The pattern list's handler ends in
' ConfiguraPestañaTrampa, which enables the trap controls for the configured trap type. The slider
' blocks here share one pattern: assign the stored value, or call the ValueChanged handler
' directly under a forced TraspasandoEstado, then start a timer only when no assignment set
' Procesar. TraspasandoEstado and Reseteando are form-wide flags read and written across these
' handlers.
Option Explicit On
Option Strict On
Imports FFExplorer.CComplejo

Partial Friend Class FRMEdicion
	Inherits System.Windows.Forms.Form


    Private Sub LBFormulas_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBFormulas.SelectedIndexChanged
        ' The trap tooltip is anchored to LBFormulas here, so it is hidden before the selection is
        ' acted on.
        TTLBTrampas.Hide(LBFormulas)

        ' A SelectedIndex of -1 means nothing is selected; Nothing is then passed unchanged to
        ' TraduceCadena instead of reading SelectedItem.
        Dim ValorCombobox As String = If(0 <= LBFormulas.SelectedIndex, LBFormulas.SelectedItem.ToString, Nothing)
        DistanciaFormula = TraduceCadena(ValorCombobox)

        ' When the user makes the change, not a state transfer, "view current coloring" is
        ' unticked once the list no longer matches the active canvas's coloring. Otherwise the
        ' checkbox would claim to show canvas settings that the form no longer holds.
        If Not TraspasandoEstado Then
            If CHKVerColoracionActual.Checked Then
                If NombreFormaLienzoEsDiferente() Then
                    CHKVerColoracionActual.Checked = False
                End If
            End If
        End If

        Dim Procesar As Boolean = False


        ' The slider position is the stored distance scaled by PosicionadorColoracion. CInt rounds
        ' half to even, so 0.125 × 100 = 12.5 gives 12, not 13. Procesar records that a real
        ' assignment happened outside a transfer or reset.
        If HSBDistanciaInicial.Enabled Then
            If HSBDistanciaInicial.Value <> CInt(DistanciaInicial * PosicionadorColoracion) Then
                HSBDistanciaInicial.Value = CInt(DistanciaInicial * PosicionadorColoracion)
                Procesar = Not TraspasandoEstado And Not Reseteando
            Else
                ' When the position already matches, assigning it would raise no change. The
                ' handler is called directly so its value label is still refreshed.
                ' TraspasandoEstado is forced True for that call and the caller's value is put
                ' back afterwards.
                Dim auxTraspasandoEstado As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                HSBDistanciaInicial_ValueChanged(Nothing, Nothing)
                TraspasandoEstado = auxTraspasandoEstado
            End If
        Else
            ' A disabled slider shows an empty value label instead of a stale number.
            LBLValorDistanciaInicial.Text = ""
        End If
        If HSBDistanciaRotacion.Enabled Then
            ' Rotation is stored negated and scaled by 100 on the slider, so a stored 0.25 sits at
            ' position -25 and a stored -0.1 at 10.
            If HSBDistanciaRotacion.Value <> CInt(-DistanciaRotacion * 100) Then
                HSBDistanciaRotacion.Value = CInt(-DistanciaRotacion * 100)
                Procesar = Not TraspasandoEstado And Not Reseteando
            Else
                Dim auxTraspasandoEstado As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                HSBDistanciaRotacion_ValueChanged(Nothing, Nothing)
                TraspasandoEstado = auxTraspasandoEstado
            End If
        Else
            LBLValorDistanciaRotacion.Text = ""
        End If

        ' The preview timer starts only when neither slider block set Procesar. That is, both
        ' sliders already matched, were disabled, or were changed during a transfer or reset.
        If Not Procesar Then
            TemporizadorColoracion.Start()
        End If

    End Sub

    ''' <summary>
    ''' Returns True only in two cases, and False otherwise. In the first, the active canvas colours
    ''' by formula distance, the formula box is ticked, and the formula list is empty or names a
    ''' different formula. In the second, the canvas colours by shape distance, the box is clear,
    ''' and the shape list is empty or names a different shape.
    ''' </summary>
    Private Function NombreFormaLienzoEsDiferente() As Boolean
        NombreFormaLienzoEsDiferente = False
        If MainFormInstance.FRMActivo._Parametros.Coloracion = AlgoritmoColoracion.DISTANCIA_FORMULA AndAlso CHKFormula.Checked Then
            ' OrElse short-circuits, so SelectedItem is only read when an item is selected. The
            ' list text is translated before it is compared with the canvas's stored formula.
            If LBFormulas.SelectedIndex = -1 OrElse (0 <= LBFormulas.SelectedIndex AndAlso TraduceCadena(LBFormulas.SelectedItem.ToString) <> MainFormInstance.FRMActivo._Parametros.DistanciaFormula) Then
                Return True
            End If
        End If
        If MainFormInstance.FRMActivo._Parametros.Coloracion = AlgoritmoColoracion.DISTANCIA_FORMA AndAlso Not CHKFormula.Checked Then
            ' Shapes are compared by display name: the canvas's stored shape key is turned into
            ' its name with TipoTrampaNombre and matched against the list text as it stands.
            If LBFormas.SelectedIndex = -1 OrElse (0 <= LBFormas.SelectedIndex AndAlso LBFormas.SelectedItem.ToString <> TipoTrampaNombre(MainFormInstance.FRMActivo._Parametros.DistanciaForma)) Then
                Return True
            End If
        End If
        Return NombreFormaLienzoEsDiferente
    End Function

    ''' <summary>
    ''' Checks the selected pattern file before configuring the trap tab. Entries beginning with "*
    ''' " skip the check. Other entries are rejected if the file is missing or no longer matches its
    ''' recorded hash.
    ''' </summary>
    Private Sub LBPatrones_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LBPatrones.SelectedIndexChanged
        If 0 <= LBPatrones.SelectedIndex Then
            Dim NombreArchivo As String = LBPatrones.SelectedItem.ToString
            If Not NombreArchivo.StartsWith("* ") Then
                Dim ArchivoDePaleta As New System.IO.FileInfo(CarpetaPatronesFF & "\" & NombreArchivo)
                ' The hash is read from the Tag of the FRMArchivo.LVPatrones row at the same index
                ' as this list's selection. Both lists must therefore hold the same patterns in
                ' the same order. A row with no Tag skips the hash test and only needs the file to
                ' exist.
                If Not ArchivoDePaleta.Exists OrElse (Not IsNothing(FRMArchivo.LVPatrones.Items.Item(LBPatrones.SelectedIndex).Tag) AndAlso ObtieneHashDeArchivo(CarpetaPatronesFF & "\" & NombreArchivo, Codificacion.HEX) <> FRMArchivo.LVPatrones.Items.Item(LBPatrones.SelectedIndex).Tag.ToString) Then
                    Dim MensajeQ As String
                    ' Only the first "###" in the resource text is replaced by the file name
                    ' (start 1, count 1).
                    MensajeQ = Replace(Recursos.GetString("General_MensajeQ", CIRecursos), "###", NombreArchivo, 1, 1)
                    Dim MI As New DLGMensajes(TipoDialogo.INFORMACION, MensajeQ, SystemIcons.Exclamation.ToBitmap, Recursos.GetString("General_Atencion", CIRecursos), 5, True)
                    ' After a rejected file, the selection falls back to the first entry and this
                    ' run ends. Any configuring is left to the selection change that this
                    ' assignment raises.
                    LBPatrones.SelectedIndex = 0
                    Exit Sub
                End If
            End If
        End If
        TTLBPatrones.Hide(LBPatrones)
        ' Runs for every accepted selection and for the "* " entries, and re-derives the whole
        ' trap tab from the configured trap type.
        ConfiguraPestañaTrampa()
    End Sub

    ''' <summary>
    ''' Enables the trap controls for the configured trap type and re-syncs their sliders.
    ''' Everything follows HSBTamañoTrampa.Enabled, which is off for NINGUNA; the divisor is also off
    ''' for PATRON, and the palette controls follow the divisor, so patterns get no palette.
    ''' </summary>
    Private Sub ConfiguraPestañaTrampa()
        ' And is not short-circuiting, so NombreTrampaLienzoEsDiferente is evaluated even when the
        ' box is already clear. The box is unticked only when both sides are True.
        If CHKVerTrampaActual.Checked And NombreTrampaLienzoEsDiferente() Then
            CHKVerTrampaActual.Checked = False
        End If

        Dim TipoTrampa As AlgoritmoTrampaOrbital = DameClaveTipoTrampaNombre(DameNombreTrampaConfigurada)
        If TipoTrampa <> AlgoritmoTrampaOrbital.NINGUNA Then
            ' The preview's border colour and cursor signal whether the preview can be dragged. It
            ' is blue with a move cursor for any trap, and red with the default cursor for
            ' NINGUNA.
            PBVistaPreviaTrampa.Cursor = Cursors.NoMove2D
            PBordeVistaPreviaTrampa.BackColor = Color.FromArgb(0, 102, 204)
        Else
            PBVistaPreviaTrampa.Cursor = Cursors.Default
            PBordeVistaPreviaTrampa.BackColor = Color.FromArgb(230, 45, 45)
        End If

        HSBTamañoTrampa.Enabled = TipoTrampa <> AlgoritmoTrampaOrbital.NINGUNA
        LBLTamañoTrampaDec.Enabled = HSBTamañoTrampa.Enabled
        HSBOpacidadTrampa.Enabled = HSBTamañoTrampa.Enabled
        HSBRotacionTrampa.Enabled = HSBTamañoTrampa.Enabled
        HSBDivisorTrampa.Enabled = HSBTamañoTrampa.Enabled AndAlso (Not TipoTrampa = AlgoritmoTrampaOrbital.PATRON)
        LBLValorDesplazamientoTrampa.Enabled = HSBTamañoTrampa.Enabled
        LBLColorExterior.Enabled = HSBTamañoTrampa.Enabled

        LBLTamañoTrampa.Enabled = HSBTamañoTrampa.Enabled
        LBLRotacionTrampa.Enabled = HSBTamañoTrampa.Enabled
        LBLOpacidadTrampa.Enabled = HSBTamañoTrampa.Enabled
        LBLDivisorTrampa.Enabled = HSBDivisorTrampa.Enabled
        LBLValorTamañoTrampa.Enabled = HSBTamañoTrampa.Enabled
        LBLValorRotacionTrampa.Enabled = HSBTamañoTrampa.Enabled
        LBLValorOpacidadTrampa.Enabled = HSBTamañoTrampa.Enabled
        LBLValorDivisorTrampa.Enabled = HSBDivisorTrampa.Enabled

        LBLPaletaTrampa.Enabled = HSBDivisorTrampa.Enabled
        ' Palette choice needs four things: loading has finished, the divisor is enabled (through
        ' the label), and at least one palette is listed. Smoothing and the colour strip follow
        ' this same state.
        CBPaletas.Enabled = Not CargandoElementos AndAlso LBLPaletaTrampa.Enabled AndAlso 0 < CBPaletas.Items.Count
        CHKSuavizadoTrampa.Enabled = CBPaletas.Enabled
        If Not CHKSuavizadoTrampa.Enabled Then
            CHKSuavizadoTrampa.Checked = False
        End If
        PBVistaPreviaTiraColor.Enabled = CBPaletas.Enabled

        CHKActivarColorExterior.Enabled = HSBTamañoTrampa.Enabled
        PColorExterior.Enabled = CHKActivarColorExterior.Enabled AndAlso CHKActivarColorExterior.Checked
        ' The panel takes the dialog's colour only when enabled and its current BackColor is fully
        ' opaque (alpha 255). In every other case it shows the system control colour.
        PColorExterior.BackColor = If(PColorExterior.Enabled AndAlso PColorExterior.BackColor.A = 255, CDColorExterior.Color, SystemColors.Control)

        CHKMultiple.Enabled = HSBTamañoTrampa.Enabled
        ' A multiple-trap tick survives only while the checkbox stays enabled; disabling it also
        ' clears it.
        CHKMultiple.Checked = CHKMultiple.Checked AndAlso CHKMultiple.Enabled

        ConfiguraCHKSepararColores()

        ' The palette shown follows a fixed order. The active canvas's first trap palette comes
        ' first when viewing the current trap, then the form's PaletaTrampa, then the default
        ' entry. Names are translated so they match the list items. When loading or disabled, the
        ' selection is cleared to -1.
        If Not CargandoElementos AndAlso CBPaletas.Enabled Then
            If CHKVerTrampaActual.Checked Then
                CBPaletas.SelectedItem = TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Paleta.Nombre)
            Else
                If Not IsNothing(PaletaTrampa) Then
                    CBPaletas.SelectedItem = TraduceCadena(PaletaTrampa.Nombre)
                Else
                    CBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
                End If
            End If
        Else
            CBPaletas.SelectedIndex = -1
        End If

        Dim Procesar As Boolean = False

        If HSBTamañoTrampa.Enabled Then
            ' The size slider holds the type's radius from DameRadio scaled by PosicionadorRadio,
            ' rounded by CInt. The same assign-or-call-directly pattern as the distance sliders
            ' keeps the label current either way.
            If HSBTamañoTrampa.Value <> CInt(DameRadio(TipoTrampa) * PosicionadorRadio) Then
                HSBTamañoTrampa.Value = CInt(DameRadio(TipoTrampa) * PosicionadorRadio)
                Procesar = Not TraspasandoEstado And Not Reseteando
            Else
                Dim auxTraspasandoEstado As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                HSBTamañoTrampa_ValueChanged(Nothing, Nothing)
                TraspasandoEstado = auxTraspasandoEstado
            End If
        Else
            LBLValorTamañoTrampa.Text = ""
        End If
        If HSBRotacionTrampa.Enabled Then
            ' Trap rotation is stored negated on the slider, like distance rotation, but scaled by
            ' PosicionadorRotacionTrampa.
            If HSBRotacionTrampa.Value <> CInt(-auxRotacionTrampaOrbital * PosicionadorRotacionTrampa) Then
                HSBRotacionTrampa.Value = CInt(-auxRotacionTrampaOrbital * PosicionadorRotacionTrampa)
                Procesar = Not TraspasandoEstado And Not Reseteando
            Else
                Dim auxTraspasandoEstado As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                HSBRotacionTrampa_ValueChanged(Nothing, Nothing)
                TraspasandoEstado = auxTraspasandoEstado
            End If
        Else
            LBLValorRotacionTrampa.Text = ""
        End If
        If HSBOpacidadTrampa.Enabled Then
            ' Opacity maps one to one onto the slider, only rounded to an integer.
            If HSBOpacidadTrampa.Value <> CInt(auxOpacidadTrampaOrbital) Then
                HSBOpacidadTrampa.Value = CInt(auxOpacidadTrampaOrbital)
                Procesar = Not TraspasandoEstado And Not Reseteando
            Else
                Dim auxTraspasandoEstado As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                HSBOpacidadTrampa_ValueChanged(Nothing, Nothing)
                TraspasandoEstado = auxTraspasandoEstado
            End If
        Else
            LBLValorOpacidadTrampa.Text = ""
        End If
        If HSBDivisorTrampa.Enabled Then
            ' The divisor slider holds an index into Divisores360, not the angle itself. As a
            ' worked example, if the array held 1, 2, 3, 4 and the reference angle were 3.0, the
            ' position would be 2. The angle is rounded by CInt before the lookup, so only whole
            ' values listed in the array are found.
            Dim auxPosicion As Integer = Array.IndexOf(Divisores360, CInt(auxAnguloReferenciaTrampaOrbital))
            If HSBDivisorTrampa.Value <> auxPosicion Then
                HSBDivisorTrampa.Value = auxPosicion
                Procesar = Not TraspasandoEstado And Not Reseteando
            Else
                Dim auxTraspasandoEstado As Boolean = TraspasandoEstado
                TraspasandoEstado = True
                HSBDivisorTrampa_ValueChanged(Nothing, Nothing)
                TraspasandoEstado = auxTraspasandoEstado
            End If
        Else
            ' With the divisor off, its caption returns to the fixed "Radial:" text and the value
            ' label is blanked.
            LBLDivisorTrampa.Text = "Radial:"
            LBLValorDivisorTrampa.Text = ""
        End If

        ' A disabled colour strip shows no palette offset.
        If Not PBVistaPreviaTiraColor.Enabled Then
            LBLValorDesplazamientoPaletaTrampa.Text = ""
        End If

        If TipoTrampa <> AlgoritmoTrampaOrbital.NINGUNA Then

            ' The offset is refreshed and the timer restarted only when no slider assignment set
            ' Procesar and ActualizarVistaPreviaTrampa returns True. When viewing the current
            ' trap, the offset is copied from the canvas's first trap with the imaginary part's
            ' sign flipped.
            If Not Procesar AndAlso ActualizarVistaPreviaTrampa() Then
                If CHKVerTrampaActual.Checked Then
                    DesplazamientoXTrampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Real
                    DesplazamientoYTrampa = -MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Desplazamiento.Imaginary
                End If
                ' Stop followed by Start restarts the timer's countdown. While the canvas is
                ' processing, the Stop is skipped, so a timer that is already running keeps its
                ' current countdown.
                If Not MainFormInstance.FRMLienzoProcesandose() Then
                    TemporizadorTrampa.Stop()
                End If
                TemporizadorTrampa.Start()
            End If

        Else
            ' With no trap there is nothing to preview, so the image is cleared.
            PBVistaPreviaTrampa.Image = Nothing
        End If

        LBTrampas.Focus()
    End Sub

    ''' <summary>
    ''' Ticking the box copies the active canvas's last-iteration colouring, colour, palette offset
    ''' and palette selection into the form. Clearing it may re-run the palette handler. All of this
    ''' runs only once the active canvas form has a handle, and with TraspasandoEstado forced True
    ''' until the end.
    ''' </summary>
    Friend Sub CHKVerPaletaActual_CheckStateChanged(sender As Object, e As EventArgs) Handles CHKVerPaletaActual.CheckStateChanged
        PonerBackColorChk(CHKVerPaletaActual)
        If MainFormInstance.FRMActivo.IsHandleCreated Then
            Dim auxTraspasandoEstado As Boolean = TraspasandoEstado
            TraspasandoEstado = True
            If CHKVerPaletaActual.CheckState = CheckState.Checked Then

                ' The canvas's single last-iteration mode is split across three boxes. The three
                ' *_SOBRE_TRAMPA modes tick "over trap". PERSONALIZADA, PALETA and their over-trap
                ' forms tick "colour last iteration". PALETA and PALETA_SOBRE_TRAMPA tick
                ' "palette". PALETA_SOBRE_TRAMPA therefore ticks all three, and
                ' POR_DEFECTO_SOBRE_TRAMPA only the first.
                CHKDibujarUltimaIteracionSobreTrampa.Checked = ((MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PALETA_SOBRE_TRAMPA) OrElse (MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA) OrElse (MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.POR_DEFECTO_SOBRE_TRAMPA))
                CHKColorearUltimaIteracion.Checked = ((MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PERSONALIZADA) OrElse (MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PERSONALIZADA_SOBRE_TRAMPA) OrElse (MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PALETA) OrElse (MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PALETA_SOBRE_TRAMPA))
                CHKUltimaIteracionPaleta.Checked = ((MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PALETA) OrElse (MainFormInstance.FRMActivo._Parametros.ColoracionUltimaIteracion = ModoColoracionUltimaIteracion.PALETA_SOBRE_TRAMPA))

                CDColorUltimaIteracion.Color = MainFormInstance.FRMActivo._Parametros.ColorUltimaIteracion
                PColorUltimaIteracion.BackColor = MainFormInstance.FRMActivo._Parametros.ColorUltimaIteracion

                ' Special algorithms always show "0". Otherwise positive offsets get a "+" prefix
                ' and negative ones keep their own sign, so 3 shows "+3", -3 shows "-3" and 0
                ' shows "0".
                LBLValorDesplazamientoPaleta.Text = If(EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo), "0", If(0 < DesplazamientoPaletaPrincipal, "+", "") & CStr(DesplazamientoPaletaPrincipal))
                If PBVistaPreviaPaleta.IsHandleCreated Then
                    ' The label is right-aligned to the preview's right edge after its text, and
                    ' therefore its width, changes.
                    LBLValorDesplazamientoPaleta.Left = PBVistaPreviaPaleta.Left + PBVistaPreviaPaleta.Width - LBLValorDesplazamientoPaleta.Width
                End If
                If MainFormInstance.FRMActivo.IsHandleCreated AndAlso Not IsNothing(PaletaPrincipal) Then
                    LBLValorNumeroDeColores.Text = PaletaPrincipal.Longitud.ToString
                Else
                    LBLValorNumeroDeColores.Text = "0"
                End If
                If PBVistaPreviaPaleta.IsHandleCreated Then
                    LBLValorNumeroDeColores.Left = PBVistaPreviaPaleta.Left + PBVistaPreviaPaleta.Width - LBLValorNumeroDeColores.Width
                End If

                ' When the canvas's palette is already selected, changing the selection would
                ' raise no event. If the item starts with "*" (InStr is 1-based) or the offset
                ' differs, the offset is copied and the handler is called directly. The jump then
                ' skips reselecting the palette below.
                If LBPaletas.SelectedIndex > -1 AndAlso TraduceCadena(LBPaletas.SelectedItem.ToString) = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre Then
                    If InStr(LBPaletas.SelectedItem.ToString, "*") = 1 OrElse DesplazamientoPaletaPrincipal <> MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Desplazamiento Then
                        DesplazamientoPaletaPrincipal = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Desplazamiento
                        LBPaletas_SelectedIndexChanged(Nothing, Nothing)
                        GoTo FinProceso
                    End If
                End If

                If MainFormInstance.FRMActivo.IsHandleCreated Then
                    'INICIO - DESPLAZAMIENTO PALETA PRINCIPAL ALTERADO
                    DesplazamientoPaletaPrincipal = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Desplazamiento

                    ' Select Case True takes the first group whose name list contains the palette.
                    ' Built-in palettes map to type 0, external ones to 1 and custom ones to 2. A
                    ' name found in none falls back to type 0 with the default entry.
                    Select Case True
                        Case Array.IndexOf(MainFormInstance.PaletasIntegradas, TraduceCadena(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre)) <> -1
                            CBTipoPaletaPrincipal.SelectedIndex = 0
                            LBPaletas.SelectedItem = TraduceCadena(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre)
                        Case Array.IndexOf(MainFormInstance.PaletasExternas, TraduceCadena(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre)) <> -1
                            CBTipoPaletaPrincipal.SelectedIndex = 1
                            LBPaletas.SelectedItem = TraduceCadena(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre)
                        Case Array.IndexOf(MainFormInstance.PaletasPersonalizadas, TraduceCadena(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre)) <> -1
                            CBTipoPaletaPrincipal.SelectedIndex = 2
                            LBPaletas.SelectedItem = TraduceCadena(MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Nombre)
                        Case Else
                            CBTipoPaletaPrincipal.SelectedIndex = 0
                            LBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
                    End Select
                    'FIN - DESPLAZAMIENTO PALETA PRINCIPAL ALTERADO
                End If
FinProceso:

                ' The cursor shows which way the palette can still be dragged. At an offset equal
                ' to the palette's length only PanWest is offered, at minus that length only
                ' PanEast, and between them either way. For a 256-colour palette, offset 256 gives
                ' PanWest.
                If DesplazamientoPaletaPrincipal = MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud Then
                    PBVistaPreviaPaleta.Cursor = Cursors.PanWest
                ElseIf DesplazamientoPaletaPrincipal = -MainFormInstance.FRMActivo._Parametros.PaletaPrincipal.Longitud Then
                    PBVistaPreviaPaleta.Cursor = Cursors.PanEast
                Else
                    PBVistaPreviaPaleta.Cursor = Cursors.NoMoveHoriz
                End If
                LBPaletas.Focus()
            Else
                ' The indeterminate state changes nothing here. A plain clear re-runs the palette
                ' handler only when the colouring palette carries the editor palette name or the
                ' default entry is selected.
                If CHKVerPaletaActual.CheckState <> CheckState.Indeterminate Then
                    If PaletaColoracion.Nombre = Recursos.GetString("General_PaletaEditor", CIGuardar) OrElse (0 <= LBPaletas.SelectedIndex AndAlso LBPaletas.SelectedItem.ToString = Recursos.GetString("General_STRPorDefecto", CIRecursos)) Then
                        LBPaletas_SelectedIndexChanged(Nothing, Nothing)
                    End If
                End If
            End If
            TraspasandoEstado = auxTraspasandoEstado
        End If
    End Sub

    ''' <summary>
    ''' Selecting "none" hides every trap list and its tooltip. It drops the multiple-trap option
    ''' and disposes the preview trap. CheckedChanged also fires when this button loses its check,
    ''' and that is when multiple traps are allowed again.
    ''' </summary>
    Private Sub RBNinguna_CheckedChanged(sender As Object, e As EventArgs) Handles RBNinguna.CheckedChanged
        If RBNinguna.Checked Then
            If Me.IsHandleCreated Then
                TCEdicion_SelectedIndexChanged(Nothing, Nothing)
            End If

            TTLBTrampas.Hide(LBTrampas)
            TTSelectorTrampa.Hide(PBVistaPreviaTrampa)
            TTLBPatrones.Hide(LBPatrones)
            TTLBSuperFormulas.Hide(LBSuperFormulas)

            CBTipoPaletaTrampa.Enabled = False
            CBTipoPaletaTrampa.SelectedIndex = -1

            MBTrampa = Nothing

            LBTrampas.Visible = False
            LBPatrones.Visible = False
            LBSuperFormulas.Visible = False
            BTNSuperFormula.Visible = False

            BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Aplicar", CIRecursos)

            ' Hiding the lists does not change their selection, so each handler is called directly
            ' to bring the tab in line with having no trap.
            LBTrampas_SelectedIndexChanged(Nothing, Nothing)
            LBPatrones_SelectedIndexChanged(Nothing, Nothing)
            LBSuperFormulas_SelectedIndexChanged(Nothing, Nothing)

            ' This comes after the handler calls, so it overrides whatever they set on the
            ' multiple-trap box.
            CHKMultiple.Checked = False
            CHKMultiple.Enabled = False
            BTNAplicarTrampa.Focus()

            If Not IsNothing(TrampaVistaPrevia) Then
                TrampaVistaPrevia.Dispose()
            End If
        Else
            CHKMultiple.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Selecting "pattern" shows only the pattern list and turns off the trap palette type. It then
    ''' makes sure a pattern is selected, so that LBPatrones_SelectedIndexChanged runs and
    ''' configures the tab.
    ''' </summary>
    Private Sub RBPatron_CheckedChanged(sender As Object, e As EventArgs) Handles RBPatron.CheckedChanged
        If RBPatron.Checked Then
            If Me.IsHandleCreated Then
                TCEdicion_SelectedIndexChanged(Nothing, Nothing)
            End If

            TTLBTrampas.Hide(LBTrampas)
            TTLBSuperFormulas.Hide(LBSuperFormulas)

            CBTipoPaletaTrampa.Enabled = False
            CBTipoPaletaTrampa.SelectedIndex = -1

            LBTrampas.Visible = False
            LBSuperFormulas.Visible = False
            BTNSuperFormula.Visible = False
            LBPatrones.Visible = True

            ' In multiple mode the button adds a trap when there is room and no row is selected.
            ' It replaces when a row is selected or the maximum is reached. In single mode it
            ' applies.
            If CHKMultiple.Checked Then
                If FRMTrampa.LVTrampaMultiple.Items.Count < FRMTrampa.NumeroMaximoDeTrampas Then
                    If FRMTrampa.LVTrampaMultiple.SelectedIndices.Count = 0 Then
                        BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Añadir", CIRecursos)
                    Else
                        BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
                    End If
                Else
                    BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
                End If
            Else
                BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Aplicar", CIRecursos)
            End If

            If CHKVerTrampaActual.Checked Then
                Dim chPatron As String = Nothing
                If 0 <= LBPatrones.SelectedIndex Then
                    chPatron = LBPatrones.SelectedItem.ToString
                End If
                ' The raw list text is compared with the canvas's stored pattern, but the list is
                ' searched by the translated name. A translated name that is not listed falls back
                ' to the first entry, or to re-running the handler on the current one.
                If chPatron Is Nothing OrElse chPatron <> MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Patron Then
                    Dim auxPatron As String = TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Patron)
                    If LBPatrones.Items.IndexOf(auxPatron) = -1 Then
                        If LBPatrones.SelectedIndex = -1 Then
                            LBPatrones.SelectedIndex = 0
                        Else
                            LBPatrones_SelectedIndexChanged(Nothing, Nothing)
                        End If
                    Else
                        LBPatrones.SelectedItem = auxPatron
                    End If
                Else
                    ' Selecting an item that is already selected raises no event, so the handler
                    ' is called directly whenever the selection stays the same.
                    LBPatrones_SelectedIndexChanged(Nothing, Nothing)
                End If
            Else
                ' With no selection, choosing index 0 raises the handler. Otherwise the selection
                ' would not change, so the handler is called directly.
                If LBPatrones.SelectedIndex = -1 Then
                    LBPatrones.SelectedIndex = 0
                Else
                    LBPatrones_SelectedIndexChanged(Nothing, Nothing)
                End If
            End If
            LBPatrones.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Selecting "simple" shows the trap type list. It enables the trap palette type only when the
    ''' main palette type is enabled and loading has finished. Outside a state transfer it defaults
    ''' that type to its first entry.
    ''' </summary>
    Private Sub RBSimple_CheckedChanged(sender As Object, e As EventArgs) Handles RBSimple.CheckedChanged
        If RBSimple.Checked Then
            If Me.IsHandleCreated Then
                TCEdicion_SelectedIndexChanged(Nothing, Nothing)
            End If

            TTLBPatrones.Hide(LBPatrones)
            TTLBSuperFormulas.Hide(LBSuperFormulas)

            If CBTipoPaletaPrincipal.Enabled Then
                CBTipoPaletaTrampa.Enabled = Not CargandoElementos
                If Not TraspasandoEstado AndAlso CBTipoPaletaTrampa.SelectedIndex = -1 Then
                    CBTipoPaletaTrampa.SelectedIndex = 0
                End If
            End If
            LBTrampas.Visible = True
            LBSuperFormulas.Visible = False
            BTNSuperFormula.Visible = False
            LBPatrones.Visible = False

            If CHKMultiple.Checked Then
                If FRMTrampa.LVTrampaMultiple.Items.Count < FRMTrampa.NumeroMaximoDeTrampas Then
                    If FRMTrampa.LVTrampaMultiple.SelectedIndices.Count = 0 Then
                        BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Añadir", CIRecursos)
                    Else
                        BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
                    End If
                Else
                    BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
                End If
            Else
                BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Aplicar", CIRecursos)
            End If

            If CHKVerTrampaActual.Checked Then
                Dim chTipoTrampa As String = Nothing
                If 0 <= LBTrampas.SelectedIndex Then
                    chTipoTrampa = LBTrampas.SelectedItem.ToString
                End If
                ' The canvas's first trap type is compared by display name, and the same names are
                ' used to search the list.
                Dim auxTipoTrampa As String = TipoTrampaNombre(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo)
                If chTipoTrampa Is Nothing OrElse chTipoTrampa <> auxTipoTrampa Then
                    If LBTrampas.Items.IndexOf(auxTipoTrampa) = -1 Then
                        If LBTrampas.SelectedIndex = -1 Then
                            LBTrampas.SelectedIndex = 0
                        Else
                            LBTrampas_SelectedIndexChanged(Nothing, Nothing)
                        End If
                    Else
                        LBTrampas.SelectedItem = auxTipoTrampa
                    End If
                Else
                    LBTrampas_SelectedIndexChanged(Nothing, Nothing)
                End If
            Else
                If LBTrampas.SelectedIndex = -1 Then
                    LBTrampas.SelectedIndex = 0
                Else
                    LBTrampas_SelectedIndexChanged(Nothing, Nothing)
                End If
            End If
            LBTrampas.Focus()
        End If
    End Sub
    ''' <summary>
    ''' Selecting "superformula" shows the superformula list and its button, with the same palette
    ''' type rules as "simple". It then matches the canvas's translated formula or re-runs the list
    ''' handler, following the same steps as the other trap kinds.
    ''' </summary>
    Private Sub RBSuperFormula_CheckedChanged(sender As Object, e As EventArgs) Handles RBSuperFormula.CheckedChanged
        If RBSuperFormula.Checked Then
            If Me.IsHandleCreated Then
                TCEdicion_SelectedIndexChanged(Nothing, Nothing)
            End If

            TTLBTrampas.Hide(LBTrampas)
            TTLBPatrones.Hide(LBPatrones)

            If CBTipoPaletaPrincipal.Enabled Then
                CBTipoPaletaTrampa.Enabled = Not CargandoElementos
                If Not TraspasandoEstado AndAlso CBTipoPaletaTrampa.SelectedIndex = -1 Then
                    CBTipoPaletaTrampa.SelectedIndex = 0
                End If
            End If
            LBTrampas.Visible = False
            LBSuperFormulas.Visible = True
            BTNSuperFormula.Visible = True
            LBPatrones.Visible = False

            If CHKMultiple.Checked Then
                If FRMTrampa.LVTrampaMultiple.Items.Count < FRMTrampa.NumeroMaximoDeTrampas Then
                    If FRMTrampa.LVTrampaMultiple.SelectedIndices.Count = 0 Then
                        BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Añadir", CIRecursos)
                    Else
                        BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
                    End If
                Else
                    BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
                End If
            Else
                BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Aplicar", CIRecursos)
            End If

            If CHKVerTrampaActual.Checked Then
                Dim chSuperFormula As String = Nothing
                If 0 <= LBSuperFormulas.SelectedIndex Then
                    chSuperFormula = LBSuperFormulas.SelectedItem.ToString
                End If
                Dim auxSuperFormula As String = TraduceCadena(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Formula)
                If chSuperFormula Is Nothing OrElse chSuperFormula <> auxSuperFormula Then
                    If LBSuperFormulas.Items.IndexOf(auxSuperFormula) = -1 Then
                        If LBSuperFormulas.SelectedIndex = -1 Then
                            LBSuperFormulas.SelectedIndex = 0
                        Else
                            LBSuperFormulas_SelectedIndexChanged(Nothing, Nothing)
                        End If
                    Else
                        LBSuperFormulas.SelectedItem = auxSuperFormula
                    End If
                Else
                    LBSuperFormulas_SelectedIndexChanged(Nothing, Nothing)
                End If
            Else
                If LBSuperFormulas.SelectedIndex = -1 Then
                    LBSuperFormulas.SelectedIndex = 0
                Else
                    LBSuperFormulas_SelectedIndexChanged(Nothing, Nothing)
                End If
            End If
            LBSuperFormulas.Focus()
        End If
    End Sub
End Class
