' Owner-draws the items of several list and combo boxes of the editing form, each as a 12-pixel
' thumbnail from an image list followed by that image's key as text, and records every drawn
' item's width in a per-control array. It also paints two gray divider lines, handles the shadow
' and last-iteration color dialogs, resets the rotation display and maps Enter on the trap
' scrollbars to the apply button. The color strip preview lets the user drag a shift marker.
' MouseDown fixes the drag origin X1P, and MouseMove turns the distance to X2P plus
' DesplazamientoPendiente into a palette shift drawn on MBTiraColorCopia, a working copy of
' MBTiraColor. The TraspasandoEstado flag, when set, stops color and checkbox changes from marking
' the "view current" checkboxes as Indeterminate.
Imports System.Drawing.Drawing2D

Partial Friend Class FRMEdicion
    Inherits System.Windows.Forms.Form

    Private Sub LBPaletas_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles LBPaletas.DrawItem
        ' Thumbnail side and gap before the text, so the text always starts 14 pixels right of the
        ' item's left edge.
        Dim AnchoImagen As Byte = 12
        Dim AnchoEspacio As Byte = 2
        ' Resizes the width array to the current item count on every draw while keeping entries
        ' already measured; with zero items the upper bound of -1 yields an empty array.
        ReDim Preserve AnchoItemsLBPaletas(LBPaletas.Items.Count - 1)
        ' The background is drawn before the index check so the area is still cleared when there
        ' is no item to draw.
        e.DrawBackground()

        ' Index is -1 when the control has no item to paint.
        If e.Index < 0 Then Return

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' Repaints a white column 15 pixels wide and ItemHeight+1 tall, starting one pixel up and
        ' left, so the thumbnail area stays white even over a selection highlight.
        e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(AnchoImagen + AnchoEspacio + 1, LBPaletas.ItemHeight + 1)))

        ' Index 0, 1 and 2 of the palette type combo select ILMiniaturasPaletasIntegradas,
        ' ILMiniaturasPaletasExternas and ILMiniaturasPaletasPersonalizadas; any other index
        ' leaves only the background and the white column.
        Select Case CBTipoPaletaPrincipal.SelectedIndex
            Case 0
                ' When the list holds more items than the image list, the extra items get no
                ' thumbnail or text and their width entry keeps its previous value, zero if new.
                If e.Index >= FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Count Then Exit Sub
                ' The Bitmap constructor scales the thumbnail to 12x12; the scaled copy is
                ' disposed once drawn.
                Dim Imagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasIntegradas.Images(e.Index), New Size(AnchoImagen, AnchoImagen))
                ' The width is measured with TextRenderer even though the text is drawn with
                ' Graphics.DrawString.
                Dim DimensionesTexto As Size = TextRenderer.MeasureText(FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Keys(e.Index), e.Font)

                e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                Using PincelTexto As New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasIntegradas.Images.Keys(e.Index), e.Font, PincelTexto, e.Bounds.Left + AnchoImagen + AnchoEspacio, e.Bounds.Top)
                End Using
                Imagen.Dispose()

                ' Stored width is thumbnail plus gap plus text, for example 12 + 2 + 80 = 94 for
                ' text measuring 80 pixels.
                AnchoItemsLBPaletas(e.Index) = AnchoImagen + AnchoEspacio + DimensionesTexto.Width
            Case 1
                If e.Index >= FRMArchivo.ILMiniaturasPaletasExternas.Images.Count Then Exit Sub
                Dim Imagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasExternas.Images(e.Index), New Size(AnchoImagen, AnchoImagen))
                Dim DimensionesTexto As Size = TextRenderer.MeasureText(FRMArchivo.ILMiniaturasPaletasExternas.Images.Keys(e.Index), e.Font)

                e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                Using PincelTexto As New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasExternas.Images.Keys(e.Index), e.Font, PincelTexto, e.Bounds.Left + AnchoImagen + AnchoEspacio, e.Bounds.Top)
                End Using
                Imagen.Dispose()

                AnchoItemsLBPaletas(e.Index) = AnchoImagen + AnchoEspacio + DimensionesTexto.Width
            Case 2
                If e.Index >= FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Count Then Exit Sub
                Dim Imagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images(e.Index), New Size(AnchoImagen, AnchoImagen))
                Dim DimensionesTexto As Size = TextRenderer.MeasureText(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Keys(e.Index), e.Font)

                e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
                Using PincelTexto As New SolidBrush(e.ForeColor)
                    e.Graphics.DrawString(FRMArchivo.ILMiniaturasPaletasPersonalizadas.Images.Keys(e.Index), e.Font, PincelTexto, e.Bounds.Left + AnchoImagen + AnchoEspacio, e.Bounds.Top)
                End Using
                Imagen.Dispose()

                AnchoItemsLBPaletas(e.Index) = AnchoImagen + AnchoEspacio + DimensionesTexto.Width
        End Select
    End Sub

    Private Sub LBPatrones_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles LBPatrones.DrawItem
        Dim AnchoImagen As Byte = 12
        Dim AnchoEspacio As Byte = 2
        ' Same layout as the palette list, but always fed from ILMiniaturasPatrones with no type
        ' selection.
        ReDim Preserve AnchoItemsLBPatrones(LBPatrones.Items.Count - 1)
        e.DrawBackground()

        If e.Index < 0 Then Return

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(AnchoImagen + AnchoEspacio + 1, LBPatrones.ItemHeight + 1)))

        ' Items beyond the pattern image list are left without thumbnail, text or width.
        If e.Index >= FRMArchivo.ILMiniaturasPatrones.Images.Count Then Exit Sub
        Dim Imagen As Image = New Bitmap(FRMArchivo.ILMiniaturasPatrones.Images(e.Index), New Size(AnchoImagen, AnchoImagen))
        Dim DimensionesTexto As Size = TextRenderer.MeasureText(FRMArchivo.ILMiniaturasPatrones.Images.Keys(e.Index), e.Font)

        e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
        Using PincelTexto As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(FRMArchivo.ILMiniaturasPatrones.Images.Keys(e.Index), e.Font, PincelTexto, e.Bounds.Left + AnchoImagen + AnchoEspacio, e.Bounds.Top)
        End Using
        Imagen.Dispose()

        AnchoItemsLBPatrones(e.Index) = AnchoImagen + AnchoEspacio + DimensionesTexto.Width
    End Sub

    Private Sub LBSuperFormulas_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles LBSuperFormulas.DrawItem
        Dim AnchoImagen As Byte = 12
        Dim AnchoEspacio As Byte = 2
        ReDim Preserve AnchoItemsLBSuperFormulas(LBSuperFormulas.Items.Count - 1)
        e.DrawBackground()

        If e.Index < 0 Then Return

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(AnchoImagen + AnchoEspacio + 1, LBSuperFormulas.ItemHeight + 1)))

        ' Return here has the same effect as Exit Sub in the palette handler.
        If e.Index >= DLGSelector.ILMiniaturasSuperFormulas.Images.Count Then Return
        ' The 12x12 thumbnail comes from Imagenes.AjustarTamaño instead of the Bitmap constructor,
        ' and the returned image is disposed after drawing.
        Dim Imagen As Image = Imagenes.AjustarTamaño(DLGSelector.ILMiniaturasSuperFormulas.Images(e.Index), AnchoImagen, AnchoImagen)
        Dim DimensionesTexto As Size = TextRenderer.MeasureText(DLGSelector.ILMiniaturasSuperFormulas.Images.Keys(e.Index), e.Font)

        e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
        Using PincelTexto As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(DLGSelector.ILMiniaturasSuperFormulas.Images.Keys(e.Index), e.Font, PincelTexto, e.Bounds.Left + AnchoImagen + AnchoEspacio, e.Bounds.Top)
        End Using
        Imagen.Dispose()

        AnchoItemsLBSuperFormulas(e.Index) = AnchoImagen + AnchoEspacio + DimensionesTexto.Width
    End Sub

    Private Sub CBSuperFormasEscape_DrawItem(sender As Object, e As DrawItemEventArgs) Handles CBSuperFormasEscape.DrawItem
        Dim AnchoImagen As Byte = 12
        Dim AnchoEspacio As Byte = 2
        ' Combo box counterpart of the list handlers, fed from ILMiniaturasSuperFormulasSolidas
        ' and storing widths in AnchoItemsCBFormulasEscape.
        ReDim Preserve AnchoItemsCBFormulasEscape(CBSuperFormasEscape.Items.Count - 1)
        e.DrawBackground()

        If e.Index < 0 Then Return

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(AnchoImagen + AnchoEspacio + 1, CBSuperFormasEscape.ItemHeight + 1)))

        If e.Index >= DLGSelector.ILMiniaturasSuperFormulasSolidas.Images.Count Then Return
        Dim Imagen As Image = Imagenes.AjustarTamaño(DLGSelector.ILMiniaturasSuperFormulasSolidas.Images(e.Index), AnchoImagen, AnchoImagen)
        Dim DimensionesTexto As Size = TextRenderer.MeasureText(DLGSelector.ILMiniaturasSuperFormulasSolidas.Images.Keys(e.Index), e.Font)

        e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
        Using PincelTexto As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(DLGSelector.ILMiniaturasSuperFormulasSolidas.Images.Keys(e.Index), e.Font, PincelTexto, e.Bounds.Left + AnchoImagen + AnchoEspacio, e.Bounds.Top)
        End Using
        Imagen.Dispose()

        AnchoItemsCBFormulasEscape(e.Index) = AnchoImagen + AnchoEspacio + DimensionesTexto.Width
    End Sub

    Private Sub LBFormulas_DrawItem(sender As Object, e As System.Windows.Forms.DrawItemEventArgs) Handles LBFormulas.DrawItem
        Dim AnchoImagen As Byte = 12
        Dim AnchoEspacio As Byte = 2
        ReDim Preserve AnchoItemsLBFormulas(LBFormulas.Items.Count - 1)
        e.DrawBackground()

        If e.Index < 0 Then Return

        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        e.Graphics.FillRectangle(Brushes.White, New Rectangle(New Point(e.Bounds.Left - 1, e.Bounds.Top - 1), New Size(AnchoImagen + AnchoEspacio + 1, LBFormulas.ItemHeight + 1)))

        ' This list draws from FRMArchivo.ILMiniaturasSuperFormulas, not from the DLGSelector list
        ' used by LBSuperFormulas.
        If e.Index >= FRMArchivo.ILMiniaturasSuperFormulas.Images.Count Then Return
        Dim Imagen As Image = New Bitmap(FRMArchivo.ILMiniaturasSuperFormulas.Images(e.Index), New Size(AnchoImagen, AnchoImagen))
        Dim DimensionesTexto As Size = TextRenderer.MeasureText(FRMArchivo.ILMiniaturasSuperFormulas.Images.Keys(e.Index), e.Font)

        e.Graphics.DrawImage(Imagen, New PointF(e.Bounds.Left, e.Bounds.Top))
        Using PincelTexto As New SolidBrush(e.ForeColor)
            e.Graphics.DrawString(FRMArchivo.ILMiniaturasSuperFormulas.Images.Keys(e.Index), e.Font, PincelTexto, e.Bounds.Left + AnchoImagen + AnchoEspacio, e.Bounds.Top)
        End Using
        Imagen.Dispose()

        AnchoItemsLBFormulas(e.Index) = AnchoImagen + AnchoEspacio + DimensionesTexto.Width
    End Sub

    Private Sub PLineaPaletaTrampa_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PLineaPaletaTrampa.Paint
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        ' Horizontal 2-pixel gray line across the middle; the Double from Height / 2 is converted
        ' to Integer with round-half-to-even, so a height of 5 gives y = 2.
        e.Graphics.DrawLine(New Pen(Brushes.Gray, 2), New Point(0, PLineaPaletaTrampa.ClientSize.Height / 2), New Point(PLineaPaletaTrampa.ClientSize.Width - 1, PLineaPaletaTrampa.ClientSize.Height / 2))
    End Sub

    Private Sub PLineaPaletaPrincipal_Paint(sender As Object, e As System.Windows.Forms.PaintEventArgs) Handles PLineaPaletaPrincipal.Paint
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' Vertical line at the panel's center; a width of 10 gives (10 - 1) / 2 = 4.5, which
        ' converts to x = 4.
        e.Graphics.DrawLine(New Pen(Brushes.Gray, 2), New Point((PLineaPaletaPrincipal.ClientSize.Width - 1) / 2, 0), New Point((PLineaPaletaPrincipal.ClientSize.Width - 1) / 2, PLineaPaletaPrincipal.ClientSize.Height - 1))
    End Sub

    Friend Sub BTNRestablecerRotacion_Click(sender As Object, e As System.EventArgs) Handles BTNRestablecerRotacion.Click
        ' A checked box becomes Indeterminate; any other state is set to Checked and immediately
        ' back to its previous value, which raises the change events twice while leaving the
        ' visible state unchanged.
        If CHKVerRotacionActual.CheckState = CheckState.Checked Then CHKVerRotacionActual.CheckState = CheckState.Indeterminate Else Dim Aux As CheckState = CHKVerRotacionActual.CheckState : CHKVerRotacionActual.CheckState = CheckState.Checked : CHKVerRotacionActual.CheckState = Aux

        ' Defaults to the active canvas, but when the method is called with a FRMLienzo as sender,
        ' matched by type name, that canvas is used instead.
        Dim Fractal As FRMLienzo = MainFormInstance.FRMActivo : If Not IsNothing(sender) AndAlso sender.GetType.Name = FRMLienzo.GetType.Name Then Fractal = sender
        ' A hidden canvas gives an offset of 0. Otherwise the rotation is scaled by 180/π (radians
        ' to degrees), plus 90 for the Buddhabrot family and SIMONE_ATTRACTOR; for example, 0.5
        ' gives about 28.65, or 118.65 with the extra 90.
        DesplazamientoRotacion = If(Fractal.Visible, Fractal._Parametros.Rotacion * 57.29577951308232 + If(EsFamiliaBuddhabrot(Fractal._Parametros.Algoritmo) OrElse Fractal._Parametros.Algoritmo = AlgoritmoFractal.SIMONE_ATTRACTOR, 90, 0), 0)
        MostrarRotacion(DesplazamientoRotacion, False)
    End Sub

    Friend Sub PColorSombra_Click(sender As Object, e As System.EventArgs) Handles PColorSombra.Click
        If CDColorSombra.ShowDialog() = DialogResult.OK Then
            ' Only an accepted dialog changes anything; cancelling leaves the color and the
            ' checkboxes untouched.
            If Not TraspasandoEstado AndAlso CHKVerPaletaActual.Checked Then CHKVerPaletaActual.CheckState = CheckState.Indeterminate
            PColorSombra.BackColor = CDColorSombra.Color
        End If
    End Sub

    Friend Sub PColorUltimaIteracion_Click(sender As Object, e As System.EventArgs) Handles PColorUltimaIteracion.Click
        If CDColorUltimaIteracion.ShowDialog() = DialogResult.OK Then
            If Not TraspasandoEstado AndAlso CHKVerPaletaActual.Checked Then CHKVerPaletaActual.CheckState = CheckState.Indeterminate
            PColorUltimaIteracion.BackColor = CDColorUltimaIteracion.Color
            ' Setting Checked to a value it already has raises no event, so when the box is
            ' already checked its handler is called directly; otherwise setting Checked raises it.
            If CHKColorearUltimaIteracion.Checked Then CHKColorearUltimaIteracion_CheckedChanged(Nothing, Nothing) Else CHKColorearUltimaIteracion.Checked = True
            ' Palette-based last-iteration coloring is cleared after every accepted color choice.
            CHKUltimaIteracionPaleta.Checked = False
        End If
    End Sub

    Private Sub HSBRotacionTrampa_KeyDown(sender As Object, e As KeyEventArgs) Handles HSBRotacionTrampa.KeyDown
        ' The non-short-circuit And evaluates both operands; Enter triggers the apply handler only
        ' while its button is enabled, passing the scrollbar as sender.
        If e.KeyCode = Keys.Enter And BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
    End Sub

    Private Sub HSBDivisorTrampa_KeyDown(sender As Object, e As KeyEventArgs) Handles HSBDivisorTrampa.KeyDown
        If e.KeyCode = Keys.Enter And BTNAplicarTrampa.Enabled Then BTNAplicarTrampa_Click(sender, e)
    End Sub

    Private Sub BTNEditor_Click(sender As Object, e As EventArgs) Handles BTNEditor.Click
        ' Reuses the main form's menu handler, passing that menu item as the sender.
        MainFormInstance.SubmenuVerEditorPaletasPersonalizadas_Click(MainFormInstance.SubmenuVerEditorPaletasPersonalizadas, Nothing)
    End Sub
