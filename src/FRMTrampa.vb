''' <summary>
''' Edits a working list of orbital traps, TrampasGestor, which can be applied as one group to the
''' active fractal canvas. When CHKVerTrampaActual is checked, the list is cloned from the canvas's
''' TrampaOrbital. After that it is changed here: reordered, deleted, scaled, faded, rotated or
''' dragged. Each change restarts the one-shot timers, so MuestraInformacionTrampas rebuilds the
''' list view and DibujaTrampaOrbital re-renders the preview once after a burst of edits.
''' InicializaValoresDeTrampaMultiple keeps the group's bounding-box center and half-extents in
''' shared fields, which scaling, rotation and dragging use as pivot and limits. The
''' TraspasandoEstado flag makes the slider handlers update labels without touching traps, and
''' BTNAplicar copies clones of the list back to the canvas and redraws it.
''' </summary>
Friend Class FRMTrampa

    'Ejes del formulario
    Private Const MargenVisor As Integer = 16

    'Parámetros gestión del área de interés
    Private RectanguloSueriorIzquierdo As Rectangle
    ''' <summary>
    ''' Edge bands of the preview are MargenVisor pixels thick and are built in the Load handler.
    ''' Hovering a band shows a pan cursor, and pressing it nudges the whole group once, then
    ''' repeatedly on TemporizadorMovimientoClick. Pressing inside RectanguloInterior starts a free
    ''' drag instead. Corner rectangles are tested before side rectangles, so a corner press moves
    ''' along both axes.
    ''' </summary>
    Private RectanguloSuerior As Rectangle
    Private RectanguloSueriorDerecho As Rectangle
    Private RectanguloDerecho As Rectangle
    Private RectanguloInferiorDerecho As Rectangle
    Private RectanguloInferior As Rectangle
    Private RectanguloInferiorIzquierdo As Rectangle
    Private RectanguloIzquierdo As Rectangle
    Private RectanguloInterior As Rectangle
    ''' <summary>
    ''' Direction flags are set by MouseDown on an edge band and read by AplicaMovimientoClick on
    ''' every repeat tick. A corner sets one vertical and one horizontal flag. The real MouseUp
    ''' clears all four.
    ''' </summary>
    Private MovimientoArriba As Boolean = False
    Private MovimientoAbajo As Boolean = False
    Private MovimientoIzquierda As Boolean = False
    Private MovimientoDerecha As Boolean = False

    'Controles para el temporizador de movimientos
    Private MovimientoClick As Boolean = False

    'Desplazamientos pendientes de aplicar al cursor
    Private DesplazamientoPendiente As Point = Nothing
    ''' <summary>
    ''' Buffers for drags that go past the screen edge. When the cursor reaches a screen edge,
    ''' MouseMove adds the drag so far to DesplazamientoPendiente and jumps the cursor to
    ''' PosicionCursor on the opposite side. The TocadoBorde flags stop that jump once the group is
    ''' already clamped in that direction. MouseUp resets all of them.
    ''' </summary>
    Private AplicarDesplazamientoPendiente As Boolean = False
    Private TocadoBordeDerecho As Boolean = False
    Private TocadoBordeIzquierdo As Boolean = False
    Private TocadoBordeSuperior As Boolean = False
    Private TocadoBordeInferior As Boolean = False
    Private PosicionCursor As Point = Nothing

    'Propiedades Trampa
    Friend TrampasGestor() As Trampa = {}
    ''' <summary>
    ''' Upper limit on the number of rows. When the list holds exactly this many and nothing is
    ''' selected, the first row is selected, and the editor button is labelled Replace instead of
    ''' Add.
    ''' </summary>
    Friend NumeroMaximoDeTrampas As Byte = 24
    'Preview
    Private MapaDeBitsTrampaMultiple As Bitmap
    ''' <summary>
    ''' MapaDeBitsTrampaMultiple holds the last rendered preview. The Copia bitmap and its Graphics
    ''' are a scratch surface for hover highlights and the drag overlay. Putting the original bitmap
    ''' back into the picture box restores a clean view.
    ''' </summary>
    Private MapaDeBitsTrampaMultipleCopia As Bitmap
    Private GraficosMapaDeBitsTrampaMultipleCopia As Graphics
    Private InterrumpirSelector As Boolean
    Private LapizAzulDiscontinuoPersonalizado As New Pen(Color.Blue)
    ''' <summary>
    ''' Pixel position where the current drag started (1) and where it is now (2). MouseUp applies a
    ''' move only when these two points differ.
    ''' </summary>
    Private X1T, Y1T, X2T, Y2T As Integer
    ''' <summary>
    ''' Group center filled in by InicializaValoresDeTrampaMultiple, with Y stored as the negated
    ''' imaginary part so it grows downward like screen pixels. The two radius fields are half the
    ''' width and height of the box around the trap offsets, and CentroComun is the same center as a
    ''' complex number. Scaling and rotation use CentroComun as their pivot.
    ''' </summary>
    Private DesplazamientoXTrampaMultiple, DesplazamientoYTrampaMultiple As Double
    Private RadioHorizontalEnPuntosTrampaMultiple As Double
    Private RadioVerticalEnPuntosTrampaMultiple As Double
    Private CentroComun As Numerics.Complex
    ''' <summary>
    ''' Displacement in plane units for the drag in progress. It is computed in MouseMove, clamped
    ''' to the plane, and added to every trap offset on MouseUp, with Y subtracted from the
    ''' imaginary part.
    ''' </summary>
    Private NuevoDesplazamientoXTrampaMultiple As Double
    Private NuevoDesplazamientoYTrampaMultiple As Double
    ''' <summary>
    ''' Set by DibujaTrampaOrbital from the last rendered layer's parameters. The drag overlay
    ''' clears the scratch bitmap with this color before drawing the shifted preview.
    ''' </summary>
    Private ColorExterior As Color
    ''' <summary>
    ''' Overlay bitmap holding the dashed rectangle around the dragged group. It is disposed and
    ''' rebuilt on every drag move.
    ''' </summary>
    Private MBMascara As Bitmap
    'Mensaje explicativo
    Private Mensaje01 As New DLGInformacionEnlace
    'Controles de tamaño
    Private Const PosicionadorRadio As Integer = 1000000
    ''' <summary>
    ''' The size slider stores radius times PosicionadorRadio, so a slider value of 1500000 means
    ''' radius 1.5. The digit count of PosicionadorRadio minus one, which is 6, becomes
    ''' TBDecimal.Maximum and the decimal count of the size label. PosicionadorRotacionTrampa is
    ''' used as the factor 100 that turns opacity 0 to 255 into a percentage.
    ''' </summary>
    Private Const PosicionadorRotacionTrampa As Integer = 100
    ''' <summary>
    ''' Index and value of the trap with the largest radius; the index is -1 when there is none.
    ''' RelacionTamaño is the factor between the new slider radius and that largest radius, and it
    ''' is applied to every trap.
    ''' </summary>
    Private IndiceMayorTamaño As Integer
    Private ValorMayorTamaño As Double
    Private RelacionTamaño As Double
    'Controles de opacidad
    Private IndiceMayorOpacidad, IndiceMenorOpacidad As Integer
    ''' <summary>
    ''' Highest and lowest opacity found by ActualizaDatosOpacidadTrampas, on the 0 to 255 alpha
    ''' scale. RelacionOpacidad is the factor between the slider value and the highest opacity.
    ''' </summary>
    Private ValorMayorOpacidad, ValorMenorOpacidad As Double
    Private RelacionOpacidad As Double
    'Controles de rotación
    Private Const NumeroDecimalesRotacion As Byte = 2
    ''' <summary>
    ''' Degrees added to each trap's rotation on every rotation tick. RotacionIni stores it with the
    ''' opposite sign of the button amount.
    ''' </summary>
    Private RotacionPendienteTrampaOrbital As Double
    'Alpha tooltip
    Private TTAlpha As New ToolTip


    ''' <summary>
    ''' While the form stays open but loses focus, the menu entry shows Indeterminate; the Activated
    ''' handler sets it back to Checked.
    ''' </summary>
    Private Sub FRMTrampaMultiple_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate

        'Gestión menú saliente
        If MainFormInstance.SubmenuVerEditorTrampaMultiple.Checked Then
            MainFormInstance.SubmenuVerEditorTrampaMultiple.CheckState = CheckState.Indeterminate
        End If

    End Sub

    ''' <summary>
    ''' The close is not cancelled. The form is disabled and hidden, and if the edit form is visible
    ''' it is brought to its trap tab with the multiple check cleared and restored from minimized.
    ''' The menu entry is then unchecked.
    ''' </summary>
    Private Sub FRMTrampaMultiple_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Enabled = False
        Hide()

        If FRMEdicion.Visible Then
            FRMEdicion.TCEdicion.SelectedTab = FRMEdicion.TPTrampa
            FRMEdicion.Focus()
            FRMEdicion.CHKMultiple.Focus()
            FRMEdicion.CHKMultiple.Checked = False
            If FRMEdicion.WindowState = FormWindowState.Minimized Then FRMEdicion.WindowState = FormWindowState.Normal
        End If

        MainFormInstance.SubmenuVerEditorTrampaMultiple.Checked = False


    End Sub

    Private Sub FRMTrampaMultiple_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

        MainFormInstance.CompruebaCampoMagnetico({Me}, 35, 35)

    End Sub

    ''' <summary>
    ''' Sets enabled states for a canvas mode. TraspasandoEstado is True for the whole call, so
    ''' slider values changed here only update labels and ratios and never rescale the traps.
    ''' </summary>
    Friend Sub ConfiguraFormulario(ByVal Modo As Enumeraciones.ModoConfiguracionFormularios)

        'Análisis formulario
        TraspasandoEstado = True
        ' Indeterminate marks local edits made after loading the canvas traps; the slider, drag
        ' and rotation code set it. Putting it back to Checked means the handler calls below
        ' compare TrampasGestor with the active canvas again and reload the canvas traps when they
        ' differ.
        If CHKVerTrampaActual.CheckState = CheckState.Indeterminate Then
            CHKVerTrampaActual.CheckState = CheckState.Checked
        End If

        'Análisis modo de configuración
        Select Case Modo

            ' Canvas idle: everything is enabled, and applying is allowed when the canvas can take
            ' traps now.
            Case Is = Enumeraciones.ModoConfiguracionFormularios.ACTUALIZADO

                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then 'El formulario activo existe

                    ' Algoritmo monocapa: activamos los controles
                    CHKVerTrampaActual_CheckStateChanged(Nothing, Nothing)
                    LVTrampaMultiple.Enabled = True
                    ' Apply is allowed only when the canvas exists, is not calculating or
                    ' processing, and its algorithm is neither special nor in the Mandelbox 2D
                    ' family. It also needs rows, or a trap on the canvas, so that applying an
                    ' empty list can remove that trap.
                    BTNAplicar.Enabled = (MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) _
                        AndAlso Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso Not MainFormInstance.FRMLienzoProcesandose _
                        AndAlso Not EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo)) _
                        And Not EsFamiliaMandelbox2D(MainFormInstance.FRMActivo._Parametros.Algoritmo) _
                        AndAlso (LVTrampaMultiple.Items.Count <> 0 _
                                 OrElse MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> Enumeraciones.TipoTrampa.SIN_TRAMPA)
                    CHKVerTrampaActual.Enabled = True
                    PonerBackColorChk()
                    TBDecimal.Enabled = True
                    LBLDecimal.Enabled = True

                Else

                    ' Without a usable canvas, this re-enters with DESHABILITADO. That nested call
                    ' resets TraspasandoEstado to False at its end, and the outer call then
                    ' finishes the same way.
                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)

                End If

            ' During calculation or processing the list stays usable but apply is switched off,
            ' because the canvas cannot take new traps yet.
            Case Enumeraciones.ModoConfiguracionFormularios.CALCULANDO, Enumeraciones.ModoConfiguracionFormularios.PROCESANDO

                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then

                    ' Algoritmo monocapa: activamos los controles
                    CHKVerTrampaActual_CheckStateChanged(Nothing, Nothing)
                    CHKVerTrampaActual.Enabled = True
                    PonerBackColorChk()
                    TBDecimal.Enabled = True
                    LBLDecimal.Enabled = True
                    BTNAplicar.Enabled = False

                Else

                    ConfiguraFormulario(Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO)

                End If

            ' Disabling unchecks the view box but keeps TrampasGestor. The size, rotation and
            ' opacity controls are reset only when the working list is already empty.
            Case Is = Enumeraciones.ModoConfiguracionFormularios.DESHABILITADO

                ' Algoritmo monocapa: desactivamos los controles
                CHKVerTrampaActual_CheckStateChanged(Nothing, Nothing)
                BTNAplicar.Enabled = False
                CHKVerTrampaActual.Enabled = False
                CHKVerTrampaActual.Checked = False
                CHKVerTrampaActual.BackColor = Color.Transparent
                ' With traps still in the list, their controls and preview stay as they are, so
                ' editing can resume when a canvas becomes available.
                If TrampasGestor.Length = 0 Then

                    'Control de desplazamiento
                    LBLValorDesplazamientoXTrampaMultiple.Enabled = False
                    LBLValorDesplazamientoYTrampaMultiple.Enabled = False
                    LBLValorDesplazamientoXTrampaMultiple.Text = "..."
                    LBLValorDesplazamientoYTrampaMultiple.Text = "..."
                    'Control de tamaño
                    PBVistaPreviaTrampaMultiple.BackgroundImage = My.Resources.Transparencia
                    PBVistaPreviaTrampaMultiple.Image = Nothing
                    HSBTamañoTrampa.Enabled = False
                    LBLTamañoTrampa.Enabled = False
                    LBLValorTamañoTrampa.Enabled = False
                    IndiceMayorTamaño = -1
                    ' The slider is disabled at this point, so its ValueChanged handler only
                    ' blanks the label, and resetting to radius 1 changes no trap.
                    HSBTamañoTrampa.Value = PosicionadorRadio
                    'Control de rotación
                    BTNRotarMasUno.Enabled = False
                    BTNRotarMenosUno.Enabled = False
                    BTNRotarMasDiez.Enabled = False
                    BTNRotarMenosDiez.Enabled = False
                    LBLRotacionTrampa.Enabled = False
                    LBLIncrementoRotacion.Enabled = False
                    LBLIncrementoRotacion.Text = Nothing
                    'Control de opacidad
                    HSBOpacidadTrampa.Enabled = False
                    LBLOpacidadTrampa.Enabled = False
                    LBLValorOpacidadTrampa.Enabled = False
                    IndiceMayorOpacidad = -1
                    IndiceMenorOpacidad = -1
                    HSBOpacidadTrampa.Value = HSBOpacidadTrampa.Minimum

                End If

        End Select

        'Estado BTNAplicar
        Icon = If(BTNAplicar.Enabled, My.Resources.CuadradoSi, My.Resources.CuadradoNo)

        'Fin análisis formulario
        TraspasandoEstado = False

    End Sub

    ''' <summary>
    ''' Builds the trap set to send to the canvas. Rows present: every working trap is cloned and
    ''' the type is MULTIPLE. No rows: a single default trap with SIN_TRAMPA. The canvas's
    ''' TrampaOrbital is replaced only when the traps or the type differ. The fractal is redrawn
    ''' when something changed or the canvas reports an interruption, and the list is then refreshed
    ''' from the canvas copy.
    ''' </summary>
    Private Sub BTNAplicar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNAplicar.Click

        'Recuperamos las trampas
        Dim TrampasDestino() As Trampa = {}
        Dim Tipo As Enumeraciones.TipoTrampa
        ' The decision uses the row count, while the clones come from the whole TrampasGestor
        ' array.
        If LVTrampaMultiple.Items.Count <> 0 Then
            For Each T As Trampa In TrampasGestor
                ' Grows the array by one slot per trap: length n becomes n + 1, and the clone goes
                ' into the new last slot.
                ReDim Preserve TrampasDestino(TrampasDestino.Length)
                TrampasDestino(TrampasDestino.Length - 1) = T.ClonaTrampa
            Next
            Tipo = Enumeraciones.TipoTrampa.MULTIPLE
        Else
            TrampasDestino = {New Trampa}
            Tipo = Enumeraciones.TipoTrampa.SIN_TRAMPA
        End If

        ' Records whether the canvas received a new TrampaOrbital. The previous one is disposed
        ' first, and the new one takes over the clones.
        Dim CambiosEstructura As Boolean = False

        'Asignamos las trampas
        If Not Trampa.Equals(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas, TrampasDestino) _
            OrElse MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> Tipo Then

            ' Eliminamos la asignación anterior
            If Not IsNothing(MainFormInstance.FRMActivo._Parametros.TrampaOrbital) Then _
                MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Dispose()

            ' Creamos la nueva asignación
            MainFormInstance.FRMActivo._Parametros.TrampaOrbital = New TrampaOrbital(TrampasDestino, Tipo)

            ' Cambios estructura
            CambiosEstructura = True

        Else

            'Gestión memoria no aplicada
            For CadaTrampa As Integer = 0 To TrampasDestino.Length - 1
                ' When nothing changed, the clones were never handed to the canvas, so they are
                ' disposed here.
                If Not IsNothing(TrampasDestino(CadaTrampa)) Then TrampasDestino(CadaTrampa).Dispose()
            Next

        End If

        'Cálculo fractal
        If MainFormInstance.FRMActivo.Interrupcion <> 0 OrElse CambiosEstructura Then

            'Fijamos la iteración de interrupción del cálculo
            MainFormInstance.FRMActivo.DibujaFractal(False, True, True, False)

            'Guardamos el foco
            Dim IndiceFoco As Integer = If(LVTrampaMultiple.SelectedIndices.Count > 0, LVTrampaMultiple.SelectedIndices(0), -1)
            'Aplicamos la traza
            MuestraInformacionTrampas(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas)
            ' MuestraInformacionTrampas rebuilt the rows from the canvas traps and cleared the
            ' selection. The index saved before the rebuild is selected again if it still exists.
            If IndiceFoco >= 0 AndAlso IndiceFoco <= LVTrampaMultiple.Items.Count - 1 Then LVTrampaMultiple.Items(IndiceFoco).Selected = True

            'Gestión menú submenú
            If LVTrampaMultiple.SelectedIndices.Count = 0 Then
                ' With the editor in multiple mode, its apply button reads Add when no row is
                ' selected and Replace when one is.
                If FRMEdicion.CHKMultiple.Checked Then FRMEdicion.BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Añadir", CIRecursos)
            Else
                If FRMEdicion.CHKMultiple.Checked Then FRMEdicion.BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Moves the selected trap one place up by building a new array with the selected trap and the
    ''' one above swapped. Example: selecting row 2 of four gives the order 0, 2, 1, 3. The list and
    ''' preview are refreshed, and the moved item is selected again.
    ''' </summary>
    Private Sub BTNSubir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSubir.Click

        Dim TrampasDestino() As Trampa = {}
        ' SelectedIndexChanged enables this button only when a row is selected and it is not the
        ' first one.
        Dim IndiceSeleccionado As Integer = LVTrampaMultiple.SelectedIndices(0)

        'Gestión criterios de mover hacia arriba o hacia abajo
        If IndiceSeleccionado <> 0 Then CHKVerTrampaActual.Checked = False

        ' Unchecking the view box above means later handler calls no longer reload the canvas
        ' traps over the reordered list.
        If IndiceSeleccionado > 0 Then

            'Construimos el array de trampas
            For CadenaDato As Byte = 0 To LVTrampaMultiple.Items.Count - 1

                'Aumentamos el tamaño del array
                ReDim Preserve TrampasDestino(TrampasDestino.Length)

                'Reposicionamos las dos trampas para provocar el subir
                If CadenaDato < IndiceSeleccionado - 1 Then
                    ' Slots before the pair keep their trap; the pair's two slots receive each
                    ' other's trap.
                    TrampasDestino(TrampasDestino.Length - 1) = TrampasGestor(CadenaDato)
                ElseIf CadenaDato = IndiceSeleccionado - 1 Then
                    TrampasDestino(TrampasDestino.Length - 1) = TrampasGestor(IndiceSeleccionado)
                ElseIf CadenaDato = IndiceSeleccionado Then
                    TrampasDestino(TrampasDestino.Length - 1) = TrampasGestor(IndiceSeleccionado - 1)
                Else
                    TrampasDestino(TrampasDestino.Length - 1) = TrampasGestor(CadenaDato)
                End If

            Next

            'Asignamos la nueva colección de trampas
            TrampasGestor = TrampasDestino

            'Actualizamos la posición de la paleta para el nuevo array de distribución de la del gestor
            ActualizaPosicionTrampasGestor()

            'Desencadenamos el proceso principal
            TemporizadorTrampa.Stop()
            ' Stop then Start restarts the interval, so the preview renders once after the last of
            ' several quick changes.
            TemporizadorTrampa.Start()

            'Actualizamos el ListView
            TemporizadorMuestraInformacion.Stop()
            TemporizadorMuestraInformacion.Start()
            ' Pumps messages until the list timer's tick has rebuilt the rows and stopped itself.
            ' Without this wait, the item selected next would be taken from the old rows.
            While TemporizadorMuestraInformacion.Enabled
                Application.DoEvents()
            End While

            'Seleccionamos el ítem
            LVTrampaMultiple.Items(IndiceSeleccionado - 1).Selected = True
            ' Scrolls the list so the moved item, now one place higher, is visible.
            LVTrampaMultiple.EnsureVisible(IndiceSeleccionado - 1)

        End If

    End Sub

    ''' <summary>
    ''' Mirror of BTNSubir: swaps the selected trap with the one below. Example: selecting row 1 of
    ''' four gives the order 0, 2, 1, 3. This handler runs only when a row other than the last is
    ''' selected.
    ''' </summary>
    Private Sub BTNBajar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNBajar.Click

        Dim TrampasDestino() As Trampa = {}
        Dim IndiceSeleccionado As Integer = LVTrampaMultiple.SelectedIndices(0)

        'Gestión criterios de mover hacia arriba o hacia abajo
        If IndiceSeleccionado <> LVTrampaMultiple.Items.Count - 1 Then CHKVerTrampaActual.Checked = False

        ' Nothing happens for the last row; the bound uses the list count.
        If IndiceSeleccionado < LVTrampaMultiple.Items.Count - 1 Then

            'Construimos el array de trampas
            For CadenaDato As Byte = 0 To LVTrampaMultiple.Items.Count - 1

                'Aumentamos el tamaño del array
                ReDim Preserve TrampasDestino(TrampasDestino.Length)

                'Reposicionamos las dos trampas para provocar el bajar
                If CadenaDato < IndiceSeleccionado Then
                    TrampasDestino(TrampasDestino.Length - 1) = TrampasGestor(CadenaDato)
                ElseIf CadenaDato = IndiceSeleccionado Then
                    TrampasDestino(TrampasDestino.Length - 1) = TrampasGestor(IndiceSeleccionado + 1)
                ElseIf CadenaDato = IndiceSeleccionado + 1 Then
                    TrampasDestino(TrampasDestino.Length - 1) = TrampasGestor(IndiceSeleccionado)
                Else
                    TrampasDestino(TrampasDestino.Length - 1) = TrampasGestor(CadenaDato)
                End If

            Next

            'Asignamos la nueva colección de trampas
            TrampasGestor = TrampasDestino

            'Actualizamos la posición de la paleta para el nuevo array de distribución de la del gestor
            ActualizaPosicionTrampasGestor()

            'Desencadenamos el proceso principal
            TemporizadorTrampa.Stop()
            TemporizadorTrampa.Start()

            'Actualizamos el ListView
            TemporizadorMuestraInformacion.Stop()
            TemporizadorMuestraInformacion.Start()
            While TemporizadorMuestraInformacion.Enabled
                Application.DoEvents()
            End While

            'Seleccionamos el ítem
            LVTrampaMultiple.Items(IndiceSeleccionado + 1).Selected = True
            LVTrampaMultiple.EnsureVisible(IndiceSeleccionado + 1)

        End If

    End Sub

    ''' <summary>
    ''' Deletes the selected trap. It is disposed and its slot cleared, the later traps shift one
    ''' place left, and the last slot is cut off. Example: deleting index 1 of [A, B, C, D] gives
    ''' [A, C, D, D] after the copy and [A, C, D] after the resize. The list is then rebuilt, and
    ''' the row at the same index, or the new last row, is selected.
    ''' </summary>
    Private Sub BTNEliminar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNEliminar.Click

        'Recuperamos el índice seleccionado
        Dim IndiceBorrado As Integer = LVTrampaMultiple.SelectedIndices(0)

        'Gestión criterios de borrar trampa actual
        CHKVerTrampaActual.Checked = False

        'Deslizamos el contenido del array
        If Not IsNothing(TrampasGestor(IndiceBorrado)) Then TrampasGestor(IndiceBorrado).Dispose()
        ' Clearing the slot after Dispose means no reference to the freed trap remains when it was
        ' the last slot and no copy overwrites it.
        Array.Clear(TrampasGestor, IndiceBorrado, 1)
        If IndiceBorrado < LVTrampaMultiple.Items.Count - 1 Then
            Array.Copy(TrampasGestor, IndiceBorrado + 1, TrampasGestor, IndiceBorrado, TrampasGestor.Length - 1 - IndiceBorrado)
        End If
        ' An upper bound of Length - 2 leaves Length - 1 elements, which drops the duplicate tail
        ' left by the shift.
        ReDim Preserve TrampasGestor(TrampasGestor.Length - 2)

        'Actualizamos la posición de la paleta para el nuevo array de distribución de la del gestor
        ActualizaPosicionTrampasGestor()

        'Desencadenamos el proceso principal
        TemporizadorTrampa.Stop()
        TemporizadorTrampa.Start()

        'Actualizamos el ListView
        TemporizadorMuestraInformacion.Stop()
        TemporizadorMuestraInformacion.Start()
        While TemporizadorMuestraInformacion.Enabled
            Application.DoEvents()
        End While

        'Asignamos el ítem sustituto hasta que la información se refresque y
        '  seleccionamos el ítem
        If IndiceBorrado > LVTrampaMultiple.Items.Count - 1 Then IndiceBorrado = LVTrampaMultiple.Items.Count - 1
        ' Keeps the selection on the same position, clamped to the new last row. Example: deleting
        ' index 2 of three rows selects index 1. An empty list disables edit and delete instead.
        If LVTrampaMultiple.Items.Count > 0 AndAlso IndiceBorrado <= LVTrampaMultiple.Items.Count - 1 Then
            LVTrampaMultiple.Items(IndiceBorrado).Selected = True
        Else
            'Control de edición
            BTNEliminar.Enabled = False
            BTNEditar.Enabled = False
        End If

        'Gestión menú submenú
        If FRMEdicion.CHKMultiple.Checked Then
            ' With one row selected, the editor's button offers Replace; otherwise it offers Add.
            FRMEdicion.BTNAplicarTrampa.Text = If(LVTrampaMultiple.SelectedItems.Count > 0,
                                                  Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos),
                                                  Recursos.GetString("FRMEdicion_Añadir", CIRecursos))
        End If


        ' The cursor and border color signal whether the preview can be dragged. With rows it
        ' shows NoMove2D with a blue border; empty, it shows the default cursor with a red border.
        ' MouseEnter and MouseMove test for NoMove2D before reacting.
        If LVTrampaMultiple.Items.Count > 0 Then
            PBVistaPreviaTrampaMultiple.Cursor = Cursors.NoMove2D
            PBordeVistaPreviaTrampaMultiple.BackColor = Color.FromArgb(0, 102, 204)
        Else
            PBVistaPreviaTrampaMultiple.Cursor = Cursors.Default
            PBordeVistaPreviaTrampaMultiple.BackColor = Color.FromArgb(230, 45, 45)
            BTNAplicar.Enabled = False

            'Control de desplazamiento
            LBLValorDesplazamientoXTrampaMultiple.Text = "..."
            LBLValorDesplazamientoYTrampaMultiple.Text = "..."
            LBLValorDesplazamientoXTrampaMultiple.Enabled = False
            LBLValorDesplazamientoYTrampaMultiple.Enabled = False
            'Control de tamaño
            LBLTamañoTrampa.Enabled = False
            LBLValorTamañoTrampa.Text = Nothing
            HSBTamañoTrampa.Enabled = False
            'Control de rotación
            LBLRotacionTrampa.Enabled = False
            LBLIncrementoRotacion.Text = Nothing
            BTNRotarMenosDiez.Enabled = False
            BTNRotarMenosUno.Enabled = False
            BTNRotarMasDiez.Enabled = False
            BTNRotarMasUno.Enabled = False
            'Control de opacidad
            LBLOpacidadTrampa.Enabled = False
            LBLValorOpacidadTrampa.Text = Nothing
            HSBOpacidadTrampa.Enabled = False


        End If

    End Sub

    ''' <summary>
    ''' Rebuilds each trap's palette with the same name, colors, offset and editor matrix, but with
    ''' the trap's current array index as the last argument. This runs after every reorder or
    ''' delete, so each palette carries its trap's new position.
    ''' </summary>
    Friend Sub ActualizaPosicionTrampasGestor()

        If TrampasGestor.Length > 0 Then
            For CameraActual As Byte = 0 To TrampasGestor.Length - 1
                TrampasGestor(CameraActual).Paleta = New PaletaColor.Paleta(TrampasGestor(CameraActual).Paleta.Nombre,
                                                                            TrampasGestor(CameraActual).Paleta.Colores,
                                                                            TrampasGestor(CameraActual).Paleta.Desplazamiento,
                                                                            TrampasGestor(CameraActual).Paleta.MatrizEditor,
                                                                            CameraActual)
            Next
        End If

    End Sub

    ''' <summary>
    ''' Finds the trap with the largest radius. The &gt;= test lets a later equal radius win, so
    ''' radii [0.5, 1.2, 1.2] give index 2 and value 1.2. An empty array leaves index -1 and value
    ''' 0. RelacionTamaño is reset to 1 here.
    ''' </summary>
    Private Sub ActualizaDatosTrampaMayor(ByVal Trampas() As Trampa)

        RelacionTamaño = 1
        ValorMayorTamaño = 0
        IndiceMayorTamaño = -1
        For CadenaDato As Integer = 0 To Trampas.Length - 1
            If Trampas(CadenaDato).Radio >= ValorMayorTamaño Then
                ValorMayorTamaño = Trampas(CadenaDato).Radio
                IndiceMayorTamaño = CadenaDato
            End If
        Next

    End Sub

    ''' <summary>
    ''' Scans opacity from the start values 0 (highest) and 255 (lowest). The lowest is updated only
    ''' in the ElseIf branch, so a trap that sets a new highest is not checked against the lowest.
    ''' Example: [100, 200, 50] gives highest index 1 and lowest index 2.
    ''' </summary>
    Private Sub ActualizaDatosOpacidadTrampas(ByVal Trampas() As Trampa)

        RelacionOpacidad = 1
        ValorMayorOpacidad = 0
        ValorMenorOpacidad = 255
        IndiceMayorOpacidad = -1
        IndiceMenorOpacidad = -1
        ' The indexes are positions in the array passed in, which callers also use to index
        ' TrampasGestor.
        For CadenaDato As Integer = 0 To Trampas.Length - 1
            If Trampas(CadenaDato).Opacidad >= ValorMayorOpacidad Then
                ValorMayorOpacidad = Trampas(CadenaDato).Opacidad
                IndiceMayorOpacidad = CadenaDato
            ElseIf Trampas(CadenaDato).Opacidad < ValorMenorOpacidad Then
                ValorMenorOpacidad = Trampas(CadenaDato).Opacidad
                IndiceMenorOpacidad = CadenaDato
            End If
        Next

    End Sub

    ''' <summary>
    ''' Double-clicking a row does what the edit button does, but only while that button is enabled,
    ''' which means a row is selected.
    ''' </summary>
    Private Sub LVTrampaMultiple_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVTrampaMultiple.DoubleClick

        If BTNEditar.Enabled Then BTNEditar_Click(Nothing, Nothing)

    End Sub

    Private Sub LVTrampaMultiple_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LVTrampaMultiple.MouseLeave

        ' When the list is full and the pointer leaves it with nothing selected, the first row is
        ' selected, so SelectedIndexChanged labels the editor button Replace.
        If LVTrampaMultiple.Items.Count = NumeroMaximoDeTrampas And LVTrampaMultiple.SelectedIndices.Count = 0 Then LVTrampaMultiple.Items.Item(0).Selected = True

    End Sub

    ''' <summary>
    ''' Keeps the buttons, the title and the editor button in step with the selection. Move up is
    ''' enabled except on the first row, and move down except on the last. Edit and delete need any
    ''' selected row.
    ''' </summary>
    Private Sub LVTrampaMultiple_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LVTrampaMultiple.SelectedIndexChanged

        If LVTrampaMultiple.SelectedIndices.Count > 0 Then

            LVTrampaMultiple.Items(LVTrampaMultiple.SelectedIndices(0)).Focused = True

            If Not IsNothing(LVTrampaMultiple.FocusedItem) Then
                If LVTrampaMultiple.Items(LVTrampaMultiple.FocusedItem.Index).Selected Then

                    ' Replaces the ### placeholder in the localized title with the selected row
                    ' index, which counts from 0. With no selection, the placeholder and its dash
                    ' are removed.
                    Text = Replace(Recursos.GetString("FRMTrampaMultiple_Numero", CIRecursos), "###", LVTrampaMultiple.SelectedIndices(0).ToString)

                    BTNEliminar.Enabled = True
                    BTNSubir.Enabled = (LVTrampaMultiple.SelectedIndices(0) > 0)
                    BTNBajar.Enabled = (LVTrampaMultiple.SelectedIndices(0) < LVTrampaMultiple.Items.Count - 1)
                    BTNEditar.Enabled = True

                Else

                    Text = Replace(Recursos.GetString("FRMTrampaMultiple_Numero", CIRecursos), "- ###", "")

                    BTNEliminar.Enabled = False
                    BTNSubir.Enabled = False
                    BTNBajar.Enabled = False
                    BTNEditar.Enabled = False

                End If
            End If

        Else

            Text = Replace(Recursos.GetString("FRMTrampaMultiple_Numero", CIRecursos), "- ###", "")

            BTNEliminar.Enabled = False
            BTNSubir.Enabled = False
            BTNBajar.Enabled = False
            BTNEditar.Enabled = False

        End If

        'Gestión menú submenú
        If FRMEdicion.CHKMultiple.Checked Then
            ' Below the limit, the editor button reads Add without a selection and Replace with
            ' one. At the limit it reads Replace, since no row can be added.
            If LVTrampaMultiple.Items.Count < NumeroMaximoDeTrampas Then
                If LVTrampaMultiple.SelectedIndices.Count = 0 Then
                    FRMEdicion.BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Añadir", CIRecursos)
                Else
                    FRMEdicion.BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
                End If
            Else
                FRMEdicion.BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the rows and their thumbnails from the given array, skipping traps of type NINGUNA.
    ''' It recomputes the largest size and opacity, sets the slider positions and enabled states,
    ''' and restarts the preview timer. Callers pass TrampasGestor or the canvas's own traps.
    ''' Nothing runs before the list view has a window handle.
    ''' </summary>
    Friend Sub MuestraInformacionTrampas(ByVal Trampas() As Trampa)

        ' Without a handle, the list and image list are left as they were and the preview timer is
        ' not restarted.
        If LVTrampaMultiple.IsHandleCreated Then

            'Limpiamos. Windows lanza SelectedIndexChanged al vaciar una lista con una fila seleccionada
            '  y Mono no: sin él, los botones seguirían habilitados sin selección
            Dim HabiaSeleccion As Boolean = LVTrampaMultiple.SelectedIndices.Count > 0
            LVTrampaMultiple.Items.Clear()
            If HabiaSeleccion Then LVTrampaMultiple_SelectedIndexChanged(LVTrampaMultiple, EventArgs.Empty)
            ILMiniaturasTrampas.Images.Clear()
            ' BeginUpdate comes after the clear so the whole refill is painted once, at EndUpdate.
            LVTrampaMultiple.BeginUpdate()

            'Parámetros
            Dim CadenaDatos As Byte = 0
            Dim Trampa As Trampa

            'Repoblamos
            For CadenaDato As Integer = 0 To Trampas.Length - 1

                'Obtenemos una referencia
                Trampa = Trampas(CadenaDato)

                ' NINGUNA traps get no row, so the row counter can lag behind the array index.
                ' Example: [A, NINGUNA, B] gives rows 0 and 1 for A and B.
                If Trampa.Tipo <> Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA Then

                    'Accedemos a la imagen de la trampa
                    Dim MBTrampa As Bitmap = Nothing
                    ' Each trap type reuses the icon of its menu item on the main form as the
                    ' first part of the thumbnail.
                    Select Case Trampa.Tipo

                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.HORIZONTAL
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalHorizontal.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.VERTICAL
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalVertical.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CRUZ
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCruz.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.MINICRUZ
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalMiniCruz.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALA
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalA.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.DIAGONALB
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalDiagonalB.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ASPA
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalAspa.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.MINIASPA
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalMiniAspa.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CORAZON
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCorazon.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CORAZONH
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCorazonA.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDE
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCardioide.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CARDIOIDEH
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCardioideA.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA02H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella02A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA03H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella03A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA04H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella04A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA06H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella06A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA07H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella07A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA08H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella08A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Thick
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Thick.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HThick
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05AThick.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05Slim
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05Slim.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA05HSlim
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella05ASlim.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA09H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella09A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA10H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella10A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA11H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella11A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.ESTRELLA12H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalEstrella12A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CUADRADO
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.HIPERCUBO
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono04A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO075H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo075A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHI
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHI.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULOPHIH
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalRectanguloPHIA.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO050H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo050A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.RECTANGULO025H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalRectangulo025A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CIRCULO
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCirculo.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.TOROIDE
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCirculoA.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO03H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono03A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO05H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono05A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO06H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono06A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO07H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono07A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO08H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono08A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO09H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono09A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO10H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono10A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO11H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono11A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.POLIGONO12H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalPoligono12A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA100H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula100A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA075H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula075A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA050H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula050A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA025H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula025A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.CAPSULA000H
                            MBTrampa = MainFormInstance.SubmenuAplicarTrampaOrbitalCapsula000A.Image
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.PATRON
                            ' Pattern and formula traps take their thumbnail from FRMArchivo's
                            ' image lists, looked up by translated name. When the name is missing,
                            ' a 1×1 bitmap is used, so the drawing below still has an image.
                            Dim Indice As Integer = FRMArchivo.ILMiniaturasPatrones.Images.IndexOfKey(TraduceCadena(Trampa.Patron))
                            MBTrampa = If(Indice > -1,
                                          CType(FRMArchivo.ILMiniaturasPatrones.Images.Item(Indice), Bitmap),
                                          New Bitmap(1, 1))
                            'Renovamos el patrón
                            If Not MainFormInstance.Imagenes.CompararHash(Trampa.PatronMB, Trampa.Patron) Then Trampa.PatronMB = MainFormInstance.Imagenes.RenovarImagen(Trampa.Patron)
                        ' Same lookup for superformula traps, in the superformula thumbnail list.
                        Case Is = Enumeraciones.AlgoritmoTrampaOrbital.SUPERFORMULA
                            Dim Indice As Integer = FRMArchivo.ILMiniaturasSuperFormulas.Images.IndexOfKey(TraduceCadena(Trampa.Formula))
                            MBTrampa = If(Indice > -1,
                                          CType(FRMArchivo.ILMiniaturasSuperFormulas.Images.Item(Indice), Bitmap),
                                          New Bitmap(1, 1))

                    End Select

                    'Accedemos a la miniatura de la paleta
                    Dim MBPaleta As Bitmap = Nothing
                    ' Select Case True takes the first image list that holds the palette name,
                    ' searching built-in, then external, then custom lists. When none holds it,
                    ' MBPaleta stays Nothing and no palette icon can be drawn.
                    Select Case True
                        Case FRMArchivo.ILMiniaturasPaletasIntegradas.Images.IndexOfKey(TraduceCadena(Trampa.Paleta.Nombre)) > -1
                            MBPaleta = New Bitmap(FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Item(TraduceCadena(Trampa.Paleta.Nombre)), New Size(18, 18))
                        Case FRMArchivo.ILMiniaturasPaletasExternas.Images.IndexOfKey(TraduceCadena(Trampa.Paleta.Nombre)) > -1
                            MBPaleta = New Bitmap(FRMArchivo.ILMiniaturasPaletasExternas.Images.Item(TraduceCadena(Trampa.Paleta.Nombre)), New Size(18, 18))
                        Case FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.IndexOfKey(TraduceCadena(Trampa.Paleta.Nombre)) > -1
                            MBPaleta = New Bitmap(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Item(TraduceCadena(Trampa.Paleta.Nombre)), New Size(18, 18))
                    End Select


                    'Creamos la miniatura
                    Dim MBMultiCapa As New Bitmap(ILMiniaturasTrampas.ImageSize.Width, ILMiniaturasTrampas.ImageSize.Height)
                    ' Thumbnail layout on white: the trap icon at 0,0 in 24×24 (patterns smaller
                    ' at 5,5 in 14×14), the exterior color swatch at x 24, the palette at x 43 and
                    ' the coloring-mode icon at x 62. The last three are 14×14 at y 5, and pattern
                    ' traps skip the palette and mode icons.
                    Dim Grafico As Graphics = Graphics.FromImage(MBMultiCapa)
                    Grafico.Clear(Color.White)
                    Grafico.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
                    If Trampa.Tipo <> Enumeraciones.AlgoritmoTrampaOrbital.PATRON Then
                        Grafico.DrawImage(MBTrampa, 0, 0, 24, 24)
                    Else
                        Grafico.DrawImage(MBTrampa, 5, 5, 14, 14)
                    End If
                    ' A fully transparent exterior color shows the transparency checker image. Any
                    ' other exterior color is filled and outlined in black.
                    If Trampa.ColorExterior.A = 0 Then
                        Grafico.DrawImage(My.Resources.Transparencia, 24, 5, 14, 14)
                    Else
                        Using PincelExterior As New SolidBrush(Trampa.ColorExterior)
                            Grafico.FillRectangle(PincelExterior, New Rectangle(24, 5, 14, 14))
                        End Using
                        Grafico.DrawRectangle(Pens.Black, New Rectangle(24, 5, 14, 14))
                    End If
                    If Trampa.Tipo <> Enumeraciones.AlgoritmoTrampaOrbital.PATRON Then
                        Grafico.DrawImage(MBPaleta, 43, 5, 14, 14)
                        ' Full or smooth palette modes show the continuous-colors icon; separated
                        ' colors show the other icon.
                        If Trampa.ModoColoracion = Enumeraciones.ModoColoracionTrampa.PALETACOMPLETA _
                            OrElse Trampa.ModoColoracion = Enumeraciones.ModoColoracionTrampa.PALETASUAVE Then
                            Grafico.DrawImage(My.Resources.ColoresContinuos, 62, 5, 14, 14)
                        Else
                            Grafico.DrawImage(My.Resources.ColoresSeparados, 62, 5, 14, 14)
                        End If
                    End If
                    Grafico.Dispose()
                    ' MBPaleta was created here by resizing a thumbnail to 18×18, so it is
                    ' disposed once drawn.
                    If Not IsNothing(MBPaleta) Then MBPaleta.Dispose()


                    'Parámetros rotación
                    Dim ValorRotacionTexto As String
                    ' The displayed sign is the opposite of the stored one: a stored 15 shows with
                    ' a minus, and -45 shows with a plus. Because RotacionIni stores the negated
                    ' button amount, the shown sign matches the button pressed. Exactly ±360 is
                    ' shown as such, and 0 or anything beyond ±360 shows as 0 º.
                    If Trampa.Rotacion > 0 And Trampa.Rotacion < 360 Then
                        ValorRotacionTexto = "-" & FormateaNumero(Trampa.Rotacion, NumeroDecimalesRotacion, True) & " º"
                    ElseIf Trampa.Rotacion < 0 And Trampa.Rotacion > -360 Then
                        ValorRotacionTexto = "+" & FormateaNumero(Math.Abs(Trampa.Rotacion), NumeroDecimalesRotacion, True) & " º"
                    ElseIf Trampa.Rotacion = 360 Then
                        ValorRotacionTexto = "-360 º"
                    ElseIf Trampa.Rotacion = -360 Then
                        ValorRotacionTexto = "+360 º"
                    Else
                        ValorRotacionTexto = "0 º"
                    End If


                    'Poblamos
                    ILMiniaturasTrampas.Images.Add(CadenaDatos.ToString, MBMultiCapa)
                    ' Both the item key and the image key are the row counter, so each row finds
                    ' the thumbnail added just above. The first column is the palette offset with
                    ' an explicit plus when positive, plus " S" in smooth mode. Example: offset 3,
                    ' smooth, shows +3 S.
                    LVTrampaMultiple.Items.Add(CadenaDatos.ToString, If(Trampa.Paleta.Desplazamiento > 0, "+", "") & Trampa.Paleta.Desplazamiento.ToString & If(Trampa.ModoColoracion = Enumeraciones.ModoColoracionTrampa.PALETASUAVE, " S", ""), CadenaDatos.ToString)
                    LVTrampaMultiple.Items(CadenaDatos).SubItems.Add(TipoTrampaNombre(Trampa.Tipo))
                    LVTrampaMultiple.Items(CadenaDatos).SubItems.Add(FormateaNumero(Trampa.Radio, 6, False))
                    LVTrampaMultiple.Items(CadenaDatos).SubItems.Add(ValorRotacionTexto)
                    ' Opacity is shown as a percentage of 255 and as the raw alpha. Example: 204
                    ' shows 80 percent and Alpha: 204.
                    LVTrampaMultiple.Items(CadenaDatos).SubItems.Add(FormateaNumero(Trampa.Opacidad * 100 / 255, 2, True) & " % - Alpha: " & CInt(Trampa.Opacidad))
                    ' Offsets are shown with the imaginary part as stored. The Y labels above the
                    ' preview show the negated DesplazamientoY, which is the same sign.
                    LVTrampaMultiple.Items(CadenaDatos).SubItems.Add("x:" & FormateaNumero(Trampa.Desplazamiento.Real, 6, False) & ", y:" & FormateaNumero(Trampa.Desplazamiento.Imaginary, 6, False))
                    CadenaDatos += 1

                End If

            Next

            'Actualizamos los valores de tamaño de la trampa con mayor valor
            ActualizaDatosTrampaMayor(Trampas)
            'Actualizamos los valores de opacidad de las trampas
            ActualizaDatosOpacidadTrampas(Trampas)
            'Autoajustamos
            LVTrampaMultiple.AutoResizeColumn(0, If(LVTrampaMultiple.Items.Count > 0,
                                                    ColumnHeaderAutoResizeStyle.ColumnContent,
                                                    ColumnHeaderAutoResizeStyle.HeaderSize))

            ' With rows present, the group labels and all slider controls are enabled. The sliders
            ' are set to the largest radius times one million (1.5 becomes 1500000) and to the
            ' highest opacity, so they read as the group's current size and opacity.
            If LVTrampaMultiple.Items.Count > 0 Then


                'Control de cursor
                PBVistaPreviaTrampaMultiple.Cursor = Cursors.NoMove2D
                PBordeVistaPreviaTrampaMultiple.BackColor = Color.FromArgb(0, 102, 204)

                'Control de desplazamiento
                LBLValorDesplazamientoXTrampaMultiple.Text = "x: " & FormateaNumero(DesplazamientoXTrampaMultiple, 6, False)
                LBLValorDesplazamientoYTrampaMultiple.Text = "y: " & FormateaNumero(-DesplazamientoYTrampaMultiple, 6, False)
                LBLValorDesplazamientoXTrampaMultiple.Enabled = True
                LBLValorDesplazamientoYTrampaMultiple.Enabled = True
                'Control de tamaño
                HSBTamañoTrampa.Enabled = True
                LBLTamañoTrampa.Enabled = True
                LBLValorTamañoTrampa.Enabled = True
                RelacionTamaño = 1
                ' RelacionTamaño was reset to 1 just before. If this assignment raises
                ' ValueChanged, the ratio is computed against this same largest radius.
                HSBTamañoTrampa.Value = ValorMayorTamaño * 1000000
                'Control de rotación
                BTNRotarMasUno.Enabled = True
                BTNRotarMenosUno.Enabled = True
                BTNRotarMasDiez.Enabled = True
                BTNRotarMenosDiez.Enabled = True
                LBLRotacionTrampa.Enabled = True
                LBLIncrementoRotacion.Enabled = True
                ' Rotation step per press is 10^(Maximum - min(Value, 2)) / 1000000 degrees. With
                ' Maximum 6: decimal 0 gives 1, decimal 1 gives 0.1, and decimal 2 or more gives
                ' 0.01. The ±10 buttons multiply it by ten, and RotacionIni uses the same formula.
                LBLIncrementoRotacion.Text = FormateaNumero(Math.Pow(10, CDbl(TBDecimal.Maximum - Math.Min(TBDecimal.Value, 2))) / 1000000, 17, True) & " x"
                ' Right-aligns the increment label against the minus-ten rotate button, since its
                ' width changes with the text.
                LBLIncrementoRotacion.Left = BTNRotarMenosDiez.Left - LBLIncrementoRotacion.Width
                'Control de opacidad
                HSBOpacidadTrampa.Enabled = True
                LBLOpacidadTrampa.Enabled = True
                LBLValorOpacidadTrampa.Enabled = True
                RelacionOpacidad = 1
                ' The opacity slider's Maximum is 262 (see AjustarValoresHSB), so any alpha from 0
                ' to 255 is a valid value here.
                HSBOpacidadTrampa.Value = ValorMayorOpacidad

            Else

                'Control de cursor
                PBVistaPreviaTrampaMultiple.Cursor = Cursors.Default
                ' Without rows the group center and extents are reset.
                ' InicializaValoresDeTrampaMultiple reads TrampasGestor, not the array passed in.
                PBordeVistaPreviaTrampaMultiple.BackColor = Color.FromArgb(230, 45, 45)

                'Reinicialización valores de trampa
                InicializaValoresDeTrampaMultiple()

                'Control de desplazamiento
                LBLValorDesplazamientoXTrampaMultiple.Text = "..."
                LBLValorDesplazamientoYTrampaMultiple.Text = "..."
                LBLValorDesplazamientoXTrampaMultiple.Enabled = False
                LBLValorDesplazamientoYTrampaMultiple.Enabled = False
                'Control de tamaño
                HSBTamañoTrampa.Enabled = False
                LBLTamañoTrampa.Enabled = False
                LBLValorTamañoTrampa.Enabled = False
                IndiceMayorTamaño = -1
                HSBTamañoTrampa.Value = PosicionadorRadio
                'Control de rotación
                BTNRotarMasUno.Enabled = False
                BTNRotarMenosUno.Enabled = False
                BTNRotarMasDiez.Enabled = False
                BTNRotarMenosDiez.Enabled = False
                LBLRotacionTrampa.Enabled = False
                LBLIncrementoRotacion.Enabled = False
                LBLIncrementoRotacion.Text = Nothing
                'Control opacidad
                HSBOpacidadTrampa.Enabled = False
                LBLOpacidadTrampa.Enabled = False
                LBLValorOpacidadTrampa.Enabled = False
                IndiceMayorOpacidad = -1
                IndiceMenorOpacidad = -1
                HSBOpacidadTrampa.Value = HSBOpacidadTrampa.Minimum

            End If

            ' Paints the refilled list, then restarts the preview timer so the preview matches the
            ' list.
            LVTrampaMultiple.EndUpdate()

            'Desencadenamos el proceso principal
            TemporizadorTrampa.Stop()
            TemporizadorTrampa.Start()

        End If

    End Sub

    ''' <summary>
    ''' Public so ConfiguraFormulario can call it with Nothing arguments; it does nothing while the
    ''' form is hidden. Checked mirrors the canvas and reloads TrampasGestor whenever it differs
    ''' from the canvas traps or a pattern changed. Indeterminate and Unchecked keep local edits and
    ''' only refresh rows whose pattern changed. At the end it re-evaluates the apply button and
    ''' icon.
    ''' </summary>
    Public Sub CHKVerTrampaActual_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKVerTrampaActual.CheckStateChanged

        If Visible Then

            'Gestión Back Color del CheckBox principal
            PonerBackColorChk()

            ' Only the fully Checked state reloads; Indeterminate means local edits should
            ' survive.
            If CHKVerTrampaActual.CheckState = CheckState.Checked Then 'Activamos el multicapa

                'Control de activación de controles
                If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then

                    'Control de trampa actividad anterior
                    If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.SIN_TRAMPA Then
                        ' A canvas without traps shows the plain checker background until the next
                        ' render.
                        PBVistaPreviaTrampaMultiple.BackgroundImage = My.Resources.Transparencia
                        PBVistaPreviaTrampaMultiple.Image = Nothing
                    End If

                    'Control de DataSources
                    If Not Trampa.Equals(TrampasGestor, MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas) _
                        OrElse Trampa.HayPatronDiferente(TrampasGestor) Then

                        'Control de edición
                        BTNSubir.Enabled = False
                        BTNBajar.Enabled = False
                        BTNEliminar.Enabled = False
                        BTNEditar.Enabled = False
                        'Control título
                        Text = Replace(Recursos.GetString("FRMTrampaMultiple_Numero", CIRecursos), "- ###", "")


                        ' The canvas has traps: the working list is freed and replaced by clones,
                        ' so edits here do not reach the canvas until apply.
                        If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa <> Enumeraciones.TipoTrampa.SIN_TRAMPA Then

                            'Liberamos las trampas
                            LiberarTrampas()

                            'Cargamos las trampas
                            For TrampaActual As Integer = 0 To MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas.Length - 1

                                'Inicializamos el objeto
                                Dim Trampa As Trampa = MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(TrampaActual)

                                'Creamos la trampa
                                ReDim Preserve TrampasGestor(TrampasGestor.Length)
                                ' Each canvas trap is cloned into a new last slot, growing the
                                ' array by one per trap.
                                TrampasGestor(TrampasGestor.Length - 1) = Trampa.ClonaTrampa

                            Next

                            'Control de tamaño
                            HSBTamañoTrampa.Enabled = True
                            LBLTamañoTrampa.Enabled = True
                            LBLValorTamañoTrampa.Enabled = True
                            ' The largest size and opacity are taken from the canvas traps, whose
                            ' order and values match the clones just made.
                            ActualizaDatosTrampaMayor(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas)
                            'Control de rotación
                            BTNRotarMasUno.Enabled = True
                            BTNRotarMenosUno.Enabled = True
                            BTNRotarMasDiez.Enabled = True
                            BTNRotarMenosDiez.Enabled = True
                            LBLRotacionTrampa.Enabled = True
                            LBLIncrementoRotacion.Enabled = True
                            LBLIncrementoRotacion.Text = FormateaNumero(Math.Pow(10, CDbl(TBDecimal.Maximum - Math.Min(TBDecimal.Value, 2))) / 1000000, 17, True) & " x"
                            LBLIncrementoRotacion.Left = BTNRotarMenosDiez.Left - LBLIncrementoRotacion.Width
                            'Control de opacidad
                            HSBOpacidadTrampa.Enabled = True
                            LBLOpacidadTrampa.Enabled = True
                            LBLValorOpacidadTrampa.Enabled = True
                            ActualizaDatosOpacidadTrampas(MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas)

                        Else
                            'Control de tamaño
                            HSBTamañoTrampa.Enabled = False
                            LBLTamañoTrampa.Enabled = False
                            LBLValorTamañoTrampa.Enabled = False
                            IndiceMayorTamaño = -1
                            ' No canvas trap: the sliders fall back to radius 1 and alpha 204 with
                            ' no reference index. They are disabled, so their handlers only blank
                            ' the labels.
                            ValorMayorTamaño = 1
                            'Control de rotación
                            BTNRotarMasUno.Enabled = False
                            BTNRotarMenosUno.Enabled = False
                            BTNRotarMasDiez.Enabled = False
                            BTNRotarMenosDiez.Enabled = False
                            LBLRotacionTrampa.Enabled = False
                            LBLIncrementoRotacion.Enabled = False
                            LBLIncrementoRotacion.Text = Nothing
                            'Control opacidad
                            HSBOpacidadTrampa.Enabled = False
                            LBLOpacidadTrampa.Enabled = False
                            LBLValorOpacidadTrampa.Enabled = False
                            IndiceMayorOpacidad = -1
                            IndiceMenorOpacidad = -1
                            ' Both opacity extremes become 204, the value the opacity slider is
                            ' moved to below.
                            ValorMayorOpacidad = 204
                            ValorMenorOpacidad = 204
                            'Liberamos las trampas
                            LiberarTrampas()

                        End If

                        'Trabajamos con los sliders
                        Dim TraspasandoEstadoTemp As Boolean = TraspasandoEstado
                        ' The caller's TraspasandoEstado is saved and set True while the sliders
                        ' move, so their handlers update labels and ratios without rescaling the
                        ' freshly loaded traps. It is then restored, since ConfiguraFormulario may
                        ' already hold it True.
                        TraspasandoEstado = True
                        HSBTamañoTrampa.Value = ValorMayorTamaño * 1000000
                        HSBOpacidadTrampa.Value = ValorMayorOpacidad
                        TraspasandoEstado = TraspasandoEstadoTemp

                        'Actualizamos la propiedades
                        InicializaValoresDeTrampaMultiple()

                        'Actualizamos el ListView y provocamos la actualización del preview
                        MuestraInformacionTrampas(TrampasGestor)

                        'Control de foco
                        If MainFormInstance.FRMActivo._Parametros.TrampaOrbital.TipoDeTrampa = Enumeraciones.TipoTrampa.SIMPLE And LVTrampaMultiple.Items.Count > 0 Then
                            ' A canvas with a single trap gets its one row selected, so it can be
                            ' edited or replaced at once.
                            LVTrampaMultiple.Items(0).Selected = True
                        End If

                        'Gestión menú submenú
                        If LVTrampaMultiple.SelectedIndices.Count = 0 Then
                            If FRMEdicion.CHKMultiple.Checked Then FRMEdicion.BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Añadir", CIRecursos)
                        Else
                            If FRMEdicion.CHKMultiple.Checked Then FRMEdicion.BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Reemplazar", CIRecursos)
                        End If

                    End If

                Else

                    'Liberamos las trampas
                    LiberarTrampas()

                    'Inicializamos el listview
                    LVTrampaMultiple.Items.Clear()

                    'Control de título
                    Text = Replace(Recursos.GetString("FRMTrampaMultiple_Numero", CIRecursos), "- ###", "")

                    'Liberamos la imagenlist
                    ILMiniaturasTrampas.Images.Clear()

                    'Control de cursor
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.Default
                    ' The canvas is unavailable: the list was emptied above, so the preview shows
                    ' the non-draggable cursor and the red border.
                    PBordeVistaPreviaTrampaMultiple.BackColor = Color.FromArgb(230, 45, 45)

                End If

            ElseIf Trampa.HayPatronDiferente(TrampasGestor) Then 'Actualizamos el listview en caso de que sea necesario

                'Actualizamos el ListView
                MuestraInformacionTrampas(TrampasGestor)

            End If

            'Gestión menú submenú
            If LVTrampaMultiple.SelectedIndices.Count = 0 Then
                ' At the limit, the first row is selected so Replace stays meaningful. Below it,
                ' the editor button reads Add when the editor is in multiple mode and a trap type
                ' other than none is chosen there.
                If LVTrampaMultiple.Items.Count = NumeroMaximoDeTrampas Then
                    LVTrampaMultiple.Items.Item(0).Selected = True
                Else
                    If FRMEdicion.CHKMultiple.Checked = True And FRMEdicion.RBNinguna.Checked = False Then FRMEdicion.BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Añadir", CIRecursos)
                End If
            End If

            'Actualización control INICIO
            If MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) Then
                ' Same rule as in ConfiguraFormulario, except that an existing canvas trap is
                ' detected through the type of its first trap.
                BTNAplicar.Enabled = (MainFormInstance.FRMLienzoDisponible(MainFormInstance.FRMActivo) _
                        AndAlso Not MainFormInstance.FRMActivo.CalculandoFractal AndAlso Not MainFormInstance.FRMLienzoProcesandose _
                        AndAlso Not EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo)) _
                    And Not EsFamiliaMandelbox2D(MainFormInstance.FRMActivo._Parametros.Algoritmo) _
                    AndAlso (LVTrampaMultiple.Items.Count <> 0 OrElse MainFormInstance.FRMActivo._Parametros.TrampaOrbital.Trampas(0).Tipo <> Enumeraciones.AlgoritmoTrampaOrbital.NINGUNA)
                Icon = If(BTNAplicar.Enabled, My.Resources.CuadradoSi, My.Resources.CuadradoNo)
            End If
            'Actualización control FIN

        End If

    End Sub

    ''' <summary>
    ''' The slider value divided by one million is the new radius of the largest trap, and every
    ''' trap is scaled by the same factor around CentroComun. Example: largest radius 0.5 and slider
    ''' moved to 1000000 give a factor of 2. A trap at offset 0.3 with center 0.1 then moves to 0.1
    ''' + 0.2 × 2 = 0.5, and its radius doubles. Offsets are clamped to -2..2 on each axis. The view
    ''' box becomes Indeterminate because the list now differs from the canvas.
    ''' </summary>
    Private Sub HSBTamañoTrampa_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBTamañoTrampa.ValueChanged

        If HSBTamañoTrampa.Enabled Then

            'Actualizamos la información del tamaño
            Dim ValorTemporal As Double = HSBTamañoTrampa.Value / 1000000
            ' Whole radii show without decimals: 2000000 shows 2. Other values show with six
            ' decimals.
            If ValorTemporal - CInt(ValorTemporal) = 0 Then
                LBLValorTamañoTrampa.Text = CInt(ValorTemporal).ToString
            Else
                ' The decimal count is the digit count of 1000000 minus one, which is six,
                ' matching the slider's one-millionth resolution.
                LBLValorTamañoTrampa.Text = FormateaNumero(ValorTemporal, CByte(PosicionadorRadio.ToString.Length - 1), False)
            End If
            LBLValorTamañoTrampa.Left = HSBTamañoTrampa.Left - LBLValorTamañoTrampa.Width

            'Actualizamos la relación de tamaño de la imagen respecto de la trampa de mayor tamaño
            RelacionTamaño = ValorTemporal / TrampasGestor(IndiceMayorTamaño).Radio

            ' With TraspasandoEstado True only the label and ratio update. This is how
            ' ConfiguraFormulario and the check box handler move the slider without changing
            ' traps.
            If Not TraspasandoEstado Then

                'Redimensionamos las capas que tienen menor tamaño que la trampa de mayor tamaño
                For CadenaDato As Integer = 0 To TrampasGestor.Length - 1
                    ' After this loop the largest trap has the slider's radius, so the next change
                    ' computes its factor from the new size.
                    TrampasGestor(CadenaDato).Radio *= RelacionTamaño
                    ' Scales the trap's offset from the group center: offset = center + (offset −
                    ' center) × factor.
                    Dim ComplexTemp As Numerics.Complex = TrampasGestor(CadenaDato).Desplazamiento - CentroComun
                    TrampasGestor(CadenaDato).Desplazamiento = CentroComun + ComplexTemp * RelacionTamaño
                    ' Keeps each offset inside the -2..2 square that the preview shows.
                    TrampasGestor(CadenaDato).Desplazamiento = New Numerics.Complex( _
                        Math.Min(Math.Max(TrampasGestor(CadenaDato).Desplazamiento.Real, -2), 2), _
                        Math.Min(Math.Max(TrampasGestor(CadenaDato).Desplazamiento.Imaginary, -2), 2))
                Next

                'Reinicialización valores de trampa
                InicializaValoresDeTrampaMultiple()
                'Actualización valores de desplazamiento
                LBLValorDesplazamientoXTrampaMultiple.Text = "x: " & FormateaNumero(DesplazamientoXTrampaMultiple, 6, False)
                ' InicializaValoresDeTrampaMultiple just recomputed the group center from the
                ' scaled offsets, so the labels show that center.
                LBLValorDesplazamientoYTrampaMultiple.Text = "y: " & FormateaNumero(-DesplazamientoYTrampaMultiple, 6, False)

                'Desencadenamos el proceso principal
                TemporizadorTrampa.Stop()
                ' Both one-shot timers are restarted, so dragging the slider renders the preview
                ' and rebuilds the rows once it settles.
                TemporizadorTrampa.Start()

                'Actualizamos el ListView
                TemporizadorMuestraInformacion.Stop()
                TemporizadorMuestraInformacion.Start()

                'Gestión del ClassicMode
                If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

            End If

        Else

            'Actualizamos la información del tamaño
            LBLValorTamañoTrampa.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' The slider value is the new opacity of the most opaque trap, and every other trap is scaled
    ''' by the same factor. Example: highest 200 and slider 100 give a factor of 0.5, so a trap at
    ''' 150 becomes 75. A trap at 0 is set to the factor itself (0.5 here). A highest opacity of 0
    ''' makes the factor the raw slider value.
    ''' </summary>
    Private Sub HSBOpacidadTrampa_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBOpacidadTrampa.ValueChanged

        If HSBOpacidadTrampa.Enabled Then

            'Actualizamos la información de la opacidad
            Dim RelacionOpacidadTemp As Double = HSBOpacidadTrampa.Value
            ' Percent label: value × 100 / 255, so 204 shows 80.
            LBLValorOpacidadTrampa.Text = FormateaNumero(HSBOpacidadTrampa.Value * PosicionadorRotacionTrampa / 255, 2, True) & " %"
            LBLValorOpacidadTrampa.Left = HSBOpacidadTrampa.Left - LBLValorOpacidadTrampa.Width

            'Actualizamos la relación de opacidad respecto de la trampa de mayor opacidad
            If TrampasGestor(IndiceMayorOpacidad).Opacidad > 0 Then
                ' Ratio against the current highest opacity; the loop below then brings that trap
                ' to exactly the slider value.
                RelacionOpacidad = RelacionOpacidadTemp / TrampasGestor(IndiceMayorOpacidad).Opacidad
            Else
                RelacionOpacidad = RelacionOpacidadTemp
            End If

            If Not TraspasandoEstado Then

                'Avisamos del valor del slider
                If Not IsNothing(sender) Then TTAlpha.Show("Alpha: " & HSBOpacidadTrampa.Value.ToString, HSBOpacidadTrampa, New Point(HSBOpacidadTrampa.Width + 1, -2), TemporizadorTrampa.Interval * 2)

                'Ajustamos la opacidad de las capas en proporción a la trampa de mayor opacidad
                For CadenaDato As Integer = 0 To TrampasGestor.Length - 1
                    ' A trap at zero opacity cannot be scaled, so it takes the ratio value
                    ' instead.
                    If TrampasGestor(CadenaDato).Opacidad > 0 Then
                        TrampasGestor(CadenaDato).Opacidad *= RelacionOpacidad
                    Else
                        TrampasGestor(CadenaDato).Opacidad = RelacionOpacidad
                    End If
                Next

                'Desencadenamos el proceso principal
                TemporizadorTrampa.Stop()
                TemporizadorTrampa.Start()

                'Actualizamos el ListView
                TemporizadorMuestraInformacion.Stop()
                TemporizadorMuestraInformacion.Start()

                'Gestión del ClassicMode
                If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

            End If

        Else

            'Actualizamos la información de la opacidad
            LBLValorOpacidadTrampa.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Opens the edit form and loads the TrampasGestor element at the selected row index into it.
    ''' </summary>
    Private Sub BTNEditar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNEditar.Click

        FRMEdicion.MuestraFRMEdicion()
        FRMEdicion.CargaTrampaGestor(TrampasGestor(LVTrampaMultiple.SelectedIndices(0)))

    End Sub

    Private Sub FRMTrampaMultiple_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' The menu entry is Checked while the form is active and Indeterminate after Deactivate.
        MainFormInstance.SubmenuVerEditorTrampaMultiple.CheckState = CheckState.Checked

    End Sub

    ''' <summary>
    ''' One-shot: hides the opacity tooltip, renders the preview and stops. Callers restart it with
    ''' Stop then Start, so a burst of changes gives one render per interval.
    ''' </summary>
    Private Sub TemporizadorTrampa_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TemporizadorTrampa.Tick

        'Ocultamos las distintas capas Tooltip
        If HSBOpacidadTrampa.IsHandleCreated Then
            TTAlpha.Hide(HSBOpacidadTrampa)
            TTAlpha.RemoveAll()
        End If

        'Actualizamos el multicapas
        DibujaTrampaOrbital()

        'Detenemos el temporizador
        TemporizadorTrampa.Stop()

    End Sub

    ''' <summary>
    ''' One-shot list refresh. BTNSubir, BTNBajar and BTNEliminar wait for this tick to stop the
    ''' timer before they select a row.
    ''' </summary>
    Private Sub TemporizadorMuestraInformacion_Tick(sender As Object, e As EventArgs) Handles TemporizadorMuestraInformacion.Tick

        'Actualizamos el listview
        MuestraInformacionTrampas(TrampasGestor)

        'Detenemos el temporizador
        TemporizadorMuestraInformacion.Stop()

    End Sub

    ''' <summary>
    ''' Renders the preview over the square -2..2. Each trap is rendered alone with a one-iteration
    ''' parameter set, starting from the first trap whose exterior is fully opaque and going back to
    ''' index 0. Each pixel averages 3×3 samples in gamma 2.2 space. The layers are then drawn in
    ''' that order, so index 0 ends on top, and traps after the first opaque one are skipped because
    ''' it would cover them.
    ''' </summary>
    Private Sub DibujaTrampaOrbital()

        'Parámetros del plano a mostrar
        Dim X1 As Double = -2
        Dim X2 As Double = 2
        Dim Y1 As Double = -2
        Dim Y2 As Double = 2
        ' Samples per pixel axis; 3 gives 9 samples per pixel.
        Dim ASO As Integer = 3

        'Capas
        Dim IndiceUltimaTrampa As Integer = TrampasGestor.Length - 1

        'Gestión del border exterior y la imagen de fondo
        Dim ColorExterior As Color = Nothing
        ' The first trap with alpha 255 ends the layer range and gives the picture box its
        ' background color. Without one, the checker background shows through transparent areas.
        For CadenaDato As Integer = 0 To TrampasGestor.Length - 1
            If TrampasGestor(CadenaDato).ColorExterior.A = 255 Then
                IndiceUltimaTrampa = CadenaDato
                ColorExterior = TrampasGestor(CadenaDato).ColorExterior
                Exit For
            End If
        Next
        ' An unset Color has alpha 0, so this branch runs only when an opaque exterior was found.
        If ColorExterior.A <> 0 Then
            PBVistaPreviaTrampaMultiple.BackColor = ColorExterior
            PBVistaPreviaTrampaMultiple.BackgroundImage = Nothing
        Else
            PBVistaPreviaTrampaMultiple.BackgroundImage = My.Resources.Transparencia
        End If

        'Construimos la multicapa desde abajo hacia arriba
        Dim MD() As Bitmap = {}
        ' One reusable 32-bit ARGB bitmap for all layers. It is cleared to transparent before each
        ' layer and cloned when the layer is finished.
        Dim TrampaMultiple = New Bitmap(PBVistaPreviaTrampaMultiple.ClientSize.Width, _
                                        PBVistaPreviaTrampaMultiple.ClientSize.Height, _
                                        Imaging.PixelFormat.Format32bppArgb)
        Dim G As Graphics = Graphics.FromImage(TrampaMultiple)
        Dim Trampa As Trampa = Nothing
        ' Counts down from the deepest layer, so the array of layers ends with index 0 and the
        ' compositing loop draws it last.
        For TrampaActual As Integer = IndiceUltimaTrampa To 0 Step -1

            'Inicializamos las cabeceras
            Trampa = TrampasGestor(TrampaActual)
            G.Clear(Color.Transparent)
            Dim Punto As New Numerics.Complex(X1, Y2)

            'Configuración de los parámetros del fractal principal
            Dim ComplexStep As Double = (X2 - X1) / (TrampaMultiple.Width - 1)
            Dim ImagenaryStep As Double = (Y2 - Y1) / (TrampaMultiple.Height - 1)
            Dim SubUnidadIteracion As Double = ComplexStep / ASO
            Dim SubUnidadImaginaria As Double = ImagenaryStep / ASO
            ' A single transparent-color palette, a transparent last-iteration color and one
            ' iteration make this parameter set render only the trap shape and its coloring.
            Dim ParametrosAlgoritmo As New ParametrosAlgoritmo(Nothing) With {.PaletaPrincipal = New PaletaColor.Paleta("tmp", {Color.Transparent}, 0, Nothing, -1), .ColorUltimaIteracion = Color.Transparent, .Iteraciones = 1, .TrampaOrbital = New TrampaOrbital({Trampa}, Enumeraciones.TipoTrampa.SIMPLE)}

            'Tratamiento de la trampa con coloración a separación de colores
            Dim RTB() As Double = {}
            ' Separated-color traps are rendered with the full palette after fresh color shares
            ' are built. The saved RepartosColor and mode are put back after the layer.
            If Trampa.ModoColoracion = Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES Then
                RTB = ParametrosAlgoritmo.TrampaOrbital.RepartosColor
                ParametrosAlgoritmo.TrampaOrbital.Trampas(0).ModoColoracion = Enumeraciones.ModoColoracionTrampa.PALETACOMPLETA
                ParametrosAlgoritmo.TrampaOrbital.InicializaRepartosColor()
            End If

            'Obtenemos el color exterior de la trampa
            Me.ColorExterior = ParametrosAlgoritmo.TrampaOrbital.ColorExteriorSuperior

            'Recorremos la imagen
            Dim AlgoritmoDibujo As New AlgoritmoDibujo(ParametrosAlgoritmo)
            ' X runs outer and Y inner. Punto starts at the top-left corner (X1, Y2), moves down
            ' ImagenaryStep per pixel, and after each column resets to Y2 one step to the right.
            For X As Integer = 0 To TrampaMultiple.Width - 1
                For Y As Integer = 0 To TrampaMultiple.Height - 1

                    'Establecemos el punto inicial para cada grupo de subunidades
                    Dim SubPunto As Numerics.Complex = Punto
                    ' The four sums collect 9 linear-light samples per pixel: alpha, red, green
                    ' and blue.
                    Dim OpacidadMedia As Double = 0
                    Dim PromedioR As Double = 0
                    Dim PromedioG As Double = 0
                    Dim PromedioB As Double = 0

                    'Empezamos a realizar el cálculo de las subunidades
                    For SubUnidadReal As Integer = 0 To ASO - 1
                        For SubUnidadImag As Integer = 0 To ASO - 1

                            'Verificamos que el punto está dentro de la trampa
                            Dim ResultadoTrampa As PointF = AlgoritmoDibujo.CompruebaTrampaMonocapa(SubPunto, Enumeraciones.UsoTrampa.NORMAL)
                            Dim C As Color
                            ' X = -1 from the trap test means the sample is outside the trap, so
                            ' the trap's exterior color is used instead.
                            If ResultadoTrampa.X <> -1 Then
                                C = AlgoritmoDibujo.DameColorTrampaMonocapa(ResultadoTrampa, 1, 0, Nothing, Nothing, 0, SubPunto, ParametrosAlgoritmo.Iteraciones, ParametrosAlgoritmo.Coloracion, ParametrosAlgoritmo.ColorUltimaIteracion)
                                'Tratamos de mezclar los colores con el 2.2 gamma
                                OpacidadMedia += (C.A / 255) ^ 2.2
                                PromedioR += (C.R / 255) ^ 2.2
                                PromedioG += (C.G / 255) ^ 2.2
                                PromedioB += (C.B / 255) ^ 2.2
                            Else
                                'Tratamos de mezclar los colores con el 2.2 gamma
                                OpacidadMedia += (Trampa.ColorExterior.A / 255) ^ 2.2
                                ' Each sub-sample moves down by a third of a pixel, and after
                                ' three it returns to the pixel's top and moves right by a third.
                                PromedioR += (Trampa.ColorExterior.R / 255) ^ 2.2
                                PromedioG += (Trampa.ColorExterior.G / 255) ^ 2.2
                                PromedioB += (Trampa.ColorExterior.B / 255) ^ 2.2
                            End If

                            'Desplazamos el punto de la subunidad
                            SubPunto = New Numerics.Complex(SubPunto.Real, SubPunto.Imaginary - SubUnidadImaginaria)

                        Next

                        'Desplazamos el punto de la subunidad
                        SubPunto = New Numerics.Complex(SubPunto.Real + SubUnidadIteracion, Punto.Imaginary)

                    Next

                    'Gestión multicapa
                    OpacidadMedia /= (ASO ^ 2)
                    ' Each channel was raised to 2.2 before summing and is averaged here, then
                    ' raised to 1/2.2. Example: 4 of 9 samples at 255 and the rest at 0 give
                    ' (4/9)^(1/2.2) × 255 ≈ 176, where a plain average would give 113.
                    PromedioR /= (ASO ^ 2)
                    PromedioG /= (ASO ^ 2)
                    PromedioB /= (ASO ^ 2)
                    'Configuración entre modo de mezcla y opacidad
                    OpacidadMedia = (OpacidadMedia ^ (1 / 2.2)) * 255
                    ' The averages stay within 0..1, so after scaling, each channel lies in 0..255
                    ' as FromArgb requires.
                    PromedioR = (PromedioR ^ (1 / 2.2)) * 255
                    PromedioG = (PromedioG ^ (1 / 2.2)) * 255
                    PromedioB = (PromedioB ^ (1 / 2.2)) * 255
                    ' SetPixel is called once per pixel, so render time grows with preview size
                    ' times 9 trap evaluations.
                    TrampaMultiple.SetPixel(X, Y, Color.FromArgb(OpacidadMedia, PromedioR, PromedioG, PromedioB))

                    'Establecemos el mismo realC y desplazamos el imaginario
                    Punto = New Numerics.Complex(Punto.Real, Punto.Imaginary - ImagenaryStep)
                Next

                'Desplazamos el punto
                Punto = New Numerics.Complex(Punto.Real + ComplexStep, Y2)

            Next

            'Configuración de tratamientos especiales en función de la coloración con separación de colores
            If RTB.Length > 0 Then
                'Volvemos a ponerlo todo a punto
                ParametrosAlgoritmo.TrampaOrbital.RepartosColor = RTB
                ParametrosAlgoritmo.TrampaOrbital.Trampas(0).ModoColoracion = Enumeraciones.ModoColoracionTrampa.SEPARARCOLORES
            End If

            'Añadimos la trampa al array de multicapas
            ReDim Preserve MD(MD.Length)
            ' The layer is cloned because TrampaMultiple is cleared and redrawn for the next trap.
            MD(MD.Length - 1) = CType(TrampaMultiple.Clone, Bitmap)

        Next

        'Configuración Dispose
        If Not IsNothing(G) Then G.Dispose()
        TrampaMultiple.Dispose()

        'Construimos el preview
        Dim MapaDeBitsAnterior As Bitmap = MapaDeBitsTrampaMultiple
        ' The new preview is built completely before the picture box is switched to it. The
        ' previous bitmap is disposed only after that switch.
        MapaDeBitsTrampaMultiple = New Bitmap(PBVistaPreviaTrampaMultiple.ClientSize.Width, PBVistaPreviaTrampaMultiple.ClientSize.Height)
        Dim GTrampaMultiple As Graphics = Graphics.FromImage(MapaDeBitsTrampaMultiple)
        GTrampaMultiple.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' Layers are drawn deepest first, each scaled to the client size, and each is disposed
        ' once drawn.
        For Each Mapa As Bitmap In MD
            GTrampaMultiple.DrawImage(Mapa, New Rectangle(New Point(0, 0), PBVistaPreviaTrampaMultiple.ClientSize))
            Mapa.Dispose()
        Next
        GTrampaMultiple.Dispose()

        PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultiple
        ' Disposing after the reassignment means the picture box never shows a freed bitmap.
        If Not IsNothing(MapaDeBitsAnterior) Then MapaDeBitsAnterior.Dispose()

    End Sub

    ''' <summary>
    ''' Hovering any of the decimal-related labels highlights the decimal track bar that sets their
    ''' precision. The matching MouseLeave handlers undo it.
    ''' </summary>
    Private Sub LBLDesplazamientoXTrampaMultipleDec_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBLDesplazamientoXTrampaMultipleDec.MouseEnter

        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro

    End Sub

    Private Sub LBLDesplazamientoXTrampaMultipleDec_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBLDesplazamientoXTrampaMultipleDec.MouseLeave

        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control

    End Sub

    Private Sub LBLTamañoTrampaMultipleDec_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLTamañoTrampaMultipleDec.MouseEnter

        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro

    End Sub

    Private Sub LBLTamañoTrampaMultipleDec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLTamañoTrampaMultipleDec.MouseLeave

        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control

    End Sub

    Private Sub LBLDesplazamientoYTrampaMultipleDec_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBLDesplazamientoYTrampaMultipleDec.MouseEnter

        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro

    End Sub

    Private Sub LBLDesplazamientoYTrampaMultipleDec_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBLDesplazamientoYTrampaMultipleDec.MouseLeave

        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control

    End Sub

    Private Sub LBLRotacionTrampaMultipleDec_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLRotacionTrampaMultipleDec.MouseEnter

        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Bold)
        TBDecimal.BackColor = ColorAzulOscuro

    End Sub

    Private Sub LBLRotacionTrampaMultipleDec_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLRotacionTrampaMultipleDec.MouseLeave

        LBLDecimal.Font = New Font(LBLDecimal.Font, FontStyle.Regular)
        TBDecimal.BackColor = SystemColors.Control

    End Sub

    Private Sub PBVistaPreviaTrampaMultiple_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBVistaPreviaTrampaMultiple.MouseEnter

        ' Dragging the preview also uses TBDecimal for its distance, so the decimal label lights
        ' up when the preview can be dragged.
        If PBVistaPreviaTrampaMultiple.Cursor = Cursors.NoMove2D Then LBLDecimal.BackColor = ColorAzulOscuro

    End Sub

    Private Sub PBVistaPreviaTrampaMultiple_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBVistaPreviaTrampaMultiple.MouseLeave

        LBLDecimal.BackColor = SystemColors.Control
        ' Restores the preview without the hover highlight, unless a render is pending, which will
        ' replace the image anyway.
        If Not TemporizadorTrampa.Enabled Then PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultiple

    End Sub

    ''' <summary>
    ''' Escape while the left button is held cancels the drag. InterrumpirSelector makes MouseMove
    ''' ignore further movement and MouseUp skip applying the move. The preview and labels go back
    ''' to the last applied position.
    ''' </summary>
    Private Sub FRMTrampaMultiple_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' Both Escape and a held left button are required, so Escape with no drag in progress does
        ' nothing here.
        If e.KeyCode = Keys.Escape And Control.MouseButtons = Windows.Forms.MouseButtons.Left Then

            'Detenemos el selector de área
            InterrumpirSelector = True

            'Reinicializamos los valores
            PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultiple
            LBLValorDesplazamientoXTrampaMultiple.Text = If(TrampasGestor.Length <> 0, "x: " & FormateaNumero(DesplazamientoXTrampaMultiple, 6, False), "...")
            LBLValorDesplazamientoYTrampaMultiple.Text = If(TrampasGestor.Length <> 0, "y: " & FormateaNumero(-DesplazamientoYTrampaMultiple, 6, False), "...")

        End If

    End Sub

    ''' <summary>
    ''' Computes the bounding box of all trap offsets, not of their radii, with the imaginary part
    ''' negated to screen orientation. From it come the center, the half-extents and CentroComun.
    ''' Example: offsets (0.5, 0.2) and (-0.3, -0.6) give center X 0.1 and Y 0.2, both radii 0.4,
    ''' and CentroComun (0.1, -0.2). An empty list resets everything to zero.
    ''' </summary>
    Private Sub InicializaValoresDeTrampaMultiple()

        'Reinicialización valores de trampa
        If TrampasGestor.Length > 0 Then

            'Reiniciamos
            Dim MinX As Double = TrampasGestor(0).Desplazamiento.Real
            ' The first trap seeds both minimum and maximum, so a single trap gives zero
            ' half-extents and its own offset as the center.
            Dim MinY As Double = -TrampasGestor(0).Desplazamiento.Imaginary
            Dim MaxX As Double = TrampasGestor(0).Desplazamiento.Real
            Dim MaxY As Double = -TrampasGestor(0).Desplazamiento.Imaginary

            'Máximos y mínimos
            For Each Trampa As Trampa In TrampasGestor
                MinX = Math.Min(MinX, Trampa.Desplazamiento.Real)
                MinY = Math.Min(MinY, -Trampa.Desplazamiento.Imaginary)
                MaxX = Math.Max(MaxX, Trampa.Desplazamiento.Real)
                MaxY = Math.Max(MaxY, -Trampa.Desplazamiento.Imaginary)
            Next

            'Asignamos proporción
            DesplazamientoXTrampaMultiple = MinX + ((MaxX - MinX) / 2)
            ' Midpoint of the range; the half-extents below are half of each range.
            DesplazamientoYTrampaMultiple = MinY + ((MaxY - MinY) / 2)
            RadioHorizontalEnPuntosTrampaMultiple = (MaxX - MinX) / 2
            RadioVerticalEnPuntosTrampaMultiple = (MaxY - MinY) / 2
            ' Back to complex orientation by negating Y again; scaling and rotation pivot on this
            ' point.
            CentroComun = New Numerics.Complex(DesplazamientoXTrampaMultiple, -DesplazamientoYTrampaMultiple)
        Else
            DesplazamientoXTrampaMultiple = 0
            DesplazamientoYTrampaMultiple = 0
            RadioHorizontalEnPuntosTrampaMultiple = 0
            RadioVerticalEnPuntosTrampaMultiple = 0
            CentroComun = Numerics.Complex.Zero
        End If

    End Sub

    ''' <summary>
    ''' Left button, with a rendered preview and at least one row, starts one of two actions. A
    ''' press inside the interior, or any synthetic call, starts a drag: it recomputes the group
    ''' center, copies the preview and records the start point. A press on an edge band sets
    ''' direction flags, nudges once, and starts the repeat timer.
    ''' </summary>
    Private Sub PBVistaPreviaTrampaMultiple_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaTrampaMultiple.MouseDown

        If e.Button = Windows.Forms.MouseButtons.Left Then

            If Not IsNothing(MapaDeBitsTrampaMultiple) AndAlso LVTrampaMultiple.Items.Count > 0 Then

                ' Synthetic calls pass the string AccesoDirecto as sender: AplicaMovimientoClick
                ' does, and so does MouseMove when the cursor wraps. Those calls start a drag
                ' wherever the real cursor is.
                If sender.ToString = "AccesoDirecto" OrElse RectanguloInterior.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then 'Modo selección de área de interés, siempre que se dispare desde código o el ratón esté dentro de los límites del mandelbrot)

                    'Configuración parámetros propios de centrado a punto
                    InicializaValoresDeTrampaMultiple()

                    'Inicializamos
                    InterrumpirSelector = False


                    'Realizamos una copia del mapa de bits actual
                    MapaDeBitsTrampaMultipleCopia = New Bitmap(MapaDeBitsTrampaMultiple)
                    ' The scratch copy takes the drag overlay; the original stays intact for
                    ' redrawing each move and for cancel.
                    GraficosMapaDeBitsTrampaMultipleCopia = Graphics.FromImage(MapaDeBitsTrampaMultipleCopia)

                    'Obtenemos las coordenadas iniciales
                    X1T = e.X
                    Y1T = e.Y
                    X2T = e.X
                    Y2T = e.Y

                Else

                    'Bandera de movimiento con click
                    MovimientoClick = True

                    'Verificamos la posición del cursor
                    If RectanguloSueriorIzquierdo.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                        ' Corner bands set two flags, so one nudge moves along both axes.
                        MovimientoArriba = True
                        MovimientoIzquierda = True
                    ElseIf RectanguloSuerior.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                        MovimientoArriba = True
                    ElseIf RectanguloSueriorDerecho.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                        MovimientoArriba = True
                        MovimientoDerecha = True
                    ElseIf RectanguloDerecho.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                        MovimientoDerecha = True
                    ElseIf RectanguloInferiorDerecho.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                        MovimientoAbajo = True
                        MovimientoDerecha = True
                    ElseIf RectanguloInferior.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                        MovimientoAbajo = True
                    ElseIf RectanguloInferiorIzquierdo.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                        MovimientoAbajo = True
                        MovimientoIzquierda = True
                    ElseIf RectanguloIzquierdo.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                        MovimientoIzquierda = True
                    End If

                    'Efectuamos el movimiento
                    AplicaMovimientoClick()

                    'Verificamos la activación del temporizador
                    If Not TemporizadorMovimientoClick.Enabled Then TemporizadorMovimientoClick.Start()

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' With no button pressed, hovering highlights the edge band under the cursor on the scratch
    ''' copy and sets a matching pan cursor. With the left button, a real drag or a synthetic nudge
    ''' shifts the preview and computes the clamped displacement that MouseUp applies.
    ''' </summary>
    Private Sub PBVistaPreviaTrampaMultiple_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaTrampaMultiple.MouseMove

        ' Hover work is skipped while a render is pending, and when the default cursor marks a
        ' preview with nothing to drag.
        If e.Button = Windows.Forms.MouseButtons.None Then

            'No tocamos nada si hay un proceso de refresco pendiente (TemporizadorVistaPrevia)
            If Not TemporizadorTrampa.Enabled AndAlso Not PBVistaPreviaTrampaMultiple.Cursor = Cursors.Default Then

                'Realizamos una copia del mapa de bits actual
                If IsNothing(MapaDeBitsTrampaMultiple) Then MapaDeBitsTrampaMultiple = New Bitmap(PBVistaPreviaTrampaMultiple.ClientSize.Width, _
                                           PBVistaPreviaTrampaMultiple.ClientSize.Height, Imaging.PixelFormat.Format32bppArgb)
                ' The previous scratch copy is freed and a fresh one taken from the preview on
                ' every hover move, so only one band is ever highlighted.
                If Not IsNothing(GraficosMapaDeBitsTrampaMultipleCopia) Then GraficosMapaDeBitsTrampaMultipleCopia.Dispose()
                If Not IsNothing(MapaDeBitsTrampaMultipleCopia) Then MapaDeBitsTrampaMultipleCopia.Dispose()
                MapaDeBitsTrampaMultipleCopia = New Bitmap(MapaDeBitsTrampaMultiple)
                GraficosMapaDeBitsTrampaMultipleCopia = Graphics.FromImage(MapaDeBitsTrampaMultipleCopia)
                GraficosMapaDeBitsTrampaMultipleCopia.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

                'Verificamos la posición del cursor
                Dim BrochaZona As New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B))
                ' The band is tinted with the dark blue at alpha 96. The interior case restores
                ' the untouched preview and the drag cursor.
                If RectanguloSueriorIzquierdo.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.PanNW
                    GraficosMapaDeBitsTrampaMultipleCopia.FillRectangle(BrochaZona, RectanguloSueriorIzquierdo)
                    PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultipleCopia
                ElseIf RectanguloSuerior.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.PanNorth
                    GraficosMapaDeBitsTrampaMultipleCopia.FillRectangle(BrochaZona, RectanguloSuerior)
                    PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultipleCopia
                ElseIf RectanguloSueriorDerecho.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.PanNE
                    GraficosMapaDeBitsTrampaMultipleCopia.FillRectangle(BrochaZona, RectanguloSueriorDerecho)
                    PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultipleCopia
                ElseIf RectanguloDerecho.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.PanEast
                    GraficosMapaDeBitsTrampaMultipleCopia.FillRectangle(BrochaZona, RectanguloDerecho)
                    PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultipleCopia
                ElseIf RectanguloInferiorDerecho.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.PanSE
                    GraficosMapaDeBitsTrampaMultipleCopia.FillRectangle(BrochaZona, RectanguloInferiorDerecho)
                    PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultipleCopia
                ElseIf RectanguloInferior.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.PanSouth
                    GraficosMapaDeBitsTrampaMultipleCopia.FillRectangle(BrochaZona, RectanguloInferior)
                    PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultipleCopia
                ElseIf RectanguloInferiorIzquierdo.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.PanSW
                    GraficosMapaDeBitsTrampaMultipleCopia.FillRectangle(BrochaZona, RectanguloInferiorIzquierdo)
                    PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultipleCopia
                ElseIf RectanguloIzquierdo.Contains(PBVistaPreviaTrampaMultiple.PointToClient(Cursor.Position)) Then
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.PanWest
                    GraficosMapaDeBitsTrampaMultipleCopia.FillRectangle(BrochaZona, RectanguloIzquierdo)
                    PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultipleCopia
                Else
                    'Liberamos la copia
                    PBVistaPreviaTrampaMultiple.Cursor = Cursors.NoMove2D
                    ' Inside the interior, no band is highlighted; the original bitmap is shown
                    ' again.
                    PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultiple
                End If
                BrochaZona.Dispose()

            End If

        ElseIf (sender.ToString = "AccesoDirecto" Or Not MovimientoClick) AndAlso Not InterrumpirSelector AndAlso e.Button = Windows.Forms.MouseButtons.Left _
                AndAlso Not IsNothing(MapaDeBitsTrampaMultiple) AndAlso LVTrampaMultiple.Items.Count > 0 Then

            'Apagamos el classic mode
            If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

            'Obtenemos las coordenadas
            X2T = e.X
            ' Synthetic nudges start at (0, 0) and move to (0, ±1) or (±1, 0), so each nudge is
            ' one pixel of drag distance.
            Y2T = e.Y

            'Compensación de desplazamiento
            If Not MovimientoClick Then
                ' PosicionCursor starts at the screen center; only the axis that crossed an edge
                ' is replaced by the opposite edge.
                PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)
                AplicarDesplazamientoPendiente = False
                'Gestión de desplazamiento derecha/izquierda
                If Cursor.Position.X = My.Computer.Screen.Bounds.Width - 1 AndAlso Not TocadoBordeDerecho Then
                    ' At the right screen edge the cursor jumps to x 0, unless the group is
                    ' already clamped at the right. The same holds for the other three edges.
                    PosicionCursor = New Point(0, PosicionCursor.Y)
                    AplicarDesplazamientoPendiente = True
                ElseIf Cursor.Position.X = 0 AndAlso Not TocadoBordeIzquierdo Then
                    PosicionCursor = New Point(My.Computer.Screen.Bounds.Width - 1, PosicionCursor.Y)
                    AplicarDesplazamientoPendiente = True
                End If
                'Gestión de desplazamiento arriba/abajo
                If Cursor.Position.Y = My.Computer.Screen.Bounds.Height - 1 AndAlso Not TocadoBordeSuperior Then
                    PosicionCursor = New Point(PosicionCursor.X, 0)
                    AplicarDesplazamientoPendiente = True
                ElseIf Cursor.Position.Y = 0 AndAlso Not TocadoBordeInferior Then
                    PosicionCursor = New Point(PosicionCursor.X, My.Computer.Screen.Bounds.Height - 1)
                    AplicarDesplazamientoPendiente = True
                End If
                ' The distance so far is banked in DesplazamientoPendiente and the cursor is
                ' moved. The synthetic MouseDown then restarts the drag from the new point, so the
                ' drag continues across the jump.
                If AplicarDesplazamientoPendiente Then
                    DesplazamientoPendiente.X += (X2T - X1T)
                    DesplazamientoPendiente.Y += (Y2T - Y1T)
                    Cursor.Position = PosicionCursor
                    ' The synthetic MouseDown recomputes the group center and takes a new scratch
                    ' copy at the wrapped position.
                    PBVistaPreviaTrampaMultiple_MouseDown("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.Left, 1, PBVistaPreviaTrampaMultiple.PointToClient(PosicionCursor).X, PBVistaPreviaTrampaMultiple.PointToClient(PosicionCursor).Y, 0))
                    AplicarDesplazamientoPendiente = False
                End If
            End If

            'Configuración distancia de desplazamiento con el decimal
            NuevoDesplazamientoXTrampaMultiple = (X2T + DesplazamientoPendiente.X - X1T) * (1 / Math.Pow(10, CDbl(TBDecimal.Value)))
            ' Pixel distance, including banked distance, times 10^-decimal. Example: 50 pixels
            ' with decimal 2 moves the group 0.5 plane units. The distance does not depend on the
            ' preview's size.
            NuevoDesplazamientoYTrampaMultiple = (Y2T + DesplazamientoPendiente.Y - Y1T) * (1 / Math.Pow(10, CDbl(TBDecimal.Value)))

            'Verificación de los bordes izquierdo/derecho
            If NuevoDesplazamientoXTrampaMultiple + DesplazamientoXTrampaMultiple < -2 + RadioHorizontalEnPuntosTrampaMultiple Then
                ' Keeps the whole offset box inside -2..2: the new center must lie between -2 +
                ' radius and 2 - radius. Example: center 1.5, radius 0.4 and a move of 0.3 would
                ' give 1.8 > 1.6, so the move is cut to 0.1 and the edge flag is set.
                NuevoDesplazamientoXTrampaMultiple = -2 + RadioHorizontalEnPuntosTrampaMultiple - DesplazamientoXTrampaMultiple
                TocadoBordeIzquierdo = True
            Else
                TocadoBordeIzquierdo = False
            End If
            ' A flag set here stops the cursor wrap on the next move, so pushing against a limit
            ' does not bank more distance.
            If NuevoDesplazamientoXTrampaMultiple + DesplazamientoXTrampaMultiple > 2 - RadioHorizontalEnPuntosTrampaMultiple Then
                NuevoDesplazamientoXTrampaMultiple = 2 - RadioHorizontalEnPuntosTrampaMultiple - DesplazamientoXTrampaMultiple
                TocadoBordeDerecho = True
            Else
                TocadoBordeDerecho = False
            End If

            'Verificación de los bordes superior/inferior
            If NuevoDesplazamientoYTrampaMultiple + DesplazamientoYTrampaMultiple < -2 + RadioVerticalEnPuntosTrampaMultiple Then
                ' Same clamp on the vertical axis, in screen orientation where larger Y is lower
                ' on the screen.
                NuevoDesplazamientoYTrampaMultiple = -2 + RadioVerticalEnPuntosTrampaMultiple - DesplazamientoYTrampaMultiple
                TocadoBordeInferior = True
            Else
                TocadoBordeInferior = False
            End If
            If NuevoDesplazamientoYTrampaMultiple + DesplazamientoYTrampaMultiple > 2 - RadioVerticalEnPuntosTrampaMultiple Then
                NuevoDesplazamientoYTrampaMultiple = 2 - RadioVerticalEnPuntosTrampaMultiple - DesplazamientoYTrampaMultiple
                TocadoBordeSuperior = True
            Else
                TocadoBordeSuperior = False
            End If

            'Aplicamos el desplazamiento
            Dim X As Integer = (MapaDeBitsTrampaMultipleCopia.Width / 2) + ((DesplazamientoXTrampaMultiple + NuevoDesplazamientoXTrampaMultiple - RadioHorizontalEnPuntosTrampaMultiple) / (4 / MapaDeBitsTrampaMultipleCopia.Width))
            ' The preview spans 4 plane units, so a pixel equals half the width plus the value
            ' divided by 4 / width. Example: width 200, center 0.1 and radius 0.4 give a left edge
            ' at 100 + (-0.3 / 0.02) = 85.
            Dim Y As Integer = (MapaDeBitsTrampaMultipleCopia.Height / 2) + ((DesplazamientoYTrampaMultiple + NuevoDesplazamientoYTrampaMultiple - RadioVerticalEnPuntosTrampaMultiple) / (4 / MapaDeBitsTrampaMultipleCopia.Height))
            ' Box size in pixels: twice the half-extent divided by units per pixel. A radius of
            ' 0.4 on 200 pixels gives 40.
            Dim IW As Integer = RadioHorizontalEnPuntosTrampaMultiple * 2 / (4 / MapaDeBitsTrampaMultipleCopia.Width)
            Dim IH As Integer = RadioVerticalEnPuntosTrampaMultiple * 2 / (4 / MapaDeBitsTrampaMultipleCopia.Height)

            'Construimos el rectángulo where
            Dim where As Rectangle = New Rectangle(New Point(X, Y), New Size(IW, IH))

            'Dibujamos el rectángulo
            If Not IsNothing(MBMascara) Then MBMascara.Dispose()
            ' The mask is the full preview size and transparent except for the rectangle. The
            ' rectangle is drawn in white, then dashed blue on top, so the dashes show on any
            ' background.
            MBMascara = New Bitmap(MapaDeBitsTrampaMultipleCopia.Width, MapaDeBitsTrampaMultipleCopia.Height, Imaging.PixelFormat.Format32bppArgb)
            Dim GMBMascara As Graphics = Graphics.FromImage(MBMascara)
            GMBMascara.DrawRectangle(Pens.White, where)
            GMBMascara.DrawRectangle(LapizAzulDiscontinuoPersonalizado, where)
            GMBMascara.Dispose()

            'Componemos el rectángulo
            GraficosMapaDeBitsTrampaMultipleCopia.Clear(ColorExterior)
            ' The scratch copy is cleared to the exterior color, then the last rendered preview is
            ' drawn shifted by the move in pixels and the mask goes on top. The traps themselves
            ' are not moved until MouseUp.
            GraficosMapaDeBitsTrampaMultipleCopia.DrawImage(MapaDeBitsTrampaMultiple, CInt(NuevoDesplazamientoXTrampaMultiple / (4 / PBVistaPreviaTrampaMultiple.ClientSize.Width)), CInt(NuevoDesplazamientoYTrampaMultiple / (4 / PBVistaPreviaTrampaMultiple.ClientSize.Height)))
            GraficosMapaDeBitsTrampaMultipleCopia.DrawImage(MBMascara, New Point(0, 0))

            'Actualizamos el valor de desplazamiento
            LBLValorDesplazamientoXTrampaMultiple.Text = "x: " & FormateaNumero(DesplazamientoXTrampaMultiple + NuevoDesplazamientoXTrampaMultiple, 6, False)
            ' Y is negated back to complex orientation, so the label matches the offsets listed in
            ' the rows.
            LBLValorDesplazamientoYTrampaMultiple.Text = "y: " & FormateaNumero(-(DesplazamientoYTrampaMultiple + NuevoDesplazamientoYTrampaMultiple), 6, False)

            PBVistaPreviaTrampaMultiple.Image = MapaDeBitsTrampaMultipleCopia


        End If

    End Sub

    ''' <summary>
    ''' Applies a finished drag or nudge. The cursor-wrap buffers are reset first. A cancelled drag
    ''' only clears its flag. Otherwise, when the pointer moved, the displacement is added to every
    ''' trap and the offset column is updated in place. Nudges render at once; real drags restart
    ''' the preview timer. A real release also stops edge repeating and clears the direction flags
    ''' and the pending move.
    ''' </summary>
    Private Sub PBVistaPreviaTrampaMultiple_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PBVistaPreviaTrampaMultiple.MouseUp

        If e.Button = Windows.Forms.MouseButtons.Left Then

            'Reiniciamos buffer de desplazamiento
            DesplazamientoPendiente = New Point(0, 0)
            ' The edge flags must be cleared here; otherwise the next drag would start with the
            ' cursor wrap blocked.
            TocadoBordeDerecho = False
            TocadoBordeIzquierdo = False
            TocadoBordeSuperior = False
            TocadoBordeInferior = False
            PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)
            AplicarDesplazamientoPendiente = False

            'Acciones de gestión
            If InterrumpirSelector Then
                ' The Escape cancel is consumed here, so the next drag starts normally.
                InterrumpirSelector = False
            ElseIf (sender.ToString = "AccesoDirecto" Or Not MovimientoClick) _
                        AndAlso Not IsNothing(MapaDeBitsTrampaMultiple) _
                        AndAlso LVTrampaMultiple.Items.Count > 0 _
                        AndAlso Not (X1T = X2T And Y1T = Y2T) Then

                ' The rows are updated in place rather than rebuilt, so each nudge stays cheap
                ' while the button is held.
                LVTrampaMultiple.BeginUpdate()
                'Aplicamos el desplazamiento
                For CadenaDato As Integer = 0 To TrampasGestor.Length - 1
                    ' Y is subtracted from the imaginary part because the drag measures it
                    ' downward like the screen.
                    TrampasGestor(CadenaDato).Desplazamiento = _
                        New Numerics.Complex(TrampasGestor(CadenaDato).Desplazamiento.Real + NuevoDesplazamientoXTrampaMultiple, _
                                             TrampasGestor(CadenaDato).Desplazamiento.Imaginary - NuevoDesplazamientoYTrampaMultiple)
                    ' The offset column is located by its header, so it keeps working if the
                    ' columns are reordered.
                    LVTrampaMultiple.Items.Item(CadenaDato).SubItems(LVTrampaMultiple.Columns.IndexOf(CHDesplazamiento)) = _
                        New ListViewItem.ListViewSubItem(LVTrampaMultiple.Items.Item(CadenaDato), "x:" & FormateaNumero(TrampasGestor(CadenaDato).Desplazamiento.Real, 6, False) & ", y:" & FormateaNumero(TrampasGestor(CadenaDato).Desplazamiento.Imaginary, 6, False))
                Next
                LVTrampaMultiple.EndUpdate()

                ' Repeated nudges render immediately so the group visibly moves while the edge is
                ' held. A real drag leaves the render to the timer.
                If sender.ToString = "AccesoDirecto" Then
                    DibujaTrampaOrbital()
                Else
                    TemporizadorTrampa.Stop()
                    TemporizadorTrampa.Start()
                End If

                'Inicializamos los valores
                InicializaValoresDeTrampaMultiple()

            End If


            ' Synthetic calls end here, so the nudge repeat state stays active across ticks until
            ' the real button release.
            If sender.ToString <> "AccesoDirecto" Then

                'Movimientos a click
                MovimientoClick = False
                'Reestablecemos el Temporizador de movimiento con click
                TemporizadorMovimientoClick.Tag = ""
                TemporizadorMovimientoClick.Stop()
                ' Back to a 500 ms first delay; the tick handler then shortens it to 20 ms for
                ' repeating.
                TemporizadorMovimientoClick.Interval = 500
                MovimientoArriba = False
                MovimientoAbajo = False
                MovimientoIzquierda = False
                MovimientoDerecha = False

                'Reinicializamos el desplazamiento
                NuevoDesplazamientoXTrampaMultiple = 0
                ' Clears the displacement so the next drag starts from zero.
                NuevoDesplazamientoYTrampaMultiple = 0

            End If

        End If

    End Sub

    ''' <summary>
    ''' Checked hides the decimal group and shrinks the form; unchecked shows it and grows the form.
    ''' Height is set from the last visible control plus 47 pixels.
    ''' </summary>
    Private Sub CHKDecimal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHKDecimal.CheckedChanged

        If CHKDecimal.Checked Then
            Me.MinimumSize = New Size(Me.Width, CHKDecimal.Location.Y + CHKDecimal.Size.Height + 47)
            CHKDecimal.Text = ">>"
        Else
            Me.MinimumSize = New Size(Me.Width, GBDecimal.Location.Y + GBDecimal.Size.Height + 47)
            CHKDecimal.Text = "<<"
        End If
        ' Equal minimum and maximum fix the size, so the user cannot resize the form.
        Me.MaximumSize = Me.MinimumSize
        Me.Size = Me.MaximumSize
        GBDecimal.Visible = Not CHKDecimal.Checked
        LBLControlDecimal.Visible = CHKDecimal.Checked

    End Sub

    ''' <summary>
    ''' TBDecimal's maximum becomes 6, from the seven digits of one million, and the slider steps
    ''' follow from it. The edge bands come from the preview's client size, and the help tooltips
    ''' are attached. The form is expanded only when its parent is tall enough.
    ''' </summary>
    Private Sub FRMTrampaMultiple_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Asignamos valor inicial al rango del TrackBar decimal
        TBDecimal.Maximum = PosicionadorRadio.ToString.Length - 1

        'Configuramos los valores del los controles HSB
        AjustarValoresHSB()

        'Configuración de la característica de selección de la trampa
        LapizAzulDiscontinuoPersonalizado.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        ' Corners are MargenVisor squares (16×16). The bands between them span the rest of the
        ' edge; on a 200-wide preview, the top band starts at x 16 and is 168 wide.
        ' RectanguloInterior is the remaining center.
        RectanguloSueriorIzquierdo = New Rectangle(New Point(0, 0), New Size(MargenVisor, MargenVisor))
        RectanguloSuerior = New Rectangle(New Point(MargenVisor, 0), New Size(PBVistaPreviaTrampaMultiple.ClientRectangle.Width - (MargenVisor * 2), MargenVisor))
        RectanguloSueriorDerecho = New Rectangle(New Point(PBVistaPreviaTrampaMultiple.ClientRectangle.Width - MargenVisor, 0), New Size(MargenVisor, MargenVisor))
        RectanguloDerecho = New Rectangle(New Point(PBVistaPreviaTrampaMultiple.ClientRectangle.Width - MargenVisor, MargenVisor), New Size(MargenVisor, PBVistaPreviaTrampaMultiple.ClientRectangle.Width - (MargenVisor * 2)))
        RectanguloInferiorDerecho = New Rectangle(New Point(PBVistaPreviaTrampaMultiple.ClientRectangle.Width - MargenVisor, PBVistaPreviaTrampaMultiple.ClientRectangle.Height - MargenVisor), New Size(MargenVisor, MargenVisor))
        RectanguloInferior = New Rectangle(New Point(MargenVisor, PBVistaPreviaTrampaMultiple.ClientRectangle.Height - MargenVisor), New Size(PBVistaPreviaTrampaMultiple.ClientRectangle.Width - (MargenVisor * 2), MargenVisor))
        RectanguloInferiorIzquierdo = New Rectangle(New Point(0, PBVistaPreviaTrampaMultiple.ClientRectangle.Height - MargenVisor), New Size(MargenVisor, MargenVisor))
        RectanguloIzquierdo = New Rectangle(New Point(0, MargenVisor), New Size(MargenVisor, PBVistaPreviaTrampaMultiple.ClientRectangle.Width - (MargenVisor * 2)))
        RectanguloInterior = New Rectangle(New Point(MargenVisor, MargenVisor), New Size(PBVistaPreviaTrampaMultiple.ClientRectangle.Width - (MargenVisor * 2), PBVistaPreviaTrampaMultiple.ClientRectangle.Height - (MargenVisor * 2)))

        'Actualizamos el icono Form
        Me.Icon = My.Resources.Herramientas
        ' Balloon tooltips shared by the four decimal labels, with a 1.5 s delay and a 10 s
        ' display.
        Dim TTF As New ToolTip With {.InitialDelay = 1500,
                                     .AutoPopDelay = 10000,
                                     .ReshowDelay = 0,
                                     .IsBalloon = True,
                                     .BackColor = ColorAzulClaro,
                                     .ToolTipIcon = ToolTipIcon.Info,
                                     .ToolTipTitle = Recursos.GetString("General_ToolTipTitulo01", CIRecursos)}
        TTF.SetToolTip(LBLDesplazamientoXTrampaMultipleDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        TTF.SetToolTip(LBLDesplazamientoYTrampaMultipleDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        TTF.SetToolTip(LBLTamañoTrampaMultipleDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))
        TTF.SetToolTip(LBLRotacionTrampaMultipleDec, Recursos.GetString("General_ToolTipTexto01", CIRecursos))

        'Gestión de tamaño de ventana
        If Me.Parent.ClientSize.Height >= Me.Height * 1.2 Then
            ' Expanded layout only when the parent is at least 20% taller than the form: a
            ' 500-pixel form needs a parent of 600 or more. Otherwise the form is locked to the
            ' compact height.
            CHKDecimal.Checked = False
        Else
            Me.MinimumSize = New Size(Me.Width, CHKDecimal.Location.Y + CHKDecimal.Size.Height + 40)
            Me.MaximumSize = Me.MinimumSize
            Me.Size = Me.MaximumSize
        End If

        'Parámetros propios de ShowWithFade
        TTAlpha.ShowAlways = False
        ' TTAlpha fades in and out for the opacity value display.
        TTAlpha.UseFading = True

    End Sub

    ''' <summary>
    ''' Slider steps follow the decimal setting: LargeChange is 10^(6 − decimal). Decimal 0 steps
    ''' radius by 1, and decimal 6 by 0.000001. SmallChange equals LargeChange.
    ''' </summary>
    Private Sub AjustarValoresHSB()

        'Ajustamos los valores de las escalas
        HSBTamañoTrampa.LargeChange = Math.Pow(10, CDbl(TBDecimal.Maximum - TBDecimal.Value))
        ' A WinForms scroll bar reaches at most Maximum − LargeChange + 1 through the user
        ' interface, so adding LargeChange − 1 keeps radius 2 (2000000) reachable at every step
        ' size.
        HSBTamañoTrampa.Maximum = 2000000 + HSBTamañoTrampa.LargeChange - 1
        HSBTamañoTrampa.SmallChange = HSBTamañoTrampa.LargeChange

        HSBOpacidadTrampa.LargeChange = 8
        ' The same rule makes alpha 255 reachable: 255 + 8 − 1 = 262.
        HSBOpacidadTrampa.Maximum = 255 + HSBOpacidadTrampa.LargeChange - 1
        HSBOpacidadTrampa.SmallChange = 1

    End Sub

    ''' <summary>
    ''' Shows the current decimal step, with the digit 1 in the formatted value replaced by a spaced
    ''' asterisk to mark the active position. It also refreshes the rotation increment label and the
    ''' slider step sizes.
    ''' </summary>
    Private Sub TBDecimal_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TBDecimal.ValueChanged

        'Actualización valor visual decimal
        Dim ValorTemporal As String = Replace(FormateaNumero(1 / Math.Pow(10, CDbl(TBDecimal.Value)), CByte(TBDecimal.Maximum), False), "1", " * ")
        ' Removes the space that the asterisk replacement leaves next to the decimal separator,
        ' once on each side.
        ValorTemporal = Replace(ValorTemporal, " " & SeparadorDecimal, SeparadorDecimal, 1, 1)
        ValorTemporal = Replace(ValorTemporal, SeparadorDecimal & " ", SeparadorDecimal, 1, 1)
        LBLDecimal.Text = "Decimal: " & ValorTemporal

        ' The increment text is shown only while the rotate buttons are enabled, which means rows
        ' exist.
        If BTNRotarMasUno.Enabled Then
            LBLIncrementoRotacion.Text = FormateaNumero(Math.Pow(10, CDbl(TBDecimal.Maximum - Math.Min(TBDecimal.Value, 2))) / 1000000, 17, True) & " x"
            LBLIncrementoRotacion.Left = BTNRotarMenosDiez.Left - LBLIncrementoRotacion.Width
        Else
            LBLIncrementoRotacion.Text = Nothing
        End If

        'Ajustamos los valores de las escalas
        AjustarValoresHSB()

    End Sub

    ''' <summary>
    ''' Empties the working list and the preview. The view box is unchecked first, so the canvas
    ''' traps are not reloaded.
    ''' </summary>
    Private Sub BTNResetearValores_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNResetearValores.Click

        'Detenemos el classicmode
        If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.Checked = False

        'Liberamos las trampas
        LiberarTrampas()
        ' Disabled sliders only blank their labels, so later value changes cannot index the
        ' now-empty array.
        HSBTamañoTrampa.Enabled = False
        HSBOpacidadTrampa.Enabled = False

        'Limpiamos la vista
        LVTrampaMultiple.Items.Clear()

        'Control de títulos
        Me.Text = Replace(Recursos.GetString("FRMTrampaMultiple_Numero", CIRecursos), "- ###", "")

        'Gestión imageList
        ILMiniaturasTrampas.Images.Clear()

        'Control de cursor
        PBVistaPreviaTrampaMultiple.Cursor = Cursors.Default
        PBordeVistaPreviaTrampaMultiple.BackColor = Color.FromArgb(230, 45, 45)

        'Limpiamos el preview
        PBVistaPreviaTrampaMultiple.BackgroundImage = My.Resources.Transparencia
        PBVistaPreviaTrampaMultiple.Image = Nothing
        MapaDeBitsTrampaMultiple = Nothing

        'Gestión menú submenú
        If FRMEdicion.CHKMultiple.Checked Then FRMEdicion.BTNAplicarTrampa.Text = Recursos.GetString("FRMEdicion_Añadir", CIRecursos)

    End Sub

    Private Sub LBLDesplazamientoXTrampaMultipleDec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBLDesplazamientoXTrampaMultipleDec.Click

        EnviaFocoAControlDecimal()

    End Sub

    Private Sub LBLDesplazamientoYTrampaMultipleDec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LBLDesplazamientoYTrampaMultipleDec.Click

        EnviaFocoAControlDecimal()

    End Sub

    ''' <summary>
    ''' Expands the decimal group if it is collapsed, then focuses TBDecimal. The mouse pointer is
    ''' moved to its center; the track bar's position inside the group is converted to screen
    ''' coordinates.
    ''' </summary>
    Private Sub EnviaFocoAControlDecimal()

        'Gestión de bloqueo de CHKDecimal
        If CHKDecimal.Checked Then CHKDecimal.Checked = False

        TBDecimal.Focus()
        ' The group's offset is added because TBDecimal is positioned relative to GBDecimal, not
        ' the form.
        Cursor.Position = Me.PointToScreen(New Point(TBDecimal.Location.X + GBDecimal.Location.X + (TBDecimal.Width / 2), TBDecimal.Location.Y + GBDecimal.Location.Y + (TBDecimal.Height / 2)))

    End Sub

    ''' <summary>
    ''' Creates a new help dialog only when the current one is not visible; otherwise it brings the
    ''' existing one forward.
    ''' </summary>
    Private Sub PInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PInfo.Click

        If Not Mensaje01.Visible Then
            Mensaje01 = New DLGInformacionEnlace(Recursos.GetString("FRMTrampaMultiple_Mensaje01_Titulo", CIRecursos),
                                                 Recursos.GetString("FRMTrampaMultiple_Mensaje01_Texto", CIRecursos),
                                                 Recursos.GetString("FRMTrampaMultiple_Mensaje01_TextoEnlace", CIRecursos),
                                                 FRMEdicion,
                                                 SystemIcons.Information,
                                                 True)
        Else
            Mensaje01.Activate()
        End If

    End Sub

    ''' <summary>
    ''' Runs one synthetic down, move and up per active direction flag, each with one pixel of drag
    ''' distance. Each flag therefore moves the group 10^-decimal plane units, clamped like a real
    ''' drag, and a corner applies two such steps. Up uses −1 on Y, which raises the imaginary part
    ''' of every offset.
    ''' </summary>
    Private Sub AplicaMovimientoClick()

        'Aplicamos la acción
        If MovimientoArriba Then
            ' The synthetic down at (0, 0) recomputes the group center and copies the current
            ' preview before the one-pixel move.
            PBVistaPreviaTrampaMultiple_MouseDown("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
            PBVistaPreviaTrampaMultiple_MouseMove("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, -1, 0))
            PBVistaPreviaTrampaMultiple_MouseUp("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, -1, 0))
        End If
        If MovimientoAbajo Then
            PBVistaPreviaTrampaMultiple_MouseDown("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
            PBVistaPreviaTrampaMultiple_MouseMove("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 1, 0))
            PBVistaPreviaTrampaMultiple_MouseUp("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 1, 0))
        End If
        If MovimientoIzquierda Then
            PBVistaPreviaTrampaMultiple_MouseDown("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
            PBVistaPreviaTrampaMultiple_MouseMove("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, -1, 0, 0))
            PBVistaPreviaTrampaMultiple_MouseUp("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, -1, 0, 0))
        End If
        If MovimientoDerecha Then
            PBVistaPreviaTrampaMultiple_MouseDown("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 0, 0, 0))
            PBVistaPreviaTrampaMultiple_MouseMove("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 1, 0, 0))
            PBVistaPreviaTrampaMultiple_MouseUp("AccesoDirecto", New System.Windows.Forms.MouseEventArgs(System.Windows.Forms.MouseButtons.Left, 1, 1, 0, 0))
        End If

    End Sub

    ''' <summary>
    ''' After the first 500 ms the repeat speeds up to every 20 ms until the real MouseUp resets it.
    ''' </summary>
    Private Sub TemporizadorMovimientoClick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TemporizadorMovimientoClick.Tick

        'Aumentamos la rapidez del scroll
        TemporizadorMovimientoClick.Interval = 20

        'Efectuamos el movimiento
        AplicaMovimientoClick()

    End Sub

    ''' <summary>
    ''' Each rotate button starts repeating on press with its amount (±1 or ±10 steps) and stops on
    ''' release through RotacionFin.
    ''' </summary>
    Private Sub BTNRotarMasUno_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BTNRotarMasUno.MouseDown

        RotacionIni(+1)

    End Sub

    Private Sub BTNRotarMenosUno_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BTNRotarMenosUno.MouseDown

        RotacionIni(-1)

    End Sub

    Private Sub BTNRotarMasDiez_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BTNRotarMasDiez.MouseDown

        RotacionIni(+10)

    End Sub

    Private Sub BTNRotarMenosDiez_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BTNRotarMenosDiez.MouseDown

        RotacionIni(-10)

    End Sub

    ''' <summary>
    ''' Releasing any rotate button stops the repeat and refreshes labels and rows.
    ''' </summary>
    Private Sub BTNRotarMasUno_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BTNRotarMasUno.MouseUp

        RotacionFin()

    End Sub

    Private Sub BTNRotarMenosUno_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BTNRotarMenosUno.MouseUp

        RotacionFin()

    End Sub

    Private Sub BTNRotarMasDiez_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BTNRotarMasDiez.MouseUp

        RotacionFin()

    End Sub

    Private Sub BTNRotarMenosDiez_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles BTNRotarMenosDiez.MouseUp

        RotacionFin()

    End Sub

    ''' <summary>
    ''' The degrees per tick are the negated amount times 10^(Maximum − min(decimal, 2)) / 1000000.
    ''' With Maximum 6 and decimal 0, the +10 button gives −10 degrees per tick; with decimal 4 it
    ''' gives −0.1. One tick is applied at once, then the timer repeats.
    ''' </summary>
    Private Sub RotacionIni(ByVal Cantidad As Double)

        ' While the timer is running, a second press does not restart it or change the amount.
        If Not TemporizadorRotacionClick.Enabled Then

            'Asignamos la rotación pendiente
            RotacionPendienteTrampaOrbital = -Cantidad * (Math.Pow(10, CDbl(TBDecimal.Maximum - Math.Min(TBDecimal.Value, 2))) / 1000000)

            'Forzamos la rotación
            TemporizadorRotacionClick_Tick(Nothing, Nothing)

            'Desencadenamos la rotación
            TemporizadorRotacionClick.Start()

        End If

    End Sub

    ''' <summary>
    ''' Stops the repeat and marks the view box Indeterminate. The group center is recomputed only
    ''' now, after all ticks. The offset labels and rows are then refreshed.
    ''' </summary>
    Private Sub RotacionFin()

        'Detenemos el temporizador
        TemporizadorRotacionClick.Stop()

        'Gestión del ClassicMode
        If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

        'Inicializamos los valores
        InicializaValoresDeTrampaMultiple()

        'Actualizamos el valor de desplazamiento
        LBLValorDesplazamientoXTrampaMultiple.Text = "x: " & FormateaNumero(DesplazamientoXTrampaMultiple, 6, False)
        LBLValorDesplazamientoYTrampaMultiple.Text = "y: " & FormateaNumero(-DesplazamientoYTrampaMultiple, 6, False)

        'Actualizamos el listview
        MuestraInformacionTrampas(TrampasGestor)

    End Sub

    ''' <summary>
    ''' Adds the pending amount to each rotation, turns each offset by the same angle around
    ''' CentroComun, clamps offsets to -2..2, and renders at once. CentroComun is not updated during
    ''' the ticks, so the whole press turns around one fixed pivot.
    ''' </summary>
    Private Sub TemporizadorRotacionClick_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TemporizadorRotacionClick.Tick

        'Aplicamos la rotación a las capas
        For CadenaDato As Integer = 0 To TrampasGestor.Length - 1
            'Verificamos si estamos rotando sobre el eje 360
            If TrampasGestor(CadenaDato).Rotacion >= 0 AndAlso TrampasGestor(CadenaDato).Rotacion + RotacionPendienteTrampaOrbital > 360 Then
                ' Keeps rotation within about ±360: a non-negative value that would pass 360 loses
                ' 360, so 355 + 10 becomes 5. A negative value below −360 gains 360, so −355 − 10
                ' becomes −5.
                TrampasGestor(CadenaDato).Rotacion += (RotacionPendienteTrampaOrbital - 360)
            ElseIf TrampasGestor(CadenaDato).Rotacion < 0 AndAlso TrampasGestor(CadenaDato).Rotacion + RotacionPendienteTrampaOrbital < -360 Then
                TrampasGestor(CadenaDato).Rotacion += (RotacionPendienteTrampaOrbital + 360)
            Else
                TrampasGestor(CadenaDato).Rotacion += RotacionPendienteTrampaOrbital
            End If
            ' The angle is negated and converted from degrees to radians, so the offsets orbit the
            ' center consistently with each trap's own rotation.
            TrampasGestor(CadenaDato).Desplazamiento = _
                            ComplexPlugin.Rotar(TrampasGestor(CadenaDato).Desplazamiento, -RotacionPendienteTrampaOrbital * (Math.PI / 180), CentroComun)
            TrampasGestor(CadenaDato).Desplazamiento = _
                New Numerics.Complex(Math.Min(Math.Max(TrampasGestor(CadenaDato).Desplazamiento.Real, -2), 2), _
                                     Math.Min(Math.Max(TrampasGestor(CadenaDato).Desplazamiento.Imaginary, -2), 2))
        Next

        'Actualizamos el rendering on the go
        DibujaTrampaOrbital()

    End Sub

    Private Sub LBLTamañoTrampaMultipleDec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLTamañoTrampaMultipleDec.Click

        EnviaFocoAControlDecimal()

    End Sub

    Private Sub LBLRotacionTrampaMultipleDec_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LBLRotacionTrampaMultipleDec.Click

        EnviaFocoAControlDecimal()

    End Sub

    ''' <summary>
    ''' Moving the form would leave the opacity tooltip behind, so it is hidden.
    ''' </summary>
    Private Sub FRMTrampa_Move(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Move

        'Ocultamos el capa Tooltip
        TTAlpha.Hide(HSBOpacidadTrampa)

    End Sub

    ''' <summary>
    ''' Enter on the opacity slider applies the list when apply is allowed.
    ''' </summary>
    Private Sub HSBOpacidadTrampa_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles HSBOpacidadTrampa.KeyDown

        'Gestión del ToolTip de opacidad
        TTAlpha.Hide(HSBOpacidadTrampa)
        'Gestión tecla Enter
        If e.KeyCode = Keys.Enter And BTNAplicar.Enabled Then BTNAplicar_Click(sender, e)

    End Sub

    ''' <summary>
    ''' The tooltip is disposed and rebuilt on each hover, so it shows the current alpha after a 1 s
    ''' delay.
    ''' </summary>
    Private Sub HSBOpacidadTrampa_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBOpacidadTrampa.MouseEnter

        'Mostramos el valor del texto del slider
        TTAlpha.RemoveAll()
        TTAlpha.Dispose()
        TTAlpha = New ToolTip With {.InitialDelay = 1000,
                                    .AutoPopDelay = 10000,
                                    .ReshowDelay = 0}
        TTAlpha.SetToolTip(HSBOpacidadTrampa, "Alpha: " & HSBOpacidadTrampa.Value.ToString)

    End Sub

    Private Sub HSBOpacidadTrampa_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles HSBOpacidadTrampa.MouseLeave

        ' MouseLeave can fire while the pointer is still over the slider's area, so the tooltip is
        ' hidden only when the pointer is really outside.
        If Not HSBOpacidadTrampa.ClientRectangle.Contains(HSBOpacidadTrampa.PointToClient(Cursor.Position)) Then TTAlpha.Hide(HSBOpacidadTrampa)

    End Sub

    Private Sub FRMTrampa_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave

        'Ocultamos el capa Tooltip
        TTAlpha.Hide(HSBOpacidadTrampa)

    End Sub

    ''' <summary>
    ''' Disposes every working trap and puts an empty array in its place, so later loops over
    ''' TrampasGestor run zero times.
    ''' </summary>
    Private Sub LiberarTrampas()

        For CadenaDato As Integer = 0 To TrampasGestor.Length - 1
            If Not IsNothing(TrampasGestor(CadenaDato)) Then TrampasGestor(CadenaDato).Dispose()
        Next
        TrampasGestor = {}

    End Sub

    ''' <summary>
    ''' Check box color: transparent when disabled or unchecked, dark blue when Checked, light blue
    ''' when Indeterminate, which marks local edits.
    ''' </summary>
    Private Sub PonerBackColorChk()

        CHKVerTrampaActual.BackColor = If(Not CHKVerTrampaActual.Enabled OrElse CHKVerTrampaActual.CheckState = CheckState.Unchecked, Color.Transparent,
                                       If(CHKVerTrampaActual.CheckState = CheckState.Checked, ColorAzulOscuro, ColorAzulClaro))

    End Sub

End Class