#Region "Vista previa - Paleta"

    ''' <summary>
    ''' Also called directly with Nothing arguments from PColorUltimaIteracion_Click, so neither
    ''' argument may be used here.
    ''' </summary>
    Private Sub CHKColorearUltimaIteracion_CheckedChanged(sender As Object, e As EventArgs) Handles CHKColorearUltimaIteracion.CheckedChanged
        If TraspasandoEstado = False AndAlso CHKVerPaletaActual.Checked Then CHKVerPaletaActual.CheckState = CheckState.Indeterminate
        If CHKColorearUltimaIteracion.Checked Then
            ' For special algorithms or those with built-in coloring, the palette type is forced
            ' to index 0 and the item whose text equals the localized default string is selected.
            If EsAlgoritmoEspecial(MainFormInstance.FRMActivo._Parametros.Algoritmo) OrElse TieneColoracionIntegrada(MainFormInstance.FRMActivo._Parametros.Algoritmo) Then
                CBTipoPaletaPrincipal.SelectedIndex = 0
                LBPaletas.SelectedItem = Recursos.GetString("General_STRPorDefecto", CIRecursos)
            End If
        Else
            ' The flag is raised only while the other box is unchecked, then restored to its saved
            ' value rather than to False, so an outer state transfer already in progress stays
            ' marked.
            Dim Estado As Boolean = TraspasandoEstado
            TraspasandoEstado = True
            CHKUltimaIteracionPaleta.Checked = False
            TraspasandoEstado = Estado
        End If
    End Sub

    Private Sub PBVistaPreviaTiraColor_MouseDown(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaTiraColor.MouseDown
        'Si la imagen de vista previa de la tira de color no se ha generado, se sale del evento
        If e.Button <> Windows.Forms.MouseButtons.Left OrElse IsNothing(MBTiraColor) OrElse LBPaletas.SelectedIndex <= -1 Then Exit Sub

        'Si el evento se ha generado por el temporizador, no se compueban los rectángulos de desplazamiento
        If sender.ToString = "AccesoDirecto" OrElse RectanguloInteriorTira.Contains(PBVistaPreviaTiraColor.PointToClient(Cursor.Position)) Then
            ' Clears any interruption left over from an earlier drag so MouseMove may process this
            ' one.
            InterrumpirSelector = False
            'Se inicializa para que puedan funcionar los eventos de cambio de valor al reproducir una animación
            'Si la tira de color es mayor de 1 pixel, se establecen los limites del desplazamiento, incluyendo si se pulsa fuera del selector
            X1P = e.X
            ' Both ends start at the press position, so the drag span is zero until the mouse
            ' moves. A call from MouseMove with the "AccesoDirecto" sender also lands here and
            ' resets the origin after the cursor wraps.
            X2P = e.X
        Else
            ' A press outside the inner rectangle switches to click movement, which the drag
            ' branch of MouseMove refuses while MovimientoClick is set.
            MovimientoClick = True
            If RectanguloDerechoTira.Contains(PBVistaPreviaTiraColor.PointToClient(Cursor.Position)) Then
                ' A press outside both side rectangles sets neither direction flag.
                MovimientoDerecha = True
            ElseIf RectanguloIzquierdoTira.Contains(PBVistaPreviaTiraColor.PointToClient(Cursor.Position)) Then
                MovimientoIzquierda = True
            End If

            ' Applies one step at once; the timer, tagged with the same "TIRACOLOR" key, is
            ' started only if not already running.
            AplicaMovimientoClick("TIRACOLOR")
            If Not TemporizadorMovimientoClick.Enabled Then TemporizadorMovimientoClick.Tag = "TIRACOLOR" : TemporizadorMovimientoClick.Start()
        End If
    End Sub

    ''' <summary>
    ''' Removes any side-button highlight by showing the unmodified base image again.
    ''' </summary>
    Private Sub PBVistaPreviaTiraColor_MouseLeave(sender As Object, e As EventArgs) Handles PBVistaPreviaTiraColor.MouseLeave
        'Se restablece la imagen de vista previa de la tira de color
        PBVistaPreviaTiraColor.Image = MBTiraColor
    End Sub

    Private Sub PBVistaPreviaTiraColor_MouseMove(sender As Object, e As MouseEventArgs) Handles PBVistaPreviaTiraColor.MouseMove
        'Si el botón izquierdo del ratón no está pulsado
        If e.Button = Windows.Forms.MouseButtons.None Then
            'Si la imagen de vista previa de la tira de color no se ha generado, se genera
            If IsNothing(MBTiraColor) Then MBTiraColor = New Bitmap(PBVistaPreviaTiraColor.ClientSize.Width, PBVistaPreviaTiraColor.ClientSize.Height, Imaging.PixelFormat.Format32bppArgb)
            'Se establece la imagen de vista previa de la tira de color como la del gestor de memoria de bloques
            If Not IsNothing(GraficosMBTiraColorCopia) Then GraficosMBTiraColorCopia.Dispose()
            ' While hovering, the copy and its Graphics are rebuilt from the base image on each
            ' move, and the previous ones are disposed first.
            If Not IsNothing(MBTiraColorCopia) Then MBTiraColorCopia.Dispose()
            MBTiraColorCopia = New Bitmap(MBTiraColor)
            'Enlaza la clase Graphics al Bitmap
            GraficosMBTiraColorCopia = Graphics.FromImage(MBTiraColorCopia)
            'Se establece el renderizado en alta calidad
            GraficosMBTiraColorCopia.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            'Se comprueba si los botones de desplazamiento están siendo señalados
            If RectanguloDerechoTira.Contains(PBVistaPreviaTiraColor.PointToClient(Cursor.Position)) Then
                PBVistaPreviaTiraColor.Cursor = Cursors.PanEast
                ' The hovered side button gets a translucent fill (alpha 96) and a dashed outline
                ' drawn on the copy only, so the base image stays clean.
                GraficosMBTiraColorCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloDerechoTira)
                GraficosMBTiraColorCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloDerechoTira)
                PBVistaPreviaTiraColor.Image = MBTiraColorCopia
            ElseIf RectanguloIzquierdoTira.Contains(PBVistaPreviaTiraColor.PointToClient(Cursor.Position)) Then
                PBVistaPreviaTiraColor.Cursor = Cursors.PanWest
                GraficosMBTiraColorCopia.FillRectangle(New SolidBrush(Color.FromArgb(96, ColorAzulMuyOscuro.R, ColorAzulMuyOscuro.G, ColorAzulMuyOscuro.B)), RectanguloIzquierdoTira)
                GraficosMBTiraColorCopia.DrawRectangle(LapizAzulDiscontinuoPersonalizado, RectanguloIzquierdoTira)
                PBVistaPreviaTiraColor.Image = MBTiraColorCopia
            Else
                PBVistaPreviaTiraColor.Image = MBTiraColor
                'Si se han cruzado los límites de la paleta, no se permite el desplazamiento
                If DesplazamientoPaletaTrampa = -PaletaTrampa.Longitud Then
                    PBVistaPreviaTiraColor.Cursor = Cursors.PanEast
                ElseIf DesplazamientoPaletaTrampa = PaletaTrampa.Longitud Then
                    PBVistaPreviaTiraColor.Cursor = Cursors.PanWest
                Else
                    PBVistaPreviaTiraColor.Cursor = Cursors.NoMoveHoriz
                End If
            End If
            ' Hover moves never reach the drag logic below.
            Exit Sub
        End If

        ' AndAlso binds tighter than Or, so the "AccesoDirecto" sender alone passes. Otherwise a
        ' left-button drag needs no click movement, no interruption, a base image, a selected
        ' palette and a trap palette longer than 1.
        If sender.ToString = "AccesoDirecto" Or Not MovimientoClick AndAlso Not InterrumpirSelector AndAlso e.Button = Windows.Forms.MouseButtons.Left AndAlso Not IsNothing(MBTiraColor) AndAlso LBPaletas.SelectedIndex > -1 AndAlso PaletaTrampa.Longitud > 1 Then
            If CHKVerTrampaActual.Checked Then CHKVerTrampaActual.CheckState = CheckState.Indeterminate

            'Se obtiene el valor actual del rango de la tira de color
            X2P = e.X
            Dim LimiteIzquierdo As Double,
                LimiteDerecho As Double

            'Si la tira de color es mayor de 1 pixel y el valor del desplazamiento no se ha actualizado manualmente, se establecen los limites del desplazamiento, incluyendo si se pulsa fuera del selector
            If Not MovimientoClick Then
                ' The return point defaults to the screen center, converted to Integer
                ' coordinates.
                PosicionCursor = New Point(My.Computer.Screen.Bounds.Width / 2, My.Computer.Screen.Bounds.Height / 2)    'Posición por defecto del cursor en el centro de la pantalla, a donde se volverá el cursor
                AplicarDesplazamientoPendiente = False
                ' A cursor pinned at the right screen edge wraps to x = 0, and one at the left
                ' edge wraps to the right edge, keeping the center Y. Each wrap happens only while
                ' that side's limit has not been hit, which allows drags longer than the screen.
                If Cursor.Position.X = My.Computer.Screen.Bounds.Width - 1 AndAlso Not TocadoBordeDerecho Then
                    PosicionCursor = New Point(0, PosicionCursor.Y)
                    AplicarDesplazamientoPendiente = True
                ElseIf Cursor.Position.X = 0 AndAlso Not TocadoBordeIzquierdo Then
                    PosicionCursor = New Point(My.Computer.Screen.Bounds.Width - 1, PosicionCursor.Y)
                    AplicarDesplazamientoPendiente = True
                End If
                If AplicarDesplazamientoPendiente Then
                    ' Banks the span dragged before the jump. The direct MouseDown call then sets
                    ' X1P = X2P to the new client position, so later movement adds to this total;
                    ' for example, X1P 50 and X2P 300 add 250.
                    DesplazamientoPendiente.X += (X2P - X1P)
                    Cursor.Position = PosicionCursor
                    PBVistaPreviaTiraColor_MouseDown("AccesoDirecto", New MouseEventArgs(MouseButtons.Left, 1, PBVistaPreviaTiraColor.PointToClient(PosicionCursor).X, PBVistaPreviaTiraColor.PointToClient(PosicionCursor).Y, 0))
                    AplicarDesplazamientoPendiente = False
                End If
            End If

            'Si la imagen en la que se van a dibujar las manillas de moverse no se ha generado, se genera
            If IsNothing(MBTiraColorCopia) Then
                ' Built here only when no hover has created it yet.
                MBTiraColorCopia = New Bitmap(MBTiraColor)
                'Enlaza la clase Graphics al Bitmap
                GraficosMBTiraColorCopia = Graphics.FromImage(MBTiraColorCopia)
                'Se establece el renderizado en alta calidad
                GraficosMBTiraColorCopia.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            End If

            ' Converts the pixel span into whole palette steps with round-half-to-even, so a span
            ' of 25 with 10-pixel steps gives 2 and a span of 35 gives 4.
            NuevoDesplazamientoPaletaTrampa = (Math.Round((X2P + DesplazamientoPendiente.X - X1P) / PixelesSaltoPaleta))

            'Se actualizan los limites del selector
            If DesplazamientoPaletaTrampa + NuevoDesplazamientoPaletaTrampa >= PaletaTrampa.Longitud Then
                NuevoDesplazamientoPaletaTrampa = PaletaTrampa.Longitud - DesplazamientoPaletaTrampa
                If Not MovimientoClick Then PBVistaPreviaTiraColor.Cursor = Cursors.PanWest
                TocadoBordeDerecho = True
            ElseIf DesplazamientoPaletaTrampa + NuevoDesplazamientoPaletaTrampa <= -PaletaTrampa.Longitud Then
                NuevoDesplazamientoPaletaTrampa = -PaletaTrampa.Longitud - DesplazamientoPaletaTrampa
                If Not MovimientoClick Then PBVistaPreviaTiraColor.Cursor = Cursors.PanEast
                TocadoBordeIzquierdo = True
            Else
                If Not MovimientoClick Then PBVistaPreviaTiraColor.Cursor = Cursors.NoMoveHoriz
                TocadoBordeDerecho = False
                TocadoBordeIzquierdo = False
            End If

            ' Maps shifts to pixels at (Width - 1) / Longitud per step; with width 257 and
            ' Longitud 16 that is 16 pixels per step, so 10 gives 160 and 16 gives 256.
            LimiteIzquierdo = (MBTiraColorCopia.Width - 1) / PaletaTrampa.Longitud * (DesplazamientoPaletaTrampa)
            LimiteDerecho = (MBTiraColorCopia.Width - 1) / PaletaTrampa.Longitud * (DesplazamientoPaletaTrampa + (NuevoDesplazamientoPaletaTrampa))
            'Si el límite ha cruzado el límite fijado (Longitud de la tira de color) se inicia igual al Ancho de la tira de color más su valor negativo contando desde el extremo derecho
            If LimiteIzquierdo < 0 Then LimiteIzquierdo = MBTiraColorCopia.Width + LimiteIzquierdo
            ' A negative position is counted back from the right end, so -64 on a 257-pixel strip
            ' becomes 193.
            If LimiteDerecho < 0 Then LimiteDerecho = MBTiraColorCopia.Width + LimiteDerecho

            'Se dibuja la imagen original para añadirle el efecto de desplazamiento
            GraficosMBTiraColorCopia.DrawImage(MBTiraColor, New Point(0, 0))

            'Se dibuja fuera de pantalla el efecto de desplazamiento
            Using LapizNaranja As New Pen(Brushes.DarkOrange, 2)
                ' The orange line marks the current shift and the lime line the resulting one;
                ' each is overlaid with the short dashed white pen.
                GraficosMBTiraColorCopia.DrawLine(LapizNaranja, New Point(LimiteIzquierdo, 0), New Point(LimiteIzquierdo, MBTiraColorCopia.Height - 1))
            End Using
            GraficosMBTiraColorCopia.DrawLine(LapizBlancoDiscontinuoPersonalizadoCorto, New Point(LimiteIzquierdo, 0), New Point(LimiteIzquierdo, MBTiraColorCopia.Height - 1))

            Using LapizVerde As New Pen(Brushes.Lime, 2)
                GraficosMBTiraColorCopia.DrawLine(LapizVerde, New Point(LimiteDerecho, 0), New Point(LimiteDerecho, MBTiraColorCopia.Height - 1))
            End Using
            GraficosMBTiraColorCopia.DrawLine(LapizBlancoDiscontinuoPersonalizadoCorto, New Point(LimiteDerecho, 0), New Point(LimiteDerecho, MBTiraColorCopia.Height - 1))

            'Se actualiza la imagen de vista previa de la tira de color
            PBVistaPreviaTiraColor.Image = MBTiraColorCopia

            ' Shows the resulting total with "+" for positive values, no sign for zero, and the
            ' "-" that CStr supplies for negatives.
            LBLValorDesplazamientoPaletaTrampa.Text = If(DesplazamientoPaletaTrampa + NuevoDesplazamientoPaletaTrampa > 0, "+", "") & CStr(DesplazamientoPaletaTrampa + NuevoDesplazamientoPaletaTrampa)
            ' Keeps the label's right edge aligned with the strip's left edge as its text width
            ' changes.
            LBLValorDesplazamientoPaletaTrampa.Left = PBVistaPreviaTiraColor.Left - LBLValorDesplazamientoPaletaTrampa.Width
        End If
    End Sub
#End Region
End Class
